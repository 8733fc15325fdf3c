// Stand-in for the ArcObjects catalog dialog (ESRI.ArcGIS.CatalogUI.GxDialog): to open a dataset
// the user picks a geodatabase file, then one of its datasets that the object filter accepts.
// A caller without a user (a test) sets GxDialog.Chooser, which answers in the user's place.
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ESRI.ArcGIS.Catalog;

namespace ESRI.ArcGIS.CatalogUI
{
    public partial interface IGxDialog
    {
        string Title { get; set; }
        IGxObjectFilter ObjectFilter { get; set; }
        /// <summary>False when the user cancels; else the chosen objects.</summary>
        bool DoModalOpen(int parentWindow, out IEnumGxObject selection);
    }

    public partial class GxDialog : IGxDialog
    {
        /// <summary>When set, answers every dialog instead of the user: the catalog path
        /// ("file\dataset") to choose, or Nothing to cancel.</summary>
        public static Func<IGxDialog, string> Chooser;

        public string Title { get; set; }

        public IGxObjectFilter ObjectFilter { get; set; }

        public bool DoModalOpen(int parentWindow, out IEnumGxObject selection)
        {
            selection = null;
            GxDataset chosen = Chooser != null ? FromPath(Chooser(this)) : Ask();
            if (chosen == null || (ObjectFilter != null && !ObjectFilter.CanChooseObject(chosen))) return false;
            selection = new EnumGxObject(new List<IGxObject> { chosen });
            return true;
        }

        /// <summary>The dataset a catalog path names (split at its last backslash).</summary>
        private static GxDataset FromPath(string fullName)
        {
            if (string.IsNullOrEmpty(fullName)) return null;
            int cut = fullName.LastIndexOf('\\');
            string file = fullName.Substring(0, cut);
            string name = fullName.Substring(cut + 1);
            return GxDataset.Of(file).Find(d => string.Equals(d.Name, name, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>Asks the user for a file, then for one of its datasets the filter accepts.</summary>
        private GxDataset Ask()
        {
            string file;
            using (OpenFileDialog open = new OpenFileDialog())
            {
                open.Title = Title;
                open.Filter = "Personal geodatabase (*.mdb;*.xml)|*.mdb;*.xml|All files (*.*)|*.*";
                if (open.ShowDialog() != DialogResult.OK) return null;
                file = open.FileName;
            }

            using (Form form = new Form())
            using (ListBox list = new ListBox())
            using (Button ok = new Button())
            using (Button cancel = new Button())
            {
                form.Text = Title;
                form.ClientSize = new System.Drawing.Size(320, 260);
                form.StartPosition = FormStartPosition.CenterParent;
                list.SetBounds(8, 8, 304, 208);
                ok.Text = "Open";
                ok.DialogResult = DialogResult.OK;
                ok.SetBounds(150, 224, 75, 26);
                cancel.Text = "Cancel";
                cancel.DialogResult = DialogResult.Cancel;
                cancel.SetBounds(237, 224, 75, 26);
                form.Controls.AddRange(new Control[] { list, ok, cancel });
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                list.DoubleClick += delegate { if (list.SelectedItem != null) form.DialogResult = DialogResult.OK; };

                List<GxDataset> offered = GxDataset.Of(file).FindAll(d => ObjectFilter == null || ObjectFilter.CanChooseObject(d));
                foreach (GxDataset d in offered) list.Items.Add(d.Name);
                if (form.ShowDialog() != DialogResult.OK || list.SelectedIndex < 0) return null;
                return offered[list.SelectedIndex];
            }
        }
    }
}
