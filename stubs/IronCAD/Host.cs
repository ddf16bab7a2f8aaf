// Stand-in for the IronCAD host's application side (a CAD system, not rebuilt): the application
// object, the add-in site, ribbon bars with their command handlers and combo boxes, and the
// creation of add-in classes by ProgId (no COM here: the class whose ProgId or full name fits).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using interop.ICApiIronCAD;

namespace IronCAD
{
    public class CommandHandler : ZCommandHandler
    {
        public CommandHandler(string name, string caption)
        {
            Name = name;
            Caption = caption;
        }

        public event _IZCommandEvents_OnClickEventHandler OnClick;
        public event _IZCommandEvents_OnUpdateEventHandler OnUpdate;
        public event _IZCommandEvents_OnComboBoxSelectItemEventHandler OnComboBoxSelectItem;

        public string Name { get; }
        public string Caption { get; }
        public bool Enabled { get; set; } = true;
        public object ControlDescriptor => this;
        public RibbonComboBox ComboBox { get; set; }

        public void Click() => OnClick?.Invoke();
        public void Update() => OnUpdate?.Invoke();

        public void SelectItem(int pos)
        {
            ComboBox.CurSel = pos;
            OnComboBoxSelectItem?.Invoke(pos, ComboBox.Items[pos], out bool _);
        }
    }

    public class RibbonComboBox : IZRibbonComboBox
    {
        public readonly List<string> Items = new List<string>();

        public RibbonComboBox(int width)
        {
            Width = width;
        }

        public int Width { get; }
        public int CurSel { get; set; } = -1;
        public int Count => Items.Count;

        public void InsertItem(int pos, string bstrItem) => Items.Insert(Math.Min(pos, Items.Count), bstrItem);
    }

    public class RibbonBar : IZRibbonBar
    {
        public readonly List<CommandHandler> Commands = new List<CommandHandler>();

        public RibbonBar(string name)
        {
            Name = name;
        }

        public string Name { get; }

        public void AddButton2(object pControlDescriptor, bool vbLargeIcon) => Commands.Add((CommandHandler)pControlDescriptor);

        public IZRibbonComboBox AddComboBox(object pControlDescriptor, int nWidth)
        {
            CommandHandler handler = (CommandHandler)pControlDescriptor;
            handler.ComboBox = new RibbonComboBox(nWidth);
            Commands.Add(handler);
            return handler.ComboBox;
        }
    }

    public class Environment : IZEnvironment
    {
        public readonly List<RibbonBar> RibbonBars = new List<RibbonBar>();

        public IZRibbonBar GetRibbonBar(string bstrName)
        {
            RibbonBar bar = RibbonBars.FirstOrDefault(b => b.Name == bstrName);
            if (bar == null)
            {
                RibbonBars.Add(bar = new RibbonBar(bstrName));
            }

            return bar;
        }
    }

    public class EnvironmentMgr : ZEnvironmentMgr
    {
        public readonly Dictionary<eZEnvType, Environment> Environments = new Dictionary<eZEnvType, Environment>();

        public IZEnvironment get_Environment(eZEnvType eType)
        {
            if (!Environments.TryGetValue(eType, out Environment environment))
            {
                Environments[eType] = environment = new Environment();
            }

            return environment;
        }
    }

    public class Frame : ZFrame
    {
        public long HWND { get; set; }
        public string Title { get; set; } = "IronCAD";
        public System.Drawing.Rectangle Bounds { get; set; } = new System.Drawing.Rectangle(0, 0, 1260, 760);

        /// <summary>
        /// This stub returns Bounds, a fixed 1260 by 760 rectangle at the origin unless it is set,
        /// and not where any window actually is on screen, as the Win32 call of the same name
        /// reports.
        /// </summary>
        public void GetWindowRect(out int left, out int top, out int right, out int bottom)
        {
            left = Bounds.Left;
            top = Bounds.Top;
            right = Bounds.Right;
            bottom = Bounds.Bottom;
        }
    }

    public partial class App : IZBaseApp
    {
        public readonly EnvironmentMgr Environments = new EnvironmentMgr();
        public readonly Frame MainFrame = new Frame();
        public readonly List<IZAddinServer> AddIns = new List<IZAddinServer>();

        private IZDoc m_ActiveDoc;

        public App(SceneDoc doc)
        {
            ActiveDoc = doc;
            Current = this;
        }

        /// <summary>The running host, as outside libraries find it.</summary>
        public static App Current { get; private set; }

        public IZDoc ActiveDoc
        {
            get => m_ActiveDoc;
            set
            {
                m_ActiveDoc = value;
                ((SceneDoc)value).App = this;
            }
        }
        public SceneDoc Scene => (SceneDoc)ActiveDoc;
        public ZFrame Frame => MainFrame;
        public ZEnvironmentMgr EnvironmentMgr => Environments;

        /// <summary>The host's major version, as the host reports it.</summary>
        public string ApplicationVersion { get; set; } = "24";

        public IEnumerable<CommandHandler> Commands =>
            Environments.Environments.Values.SelectMany(e => e.RibbonBars).SelectMany(b => b.Commands);

        /// <summary>Creates the add-in by its ProgId and lets it start through its site.</summary>
        public IZAddinServer LoadAddIn(string progId)
        {
            IZAddinServer addIn = (IZAddinServer)CreateObject(progId);
            addIn.InitSelf(new AddinSite(this));
            AddIns.Add(addIn);
            return addIn;
        }

        public void UnloadAddIns()
        {
            AddIns.ForEach(addIn => addIn.DeInitSelf());
            AddIns.Clear();
        }

        /// <summary>
        /// Makes the class registered under progId: among the program's assemblies, the one whose
        /// ProgId attribute, full name or class id ("{...}") is progId.
        /// </summary>
        public static object CreateObject(string progId)
        {
            string folder = AppDomain.CurrentDomain.BaseDirectory;
            IEnumerable<Assembly> assemblies = AppDomain.CurrentDomain.GetAssemblies().Concat(
                Directory.GetFiles(folder, "*.dll").Select(file =>
                {
                    try { return Assembly.LoadFrom(file); } catch (Exception) { return null; }
                }).Where(a => a != null));
            foreach (Assembly assembly in assemblies.Distinct())
            {
                Type[] types;
                try { types = assembly.GetTypes(); } catch (ReflectionTypeLoadException e) { types = e.Types.Where(t => t != null).ToArray(); }
                Type type = types.FirstOrDefault(t => t.FullName == progId || (t.IsClass && t.GUID.ToString("B").Equals(progId, StringComparison.OrdinalIgnoreCase)) ||
                    t.GetCustomAttributes(typeof(ProgIdAttribute), false).Cast<ProgIdAttribute>().Any(p => p.Value == progId));
                if (type != null)
                {
                    return Activator.CreateInstance(type);
                }
            }

            throw new COMException("Class not registered: " + progId);
        }
    }

    public class AddinSite : ZAddinSite
    {
        private readonly App m_App;

        public AddinSite(App app)
        {
            m_App = app;
        }

        public IZBaseApp Application => m_App;

        /// <summary>
        /// In this stub, the status bar text, the tooltip and both icons are ignored, and only the
        /// name and caption are kept; IronCAD shows these with the command.
        /// </summary>
        public ZCommandHandler CreateCommandHandler(string bstrName, string bstrCaption, string bstrStatusBar,
            string bstrToolTip, object pSmallIcon, object pLargeIcon) => new CommandHandler(bstrName, bstrCaption);
    }
}
