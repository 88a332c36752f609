// Stand-in for the DevExpress bar items (BarItem, BarButtonItem, BarSubItem), built on
// System.Windows.Forms: each item is shown as a ToolStrip item (a button on a toolbar, a menu
// item in a drop-down); clicking it raises ItemClick, a check-style button toggles Down and
// raises DownChanged, and a sub item drops down the items added to it.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraBars
{
    public enum BarItemPaintStyle { Standard, CaptionGlyph }

    public enum BarButtonStyle { Default, Check }

    public enum BarItemLinkAlignment { Default, Right }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item) { Item = item; }
        public BarItem Item { get; private set; }
    }

    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public abstract class BarItem : Component
    {
        private string caption = "";
        private Image glyph;
        // The ToolStrip items that show this item (on a toolbar or in a sub item's drop-down).
        private readonly List<ToolStripItem> links = new List<ToolStripItem>();

        public string Caption { get { return caption; } set { caption = value; UpdateLinks(); } }
        public Image Glyph { get { return glyph; } set { glyph = value; UpdateLinks(); } }
        public string Name { get; set; }
        public object Tag { get; set; }
        public int Id { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
        public BarItemLinkAlignment Alignment { get; set; }

        // Set when the item is added to a BarManager; its events wait until the manager is initialised.
        internal BarManager Manager { get; set; }

        public event ItemClickEventHandler ItemClick;

        internal ToolStripItem CreateLink(bool inMenu)
        {
            ToolStripItem link = CreateToolStripItem(inMenu);
            link.Name = Name;
            link.Tag = this;
            if (Alignment == BarItemLinkAlignment.Right) link.Alignment = ToolStripItemAlignment.Right;
            link.Click += delegate { OnClick(); };
            links.Add(link);
            UpdateLink(link);
            return link;
        }

        protected abstract ToolStripItem CreateToolStripItem(bool inMenu);

        protected virtual void OnClick()
        {
            if (ItemClick != null) ItemClick(this, new ItemClickEventArgs(this));
        }

        protected IEnumerable<ToolStripItem> Links { get { return links; } }

        protected void UpdateLinks()
        {
            foreach (ToolStripItem link in links) UpdateLink(link);
        }

        // On a toolbar the Standard style shows only the glyph when there is one; menus show both.
        protected virtual void UpdateLink(ToolStripItem link)
        {
            link.Text = caption;
            link.Image = glyph;
            link.ToolTipText = caption;
            bool onToolbar = !(link.Owner is ToolStripDropDown) && !(link is ToolStripMenuItem);
            if (onToolbar && glyph != null && PaintStyle == BarItemPaintStyle.Standard)
                link.DisplayStyle = ToolStripItemDisplayStyle.Image;
            else if (glyph == null)
                link.DisplayStyle = ToolStripItemDisplayStyle.Text;
            else
                link.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
        }
    }

    public class BarButtonItem : BarItem
    {
        private bool down;

        public BarButtonStyle ButtonStyle { get; set; }

        // The pressed state of a check-style button; every change raises DownChanged.
        public bool Down
        {
            get { return down; }
            set
            {
                if (down == value) return;
                down = value;
                UpdateLinks();
                if (DownChanged != null && (Manager == null || !Manager.IsLoading))
                    DownChanged(this, new ItemClickEventArgs(this));
            }
        }

        public event ItemClickEventHandler DownChanged;

        protected override ToolStripItem CreateToolStripItem(bool inMenu)
        {
            return inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
        }

        protected override void UpdateLink(ToolStripItem link)
        {
            base.UpdateLink(link);
            ToolStripButton button = link as ToolStripButton;
            if (button != null) button.Checked = down;
            ToolStripMenuItem menuItem = link as ToolStripMenuItem;
            if (menuItem != null) menuItem.Checked = down;
        }

        protected override void OnClick()
        {
            if (ButtonStyle == BarButtonStyle.Check) Down = !Down;
            base.OnClick();
        }
    }

    public class BarSubItem : BarItem
    {
        public BarSubItem() { ItemLinks = new BarItemLinkCollection(this); }

        // The items in this sub item's drop-down.
        public BarItemLinkCollection ItemLinks { get; private set; }

        public void AddItem(BarItem item)
        {
            ItemLinks.Items.Add(item);
            foreach (ToolStripDropDownItem link in Links) link.DropDownItems.Add(item.CreateLink(true));
        }

        internal void ClearDropDowns()
        {
            foreach (ToolStripDropDownItem link in Links) link.DropDownItems.Clear();
        }

        protected override ToolStripItem CreateToolStripItem(bool inMenu)
        {
            ToolStripDropDownItem link = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
            foreach (BarItem item in ItemLinks.Items) link.DropDownItems.Add(item.CreateLink(true));
            return link;
        }
    }

    public class BarItemLinkCollection
    {
        private readonly BarSubItem owner;

        internal BarItemLinkCollection(BarSubItem owner) { this.owner = owner; }

        internal List<BarItem> Items = new List<BarItem>();

        public void Clear()
        {
            Items.Clear();
            owner.ClearDropDowns();
        }
    }
}
