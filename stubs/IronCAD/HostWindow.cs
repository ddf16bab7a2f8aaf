// Stand-in for the IronCAD host's window (a CAD system, not rebuilt): opens and saves a scene file,
// shows the scene tree (Ctrl+click selects several elements) and the selected element's values,
// the ribbon commands the add-ins made, and a catalogue whose items are dropped onto the selected
// part's chosen face or edge (or an empty point); double-click and regenerate go to the add-on a
// shape names, and hovering a shape shows what its extension object draws.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using interop.ICApiIronCAD;
using IronCADCOMInterop;

namespace IronCAD
{
    public class HostWindow : Form
    {
        private readonly App m_App;
        private readonly ToolStrip m_Ribbon = new ToolStrip { Dock = DockStyle.Top };
        private readonly TreeView m_Tree = new TreeView { Dock = DockStyle.Left, Width = 320, HideSelection = false };
        private readonly TextBox m_Details = new TextBox { Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Font = new Font(FontFamily.GenericMonospace, 9) };
        private readonly Dictionary<CommandHandler, ToolStripItem> m_Items = new Dictionary<CommandHandler, ToolStripItem>();
        private readonly Timer m_UpdateTimer = new Timer { Interval = 300 };
        private readonly ToolStrip m_Catalogue = new ToolStrip { Dock = DockStyle.Top };
        private readonly ToolStripComboBox m_DropOn = new ToolStripComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 120 };
        private readonly TextBox m_Hover = new TextBox { Dock = DockStyle.Bottom, Height = 90, Multiline = true, ReadOnly = true };

        /// <summary>The catalogue: caption, ProgId and the method the host calls on a drop.</summary>
        public static readonly string[][] CatalogueItems =
        {
            new[] { "Panel", "IxnoVio.Pannello", "OnDragDropCreatePanel" },
            new[] { "Generic panel", "IxnoVio.Generic", "OnDragDropCreateGenericPanel" },
            new[] { "Curved panel", "IxnoVio.Curved", "OnDragDropCreateCurvedPanel" },
            new[] { "Cover", "IxnoVio.Pannello", "OnDragDropApplyCover" },
            new[] { "Border", "IxnoVio.Pannello", "OnDragDropApplyBorder" },
            new[] { "Material to selection", "IxnoVio.Pannello", "OnDragDropChangeMaterialToSelection" },
            new[] { "Material library", "IxnoVio.Pannello", "OnDragDropOpenMaterialDefinition" },
        };

        public HostWindow(App app)
        {
            m_App = app;
            Text = "IronCAD";
            Size = new Size(1260, 760);
            MenuStrip menu = new MenuStrip { Dock = DockStyle.Top };
            ToolStripMenuItem file = new ToolStripMenuItem("File");
            file.DropDownItems.Add("Open...", null, (s, e) => OpenScene());
            file.DropDownItems.Add("Save as...", null, (s, e) => SaveScene());
            menu.Items.Add(file);
            menu.Items.Add("Regenerate", null, (s, e) => Regenerate());
            m_Catalogue.Items.Add(new ToolStripLabel("Catalogue, drop on:"));
            m_DropOn.Items.Add("point 0,0,0");
            m_DropOn.Items.AddRange(Enumerable.Range(1, 6).Select(f => (object)("face " + f)).ToArray());
            m_DropOn.Items.AddRange(Enumerable.Range(201, 12).Select(f => (object)("edge " + f)).ToArray());
            m_DropOn.SelectedIndex = 0;
            m_Catalogue.Items.Add(m_DropOn);
            foreach (string[] item in CatalogueItems)
            {
                m_Catalogue.Items.Add(new ToolStripButton(item[0], null, (s, e) => Drop(item[1], item[2])));
            }

            Controls.Add(m_Details);
            Controls.Add(m_Hover);
            Controls.Add(new Splitter { Dock = DockStyle.Left });
            Controls.Add(m_Tree);
            Controls.Add(m_Catalogue);
            Controls.Add(m_Ribbon);
            Controls.Add(menu);
            MainMenuStrip = menu;
            m_Tree.NodeMouseClick += (s, e) => Select((Element)e.Node.Tag, ModifierKeys.HasFlag(Keys.Control));
            m_Tree.NodeMouseClick += (s, e) => m_App.Scene.Selection.Pick((Element)e.Node.Tag, (string)m_DropOn.SelectedItem, ModifierKeys.HasFlag(Keys.Control));
            m_Tree.NodeMouseDoubleClick += (s, e) => Run(() => AddOnShape((Element)e.Node.Tag)?.Raise(EyeBehaviorComponentVariables.triDoubleClickEvent, "DblClick", AddOnShape((Element)e.Node.Tag), 0L, 0L));
            m_Tree.NodeMouseHover += (s, e) => Hover((Element)e.Node.Tag);
            m_UpdateTimer.Tick += (s, e) => UpdateCommands();
            HandleCreated += (s, e) => m_App.MainFrame.HWND = Handle.ToInt64();
            FormClosed += (s, e) => m_App.UnloadAddIns();
            Watch(m_App.Scene);
            m_UpdateTimer.Start();
        }

