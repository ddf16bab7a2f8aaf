// Stands in for the IronCAD host: a shape's look-up of a scene tree shape by its id.
namespace IronCAD
{
    public partial class Element
    {
        public Element LookupTreeShape(int id) => (Element)Doc.GetElementById(id);
    }
}
