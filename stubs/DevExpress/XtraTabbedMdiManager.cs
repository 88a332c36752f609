// Stand-in for the DevExpress XtraTabbedMdiManager and XtraMdiTabPage, built on
// System.Windows.Forms: it keeps a page for each MDI child of its MdiParent (added when the child
// enters the parent's MdiClient, removed when it closes), shows the pages as a strip of tabs above
// the MDI area (clicking a tab activates its child), and SelectedPage is the active child's page.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace DevExpress.XtraTabbedMdi
{
    public class XtraMdiTabPage
    {
        internal XtraMdiTabPage(Form mdiChild, ToolStripButton tab)
        {
            MdiChild = mdiChild;
            Tab = tab;
        }

        public Form MdiChild { get; private set; }
        internal ToolStripButton Tab { get; private set; }
    }

    public class XtraTabbedMdiManager : Component, ISupportInitialize
    {
        private readonly List<XtraMdiTabPage> pages = new List<XtraMdiTabPage>();
        private readonly ToolStrip tabStrip = new ToolStrip { Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden, Visible = false };
        private Form mdiParent;
        private MdiClient client;
        private int initCount;

        public XtraTabbedMdiManager(IContainer container)
        {
            container.Add(this);
        }

        public IList<XtraMdiTabPage> Pages { get { return pages.AsReadOnly(); } }

        // The page of the active MDI child (null when there is none).
        public XtraMdiTabPage SelectedPage
        {
            get
            {
                Form active = mdiParent == null ? null : mdiParent.ActiveMdiChild;
                return pages.Find(p => p.MdiChild == active);
            }
        }

        public Form MdiParent
        {
            get { return mdiParent; }
            set { mdiParent = value; if (initCount == 0) Attach(); }
        }

        public void BeginInit() { initCount++; }

        public void EndInit()
        {
            if (initCount > 0 && --initCount == 0) Attach();
        }

        // Finds the parent's MdiClient (or waits for it to be added) and follows its children.
        private void Attach()
        {
            if (mdiParent == null || client != null) return;
            foreach (Control control in mdiParent.Controls)
                if (control is MdiClient) client = (MdiClient)control;
            if (client == null)
            {
                mdiParent.ControlAdded -= ParentControlAdded;
                mdiParent.ControlAdded += ParentControlAdded;
                return;
            }
            mdiParent.ControlAdded -= ParentControlAdded;
            // The tab strip is docked after the other docked controls, so it spans the MDI area only.
            mdiParent.Controls.Add(tabStrip);
            mdiParent.Controls.SetChildIndex(tabStrip, 0);
            client.ControlAdded += delegate(object sender, ControlEventArgs e) { AddPage(e.Control as Form); };
            client.ControlRemoved += delegate(object sender, ControlEventArgs e) { RemovePage(e.Control as Form); };
            mdiParent.MdiChildActivate += delegate { ShowSelection(); };
            foreach (Control child in client.Controls) AddPage(child as Form);
        }

        private void ParentControlAdded(object sender, ControlEventArgs e)
        {
            if (e.Control is MdiClient) Attach();
        }

        private void AddPage(Form child)
        {
            if (child == null || pages.Exists(p => p.MdiChild == child)) return;
            ToolStripButton tab = new ToolStripButton(child.Text);
            XtraMdiTabPage page = new XtraMdiTabPage(child, tab);
            tab.Click += delegate { child.Activate(); };
            child.TextChanged += delegate { tab.Text = child.Text; };
            child.FormClosed += delegate { RemovePage(child); };
            pages.Add(page);
            tabStrip.Items.Add(tab);
            tabStrip.Visible = true;
            ShowSelection();
        }

        private void RemovePage(Form child)
        {
            XtraMdiTabPage page = pages.Find(p => p.MdiChild == child);
            if (page == null) return;
            pages.Remove(page);
            tabStrip.Items.Remove(page.Tab);
            tabStrip.Visible = pages.Count > 0;
            ShowSelection();
        }

        private void ShowSelection()
        {
            XtraMdiTabPage selected = SelectedPage;
            foreach (XtraMdiTabPage page in pages) page.Tab.Checked = page == selected;
        }
    }
}
