/*
 * Reads the license server address and port from a shared application-data file, writing a
 * loopback default file on first use. The address is held as an IPAddress and persisted through
 * its string form, XmlIPAddress. The port is held as text and parsed on demand, falling back to
 * 31337. ReadConfigurationFile returns true only when the file existed and both values were copied
 * into this instance; every failure is shown in a message box and returns false.
 */
using System;
using System.Net;
using System.Reflection;
using System.Windows.Forms;

using System.Globalization;
using System.IO;
using System.Security.Permissions;
using System.Xml.Serialization;

namespace IcSolvatia.Addin.Configuration
{
    [Serializable]
    public class LicenseServerConfiguration
    {
        private string m_AssemblyName = Assembly.GetExecutingAssembly().GetName().Name;

        [XmlIgnore]
        public System.Net.IPAddress IpAddress { get; set; }

        public string Port { get; set; }

        /// <summary>
        /// String form of IpAddress for XML, since IpAddress itself is excluded. The getter needs
        /// IpAddress set; when it is null, the getter throws NullReferenceException.
        /// </summary>
        public string XmlIPAddress
        {
            get
            {
                return IpAddress.ToString();
            }
            set
            {
                // Blank text clears the address. Other text must parse as an IP address, or
                // IPAddress.Parse throws FormatException.
                if (!string.IsNullOrWhiteSpace(value))
                    IpAddress = IPAddress.Parse(value);
                else
                    IpAddress = null;
            }
        }

        [XmlIgnore]
        public string LicenseServerAddress
        {
            get
            {
                return IpAddress.ToString();
            }
        }

        [XmlIgnore]
        public int LicenseServerPort
        {
            get
            {
                // TryParse sets port to 0 on failure, so the fallback is assigned again: "5000"
                // gives 5000, while "abc" or null gives 31337.
                int port = 31337;
                if (!int.TryParse(Port, out port))
                    port = 31337;
                return port;
            }
        }

        public LicenseServerConfiguration()
        {
        }

        public bool ReadConfigurationFile()
        {
            try
            {
                LicenseServerConfiguration licenseServerConfiguration = new LicenseServerConfiguration();

                var applicationData = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
                var configurationFile = string.Format("{0}\\CalroniaAddin\\{1}", applicationData, "LicenseConfig.config");

                // On first run, writes the loopback default file and returns false without filling
                // this instance, so IpAddress stays null until a later read succeeds.
                if (!File.Exists(configurationFile))
                {
                    licenseServerConfiguration.XmlIPAddress = "127.0.0.1";
                    licenseServerConfiguration.Port = "31337";
                    Serializer.Save(licenseServerConfiguration, configurationFile);
                    return false;
                }

                if (File.Exists(configurationFile))
                {
                    try
                    {
                        try
                        {
                            licenseServerConfiguration = Serializer.LoadReadOnly<LicenseServerConfiguration>(configurationFile);
                            // A blank address in the file leaves the loaded IpAddress null, so
                            // reading XmlIPAddress throws and the catch below returns false.
                            IpAddress = IPAddress.Parse(licenseServerConfiguration.XmlIPAddress);
                            Port = licenseServerConfiguration.Port;

                        }
                        catch (Exception exception)
                        {
                            licenseServerConfiguration = null;

                            MessageBox.Show(
                                string.Format(CultureInfo.CurrentCulture,
                                "Error trying to read the license configuration\n\n{0}]", exception.Message),
                                ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                            return false;
                        }
                    }
                    catch (NullReferenceException exception)
                    {
                        MessageBox.Show(
                            string.Format(CultureInfo.CurrentCulture,
                            "Error trying to read the license configuration file [{0}\n\n{1}]", configurationFile, exception.Message),
                            ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return false;
                    }
                }
                else
                {
                    MessageBox.Show(
                        string.Format(CultureInfo.CurrentCulture,
                        "Cannot find license configuration file [{0}]", configurationFile),
                        ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }

                return true;
            }
            catch (Exception exception)
            {
                MessageBox.Show(
                    string.Format(CultureInfo.CurrentCulture,
                    "Error trying to read the license configuration\n\n{0}]", exception.Message),
                    ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
        }
    }
}
