// Stand-in for the DevExpress BarManager, Bar, BarDockControl and LinkPersistInfo, built on
// System.Windows.Forms: when the manager's initialisation ends, each Bar is shown as a ToolStrip
// in the top dock control of the manager's Form (the side the designers dock their bars to),
// holding a ToolStrip item for each of the bar's item links.
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars
{
    public enum BarCanDockStyle { None, Top }

    public enum BarDockStyle { None, Top }

    public class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) : this(item, false) { }

        public LinkPersistInfo(BarItem item, bool beginGroup)
        {
            Item = item;
            BeginGroup = beginGroup;
        }

        public BarItem Item { get; private set; }
        // A separator goes before this link.
        public bool BeginGroup { get; private set; }
    }

    public class BarOptions
    {
        public bool DrawDragBorder { get; set; } = true;
        public bool UseWholeRow { get; set; }
        public bool DrawSizeGrip { get; set; }
    }

    public class Bar
    {
        public Bar()
        {
            LinksPersistInfo = new List<LinkPersistInfo>();
            OptionsBar = new BarOptions();
        }

        public string BarName { get; set; }
        public string Text { get; set; }
        public BarCanDockStyle CanDockStyle { get; set; }
        public BarDockStyle DockStyle { get; set; }
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public List<LinkPersistInfo> LinksPersistInfo { get; private set; }
        public BarOptions OptionsBar { get; private set; }

        // The ToolStrip that shows this bar, once the manager has built it.
        internal ToolStrip ToolStrip { get; set; }

        internal ToolStrip CreateToolStrip()
        {
            ToolStrip strip = new ToolStrip
            {
                Name = BarName,
                Text = Text,
                Dock = System.Windows.Forms.DockStyle.Top,
                GripStyle = OptionsBar.DrawDragBorder ? ToolStripGripStyle.Visible : ToolStripGripStyle.Hidden,
                Stretch = OptionsBar.UseWholeRow,
            };
            foreach (LinkPersistInfo info in LinksPersistInfo)
            {
                if (info.BeginGroup && strip.Items.Count > 0) strip.Items.Add(new ToolStripSeparator());
                strip.Items.Add(info.Item.CreateLink(false));
            }
            ToolStrip = strip;
            return strip;
        }
    }

    // The area along one side of the form that holds the bars docked there.
    public class BarDockControl : Panel
    {
        // Keeps its height (width at the sides) to that of the bars it holds.
        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            int size = 0;
            foreach (Control bar in Controls)
                size += Dock == DockStyle.Left || Dock == DockStyle.Right ? bar.PreferredSize.Width : bar.PreferredSize.Height;
            if (Dock == DockStyle.Left || Dock == DockStyle.Right) { if (Width != size) Width = size; }
            else if (Height != size) Height = size;
        }
    }

    public class BarManager : Component, ISupportInitialize
    {
        private static readonly DockStyle[] DockOrder = { DockStyle.Top, DockStyle.Bottom, DockStyle.Left, DockStyle.Right };
        private int initCount;

        public BarManager(IContainer container)
        {
            Bars = new BarCollection();
            DockControls = new DockControlCollection();
            Items = new BarItemCollection(this);
            RepositoryItems = new List<RepositoryItem>();
            container.Add(this);
        }

        public BarCollection Bars { get; private set; }
        // Top, bottom, left and right dock controls, in the order the designer adds them.
        public DockControlCollection DockControls { get; private set; }
        public BarItemCollection Items { get; private set; }
        public List<RepositoryItem> RepositoryItems { get; private set; }
        // The form or user control whose dock controls show the bars.
        public Control Form { get; set; }
        public int MaxItemId { get; set; }

        internal bool IsLoading { get { return initCount > 0; } }

        public void BeginInit() { initCount++; }

        public void EndInit()
        {
            if (initCount > 0 && --initCount == 0) ShowBars();
        }

        private void ShowBars()
        {
            for (int i = 0; i < DockControls.Count && i < DockOrder.Length; i++)
            {
                DockControls[i].Dock = DockOrder[i];
                DockControls[i].Size = System.Drawing.Size.Empty;
            }
            foreach (Bar bar in Bars)
            {
                if (bar.ToolStrip != null) continue;
                ToolStrip strip = bar.CreateToolStrip();
                // Bars dock at the top, in the top dock control.
                Control dock = DockControls.Find(d => d.Dock == DockStyle.Top) ?? Form;
                if (dock == null) continue;
                dock.Controls.Add(strip);
                strip.BringToFront();
                dock.PerformLayout();
            }
        }
    }

    public class BarCollection : List<Bar>
    {
    }

    public class DockControlCollection : List<BarDockControl>
    {
    }

    public class BarItemCollection : List<BarItem>
    {
        private readonly BarManager manager;

        internal BarItemCollection(BarManager manager) { this.manager = manager; }

        public new void AddRange(IEnumerable<BarItem> items)
        {
            foreach (BarItem item in items) { item.Manager = manager; Add(item); }
        }
    }
}
