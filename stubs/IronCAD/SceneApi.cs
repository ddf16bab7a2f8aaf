// Stand-in for the IronCAD host API behind the panel classes (a CAD system, not rebuilt): attribute
// sets, surface finishes and textures, extension objects, transforms, the box body's faces, edges
// and vertices, selection and math helpers, as far as the add-ins call them.
using System;
using System.Collections.Generic;
using System.Linq;
using interop.ICApiIronCAD;

namespace IronCAD
{
    public class Attribute : IZAttribute
    {
        public Attribute(object value)
        {
            AttributeValue = value;
        }

        public object AttributeValue { get; }
    }

    /// <summary>A named set of values an add-in keeps on an element.</summary>
    public class AttributeSet : IZAttributeSet
    {
        public readonly List<KeyValuePair<string, object>> Items = new List<KeyValuePair<string, object>>();

        public IZAttribute this[string bstrName]
        {
            get
            {
                int index = Items.FindIndex(item => item.Key == bstrName);
                return index < 0 ? null : new Attribute(Items[index].Value);
            }
        }

        public void Add(string bstrName, object varValue, bool vbReplace)
        {
            int index = Items.FindIndex(item => item.Key == bstrName);
            if (index < 0)
            {
                Items.Add(new KeyValuePair<string, object>(bstrName, varValue));
            }
            else if (vbReplace)
            {
                Items[index] = new KeyValuePair<string, object>(bstrName, varValue);
            }
        }

        public void Delete(string bstrName) => Items.RemoveAll(item => item.Key == bstrName);
    }

    public class AttributeMgr : IZAttributeMgr
    {
        public readonly Dictionary<string, AttributeSet> Sets = new Dictionary<string, AttributeSet>();

        public IZAttributeSet CreateAttributeSet(string bstrName) => Sets[bstrName] = new AttributeSet();
        public IZAttributeSet GetAttributeSet(string bstrName) => Sets.TryGetValue(bstrName, out AttributeSet set) ? set : null;
        public void RemoveAttributeSet(string bstrName) => Sets.Remove(bstrName);
    }

    public class Projection : IZProjection
    {
        public eZProjectionType Type { get; set; }
        public double Rotation { get; set; }
        public object SlideDirection { get; set; }
        public object Up { get; set; }
        public double[] Scaling = { 1, 1 };
        public double[] Offset = new double[2];

        public void SetScaling(double dU, double dV) => Scaling = new[] { dU, dV };
        public void SetOffset(double dU, double dV) => Offset = new[] { dU, dV };
    }

    /// <summary>A picture laid on a surface (texture or decal).</summary>
    public class Image : IZTexture, IZDecal
    {
        public Image(string file)
        {
            File = file;
        }

        public string File { get; }
        public IZProjection Projection { get; } = new Projection();
    }

    public class SurfaceFinish : ZSurfaceFinish
    {
        public int Color { get; set; } = 0xC0C0C0;
        public double Transparency { get; set; }
        public double DiffuseIntensity { get; set; }
        public double HilightIntensity { get; set; }
        public double HilightSpread { get; set; }
        public IZTexture Texture { get; private set; }
        public IZDecal Decal { get; private set; }

        public IZTexture CreateTexture(string bstrImage) => Texture = new Image(bstrImage);
        public IZDecal CreateDecal(string bstrImage) => Decal = new Image(bstrImage);
        public void RemoveTexture() => Texture = null;

        public void Copy(ZSurfaceFinish piFrom)
        {
            Color = piFrom.Color;
            Transparency = piFrom.Transparency;
            DiffuseIntensity = piFrom.DiffuseIntensity;
            HilightIntensity = piFrom.HilightIntensity;
            HilightSpread = piFrom.HilightSpread;
            Texture = piFrom.Texture;
            Decal = piFrom.Decal;
        }

        public override string ToString() => "#" + Color.ToString("X6") + (Texture != null ? " " + ((Image)Texture).File : string.Empty);
    }

    public class Face : IZFace
    {
        private readonly double m_Area;

        public Face(double area)
        {
            m_Area = area;
        }

        /// <summary>The accuracy reached, then the area (the callers read the area last).</summary>
        public void GetArea(double dAccuracy, out double pdAccuracy, out double pdArea)
        {
            pdAccuracy = dAccuracy;
            pdArea = m_Area;
        }
    }

    public partial class CustomProperties
    {
        /// <summary>By position from 1, as the host counts here (GetAt counts from 0).</summary>
        public void RemoveAt(int lIndex) => Items.RemoveAt(lIndex - 1);
    }

