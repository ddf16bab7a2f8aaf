// Stand-in for the IronCAD host's scene files: a scene is kept as plain XML, one element per
// node (Assembly, Part, Extrude, Pattern, ... or Element type="Z_ELEMENT_..."), with its custom
// properties as Property children, and what add-ins keep on it: AttributeSet, Parameter,
// Component (shape view variables, paths, profiles), Extension (objects by ProgId) and Finish children.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;
using interop.ICApiIronCAD;
using IronCADCOMInterop;

namespace IronCAD
{
    public static class SceneFile
    {
        public static SceneDoc Load(string path)
        {
            XElement root = XElement.Load(path);
            SceneDoc doc = new SceneDoc(System.IO.Path.GetFullPath(path));
            foreach (XElement node in root.Elements().Where(n => !s_Data.Contains(n.Name.LocalName)))
            {
                doc.Root.Add(Read(node));
            }

            foreach (Element element in doc.Root.Descendants())
            {
                foreach (object extension in element.Extensions.Values)
                {
                    (extension as IZExtensionDataObject)?.OnLoadCompleted(element);
                }
            }

            return doc;
        }

        private static Element Read(XElement node)
        {
            string type = (string)node.Attribute("type") ?? TypeName(node.Name.LocalName);
            Element element = new Element((eZElementType)Enum.Parse(typeof(eZElementType), type), (string)node.Attribute("name") ?? node.Name.LocalName)
            {
                Suppressed = (bool?)node.Attribute("suppressed") ?? false,
                Material = (string)node.Attribute("material") ?? string.Empty,
                BOMPartNumber = (string)node.Attribute("bomNumber") ?? string.Empty,
                BOMDescription = (string)node.Attribute("bomDescription") ?? string.Empty,
                Size = Numbers((string)node.Attribute("size")),
                Position = Numbers((string)node.Attribute("position")),
            };
            if (node.Attribute("operation") != null)
            {
                element.OperationType = (eZOperationType)Enum.Parse(typeof(eZOperationType), "Z_" + ((string)node.Attribute("operation")).ToUpperInvariant());
            }

            if (node.Attribute("number") != null)
            {
                element.SetNumber(eZPatternParamType.Z_PPT_LINEAR_NUMBER, (int)node.Attribute("number"));
                element.SetDistance(eZPatternParamType.Z_PPT_LINEAR_DISTANCE, (double)node.Attribute("distance"));
            }

            foreach (XElement property in node.Elements("Property"))
            {
                element.Properties.AddCustomProp((string)property.Attribute("name"), (string)property.Attribute("value"), true);
            }

            element.Anchor = Numbers((string)node.Attribute("anchor"));
            element.Rotation4 = node.Attribute("rotation") != null ? Numbers((string)node.Attribute("rotation")) : element.Rotation4;
            element.Flipped = (bool?)node.Attribute("flipped") ?? false;
            foreach (XElement set in node.Elements("AttributeSet"))
            {
                IZAttributeSet attributes = element.Attributes.CreateAttributeSet((string)set.Attribute("name"));
                set.Elements("Attribute").ToList().ForEach(a => attributes.Add((string)a.Attribute("name"), Value(a), true));
            }

            node.Elements("Parameter").ToList().ForEach(p => element.Parameters.Add(new Parameter(element, (string)p.Attribute("name"), Value(p)) { Notes = (string)p.Attribute("notes") ?? string.Empty }));
            ReadComponents(node, element);

            foreach (XElement finish in node.Elements("Finish"))
            {
                SurfaceFinish target = (int?)finish.Attribute("face") is int face ? (SurfaceFinish)element.PartBody.GetSurfaceFinish(face, true) : element.Finish;
                target.Color = (int)finish.Attribute("color");
                if (finish.Attribute("texture") != null) target.CreateTexture((string)finish.Attribute("texture"));
            }

            foreach (XElement extension in node.Elements("Extension"))
            {
                element.Extensions[(string)extension.Attribute("progId")] = App.CreateObject((string)extension.Attribute("progId"));
            }

            foreach (XElement child in node.Elements().Where(n => !s_Data.Contains(n.Name.LocalName)))
            {
                element.Add(Read(child));
            }

            return element;
        }

        public static void Save(SceneDoc doc, string path)
        {
            new XElement("Scene", doc.Root.Children.Select(Write)).Save(path);
            doc.Name = System.IO.Path.GetFullPath(path);
        }