        /// <summary>Shows the commands the add-ins put on the ribbon.</summary>
        public void ShowCommands()
        {
            m_Ribbon.Items.Clear();
            m_Items.Clear();
            foreach (CommandHandler command in m_App.Commands)
            {
                ToolStripItem item;
                if (command.ComboBox != null)
                {
                    ToolStripComboBox combo = new ToolStripComboBox(command.Name) { DropDownStyle = ComboBoxStyle.DropDownList, Width = command.ComboBox.Width };
                    combo.SelectedIndexChanged += (s, e) =>
                    {
                        if (combo.SelectedIndex >= 0 && combo.SelectedIndex != command.ComboBox.CurSel)
                        {
                            command.SelectItem(combo.SelectedIndex);
                        }
                    };
                    item = combo;
                }
                else
                {
                    item = new ToolStripButton(command.Caption, null, (s, e) => command.Click(), command.Name);
                }

                m_Items[command] = item;
                m_Ribbon.Items.Add(item);
            }

            UpdateCommands();
        }

        /// <summary>Asks every command for its state, as the host does while idle.</summary>
        public void UpdateCommands()
        {
            foreach (KeyValuePair<CommandHandler, ToolStripItem> pair in m_Items)
            {
                pair.Key.Update();
                pair.Value.Enabled = pair.Key.Enabled;
                if (pair.Value is ToolStripComboBox combo && !combo.Items.Cast<string>().SequenceEqual(pair.Key.ComboBox.Items))
                {
                    combo.Items.Clear();
                    combo.Items.AddRange(pair.Key.ComboBox.Items.ToArray());
                    combo.SelectedIndex = pair.Key.ComboBox.CurSel;
                }
            }
        }

        /// <summary>Drops a catalogue item: creates its class by ProgId and calls its drop method with the hook.</summary>
        private void Drop(string progId, string method)
        {
            Element part = m_App.Scene.Selection.Selected.LastOrDefault(e => e.Type == eZElementType.Z_ELEMENT_PART);
            string[] target = ((string)m_DropOn.SelectedItem).Split(' ');
            DropHook hook = part == null || target[0] == "point" ? new DropHook(m_App, 0, 0, 0) : new DropHook(m_App, part, int.Parse(target[1]));
            Run(() =>
            {
                object addOn = App.CreateObject(progId);
                addOn.GetType().GetMethod(method).Invoke(addOn, new object[] { hook });
            });
        }

        /// <summary>The shape itself or the nearest parent whose AddOn component names a class.</summary>
        private static Element AddOnShape(Element element)
        {
            while (element != null && element.Components(EyeShapeComponentTypes.triAddOn).Count == 0) element = element.Parent;
            return element;
        }

        /// <summary>Regenerates the selected shapes (all when none is selected), calling their add-ons' Update.</summary>
        private void Regenerate()
        {
            List<Element> shapes = m_App.Scene.Selection.Selected.Count > 0 ? m_App.Scene.Selection.Selected.ToList() : m_App.Scene.Root.Descendants().ToList();
            Run(() =>
            {
                foreach (Element shape in shapes.Select(AddOnShape).Where(e => e != null).Distinct())
                {
                    if (!shape.Raise(EyeBehaviorComponentVariables.triUpdateEvent, "Update", shape)) shape.Update();
                }
            });
        }

        /// <summary>Shows what the element's extension objects draw while it is hovered.</summary>
        private void Hover(Element element)
        {
            Renderer renderer = new Renderer();
            foreach (IZEDORenderCallback callback in element.Extensions.Values.OfType<IZEDORenderCallback>())
            {
                bool ignored = false;
                callback.OnHotDraw(element, renderer, ref ignored);
            }

            m_Hover.Text = element.Name + ": " + string.Join("  ", renderer.Texts);
        }

