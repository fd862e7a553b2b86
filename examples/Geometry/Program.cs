// Example: runs the Geometry library's jobs that no program of the suite calls — the second moment
// of a triangulated section (CalculateI), the linear solve (Linequ) and the Distribution helpers —
// on the numbers in the input file (default: input.txt beside the program).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Distribution;
using Geometry.Algorithms;

namespace Geometry.Example
{
    static class Program
    {
        static void Main(string[] args)
        {
            string path = args.Length > 0 ? args[0] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "input.txt");
            foreach (string line in File.ReadAllLines(path))
            {
                string[] parts = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                if (parts.Length == 0 || parts[0].StartsWith("#"))
                    continue;
                double[] n = parts.Skip(1).Select(s => double.Parse(s, CultureInfo.InvariantCulture)).ToArray();
                switch (parts[0])
                {
                    case "section": Section(n); break;
                    case "equations": Equations(n); break;
                    case "queue":
                        Console.WriteLine("M/D/1 queue: arrival rate {0}, service time {1} -> mean response time {2:F4}", n[0], n[1], new AnalyticModel(n[0], n[1], 1).GetResponseTime());
                        break;
                    case "poisson":
                        Console.WriteLine("Poisson: rate {0} per {1} -> P(X = {2}) = {3:F4}", n[0], n[1], n[2], new Poisson(n[0], (int)n[1]).PoissonPro(n[2]));
                        break;
                    case "access": Access((int)n[0], n[1], (int)n[2], (int)n[3]); break;
                    default: Console.WriteLine("unknown job: " + parts[0]); break;
                }
            }
        }

        static void Section(double[] xy)
        {
            List<Point3D> outline = new List<Point3D>();
            for (int i = 0; i + 1 < xy.Length; i += 2)
                outline.Add(new Point3D((float)xy[i], (float)xy[i + 1], 0));
            Face face = new Face(outline);
            List<Point3D> triangles = new List<Point3D>();
            new DivideFace().Triangulate(face, ref triangles);
            CalculateI ci = new CalculateI();
            Console.WriteLine("Section: {0} corners, area {1:F4}, {2} triangles", outline.Count, Math.Abs(new Face().PolygonArea3D(face)), triangles.Count / 3);
            Console.WriteLine("  Ix about x axis {0:F5} (strip sum {1:F5}), Iy about y axis {2:F5}", ci.CalculateIByX(triangles), ci.Ix(triangles), ci.CalculateIByY(triangles));
        }

        static void Equations(double[] v)
        {
            int n = (int)v[0];
            Linequ eq = new Linequ(n);
            eq.setLinequ(v.Skip(1).Take(n * n).ToArray(), v.Skip(1 + n * n).Take(n).ToArray());
            Console.WriteLine("Linear solve ({0} unknowns): x = [{1}]", n, string.Join(", ", eq.Solve().Select(x => x.ToString("F4"))));
        }

        static void Access(int items, double mean, int seed, int draws)
        {
            DistOfAccess dist = new DistOfAccess(items, "Zipfian", mean, seed, true, false);
            int[] seen = new int[items + 1];
            for (int i = 0; i < draws; i++)
                seen[dist.GenerateOneItem()]++;
            Console.WriteLine("Zipfian access over {0} items, {1} draws:", items, draws);
            for (int i = 1; i <= Math.Min(items, 3); i++)
                Console.WriteLine("  item {0}: observed {1:F3}, expected {2:F3}", i, (double)seen[i] / draws, dist.GetFrequency(i));
        }
    }
}
