// Stand-in for the IronCAD host's scene (a CAD system, not rebuilt): an in-memory tree of
// assemblies, parts and features behind the host API interfaces the add-ins call. A part's body is
// a box; lengths are in metres.
using System;
using System.Collections.Generic;
using System.Linq;
using interop.ICApiIronCAD;

namespace IronCAD
{
    public class ZArrayList : ZArray
    {
        private readonly IList<object> m_Items;

        public ZArrayList(IEnumerable<object> items)
        {
            m_Items = items.ToList();
        }

        public void Count(out int pnCount)
        {
            pnCount = m_Items.Count;
        }

        public void Get(int nIndex, out object ppObject)
        {
            ppObject = m_Items[nIndex];
        }
    }

    /// <summary>Custom properties of an element, in the order they were added.</summary>
    public partial class CustomProperties : ZCustomPropMgr
    {
        public readonly List<KeyValuePair<string, object>> Items = new List<KeyValuePair<string, object>>();

        public int Count => Items.Count;

        public void GetAt(int lIndex, out string pbstrName, out object pvarValue)
        {
            pbstrName = Items[lIndex].Key;
            pvarValue = Items[lIndex].Value;
        }

        public object GetValueByName(string bstrName)
        {
            int index = Items.FindIndex(item => item.Key == bstrName);
            return index < 0 ? null : Items[index].Value;
        }

        public void RemoveByName(string bstrName)
        {
            Items.RemoveAll(item => item.Key == bstrName);
        }

        public void AddCustomProp(string bstrName, object varValue, bool vbReplaceExistingOne)
        {
            int index = Items.FindIndex(item => item.Key == bstrName);
            if (index >= 0 && !vbReplaceExistingOne)
            {
                return;
            }

            if (index >= 0)
            {
                Items[index] = new KeyValuePair<string, object>(bstrName, varValue);
            }
            else
            {
                Items.Add(new KeyValuePair<string, object>(bstrName, varValue));
            }
        }
    }

    /// <summary>A box body: min corner at the part's position, sizes from the part.</summary>
    public partial class Body : ZBody
    {
        private readonly Element m_Part;

        public Body(Element part)
        {
            m_Part = part;
        }

        /// <summary>The world box around the corners of the part's shape.</summary>
        public object GetBoundingBox()
        {
            Element shape = m_Part.BodyShape;
            double[][] corners = Enumerable.Range(0, 8).Select(i => shape.ToWorld(new[]
                { (i & 1) * shape.Size[0], ((i >> 1) & 1) * shape.Size[1], ((i >> 2) & 1) * shape.Size[2] })).ToArray();
            return Enumerable.Range(0, 6).Select(i => i < 3 ? corners.Min(c => c[i]) : corners.Max(c => c[i - 3])).ToArray();
        }
    }

    /// <summary>
    /// One scene element of any kind; the interface a caller casts to picks its role.
    /// </summary>
    public partial class Element : IZElement, IZPart, IZFeature, IZPattern, IZSizeBox, IZSceneElement
    {
        private static int s_NextId = 1;
        public readonly List<Element> Children = new List<Element>();
        public readonly CustomProperties Properties = new CustomProperties();
        public readonly Dictionary<int, double> PatternDistances = new Dictionary<int, double>();
        public readonly Dictionary<int, int> PatternNumbers = new Dictionary<int, int>();
        private readonly Dictionary<Element, List<Element>> m_Slaves = new Dictionary<Element, List<Element>>();
        public Element Parent;
        public SceneDoc Doc;
        public bool Suppressed;
        public string Material = string.Empty;
        public double[] Size = new double[3];
        public double[] Position = new double[3];

        public Element(eZElementType type, string name)
        {
            Type = type;
            Name = name;
            Id = s_NextId++;
            PartBody = new Body(this);
        }

        public eZElementType Type { get; set; }
        public int Id { get; }
        // The host keeps a Nothing string an add-in writes as an empty one.
        public string Name { get; set => field = value ?? string.Empty; }
        public IZDoc OwningDoc => Doc;
        public string BOMPartNumber { get; set => field = value ?? string.Empty; } = string.Empty;
        public string BOMDescription { get; set => field = value ?? string.Empty; } = string.Empty;
        public eZOperationType OperationType { get; set; } = eZOperationType.Z_UNITE;
        public double Length { get => Size[0]; set => Size[0] = value; }
        public double Width { get => Size[1]; set => Size[1] = value; }
        public double Height { get => Size[2]; set => Size[2] = value; }

        /// <summary>The shape a part's box comes from: its first extrude or sweep, else the part itself.</summary>
        public Element BodyShape => Children.FirstOrDefault(c => c.Type == eZElementType.Z_ELEMENT_FEATURE_EXTRUDE || c.Type == eZElementType.Z_ELEMENT_FEATURE_SWEEP) ?? this;

