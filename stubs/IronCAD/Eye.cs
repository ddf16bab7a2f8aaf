// Stand-in for the IronCAD host's shape automation view (a CAD system, not rebuilt): the same scene
// elements seen as shapes, reached late-bound: components by type, variables with value,
// expression and lock, parameters, size box, position, profiles with their paths, shape lists.
// A shape and its IZElement are one object; a size box is the shape's box. Lengths are in
// millimetres here, in metres through the host API.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using interop.ICApiIronCAD;
using IronCADCOMInterop;

namespace IronCAD
{
    public class Variable
    {
        private readonly Func<object> m_Get;
        private readonly Action<object> m_Set;
        private object m_Value;
        private string m_Expression = string.Empty;

        public Variable(Func<object> get = null, Action<object> set = null)
        {
            m_Get = get;
            m_Set = set;
        }

        public Component Owner;
        public bool Lock { get; set; }

        public object Value
        {
            get => m_Get != null ? m_Get() : m_Value;
            set
            {
                if (m_Set != null) m_Set(value); else m_Value = value;
            }
        }

        public string Expression
        {
            get => m_Expression;
            set
            {
                m_Expression = value ?? string.Empty;
                Evaluate();
            }
        }

        public void Evaluate()
        {
            if (m_Expression.Length > 0) Value = Expressions.Evaluate(m_Expression, Owner.Shape);
        }
    }

    /// <summary>Reads and writes one value of a shape's parameters by its id: Params.ParameterValue(id).</summary>
    public class ParameterAccessor
    {
        private readonly Element m_Shape;
        private readonly string m_Field;

        public ParameterAccessor(Element shape, string field)
        {
            m_Shape = shape;
            m_Field = field;
        }

        public object this[int id]
        {
            get
            {
                Parameter parameter = m_Shape.Parameters[id - 1];
                return m_Field == "Name" ? parameter.Name : m_Field == "Expression" ? parameter.Expression : m_Field == "Notes" ? (object)parameter.Notes : parameter.Value;
            }
            set
            {
                Parameter parameter = m_Shape.Parameters[id - 1];
                if (m_Field == "Name") parameter.Name = (string)value;
                else if (m_Field == "Expression") parameter.Expression = (string)value;
                else if (m_Field == "Notes") parameter.Notes = (string)value;
                else parameter.Value = value;
            }
        }
    }

    /// <summary>A curve of a path: a line or an arc to its end point.</summary>
    public class Curve
    {
        public EyeCurveTypes Type { get; set; }
        public double[] End;
        public double Bulge;
    }

    /// <summary>One component of a shape; the members a caller uses depend on its type.</summary>
    public partial class Component
    {
        private readonly Dictionary<string, Variable> m_Variables = new Dictionary<string, Variable>();
        public readonly List<Curve> CurveList = new List<Curve>();
        public double[] Start = new double[2];
        private Element m_Profile;

        public Component(EyeShapeComponentTypes type, Element shape)
        {
            Type = type;
            Shape = shape;
        }

        public EyeShapeComponentTypes Type { get; }
        public Element Shape { get; }
        public object Construction { get; set; } = -1;

        public IEnumerable<Variable> Variables => m_Variables.Values;
        public IEnumerable<KeyValuePair<string, Variable>> VariableEntries => m_Variables;

        /// <summary>A variable by its id (an Eye*Variables value or its number) and index.</summary>
        public Variable Variable(object id, object index = null)
        {
            string key = Convert.ToInt32(id) + "/" + Convert.ToInt32(index ?? 0);
            if (!m_Variables.TryGetValue(key, out Variable variable))
            {
                m_Variables[key] = variable = Bind(Convert.ToInt32(id)) ?? BindPath(Convert.ToInt32(id), Convert.ToInt32(index ?? 0)) ?? new Variable();
                variable.Owner = this;
            }

            return variable;
        }

        private Variable Bind(int id)
        {
            if (Type == EyeShapeComponentTypes.triSizeBox && id <= (int)EyeSizeboxComponentVariables.triHeight)
            {
                // The shape view counts in millimetres, the scene in metres.
                return new Variable(() => Shape.Size[id] * 1000, v => { Shape.Size[id] = Convert.ToDouble(v, CultureInfo.InvariantCulture) / 1000; Shape.Doc?.Changed(); });
            }

            double[] target = Type == EyeShapeComponentTypes.triPosition ? Shape.Position : Type == EyeShapeComponentTypes.triAnchor ? Shape.Anchor : null;
            if (target != null && id <= (int)EyePositionAndAnchorComponentVariables.triZ)
            {
                return new Variable(() => target[id] * 1000, v => { target[id] = Convert.ToDouble(v, CultureInfo.InvariantCulture) / 1000; Shape.Doc?.Changed(); });
            }

            int axis = id - (int)EyePositionAndAnchorComponentVariables.triRotX;
            if (Type == EyeShapeComponentTypes.triPosition && axis >= 0 && axis < 4)
            {
                return new Variable(() => Shape.Rotation4[axis], v => Shape.Rotation4[axis] = Convert.ToDouble(v, CultureInfo.InvariantCulture));
            }

            return null;
        }

