/*
 * Opens the panel manager for each selected part that the query classifies as a single or generic
 * panel. Other parts are skipped silently, while each non-part element triggers its own warning
 * box. The constructor sets up the query object and the version tag appended to DialogTitle.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using System.Windows.Forms;

using interop.ICApiIronCAD;

namespace IcSolvatia.Addin.Custom
{
    partial class PanelManager
    {
        private string m_DialogTilteVersion;

        public PanelManager()
        {
            m_OKEQuery = new OKEQuery.OKEQuery();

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

        public void OpenPanelManager(List<IZElement> elementList)
        {
            int patternsInserted = 0;
            int patternsNotInserted = 0;

            try
            {
                foreach (var izElement in elementList)
                {
                    if (izElement.Type == eZElementType.Z_ELEMENT_PART)
                    {
                        // The element type is queried a second time when the first comparison
                        // fails, so a part that is not a single panel costs two calls.
                        if (((OKEQuery.OKEQuery)(m_OKEQuery)).getJalsarioElementType(izElement) == OKEQuery.OKEQuery.JalsarioElementType.SinglePanel ||
                           ((OKEQuery.OKEQuery)(m_OKEQuery)).getJalsarioElementType(izElement) == OKEQuery.OKEQuery.JalsarioElementType.GenericPanel)
                        {
                            // A failing panel is counted and skipped, so later elements still get
                            // their manager opened.
                            try
                            {
                                ((OKEQuery.OKEQuery)(m_OKEQuery)).OpenPanelManager(izElement);
                                patternsInserted++;
                            }
                            catch (Exception)
                            {
                                patternsNotInserted++;
                                continue;
                            }
                        }
                    }
                    else
                    {
                        MessageBox.Show($"{Properties.Resources.SelectedItemNotPart}\r\n{izElement.Type}", DialogTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
            catch (Exception ex)
            {
                // Only errors outside the per-panel handler end up here, such as a failing type
                // query, and they end the loop.
                MessageBox.Show(ex.Message);
            }
        }
    }
}
