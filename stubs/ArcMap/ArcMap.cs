// Stand-in for ArcMap, the application that hosts the extension: a small Windows Forms program. It
// opens a geodatabase file (command line: path, then optionally the layer names in order; or File >
// Open) as a map of its feature classes through the ArcObjects stand-in's application, draws it,
// reads the registry file that registration wrote, creates the registered classes by CLSID from their
// recorded assembly, builds the toolbars of MxCommandBars and a button for every other command and
// tool of MxCommands, creates the dockable windows of MxDockableWindows (shown in a side panel), calls
// the commands' and the active tool's handlers, and raises the document events on File > New / Open.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Framework;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.SystemUI;
using ESRI.ArcGIS.Utility.CATIDs;

namespace ArcMapStandIn
{
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] args)
        {
            Application.EnableVisualStyles();
            ApplicationStandIn app;
            string path = null;
            try
            {
                if (args.Length > 0)
                {
                    path = Path.GetFullPath(args[0]);
                    app = new ApplicationStandIn(path, args.Skip(1).ToArray());
                }
                else
                {
                    app = new ApplicationStandIn();
                }
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine("Cannot open " + args[0] + ": " + ex.Message);
                return 1;
            }
            Application.Run(new MainForm(app, path));
            return 0;
        }
    }

    /// <summary>The map, drawn by the application's focus map on a double-buffered surface.</summary>
    internal sealed class MapView : Control
    {
        public MapView()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            BackColor = Color.White;
        }
    }

    internal sealed class MainForm : Form
    {
        private const int CaptionHeight = 20;

        private readonly ApplicationStandIn m_app;
        private readonly MapView m_view = new MapView();
        private readonly Panel m_side = new Panel();
        private readonly Splitter m_splitter = new Splitter { Dock = DockStyle.Right };
        private int m_sideWidth = 560;
        private readonly ToolStripStatusLabel m_status = new ToolStripStatusLabel();
        private readonly StatusStrip m_statusStrip = new StatusStrip();
        private readonly List<ToolStrip> m_toolbars = new List<ToolStrip>();
        private readonly Dictionary<ToolStripButton, ICommand> m_buttons = new Dictionary<ToolStripButton, ICommand>();
        private readonly Dictionary<string, object> m_created = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        private readonly List<DockableWindow> m_docked = new List<DockableWindow>();
        private readonly Timer m_timer = new Timer { Interval = 250 };
        private ITool m_tool;
        private IEnvelope m_home;

        public MainForm(ApplicationStandIn app, string path)
        {
            m_app = app;
            Text = Title(path);
            Size = new Size(1280, 860);
            StartPosition = FormStartPosition.Manual;
            Location = new System.Drawing.Point(0, 0);

            m_side.Dock = DockStyle.Right;
            m_side.Width = 0;
            m_side.BackColor = SystemColors.ControlDark;
            m_side.Paint += PaintCaptions;
            m_side.Resize += (s, e) => LayoutDocked();
            m_view.Dock = DockStyle.Fill;
            m_view.Paint += PaintMap;
            m_view.Resize += (s, e) => FitExtent();
            m_view.MouseDown += (s, e) => ToolCall(t => t.OnMouseDown(ButtonOf(e.Button), ShiftState(), e.X, e.Y), true);
            m_view.MouseMove += (s, e) => ToolCall(t => t.OnMouseMove(ButtonOf(e.Button), ShiftState(), e.X, e.Y), false);
            m_view.MouseUp += (s, e) => ToolCall(t => t.OnMouseUp(ButtonOf(e.Button), ShiftState(), e.X, e.Y), true);
            m_statusStrip.Items.Add(m_status);

            MenuStrip menu = new MenuStrip();
            ToolStripMenuItem file = new ToolStripMenuItem("&File");
            file.DropDownItems.Add("&New", null, (s, e) => NewDocument());
            file.DropDownItems.Add("&Open...", null, (s, e) => OpenDocument());
            file.DropDownItems.Add(new ToolStripSeparator());
            file.DropDownItems.Add("E&xit", null, (s, e) => Close());
            menu.Items.Add(file);

            m_app.Screen.Invalidated += (s, e) => m_view.Invalidate();
            StatusBarPanes panes = m_app.StatusBar as StatusBarPanes;
            if (panes != null)
                panes.Changed += (s, e) => { m_status.Text = m_app.StatusBar[0] ?? ""; m_statusStrip.Refresh(); };

            CreateDockableWindows();
            BuildToolbars();

            // Docking order: the last added control takes the outer edge.
            Controls.Add(m_view);
            Controls.Add(m_splitter);
            Controls.Add(m_side);
            for (int i = m_toolbars.Count - 1; i >= 0; i--) Controls.Add(m_toolbars[i]);
            Controls.Add(menu);
            Controls.Add(m_statusStrip);
            MainMenuStrip = menu;

            m_home = ((ESRI.ArcGIS.Carto.IActiveView)((ESRI.ArcGIS.ArcMapUI.IMxDocument)m_app.Document).FocusMap).Extent;
            Load += (s, e) => FitExtent();
            m_timer.Tick += (s, e) => UpdateButtons();
            m_timer.Start();
        }

        private static string Title(string path)
        {
            return (path == null ? "Untitled" : Path.GetFileName(path)) + " - ArcMap stand-in";
        }

        // ---- Registered classes ----

        /// <summary>The one instance of a registered class (created by its CODEBASE line), or null
        /// when it cannot be created.</summary>
        private object Create(string clsid)
        {
            object o;
            if (m_created.TryGetValue(clsid, out o)) return o;
            try
            {
                o = CategoryRegistry.CreateByClsid(clsid);
            }
            catch (Exception ex)
            {
                Report("Cannot create " + clsid, ex);
                o = null;
            }
            m_created[clsid] = o;
            return o;
        }

        /// <summary>ProgID (the ProgId attribute, else the full type name) to CLSID of the classes
        /// registered in MxCommands.</summary>
        private static Dictionary<string, string> CommandProgIds()
        {
            Dictionary<string, string> result = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            List<string> commands = CategoryRegistry.ClassesOf("MxCommands");
            foreach (string[] e in CategoryRegistry.ReadEntries())
            {
                if (e.Length < 4 || e[0] != "CODEBASE" || !commands.Contains(e[1], StringComparer.OrdinalIgnoreCase)) continue;
                string progId = e[2];
                try
                {
                    Type t = Assembly.LoadFrom(e[3]).GetType(e[2], false);
                    ProgIdAttribute a = t == null ? null : (ProgIdAttribute)Attribute.GetCustomAttribute(t, typeof(ProgIdAttribute));
                    if (a != null) progId = a.Value;
                }
                catch (Exception)
                {
                }
                result[progId] = e[1];
            }
            return result;
        }

        private void BuildToolbars()
        {
            Dictionary<string, string> progIds = CommandProgIds();
            HashSet<string> placed = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (string clsid in CategoryRegistry.ClassesOf("MxCommandBars"))
            {
                IToolBarDef bar = Create(clsid) as IToolBarDef;
                if (bar == null) continue;
                ToolStrip strip = NewToolbar(bar.Caption);
                for (int pos = 0; pos < bar.ItemCount; pos++)
                {
                    IItemDef item = new ItemDef();
                    bar.GetItemInfo(pos, item);
                    string command;
                    // The ID is matched only against ProgIDs here, so an item whose ID is written
                    // as a CLSID string is skipped, unlike ArcMap, which accepts either a ProgID
                    // or a CLSID for an item.
                    if (item.ID == null || !progIds.TryGetValue(item.ID, out command)) continue;
                    if (item.Group && strip.Items.Count > 1) strip.Items.Add(new ToolStripSeparator());
                    AddButton(strip, command);
                    placed.Add(command);
                }
            }
            List<string> others = CategoryRegistry.ClassesOf("MxCommands").Where(c => !placed.Contains(c)).ToList();
            if (others.Count > 0)
            {
                ToolStrip strip = NewToolbar("Commands");
                foreach (string clsid in others) AddButton(strip, clsid);
            }
        }

        private ToolStrip NewToolbar(string caption)
        {
            ToolStrip strip = new ToolStrip { Text = caption, Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden };
            strip.Items.Add(new ToolStripLabel(caption + ":") { Font = new Font(strip.Font, FontStyle.Bold) });
            m_toolbars.Add(strip);
            return strip;
        }

        private void AddButton(ToolStrip strip, string clsid)
        {
            ICommand command = Create(clsid) as ICommand;
            if (command == null) return;
            try
            {
                command.OnCreate(m_app);
            }
            catch (Exception ex)
            {
                Report(clsid + " OnCreate", ex);
            }
            ToolStripButton button = new ToolStripButton(command.Caption) { ToolTipText = command.Tooltip };
            if (command.Bitmap != null)
            {
                button.Image = command.Bitmap;
                button.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            }
            button.Click += (s, e) => ClickCommand(command);
            strip.Items.Add(button);
            m_buttons[button] = command;
        }

        /// <summary>A command runs its OnClick; a tool becomes the active tool (the one before is
        /// asked to Deactivate first and stays when it refuses), then gets OnClick.</summary>
        private void ClickCommand(ICommand command)
        {
            try
            {
                ITool tool = command as ITool;
                if (tool != null && tool != m_tool)
                {
                    if (m_tool != null && !m_tool.Deactivate()) return;
                    m_tool = tool;
                }
                command.OnClick();
            }
            catch (Exception ex)
            {
                Report(command.Caption, ex);
            }
            UpdateButtons();
        }

        /// <summary>Enabled and Checked as the commands tell (the active tool shows checked).</summary>
        private void UpdateButtons()
        {
            foreach (KeyValuePair<ToolStripButton, ICommand> b in m_buttons)
            {
                try
                {
                    b.Key.Enabled = b.Value.Enabled;
                    b.Key.Checked = b.Value.Checked || b.Value == m_tool;
                }
                catch (Exception)
                {
                    b.Key.Checked = b.Value == m_tool;
                }
            }
        }

        // ---- Dockable windows ----

        private void CreateDockableWindows()
        {
            foreach (string clsid in CategoryRegistry.ClassesOf("MxDockableWindows"))
            {
                DockableWindow window;
                try
                {
                    window = m_app.GetDockableWindow(new UIDClass { Value = clsid }) as DockableWindow;
                }
                catch (Exception ex)
                {
                    Report("Dockable window " + clsid, ex);
                    continue;
                }
                if (window == null) continue;
                Control child = window.Control;
                Form form = child as Form;
                if (form != null)
                {
                    form.TopLevel = false;
                    form.FormBorderStyle = FormBorderStyle.None;
                }
                // Each dockable window is fixed in the right-hand side panel and stacked there by
                // LayoutDocked, unlike ArcMap, which lets the user float, dock or tab its dockable
                // windows.
                child.Parent = m_side;
                child.VisibleChanged += (s, e) => LayoutDocked();
                m_docked.Add(window);
            }
            LayoutDocked();
        }

        /// <summary>The visible dockable windows share the side panel from top to bottom, each under
        /// a caption strip; with none visible the panel takes no room (it stays a visible parent, so a
        /// window's Visible is its own).</summary>
        private void LayoutDocked()
        {
            List<DockableWindow> shown = m_docked.Where(w => w.Control.Visible).ToList();
            if (shown.Count == 0)
            {
                if (m_side.Width >= 100) m_sideWidth = m_side.Width;
                m_side.Width = 0;
                return;
            }
            if (m_side.Width < 100) m_side.Width = m_sideWidth;
            int h = m_side.ClientSize.Height / shown.Count;
            for (int i = 0; i < shown.Count; i++)
                shown[i].Control.Bounds = new Rectangle(0, i * h + CaptionHeight, m_side.ClientSize.Width, Math.Max(h - CaptionHeight, 1));
            m_side.Invalidate();
        }

        private void PaintCaptions(object sender, PaintEventArgs e)
        {
            foreach (DockableWindow w in m_docked.Where(d => d.Control.Visible))
            {
                Rectangle r = new Rectangle(0, w.Control.Top - CaptionHeight, m_side.ClientSize.Width, CaptionHeight);
                e.Graphics.FillRectangle(SystemBrushes.ActiveCaption, r);
                TextRenderer.DrawText(e.Graphics, w.Caption, Font, r, SystemColors.ActiveCaptionText, TextFormatFlags.VerticalCenter | TextFormatFlags.Left);
            }
        }

        // ---- Map ----

        private void PaintMap(object sender, PaintEventArgs e)
        {
            e.Graphics.Clear(Color.White);
            try
            {
                m_app.Draw(e.Graphics);
            }
            catch (Exception)
            {
                // A layer that cannot draw (say, a definition expression on a field it lacks) stays blank
                // and the others are drawn, the last one first.
                e.Graphics.Clear(Color.White);
                ESRI.ArcGIS.Carto.IMap map = ((ESRI.ArcGIS.ArcMapUI.IMxDocument)m_app.Document).FocusMap;
                DisplayTransformation t = (DisplayTransformation)m_app.Screen.DisplayTransformation;
                for (int i = map.LayerCount - 1; i >= 0; i--)
                {
                    ESRI.ArcGIS.Carto.FeatureLayer layer = map.Layer(i) as ESRI.ArcGIS.Carto.FeatureLayer;
                    try
                    {
                        if (layer != null) layer.Draw(e.Graphics, t);
                    }
                    catch (Exception ex)
                    {
                        e.Graphics.DrawString(layer.Name + ": " + ex.Message, Font, Brushes.Red, 4, 4 + 16 * i);
                    }
                }
            }
        }

        /// <summary>The screen shows the document's extent in the map window, at one scale in x and y.</summary>
        private void FitExtent()
        {
            DisplayTransformation t = (DisplayTransformation)m_app.Screen.DisplayTransformation;
            Rectangle frame = m_view.ClientRectangle;
            if (frame.Width <= 0 || frame.Height <= 0 || m_home == null) return;
            t.DeviceFrame = frame;
            double scale = Math.Max((m_home.XMax - m_home.XMin) / frame.Width, (m_home.YMax - m_home.YMin) / frame.Height);
            if (scale <= 0) scale = 1;
            double cx = (m_home.XMin + m_home.XMax) / 2, cy = (m_home.YMin + m_home.YMax) / 2;
            t.VisibleBounds = new Envelope
            {
                XMin = cx - scale * frame.Width / 2, XMax = cx + scale * frame.Width / 2,
                YMin = cy - scale * frame.Height / 2, YMax = cy + scale * frame.Height / 2
            };
            m_view.Invalidate();
        }

        private void ToolCall(Action<ITool> call, bool showErrors)
        {
            if (m_tool == null) return;
            try
            {
                call(m_tool);
            }
            catch (Exception ex)
            {
                if (showErrors) Report("Tool", ex);
                else m_status.Text = ex.Message;
            }
        }

        private static int ButtonOf(MouseButtons b)
        {
            return (b.HasFlag(MouseButtons.Left) ? 1 : 0) | (b.HasFlag(MouseButtons.Right) ? 2 : 0) | (b.HasFlag(MouseButtons.Middle) ? 4 : 0);
        }

        private static int ShiftState()
        {
            Keys k = ModifierKeys;
            return (k.HasFlag(Keys.Shift) ? 1 : 0) | (k.HasFlag(Keys.Control) ? 2 : 0) | (k.HasFlag(Keys.Alt) ? 4 : 0);
        }

        // ---- Documents ----

        private void NewDocument()
        {
            try
            {
                m_app.NewDocument();
                Text = Title(null);
                DocumentLoaded();
            }
            catch (Exception ex)
            {
                Report("New", ex);
            }
        }

        private void OpenDocument()
        {
            // File > Open here loads a geodatabase file as the map, unlike ArcMap, which opens map
            // documents.
            using (OpenFileDialog dialog = new OpenFileDialog { Filter = "Geodatabase files (*.xml)|*.xml|All files (*.*)|*.*", Title = "Open a geodatabase" })
            {
                if (dialog.ShowDialog(this) != DialogResult.OK) return;
                try
                {
                    m_app.OpenDocument(dialog.FileName);
                    Text = Title(dialog.FileName);
                    DocumentLoaded();
                }
                catch (Exception ex)
                {
                    Report("Open", ex);
                }
            }
        }

        private void DocumentLoaded()
        {
            m_home = ((ESRI.ArcGIS.Carto.IActiveView)((ESRI.ArcGIS.ArcMapUI.IMxDocument)m_app.Document).FocusMap).Extent;
            FitExtent();
        }

        private void Report(string what, Exception ex)
        {
            while (ex is TargetInvocationException && ex.InnerException != null) ex = ex.InnerException;
            string text = what + ": " + ex.Message;
            if (Visible) MessageBox.Show(this, text, "ArcMap stand-in", MessageBoxButtons.OK, MessageBoxIcon.Error);
            else MessageBox.Show(text, "ArcMap stand-in", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }
}