        // History and group components hold the shape's child shapes.
        public ShapeList Shapes(object type = null) => Shape.Shapes(type);

        // A profile component holds the sketch shape its paths are drawn in.
        public bool HasProfile => m_Profile != null;
        public Element Profile => m_Profile ?? (m_Profile = new Element(eZElementType.Z_ELEMENT_PROFILE, "Profile") { Parent = Shape, Doc = Shape.Doc });

        // Parameters component.
        public int NumberOfParameters => Shape.Parameters.Count;
        public int GetParameterAt(int index) => index;
        public ParameterAccessor ParameterName => new ParameterAccessor(Shape, "Name");
        public ParameterAccessor ParameterValue => new ParameterAccessor(Shape, "Value");
        public ParameterAccessor ParameterExpression => new ParameterAccessor(Shape, "Expression");
        public ParameterAccessor ParameterNotes => new ParameterAccessor(Shape, "Notes");

        public int CreateNewParameter(EyeParameterTypes type, string name, object value)
        {
            Parameter parameter = Shape.Parameters.FirstOrDefault(p => p.Name == name);
            if (parameter == null)
            {
                Shape.Parameters.Add(parameter = new Parameter(Shape, name, value));
            }

            parameter.Value = value;
            return Shape.Parameters.IndexOf(parameter) + 1;
        }

        // Path component: a chain of lines and arcs from a start point.
        public void SetStartPoint(double x, double y)
        {
            Start = new[] { x, y };
            CurveList.Clear();
        }

        public void AddLineTo(double x, double y) => CurveList.Add(new Curve { Type = EyeCurveTypes.triLine, End = new[] { x, y } });
        public void AddArcTo(double x, double y, double bulge) => CurveList.Add(new Curve { Type = EyeCurveTypes.triArc, End = new[] { x, y }, Bulge = bulge });
        public Collection<Curve> Curves => new Collection<Curve>(CurveList);
    }

    /// <summary>A 1-based list, as the shape view hands them out.</summary>
    public class Collection<T>
    {
        protected readonly IList<T> m_Items;

        public Collection(IList<T> items)
        {
            m_Items = items;
        }

        public int Count => m_Items.Count;
        public T Item(int index) => m_Items[index - 1];
    }

    public class ComponentList : Collection<Component>
    {
        private readonly EyeShapeComponentTypes m_Type;
        private readonly Element m_Shape;

        public ComponentList(EyeShapeComponentTypes type, Element shape, IList<Component> items) : base(items)
        {
            m_Type = type;
            m_Shape = shape;
        }

        public Component Add()
        {
            Component component = new Component(m_Type, m_Shape);
            m_Items.Add(component);
            return component;
        }

        public void Remove(object component) => m_Items.Remove((Component)component);
    }

    public class ShapeList : Collection<Element>
    {
        private readonly Element m_Owner;
        private readonly object m_Type;

        public ShapeList(Element owner, object type, IList<Element> items) : base(items)
        {
            m_Owner = owner;
            m_Type = type;
        }

        /// <summary>Makes a new shape of the list's type (or the given one) under the owner.</summary>
        public Element Add(object type = null)
        {
            EyeShapeTypes shapeType = (EyeShapeTypes)Convert.ToInt32(type ?? m_Type);
            Element shape = m_Owner.Add(new Element((eZElementType)(int)shapeType, shapeType.ToString().Substring(3).Replace("Shape", string.Empty)));
            shape.Doc?.Changed();
            return shape;
        }

        public Element LookupTreeShape(int id) => (Element)m_Owner.Doc.GetElementById(id);
    }

    public partial class Element
    {
        private readonly Dictionary<EyeShapeComponentTypes, List<Component>> m_Components = new Dictionary<EyeShapeComponentTypes, List<Component>>();
        public double[] Anchor = new double[3];

