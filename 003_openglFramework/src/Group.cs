/*
 * Wraps a volume as a drawable finite-element group: each face becomes a Polygon, the volume frame
 * supplies the edges, and bounding, selection, shadow, projection and normal-scaling calls are
 * forwarded to the polygons. The constructors differ in which node IDs they keep for a given
 * element type. Draw paints every vertex in the group's color at a fixed partial opacity.
 * TruckDraw builds groups with the four-argument constructor and assigns their color before each
 * Draw.
 */
using System;
using System.Collections.Generic;
using Geometry;
using OpenGL;
using System.Drawing;

namespace openglFramework
{
    [Serializable]
     public class Group:EntityProfessional
    {
        public List<Geometry.Face> FaceList;
        public List<Polygon> EntityList;
        /// <summary>
        /// These node IDs stay 0 unless a constructor stores them for a truss or beam element type.
        /// </summary>
        public int EndNodeID;
        public int BegainNodeID;
        public int ReferNodeID;

        /// <summary>
        /// Records the element type but no node IDs, and does not set EntityID; TruckDraw uses this
        /// form for each of its volumes.
        /// </summary>
        public Group(Volume volume, Color color, bool visible,ElementType elemtype)
            : base(color)
        {
            ElemType = elemtype;
            this.FaceList = volume.FaceList;
            this.EntityList = new List<Polygon>();
            this.edgeList = volume.GetVolumeFrame();
            this.visible = visible;
            foreach (Face f in FaceList)
            {
                Polygon p = new Polygon(f, color);
                this.EntityList.Add(p);
            }
        }

