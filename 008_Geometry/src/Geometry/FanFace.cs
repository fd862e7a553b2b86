/*
 * Splits a polygon, possibly with holes, into a list of faces whose largest ring comes first. The
 * single-face constructor splits a copy into rings with DealFacewithHole and merges pairs of
 * rings, then runs the per-face Adjust on each result. That per-face step splits the face into
 * rings again, records the ring count, puts the ring with the largest absolute area at the head of
 * HoleList, and rebuilds EdgeList from all the rings. The list constructor skips splitting and
 * merging.
 */
using System;
using System.Collections.Generic;

namespace Geometry
{
    /// <summary>
    /// 多边形的扇面化分。
    /// 注意：为了防止ActiveSet中产生非连续面，将一个多边形化为几个与自身要平行的扇面。
    /// </summary>
    [Serializable]
    class FanFace:BaseObject
    {
        public List<Face> FaceList; //为了防止ActiveSet中产生非连续面，将一个多边形化为几个与自身要平行的扇面。
        /// <summary>
        /// 扇面化分默认构造函数
        /// </summary>
        public FanFace()
        {
            FaceList = new List<Face>();
        }
        /// <summary>
        /// FaceList becomes the caller's own list, replacing the one just created, so the per-face
        /// Adjust changes RingNumber, HoleList and EdgeList on the caller's faces.
        /// </summary>
        public FanFace(List<Face> facelist)
        {
            FaceList = new List<Face>();
            FaceList = facelist;
            for (int i = 0; i < FaceList.Count; i++)
                Adjust(FaceList[i]);
        }
        /// <summary>
        /// Works on Face.Copy(face) rather than on the face passed in, and each ring found by
        /// GetHole starts out as its own entry in FaceList.
        /// </summary>
        public FanFace(Face face)
        {
            FaceList = new List<Face>();
            Face f = Face.Copy(face);
            DealFacewithHole dealfacewithhole = new DealFacewithHole();
            dealfacewithhole.GetHole(f);
            for (int j = 0; j < dealfacewithhole.HoleList.Count; j++)
            {
                FaceList.Add(dealfacewithhole.HoleList[j]);
            }
            Adjust(ref FaceList); //当有面相交时，将相交部分分割成一个小面，即居然将两相交取了个并集！
            for (int i = 0; i < FaceList.Count; i++)
                Adjust(FaceList[i]);
        }
        /// <summary>
        /// Finds the first pair whose signed areas from PolygonArea3D have opposite signs, so pairs
        /// with a zero-area face never match. It asks PointLocation about the smaller face's first
        /// vertex against the larger face. On -1 it appends face j's edges to face i, rebuilds face
        /// i and removes face j. After a merge it restarts from the first pair, because the removal
        /// shifts indices. Each merge shortens the list by one, so the recursion ends once a full
        /// pass merges nothing.
        /// </summary>
        private void Adjust(ref List<Face> FaceList)
        {
            bool flage = false;
            for (int i = 0; i < FaceList.Count - 1; i++)
            {
                float area1 = new Face().PolygonArea3D(FaceList[i]);
                for (int j = i + 1; j < FaceList.Count; j++)
                {
                    float area2 = new Face().PolygonArea3D(FaceList[j]);
                    if (area1 * area2 < 0)
                    {
                        int flage2 = 0;
                        if (Math.Abs(area1) > Math.Abs(area2))
                            flage2 = new Face().PointLocation(FaceList[i], FaceList[j].EdgeList[0].beginPoint);
                        else
                            flage2 = new Face().PointLocation(FaceList[j], FaceList[i].EdgeList[0].beginPoint);
                        if (flage2 == -1)
                        {
                            for (int k = 0; k < FaceList[j].EdgeList.Count; k++)
                                FaceList[i].EdgeList.Add(FaceList[j].EdgeList[k]);
                            FaceList[i] = new Face(FaceList[i].EdgeList);
                            FaceList.Remove(FaceList[j]);
                            flage = true;
                            break;
                        }
                    }
                }
                if (flage)
                {
                    break;
                }
            }
            if (flage)
                Adjust(ref FaceList);
        }
        private void Adjust(Face f)
        {
            DealFacewithHole dealfacewithhole = new DealFacewithHole();
            dealfacewithhole.GetHole(f);

            // A single ring means there are no holes, so EdgeList is left as it was.
            if (dealfacewithhole.HoleList.Count == 1)
            {
                f.RingNumber = 1;
                f.HoleList = dealfacewithhole.HoleList;
            }
            else
            {
                f.RingNumber = dealfacewithhole.HoleList.Count;
                float max = 0; int MaxNum = 0;
                for (int i = 0; i < dealfacewithhole.HoleList.Count; i++)
                {
                    float result = new Face().PolygonArea3D(dealfacewithhole.HoleList[i]);
                    if (Math.Abs(result) > max)
                    {
                        MaxNum = i;
                        max = Math.Abs(result);
                    }
                }
                // Moves the largest ring to index 0. A copy of the first ring is appended, a copy
                // of the largest ring overwrites index 0, and the entry at MaxNum goes to Remove.
                // Example: rings A, B, C with C largest become C', B, C, A' before C is removed.
                if (MaxNum != 0)
                {
                    dealfacewithhole.HoleList.Add(Face.Copy(dealfacewithhole.HoleList[0]));
                    dealfacewithhole.HoleList[0] = Face.Copy(dealfacewithhole.HoleList[MaxNum]);
                    dealfacewithhole.HoleList.Remove(dealfacewithhole.HoleList[MaxNum]);
                }
                f.HoleList = dealfacewithhole.HoleList;
                // Chains the edges of every ring through Edge.EListAdd in HoleList order, largest
                // ring first.
                List<Edge> Elist = new List<Edge>();
                for (int i = 0; i < f.HoleList.Count; i++)
                    Elist = Edge.EListAdd(Elist, f.HoleList[i].EdgeList);
                f.EdgeList = Elist;
            }
        }
    }
}