        /// <summary>Rotation of the position component: axis x, y, z and angle in degrees.</summary>
        public double[] Rotation4 = { 0, 0, 1, 0 };

        public object kerneltype { get; set; }

        /// <summary>The components of a type; position, anchor, size box, history, group, profile, sweep and path sweep always have one.</summary>
        public ComponentList Components(EyeShapeComponentTypes type)
        {
            if (!m_Components.TryGetValue(type, out List<Component> list))
            {
                m_Components[type] = list = new List<Component>();
                if (new[] { EyeShapeComponentTypes.triPosition, EyeShapeComponentTypes.triAnchor, EyeShapeComponentTypes.triSizeBox, EyeShapeComponentTypes.triHistory,
                    EyeShapeComponentTypes.triGroup, EyeShapeComponentTypes.triProfile, EyeShapeComponentTypes.triSweep, EyeShapeComponentTypes.triShapeFinish, EyeShapeComponentTypes.triPathSweep }.Contains(type))
                {
                    list.Add(new Component(type, this));
                }
            }

            return new ComponentList(type, this, list);
        }

        public IEnumerable<Component> AllComponents => m_Components.Values.SelectMany(list => list);

        public ShapeList Shapes(object type = null) =>
            new ShapeList(this, type, type == null ? Children : Children.Where(c => (int)c.Type == Convert.ToInt32(type)).ToList());

        public ShapeList ChildShapes => Shapes();
        public ShapeList AllLinkedInstances => new ShapeList(this, null, new List<Element> { this });
        public Element InstanceShape => this;
        public Element IZElement => this;
        public int TSID => Id;

        /// <summary>The scene's root shape is 0; every other shape has its own id.</summary>
        public int SystemID => Parent == null ? 0 : Id;
        public object Page => Doc?.App?.ActivePage;

        /// <summary>Evaluates every expression of the shape and its children, as the host's regeneration does.</summary>
        public void Update(bool updateChildren = true)
        {
            foreach (Parameter parameter in Parameters.Where(p => p.Expression.Length > 0))
            {
                parameter.Expression = parameter.Expression;
            }

            foreach (Variable variable in m_Components.Values.SelectMany(list => list).SelectMany(c => c.Variables))
            {
                variable.Evaluate();
            }

            Children.ForEach(child => child.Update());
            Doc?.Changed();
        }

        public void ResetSizeBox() => FitSweep();

        public void Delete() => RemoveEx(false);

        /// <summary>
        /// As the host does on an event (double-click, update): when the shape's behavior hands
        /// the event to its add-on, creates the class whose id the AddOn component holds and calls
        /// its method. False when the shape hands the event to no add-on.
        /// </summary>
        public bool Raise(EyeBehaviorComponentVariables behavior, string method, params object[] arguments)
        {
            if (!m_Components.TryGetValue(EyeShapeComponentTypes.triUIBehavior, out List<Component> behaviors) || !m_Components.TryGetValue(EyeShapeComponentTypes.triAddOn, out List<Component> addOns)
                || behaviors.Count == 0 || addOns.Count == 0 || !Equals(behaviors[0].Variable(behavior).Value, EyeEventActions.triExecuteAddOn))
            {
                return false;
            }

            object addOn = App.CreateObject((string)addOns[0].Variable(EyeAddOnComponentVariables.triClassID).Value);
            addOn.GetType().GetMethod(method).Invoke(addOn, arguments);
            return true;
        }

        /// <summary>The position component's rotation as a matrix.</summary>
        public ZMathMatrixClass Rotation()
        {
            double[] axis = Rotation4;
            double length = Math.Sqrt(axis[0] * axis[0] + axis[1] * axis[1] + axis[2] * axis[2]);
            ZMathMatrixClass matrix = new ZMathMatrixClass();
            if (length == 0 || axis[3] == 0)
            {
                return matrix;
            }

            double x = axis[0] / length, y = axis[1] / length, z = axis[2] / length, a = axis[3] * Math.PI / 180, c = Math.Cos(a), s = Math.Sin(a), t = 1 - c;
            matrix.M = new[]
            {
                t * x * x + c, t * x * y - s * z, t * x * z + s * y, 0,
                t * x * y + s * z, t * y * y + c, t * y * z - s * x, 0,
                t * x * z - s * y, t * y * z + s * x, t * z * z + c, 0,
                0, 0, 0, 1,
            };
            return matrix;
        }

        /// <summary>A point of this element's own space in world space.</summary>
        public double[] ToWorld(double[] point)
        {
            double[] p = (double[])point.Clone();
            for (Element e = this; e != null; e = e.Parent)
            {
                e.Rotation().Apply(p, 1);
                for (int i = 0; i < 3; i++) p[i] += e.Position[i];
            }

            return p;
        }