        public double[] BodySize => BodyShape.Size;

        public Element Add(Element child)
        {
            child.Parent = this;
            child.SetDoc(Doc);
            Children.Add(child);
            return child;
        }

        public void SetDoc(SceneDoc doc)
        {
            Doc = doc;
            Children.ForEach(child => child.SetDoc(doc));
        }

        public IEnumerable<Element> Descendants()
        {
            return Children.SelectMany(child => new[] { child }.Concat(child.Descendants()));
        }

        public IZElement GetParent() => Parent;
        public object GetChildren() => Children.Cast<object>().ToArray();
        public int GetChildrenCount() => Children.Count;
        public IZElement GetFirstChild()
        {
            m_NextChild = 1;
            return Children.FirstOrDefault();
        }

        public ZArray GetChildrenZArray() => new ZArrayList(Children);
        public void SetSuppressState(bool vbSuppressed) => Suppressed = vbSuppressed;
        public bool GetStateStatus(eZElementState eStateType) => eStateType == eZElementState.Z_SUPPRESSED ? Suppressed : eStateType == eZElementState.Z_VALID;
        public void SetDirtyFlag(eZDirtyFlag eDirtyFlag) => Doc?.Changed();
        [System.Runtime.CompilerServices.IndexerName("CustomPropMgr")]
        public ZCustomPropMgr this[bool vbShared] => Properties;
        public void GetMaterialNameProperty(out string pbstrName) => pbstrName = Material;
        public ZBody GetBody(bool vbForceLoad) => PartBody;
        public void Regenerate() => Doc?.Changed();
        public int GetInternallyLinkedElementsCount() => 1;
        public object GetInternallyLinkedElements() => new object[] { this };

        // A pattern's masters are its children; each master has Number - 1 copies.
        public ZArray MasterShapesZArray => new ZArrayList(Children);

        public ZArray GetSlavesForGivenMasterZArray(object piMaster)
        {
            Element master = (Element)piMaster;
            if (!m_Slaves.TryGetValue(master, out List<Element> slaves))
            {
                m_Slaves[master] = slaves = new List<Element>();
            }

            int count = Math.Max(0, GetNumber(eZPatternParamType.Z_PPT_LINEAR_NUMBER) - 1);
            while (slaves.Count < count)
            {
                slaves.Add(new Element(master.Type, master.Name) { Parent = this, Doc = Doc });
            }

            slaves.RemoveRange(count, slaves.Count - count);
            return new ZArrayList(slaves);
        }

        public void SetNumber(eZPatternParamType eType, int nVal) => PatternNumbers[(int)eType] = nVal;
        public int GetNumber(eZPatternParamType eType) => PatternNumbers.TryGetValue((int)eType, out int value) ? value : 1;
        public void SetDistance(eZPatternParamType eType, double fDistance) => PatternDistances[(int)eType] = fDistance;
        public double GetDistance(eZPatternParamType eType) => PatternDistances.TryGetValue((int)eType, out double value) ? value : 0;

        public override string ToString() => Name;
    }

    public partial class SelectionMgr : ZSelectionMgr
    {
        public readonly List<Element> Selected = new List<Element>();

        public object GetSelectedElements() => Selected.Cast<object>().ToArray();
    }

    /// <summary>A scene document; its root element (type undefined) holds the top-level elements.</summary>
    public partial class SceneDoc : IZSceneDoc, IZDoc
    {
        public readonly Element Root = new Element(eZElementType.Z_ELEMENT_UNDEFINED, string.Empty);
        public App App;
        public readonly SelectionMgr Selection = new SelectionMgr();
        private int m_Next;

        public SceneDoc(string name)
        {
            Name = name;
            Root.SetDoc(this);
        }

        /// <summary>Raised when the scene or its display must be refreshed.</summary>
        public event Action Updated;

        public string Name { get; set; }
        public eZDocType Type => eZDocType.Z_SCENE;
        public ZSelectionMgr SelectionMgr => Selection;

        public object GetChildElements() => Root.GetChildren();
        public int GetChildrenElementsCount() => Root.Children.Count;

        public IZElement GetFirstChild()
        {
            m_Next = 1;
            return Root.Children.FirstOrDefault();
        }

        public IZElement GetNextChild() => m_Next < Root.Children.Count ? Root.Children[m_Next++] : null;

        public void Changed() => Updated?.Invoke();
        public void Update() => Changed();
        public void UpdateGraphics(uint options) => Changed();
        public void UpdateBrowser(uint options) => Changed();
    }
}
