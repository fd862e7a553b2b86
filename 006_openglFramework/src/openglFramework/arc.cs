/*
 * Models a circular arc by its center, radius and start and end angles in degrees, and moves it to
 * and from DXF text. ArcToEdge turns an arc into a chain of straight edges. The reader constructor
 * scans group-code pairs until group 51, and WriteDXF writes the same groups back out.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using Geometry;

namespace openglFramework
{
    public class Arc : EntityProfessional
    {
        private float m_xCenter;
        private float m_yCenter;
        private float m_zCenter;
        private float m_Radius;
        private float startAng;
        private float endAng;
        private Vector vector;
        /// <summary>
        /// Number of straight segments used by ArcToEdge; 5 segments give 6 points and 5 edges.
        /// </summary>
        private int m_nParts = 5;

        public Arc()
            : base()
        {
        }

        public Arc(float m_xCenter, float m_yCenter, float m_zCenter, float m_Radius,
            float startAng, float endAng, Vector vector, Color color,bool visible)
            : base(color)
        {
            this.m_xCenter = m_xCenter;
            this.m_yCenter = m_yCenter;
            this.m_zCenter = m_zCenter;
            this.m_Radius = m_Radius;
            this.startAng = startAng;
            this.endAng = endAng;
            this.vector = vector;
            this.visible = visible;
        }

        /// <summary>
        /// Samples the arc at m_nParts + 1 evenly spaced angles and joins neighbours into edges.
        /// The center's z is dropped, so every point lies at z = 0.
        /// </summary>
        public static List<Edge> ArcToEdge(Arc ar)
        {
            Point3D center  = new Point3D(ar.m_xCenter, ar.m_yCenter, ar.m_zCenter);
            float r = ar.m_Radius;
            float s = ar.startAng;
            float t = ar.endAng;
            int c = ar.m_nParts;
            // An end angle below the start is taken as wrapping past 0: start 270, end 90 becomes
            // -90 to 90, so the sweep runs upward through 0 rather than backwards.
            if (s > t)
                s -= 360;
            List<Point3D> fp = new List<Point3D>(); // fp = fin point, a null list.
            //产生顶点
            for (int i = 0; i <= c; i++)
            {
                // With s = 0, t = 90 and c = 5 this gives 0, 18, 36, 54, 72 and 90 degrees.
                double a = s + (t - s) * i / c; //角度
                a = a * Math.PI / 180; //弧度
                float x = Convert.ToSingle(center.x + r * Math.Cos(a));//cos
                float y = Convert.ToSingle(center.y + r * Math.Sin(a));//sin
                fp.Add(new Point3D(x, y, 0));
            }

            List<Edge> edges = new List<Edge>();
            // Each edge links point i to i + 1, so the edges share endpoints and form one open
            // chain.
            for (int i = 0; i < fp.Count-1; i++)
            {
                edges.Add(new Edge(fp[i], fp[i+1]));
            }
            return edges;
        
        }

        /// <summary>
        /// Writes an ARC entity as group-code and value lines. Group 62 is always written as 2,
        /// whatever the entity's own color.
        /// </summary>
        public override void WriteDXF(TextWriter fs)
        {
            fs.WriteLine("  0");
            fs.WriteLine("ARC");
            fs.WriteLine("  62");
            fs.WriteLine("   2");
            fs.WriteLine(" 10");
            fs.WriteLine(m_xCenter);
            fs.WriteLine(" 20");
            fs.WriteLine(m_yCenter);
            fs.WriteLine(" 30");
            fs.WriteLine(m_zCenter);
            fs.WriteLine(" 40");
            fs.WriteLine(m_Radius);
            fs.WriteLine(" 50");
            fs.WriteLine(startAng);
            fs.WriteLine(" 51");
            fs.WriteLine(endAng);
        }

        //.dxf中arc的点序在.net中存储为逆时针
        public Arc(TextReader reader, Color color,bool visible)
            : base(color)
        {
            string st1 = "0", st2 = "0";
            float xc = 0f, yc = 0f, zc = 0f;
            float r = 0f, a1 = 0f, a2 = 0f;
            Vector v;

            // Groups may come in any order, but reading stops at the first 51, so any group after
            // it is left in the reader.
            do
            {
                GetLineCouple(reader, out st1, out st2);

                if (st1 == "10")
                {
                    xc = (float)Convert.ToDouble(st2);
                }
                if (st1 == "20")
                {
                    yc = (float)Convert.ToDouble(st2);
                }
                if (st1 == "30")
                {
                    zc = (float)Convert.ToDouble(st2);
                }
                if (st1 == "40")
                {
                    r = (float)Convert.ToDouble(st2);
                }
                if (st1 == "50")
                {
                    a1 = (float)Convert.ToDouble(st2);
                }
                if (st1 == "51")
                {
                    a2 = (float)Convert.ToDouble(st2);
                }

            } while (st1 != "51");

            // DXF extrusion groups are not read; the normal is always the +Z axis.
            v = new Vector(0, 0, 1);
            this.m_xCenter = xc;
            this.m_yCenter = yc;
            this.m_zCenter = zc;
            this.m_Radius = r;
            this.startAng = a1;
            this.endAng = a2;
            this.vector = v;
            this.visible = visible;

        }
    }

}
