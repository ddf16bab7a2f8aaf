/*
 * Checks that the configuration classes read their XML files from the folder a
 * ConfigurationLocation names, fill in defaults and report unreadable files. Each test writes the
 * files into a fresh temporary folder and builds the classes on that location. It then calls
 * ReadConfigurationFile and checks the result, the loaded values and any dialog text that Dialogs
 * recorded.
 */
using System.IO;
using IcSolvatia.Addin.Configuration;
using Xunit;

namespace IcSolvatia.Tests
{
    public class ConfigurationTests
    {
        private static ConfigurationLocation NewLocation()
        {
            // A random name under the temp folder keeps each test's files apart from the others'.
            string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(folder);
            return new ConfigurationLocation { ConfigurationFolder = folder };
        }

        [Fact]
        public void SettingsWrittenByTheUserAreReadBack()
        {
            ConfigurationLocation location = NewLocation();
            string output = Directory.CreateDirectory(Path.Combine(location.ConfigurationFolder, "cam")).FullName;
            // The element names must match the property names the serializer expects; a list of
            // ints is written as repeated <int> elements.
            File.WriteAllText(Path.Combine(location.ConfigurationFolder, "IcSolvatiaConfiguration.xml"),
                "<IcSolvatiaConfiguration><IniOutputPath>" + output + "</IniOutputPath><FixToolSequensCode>SEQ</FixToolSequensCode>" +
                "<CreateSubfolders>true</CreateSubfolders><CalroniaCncIds><int>7</int><int>9</int></CalroniaCncIds>" +
                "<ShowSolvaTiaExportCADTools>false</ShowSolvaTiaExportCADTools><CADToolsWidth>321</CADToolsWidth></IcSolvatiaConfiguration>");
            File.WriteAllText(Path.Combine(location.ConfigurationFolder, "CadToolConfiguration.xml"),
                "<CadToolConfiguration><Color>Blue</Color><Transparency>20</Transparency><CadToolItems>" +
                "<CadToolItem><Code>D8</Code><Discription>Dowel 8</Discription></CadToolItem></CadToolItems></CadToolConfiguration>");

            var settings = new IcSolvatiaConfiguration(location);
            var tools = new CadToolConfiguration(location);
            // A message box opened during a read runs its own message loop, whose Idle events let
            // Dialogs record and close it. An empty Texts therefore shows that both reads passed
            // without showing one.
            using (var dialogs = new Dialogs())
            {
                Assert.True(settings.ReadConfigurationFile());
                Assert.True(tools.ReadConfigurationFile());
                Assert.Empty(dialogs.Texts);
            }

            Assert.Equal(output, settings.IniOutputPath);
            Assert.Equal("SEQ", settings.FixToolSequensCode);
            Assert.True(settings.CreateSubfolders);
            Assert.Equal(new[] { 7, 9 }, settings.CalroniaCncIds);
            Assert.False(settings.ShowSolvaTiaExportCADTools);
            Assert.Equal(321, settings.CADToolsWidth);
            Assert.Equal("Blue", tools.Color);
            // An item prints as its code, then " - ", then its Discription.
            Assert.Equal("D8 - Dowel 8", Assert.Single(tools.CadToolItems).ToString());
        }

        [Fact]
        public void AnEmptyToolListGetsTheAutoTool()
        {
            ConfigurationLocation location = NewLocation();
            // With no Color element and no items, the read fills in the single AUTO tool and the
            // default color Red.
            File.WriteAllText(Path.Combine(location.ConfigurationFolder, "CadToolConfiguration.xml"), "<CadToolConfiguration><CadToolItems /></CadToolConfiguration>");

            var tools = new CadToolConfiguration(location);
            Assert.True(tools.ReadConfigurationFile());
            Assert.Equal("AUTO - Auto tooling", Assert.Single(tools.CadToolItems).ToString());
            Assert.Equal("Red", tools.Color);
        }

        [Fact]
        public void MalformedFileIsReported()
        {
            ConfigurationLocation location = NewLocation();
            // The file stops inside an open element, so deserialising fails; ReadConfigurationFile
            // returns false and shows the error box.
            File.WriteAllText(Path.Combine(location.ConfigurationFolder, "IcSolvatiaConfiguration.xml"), "<IcSolvatiaConfiguration><IniOutputPath>");

            using (var dialogs = new Dialogs())
            {
                Assert.False(new IcSolvatiaConfiguration(location).ReadConfigurationFile());
                Assert.Contains("Error trying to read the configuration file", dialogs.All);
            }
        }
    }
}
