// Stand-in for the IronCAD host's window (a CAD system, not rebuilt): opens and saves a scene file,
// shows the scene tree (Ctrl+click selects several elements) and the selected element's values,
// and the ribbon commands the add-ins made.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using interop.ICApiIronCAD;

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
            Controls.Add(m_Details);
            Controls.Add(new Splitter { Dock = DockStyle.Left });
            Controls.Add(m_Tree);
            Controls.Add(m_Ribbon);
            Controls.Add(menu);
            MainMenuStrip = menu;
            m_Tree.NodeMouseClick += (s, e) => Select((Element)e.Node.Tag, ModifierKeys.HasFlag(Keys.Control));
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

                text.AppendLine();
            }

            m_Details.Text = text.ToString();
        }

        private static IEnumerable<TreeNode> All(TreeNodeCollection nodes) =>
            nodes.Cast<TreeNode>().SelectMany(node => new[] { node }.Concat(All(node.Nodes)));
    }
}
