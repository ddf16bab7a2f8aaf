// Stand-in for the IronCAD host program (a CAD system, not rebuilt): opens the scene file given on
// the command line, loads the add-ins and shows the window.
using System;
using System.Windows.Forms;

namespace IronCAD
{
    public static class Program
    {
        /// <summary>The add-ins the host loads at start, by ProgId.</summary>
        public static readonly string[] AddIns = { "IcSolvaTia.Addin.AddInManager" };

        [STAThread]
        public static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            App app = new App(args.Length > 0 ? SceneFile.Load(args[0]) : new SceneDoc("Scene1.xml"));
            HostWindow window = new HostWindow(app);
            foreach (string progId in AddIns)
            {
                app.LoadAddIn(progId);
            }

            window.ShowCommands();
            Application.Run(window);
        }
    }
}
