// Stand-in for the outside library OKEQuery, the joint between the C# add-in and the IxnoVio panel
// classes. Only the members the add-in calls; see the project README.
//
// What an element is (getJalsarioElementType), from what it carries:
// - a part with CNC data (custom property CalroniaProcessId1..5 or ictb_Cnc) is a CNC operation,
//   CNC_EDGEBANDING_OPERATION when one of its Border1..4 properties names an edge band;
// - any other part is a ManualPanel; any other element a ManualProfile.
using System;
using System.Globalization;
using System.Linq;
using System.Text;
using interop.ICApiIronCAD;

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

            return JalsarioElementType.ManualPanel;
        }

        public void CreateGenericPanel(IZElement element)
        {
            throw new System.NotImplementedException();
        }

        public void ApplyDrill(IZElement element)
        {
            throw new System.NotImplementedException();
        }

        public void RemoveDrill(IZElement element)
        {
            throw new System.NotImplementedException();
        }

        public void OpenPanelManager(IZElement element)
        {
            throw new System.NotImplementedException();
        }

        public void OpenLibraryMaterial()
        {
            throw new System.NotImplementedException();
        }

        public void getJalsarioPanelInfo(IZElement element, ref int grain, ref string externalCode, ref string material, ref int panelType, ref double[] overDimensions)
        {
            int.TryParse(Property(element, "GARDENIA_PAN_VENA"), out grain);
            externalCode = ((IZPart)element).BOMPartNumber;
            element.GetMaterialNameProperty(out material);
            overDimensions = new double[2];
        }

        public void getJalsarioPanelBorderInfo(IZElement element, ref string[] categories, ref string[] materials, ref string[] codes, ref double[] thicknesses)
        {
            categories = new string[4];
            materials = new string[4];
            codes = new string[4];
            thicknesses = new double[4];
            for (int i = 0; i < 4; i++)
            {
                categories[i] = string.Empty;
                materials[i] = codes[i] = Property(element, "Border" + (i + 1));
                double.TryParse(Property(element, "BorderTh" + (i + 1)), NumberStyles.Float, CultureInfo.InvariantCulture, out thicknesses[i]);
            }
        }

        public int getJalsarioPanelBorderSide(IZElement element)
        {
            return 0;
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

        private static string Property(IZElement element, string name)
        {
            IZCustomPropMgr properties = element[true];
            return Convert.ToString(properties?.GetValueByName(name), CultureInfo.InvariantCulture) ?? string.Empty;
        }
    }
}
