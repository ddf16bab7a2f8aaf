/*
 * Drives the add-in through its ribbon commands on the sample scene and checks what a user would
 * see: command state, renamed or suppressed elements, pattern parameters, written CAM files and
 * dialog texts. Each test builds its own Host, which loads the add-in against a fresh
 * configuration and output folder. The tests select elements by name and click commands. Disposing
 * the Host unloads the add-in and restores the location file.
 */
using System.IO;
using System.Linq;
using interop.ICApiIronCAD;
using IronCAD;
using Xunit;

namespace IcSolvatia.Tests
{
    public class AddInTests
    {
        [Fact]
        public void StartMakesTheCommandsAndEnablesThem()
        {
            using (var host = new Host())
            {
                // Assert.Equal compares the sequences position by position, so this list is also
                // the order in which the add-in creates its commands.
                Assert.Equal(new[] { "PanelManager", "ConvertToPanel", "Library", "ApplyDrill", "RemoveDrill", "UpdatePatterns", "CamExport", "HWDrill", "CadTool" },
                    host.App.Commands.Select(c => c.Name));
                // Update runs first so that Enabled reflects the update handler; the command name
                // serves as the failure message.
                Assert.All(host.App.Commands, c => { c.Update(); Assert.True(c.Enabled, c.Name); });
            }
        }

        [Fact]
        public void PatternUpdateNeedsHostVersion24()
        {
            // Version "23" puts ApplicationVersion below the default "24": the pattern update
            // turns off while CAM export stays on.
            using (var host = new Host("23"))
            {
                Assert.False(host.Command("UpdatePatterns").Enabled);
                Assert.True(host.Command("CamExport").Enabled);
            }
        }

        [Fact]
        public void PatternsTakeCountAndSpacingFromThePanelSize()
        {
            using (var host = new Host())
            {
                host.Click("UpdatePatterns", "Left side");
                IZPattern pattern = host.Element("_L/32/#5C/37");
                // Seven holes leave six gaps over 0.72 - 0.037 = 0.683, so each spacing is 0.683 /
                // 6 ≈ 0.1138333, checked to 9 decimal places.
                Assert.Equal(7, pattern.GetNumber(eZPatternParamType.Z_PPT_LINEAR_NUMBER));
                Assert.Equal((0.72 - 0.037) / 6, pattern.GetDistance(eZPatternParamType.Z_PPT_LINEAR_DISTANCE), 9);
                Assert.True(host.Element("Shelf hole").Suppressed);

                host.Click("UpdatePatterns", "Shelf");
                Assert.Contains("_W/32/X/37 on Shelf", host.Dialogs.All);
                Assert.Equal(2, host.Element("_W/32/X/37").GetNumber(eZPatternParamType.Z_PPT_LINEAR_NUMBER));
            }
        }

        [Fact]
        public void CamExportWritesOneIniPerCncPart()
        {
            using (var host = new Host())
            {
                host.Click("CamExport", "Left side", "Shelf", "Door");
                string[] files = Directory.GetFiles(host.Output, "*.ini", SearchOption.AllDirectories);
                // TrimEnd drops any trailing '.', 'i', 'n' and digits, so "Cabinet_Shelf_12.ini"
                // becomes "Cabinet_Shelf_". The Door gets no file, which leaves two names, sorted
                // for a stable comparison.
                Assert.Equal(new[] { "Cabinet_Left_side_", "Cabinet_Shelf_" }, files.Select(f => Path.GetFileName(f).TrimEnd(".ini0123456789".ToCharArray())).OrderBy(f => f));
                string side = File.ReadAllText(files.First(f => f.Contains("Left_side")));
                Assert.Contains("Length=720", side);
                Assert.Contains("Material=Chipboard", side);
                Assert.Contains("Length=564", File.ReadAllText(files.First(f => f.Contains("Shelf"))));
                Assert.Contains("Export CAM completed successfully: 2 file(s)", host.Dialogs.All);
            }
        }

        [Fact]
        public void CamExportTagsTheEdgeCodeWithTheFixedToolSequence()
        {
            using (var host = new Host())
            {
                // The "|FIX_01" suffix on the hinge name is what the export turns into the "_FIX"
                // ending of the EDGES code; Single then demands exactly one ini file.
                host.Element("Hinge").Name = "Hinge|FIX_01";
                host.Click("CamExport", "Left side");
                string ini = File.ReadAllText(Directory.GetFiles(host.Output, "*.ini", SearchOption.AllDirectories).Single());
                Assert.Matches(@"OKE_IDCODE=\(EDGES:[^\r\n]*_FIX\)", ini);
            }
        }

        [Fact]
        public void CamExportOfAnEmptySceneIsAnError()
        {
            using (var host = new Host())
            {
                // With the root emptied there is no Cabinet set to find, so the click ends in the
                // error message instead of a file.
                host.App.Scene.Root.Children.Clear();
                host.Click("CamExport");
                Assert.Contains("Please select one Cabinet set", host.Dialogs.All);
            }
        }

        [Fact]
        public void HWDrillRenamesAndSuppressesTheSelectedExtrudes()
        {
            using (var host = new Host())
            {
                host.Click("HWDrill", "Hinge");
                // The hinge is found by suffix because the command changed its name, and
                // Host.Element only matches exact names.
                Element hinge = host.App.Scene.Root.Descendants().Single(e => e.Name.EndsWith("Hinge"));
                Assert.Equal("HWDrill Hinge", hinge.Name);
                Assert.True(hinge.Suppressed);

                host.Click("HWDrill", "Door");
                Assert.Contains("Please select a HW Drilling feature.", host.Dialogs.All);
            }
        }

        [Fact]
        public void CadToolComboTagsTheSelectedFeatures()
        {
            using (var host = new Host())
            {
                CommandHandler combo = host.Command("CadTool");
                // Each item shows its index in two digits, then the tool's code and description.
                Assert.Equal("[02] D35 - Hinge drill 35 mm", combo.ComboBox.Items[2]);
                host.App.Scene.Selection.Selected.Add(host.Element("Hinge"));
                // Choosing item 2 appends "|D35" to the selected name; choosing item 0 puts the
                // plain name back.
                combo.SelectItem(2);
                Assert.Equal("Hinge|D35", host.App.Scene.Selection.Selected[0].Name);
                combo.SelectItem(0);
                Assert.Equal("Hinge", host.App.Scene.Selection.Selected[0].Name);
            }
        }
    }
}
