/*
 * Records which folder holds the add-in's configuration files, and keeps that record in
 * ConfigurationLocation.xml under the common application data folder. ReadConfigurationFile writes
 * a default file if none exists, loads it and writes it back. It then checks that the stored
 * folder exists and, when it does not, asks the user for a folder through a dialog. The location
 * file path is fixed in the constructor, so it stays in the default folder even when
 * ConfigurationFolder points elsewhere; CadToolConfiguration reads its own file from
 * ConfigurationFolder.
 */
using System;
using System.Windows.Forms;

namespace IcSolvatia.Addin.Configuration
{

    public class ConfigurationLocation
    {
        private string m_ConfigurationFolder;


        #region public
        public string ConfigurationFolder
        {
            get { return m_ConfigurationFolder; }
            set { m_ConfigurationFolder = value; }
        }

        private string m_configFile;

        /// <summary>
        /// Both paths are built from CommonApplicationData with the same fixed subfolder;
        /// ConfigurationFolder keeps a trailing backslash, which Path.Combine in
        /// CadToolConfiguration accepts.
        /// </summary>
        public ConfigurationLocation()
        {
            string commenPath = Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData);
            m_ConfigurationFolder = string.Format("{0}\\CalroniaAddIn\\IcSolvatia\\", commenPath);
            m_configFile = string.Format("{0}\\CalroniaAddIn\\IcSolvatia\\{1}", commenPath, "ConfigurationLocation.xml");
        }
        /// <summary>
        /// Writes the file with no read-only check, and returns false after a message box if the
        /// write throws.
        /// </summary>
        public bool SaveConfigurationFile()
        {
            try
            {
                Serializer.Save(this, m_configFile);
                SetConfiguration(this);
                return true;
            }
            catch (Exception ex)
            {
                MessageBox.Show(string.Format(System.Globalization.CultureInfo.CurrentCulture, "Error trying to save the configuration file [{0}\n\n{1}]", m_configFile, ex.Message), ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return false;
        }
        public bool ReadConfigurationFile()
        {

            try
            {
                ConfigurationLocation configurationLocation = new ConfigurationLocation();

                // A missing file is created from the defaults so the load below has something to
                // read.
                if (System.IO.File.Exists(m_configFile) == false)
                {
                    Serializer.Save(configurationLocation, m_configFile);
                }

                if (System.IO.File.Exists(m_configFile))
                {
                    try
                    {
                        try
                        {
                            // The loaded object is written straight back and copied into this
                            // instance before the folder check, so ConfigurationFolder is set even
                            // if validation then changes it.
                            configurationLocation = Serializer.Load<ConfigurationLocation>(m_configFile);
                            Serializer.Save(configurationLocation, m_configFile);
                            SetConfiguration(configurationLocation);
                            ValidateConfiguration(configurationLocation);
                            return true;
                        }
                        catch (Exception ex)
                        {
                            configurationLocation = null;
                            MessageBox.Show(string.Format(System.Globalization.CultureInfo.CurrentCulture, "Error trying to read the configuration file [{0}\n\n{1}]", m_configFile, ex.Message), ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }
                    catch (NullReferenceException ex)
                    {
                        MessageBox.Show(string.Format(System.Globalization.CultureInfo.CurrentCulture, "Error trying to read the configuration file [{0}\n\n{1}]", m_configFile, ex.Message), ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                else
                {
                    MessageBox.Show(string.Format(System.Globalization.CultureInfo.CurrentCulture, "Cannot find the configuration file [{0}]", m_configFile), ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(string.Format(System.Globalization.CultureInfo.CurrentCulture, "Error trying to read the configuration\n\n{0}]", ex.Message), ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return false;
        }
        /// <summary>
        /// When the stored folder is missing, the dialog's result is put into both this instance
        /// and the loaded object. Only a non-empty result naming an existing folder is saved;
        /// otherwise the value stays in memory only, and ReadConfigurationFile still returns true.
        /// </summary>
        private void ValidateConfiguration(ConfigurationLocation configuration)
        {
            if (!System.IO.Directory.Exists(configuration.ConfigurationFolder))
            {
                ConfigurationFolder = configuration.ConfigurationFolder = Utilities.FolderDialogBrowser("Select folder for configuration location.");
                if (!string.IsNullOrEmpty(configuration.ConfigurationFolder) && System.IO.Directory.Exists(configuration.ConfigurationFolder))
                {
                    SaveConfigurationFile();
                }
            }
        }

        #endregion public

        #region Configuration

        private void SetConfiguration(ConfigurationLocation configurationLocation)
        {
            ConfigurationFolder = configurationLocation.ConfigurationFolder;

        }

        #endregion Configuration   

    }
}
