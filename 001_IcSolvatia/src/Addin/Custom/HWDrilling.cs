/*
 * Marks selected elements by prefixing their names with "HWDrill " and suppressing them. After
 * each change it refreshes the scene document's browser, model and graphics.
 */
using IcSolvatia.Addin.Configuration;
using IcSolvatia.Addin.Properties;
using interop.ICApiIronCAD;

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace IcSolvatia.Addin.Custom
{
    public class HWDrilling
    {
        private string m_DialogTilteVersion;
        private IcSolvatiaConfiguration m_IcSolvatiaConfiguration;

        public HWDrilling(IcSolvatiaConfiguration icSolvatiaConfiguration)
        {
            m_IcSolvatiaConfiguration = icSolvatiaConfiguration;

            var fileVer = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion;
            var buildVer = Assembly.GetExecutingAssembly().GetName().Version.MinorRevision.ToString();
            m_DialogTilteVersion = $"[v{fileVer} build {buildVer}]";
        }

        public string DialogTitle
        {
            get
            {
                return $"{Properties.Resources.SolvaTia} {m_DialogTilteVersion}";
            }
        }

        public void ApplyHWDrill(List<IZElement> elementList, IZSceneDoc izSceneDoc)
        {
            try
            {
                foreach (var element in elementList)
                {
                    // The case-insensitive check makes a repeat run harmless: "Hole 5" becomes
                    // "HWDrill Hole 5", which the next run skips, as it skips any name already
                    // containing that text anywhere.
                    if (!element.Name.ToLower().Contains("hwdrill"))
                    {
                        element.Name = "HWDrill" + " " + element.Name;
                        element.SetSuppressState(true);
                        // Refreshing inside the loop costs one full update per renamed element.
                        izSceneDoc.UpdateBrowser(0);
                        izSceneDoc.Update();
                        izSceneDoc.UpdateGraphics(0);
                    }
                }

                Application.UseWaitCursor = false;
            }
            catch (Exception ex)
            {
                // Errors only go to the console; elements after the failing one are left unchanged
                // and the wait cursor is not cleared.
                Console.WriteLine(ex.Message);
            }
        }
    }
}