    /// <summary>
    /// The box of a part in world coordinates. Faces 1..6 lie at -X, +X, -Y, +Y, -Z, +Z; vertex
    /// 101 + i has bit 0/1/2 of i set at the max X/Y/Z; edges are 201.. between vertices that differ
    /// in one coordinate.
    /// </summary>
    public partial class Body : IZBodyFace, IZBodyEdge, IZBodyVertex
    {
        private static readonly int[][] s_Edges = Enumerable.Range(0, 8)
            .SelectMany(a => new[] { 1, 2, 4 }.Where(bit => (a & bit) == 0).Select(bit => new[] { a, a | bit })).ToArray();

        public readonly Dictionary<int, SurfaceFinish> Finishes = new Dictionary<int, SurfaceFinish>();

        private double[] Box => (double[])GetBoundingBox();

        public object GetFaceIds() => new[] { 1, 2, 3, 4, 5, 6 };
        public object GetEdgeIds() => Enumerable.Range(201, s_Edges.Length).ToArray();

        private double[] Vertex(int index)
        {
            double[] box = Box;
            return new[] { box[(index & 1) == 0 ? 0 : 3], box[(index & 2) == 0 ? 1 : 4], box[(index & 4) == 0 ? 2 : 5] };
        }

        private static int Axis(int face) => (face - 1) / 2;
        private static bool Max(int face) => (face - 1) % 2 == 1;
        private IEnumerable<int> FaceVertices(int face) => Enumerable.Range(0, 8).Where(v => ((v >> Axis(face)) & 1) == (Max(face) ? 1 : 0));

        public IZFace GetFace(int nFaceId)
        {
            double[] box = Box;
            double area = 1;
            for (int axis = 0; axis < 3; axis++)
            {
                if (axis != Axis(nFaceId)) area *= box[axis + 3] - box[axis];
            }

            return new Face(area);
        }

        public object GetFaceBoundingBox(int nFaceId)
        {
            double[] box = (double[])Box.Clone();
            int axis = Axis(nFaceId);
            if (Max(nFaceId)) box[axis] = box[axis + 3]; else box[axis + 3] = box[axis];
            return box;
        }

        public object GetFaceVertexIds(int nFaceId) => FaceVertices(nFaceId).Select(v => 101 + v).ToArray();

        public object GetFaceEdgeIds(int nFaceId)
        {
            List<int> vertices = FaceVertices(nFaceId).ToList();
            return Enumerable.Range(0, s_Edges.Length).Where(e => vertices.Contains(s_Edges[e][0]) && vertices.Contains(s_Edges[e][1])).Select(e => 201 + e).ToArray();
        }

        public object GetOuterEdgeIds(int nFaceId) => GetFaceEdgeIds(nFaceId);

        public void GetFaceMidInfo(int nFaceId, out ZMathPoint ppPoint, out ZMathVector ppNormal)
        {
            double[] box = (double[])GetFaceBoundingBox(nFaceId);
            ppPoint = Point((box[0] + box[3]) / 2, (box[1] + box[4]) / 2, (box[2] + box[5]) / 2);
            double[] normal = new double[3];
            normal[Axis(nFaceId)] = Max(nFaceId) ? 1 : -1;
            ppNormal = Vector(normal[0], normal[1], normal[2]);
        }

        public ZSurfaceFinish GetSurfaceFinish(int nFaceId, bool vbCreate)
        {
            if (!Finishes.TryGetValue(nFaceId, out SurfaceFinish finish) && vbCreate)
            {
                Finishes[nFaceId] = finish = new SurfaceFinish();
            }

            return finish;
        }

        public eZCurve3DType this[int nEdgeId] => eZCurve3DType.Z_CURVE3D_LINE;

        public double EdgeLength(int nEdgeId)
        {
            double[] a = Vertex(s_Edges[nEdgeId - 201][0]), b = Vertex(s_Edges[nEdgeId - 201][1]);
            return Math.Sqrt(a.Zip(b, (x, y) => (x - y) * (x - y)).Sum());
        }

        public void GetEdgeFaceIds(int nEdgeId, out object pvFaceIds)
        {
            int[] edge = s_Edges[nEdgeId - 201];
            pvFaceIds = Enumerable.Range(1, 6).Where(f => FaceVertices(f).Contains(edge[0]) && FaceVertices(f).Contains(edge[1])).ToArray();
        }

