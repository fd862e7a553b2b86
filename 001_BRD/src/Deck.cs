/*
 * Parses a text model library into solid members: first a node table, then repeated element groups
 * whose rows refer to nodes by 1-based number. ReadQLJC3DModel consumes one TextReader strictly in
 * order. GetPtList must run before any GetPhyUnit call, because element rows index into the point
 * list it fills. GetPhyUnitList drives that sequence, closes the reader, and turns each 12-node
 * element into one Volume built from three four-point sections. GetFigureFromTxtLine is the
 * tokenizer used for every numeric row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Geometry;

namespace BRD
{
    /// <summary>
    /// 从模型库txt读取三维实体模型，生成节点和段
    /// </summary>
    class ReadQLJC3DModel
    {
        /// <summary>
        /// Node coordinates in file order, so node number n is found at index n-1.
        /// </summary>
        private List<Point3D> _ptList;
        /// <summary>
        /// Forward-only source shared by every parsing step; its read position is the only thing
        /// linking them.
        /// </summary>
        private System.IO.TextReader _txtReader;
	
        public ReadQLJC3DModel(System.IO.TextReader txtReader)
	    {
            _ptList = new List<Point3D>();
            _txtReader = txtReader;
	    }

        public List<PhysicalUnit> GetPhyUnitList()
        {
            // This must come first, because it moves the reader past the node table and fills the
            // list that GetPhyUnit indexes into.
            _ptList = GetPtList(_txtReader);

            List<PhysicalUnit> phyUnitList = new List<PhysicalUnit>();
            // Any text left in the stream is taken as another group, so trailing content after the
            // last group starts a new GetPhyUnit read.
            while (_txtReader.Peek()!=-1)
            {
                phyUnitList.Add(GetPhyUnit());
            }
            // Closing the reader here means the object serves a single call; a second call would
            // read from a closed reader.
            _txtReader.Close();

            for (int i = 0; i < phyUnitList.Count; i++)
            {
                List<Volume> volList = new List<Volume>();
                for (int j = 0; j < phyUnitList[i].UnitPts.Count; j++)
                {
                    List<Point3D> Face1PointList = new List<Point3D>();
                    List<Point3D> Face2PointList = new List<Point3D>();
                    List<Point3D> Face3PointList = new List<Point3D>();
                    #region 坐标赋值

                    // Slots 0-3, 4-7 and 8-11 become three sections. Each point is copied, so the
                    // faces hold new Point3D instances rather than the ones in _ptList.
                    Face1PointList.Add(Z_XChange(phyUnitList[i].UnitPts[j][0]));
                    Face1PointList.Add(Z_XChange(phyUnitList[i].UnitPts[j][1]));
                    Face1PointList.Add(Z_XChange(phyUnitList[i].UnitPts[j][2]));
                    Face1PointList.Add(Z_XChange(phyUnitList[i].UnitPts[j][3]));
                    Face face1 = new Face(Face1PointList);
                    Face2PointList.Add(Z_XChange(phyUnitList[i].UnitPts[j][4]));
                    Face2PointList.Add(Z_XChange(phyUnitList[i].UnitPts[j][5]));
                    Face2PointList.Add(Z_XChange(phyUnitList[i].UnitPts[j][6]));
                    Face2PointList.Add(Z_XChange(phyUnitList[i].UnitPts[j][7]));
                    Face face2 = new Face(Face2PointList);
                    Face3PointList.Add(Z_XChange(phyUnitList[i].UnitPts[j][8]));
                    Face3PointList.Add(Z_XChange(phyUnitList[i].UnitPts[j][9]));
                    Face3PointList.Add(Z_XChange(phyUnitList[i].UnitPts[j][10]));
                    Face3PointList.Add(Z_XChange(phyUnitList[i].UnitPts[j][11]));
                    Face face3 = new Face(Face3PointList);

                    #endregion

                    // The element is built as two volumes, section 1 to section 3 and section 3 to
                    // section 2, which makes section 3 the middle section.
                    Volume vol1 = new Volume().LinkTwoFace(face1, face3);
                    Volume vol2 = new Volume().LinkTwoFace(face3, face2);
                    List<Face> faceList1 = vol1.FaceList;
                    List<Face> faceList2 = vol2.FaceList;
                    // The merge keeps every face of the first volume except its last and every
                    // face of the second except its first. Which faces are dropped follows
                    // LinkTwoFace's ordering, and the result is one Volume per element.
                    faceList1.RemoveAt(faceList1.Count - 1);
                    faceList2.RemoveAt(0);
                    faceList1.AddRange(faceList2);

                    volList.Add(new Volume(faceList1));
                }
                phyUnitList[i].VolumeList = volList;
            }
            return phyUnitList; 
        }

        /// <summary>
        /// 返回三维坐标的副本，坐标顺序不变。
        /// </summary>
        /// <param name="pt"></param>
        /// <returns></returns>
        private Point3D Z_XChange(Point3D pt)
        {
            return new Point3D(pt.x, pt.y, pt.z);
        }

        /// <summary>
        /// 从模型库txt读取一个单元组
        /// </summary>
        /// <returns></returns>
        private PhysicalUnit GetPhyUnit()
        {
            string str = "";
            PhysicalUnit phyUnit = new PhysicalUnit();
            do
            {
                // Header lines are scanned until the exact column-header line appears. Each label
                // must start the trimmed line, because its number is read by cutting the
                // 7-character label off the front. If the header never appears, ReadLine returns
                // null at the end of the stream and ToString throws.
                str = _txtReader.ReadLine().ToString();
                str = str.Trim();
                try
                {
                    if (str.Contains("实体单元组号："))
                    {
                        phyUnit.UnitNum = System.Convert.ToInt32(str.Remove(0, 7));
                    }
                    if (str.Contains("本组单元总数："))
                        phyUnit.UnitCount = System.Convert.ToInt32(str.Remove(0, 7));
                }
                catch(Exception ex)
                {
                    throw new Exception(ex.Message);
                }
            } while (str != "单元号     1     2     3     4     5     6     7     8     9    10    11    12");
            // Exactly UnitCount rows are read, so a wrong count misaligns every later group. Field
            // 0 is the element number and fields 1-12 are node numbers; a row with fewer fields
            // leaves the trailing slots null.
            for (int i = 0; i < phyUnit.UnitCount; i++)
            {
                Point3D[] pt12 = new Point3D[12];
                List<float> numList = GetFigureFromTxtLine(_txtReader.ReadLine().ToString());
                for (int j = 0; j < numList.Count - 1; j++)
                {
                    pt12[j] = _ptList[(int)numList[j + 1] - 1];
                }
                phyUnit.UnitPts.Add(pt12);
            }
            return phyUnit;
        }

        /// <summary>
        /// 从模型文件中读数字
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public static List<float> GetFigureFromTxtLine(string str)
        {
            List<float> numList = new List<float>();
            char[] delimiters = new char[] { ' ' }; //分割字符串的方法读取
            int startIndex = 0;
            int index = 0;
            // Splits on single spaces and skips empty runs, so repeated spaces act as one
            // separator; tabs do not separate. For example, "  3  1.5 2" gives [3, 1.5, 2], and an
            // empty line gives an empty list. A bad token surfaces as a plain Exception carrying
            // the conversion message.
            do
            {
                index = str.IndexOfAny(delimiters, startIndex);
                if (index == -1)
                    index = str.Length;
                if (index != startIndex)
                {
                    try
                    {
                        string str1 = str.Substring(startIndex, index - startIndex);
                        numList.Add(System.Convert.ToSingle(str1));
                    }
                    catch (Exception ex)
                    {
                        throw new Exception(ex.Message);
                    }
                }
                startIndex = index + 1;
            } while (startIndex < str.Length);
            return numList;
        }

        /// <summary>
        /// 从模型库txt读取节点
        /// </summary>
        /// <param name="textReader"></param>
        /// <returns></returns>
        private List<Point3D> GetPtList(System.IO.TextReader textReader)
        {
            if (textReader == null)
                throw new Exception("数据流为空");
            List<Point3D> pointList = new List<Point3D>();
            int nCount = 0;
            string str = "";
            do
            {
                // Lines before the X/Y/Z header are scanned for the node total, which is read
                // after its 5-character label.
                str = textReader.ReadLine().ToString();
                str = str.Trim();
                if (str.Contains("节点总数：")){
                    try
                    {
                        nCount = System.Convert.ToInt32(str.Remove(0, 5));
                    }
                    catch (Exception ex)
                    {
                        throw new Exception(ex.Message);
                    }
                }
            } while (str != "节点号           X              Y              Z");
            for (int i = 0; i < nCount; i++)
            {
                List<float> numList = GetFigureFromTxtLine(textReader.ReadLine().ToString());
                // Field 0, the node number, is dropped and points are stored by position, so node
                // numbers must run from 1 to n in order.
                pointList.Add(new Point3D(numList[1], numList[2], numList[3]));
            }
            return pointList;
        }
    }

    /// <summary>
    /// 在模型库中，一个单元组相当于一个物理构件
    /// </summary>
    class PhysicalUnit
    {
        public int UnitNum;    //单元组号
        public int UnitCount;   //单元总数
        public List<Point3D[]> UnitPts;   //单元中节点，这个Point3D[]一共包含12个节点
        public List<Volume> VolumeList; //构件的体集合，每个单元对应一个volume

        public PhysicalUnit()   //构造函数
        {
            UnitNum = 0;
            UnitCount = 0;
            UnitPts = new List<Point3D[]>();
            VolumeList = new List<Volume>();
        }
    }
}
