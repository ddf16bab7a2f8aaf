// Host stand-in additions the panel dialog's paths call (IronCAD host, not rebuilt).
using System;
using System.Globalization;
using IronCADCOMInterop;

namespace IronCAD
{
    public partial class Element
    {
        /// <summary>Copies are independent here: there is no link to break.</summary>
        public void unlink()
        {
        }
    }

    public partial class Component
    {
        /// <summary>A path's vertex coordinates (1: x, 2: y; index 0 the start point, i the end of
        /// curve i) and its arcs' bulge (9: chord height over chord length, signed by side).</summary>
        private Variable BindPath(int id, int index)
        {
            if (Type != EyeShapeComponentTypes.triPath) return null;
            if (id == 9)
            {
                return new Variable(() => index >= 1 && index <= CurveList.Count ? CurveList[index - 1].Bulge : 0.0,
                    v => { if (index >= 1 && index <= CurveList.Count) CurveList[index - 1].Bulge = Convert.ToDouble(v, CultureInfo.InvariantCulture); });
            }

            if (id != 1 && id != 2) return null;
            return new Variable(() => Vertex(index)?[id - 1] ?? 0.0,
                v => { double[] p = Vertex(index); if (p != null) p[id - 1] = Convert.ToDouble(v, CultureInfo.InvariantCulture); });
        }

        private double[] Vertex(int index) => index == 0 ? Start : index <= CurveList.Count ? CurveList[index - 1].End : null;
    }
}
