/*
 * Opens the material library through the query object and shows any exception message in a plain
 * message box.
 */
using System;
using System.Diagnostics;
using System.Reflection;
using System.Windows.Forms;

namespace IcSolvatia.Addin.Custom
{
    partial class Library
    {
        private string m_DialogTilteVersion;

        /// <summary>
        /// Creates the query object and the version tag used by DialogTitle, in the same format as
        /// the other command classes.
        /// </summary>
        public Library()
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

        public void OpenLibraryMaterial()
        {
            try
            {
                m_OKEQuery.OpenLibraryMaterial();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
    }
}
