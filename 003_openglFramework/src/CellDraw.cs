/*
 * Renders a volume as a solid by turning each face into a Polygon and forwarding bounding,
 * selection, shadow, projection and normal-scaling calls to those polygons, with edges taken from
 * the volume's frame. The constructor fills FaceList and EntityList in the same order, one polygon
 * per face, and Draw relies on that order. Draw and DrawEdges emit vertices after base.Draw() and
 * set no primitive mode themselves.
 */
using System;
using System.Collections.Generic;
using Geometry;
using OpenGL;
using System.Drawing;
using System.IO;

namespace openglFramework
{
    [Serializable]
    public class CellDraw : EntityProfessional
    {
        public List<Geometry.Face> FaceList;
        public List<Polygon> EntityList;

        /// <summary>
        /// Only colors[0] is used, as the base color, so an empty list throws before anything else
        /// runs. FaceList is the volume's own list, not a copy, and each polygon takes the color
        /// field.
        /// </summary>
        public CellDraw(Volume volume, List<Color> colors, bool visible)
            : base(colors[0])
        {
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
            // i keeps FaceList in step with EntityList, which the constructor built in the same
            // order.
            int i = 0;
            foreach (Polygon p in this.EntityList)
            {
                float[] v = new float[3];
                FaceList[i].Normal.Normalize();
                // One normal is sent per polygon, before its vertices, so every vertex of a face
                // shares it.
                gl.Normal3f(p.normal.x, p.normal.y, p.normal.z);
                i++;
                // A four-point polygon goes out as six vertices, 0,1,2 then 2,3,0, which are two
                // triangles sharing the 0–2 diagonal; other polygons send their m_TriangeFace
                // points unchanged.
                if (p.PointList.Count == 4)
                {
                    v[0] = p.PointList[0].x; v[1] = p.PointList[0].y; v[2] = p.PointList[0].z;
                    gl.Vertex3fv(v);

                    v[0] = p.PointList[1].x; v[1] = p.PointList[1].y; v[2] = p.PointList[1].z;
                    gl.Vertex3fv(v);

                    v[0] = p.PointList[2].x; v[1] = p.PointList[2].y; v[2] = p.PointList[2].z;
                    gl.Vertex3fv(v);

                    v[0] = p.PointList[2].x; v[1] = p.PointList[2].y; v[2] = p.PointList[2].z;
                    gl.Vertex3fv(v);

                    v[0] = p.PointList[3].x; v[1] = p.PointList[3].y; v[2] = p.PointList[3].z;
                    gl.Vertex3fv(v);

                    v[0] = p.PointList[0].x; v[1] = p.PointList[0].y; v[2] = p.PointList[0].z;
                    gl.Vertex3fv(v);
                }
                else
                    foreach (Geometry.Point3D point in p.m_TriangeFace)
                    {
                        v[0] = point.x; v[1] = point.y; v[2] = point.z;
                        gl.Vertex3fv(v);
                    }
            }
        }
        /// <summary>
        /// After base.Draw(), each frame edge is sent as its begin point then its end point. verts
        /// and verte can be reused because glVertex3fv reads the array at the moment of the call.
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
        /// All polygons get the one indexMappedColor, so every face of the cell carries the same
        /// selection color.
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

        public override void WriteDXF(TextWriter fs)
        {
        }
    }
}