        private void Run(Action action)
        {
            try
            {
                action();
            }
            catch (Exception e)
            {
                MessageBox.Show(this, (e.InnerException ?? e).Message, "IronCAD", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            ShowScene();
        }

        private void Watch(SceneDoc doc)
        {
            doc.Updated += () => { if (IsHandleCreated) BeginInvoke((Action)ShowScene); };
            ShowScene();
        }

        private void OpenScene()
        {
            using (OpenFileDialog dialog = new OpenFileDialog { Filter = "Scene (*.xml)|*.xml" })
            {
                if (dialog.ShowDialog(this) == DialogResult.OK)
                {
                    m_App.ActiveDoc = SceneFile.Load(dialog.FileName);
                    Watch(m_App.Scene);
                }
            }
        }

        private void SaveScene()
        {
            using (SaveFileDialog dialog = new SaveFileDialog { Filter = "Scene (*.xml)|*.xml", FileName = m_App.Scene.Name })
            {
                if (dialog.ShowDialog(this) == DialogResult.OK)
                {
                    SceneFile.Save(m_App.Scene, dialog.FileName);
                }
            }
        }

        private void ShowScene()
        {
            Text = "IronCAD - " + m_App.Scene.Name;
            m_Tree.BeginUpdate();
            m_Tree.Nodes.Clear();
            foreach (Element element in m_App.Scene.Root.Children)
            {
                m_Tree.Nodes.Add(Node(element));
            }

            m_Tree.ExpandAll();
            m_Tree.EndUpdate();
            ShowSelection();
        }

        private TreeNode Node(Element element)
        {
            TreeNode node = new TreeNode(element.Name + "  [" + element.Type.ToString().Replace("Z_ELEMENT_", string.Empty) + "]") { Tag = element };
            node.Nodes.AddRange(element.Children.Select(Node).ToArray());
            if (element.Suppressed) node.ForeColor = Color.Gray;
            return node;
        }

        private void Select(Element element, bool add)
        {
            List<Element> selected = m_App.Scene.Selection.Selected;
            if (!add)
            {
                selected.Clear();
            }

            if (!selected.Remove(element))
            {
                selected.Add(element);
            }

            ShowSelection();
        }

        private void ShowSelection()
        {
            List<Element> selected = m_App.Scene.Selection.Selected;
            foreach (TreeNode node in All(m_Tree.Nodes))
            {
                node.BackColor = selected.Contains(node.Tag) ? SystemColors.Highlight : m_Tree.BackColor;
            }

            StringBuilder text = new StringBuilder();
            foreach (Element element in selected)
            {
                text.AppendLine(element.Name + " (id " + element.Id + ")");
                text.AppendLine("  Type: " + element.Type + (element.Type == eZElementType.Z_ELEMENT_FEATURE_EXTRUDE ? " " + element.OperationType : string.Empty));
                text.AppendLine("  State: " + (element.Suppressed ? "suppressed" : "active"));
                text.AppendLine("  Size: " + string.Join(" x ", element.BodySize.Select(v => (v * 1000).ToString("0.###"))) + " mm, material " + element.Material);
                text.AppendLine("  BOM: " + element.BOMPartNumber + " / " + element.BOMDescription);
                if (element.Type == eZElementType.Z_ELEMENT_PATTERN)
                {
                    text.AppendLine("  Pattern: " + element.GetNumber(eZPatternParamType.Z_PPT_LINEAR_NUMBER) + " x " + (element.GetDistance(eZPatternParamType.Z_PPT_LINEAR_DISTANCE) * 1000).ToString("0.###") + " mm");
                }

                foreach (KeyValuePair<string, object> property in element.Properties.Items)
                {
                    text.AppendLine("  " + property.Key + " = " + property.Value);
                }

                foreach (KeyValuePair<string, AttributeSet> set in element.Attributes.Sets)
                {
                    text.AppendLine("  [" + set.Key + "] " + string.Join("; ", set.Value.Items.Select(item => item.Key + "=" + item.Value)));
                }

                text.AppendLine();
            }

            m_Details.Text = text.ToString();
        }

        private static IEnumerable<TreeNode> All(TreeNodeCollection nodes) =>
            nodes.Cast<TreeNode>().SelectMany(node => new[] { node }.Concat(All(node.Nodes)));
    }
}
