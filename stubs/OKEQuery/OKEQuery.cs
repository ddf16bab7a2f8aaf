// Stand-in for the outside library OKEQuery, the joint between the C# add-in and the IxnoVio panel
// classes in the running host (IronCAD.App.Current). Only the members the add-in calls; see the
// project README. It hands on to the IxnoVio classes' own unguarded entry points and reads what
// they write into elements.
//
// What an element is (getJalsarioElementType), from what it carries:
// - a part with CNC data (custom property CalroniaProcessId1..5 or ictb_Cnc) is a CNC operation,
//   CNC_EDGEBANDING_OPERATION when one of its Border1..4 properties names an edge band;
// - else a part with the attribute set GARDENIAPanello is a SinglePanel, with
//   GARDENIAPanelloGeneric a GenericPanel;
// - any other part is a ManualPanel; any other element a ManualProfile.
//
// Drilling is CAD work no package does: ApplyDrill adds a drill hole (a subtracting extrude tagged
// as the panel classes tag their drill features) at the middle of a panel's top face; RemoveDrill
// takes those holes away.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using interop.ICApiIronCAD;
using IronCAD;
using IronCADCOMInterop;

namespace OKEQuery
{
    public class OKEQuery
    {
        public enum JalsarioElementType
        {
            CNC_OPERATION,
            CNC_EDGEBANDING_OPERATION,
            SinglePanel,
            GenericPanel,
            ManualPanel,
            ManualProfile
        }

        public JalsarioElementType getJalsarioElementType(IZElement element)
        {
            if (element.Type != eZElementType.Z_ELEMENT_PART && element.Type != eZElementType.Z_ELEMENT_SHEETMETAL_PART)
            {
                return JalsarioElementType.ManualProfile;
            }

            if (Enumerable.Range(1, 5).Any(i => Property(element, "CalroniaProcessId" + i).Length > 0) || Property(element, "ictb_Cnc").Length > 0)
            {
                return Enumerable.Range(1, 4).Any(i => Property(element, "Border" + i).Trim('_').Length > 0)
                    ? JalsarioElementType.CNC_EDGEBANDING_OPERATION : JalsarioElementType.CNC_OPERATION;
            }

            IZAttributeMgr attributes = element.AttributeMgr;
            return attributes.GetAttributeSet("GARDENIAPanello") != null ? JalsarioElementType.SinglePanel
                : attributes.GetAttributeSet("GARDENIAPanelloGeneric") != null ? JalsarioElementType.GenericPanel
                : JalsarioElementType.ManualPanel;
        }

        public void CreateGenericPanel(IZElement element)
        {
            new IxnoVio.Generic().StartCreationOfGenericPanel(element);
        }

        public void ApplyDrill(IZElement element)
        {
            IEnumerable<Element> panels = element != null ? new[] { (Element)element }
                : App.Current.Scene.Root.Descendants().Where(e => e.Type == eZElementType.Z_ELEMENT_PART && e.AttributeMgr.GetAttributeSet("GARDENIAPanello") != null);
            foreach (Element panel in panels.Where(p => p.Type == eZElementType.Z_ELEMENT_PART))
            {
                double[] box = (double[])panel.PartBody.GetBoundingBox();
                Element hole = panel.Shapes(EyeShapeTypes.triExtrudeShape).Add();
                hole.Name = "Drill hole";
                hole.OperationType = eZOperationType.Z_SUBTRACT;
                hole.Size = new[] { 0.005, 0.005, 0.012 };
                hole.Position = new[] { (box[0] + box[3]) / 2 - panel.Position[0], (box[1] + box[4]) / 2 - panel.Position[1], box[5] - 0.012 - panel.Position[2] };
                Component tag = hole.Components(EyeShapeComponentTypes.triVariable).Add();
                tag.Variable(EyeVariableComponentVariables.triName, 0).Value = "JalsarioEng";
                tag.Variable(EyeVariableComponentVariables.triName, 1).Value = "PRODrillHole";
            }
        }

        public void RemoveDrill(IZElement element)
        {
            if (element.Type != eZElementType.Z_ELEMENT_PART)
            {
                throw new InvalidOperationException(element.Name + " is not a panel.");
            }

            foreach (Element hole in ((Element)element).Children.Where(c => c.Components(EyeShapeComponentTypes.triVariable).Count > 0
                && "PRODrillHole".Equals(c.Components(EyeShapeComponentTypes.triVariable).Item(1).Variable(EyeVariableComponentVariables.triName, 1).Value)).ToList())
            {
                hole.Delete();
            }
        }

