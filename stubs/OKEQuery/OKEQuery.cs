// Stand-in for the outside library OKEQuery, the joint between the C# add-in and the IxnoVio panel
// classes. Only the members the add-in calls; see the project README.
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
            throw new System.NotImplementedException();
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
            throw new System.NotImplementedException();
        }

        public void getJalsarioPanelBorderInfo(IZElement element, ref string[] categories, ref string[] materials, ref string[] codes, ref double[] thicknesses)
        {
            throw new System.NotImplementedException();
        }

        public int getJalsarioPanelBorderSide(IZElement element)
        {
            throw new System.NotImplementedException();
        }

        public void setJalsarioPanelBorderInfo(IZElement element, string category, string[] materials, string[] codes, double[] thicknesses, int side)
        {
            throw new System.NotImplementedException();
        }

        public StringBuilder CreateIniContent(IZElement element)
        {
            throw new System.NotImplementedException();
        }
    }
}
