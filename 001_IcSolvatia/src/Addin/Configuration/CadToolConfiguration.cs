/*
 * Keeps the tool display colour, transparency and list of CAD tool items in
 * CadToolConfiguration.xml, inside the folder named by a ConfigurationLocation, and reads and
 * writes it through Serializer. ReadConfigurationFile first writes a default file when none
 * exists. It then loads the file, rewrites it when writable and copies the loaded values into this
 * instance with SetConfiguration. Finally it passes them through ValidateConfiguration, which
 * fills gaps with defaults and saves again. Errors end in an error message box and a false return
 * rather than an exception.
 */
using IcSolvatia.Addin.Custom;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Windows.Forms;


namespace IcSolvatia.Addin.Configuration
{
    [Serializable()]
    public class CadToolConfiguration
    {
        private ConfigurationLocation m_ConfigurationLocation;
        private FileInfo m_ConfigurationFile;

        /// <summary>
        /// Sets the defaults Red, 50 and an empty tool list; ReadConfigurationFile uses such an
        /// instance as the default file content. This constructor leaves the file path unset, so
        /// Save and Read need an instance made with the other constructor.
        /// </summary>
        public CadToolConfiguration()
        {
            m_Color = "Red";
            m_Transparency = "50";
            m_CadToolItems = new List<CadToolItem>();
        }
        /// <summary>
        /// Fixes the file path to CadToolConfiguration.xml in the location's folder; Color,
        /// Transparency and CadToolItems stay null until ReadConfigurationFile copies values in.
        /// </summary>
        public CadToolConfiguration(ConfigurationLocation configurationLocation)
        {
            m_ConfigurationLocation = configurationLocation;
            m_ConfigurationFile = new FileInfo(Path.Combine(configurationLocation.ConfigurationFolder, "CadToolConfiguration.xml"));
        }

        #region Public

        public string Color
        {
            get { return m_Color; }
            set { m_Color = value; }
        }
        public string Transparency
        {
            get { return m_Transparency; }
            set { m_Transparency = value; }
        }
        public List<CadToolItem> CadToolItems
        {
            get { return m_CadToolItems; }
            set { m_CadToolItems = value; }
        }

        /// <summary>
        /// Writes this instance only when the file is not marked read-only; a read-only file is
        /// left untouched and the method still returns true. Any exception from the write is shown
        /// in a message box and gives false.
        /// </summary>
        public bool SaveConfigurationFile()
        {
            try
            {
                System.IO.FileInfo configFile = new System.IO.FileInfo(m_ConfigurationFile.FullName);
                if (configFile.IsReadOnly == false)
                {
                    Serializer.Save(this, m_ConfigurationFile.FullName);
                    SetConfiguration(this);
                }
                return true;
            }
            catch (Exception ex)
            {
                MessageBox.Show(string.Format(CultureInfo.CurrentCulture, "Error trying to save the configuration file [{0}\n\n{1}]", m_ConfigurationFile.FullName, ex.Message), ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return false;
        }
        public bool ReadConfigurationFile()
        {
            try
            {
                CadToolConfiguration cadToolConfiguration = new CadToolConfiguration();

                // A missing file is first filled with the defaults; when it is writable, the
                // defaults are validated, copied into this instance and saved once more before the
                // load below reads them back.
                if (File.Exists(m_ConfigurationFile.FullName) == false)
                {
                    Serializer.Save(cadToolConfiguration, m_ConfigurationFile.FullName);
                    System.IO.FileInfo configFile = new System.IO.FileInfo(m_ConfigurationFile.FullName);
                    if (configFile.IsReadOnly == false)
                    {
                        ValidateConfiguration(cadToolConfiguration);
                        SetConfiguration(cadToolConfiguration);
                        SaveConfigurationFile();
                    }
                }

                if (File.Exists(m_ConfigurationFile.FullName))
                {
                    try
                    {
                        try
                        {
                            // The loaded object replaces the default instance, and it is written
                            // back when the file allows it, so the file on disk is rewritten from
                            // the loaded object.
                            cadToolConfiguration = Serializer.Load<CadToolConfiguration>(m_ConfigurationFile.FullName);
                            System.IO.FileInfo configFile = new System.IO.FileInfo(m_ConfigurationFile.FullName);
                            if (configFile.IsReadOnly == false)
                            {
                                Serializer.Save(cadToolConfiguration, m_ConfigurationFile.FullName);
                            }
                            // SetConfiguration copies before validation and ValidateConfiguration
                            // copies again after filling defaults, so this instance ends with the
                            // repaired values.
                            SetConfiguration(cadToolConfiguration);
                            ValidateConfiguration(cadToolConfiguration);
                            return true;
                        }
                        catch (Exception ex)
                        {
                            cadToolConfiguration = null;
                            MessageBox.Show(string.Format(CultureInfo.CurrentCulture, "Error trying to read the configuration file [{0}\n\n{1}]", m_ConfigurationFile.FullName, ex.Message), ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }
                    catch (NullReferenceException ex)
                    {
                        MessageBox.Show(string.Format(CultureInfo.CurrentCulture, "Error trying to read the configuration file [{0}\n\n{1}]", m_ConfigurationFile.FullName, ex.Message), ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                else
                {
                    MessageBox.Show(string.Format(CultureInfo.CurrentCulture, "Cannot find the configuration file [{0}]", m_ConfigurationFile.FullName), ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(string.Format(CultureInfo.CurrentCulture, "Error trying to read the configuration\n\n{0}]", ex.Message), ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return false;
        }
        /// <summary>
        /// A null or empty tool list is replaced by a list holding the single AUTO item, and an
        /// empty Color or Transparency falls back to Red or 50. The result is copied into this
        /// instance and saved, so a file that only lacked values is written back too.
        /// </summary>
        private void ValidateConfiguration(CadToolConfiguration cadToolConfiguration)
        {
            if (cadToolConfiguration.CadToolItems == null || ((cadToolConfiguration.CadToolItems != null) && (cadToolConfiguration.CadToolItems.Count == 0)))
            {
                cadToolConfiguration.CadToolItems = new List<CadToolItem>();
                CadToolItem cadToolItem = new CadToolItem("AUTO", "Auto tooling");
                cadToolConfiguration.CadToolItems.Add(cadToolItem);
            }
            if (string.IsNullOrEmpty(cadToolConfiguration.Color))
            {
                cadToolConfiguration.Color = "Red";
            }
            if (string.IsNullOrEmpty(cadToolConfiguration.Transparency))
            {
                cadToolConfiguration.Transparency = "50";
            }
            SetConfiguration(cadToolConfiguration);
            SaveConfigurationFile();
        }

        #endregion Public

        #region Configuration

        /// <summary>
        /// Copies the three values by reference; the tool list object is shared with the source,
        /// not duplicated.
        /// </summary>
        private void SetConfiguration(CadToolConfiguration cadToolConfiguration)
        {
            m_CadToolItems = cadToolConfiguration.CadToolItems;
            m_Color = cadToolConfiguration.Color;
            m_Transparency = cadToolConfiguration.Transparency;
           
        }
        
        #endregion Configuration

        string m_Color;
        string m_Transparency;
        List<CadToolItem> m_CadToolItems;
    }
}