        //自定义属性，杆件单元
        public Group(Volume volume, Color color, bool visible, ElementType elemtype, int BegainNodeID, int EndNodeID)
            : base(color)
        {
            // Only this constructor copies the volume's VolumeID into EntityID.
            ElemType = elemtype;
            this.EntityID = volume.VolumeID;
            this.FaceList = volume.FaceList;
            this.EntityList = new List<Polygon>();
            this.edgeList = volume.GetVolumeFrame();
            this.visible = visible;
            // Begin and end node IDs are kept for truss and beam types alike. For any other type
            // the arguments are dropped and the fields stay 0.
            if (elemtype == ElementType.TRUSS_ELEMENTS || elemtype == ElementType.BEAM_ELEMENTS)
            {
                this.BegainNodeID = BegainNodeID;
                this.EndNodeID = EndNodeID;
            }
            foreach (Face f in FaceList)
            {
                Polygon p = new Polygon(f, color);
                this.EntityList.Add(p);
            }
        }
        //自定义属性，板壳单元
        public Group(Volume volume, Color color, bool visible, ElementType elemtype, int BegainNodeID, int EndNodeID, int ReferNodeID)
            : base(color)
        {
            ElemType = elemtype;
            this.FaceList = volume.FaceList;
            this.EntityList = new List<Polygon>();
            this.edgeList = volume.GetVolumeFrame();
            this.visible = visible;
            // Here a truss keeps only its two end nodes, while a beam also keeps the reference
            // node. ReferNodeID therefore stays 0 for trusses and for every other type.
            if (elemtype == ElementType.TRUSS_ELEMENTS)
            {
                this.BegainNodeID = BegainNodeID;
                this.EndNodeID = EndNodeID;
            }
            else if (elemtype == ElementType.BEAM_ELEMENTS)
            {
                this.BegainNodeID = BegainNodeID;
                this.EndNodeID = EndNodeID;
                this.ReferNodeID = ReferNodeID;
            }
            foreach (Face f in FaceList)
            {
                Polygon p = new Polygon(f, color);
                this.EntityList.Add(p);
            }

        }
        /// <summary>
        /// Every polygon receives the same ref extents in turn, each seeing what the previous one
        /// left; with no faces they come back unchanged.
        /// </summary>
        public override void BoundingBox(ref float xMin, ref float yMin, ref float zMin, ref float xMax, ref float yMax, ref float zMax)
        {
            foreach (Entity ent in this.EntityList)
                ent.BoundingBox(ref xMin, ref yMin, ref zMin, ref xMax, ref yMax, ref zMax);
        }
        public override void BoundingRect(ref float left, ref float bottom, ref float right, ref float top)
        {
            foreach (Entity ent in this.EntityList)
                ent.BoundingRect(ref left, ref bottom, ref right, ref top);
        }
        public override void Draw()
        {
            base.Draw();
            int i = 0;
            // Each polygon is matched to FaceList[i] through i, which depends on the constructors
            // adding one polygon per face in the same order.
            foreach (Polygon p in this.EntityList)
            {
                float[] v = new float[3];
                FaceList[i].Normal.Normalize();
               gl.Normal3f(p.normal.x, p.normal.y, p.normal.z);
                i++;
                // A four-point polygon becomes vertices 0,1,2 and 2,3,0, two triangles on the 0–2
                // diagonal; other polygons send their m_TriangeFace points as they are.
                if (p.PointList.Count == 4)
                {
                    v[0] = p.PointList[0].x; v[1] = p.PointList[0].y; v[2] = p.PointList[0].z;
                    // An alpha of 180 out of 255 is about 71% opacity. The color is re-sent before
                    // each vertex, so every vertex gets the group's RGB with that alpha.
                    gl.Color4ub(color.R, color.G, color.B, 180);
                    gl.Vertex3fv(v);

                    v[0] = p.PointList[1].x; v[1] = p.PointList[1].y; v[2] = p.PointList[1].z;
                    gl.Color4ub(color.R, color.G, color.B, 180);
                    gl.Vertex3fv(v);

                    v[0] = p.PointList[2].x; v[1] = p.PointList[2].y; v[2] = p.PointList[2].z;
                    gl.Color4ub(color.R, color.G, color.B, 180);
                    gl.Vertex3fv(v);

                    v[0] = p.PointList[2].x; v[1] = p.PointList[2].y; v[2] = p.PointList[2].z;
                    gl.Color4ub(color.R, color.G, color.B, 180);
                    gl.Vertex3fv(v);

                    v[0] = p.PointList[3].x; v[1] = p.PointList[3].y; v[2] = p.PointList[3].z;
                    gl.Color4ub(color.R, color.G, color.B, 180);
                    gl.Vertex3fv(v);

                    v[0] = p.PointList[0].x; v[1] = p.PointList[0].y; v[2] = p.PointList[0].z;
                    gl.Color4ub(color.R, color.G, color.B, 180);
                    gl.Vertex3fv(v);
                }
                else
                    foreach (Geometry.Point3D point in p.m_TriangeFace)
                    {
                        gl.Color4ub(color.R, color.G, color.B,180);
                        v[0] = point.x; v[1] = point.y; v[2] = point.z;
                        gl.Vertex3fv(v);
                    }
            }
        }
        /// <summary>
        /// After base.Draw(), each frame edge goes out as two vertices, begin then end, with no
        /// color call of its own here.
        /// </summary>
        public override void DrawEdges()
        {
            base.Draw();
            float[] verts = new float[3];
            float[] verte = new float[3];
            foreach (Edge edge in edgeList)
            {
                verts[0] = edge.beginPoint.x;
                verts[1] = edge.beginPoint.y;
                verts[2] = edge.beginPoint.z;
                gl.Vertex3fv(verts);
                verte[0] = edge.endPoint.x;
                verte[1] = edge.endPoint.y;
                verte[2] = edge.endPoint.z;
                gl.Vertex3fv(verte);
            }
        }
        /// <summary>
        /// All polygons get the one indexMappedColor, so the whole group carries a single selection
        /// color.
        /// </summary>
        public override void DrawForSelection(Color indexMappedColor)
        {
            foreach (Entity e in EntityList)
            {
                e.DrawForSelection(indexMappedColor);
            }
        }
        public override void DrawForShadow()
        {
            foreach (Entity e in EntityList)
                e.DrawForShadow();
        }
        public override EntityStandard Duplicate()
        {
            return null;
        }
        public override igesEntity GetIgesEntity()
        {
            return null;
        }
        public override void Move(float dx, float dy, float dz)
        {

        }
        public override void ProjectVerticesOnScreen()
        {
            foreach (Entity e in EntityList)
                e.ProjectVerticesOnScreen();
        }
        public override void ScaleNormal(float scale)
        {
            foreach (Entity e in this.EntityList)
                e.ScaleNormal(scale);
        }

        public void WriteBinarySTL(System.IO.BinaryWriter bw)
        {
        }

        public override void WriteDXF(System.IO.TextWriter fs)
        {
        }
    }
}
