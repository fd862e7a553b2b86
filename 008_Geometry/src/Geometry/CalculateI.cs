/*
 * Computes, for a shape given as a flat list of triangles (three consecutive Point3D each, using
 * only x and y), the integral of y^2 or x^2 over its area. CalculateIByX sums the exact y^2
 * integral and CalculateIByY the exact x^2 integral. Both rank a triangle's vertices with the
 * static Min/Mid/Max helpers, split it at the middle vertex, and integrate between edge lines
 * written as y = k*x + c. Triangles with an axis-parallel edge take their own branches, and right
 * triangles with axis-parallel legs are resolved through XDif, YDif and XYSame. Ix and TriIx
 * instead approximate the y^2 integral with 1000 horizontal strips, using LineInteract for edge
 * crossings.
 */
using System;
using System.Collections.Generic;

namespace Geometry
{
    public class CalculateI
    {
        #region 求三个点哪个点是相应的相应值最大，中间的点 函数
        /// <summary>
        /// Ties go to the later argument: p1 beats p2 only when strictly greater, and p3 replaces
        /// the winner only when strictly greater, so y values 5, 5, 2 return p2.
        /// </summary>
        public static Point3D YMax(Point3D p1, Point3D p2, Point3D p3)
        {
            Point3D pMax=new Point3D();
            if (p1.y > p2.y)
            { pMax = p1; }
            else
            { pMax = p2; }
            if (pMax.y < p3.y)
            { pMax = p3; }
            return pMax;
        }
        /// <summary>
        /// Mirror of YMax with the comparisons reversed; y values 1, 1, 4 return p2, since p1 must
        /// be strictly smaller to be kept.
        /// </summary>
        public static Point3D YMin(Point3D p1, Point3D p2, Point3D p3)
        {
            Point3D pMin=new Point3D();
            if (p1.y < p2.y)
            { pMin = p1; }
            else
            { pMin = p2; }
            if (pMin.y > p3.y)
            { pMin = p3; }
            return pMin;
        }
        /// <summary>
        /// Tests five of the six strict orderings and lets the final else take the sixth, p2 &lt;
        /// p3 &lt; p1; any tie also lands there and returns p3, so the result only ranks correctly
        /// when all three y values differ, which is when CalculateIByX and CalculateIByY call it.
        /// </summary>
        public static Point3D YMid(Point3D p1, Point3D p2, Point3D p3)
        {
            Point3D p_mid = new Point3D();
            if (p1.y < p2.y && p2.y < p3.y)
                p_mid = p2;
            else if (p3.y < p2.y && p2.y < p1.y)
                p_mid = p2;
            else if (p2.y < p1.y && p1.y < p3.y)
                p_mid = p1;
            else if (p3.y < p1.y && p1.y < p2.y)
                p_mid = p1;
            else if (p1.y < p3.y && p3.y < p2.y)
                p_mid = p3;
            else
                p_mid = p3;

            return p_mid;
        }
        /// <summary>
        /// The x versions below follow the same tie rules as YMax, YMin and YMid.
        /// </summary>
        public static Point3D XMax(Point3D p1, Point3D p2, Point3D p3)
        {
            Point3D pMax = new Point3D();
            if (p1.x > p2.x)
            { pMax = p1; }
            else
            { pMax = p2; }
            if (pMax.x < p3.x)
            { pMax = p3; }
            return pMax;
        }
        public static Point3D XMin(Point3D p1, Point3D p2, Point3D p3)
        {
            Point3D pMin = new Point3D();
            if (p1.x < p2.x)
            { pMin = p1; }
            else
            { pMin = p2; }
            if (pMin.x > p3.x)
            { pMin = p3; }
            return pMin;
        }
        public static Point3D XMid(Point3D p1, Point3D p2, Point3D p3)
        {
            Point3D p_mid = new Point3D();
            if (p1.x < p2.x && p2.x < p3.x)
                p_mid = p2;
            else if (p3.x < p2.x && p2.x < p1.x)
                p_mid = p2;
            else if (p2.x < p1.x && p1.x < p3.x)
                p_mid = p1;
            else if (p3.x < p1.x && p1.x < p2.x)
                p_mid = p1;
            else if (p1.x < p3.x && p3.x < p2.x)
                p_mid = p3;
            else
                p_mid = p3;
            return p_mid;
        }
        /// <summary>
        /// Returns the point whose x is not shared, assuming exactly two points share x: a p1-p2
        /// match gives p3, a p1-p3 match gives p2, otherwise p1, which is also the result when no
        /// two x values are equal.
        /// </summary>
        public static Point3D XDif(Point3D p1, Point3D p2, Point3D p3)
        {
            Point3D pTem = new Point3D();
            pTem.x = 0;
            pTem.y = 0;
            if (p1.x == p2.x)
                pTem = p3;
            else if (p3.x == p1.x)
                pTem = p2;
            else
                pTem = p1;
            return pTem;
        }
        /// <summary>
        /// Same choice as XDif, made on y.
        /// </summary>
        public static Point3D YDif(Point3D p1, Point3D p2, Point3D p3)
        {
            Point3D pTem = new Point3D();
            pTem.x = 0;
            pTem.y = 0;
            if (p1.y == p2.y)
                pTem = p3;
            else if (p3.y == p1.y)
                pTem = p2;
            else
                pTem = p1;
            return pTem;
        }
        /// <summary>
        /// Finds the right-angle corner of a triangle whose legs are parallel to the axes: it takes
        /// the pair with equal y, then picks from that pair the point whose x matches the third
        /// point. If nothing matches, the new point with x and y set to zero comes back.
        /// </summary>
        public static Point3D XYSame(Point3D p1, Point3D p2, Point3D p3)
        {
            Point3D pTem = new Point3D();
            pTem.x = 0;
            pTem.y = 0;
            if (p1.y == p2.y)
            {
                if (p1.x == p3.x)
                    pTem = p1;
                else if (p3.x == p2.x)
                    pTem = p2;
                return pTem;

            }
            else if (p1.y == p3.y)
            {
                if (p1.x == p2.x)
                    pTem = p1;
                else if (p3.x == p2.x)
                    pTem = p3;
                return pTem;

            }
            else
            {
                if (p1.x == p3.x)
                    pTem = p3;
                else if (p1.x == p2.x)
                    pTem = p2;
                return pTem;
            }
        }
        #endregion
        /// <summary>
        /// Each triangle is split at its middle vertex into a band from Ymin to Ymid and one from
        /// Ymid to Ymax. Within a band, x on an edge is (y - c)/k, so integrating y^2*(xA - xB)
        /// gives y^4/4*(1/kA - 1/kB) + y^3/3*(cB/kB - cA/kA) between the band limits; Math.Abs on
        /// each band makes vertex order and orientation irrelevant.
        /// </summary>
        public float CalculateIByX(List<Point3D> plist)
        {
            float IW = 0;
            // Steps three points at a time, so plist needs a multiple of three points; a leftover
            // one or two makes plist[i + 1] or plist[i + 2] throw ArgumentOutOfRangeException. An
            // empty list returns 0.
            for (int i = 0; i < plist.Count; i += 3)
            {
                float IisPlus = 0;
                float k1, k2, k3, c1, c2, c3, Xmin, Ymin, Xmid, Ymid, Xmax, Ymax;
                Point3D plmin, plmid, plmax;
                // All three y values differ here, so the vertices can be ranked by y and the
                // triangle split at Ymid.
                if (plist[i].y != plist[i + 1].y && plist[i + 1].y != plist[i + 2].y && plist[i + 2].y != plist[i].y)
                {
                    plmin = YMin(plist[i], plist[i + 1], plist[i + 2]);
                    plmid = YMid(plist[i], plist[i + 1], plist[i + 2]);
                    plmax = YMax(plist[i], plist[i + 1], plist[i + 2]);
                    Xmin = plmin.x; Ymin = plmin.y;
                    Xmid = plmid.x; Ymid = plmid.y;
                    Xmax = plmax.x; Ymax = plmax.y;
                    // k1, c1 describe the long edge from lowest to highest vertex, k2, c2 the
                    // mid-to-max edge and k3, c3 the min-to-mid edge; this subcase needs all x
                    // values different so that no slope divides by zero.
                    if (plmin.x != plmid.x && plmax.x != plmid.x && plmax.x != plmin.x)
                    {
                        k1 = (Ymax - Ymin) / (Xmax - Xmin);
                        c1 = Ymax - Xmax * (Ymax - Ymin) / (Xmax - Xmin);
                        k2 = (Ymid - Ymax) / (Xmid - Xmax);
                        c2 = Ymid - Xmid * (Ymid - Ymax) / (Xmid - Xmax);
                        k3 = (Ymin - Ymid) / (Xmin - Xmid);
                        c3 = Ymin - Xmin * (Ymin - Ymid) / (Xmin - Xmid);

                        // The lower band lies between the min-mid edge and the long edge, the
                        // upper band between the mid-max edge and the long edge.
                        IisPlus = Math.Abs(Ymid * Ymid * Ymid * Ymid * (1 / k3 - 1 / k1) / 4 + Ymid * Ymid * Ymid * (c1 / k1 - c3 / k3) / 3 - Ymin * Ymin * Ymin * Ymin * (1 / k3 - 1 / k1) / 4 - Ymin * Ymin * Ymin * (c1 / k1 - c3 / k3) / 3) + Math.Abs(Ymax * Ymax * Ymax * Ymax * (1 / k2 - 1 / k1) / 4 + Ymax * Ymax * Ymax * (c1 / k1 - c2 / k2) / 3 - Ymid * Ymid * Ymid * Ymid * (1 / k2 - 1 / k1) / 4 - Ymid * Ymid * Ymid * (c1 / k1 - c2 / k2) / 3);
                    }
                    else if (plmin.x == plmax.x)
                    {
                        // The long edge is vertical at x = Xmin, so it enters each band as the
                        // constant Xmin (integrating to Xmin*y^3/3) instead of through k1 and c1.
                        k2 = (Ymid - Ymax) / (Xmid - Xmax); c2 = Ymid - Xmid * (Ymid - Ymax) / (Xmid - Xmax);
                        k3 = (Ymin - Ymid) / (Xmin - Xmid); c3 = Ymin - Xmin * (Ymin - Ymid) / (Xmin - Xmid);
                        IisPlus = Math.Abs(Ymid * Ymid * Ymid * Ymid / k3 / 4 - Ymid * Ymid * Ymid * (Xmin + c3 / k3) / 3 - Ymin * Ymin * Ymin * Ymin / k3 / 4 + Ymin * Ymin * Ymin * (Xmin + c3 / k3) / 3) + Math.Abs(Ymax * Ymax * Ymax * Ymax / k2 / 4 - Ymax * Ymax * Ymax * (Xmin + c2 / k2) / 3 - Ymid * Ymid * Ymid * Ymid / k2 / 4 + Ymid * Ymid * Ymid * (Xmin + c2 / k2) / 3);
                    }
                    else if (plmid.x == plmax.x)
                    {
                        // Here the mid-max edge is vertical at x = Xmid, so the upper band uses
                        // Xmid in place of that edge's line.
                        k1 = (Ymax - Ymin) / (Xmax - Xmin);
                        c1 = Ymax - Xmax * (Ymax - Ymin) / (Xmax - Xmin);
                        k3 = (Ymin - Ymid) / (Xmin - Xmid); c3 = Ymin - Xmin * (Ymin - Ymid) / (Xmin - Xmid);
                        IisPlus = Math.Abs(Ymid * Ymid * Ymid * Ymid * (1 / k3 - 1 / k1) / 4 + Ymid * Ymid * Ymid * (c1 / k1 - c3 / k3) / 3 - Ymin * Ymin * Ymin * Ymin * (1 / k3 - 1 / k1) / 4 - Ymin * Ymin * Ymin * (c1 / k1 - c3 / k3) / 3) + Math.Abs(Ymax * Ymax * Ymax * Ymax / k1 / 4 - Ymax * Ymax * Ymax * (Xmid + c1 / k1) / 3 - Ymid * Ymid * Ymid * Ymid / k1 / 4 + Ymid * Ymid * Ymid * (Xmid + c1 / k1) / 3);
                    }
                    else if (plmin.x == plmid.x)
                    {
                        // Here the min-mid edge is vertical at x = Xmid, so the lower band uses
                        // Xmid in place of that edge's line.
                        k1 = (Ymax - Ymin) / (Xmax - Xmin);
                        c1 = Ymax - Xmax * (Ymax - Ymin) / (Xmax - Xmin);
                        k2 = (Ymid - Ymax) / (Xmid - Xmax);
                        c2 = Ymid - Xmid * (Ymid - Ymax) / (Xmid - Xmax);
                        IisPlus = Math.Abs(Ymid * Ymid * Ymid * Ymid / k1 / 4 - Ymid * Ymid * Ymid * (Xmid + c1 / k1) / 3 - Ymin * Ymin * Ymin * Ymin / k1 / 4 + Ymin * Ymin * Ymin * (Xmid + c1 / k1) / 3) + Math.Abs(Ymax * Ymax * Ymax * Ymax * (1 / k1 - 1 / k2) / 4 + Ymax * Ymax * Ymax * (c2 / k2 - c1 / k1) / 3 - Ymid * Ymid * Ymid * Ymid * (1 / k1 - 1 / k2) / 4 - Ymid * Ymid * Ymid * (c2 / k2 - c1 / k1) / 3);
                    }
                }
                else
                {
                    // Two vertices share a y. If all x values still differ, the triangle has one
                    // horizontal edge and is ranked by x instead; that edge closes the region, so
                    // a single band is integrated.
                    if (plist[i].x != plist[i + 1].x && plist[i + 1].x != plist[i + 2].x && plist[i + 2].x != plist[i].x)
                    {
                        plmin = XMin(plist[i], plist[i + 1], plist[i + 2]);
                        plmid = XMid(plist[i], plist[i + 1], plist[i + 2]);
                        plmax = XMax(plist[i], plist[i + 1], plist[i + 2]);
                        Xmin = plmin.x; Ymin = plmin.y;
                        Xmid = plmid.x; Ymid = plmid.y;
                        Xmax = plmax.x; Ymax = plmax.y;
                        k1 = (Ymax - Ymin) / (Xmax - Xmin); c1 = Ymax - Xmax * (Ymax - Ymin) / (Xmax - Xmin);
                        k2 = (Ymid - Ymax) / (Xmid - Xmax); c2 = Ymid - Xmid * (Ymid - Ymax) / (Xmid - Xmax);
                        k3 = (Ymin - Ymid) / (Xmin - Xmid); c3 = Ymin - Xmin * (Ymin - Ymid) / (Xmin - Xmid);
                        // Which x-ranked pair shares y decides the band: max and mid gives edges
                        // min-max and min-mid; max and min gives mid-max and min-mid; otherwise
                        // min and mid share y, giving min-max and mid-max. Each runs between the
                        // two distinct y values.
                        if (Ymax == Ymid)
                        {
                            IisPlus = Math.Abs(Ymax * Ymax * Ymax * Ymax * (1 / k1 - 1 / k3) / 4 + Ymax * Ymax * Ymax * (c3 / k3 - c1 / k1) / 3 - Ymin * Ymin * Ymin * Ymin * (1 / k1 - 1 / k3) / 4 - Ymin * Ymin * Ymin * (c3 / k3 - c1 / k1) / 3);
                        }
                        else if (Ymax == Ymin)
                        {
                            IisPlus = Math.Abs(Ymid * Ymid * Ymid * Ymid * (1 / k2 - 1 / k3) / 4 + Ymid * Ymid * Ymid * (c3 / k3 - c2 / k2) / 3 - Ymin * Ymin * Ymin * Ymin * (1 / k2 - 1 / k3) / 4 - Ymin * Ymin * Ymin * (c3 / k3 - c2 / k2) / 3);
                        }
                        else
                        {
                            IisPlus = Math.Abs(Ymax * Ymax * Ymax * Ymax * (1 / k2 - 1 / k1) / 4 + Ymax * Ymax * Ymax * (c1 / k1 - c2 / k2) / 3 - Ymin * Ymin * Ymin * Ymin * (1 / k2 - 1 / k1) / 4 - Ymin * Ymin * Ymin * (c1 / k1 - c2 / k2) / 3);
                        }
                    }
                    else
                    {
                        // One pair shares y and one shares x, a right triangle with axis-parallel
                        // legs: plmin is the vertex with an unshared x, plmid the one with an
                        // unshared y and plmax the corner, so plmin and plmid bound the hypotenuse
                        // (k3, c3) and the vertical leg sits at x = Xmid.
                        plmin = XDif(plist[i], plist[i + 1], plist[i + 2]);
                        plmid = YDif(plist[i], plist[i + 1], plist[i + 2]);
                        plmax = XYSame(plist[i], plist[i + 1], plist[i + 2]);
                        Xmin = plmin.x; Ymin = plmin.y;
                        Xmid = plmid.x; Ymid = plmid.y;
                        Xmax = plmax.x; Ymax = plmax.y;
                        k1 = (Ymax - Ymin) / (Xmax - Xmin); c1 = Ymax - Xmax * (Ymax - Ymin) / (Xmax - Xmin);
                        k2 = (Ymid - Ymax) / (Xmid - Xmax); c2 = Ymid - Xmid * (Ymid - Ymax) / (Xmid - Xmax);
                        k3 = (Ymin - Ymid) / (Xmin - Xmid); c3 = Ymin - Xmin * (Ymin - Ymid) / (Xmin - Xmid);

                        // The band runs from the corner's y (Ymax) to Ymid between the leg at Xmid
                        // and the hypotenuse; the two branches differ only in sign. Example:
                        // (0,0), (2,0), (0,3) give plmin (2,0), plmid (0,3), plmax (0,0), k3 =
                        // -1.5, c3 = 3, and this branch yields |13.5 - 18| = 4.5, equal to
                        // b*h^3/12 = 2*27/12.
                        if (plmin.x > plmid.x)
                        {
                            IisPlus = Math.Abs(Ymax * Ymax * Ymax * Ymax / k3 / 4-Ymax*Ymax*Ymax*(Xmid+c3/k3)/3 - Ymid * Ymid * Ymid * Ymid / k3 / 4 + Ymid * Ymid * Ymid * (Xmid + c3 / k3) / 3);
                        }
                        // If plmin.x equals plmid.x neither branch assigns and the triangle adds
                        // 0.
                        if (plmin.x < plmid.x)
                        {
                            IisPlus = Math.Abs(Ymax * Ymax * Ymax * (Xmid + c3 / k3) / 3 - Ymax * Ymax * Ymax * Ymax / k3 / 4 - Ymid * Ymid * Ymid * (Xmid + c3 / k3) / 3 + Ymid * Ymid * Ymid * Ymid / k3 / 4);
                        }
                    }
                }
                IW = IW + IisPlus;
            }
            return IW;
        }
        /// <summary>
        /// Same scheme as CalculateIByX with axes swapped: it integrates x^2 in vertical bands
        /// where edges are y = k*x + c directly, so a band between edges A and B adds x^4/4*(kA -
        /// kB) + x^3/3*(cA - cB) between its x limits. The three-point stride carries the same list
        /// precondition.
        /// </summary>
        public float CalculateIByY(List<Point3D> plist)
        {
            float IW = 0;
            for (int i = 0; i < plist.Count; i += 3)
            {
                float IisPlus = 0;
                float k1, k2, k3, c1, c2, c3, Xmin, Ymin, Xmid, Ymid, Xmax, Ymax;
                Point3D plmin, plmid, plmax;
                // All x values differ, so ranking by x leaves every slope finite and the triangle
                // splits at Xmid.
                if (plist[i].x != plist[i + 1].x && plist[i + 1].x != plist[i + 2].x && plist[i + 2].x != plist[i].x)
                {
                    plmin = XMin(plist[i], plist[i + 1], plist[i + 2]);
                    plmid = XMid(plist[i], plist[i + 1], plist[i + 2]);
                    plmax = XMax(plist[i], plist[i + 1], plist[i + 2]);
                    Xmin = plmin.x; Ymin = plmin.y;
                    Xmid = plmid.x; Ymid = plmid.y;
                    Xmax = plmax.x; Ymax = plmax.y;
                    k1 = (Ymax - Ymin) / (Xmax - Xmin); c1 = Ymax - Xmax * (Ymax - Ymin) / (Xmax - Xmin);
                    k2 = (Ymid - Ymax) / (Xmid - Xmax); c2 = Ymid - Xmid * (Ymid - Ymax) / (Xmid - Xmax);
                    k3 = (Ymin - Ymid) / (Xmin - Xmid); c3 = Ymin - Xmin * (Ymin - Ymid) / (Xmin - Xmid);

                    // A pair sharing y makes that edge horizontal; the later branches write it as
                    // the constant Ymin or Ymax instead of k*x + c.
                    if (plmin.y != plmid.y && plmax.y != plmid.y && plmax.y != plmin.y)
                    {
                        IisPlus = Math.Abs(Xmid * Xmid * Xmid * Xmid * (k1 - k3) / 4 + Xmid * Xmid * Xmid * (c1 - c3) / 3 - Xmin * Xmin * Xmin * Xmin * (k1 - k3) / 4 - Xmin * Xmin * Xmin * (c1 - c3) / 3) + Math.Abs(Xmax * Xmax * Xmax * Xmax * (k1 - k2) / 4 + Xmax * Xmax * Xmax * (c1 - c2) / 3 - Xmid * Xmid * Xmid * Xmid * (k1 - k2) / 4 - Xmid * Xmid * Xmid * (c1 - c2) / 3);
                    }
                    else if (plmin.y == plmax.y)
                    {
                        IisPlus = Math.Abs(Xmid * Xmid * Xmid * (Ymin - c3) / 3 - Xmid * Xmid * Xmid * Xmid * k3 / 4 - Xmin * Xmin * Xmin * (Ymin - c3) / 3 + Xmin * Xmin * Xmin * Xmin * k3 / 4) + Math.Abs(Xmax * Xmax * Xmax * (Ymin - c2) / 3 - Xmax * Xmax * Xmax * Xmax * k2 / 4 - Xmid * Xmid * Xmid * (Ymin - c2) / 3 + Xmid * Xmid * Xmid * Xmid * k2 / 4);
                    }
                    else if (plmid.y == plmax.y)
                    {
                        IisPlus = Math.Abs(Xmid * Xmid * Xmid * Xmid * (k3 - k1) / 4 + Xmid * Xmid * Xmid * (c3 - c1) / 3 - Xmin * Xmin * Xmin * Xmin * (k3 - k1) / 4 - Xmin * Xmin * Xmin * (c3 - c1) / 3) + Math.Abs(Xmax * Xmax * Xmax * (Ymax - c1) / 3 - Xmax * Xmax * Xmax * Xmax * k1 / 4 - Xmid * Xmid * Xmid * (Ymax - c1) / 3 + Xmid * Xmid * Xmid * Xmid * k1 / 4);
                    }
                    else if (plmin.y == plmid.y)
                    {
                        IisPlus = Math.Abs(Xmid * Xmid * Xmid * (Ymin - c1) / 3 - Xmid * Xmid * Xmid * Xmid * k1 / 4 - Xmin * Xmin * Xmin * (Ymin - c1) / 3 + Xmin * Xmin * Xmin * Xmin * k1 / 4) + Math.Abs(Xmax * Xmax * Xmax * Xmax * (k2 - k1) / 4 + Xmax * Xmax * Xmax * (c2 - c1) / 3 - Xmid * Xmid * Xmid * Xmid * (k2 - k1) / 4 - Xmid * Xmid * Xmid * (c2 - c1) / 3);
                    }

                }
                else
                {
                    // Some x values match; if all y differ the triangle has a vertical edge, is
                    // ranked by y, and gives one band of x values.
                    if (plist[i].y != plist[i + 1].y && plist[i + 1].y != plist[i + 2].y && plist[i + 2].y != plist[i].y)
                    {
                        plmin = YMin(plist[i], plist[i + 1], plist[i + 2]);
                        plmid = YMid(plist[i], plist[i + 1], plist[i + 2]);
                        plmax = YMax(plist[i], plist[i + 1], plist[i + 2]);
                        Xmin = plmin.x; Ymin = plmin.y;
                        Xmid = plmid.x; Ymid = plmid.y;
                        Xmax = plmax.x; Ymax = plmax.y;
                        k1 = (Ymax - Ymin) / (Xmax - Xmin); c1 = Ymax - Xmax * (Ymax - Ymin) / (Xmax - Xmin);
                        k2 = (Ymid - Ymax) / (Xmid - Xmax); c2 = Ymid - Xmid * (Ymid - Ymax) / (Xmid - Xmax);
                        k3 = (Ymin - Ymid) / (Xmin - Xmid); c3 = Ymin - Xmin * (Ymin - Ymid) / (Xmin - Xmid);
                        // Which y-ranked pair shares x decides the bounding edges, as in
                        // CalculateIByX, and the band spans the two distinct x values.
                        if (Xmax == Xmid)
                        {
                            IisPlus = Math.Abs(Xmin * Xmin * Xmin * Xmin * (k1 - k3) / 4 + Xmin * Xmin * Xmin * (c1 - c3) / 3 - Xmid * Xmid * Xmid * Xmid * (k1 - k3) / 4 - Xmid * Xmid * Xmid * (c1 - c3) / 3);
                        }
                        else if (Xmax == Xmin)
                        {
                            IisPlus = Math.Abs(Xmid * Xmid * Xmid * Xmid * (k2 - k3) / 4 + Xmid * Xmid * Xmid * (c2 - c3) / 3 - Xmin * Xmin * Xmin * Xmin * (k2 - k3) / 4 - Xmin * Xmin * Xmin * (c2 - c3) / 3);
                        }
                        else
                        {
                            IisPlus = Math.Abs(Xmax * Xmax * Xmax * Xmax * (k2 - k1) / 4 + Xmax * Xmax * Xmax * (c2 - c1) / 3 - Xmin * Xmin * Xmin * Xmin * (k2 - k1) / 4 - Xmin * Xmin * Xmin * (c2 - c1) / 3);
                        }
                    }
                    else
                    {
                        // Right triangle with axis-parallel legs, resolved as in CalculateIByX;
                        // the band runs in x from Xmid to Xmin between the hypotenuse and the
                        // horizontal leg at y = Ymax.
                        plmin = XDif(plist[i], plist[i + 1], plist[i + 2]);
                        plmid = YDif(plist[i], plist[i + 1], plist[i + 2]);
                        plmax = XYSame(plist[i], plist[i + 1], plist[i + 2]);
                        Xmin = plmin.x; Ymin = plmin.y;
                        Xmid = plmid.x; Ymid = plmid.y;
                        Xmax = plmax.x; Ymax = plmax.y;
                        k1 = (Ymax - Ymin) / (Xmax - Xmin); c1 = Ymax - Xmax * (Ymax - Ymin) / (Xmax - Xmin);
                        k2 = (Ymid - Ymax) / (Xmid - Xmax); c2 = Ymid - Xmid * (Ymid - Ymax) / (Xmid - Xmax);
                        k3 = (Ymin - Ymid) / (Xmin - Xmid); c3 = Ymin - Xmin * (Ymin - Ymid) / (Xmin - Xmid);
                        // Example: (0,0), (2,0), (0,3) give k3 = -1.5, c3 = 3, Ymax = 0, and this
                        // branch yields |6 - 8| = 2, matching h*b^3/12 = 3*8/12.
                        if (plmin.y < plmid.y)
                        {
                            IisPlus = Math.Abs(Xmid * Xmid * Xmid * Xmid * k3 / 4 + Xmid * Xmid * Xmid * (c3 - Ymax) / 3 - Xmin * Xmin * Xmin * Xmin * k3 / 4 - Xmin * Xmin * Xmin * (c3 - Ymax) / 3);
                        }
                        if ( plmin.y > plmid.y)
                        {
                            IisPlus = Math.Abs(Xmin * Xmin * Xmin * (Ymax-c3) / 3 - Xmin * Xmin * Xmin * Xmin * k3 / 4 - Xmid * Xmid * Xmid * (Ymax-c3) / 3 + Xmid * Xmid * Xmid * Xmid * k3 / 4);
                        }
                    }
                }
                IW = IW + IisPlus;
            }
            return IW;
        }

