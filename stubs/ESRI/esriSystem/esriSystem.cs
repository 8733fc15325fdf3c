// Stand-in for the ArcObjects system library (ESRI.ArcGIS.esriSystem): the UID that names a
// component by CLSID or ProgID, and the plain array that identify results come back in.
using System.Collections.Generic;

namespace ESRI.ArcGIS.esriSystem
{
    public partial interface IUID
    {
        object Value { get; set; }
    }

    /// <summary>Names a component: its CLSID as "{...}" text (or a ProgID).</summary>
    public partial class UID : IUID
    {
        public object Value { get; set; }
    }

    public partial class UIDClass : UID
    {
    }

    public partial interface IArray
    {
        int Count { get; }
        object Element(int index);
        void Add(object item);
    }

    public partial class ArrayClass : IArray
    {
        private readonly List<object> m_items = new List<object>();

        public int Count { get { return m_items.Count; } }

        public object Element(int index) { return m_items[index]; }

        public void Add(object item) { m_items.Add(item); }
    }
}
