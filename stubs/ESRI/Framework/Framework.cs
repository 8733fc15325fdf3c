// Stand-in for the ArcObjects application framework (ESRI.ArcGIS.Framework): the application and
// its document, the status bar, the mouse cursor and the dockable windows (a window definition
// created by CLSID, shown and hidden through IDockableWindow).
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.Framework
{
    public partial interface IDocument
    {
    }

    public partial interface IApplication
    {
        IDocument Document { get; }
        IStatusBar StatusBar { get; }
    }

    public partial interface IStatusBar
    {
        /// <summary>The text of a pane (0 is the message pane).</summary>
        [System.Runtime.CompilerServices.IndexerName("Message")]
        string this[int pane] { get; set; }
    }

    /// <summary>Keeps the text of each pane; the host shows it when told by Changed.</summary>
    public partial class StatusBarPanes : IStatusBar
    {
        private readonly Dictionary<int, string> m_panes = new Dictionary<int, string>();

        public event EventHandler Changed;

        [System.Runtime.CompilerServices.IndexerName("Message")]
        public string this[int pane]
        {
            get { string s; return m_panes.TryGetValue(pane, out s) ? s : null; }
            set
            {
                m_panes[pane] = value;
                if (Changed != null) Changed(this, EventArgs.Empty);
            }
        }
    }

    public partial interface IMouseCursor
    {
        void SetCursor(object cursor);
    }

    /// <summary>Sets the application's mouse cursor: 2 the hourglass, anything else the arrow.</summary>
    public partial class MouseCursor : IMouseCursor
    {
        public void SetCursor(object cursor)
        {
            System.Windows.Forms.Cursor.Current = Convert.ToInt32(cursor) == 2 ? Cursors.WaitCursor : Cursors.Default;
        }
    }

    public partial class MouseCursorClass : MouseCursor
    {
    }

    /// <summary>What a class registered as a dockable window gives the application.</summary>
    public partial interface IDockableWindowDef
    {
        string Caption { get; }
        int ChildHWND { get; }
        string Name { get; }
        object UserData { get; }
        void OnCreate(object hook);
        void OnDestroy();
    }

    public partial interface IDockableWindow
    {
        string Caption { get; }
        void Show(bool Show);
        bool IsVisible();
    }

    public partial interface IDockableWindowManager
    {
        IDockableWindow GetDockableWindow(UID dockWinID);
    }

    /// <summary>A created dockable window: the window of its definition's ChildHWND, shown and
    /// hidden; closing it by hand only hides it, as a docked window is.</summary>
    public partial class DockableWindow : IDockableWindow
    {
        private Control m_control;

        public DockableWindow(IDockableWindowDef def)
        {
            Definition = def;
        }

        public IDockableWindowDef Definition { get; private set; }

        public string Caption { get { return Definition.Caption; } }

        /// <summary>The definition's window (a host may re-parent it before showing it).</summary>
        public Control Control
        {
            get
            {
                if (m_control == null)
                {
                    m_control = Control.FromHandle(new IntPtr(Definition.ChildHWND));
                    Form form = m_control as Form;
                    if (form != null)
                    {
                        form.Text = Definition.Caption;
                        form.FormClosing += delegate (object sender, FormClosingEventArgs e)
                        {
                            if (e.CloseReason != CloseReason.UserClosing) return;
                            e.Cancel = true;
                            form.Hide();
                        };
                    }
                }
                return m_control;
            }
        }

        public void Show(bool Show)
        {
            Control.Visible = Show;
        }

        public bool IsVisible()
        {
            return Control.Visible;
        }
    }
}