        public void OpenPanelManager(IZElement element)
        {
            if (getJalsarioElementType(element) == JalsarioElementType.GenericPanel)
            {
                new IxnoVio.Generic().EditPanel(element);
            }
            else
            {
                new IxnoVio.Pannello().EditPanel(element);
            }
        }

        public void OpenLibraryMaterial()
        {
            new IxnoVio.Pannello().OpenMaterialDefinition(App.Current.ActivePage);
        }

        public void getJalsarioPanelInfo(IZElement element, ref int grain, ref string externalCode, ref string material, ref int panelType, ref double[] overDimensions)
        {
            IZAttributeSet panel = element.AttributeMgr.GetAttributeSet("GARDENIAPanello") ?? element.AttributeMgr.GetAttributeSet("GARDENIAPanelloGeneric");
            int.TryParse(Property(element, "GARDENIA_PAN_VENA"), out grain);
            externalCode = ((IZPart)element).BOMPartNumber;
            element.GetMaterialNameProperty(out material);
            panelType = panel == null ? 0 : 1;
            overDimensions = new[] { Number(panel?["OverDimValueH"]), Number(panel?["OverDimValueL"]) };
        }

        public void getJalsarioPanelBorderInfo(IZElement element, ref string[] categories, ref string[] materials, ref string[] codes, ref double[] thicknesses)
        {
            categories = new string[4];
            materials = new string[4];
            codes = new string[4];
            thicknesses = new double[4];
            for (int i = 0; i < 4; i++)
            {
                categories[i] = Convert.ToString(element.AttributeMgr.GetAttributeSet("Border_" + (i + 1))?["MaterialCategory"]?.AttributeValue) ?? string.Empty;
                materials[i] = codes[i] = Property(element, "Border" + (i + 1));
                double.TryParse(Property(element, "BorderTh" + (i + 1)), NumberStyles.Float, CultureInfo.InvariantCulture, out thicknesses[i]);
            }
        }

        public int getJalsarioPanelBorderSide(IZElement element)
        {
            return (int)Number(element.AttributeMgr.GetAttributeSet("GARDENIAPanello")?["IDBorderRef"]);
        }

        public void setJalsarioPanelBorderInfo(IZElement element, string category, string[] materials, string[] codes, double[] thicknesses, int side)
        {
            IZCustomPropMgr properties = element[true];
            for (int i = 0; i < 4; i++)
            {
                bool edged = !string.IsNullOrEmpty(materials[i]);
                properties.AddCustomProp("Border" + (i + 1), edged ? materials[i] : "_", true);
                properties.AddCustomProp("BorderTh" + (i + 1), edged ? thicknesses[i].ToString(CultureInfo.InvariantCulture) : "_", true);
            }
        }

        public StringBuilder CreateIniContent(IZElement element)
        {
            double[] box = (double[])((IZPart)element).GetBody(true).GetBoundingBox();
            element.GetMaterialNameProperty(out string material);
            StringBuilder ini = new StringBuilder();
            ini.AppendLine("[Panel]");
            ini.AppendLine("Name=" + element.Name);
            ini.AppendLine("Material=" + material);
            ini.AppendLine(string.Format(CultureInfo.InvariantCulture, "Length={0:0.##}", (box[3] - box[0]) * 1000));
            ini.AppendLine(string.Format(CultureInfo.InvariantCulture, "Width={0:0.##}", (box[4] - box[1]) * 1000));
            ini.AppendLine(string.Format(CultureInfo.InvariantCulture, "Thickness={0:0.##}", (box[5] - box[2]) * 1000));
            ini.AppendLine("EdgeCode=" + Property(element, "OKE_IDCODE"));
            ini.AppendLine("[Properties]");
            IZCustomPropMgr properties = element[true];
            for (int i = 0; i < properties.Count; i++)
            {
                properties.GetAt(i, out string name, out object value);
                ini.AppendLine(name + "=" + Convert.ToString(value, CultureInfo.InvariantCulture));
            }

            return ini;
        }

        private static double Number(IZAttribute attribute)
        {
            double.TryParse(Convert.ToString(attribute?.AttributeValue, CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, out double value);
            return value;
        }

        private static string Property(IZElement element, string name)
        {
            IZCustomPropMgr properties = element[true];
            return Convert.ToString(properties?.GetValueByName(name), CultureInfo.InvariantCulture) ?? string.Empty;
        }
    }
}
