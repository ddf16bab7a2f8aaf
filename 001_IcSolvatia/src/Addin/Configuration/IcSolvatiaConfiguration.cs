/*
 * Holds the CNC export settings and keeps them in step with an XML file in the configuration
 * folder. ReadConfigurationFile writes a default file when none exists, loads the file through
 * Serializer into a second instance, and copies its values into this one with SetConfiguration.
 * ValidateConfiguration then asks for an output folder if the stored one is missing, and saves.
 * SaveConfigurationFile serializes this instance unless the file is read-only. Errors on both
 * paths are shown in message boxes and reported as a false return rather than thrown.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace IcSolvatia.Addin.Configuration
{
    /// <summary>
    /// Settings for exporting panels to CNC programs, persisted as XML in
    /// IcSolvatiaConfiguration.xml inside the folder given by ConfigurationLocation.
    /// </summary>
    [Serializable]
    public class IcSolvatiaConfiguration
    {
        private string m_AssemblyName = Assembly.GetExecutingAssembly().GetName().Name;
        private ConfigurationLocation m_ConfigurationLocation;
        /// <summary>
        /// Set only by the ConfigurationLocation constructor. With the parameterless constructor it
        /// stays null, and ReadConfigurationFile then reports the error and returns false.
        /// </summary>
        private FileInfo m_ConfigurationFile;
        private string m_IniOutputPath = string.Empty;
        private string m_FixToolSequensCode = string.Empty;
        private bool m_CreateSubfolders;
        private bool m_UseProductLabel = true;
        private bool m_CreateProductLabelSubfolders = true;
        private bool m_ClearExportDirecory;
        private bool m_DrillPanelsOnly;
        private bool m_ExportSmartPanelsOnly = true;
        private string m_ReplaceWhiteSpaceChar = string.Empty;
        private string m_ReplaceInvalidMprChar = string.Empty;
        private bool m_UseCadId = true;
        private bool m_CncSequenceNumber = true;
        private bool m_ExportBlend;
        private bool m_ExportChamfer;
        /// <summary>
        /// Null after either constructor. It gets a value only from the setter, or when
        /// SetConfiguration copies a loaded instance's list.
        /// </summary>
        private List<int> m_CalroniaCncIds;
        private bool m_ShowSolvaTiaExportButtons = true;
        private bool m_ShowSolvaTiaExportCADTools;
        private int m_CADToolsWidth = 200;

        /// <summary>
        /// Defaults for a new file: ReadConfigurationFile saves an instance built here when no file
        /// exists. Several values differ from the field initializers; for example, DrillPanelsOnly
        /// is true here but false above.
        /// </summary>
        public IcSolvatiaConfiguration()
        {
            m_IniOutputPath = "C:\\WoodLabCAM\\SolvaTiaExport\\";
            m_FixToolSequensCode = "FIX";
            m_CreateSubfolders = false;
            m_UseProductLabel = true;
            m_CreateProductLabelSubfolders = true;
            m_ClearExportDirecory = false;
            m_DrillPanelsOnly = true;
            m_ReplaceWhiteSpaceChar = string.Empty;
            m_ReplaceInvalidMprChar = string.Empty;
            m_CncSequenceNumber = false;
            m_UseCadId = true;
            m_ExportBlend = false;
            m_ExportChamfer = false;
            m_ShowSolvaTiaExportButtons = true;
            m_ShowSolvaTiaExportCADTools = true;
            m_CADToolsWidth = 200;
        }

        /// <summary>
        /// Does not run the parameterless constructor. Until ReadConfigurationFile copies loaded
        /// values in, the settings hold the field initializer values, such as CncSequenceNumber
        /// true and ShowSolvaTiaExportCADTools false.
        /// </summary>
        public IcSolvatiaConfiguration(ConfigurationLocation configurationLocation)
        {
            m_ConfigurationLocation = configurationLocation;
            m_ConfigurationFile = new FileInfo(Path.Combine(configurationLocation.ConfigurationFolder, "IcSolvatiaConfiguration.xml"));
        }

        #region Configuration File(IcSolvatiaConfiguration.XML) Property Coding

        public string IniOutputPath
        {
            get
            {
                if (string.IsNullOrEmpty(m_IniOutputPath))
                {
                    return string.Empty;
                }

                // Drops exactly one trailing backslash: D:\Out\ reads back as D:\Out, while a path
                // ending in two backslashes keeps one of them.
                if (m_IniOutputPath.Substring(m_IniOutputPath.Length - 1, 1) == "\\")
                {
                    return m_IniOutputPath.Substring(0, m_IniOutputPath.Length - 1);
                }

                return m_IniOutputPath;
            }

            // Stores the text unchanged; the trailing backslash is removed only when the value is
            // read.
            set
            {
                m_IniOutputPath = value;
            }
        }

        public string FixToolSequensCode
        {
            get { return m_FixToolSequensCode; }
            set { m_FixToolSequensCode = value; }
        }

        public string ReplaceWhiteSpaceChar
        {
            get { return m_ReplaceWhiteSpaceChar; }
            set { m_ReplaceWhiteSpaceChar = value; }
        }

        public string ReplaceInvalidMprChar
        {
            get { return m_ReplaceInvalidMprChar; }
            set { m_ReplaceInvalidMprChar = value; }
        }

        public bool CreateSubfolders
        {
            get { return m_CreateSubfolders; }
            set { m_CreateSubfolders = value; }
        }

        public bool UseProductLabel
        {
            get { return m_UseProductLabel; }
            set { m_UseProductLabel = value; }
        }

        public bool CreateProductLabelSubfolders
        {
            get { return m_CreateProductLabelSubfolders; }
            set { m_CreateProductLabelSubfolders = value; }
        }

        public bool ClearExportDirecory
        {
            get { return m_ClearExportDirecory; }
            set { m_ClearExportDirecory = value; }
        }

        public bool DrillPanelsOnly
        {
            get { return m_DrillPanelsOnly; }
            set { m_DrillPanelsOnly = value; }
        }

        public bool ExportSmartPanelsOnly
        {
            get { return m_ExportSmartPanelsOnly; }
            set { m_ExportSmartPanelsOnly = value; }
        }

        public bool UseCadId
        {
            get { return m_UseCadId; }
            set { m_UseCadId = value; }
        }

        public bool CncSequenceNumber
        {
            get { return m_CncSequenceNumber; }
            set { m_CncSequenceNumber = value; }
        }

        public bool ExportBlend
        {
            get { return m_ExportBlend; }
            set { m_ExportBlend = value; }
        }

        public bool ExportChamfer
        {
            get { return m_ExportChamfer; }
            set { m_ExportChamfer = value; }
        }

        public List<int> CalroniaCncIds
        {
            get { return m_CalroniaCncIds; }
            set { m_CalroniaCncIds = value; }
        }

        public bool ShowSolvaTiaExportButtons
        {
            get { return m_ShowSolvaTiaExportButtons; }
            set { m_ShowSolvaTiaExportButtons = value; }
        }

        public bool ShowSolvaTiaExportCADTools
        {
            get { return m_ShowSolvaTiaExportCADTools; }
            set { m_ShowSolvaTiaExportCADTools = value; }
        }

        public int CADToolsWidth
        {
            get { return m_CADToolsWidth; }
            set { m_CADToolsWidth = value; }
        }

        /// <summary>
        /// Copies each public setting from the given instance into this one. IniOutputPath is read
        /// through its getter, so the copied path loses a trailing backslash. The CalroniaCncIds
        /// list is shared by reference, not copied, so changes made through either instance show in
        /// both.
        /// </summary>
        private void SetConfiguration(IcSolvatiaConfiguration configuration)
        {
            m_IniOutputPath = configuration.IniOutputPath;
            m_FixToolSequensCode = configuration.FixToolSequensCode;
            m_CreateSubfolders = configuration.m_CreateSubfolders;
            m_UseProductLabel = configuration.m_UseProductLabel;
            m_CreateProductLabelSubfolders = configuration.m_CreateProductLabelSubfolders;
            m_ClearExportDirecory = configuration.ClearExportDirecory;
            m_DrillPanelsOnly = configuration.DrillPanelsOnly;
            m_ExportSmartPanelsOnly = configuration.ExportSmartPanelsOnly;
            m_ReplaceWhiteSpaceChar = configuration.ReplaceWhiteSpaceChar;
            m_ReplaceInvalidMprChar = configuration.ReplaceInvalidMprChar;
            m_UseCadId = configuration.UseCadId;
            m_CncSequenceNumber = configuration.CncSequenceNumber;
            m_CalroniaCncIds = configuration.CalroniaCncIds;
            m_ExportChamfer = configuration.ExportChamfer;
            m_ExportBlend = configuration.ExportBlend;
            m_ShowSolvaTiaExportButtons = configuration.ShowSolvaTiaExportButtons;
            m_ShowSolvaTiaExportCADTools = configuration.ShowSolvaTiaExportCADTools;
            m_CADToolsWidth = configuration.CADToolsWidth;
        }

        /// <summary>
        /// Runs after SetConfiguration, and its saves write this instance rather than the argument;
        /// that order makes the file receive the loaded values plus any newly chosen folder. A
        /// missing or empty output path opens a folder browser, so reading the configuration can
        /// wait on the user.
        /// </summary>
        private void ValidateConfiguration(IcSolvatiaConfiguration configuration)
        {
            if (Directory.Exists(configuration.IniOutputPath) == false)
            {
                // Sets both this instance and the loaded one; if the dialog is cancelled the stored
                // path is kept and is still saved by the unconditional save below.
                string selectedPath = Utilities.FolderDialogBrowser("Select CAM output folder.");
                if (string.IsNullOrEmpty(selectedPath) == false)
                {
                    IniOutputPath = configuration.IniOutputPath = selectedPath;
                }
                if (string.IsNullOrEmpty(configuration.IniOutputPath) == false && Directory.Exists(configuration.IniOutputPath))
                {
                    SaveConfigurationFile();
                }
            }

            // Reached on every call, so each successful read rewrites the file. A failed save
            // shows its own message box but does not change ReadConfigurationFile's true result.
            SaveConfigurationFile();
        }

        public bool ReadConfigurationFile()
        {
            try
            {
                // Holds the defaults. If no file exists they are written first; otherwise they are
                // replaced by whatever the file loads.
                IcSolvatiaConfiguration icSolvatiaConfiguration = new IcSolvatiaConfiguration();

                if (File.Exists(m_ConfigurationFile.FullName) == false)
                {
                    Serializer.Save(icSolvatiaConfiguration, m_ConfigurationFile.FullName);
                }

                // Normally true after the write above. The else branch runs only when the file is
                // still absent after that write.
                if (File.Exists(m_ConfigurationFile.FullName))
                {
                    try
                    {
                        try
                        {
                            icSolvatiaConfiguration = Serializer.Load<IcSolvatiaConfiguration>(m_ConfigurationFile.FullName);
                            SetConfiguration(icSolvatiaConfiguration);
                            ValidateConfiguration(icSolvatiaConfiguration);
                            // Returned even when the folder dialog was cancelled and the stored
                            // path still does not exist.
                            return true;
                        }
                        catch (Exception exception)
                        {
                            icSolvatiaConfiguration = null;

                            // The caption comes from ToString(), which this class does not
                            // override, so it shows the full type name.
                            MessageBox.Show(
                                string.Format(CultureInfo.CurrentCulture,
                                "Error trying to read the configuration file [{0}\n\n{1}]",
                                m_ConfigurationFile.FullName, exception.Message),
                                ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }
                    catch (NullReferenceException exception)
                    {
                        MessageBox.Show(
                            string.Format(CultureInfo.CurrentCulture,
                            "Error trying to read the configuration file [{0}\n\n{1}]",
                            m_ConfigurationFile.FullName, exception.Message),
                            ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                else
                {
                    MessageBox.Show(
                        string.Format(CultureInfo.CurrentCulture,
                        "Cannot find the configuration file [{0}]",
                        m_ConfigurationFile.FullName),
                        ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            catch (Exception exception)
            {
                MessageBox.Show(
                    string.Format(CultureInfo.CurrentCulture,
                    "Error trying to read the configuration\n\n{0}]",
                     exception.Message),
                    ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return false;
        }

        /// <summary>
        /// Writes the current property values. A read-only file is skipped without a message and
        /// still yields true, so true does not prove that the file was written.
        /// </summary>
        public bool SaveConfigurationFile()
        {
            try
            {
                var fileInfo = new FileInfo(m_ConfigurationFile.FullName);

                if (fileInfo.IsReadOnly == false)
                {
                    Serializer.Save(this, m_ConfigurationFile.FullName);
                }

                // With this instance as the source, every field is reassigned its own value except
                // IniOutputPath, which loses a trailing backslash. After a save, the in-memory
                // path is therefore in the normalized form.
                SetConfiguration(this);
                return true;
            }
            catch (Exception exception)
            {
                MessageBox.Show(string.Format(CultureInfo.CurrentCulture,
                "Error trying to save the configuration file [{0}\n\n{1}]",
                m_ConfigurationFile.FullName, exception.Message),
                ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return false;
        }

        #endregion Configuration File(IcSolvatiaConfiguration.XML) Property Coding
    }
}
