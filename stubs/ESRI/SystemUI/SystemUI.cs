// Stand-in for the ArcObjects user-interface contracts (ESRI.ArcGIS.SystemUI): what a command,
// a tool and a toolbar definition offer the application that hosts them.
namespace ESRI.ArcGIS.SystemUI
{
    public partial interface ICommand
    {
        System.Drawing.Bitmap Bitmap { get; }
        string Caption { get; }
        string Category { get; }
        string Name { get; }
        string Message { get; }
        string Tooltip { get; }
        bool Checked { get; }
        bool Enabled { get; }
        void OnCreate(object hook);
        void OnClick();
    }

    public partial interface ITool
    {
        int Cursor { get; }
        void OnMouseDown(int Button, int Shift, int X, int Y);
        void OnMouseMove(int Button, int Shift, int X, int Y);
        void OnMouseUp(int Button, int Shift, int X, int Y);
        bool OnContextMenu(int X, int Y);
        bool Deactivate();
    }

    public partial interface IItemDef
    {
        string ID { get; set; }
        bool Group { get; set; }
    }

    /// <summary>One toolbar item as a toolbar definition describes it: the ProgID of the command
    /// and whether a new group starts with it.</summary>
    public partial class ItemDef : IItemDef
    {
        public string ID { get; set; }
        public bool Group { get; set; }
    }

    public partial interface IToolBarDef
    {
        int ItemCount { get; }
        string Name { get; }
        string Caption { get; }
        void GetItemInfo(int pos, IItemDef itemDef);
    }
}
