// Stand-in for the IronCAD host's scene files: a scene is kept as plain XML, one element per
// node (Assembly, Part, Extrude, Pattern, ... or Element type="Z_ELEMENT_..."), with its custom
// properties as Property children.
using System;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;
using interop.ICApiIronCAD;

namespace IronCAD
{
    public static class SceneFile
    {
        public static SceneDoc Load(string path)
        {
            XElement root = XElement.Load(path);
            SceneDoc doc = new SceneDoc(System.IO.Path.GetFullPath(path));
            foreach (XElement node in root.Elements().Where(n => n.Name != "Property"))
            {
                doc.Root.Add(Read(node));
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

            foreach (XElement child in node.Elements().Where(n => n.Name != "Property"))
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
            node.Add(element.Children.Select(Write));
            return node;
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
