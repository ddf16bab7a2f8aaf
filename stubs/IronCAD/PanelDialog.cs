// Host stand-in additions the panel dialog's paths call (IronCAD host, not rebuilt).
using System;
using System.Globalization;
using IronCADCOMInterop;

namespace IronCAD
{
    public partial class App
    {
        /// <summary>The host's main window handle (the frame's), owner of the add-in dialogs.</summary>
        public int hwnd => (int)MainFrame.HWND;
    }

    public partial class Element
    {
        /// <summary>A copy of the shape (size, place, finish) beside it, under the same parent.</summary>
        public Element Copy(object options = null)
        {
            Element copy = new Element(Type, Name);
            Size.CopyTo(copy.Size, 0);
            Position.CopyTo(copy.Position, 0);
            copy.Finish.Copy(Finish);
            return Parent.Add(copy);
        }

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

        /// <summary>A shape-finish component's finish: the shape's own.</summary>
        public ShapeFinish SurfaceFinish => new ShapeFinish(Shape.Finish);

        private double[] Vertex(int index) => index == 0 ? Start : index <= CurveList.Count ? CurveList[index - 1].End : null;
    }

    /// <summary>The shape view of a surface finish: its colour as the shape view counts it (0xBBGGRR).</summary>
    public class ShapeFinish
    {
        private readonly SurfaceFinish m_Finish;

        public ShapeFinish(SurfaceFinish finish)
        {
            m_Finish = finish;
        }

        public int SurfaceColor
        {
            get => Swap(m_Finish.Color);
            set => m_Finish.Color = Swap(value);
        }

        private static int Swap(int c) => ((c & 0xFF) << 16) | (c & 0xFF00) | ((c >> 16) & 0xFF);
    }
}
