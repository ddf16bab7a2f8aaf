/*
 * Tests that drive the add-in's commands by name through a disposable Host, optionally with scene
 * parts selected, then check the dialog names and texts recorded in host.Dialogs and the resulting
 * element attributes and children. Each test owns its own Host in a using block, so no scene or
 * dialog state carries between tests.
 */
using System.Linq;
using System.Windows.Forms;
using IronCAD;
using Xunit;

namespace IcSolvatia.Tests
{
    /// <summary>The commands that reach the panel classes through OKEQuery, on the sample scene's panel "Back".</summary>
    public class PanelLibraryTests
    {
        [Fact]
        public void PanelManagerOpensTheDialogOfTheOneSelectedPanel()
        {
            using (var host = new Host())
            {
                host.Click("PanelManager", "Back");
                Assert.Contains("dlgPanel", host.Dialogs.All);

                // Clearing the recorded texts keeps the dialog seen by the first click from
                // satisfying the checks on the second click.
                host.Dialogs.Texts.Clear();
                host.Click("PanelManager", "Back", "Door");
                Assert.Contains("Please select one Engineered Panel", host.Dialogs.All);
                Assert.DoesNotContain("dlgPanel", host.Dialogs.All);
            }
        }

        [Fact]
        public void ConvertToPanelMakesThePartAGenericPanel()
        {
            using (var host = new Host())
            {
                // Single throws unless the dialog holds exactly one control named btnOk, so a
                // renamed or duplicated button fails the test here.
                host.Dialogs.Answer = form => ((Button)form.Controls.Find("btnOk", true).Single()).PerformClick();
                host.Click("ConvertToPanel", "Door");
                Assert.Contains("dlgGeneric", host.Dialogs.All);
                Assert.NotNull(host.Element("Door").Attributes.GetAttributeSet("GARDENIAPanelloGeneric"));
                Assert.NotEqual("", host.Element("Door").BOMPartNumber);

                host.Dialogs.Texts.Clear();
                // Closing without OK lets the test confirm which dialog PanelManager chooses
                // without changing the part again.
                host.Dialogs.Answer = form => form.Close();
                host.Click("PanelManager", "Door");
                Assert.Contains("dlgGeneric", host.Dialogs.All);
            }
        }

        [Fact]
        public void LibraryOpensTheMaterialLibrary()
        {
            using (var host = new Host())
            {
                host.Click("Library");
                // Single also fails when no materials form, or more than one, is open.
                Form library = Application.OpenForms.Cast<Form>().Single(f => f.GetType().Name == "dlgMaterials");
                library.Close();
            }
        }

        [Fact]
        public void DrillHolesAreAppliedThenRemoved()
        {
            using (var host = new Host())
            {
                host.Click("ApplyDrill", "Back");
                Assert.Single(host.Element("Back").Children, c => c.Name == "Drill hole");

                host.Click("RemoveDrill", "Back");
                Assert.DoesNotContain(host.Element("Back").Children, c => c.Name == "Drill hole");
                Assert.Contains("Remove Drill operation completed successfully!", host.Dialogs.All);

                // With nothing selected the top-level parts are not drilled; the query drills the panels.
                host.Click("ApplyDrill");
                Assert.DoesNotContain(host.Element("Door").Children, c => c.Name == "Drill hole");
                // Back carries exactly one hole, because the earlier hole was removed before this
                // click.
                Assert.Single(host.Element("Back").Children, c => c.Name == "Drill hole");
            }
        }
    }
}