        #region 求三角形任意点y方向上图形的面积积分的函数
        //求三角形的函数
        public float TriIx(Point3D p0, Point3D p1, Point3D p2)
        {
            // Approximates the same y^2 integral as CalculateIByX with 1000 horizontal strips of
            // height deltaY; y is advanced before use, so each strip's width is measured at its
            // upper y.
            float yMax, yMin, deltaY, y, a, b, c, sum;
            yMax = MaxY(p0.y, p1.y, p2.y);
            yMin = MinY(p1.y, p2.y, p0.y);
            // Example: y from 0 to 3 gives deltaY = 0.003; a triangle with all y equal gives
            // deltaY = 0 and a sum of 0.
            deltaY = (float)((yMax - yMin) / 1000.0);
            y = yMin;
            a = b = c = sum = 0;
            for (int i = 0; i < 1000; i++)
            {
                y += deltaY;
                // Tries edge pairs p0-p1 with p1-p2, p0-p1 with p0-p2, then p1-p2 with p0-p2; a
                // and b are written through ref, so each branch recomputes both. If no pair
                // crosses, as can happen at a vertex's y, the strip adds 0.
                if (LineInteract(p0, p1, y, ref a) == true && LineInteract(p1, p2, y, ref b) == true)
                {
                    c = Math.Abs(a - b);

                }
                else if (LineInteract(p0, p1, y, ref a) == true && LineInteract(p0, p2, y, ref b) == true)
                {
                    c = Math.Abs(a - b);

                }
                else if (LineInteract(p2, p1, y, ref a) == true && LineInteract(p0, p2, y, ref b) == true)
                {
                    c = Math.Abs(a - b);

                }
                else
                    c = 0;
                // Weights the strip area, width times deltaY, by y^2.
                c = c * deltaY * y * y;
                sum = sum + c;
            }
            return sum;

        }

