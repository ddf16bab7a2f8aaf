/*
 * Turns each selected CAD part into a generic panel through the query object, and warns once for
 * every selected element that is not a part. The constructor builds the query object and a version
 * tag that DialogTitle appends to the resource name.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using System.Windows.Forms;

using interop.ICApiIronCAD;

using OKEQuery;

namespace IcSolvatia.Addin.Custom
{
    partial class ConvertToPanel
    {
        private string m_DialogTilteVersion;

        public ConvertToPanel()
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

        public void Convert(List<IZElement> elementList)
        {
            int patternsInserted = 0;
            int patternsNotInserted = 0;

            try
            {
                foreach (var izElement in elementList)
                {
                    if (izElement.Type == eZElementType.Z_ELEMENT_PART)
                    {
                        // A failure on one part is counted and skipped, so the remaining elements
                        // are still converted.
                        try
                        {
                            ((OKEQuery.OKEQuery)(m_OKEQuery)).CreateGenericPanel(izElement);
                            patternsInserted++;
                        }
                        catch (Exception)
                        {
                            patternsNotInserted++;
                            continue;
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
                // Only errors outside the per-part handler end up here, for example a null list,
                // and they stop the loop.
                MessageBox.Show(ex.Message);
            }
        }
    }
}
