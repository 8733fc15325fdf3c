// Stand-in for the ArcObjects command and tool base classes (ESRI.ArcGIS.Utility.BaseClasses):
// a command keeps its texts and bitmap in protected fields set by the derived constructor and
// offers them through ICommand; a tool adds the mouse handlers and its cursor (ITool).
using ESRI.ArcGIS.SystemUI;

namespace ESRI.ArcGIS.Utility.BaseClasses
{
    public abstract partial class BaseCommand : ICommand
    {
        protected System.Drawing.Bitmap m_bitmap;
        protected string m_caption;
        protected string m_category;
        protected string m_name;
        protected string m_message;
        protected string m_toolTip;

        public virtual System.Drawing.Bitmap Bitmap { get { return m_bitmap; } }
        public virtual string Caption { get { return m_caption; } }
        public virtual string Category { get { return m_category; } }
        public virtual string Name { get { return m_name; } }
        public virtual string Message { get { return m_message; } }
        public virtual string Tooltip { get { return m_toolTip; } }
        public virtual bool Checked { get { return false; } }
        public virtual bool Enabled { get { return true; } }

        public abstract void OnCreate(object hook);

        public virtual void OnClick()
        {
        }
    }

    public abstract partial class BaseTool : BaseCommand, ITool
    {
        protected System.Windows.Forms.Cursor m_cursor;

        /// <summary>The handle of the tool's cursor; 0 for the application's own cursor.</summary>
        public virtual int Cursor { get { return m_cursor == null ? 0 : m_cursor.Handle.ToInt32(); } }

        public virtual void OnMouseDown(int Button, int Shift, int X, int Y)
        {
        }

        public virtual void OnMouseMove(int Button, int Shift, int X, int Y)
        {
        }

        public virtual void OnMouseUp(int Button, int Shift, int X, int Y)
        {
        }

        public virtual bool OnContextMenu(int X, int Y)
        {
            return false;
        }

        public virtual bool Deactivate()
        {
            return true;
        }
    }
}
