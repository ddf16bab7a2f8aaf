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

        public string DialogTitle
        {
            get { return IcSolvatia.Addin.Properties.Resources.SolvaTia + " " + m_DialogTilteVersion; }
        }

        /// <summary>
        /// Refreshes the scene before and after each element's recursive pattern update so that
        /// each pass sees current geometry.
        /// </summary>
        public void ApplyUpdatePatterns(List<IZElement> elementList, IZSceneDoc izSceneDoc)
        {
            try
            {
                foreach (IZElement element in elementList)
                {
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
                // Errors are only written to the console, so the user sees nothing and the wait
                // cursor stays on.
                System.Console.WriteLine(ex.Message);
            }
        }

    }
}
