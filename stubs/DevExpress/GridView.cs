// Stand-in for the DevExpress grid view (GridView), built on System.Windows.Forms: it shows the
// rows of its GridControl's data source in the control's DataGridView, grouped under header rows
// by the column whose GroupIndex is 0, and maps each shown row back to its source row, so that
// GetSelectedRows / GetRowCellValue give the bound values whatever the order on screen.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid.Views.Base
{
    public enum ShowFilterPanelMode { Default, ShowAlways }
    public enum ShowButtonModeEnum { Default, ShowForFocusedCell }

    public abstract class BaseView : Component, ISupportInitialize
    {
        public string Name { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class ViewRepositoryCollection : List<BaseView> { }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    // Options that only style or tune the real grid; kept as set.
    public class GridOptionsBehavior { public bool AllowIncrementalSearch { get; set; } public bool Editable { get; set; } = true; }
    public class OptionsColumnLayout { public bool StoreLayout { get; set; } = true; }
    public class OptionsLayoutGrid { public OptionsColumnLayout Columns { get; } = new OptionsColumnLayout(); }
    public class GridOptionsNavigation { public bool AutoFocusNewRow { get; set; } public bool EnterMoveNextColumn { get; set; } }
    public class GridOptionsPrint { public bool EnableAppearanceEvenRow { get; set; } public bool EnableAppearanceOddRow { get; set; } }
    public class GridOptionsView
    {
        public bool ColumnAutoWidth { get; set; } = true;
        public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
        public bool ShowFooter { get; set; }
        public bool ShowGroupedColumns { get; set; }
    }

    public class GridView : BaseView
    {
        private GridControl grid;
        private IList list = new object[0];
        private PropertyDescriptorCollection props = new PropertyDescriptorCollection(null);
        // Per shown row: the source row index, or -1 for a group header row.
        private readonly List<int> shown = new List<int>();
        private readonly List<string> shownGroup = new List<string>();
        private readonly HashSet<string> expanded = new HashSet<string>();

        public GridView() { Columns = new GridColumnCollection(); }

        public GridColumnCollection Columns { get; }
        public int BestFitMaxRowCount { get; set; }
        public ShowButtonModeEnum ShowButtonMode { get; set; }
        public GridOptionsBehavior OptionsBehavior { get; } = new GridOptionsBehavior();
        public OptionsLayoutGrid OptionsLayout { get; } = new OptionsLayoutGrid();
        public GridOptionsNavigation OptionsNavigation { get; } = new GridOptionsNavigation();
        public GridOptionsPrint OptionsPrint { get; } = new GridOptionsPrint();
        public GridOptionsView OptionsView { get; } = new GridOptionsView();

        public event EventHandler DoubleClick;

        public GridControl GridControl
        {
            get { return grid; }
            set
            {
                if (grid == value) return;
                grid = value;
                grid.MainView = this;
                grid.Table.CellDoubleClick += OnCellDoubleClick;
                grid.Table.CellMouseDown += OnCellMouseDown;
                grid.Table.RowPostPaint += OnRowPostPaint;
            }
        }

        // Called by GridControl.DataSource: the columns come from the source (a DataTable's
        // columns, or the public properties of a list's item type); groups start collapsed.
        internal void Bind(object dataSource)
        {
            list = (ListBindingHelper.GetList(dataSource) as IList) ?? new object[0];
            props = ListBindingHelper.GetListItemProperties(dataSource);
            expanded.Clear();
            Columns.Clear();
            foreach (PropertyDescriptor p in props)
                Columns.Add(new GridColumn { FieldName = p.Name, View = this });
            Refresh();
        }

        public void ExpandAllGroups()
        {
            GridColumn g = GroupColumn;
            if (g != null)
                for (int i = 0; i < list.Count; i++) expanded.Add(Text(i, g.FieldName));
            Refresh();
        }

        // Row handles are source row indexes; group header rows are never selected rows.
        public int[] GetSelectedRows()
        {
            if (grid == null) return new int[0];
            return grid.Table.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).OrderBy(i => i)
                .Where(i => i < shown.Count && shown[i] >= 0).Select(i => shown[i]).ToArray();
        }

        public object GetRowCellValue(int rowHandle, string fieldName)
        {
            PropertyDescriptor p = props.Find(fieldName, true);
            if (p == null || rowHandle < 0 || rowHandle >= list.Count) return null;
            object v = p.GetValue(list[rowHandle]);
            return v is DBNull ? null : v;
        }

        internal GridColumn GroupColumn
        {
            get { return Columns.Where(c => c.GroupIndex >= 0).OrderBy(c => c.GroupIndex).FirstOrDefault(); }
        }

        internal string Text(int row, string fieldName)
        {
            object v = GetRowCellValue(row, fieldName);
            return v == null ? "" : v.ToString();
        }

        // The shown order: the source order, or the groups in order of their values, each group's
        // rows in source order after its header.
        internal IEnumerable<IGrouping<string, int>> Groups()
        {
            GridColumn g = GroupColumn;
            IEnumerable<int> rows = Enumerable.Range(0, list.Count);
            if (g == null) return rows.GroupBy(i => (string)null);
            return rows.GroupBy(i => Text(i, g.FieldName)).OrderBy(x => x.Key, StringComparer.CurrentCulture);
        }

        internal string GroupCaption(IGrouping<string, int> group)
        {
            return GroupColumn.FieldName + ": " + group.Key + " (" + group.Count() + ")";
        }

        internal void Refresh()
        {
            if (grid == null) return;
            DataGridView t = grid.Table;
            t.Rows.Clear();
            t.Columns.Clear();
            shown.Clear();
            shownGroup.Clear();
            foreach (GridColumn c in Columns)
                t.Columns.Add(new DataGridViewTextBoxColumn { Name = c.FieldName, HeaderText = c.FieldName, Width = c.Width, SortMode = DataGridViewColumnSortMode.NotSortable });
            if (t.Columns.Count == 0) return;
            foreach (IGrouping<string, int> group in Groups())
            {
                if (group.Key != null)
                {
                    int h = t.Rows.Add();
                    t.Rows[h].Tag = (expanded.Contains(group.Key) ? "- " : "+ ") + GroupCaption(group);
                    shown.Add(-1);
                    shownGroup.Add(group.Key);
                }
                foreach (int i in group)
                {
                    int r = t.Rows.Add(Columns.Select(c => (object)Text(i, c.FieldName)).ToArray());
                    t.Rows[r].Visible = group.Key == null || expanded.Contains(group.Key);
                    shown.Add(i);
                    shownGroup.Add(group.Key);
                }
            }
            t.ClearSelection();
        }

        // A group header row is drawn across the whole row: "+"/"- ", the column, value and count.
        private void OnRowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            string caption = grid.Table.Rows[e.RowIndex].Tag as string;
            if (caption == null) return;
            Rectangle r = e.RowBounds;
            r.Height -= 1;
            e.Graphics.FillRectangle(SystemBrushes.Control, r);
            using (var bold = new Font(grid.Table.Font, FontStyle.Bold))
                TextRenderer.DrawText(e.Graphics, caption, bold, r, SystemColors.ControlText, TextFormatFlags.Left | TextFormatFlags.VerticalCenter);
        }

        private void OnCellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || e.RowIndex >= shown.Count) return;
            if (shown[e.RowIndex] >= 0) { DoubleClick?.Invoke(this, EventArgs.Empty); return; }
            string key = shownGroup[e.RowIndex];
            if (!expanded.Remove(key)) expanded.Add(key);
            Refresh();
        }

        // A right click selects the row under the mouse, so the context menu acts on it.
        private void OnCellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.Button != MouseButtons.Right || e.RowIndex < 0 || e.RowIndex >= shown.Count || shown[e.RowIndex] < 0) return;
            grid.Table.ClearSelection();
            grid.Table.Rows[e.RowIndex].Selected = true;
        }
    }
}
