// Stand-in for the IronCAD host's face picking (a CAD system, not rebuilt): with the selection
// filter set to faces, a click on a part picks the face or edge chosen in the window; the shape
// view hands the picked faces out as SelectedItems(triFace). Also the main window's handle.
using System.Collections.Generic;
using System.Linq;
using interop.ICApiIronCAD;

namespace IronCAD
{
    public partial class SelectionMgr
    {
        private readonly List<HitElement> m_Faces = new List<HitElement>();

        /// <summary>Picks the face ("face 2") or edge ("edge 203") of a part while faces are filtered; without add the earlier picks go.</summary>
        public void Pick(Element part, string target, bool add)
        {
            string[] words = target.Split(' ');
            if (SelectionFilterType != eZSelectionType.Z_SEL_FACE || words[0] == "point") return;
            if (!add) m_Faces.Clear();
            m_Faces.Add(new HitElement(part, int.Parse(words[1]), new double[3]));
        }

        /// <summary>The picked faces whose parts are still selected.</summary>
        public Collection<HitElement> Faces() => new Collection<HitElement>(m_Faces.Where(f => Selected.Contains(f.Part())).ToList());
    }

    /// <summary>A shape's finish component: the surface finish of its shape, coloured as a whole.</summary>
    public partial class Component
    {
        public Component SurfaceFinish => this;

        public int SurfaceColor
        {
            get => Shape.Finish.Color;
            set => Shape.Finish.Color = value;
        }
    }

    public partial class Element
    {
        /// <summary>A copy of the shape (sizes, place, finish and child shapes) put beside it.</summary>
        public Element Copy(object option)
        {
            Element copy = Parent.Add(Clone());
            Doc?.Changed();
            return copy;
        }

        private Element Clone()
        {
            Element copy = new Element(Type, Name) { Material = Material, Size = (double[])Size.Clone(), Position = (double[])Position.Clone(), Anchor = (double[])Anchor.Clone(), Rotation4 = (double[])Rotation4.Clone() };
            copy.Finish.Copy(Finish);
            Children.ForEach(child => copy.Add(child.Clone()));
            return copy;
        }
    }

    public partial class App
    {
        public int hwnd => (int)MainFrame.HWND;
    }
}