        //求三角形面积积分
        public float Ix(System.Collections.Generic.List<Point3D> list)
        {
            // Count / 3 drops a trailing one or two points, so 7 points give 2 triangles.
            float IW = 0;
            for (int i = 0; i < list.Count / 3; i++)
                IW = IW + TriIx(list[3 * i], list[3 * i + 1], list[3 * i + 2]);
            return IW;
        }

        //根据Y计算数值
        public bool LineInteract(Point3D p1, Point3D p2, float y, ref float xOut)
        {
            // Edges spanning 1e-5 or less in y count as horizontal: no crossing, though p1.x is
            // still written to xOut. Otherwise y must lie strictly between the endpoints and x is
            // interpolated, e.g. (0,0) to (2,4) at y = 1 gives 0.5; with no crossing xOut is left
            // as it was.
            if (Math.Abs(p1.y - p2.y) > 0.00001)
                if ((p1.y - y) * (p2.y - y) < 0)
                {
                    xOut = (p1.x - p2.x) / (p1.y - p2.y) * (y - p2.y) + p2.x;
                    return true;
                }
                else
                    return false;
            else
            {
                xOut = p1.x;
                return false;
            }
        }

        //求三角形最大Y值
        public float MaxY(float y1, float y2, float y3)
        {
            // Three-way maximum; a tie keeps the later of the first two values.
            float yMax;
            if (y1 > y2)
            { yMax = y1; }
            else
            { yMax = y2; }
            if (yMax < y3)
            { yMax = y3; }
            return yMax;
        }

        //求三角形最小Y值
        public float MinY(float y1, float y2, float y3)
        {
            // TriIx passes these in a different order than to MaxY, which does not change the
            // minimum.
            float yMin;
            if (y1 < y2)
            { yMin = y1; }
            else
            { yMin = y2; }
            if (yMin > y3)
            { yMin = y3; }
            return yMin;
        }
        #endregion   
    }
}
