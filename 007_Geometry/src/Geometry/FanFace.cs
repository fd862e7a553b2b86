/*
 * Builds a set of faces whose outer loop comes first in each face's loop list. Given a list, it
 * uses the caller's faces and annotates each in place. Given one face, it splits it into loops
 * with DealFacewithHole and stores each loop as a face. Adjust(ref) then merges loops of opposite
 * signed area where PointLocation returns -1. Finally Adjust(Face) orders each face's loops by
 * area and rebuilds its edges.
 */
using System;
using System.Collections.Generic;

namespace Geometry
{
    [Serializable]
    class FanFace : BaseObject
    {
        public List<Face> FaceList;
        public FanFace()
        {
            FaceList = new List<Face>();
        }

        public FanFace(List<Face> facelist)
        {
            FaceList = new List<Face>();
            // Replaces the new list with the caller's list itself, so the faces Adjust changes are
            // the caller's.
            FaceList = facelist;
            for (int i = 0; i < FaceList.Count; i++)
                Adjust(FaceList[i]);
        }
        public FanFace(Face face)
        {
            FaceList = new List<Face>();

            Face f = Face.Copy(face);

            DealFacewithHole dealhole = new DealFacewithHole();
            dealhole.GetHole(f);
            int i = 0;
            for (; i < dealhole.HoleList.Count; i++)
            {
                
                FaceList.Add(dealhole.HoleList[i]);
            }
            Adjust(ref FaceList);
            for (i = 0; i < FaceList.Count; i++)
                Adjust(FaceList[i]);
        }

        private void Adjust(ref List<Face> FaceList)
        {
            bool fin = false;
            for (int i = 0; i < FaceList.Count - 1; i++)
            {
                float t1 = new Face().PolygonArea3D(FaceList[i]);
                for (int j = i + 1; j < FaceList.Count; j++)
                {
                    float t2 = new Face().PolygonArea3D(FaceList[j]);
                    // Opposite signs of PolygonArea3D mean the two loops wind in opposite
                    // directions.
                    if (t1 * t2 < 0)
                    {
                        int k = 0;
                        // The point tested is the first begin point of the loop with smaller
                        // absolute area, located against the larger one.
                        if (System.Math.Abs(t1) > System.Math.Abs(t2))
                            k = new Face().PointLocation(FaceList[i], FaceList[j].EdgeList[0].beginPoint);
                        else k = new Face().PointLocation(FaceList[j], FaceList[i].EdgeList[0].beginPoint);
                        // On -1, j's edges are appended to loop i, i is rebuilt from them and j is
                        // removed. The scan then restarts from the beginning, because removal
                        // shifts the indices being walked.
                        if (k == -1)
                        {
                            for (int l = 0; l < FaceList[j].EdgeList.Count; l++)
                                FaceList[i].EdgeList.Add(FaceList[j].EdgeList[l]);
                            FaceList[i]=new Face(FaceList[i].EdgeList);
                            FaceList.Remove(FaceList[j]);
                            fin = true;
                            break;
                            
                        }
                        
                    }
                }
                if (fin)
                {
                    break;
                }
            }
            if (fin)
                Adjust(ref FaceList);
        }

        private void Adjust(Face f)
        {
            DealFacewithHole dealhole = new DealFacewithHole();
            dealhole.GetHole(f);
            // One loop: the face gets RingNumber 1 and that loop as its only entry.
            if(dealhole.HoleList.Count == 1)
            {
                f.RingNumber = 1;
                f.HoleList = dealhole.HoleList;
            }           
            else
            {
                f.RingNumber = dealhole.HoleList.Count;
                float maxarea = 0;
                int maxholenum = 0;
                int i = 0;
                float k;
                // Picks the loop with largest absolute area. With areas 2, -9 and 1, maxholenum
                // ends at 1, because |-9| beats 2.
                for (; i < dealhole.HoleList.Count; i++)
                {
                    k = new Face().PolygonArea3D(dealhole.HoleList[i]);
                    if (System.Math.Abs(k) > maxarea)
                    {
                        maxholenum = i;
                        maxarea = System.Math.Abs(k);
                    }
                        
                }
                // Puts a copy of the largest loop at index 0 and a copy of the old first loop at
                // the end, then passes the item at maxholenum to Remove.
                if (maxholenum != 0)
                {
                    dealhole.HoleList.Add(Face.Copy(dealhole.HoleList[0]));
                    dealhole.HoleList[0]=Face.Copy(dealhole.HoleList[maxholenum]);
                    dealhole.HoleList.Remove(dealhole.HoleList[maxholenum]);
                }
                f.HoleList = dealhole.HoleList;
                List<Edge> listedge = new List<Edge>();
                i = 0;
                // The face's edge list becomes all loops' edges joined in HoleList order, so the
                // largest loop's edges come first.
                for (; i < f.HoleList.Count; i++)
                    listedge = Edge.EListAdd(listedge, f.HoleList[i].EdgeList);

               f.EdgeList = listedge;
                    
            }  
        }
    }
}