        public void GetEdgeStartInfo(int nEdgeId, out ZMathPoint ppPoint, out ZMathVector ppTangent) => EdgePoint(nEdgeId, 0, out ppPoint, out ppTangent);
        public void GetEdgeMidInfo(int nEdgeId, out ZMathPoint ppPoint, out ZMathVector ppTangent) => EdgePoint(nEdgeId, 0.5, out ppPoint, out ppTangent);
        public void GetEdgeEndInfo(int nEdgeId, out ZMathPoint ppPoint, out ZMathVector ppTangent) => EdgePoint(nEdgeId, 1, out ppPoint, out ppTangent);

        private void EdgePoint(int nEdgeId, double at, out ZMathPoint ppPoint, out ZMathVector ppTangent)
        {
            double[] a = Vertex(s_Edges[nEdgeId - 201][0]), b = Vertex(s_Edges[nEdgeId - 201][1]);
            double length = EdgeLength(nEdgeId);
            ppPoint = Point(a[0] + (b[0] - a[0]) * at, a[1] + (b[1] - a[1]) * at, a[2] + (b[2] - a[2]) * at);
            ppTangent = Vector((b[0] - a[0]) / length, (b[1] - a[1]) / length, (b[2] - a[2]) / length);
        }

        public object GetPosition(int nVertexId) => Vertex(nVertexId - 101);

        public static ZMathPoint Point(double x, double y, double z) => new ZMathPointClass { X = x, Y = y, Z = z };
        public static ZMathVector Vector(double x, double y, double z) => new ZMathVectorClass { X = x, Y = y, Z = z };
    }

    public class Interactor : IZInteractor
    {
        public bool Running { get; private set; }

        public void Start() => Running = true;
        public void Stop() => Running = false;
    }

    public partial class SelectionMgr
    {
        public eZSelectionType SelectionFilterType { get; set; }
        public Interactor ActiveInteractor { get; private set; }

        public void RemoveAllFromSelection() => Selected.Clear();
        public void RemoveElementFromSelection(IZElement piElement) => Selected.Remove((Element)piElement);

        public void AddElementToSelection(IZElement piElement, bool vbAppend)
        {
            if (!vbAppend) Selected.Clear();
            if (!Selected.Contains(piElement)) Selected.Add((Element)piElement);
        }

        public IZInteractor CreateInteractor() => ActiveInteractor = new Interactor();
    }

    public partial class SceneDoc : IZSceneDocUtility
    {
        public IZAssembly CreateAssembly() => Root.Add(new Element(eZElementType.Z_ELEMENT_ASSEMBLY, "Assembly"));
        public IZProfile CreateProfile() => new Profile();
        public void Redraw() => Changed();
        public object WindowMgr => new { ActivePane = new { Camera = new { Scale = 1.0 } } };
        public IZElement GetElementById(int nId) => Root.Descendants().FirstOrDefault(e => e.Id == nId);
    }

    /// <summary>A sketch of lines, the section a sweep carries along its path.</summary>
    public class Profile : IZProfile
    {
        public readonly List<double[][]> Lines = new List<double[][]>();

        public void CreateLine(object vStart, object vEnd, int nFlags) => Lines.Add(new[] { Doubles(vStart), Doubles(vEnd) });

        public static double[] Doubles(object value) => ((Array)value).Cast<object>().Select(Convert.ToDouble).ToArray();
    }

    /// <summary>A shape parameter: in the shape view's millimetres, through the host API in metres.</summary>
    public class Parameter : IZParameter
    {
        private readonly Element m_Owner;
        private string m_Expression = string.Empty;

        public Parameter(Element owner, string name, object value)
        {
            m_Owner = owner;
            Name = name;
            Value = value;
        }

        public string Name { get; set => field = value ?? string.Empty; }
        public object Value { get; set; }
        public string Notes { get; set => field = value ?? string.Empty; } = string.Empty;

        object IZParameter.Value
        {
            get => Convert.ToDouble(Value) / 1000;
            set => Value = Convert.ToDouble(value) * 1000;
        }

        public string Expression
        {
            get => m_Expression;
            set
            {
                m_Expression = value ?? string.Empty;
                if (m_Expression.Length > 0) Value = Expressions.Evaluate(m_Expression, m_Owner);
            }
        }
    }

    public class ParameterMgr : ZParameterMgr
    {
        private readonly Element m_Owner;

        public ParameterMgr(Element owner)
        {
            m_Owner = owner;
        }

