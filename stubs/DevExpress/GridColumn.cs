// Stand-in for the DevExpress grid's columns (GridColumn, GridColumnCollection), built on
// System.Windows.Forms: a column names a field of the grid's data source; Width and GroupIndex
// redraw the grid's rows.
using System.Collections.ObjectModel;
using System.Linq;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraGrid.Columns
{
    public class GridColumn
    {
        private int width = 75, groupIndex = -1;
        internal GridView View;

        public string FieldName { get; internal set; }

        public int Width
        {
            get { return width; }
            set { width = value; View?.Refresh(); }
        }

        // -1: not grouped; 0: the rows are grouped by this column's values.
        public int GroupIndex
        {
            get { return groupIndex; }
            set { groupIndex = value; View?.Refresh(); }
        }
    }

    public class GridColumnCollection : Collection<GridColumn>
    {
        public GridColumn this[string fieldName]
        {
            get { return this.FirstOrDefault(c => c.FieldName == fieldName); }
        }
    }
}
