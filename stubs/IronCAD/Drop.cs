// Stand-in for what the IronCAD host hands an add-in when a catalogue item is dropped (the drop
// hook, with the element, face or point hit) and when it draws a hovered element (a renderer that
// records the texts and lines drawn, so the window can show them).
using System.Collections.Generic;
using System.Linq;
using interop.ICApiIronCAD;
using IronCADCOMInterop;

namespace IronCAD
{
    /// <summary>The face (or edge) of a part that a drop hit, and the point hit on it (millimetres).</summary>
    public class HitElement
    {
        private readonly Element m_Part;

        public HitElement(Element part, int persId, double[] point)
        {
            m_Part = part;
            PersID = persId;
            PickPointX = point[0];
            PickPointY = point[1];
            PickPointZ = point[2];
        }

        public int PersID { get; }
        public double PickPointX { get; }
        public double PickPointY { get; }
        public double PickPointZ { get; }

        public Element Part(bool vbTopLevel = false) => m_Part;
    }

    public class DropHook
    {
        private readonly App m_App;
        private readonly double[] m_Point;
        private readonly double[] m_Normal = new double[3];

        /// <summary>A drop on empty space at a point (millimetres).</summary>
        public DropHook(App app, double x, double y, double z)
        {
            m_App = app;
            m_Point = new[] { x, y, z };
        }

        /// <summary>A drop on a face (1..6) or edge (201..) of a part: the point is the face's or edge's middle.
        /// The hit carries the point and the normal (of the first face that holds an edge) in the part's own space.</summary>
        public DropHook(App app, Element part, int persId) : this(app, 0, 0, 0)
        {
            int face = persId < 200 ? persId : Enumerable.Range(1, 6).First(f => ((int[])part.PartBody.GetFaceEdgeIds(f)).Contains(persId));
            part.PartBody.GetFaceMidInfo(face, out ZMathPoint point, out ZMathVector normal);
            HitElementType = EyeHitElementTypes.triElementHitTypeFace;
            if (persId > 200)
            {
                part.PartBody.GetEdgeMidInfo(persId, out point, out ZMathVector _);
                HitElementType = EyeHitElementTypes.triElementHitTypeEdge;
            }

            m_Point = new[] { point.X * 1000, point.Y * 1000, point.Z * 1000 };
            m_Normal = part.ToLocal(new[] { normal.X, normal.Y, normal.Z }, 0);
            HitElement = new HitElement(part, persId, part.ToLocal(new[] { point.X, point.Y, point.Z }, 1).Select(v => v * 1000).ToArray());
            ShapePath = new Collection<Element>(new List<Element> { part });
        }

        public App Application => m_App;
        public Page Page => m_App.ActivePage;
        public HitElement HitElement { get; }
        public object HitElementType { get; } = -1;
        public bool RightButtonDown { get; set; }
        public Collection<Element> ShapePath { get; } = new Collection<Element>(new List<Element>());

        public double HitPointX(int index) => m_Point[0];
        public double HitPointY(int index) => m_Point[1];
        public double HitPointZ(int index) => m_Point[2];
        public double HitNormalX(int index) => m_Normal[0];
        public double HitNormalY(int index) => m_Normal[1];
        public double HitNormalZ(int index) => m_Normal[2];
    }

    public class CoordinateStyle : IZCoordinateStyle
    {
        private readonly bool[] m_Shown = { true, true, true };

        public bool AxisLengthInPixelUnit { get; set; }
        public bool this[eZXYZType eAxis] { get => m_Shown[(int)eAxis]; set => m_Shown[(int)eAxis] = value; }

        public void SetAxisLength(eZXYZType eAxis, double dLength)
        {
        }

        public void SetLineStyle(eZXYZType eAxis, int nColor, eZLinePattern ePattern, eZLineHiddenType eHidden, int nWidth)
        {
        }
    }

    /// <summary>Records what an add-in draws; world points map to the view at 1 pixel a millimetre.</summary>
    public class Renderer : CZRender
    {
        public readonly List<string> Texts = new List<string>();
        public readonly List<double[]> Lines = new List<double[]>();

        public void XformWorldToView(double x, double y, double z, out int nX, out int nY)
        {
            nX = (int)(x * 1000);
            nY = (int)(-y * 1000);
        }

        public void SetTextStyle(string bstrFont, double dSize, bool vbItalic, bool vbBold)
        {
        }

        public void DrawTextString2D(string bstrText, int nX, int nY, int nColor, int nAlign, int nAngle) => Texts.Add(bstrText);

        public void SetLineStyle(int nColor, eZLinePattern ePattern, eZLineHiddenType eHidden)
        {
        }

        public void DrawPolyLine2D(object vPoints) => Lines.Add(Profile.Doubles(vPoints));

        public void DrawBitmap2D(long hBitmap, int nX1, int nY1, int nX2, int nY2, int nTransparentColor)
        {
        }

        public IZCoordinateStyle CreateCoordinateStyle() => new CoordinateStyle();

        public void DrawCoordindate(IZMathMatrix piMatrix, IZCoordinateStyle piStyle)
        {
        }
    }
}
