/*
 * Sets up one test run of the add-in. It copies the shipped configuration into a new temporary
 * folder, with the CAM output path pointed at a cam subfolder, and writes that folder into the
 * shared ConfigurationLocation.xml. It then loads the sample scene, creates the window and loads
 * the add-in. Dispose unloads the add-ins and either puts back the earlier location file or
 * deletes it. Every Host rewrites that same file, so tests cannot run at once; the assembly's
 * DisableTestParallelization setting turns that off.
 */
using System;
using System.IO;
using System.Linq;
using interop.ICApiIronCAD;
using IronCAD;

namespace IcSolvatia.Tests
{
    /// <summary>
    /// The host stand-in with the sample scene and the add-in loaded as the program loads it, on
    /// the shipped configuration (CAM output into a folder of the test's own).
    /// </summary>
    internal sealed class Host : IDisposable
    {
        private static readonly string s_LocationFile = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "CalroniaAddIn", "IcSolvatia", "ConfigurationLocation.xml");
        /// <summary>
        /// Holds the earlier content of the location file, or null when there was none, so Dispose
        /// knows whether to restore the file or delete it.
        /// </summary>
        private readonly string m_SavedLocation;
        public readonly App App;
        public readonly HostWindow Window;
        public readonly Dialogs Dialogs = new Dialogs();
        public readonly string Output;

        public Host(string version = "24", string scene = "Scene.xml")
        {
            // The shipped config folder is found one level above the test binaries' base
            // directory.
            string config = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "001_IcSolvatia", "config");
            string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Output = Directory.CreateDirectory(Path.Combine(folder, "cam")).FullName;
            // Only the literal "/tmp/SolvaTiaExport" is swapped for Output; every other setting
            // stays as shipped.
            File.WriteAllText(Path.Combine(folder, "IcSolvatiaConfiguration.xml"), File.ReadAllText(Path.Combine(config, "IcSolvatiaConfiguration.xml")).Replace("/tmp/SolvaTiaExport", Output));
            File.Copy(Path.Combine(config, "CadToolConfiguration.xml"), Path.Combine(folder, "CadToolConfiguration.xml"));
            m_SavedLocation = File.Exists(s_LocationFile) ? File.ReadAllText(s_LocationFile) : null;
            Directory.CreateDirectory(Path.GetDirectoryName(s_LocationFile));
            File.WriteAllText(s_LocationFile, "<ConfigurationLocation><ConfigurationFolder>" + folder + "</ConfigurationFolder></ConfigurationLocation>");

            App = new App(SceneFile.Load(Path.Combine(config, scene))) { ApplicationVersion = version };
            Window = new HostWindow(App);
            // Reading Handle forces the window's handle to exist before the add-in loads.
            Window.Handle.ToString();
            App.LoadAddIn("IcSolvaTia.Addin.AddInManager");
            // Drops the texts collected while loading, so tests see only the dialogs that their
            // own actions open.
            Dialogs.Texts.Clear();
        }

        /// <summary>
        /// Returns the first element whose name matches exactly; First throws when there is none.
        /// </summary>
        public Element Element(string name) => App.Scene.Root.Descendants().First(e => e.Name == name);

        public CommandHandler Command(string name)
        {
            CommandHandler command = App.Commands.First(c => c.Name == name);
            command.Update();
            return command;
        }

        /// <summary>Selects the named elements and clicks the command, as a user does.</summary>
        public void Click(string command, params string[] selection)
        {
            App.Scene.Selection.Selected.Clear();
            // The selection is replaced, not added to; an unknown name throws before any click
            // happens.
            App.Scene.Selection.Selected.AddRange(selection.Select(Element));
            Command(command).Click();
        }

        public void Dispose()
        {
            App.UnloadAddIns();
            Window.Dispose();
            Dialogs.Dispose();
            if (m_SavedLocation != null)
            {
                File.WriteAllText(s_LocationFile, m_SavedLocation);
            }
            else
            {
                File.Delete(s_LocationFile);
            }
        }
    }
}