        /// <summary>A world point (w 1) or direction (w 0) in this element's own space.</summary>
        public double[] ToLocal(double[] point, double w)
        {
            double[] p = Parent == null ? (double[])point.Clone() : Parent.ToLocal(point, w);
            double[] m = Rotation().M;
            for (int i = 0; i < 3; i++) p[i] -= w * Position[i];
            return Enumerable.Range(0, 3).Select(i => m[i] * p[0] + m[4 + i] * p[1] + m[8 + i] * p[2]).ToArray();
        }
    }

    /// <summary>
    /// Values of the expressions shapes carry: numbers, + - * / ^, brackets, SIN COS TAN ATN SQR
    /// ABS PI(), and parameter names, plain ("S") or by path ("Parent\Parent\shape1\Params\S": the
    /// Parent steps pick the shape the name is looked for from, then up its parents). Unit words
    /// after a number (mm, deg) are read as written: values are in the model's units.
    /// </summary>
    public static class Expressions
    {
        public static double Evaluate(string text, Element shape)
        {
            int at = 0;
            List<string> tokens = Regex.Matches(text, @"\d+(\.\d+)?([eE][-+]?\d+)?|[A-Za-z_][\w\\]*|[-+*/^()]").Cast<Match>().Select(m => m.Value)
                .Where(t => !Regex.IsMatch(t, "^(mm|deg|m|cm|in)$", RegexOptions.IgnoreCase)).ToList();
            double value = Sum(tokens, ref at, shape);
            if (at != tokens.Count) throw new FormatException("Invalid expression: " + text);
            return value;
        }

        private static double Sum(List<string> t, ref int at, Element shape)
        {
            double value = Product(t, ref at, shape);
            while (at < t.Count && (t[at] == "+" || t[at] == "-"))
            {
                value = t[at++] == "+" ? value + Product(t, ref at, shape) : value - Product(t, ref at, shape);
            }

            return value;
        }

        private static double Product(List<string> t, ref int at, Element shape)
        {
            double value = Power(t, ref at, shape);
            while (at < t.Count && (t[at] == "*" || t[at] == "/"))
            {
                value = t[at++] == "*" ? value * Power(t, ref at, shape) : value / Power(t, ref at, shape);
            }

            return value;
        }

        private static double Power(List<string> t, ref int at, Element shape)
        {
            double value = Unary(t, ref at, shape);
            return at < t.Count && t[at] == "^" && at++ >= 0 ? Math.Pow(value, Power(t, ref at, shape)) : value;
        }

        private static double Unary(List<string> t, ref int at, Element shape)
        {
            string token = t[at++];
            if (token == "-") return -Unary(t, ref at, shape);
            if (token == "+") return Unary(t, ref at, shape);
            if (token == "(")
            {
                double inner = Sum(t, ref at, shape);
                at++;
                return inner;
            }

            if (char.IsDigit(token[0])) return double.Parse(token, CultureInfo.InvariantCulture);
            if (at < t.Count && t[at] == "(")
            {
                at++;
                double argument = t[at] == ")" ? 0 : Sum(t, ref at, shape);
                at++;
                switch (token.ToUpperInvariant())
                {
                    case "PI": return Math.PI;
                    case "SIN": return Math.Sin(argument);
                    case "COS": return Math.Cos(argument);
                    case "TAN": return Math.Tan(argument);
                    case "ATN": return Math.Atan(argument);
                    case "SQR": return Math.Sqrt(argument);
                    case "ABS": return Math.Abs(argument);
                    default: throw new FormatException("Unknown function " + token);
                }
            }

            return Lookup(token, shape);
        }

        private static double Lookup(string path, Element shape)
        {
            string[] steps = path.Split('\\');
            foreach (string step in steps.Take(steps.Length - 1).Where(s => s.Equals("Parent", StringComparison.OrdinalIgnoreCase)))
            {
                shape = shape.Parent ?? shape;
            }

            string name = steps.Last();
            for (Element e = shape; e != null; e = e.Parent)
            {
                Parameter parameter = e.Parameters.FirstOrDefault(p => p.Name.Equals(name, StringComparison.OrdinalIgnoreCase))
                    ?? e.Descendants().SelectMany(d => d.Parameters).FirstOrDefault(p => p.Name.Equals(name, StringComparison.OrdinalIgnoreCase));
                if (parameter != null) return Convert.ToDouble(parameter.Value, CultureInfo.InvariantCulture);
            }

            throw new FormatException("Unknown name " + path);
        }
    }
}

