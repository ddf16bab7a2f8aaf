/*
 * Applies or removes drilling on selected CAD elements through the query object and reports the
 * outcome in message boxes titled with the add-in name and a version tag. The constructor creates
 * the query object and stores the configuration. ApplyDrill and RemoveDrill each walk the element
 * list in order. A failing element stops ApplyDrill for the rest, whereas RemoveDrill keeps going
 * past failures raised by the query library.
 */
using IcSolvatia.Addin.Configuration;
using IcSolvatia.Addin.Properties;
using interop.ICApiIronCAD;

using OKEQuery;

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace IcSolvatia.Addin.Custom
{
    public partial class Drilling
    {
        private string m_DialogTilteVersion;
        private IcSolvatiaConfiguration m_IcSolvatiaConfiguration;

        public Drilling(IcSolvatiaConfiguration icSolvatiaConfiguration)
        {
            m_OKEQuery = new OKEQuery.OKEQuery();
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

        public void ApplyDrill(List<IZElement> elementList)
        {
            bool isSucceded = true;
            MessageBoxIcon msgIcon = MessageBoxIcon.Error;

            try
            {
                // With no selection, the query is called once with null instead of once per
                // element.
                if (elementList.Count == 0)
                {
                    ((OKEQuery.OKEQuery)(m_OKEQuery)).ApplyDrill(null);
                }
                else
                {
                    foreach (var element in elementList)
                    {
                        ((OKEQuery.OKEQuery)(m_OKEQuery)).ApplyDrill(element);
                    }
                }

                // The wait cursor is cleared only on this path; an exception skips this line.
                Application.UseWaitCursor = false;

                string sMessage = string.Empty;

                if (isSucceded)
                {
                    msgIcon = MessageBoxIcon.Information;
                    sMessage = Properties.Resources.ApplyDrillingSuccesfully;
                }
                else
                {
                    msgIcon = MessageBoxIcon.Warning;
                    sMessage = Properties.Resources.ApplyDrillingError;
                }
            }
            catch (Exception ex)
            {
                // An exception from the query calls arrives before msgIcon is reassigned, so this
                // box shows the error icon.
                MessageBox.Show(string.Format(Properties.Resources.ApplyDrillingGeneralError, ex.Message), DialogTitle, MessageBoxButtons.OK, msgIcon);
                Console.WriteLine(ex.Message);
            }
        }

        public void RemoveDrill(List<IZElement> elementList)
        {
            bool isSucceded = true;
            MessageBoxIcon msgIcon = MessageBoxIcon.Error;

            try
            {
                foreach (var element in elementList)
                {
                    try
                    {
                        // Parts and sheet metal parts are regenerated before removal; other
                        // element types go to RemoveDrill unchanged.
                        if (element.Type == eZElementType.Z_ELEMENT_PART || element.Type == eZElementType.Z_ELEMENT_SHEETMETAL_PART)
                        {
                            ((IZPart)element).Regenerate();
                        }

                        ((OKEQuery.OKEQuery)(m_OKEQuery)).RemoveDrill(element);
                    }
                    catch (Exception exx)
                    {
                        // Errors whose Source is "okequery" in any letter case are swallowed, so
                        // the next element is still processed; any other error is rethrown and
                        // ends the loop in the outer handler.
                        if (exx.Source.ToLower() != "okequery")
                        {
                            throw exx;
                        }
                    }
                }

                Application.UseWaitCursor = false;

                string sMessage = string.Empty;

                if (isSucceded)
                {
                    msgIcon = MessageBoxIcon.Information;
                    sMessage = Properties.Resources.RemoveDrillingSuccesfully;
                }
                else
                {
                    msgIcon = MessageBoxIcon.Warning;
                    sMessage = Properties.Resources.RemoveDrillingError;
                }

                // Shown once after every element has been handled, with the information icon and
                // the success text.
                MessageBox.Show(sMessage, DialogTitle, MessageBoxButtons.OK, msgIcon);
            }
            catch (Exception ex)
            {
                // The general error text is a format string that receives the exception message.
                MessageBox.Show(string.Format(Properties.Resources.RemoveDrillinGeneralError, ex.Message), DialogTitle, MessageBoxButtons.OK, msgIcon);
            }
        }
    }
}
