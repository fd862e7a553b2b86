/*
 * Builds a simple solid model of a multi-axle truck: a body made by extruding one side profile
 * across the tread width, plus five pairs of wheel solids spaced by the four span values.
 * Everything is first built in a local frame where x runs along the truck, y across it and z up,
 * with the first axle at the origin. The constructor then rotates every face from the +x axis onto
 * the given direction and moves it to the stored position. The resulting volumes, colour and
 * entity id are public fields for other code to read.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using Geometry;

namespace openglFramework
{
    /// <summary>
    /// 28米托梁约定参数：（方向，位置,车的总长为28米实长，之前不包括2米左右的车厢，18米，后面8米左右的车厢）
    /// </summary>
    [Serializable]
    public class Truck
    {
        /// <summary>
        /// 前进方向，方向为长轴
        /// </summary>
        public Vector Direct;

        /// <summary>
        /// 点的坐标，表示后桥中点与扳手接触点
        /// </summary>
        public Point3D pos;

        /// <summary>
        /// 轮距
        /// </summary>
        public float Tread;

        /// <summary>
        /// 轴距(1)
        /// </summary>
        public float span1;

        /// <summary>
        /// 轴距(2)
        /// </summary>
        public float span2;

        /// <summary>
        /// 轴距(3)
        /// </summary>
        public float span3;

        /// <summary>
        /// 轴距(4)
        /// </summary>
        public float span4;

        /// <summary>
        /// 托梁模型的各体素列表
        /// </summary>
        public List<Volume> volumelist;

        /// <summary>
        /// 车颜色
        /// </summary>
        public Color CarColor;

        /// <summary>
        /// 每吊装设备对应的托梁进入冲突处理实体的缓冲对应的编号，初始化为-1表示还没进入
        /// </summary>
        public int TruckInEntityID;

        /// <summary>
        /// The geometry is finished inside the constructor, so changing Direct, pos or the spans
        /// afterwards does not move or reshape volumelist.
        /// </summary>
        public Truck(Vector _direct, Point3D _pos, float _Tread, float _span1, float _span2, float _span3,
            float _span4,Color _color)
        {
            volumelist = new List<Volume>();

            Direct = _direct;
            // Raising pos by 0.5 offsets the wheels, which reach 0.5 below local z = 0, so their
            // lowest points end up at the caller's original z.
            pos = new Point3D(_pos.x, _pos.y, _pos.z + 0.5f);

            Tread = _Tread;
            span1 = _span1;
            span2 = _span2;
            span3 = _span3;
            span4 = _span4;

            //0-车身定义
            List<Point3D> ptlist = new List<Point3D>();
            // The side profile lies in the plane y = +Tread/2. It runs from x = 0.5 down to height
            // 0.2 at x = -0.8 to -1.0, then rises to height 2.0 over the rear part.
            Point3D pt1 = new Point3D(0.5f, 0.5f * Tread, 0.0f);
            ptlist.Add(pt1);
            Point3D pt2 = new Point3D(0.5f, 0.5f * Tread, 1.0f);
            ptlist.Add(pt2);
            Point3D pt3 = new Point3D(-0.8f, 0.5f * Tread, 1.0f);
            ptlist.Add(pt3);
            Point3D pt4 = new Point3D(-0.8f, 0.5f * Tread, 0.2f);
            ptlist.Add(pt4);
            Point3D pt5 = new Point3D(-1.0f, 0.5f * Tread, 0.2f);
            ptlist.Add(pt5);
            Point3D pt6 = new Point3D(-1.0f, 0.5f * Tread, 2.0f);
            ptlist.Add(pt6);
            // The body ends 1.5 behind the last axle. For example, spans of 4, 4, 4 and 4 give x =
            // 0.5 - 16 - 1.5 = -17.
            Point3D pt7 = new Point3D(0.5f - (span1 + span2 + span3 + span4) - 1.5f, 0.5f * Tread, 2.0f);
            ptlist.Add(pt7);
            Point3D pt8 = new Point3D(pt7.x, 0.5f * Tread, 0.0f);
            ptlist.Add(pt8);
            // pt1 is added again so the outline ends on its starting point.
            ptlist.Add(pt1);
            Face CxFace = new Face(ptlist);
            // Sweeping by -Tread in y carries the profile from y = +Tread/2 to -Tread/2, so the
            // body is exactly the tread width.
            Volume CxVolume = new Volume().Strench(CxFace, new Vector(0.0f, -Tread, 0.0f));
            volumelist.Add(CxVolume);
            //1-第一个车轮
            Face face11 = GetCheLun(new Point3D(0, 0.5f * Tread - 0.2f, 0.0f), Tread);
            // Each wheel disc sits 0.2 inside the body side and is swept 0.25 in y. This first
            // pair is swept toward the centre line, while the later pairs sweep their +y disc
            // toward +y and their -y disc toward -y.
            Volume volume11 = new Volume().Strench(face11, new Vector(0.0f, -0.25f, 0.0f));
            volumelist.Add(volume11);
            Face face12 = GetCheLun(new Point3D(0, -0.5f * Tread + 0.2f, 0.0f), Tread);
            Volume volume12 = new Volume().Strench(face12, new Vector(0.0f, 0.25f, 0.0f));
            volumelist.Add(volume12);
            //2-第二个车轮
            Face face21 = GetCheLun(new Point3D(-span1, 0.5f * Tread - 0.2f, 0.0f), Tread);
            Volume volume21 = new Volume().Strench(face21, new Vector(0.0f, 0.25f, 0.0f));
            volumelist.Add(volume21);
            Face face22 = GetCheLun(new Point3D(-span1, -0.5f * Tread + 0.2f, 0.0f), Tread);
            Volume volume22 = new Volume().Strench(face22, new Vector(0.0f, -0.25f, 0.0f));
            volumelist.Add(volume22);
            //3-第三个车轮
            Face face31 = GetCheLun(new Point3D(-span1 - span2, 0.5f * Tread - 0.2f, 0.0f), Tread);
            Volume volume31 = new Volume().Strench(face31, new Vector(0.0f, 0.25f, 0.0f));
            volumelist.Add(volume31);
            Face face32 = GetCheLun(new Point3D(-span1 - span2, -0.5f * Tread + 0.2f, 0.0f), Tread);
            Volume volume32 = new Volume().Strench(face32, new Vector(0.0f, -0.25f, 0.0f));
            volumelist.Add(volume32);
            //4-第四个车轮
            Face face41 = GetCheLun(new Point3D(-span1 - span2 - span3, 0.5f * Tread - 0.2f, 0.0f), Tread);
            Volume volume41 = new Volume().Strench(face41, new Vector(0.0f, 0.25f, 0.0f));
            volumelist.Add(volume41);
            Face face42 = GetCheLun(new Point3D(-span1 - span2 - span3, -0.5f * Tread + 0.2f, 0.0f), Tread);
            Volume volume42 = new Volume().Strench(face42, new Vector(0.0f, -0.25f, 0.0f));
            volumelist.Add(volume42);
            //5-第五个车轮
            Face face51 = GetCheLun(new Point3D(-span1 - span2 - span3 - span4, 0.5f * Tread - 0.2f, 0.0f), Tread);
            Volume volume51 = new Volume().Strench(face51, new Vector(0.0f, 0.25f, 0.0f));
            volumelist.Add(volume51);
            Face face52 = GetCheLun(new Point3D(-span1 - span2 - span3 - span4, -0.5f * Tread + 0.2f, 0.0f), Tread);
            Volume volume52 = new Volume().Strench(face52, new Vector(0.0f, -0.25f, 0.0f));
            volumelist.Add(volume52);

            //最后整体坐标旋转平移
            for (int i = 0; i < volumelist.Count; i++)
            {
                // Every face of every volume is transformed, including the body volume stored at
                // index 0.
                for (int j = 0; j < volumelist[i].FaceList.Count; j++)
                {
                    volumelist[i].FaceList[j] = Face.GetRotatedFace(new Vector(1.0f, 0.0f, 0.0f), _direct, volumelist[i].FaceList[j]);
                    // Rotation comes before translation, so the shift by pos is not itself turned
                    // by the rotation.
                    volumelist[i].FaceList[j] = CxFace.PingYi(volumelist[i].FaceList[j], pos);
                }
            }

            CarColor = _color;
            // -1 means the truck has not yet been assigned a conflict-handling entity.
            TruckInEntityID = -1;
        }

        /// <summary>
        /// Returns a 16-point circle of radius 0.25 in the xz-plane at the given y. Its centre is
        /// 0.25 below pt, so pt is the circle's top point.
        /// </summary>
        private Face GetCheLun(Point3D pt,float tread)
        {
            float R = 0.25f;

            //先假设所有点都构成一个面，然后再旋转调整其坐标使面正确
            List<Point3D> ptlist = new List<Point3D>();
            for (int i = 0; i < 16; i++)
            {
                float px = pt.x;
                float pz = pt.z - R;
                // Angles step by 2π/16. At i = 0 the sine term is 0 and the cosine term is 1,
                // giving (pt.x, pt.z), the top point. At i = 4 the point is (pt.x + 0.25, pt.z -
                // 0.25).
                Point3D pt1 = new Point3D(((float)(px + R * Math.Sin(2 * Math.PI / 16 * i))), pt.y, ((float)(pz + R * Math.Cos(2 * Math.PI / 16 * i))));
                ptlist.Add(pt1);
            }
            Face newface = new Face(ptlist);
            return newface;
        }
    }
}
