/*
 * Reruns pattern updates for each selected element of a CAD scene document. The browser and
 * document are refreshed before and after Utilities.CallRecursiveUpdatePatterns, and the view is
 * redrawn afterward. The wait cursor is turned off on both the normal and the error path, and an
 * error stops the loop and shows a message.
 */
using interop.ICApiIronCAD;
using OKEQuery;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using System.Windows.Forms;

namespace IcSolvatia.Addin.Custom
{
    public class UpdatePatterns
    {
        private string m_DialogTilteVersion;
        private Configuration.IcSolvatiaConfiguration m_IcSolvatiaConfiguration;

        public UpdatePatterns(Configuration.IcSolvatiaConfiguration icSolvatiaConfiguration)
        {
            m_IcSolvatiaConfiguration = icSolvatiaConfiguration;
            string fileversion = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion;
            string buildversion = Assembly.GetExecutingAssembly().GetName().Version.MinorRevision.ToString();
            m_DialogTilteVersion = "[v" + fileversion + " build " + buildversion + "]";
        }

        /// <summary>
        /// Combines the resource name with the file version and build number; it is the caption of
        /// the error box below.
        /// </summary>
        public string DialogTitle
        {
            get { return IcSolvatia.Addin.Properties.Resources.SolvaTia + " " + m_DialogTilteVersion; }
        }

        public void ApplyUpdatePatterns(List<IZElement> elementList, IZSceneDoc izSceneDoc)
        {
            try
            {
                foreach (IZElement element in elementList)
                {
                    // Each element gets its own update and redraw, so the scene is current before
                    // the next element's patterns are recomputed.
                    izSceneDoc.UpdateBrowser(0);
                    izSceneDoc.Update();
                    Utilities.CallRecursiveUpdatePatterns(element, izSceneDoc);
                    izSceneDoc.Update();
                    izSceneDoc.UpdateGraphics(0);// Redraw
                }
                System.Windows.Forms.Application.UseWaitCursor = false;
            }
            catch (Exception ex)
            {
                // Errors are written to the console and shown to the user, and the wait
                // cursor is turned off.
                System.Console.WriteLine(ex.Message);
                System.Windows.Forms.Application.UseWaitCursor = false;
                MessageBox.Show(ex.Message, DialogTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

    }
}
