// Stand-in for the IronCAD host's sweep shapes (a CAD system, not rebuilt), as the curved panel
// uses them: a path's vertices and arc ratios reached through its variables, fillets, and a sweep
// shape's size box fitted to its section carried along its path. Millimetres, as the shape view.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using IronCADCOMInterop;

namespace IronCAD
{
    public partial class Component
    {
        /// <summary>Fillet radius by path vertex; kept, not cut into the curves.</summary>
        public readonly Dictionary<int, double> Fillets = new Dictionary<int, double>();

        public void AddFilletAt(int vertex, double radius) => Fillets[vertex] = radius;

        /// <summary>The path's points in its profile's plane, arcs by 16 points.</summary>
        public IEnumerable<double[]> Points()
        {
            double[] from = Start;
            yield return from;
            foreach (Curve curve in CurveList)
            {
                double[] to = curve.End;
                double dx = to[0] - from[0], dy = to[1] - from[1], chord = Math.Sqrt(dx * dx + dy * dy), bulge = curve.Bulge * chord;
                if (curve.Type == EyeCurveTypes.triArc && bulge != 0)
                {
                    // Centre on the chord's normal, away from the bulge; the arc runs through the bulge's top.
                    double radius = (chord * chord / 4 + bulge * bulge) / (2 * Math.Abs(bulge)), nx = -dy / chord, ny = dx / chord;
                    double off = bulge - Math.Sign(bulge) * radius, cx = (from[0] + to[0]) / 2 + nx * off, cy = (from[1] + to[1]) / 2 + ny * off;
                    double a0 = Math.Atan2(from[1] - cy, from[0] - cx), a1 = Math.Atan2(to[1] - cy, to[0] - cx), top = Math.Atan2(ny * Math.Sign(bulge), nx * Math.Sign(bulge));
                    double turn = (a1 - a0 + 4 * Math.PI) % (2 * Math.PI);
                    if ((top - a0 + 4 * Math.PI) % (2 * Math.PI) > turn) turn -= 2 * Math.PI;
                    for (int k = 1; k < 16; k++)
                    {
                        yield return new[] { cx + radius * Math.Cos(a0 + turn * k / 16), cy + radius * Math.Sin(a0 + turn * k / 16) };
                    }
                }

                yield return from = to;
            }
        }
    }

    public partial class Element
    {
        /// <summary>A sweep's size box: the extent of its section (first path of its profile) carried along its path (first path of its path sweep).</summary>
        private void FitSweep()
        {
            if (!m_Components.ContainsKey(EyeShapeComponentTypes.triPathSweep)) return;
            double[][] section = PathPoints(Components(EyeShapeComponentTypes.triProfile).Item(1).Profile), path = PathPoints(Components(EyeShapeComponentTypes.triPathSweep).Item(1).Profile);
            if (section.Length == 0 || path.Length == 0) return;
            for (int axis = 0; axis < 3; axis++)
            {
                Size[axis] = (path.Max(p => p[axis]) - path.Min(p => p[axis]) + section.Max(p => p[axis]) - section.Min(p => p[axis])) / 1000;
            }

            Doc?.Changed();
        }

        /// <summary>The first path of a profile in its shape's space, its expressions evaluated first.</summary>
        private static double[][] PathPoints(Element profile)
        {
            ComponentList paths = profile.Components(EyeShapeComponentTypes.triPath);
            if (paths.Count == 0) return new double[0][];
            paths.Item(1).Variables.ToList().ForEach(v => v.Evaluate());
            return paths.Item(1).Points().Select(p =>
            {
                double[] q = { p[0], p[1], 0 };
                profile.Rotation().Apply(q, 1);
                return q;
            }).ToArray();
        }
    }
}