namespace IronCAD
{
    /// <summary>The active page of the shape view: the scene's root shape and its selection.</summary>
    public class Page
    {
        private readonly App m_App;

        public Page(App app)
        {
            m_App = app;
        }

        public App Application => m_App;
        public Element Shape => m_App.Scene.Root;

        public object SelectedItems(EyeSelectedItemsTypes type) => type == EyeSelectedItemsTypes.triFace ? m_App.Scene.Selection.Faces() : (object)new ShapeList(Shape, null, m_App.Scene.Selection.Selected.ToList());

        public void Update() => Shape.Update();
        public void Updatedisplay() => m_App.Scene.Changed();
    }

    /// <summary>The application seen from both views: host API and shape automation.</summary>
    public partial class App : IZMathUtility, IZSelectionMgr, IZBaseAppOptions
    {
        private readonly AttributeMgr m_Attributes = new AttributeMgr();

        public string ApiVersion => ApplicationVersion;
        public IZAttributeMgr AttributeMgr => m_Attributes;
        public double GlobalDPIScalingFactor => 1;
        public string Version => ApplicationVersion;
        public string Value => "IRONCAD";
        public Page ActivePage => new Page(this);
        public App ZIronCADApp => this;
        public App Application => this;

        /// <summary>The host's setting that shows assemblies; the stand-in keeps it only.</summary>
        public bool ShowCXAssemblies { get; set; }

        public ZMathPoint CreateMathPoint(object vXYZ)
        {
            double[] p = vXYZ == null ? new double[3] : Profile.Doubles(vXYZ);
            return Body.Point(p[0], p[1], p[2]);
        }

        public ZMathVector CreateMathVector(object vXYZ)
        {
            double[] p = Profile.Doubles(vXYZ);
            return Body.Vector(p[0], p[1], p[2]);
        }

        /// <summary>The rigid move taking the first point onto the second and turning the first direction into the second.</summary>
        public IZMathMatrix CreateMathMatrixTransformPointVectorTo(ZMathPoint piFromPt, ZMathVector piFromVec, ZMathPoint piToPt, ZMathVector piToVec)
        {
            double[] a = Unit(piFromVec), b = Unit(piToVec);
            double[] axis = { a[1] * b[2] - a[2] * b[1], a[2] * b[0] - a[0] * b[2], a[0] * b[1] - a[1] * b[0] };
            double cos = a[0] * b[0] + a[1] * b[1] + a[2] * b[2];
            double sin = Math.Sqrt(axis.Sum(v => v * v));
            if (sin < 1e-12)
            {
                // Same or opposite direction: any axis square to it turns it half round.
                axis = Math.Abs(a[0]) < 0.9 ? new[] { 0, -a[2], a[1] } : new[] { -a[2], 0, a[0] };
            }

            Element turn = new Element(eZElementType.Z_ELEMENT_UNKNOWN, string.Empty) { Rotation4 = new[] { axis[0], axis[1], axis[2], Math.Atan2(sin, cos) * 180 / Math.PI } };
            ZMathMatrixClass matrix = sin < 1e-12 && cos > 0 ? new ZMathMatrixClass() : turn.Rotation();
            double[] from = { piFromPt.X, piFromPt.Y, piFromPt.Z };
            matrix.Apply(from, 1);
            matrix.SetTranslation(piToPt.X - from[0], piToPt.Y - from[1], piToPt.Z - from[2]);
            return matrix;
        }

        private static double[] Unit(IZMathPoint v)
        {
            double length = Math.Sqrt(v.X * v.X + v.Y * v.Y + v.Z * v.Z);
            return new[] { v.X / length, v.Y / length, v.Z / length };
        }

        public object GetSelectedElements() => Scene.Selection.GetSelectedElements();
        public eZSelectionType SelectionFilterType { get => Scene.Selection.SelectionFilterType; set => Scene.Selection.SelectionFilterType = value; }
        public void RemoveAllFromSelection() => Scene.Selection.RemoveAllFromSelection();
        public void RemoveElementFromSelection(IZElement piElement) => Scene.Selection.RemoveElementFromSelection(piElement);
        public void AddElementToSelection(IZElement piElement, bool vbAppend) => Scene.Selection.AddElementToSelection(piElement, vbAppend);
        public IZInteractor CreateInteractor() => Scene.Selection.CreateInteractor();
    }
}