        public IZParameter GetParameterByName(string bstrName) => m_Owner.Parameters.FirstOrDefault(p => p.Name == bstrName);
    }

    public partial class Element : IZExtensibility, IZPartProperty, IZPartFeatureMgr, IZAssembly, IZExtrudeFeature, ZSweepFeature
    {
        public readonly AttributeMgr Attributes = new AttributeMgr();
        public readonly List<Parameter> Parameters = new List<Parameter>();
        public readonly Dictionary<string, object> Extensions = new Dictionary<string, object>();
        public readonly SurfaceFinish Finish = new SurfaceFinish();
        public readonly Body PartBody;
        public bool Flipped;
        private int m_NextChild;

        public IZBaseApp Application => Doc?.App;
        public IZAttributeMgr AttributeMgr => Attributes;
        public string SystemName => Type.ToString().Replace("Z_ELEMENT_", string.Empty) + Id;
        public ZSurfaceFinish SurfaceFinish => Finish;
        public double MassDensity { get; set; } = 1000;
        public ZParameterMgr ParameterMgr => new ParameterMgr(this);
        public bool AllowSweepAlongNonSmoothPath { get; set; }

        public IZElement GetNextChild() => m_NextChild < Children.Count ? Children[m_NextChild++] : null;

        public void RemoveEx(bool vbKeepChildren)
        {
            if (vbKeepChildren)
            {
                Children.ToList().ForEach(child => Parent.Add(child));
            }

            Parent?.Children.Remove(this);
            Doc?.Selection.Selected.Remove(this);
            Doc?.Changed();
        }

        public ZCustomPropMgr Item(bool vbShared) => Properties;
        public ZCustomPropMgr CustomPropertyMgr(bool vbShared) => Properties;
        public ZCustomPropMgr GetCustomPropMgr(bool vbShared) => Properties;
        public ZBody GetBody() => PartBody;

        public void SetMaterialName(string bstrName, bool vbUpdateDensity) => Material = bstrName ?? string.Empty;

        public object AddExtensionObject(string bstrProgId, bool vbShared)
        {
            object extension = App.CreateObject(bstrProgId);
            Extensions[bstrProgId] = extension;
            (extension as IZExtensionDataObject)?.OnInitialized(this);
            return extension;
        }

        public object GetExtensionObject(string bstrProgId, bool vbShared) => Extensions.TryGetValue(bstrProgId, out object extension) ? extension : null;

        public void AddChild(IZElement piElement)
        {
            ((Element)piElement).Parent?.Children.Remove((Element)piElement);
            Add((Element)piElement);
        }

        public void FlipExtrudeDirection() => Flipped = !Flipped;

        /// <summary>A sweep of the profile's section (its lines' extent) along the path's length.</summary>
        public ZSweepFeature CreateSweepFeature(eZOperationType eOperation, bool vbFlip, IZProfile piProfile,
            IZElement piPath, eZFeatureProfileRelType eProfileRel, eZFeatureProfileRelType ePathRel)
        {
            double[][] points = ((Profile)piProfile).Lines.SelectMany(line => line).ToArray();
            Element path = (Element)piPath;
            Element sweep = Add(new Element(eZElementType.Z_ELEMENT_FEATURE_SWEEP, "Sweep") { OperationType = eOperation });
            for (int axis = 0; axis < 2; axis++)
            {
                sweep.Size[axis] = points.Max(p => p[axis]) - points.Min(p => p[axis]);
            }

            sweep.Size[2] = path.Size.Max();
            Doc?.Changed();
            return sweep;
        }

        public ZMathMatrix GetTransformToGlobal()
        {
            double[] at = GlobalPosition;
            ZMathMatrixClass matrix = Rotation();
            matrix.SetTranslation(at[0], at[1], at[2]);
            return matrix;
        }

        public ZMathMatrix GetTransformToParent()
        {
            ZMathMatrixClass matrix = Rotation();
            matrix.SetTranslation(Position[0], Position[1], Position[2]);
            return matrix;
        }

        public ZMathMatrix GetAnchorTransform() => GetTransformToGlobal();

        /// <summary>The element's position summed up its parents.</summary>
        public double[] GlobalPosition
        {
            get
            {
                double[] at = (double[])Position.Clone();
                for (Element parent = Parent; parent != null; parent = parent.Parent)
                {
                    for (int i = 0; i < 3; i++) at[i] += parent.Position[i];
                }

                return at;
            }
        }
    }
}