        private static XElement Write(Element element)
        {
            XElement node = new XElement("Element", new XAttribute("type", element.Type), new XAttribute("name", element.Name));
            if (element.Suppressed) node.Add(new XAttribute("suppressed", true));
            if (element.Material.Length > 0) node.Add(new XAttribute("material", element.Material));
            if (element.BOMPartNumber.Length > 0) node.Add(new XAttribute("bomNumber", element.BOMPartNumber));
            if (element.BOMDescription.Length > 0) node.Add(new XAttribute("bomDescription", element.BOMDescription));
            if (element.Size.Any(v => v != 0)) node.Add(new XAttribute("size", Text(element.Size)));
            if (element.Position.Any(v => v != 0)) node.Add(new XAttribute("position", Text(element.Position)));
            if (element.Type == eZElementType.Z_ELEMENT_FEATURE_EXTRUDE) node.Add(new XAttribute("operation", element.OperationType.ToString().Substring(2).ToLowerInvariant()));
            if (element.Type == eZElementType.Z_ELEMENT_PATTERN)
            {
                node.Add(new XAttribute("number", element.GetNumber(eZPatternParamType.Z_PPT_LINEAR_NUMBER)));
                node.Add(new XAttribute("distance", element.GetDistance(eZPatternParamType.Z_PPT_LINEAR_DISTANCE)));
            }

            node.Add(element.Properties.Items.Select(p => new XElement("Property", new XAttribute("name", p.Key), new XAttribute("value", Convert.ToString(p.Value, CultureInfo.InvariantCulture)))));
            if (element.Anchor.Any(v => v != 0)) node.Add(new XAttribute("anchor", Text(element.Anchor)));
            if (element.Rotation4[3] != 0) node.Add(new XAttribute("rotation", Text(element.Rotation4)));
            if (element.Flipped) node.Add(new XAttribute("flipped", true));
            node.Add(element.Attributes.Sets.Select(set => new XElement("AttributeSet", new XAttribute("name", set.Key),
                set.Value.Items.Select(a => Typed(new XElement("Attribute", new XAttribute("name", a.Key)), a.Value)))));
            node.Add(element.Parameters.Select(p => Typed(new XElement("Parameter", new XAttribute("name", p.Name), new XAttribute("notes", p.Notes)), p.Value)));
            node.Add(element.AllComponents.Select(WriteComponent));
            node.Add(new[] { new KeyValuePair<int, SurfaceFinish>(0, element.Finish) }.Concat(element.PartBody.Finishes).Where(f => f.Key > 0 || f.Value.Texture != null || f.Value.Color != new SurfaceFinish().Color).Select(f => new XElement("Finish",
                f.Key > 0 ? new XAttribute("face", f.Key) : null, new XAttribute("color", f.Value.Color), f.Value.Texture != null ? new XAttribute("texture", ((Image)f.Value.Texture).File) : null)));
            node.Add(element.Extensions.Keys.Select(progId => new XElement("Extension", new XAttribute("progId", progId))));
            node.Add(element.Children.Select(Write));
            return node;
        }

        /// <summary>A component: its variables, a path's curves, a profile's sketch shape.</summary>
        private static XElement WriteComponent(Component c) => new XElement("Component", new XAttribute("type", c.Type),
            c.VariableEntries.Where(v => v.Value.Value != null).Select(v => Typed(new XElement("Variable", new XAttribute("key", v.Key), new XAttribute("lock", v.Value.Lock)), v.Value.Value)),
            c.CurveList.Count > 0 ? new XAttribute("start", Text(c.Start)) : null,
            c.CurveList.Select(k => new XElement("Curve", new XAttribute("type", k.Type), new XAttribute("end", Text(k.End)), new XAttribute("bulge", k.Bulge))),
            c.HasProfile ? new XElement("Profile", c.Profile.AllComponents.Select(WriteComponent)) : null);

        private static void ReadComponents(XElement node, Element element)
        {
            foreach (IGrouping<string, XElement> components in node.Elements("Component").GroupBy(c => (string)c.Attribute("type")))
            {
                ComponentList list = element.Components((EyeShapeComponentTypes)Enum.Parse(typeof(EyeShapeComponentTypes), components.Key));
                int index = 0;
                foreach (XElement component in components)
                {
                    Component target = ++index <= list.Count ? list.Item(index) : list.Add();
                    target.Start = component.Attribute("start") != null ? Numbers((string)component.Attribute("start")) : target.Start;
                    target.CurveList.AddRange(component.Elements("Curve").Select(k => new Curve
                        { Type = (EyeCurveTypes)Enum.Parse(typeof(EyeCurveTypes), (string)k.Attribute("type")), End = Numbers((string)k.Attribute("end")), Bulge = (double)k.Attribute("bulge") }));
                    foreach (XElement variable in component.Elements("Variable"))
                    {
                        string[] key = ((string)variable.Attribute("key")).Split('/');
                        Variable read = target.Variable(int.Parse(key[0]), int.Parse(key[1]));
                        read.Value = Value(variable);
                        read.Lock = (bool?)variable.Attribute("lock") ?? false;
                    }

                    component.Elements("Profile").ToList().ForEach(profile => ReadComponents(profile, target.Profile));
                }
            }
        }

        private static readonly string[] s_Data = { "Property", "AttributeSet", "Parameter", "Component", "Extension", "Finish" };

        /// <summary>A value with its type, so that it reads back as the same type.</summary>
        private static XElement Typed(XElement node, object value)
        {
            if (value != null) node.Add(new XAttribute("type", value.GetType().FullName), new XAttribute("value", Convert.ToString(value, CultureInfo.InvariantCulture)));
            return node;
        }

        private static object Value(XElement node)
        {
            string text = (string)node.Attribute("value");
            if (text == null) return null;
            Type type = Type.GetType((string)node.Attribute("type")) ?? typeof(EyeShapeTypes).Assembly.GetType((string)node.Attribute("type"));
            return type.IsEnum ? Enum.Parse(type, text) : Convert.ChangeType(text, type, CultureInfo.InvariantCulture);
        }

        /// <summary>Assembly -> Z_ELEMENT_ASSEMBLY, Extrude -> Z_ELEMENT_FEATURE_EXTRUDE, ...</summary>
        private static string TypeName(string tag)
        {
            string name = "Z_ELEMENT_" + tag.ToUpperInvariant();
            return Enum.IsDefined(typeof(eZElementType), name) ? name : "Z_ELEMENT_FEATURE_" + tag.ToUpperInvariant();
        }

        private static double[] Numbers(string text) =>
            text == null ? new double[3] : text.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries).Select(v => double.Parse(v, CultureInfo.InvariantCulture)).ToArray();

        private static string Text(double[] values) => string.Join(" ", values.Select(v => v.ToString("R", CultureInfo.InvariantCulture)));
    }
}
