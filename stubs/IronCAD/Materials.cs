// Stands in for the IronCAD host: the application's window handle, which the VB part reads late-bound
// (as App.hwnd) to own its dialogs, and a shape's look-up of a scene tree shape by its id.
namespace IronCAD
{
    public partial class App
    {
        public int Hwnd => (int)MainFrame.HWND;
    }

    public partial class Element
    {
        public Element LookupTreeShape(int id) => (Element)Doc.GetElementById(id);
    }
}
