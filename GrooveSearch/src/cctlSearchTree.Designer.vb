<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cctlSearchTree
    Inherits DevExpress.XtraEditors.XtraUserControl

    'XtraUserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cctlSearchTree))
        Me.BarMgr = New DevExpress.XtraBars.BarManager(Me.components)
        Me.toolBar = New DevExpress.XtraBars.Bar()
        Me.btnExpand = New DevExpress.XtraBars.BarButtonItem()
        Me.btnCollapse = New DevExpress.XtraBars.BarButtonItem()
        Me.btnDelete = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.imgListTree = New System.Windows.Forms.ImageList(Me.components)
        Me.TreeSearchResults = New System.Windows.Forms.TreeView()
        CType(Me.BarMgr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarMgr
        '
        Me.BarMgr.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.toolBar})
        Me.BarMgr.DockControls.Add(Me.barDockControlTop)
        Me.BarMgr.DockControls.Add(Me.barDockControlBottom)
        Me.BarMgr.DockControls.Add(Me.barDockControlLeft)
        Me.BarMgr.DockControls.Add(Me.barDockControlRight)
        Me.BarMgr.Form = Me
        Me.BarMgr.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnExpand, Me.btnCollapse, Me.btnDelete})
        Me.BarMgr.MaxItemId = 3
        '
        'toolBar
        '
        Me.toolBar.BarName = "Tools"
        Me.toolBar.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Top
        Me.toolBar.DockCol = 0
        Me.toolBar.DockRow = 0
        Me.toolBar.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.toolBar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnExpand), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCollapse), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDelete, True)})
        Me.toolBar.OptionsBar.DrawSizeGrip = True
        Me.toolBar.OptionsBar.UseWholeRow = True
        Me.toolBar.Text = "Tools"
        '
        'btnExpand
        '
        Me.btnExpand.Caption = "Expand"
        Me.btnExpand.Glyph = CType(resources.GetObject("btnExpand.Glyph"), System.Drawing.Image)
        Me.btnExpand.Id = 0
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnCollapse
        '
        Me.btnCollapse.Caption = "Collapse"
        Me.btnCollapse.Glyph = CType(resources.GetObject("btnCollapse.Glyph"), System.Drawing.Image)
        Me.btnCollapse.Id = 1
        Me.btnCollapse.Name = "btnCollapse"
        Me.btnCollapse.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnDelete
        '
        Me.btnDelete.Caption = "Delete"
        Me.btnDelete.Glyph = CType(resources.GetObject("btnDelete.Glyph"), System.Drawing.Image)
        Me.btnDelete.Id = 2
        Me.btnDelete.Name = "btnDelete"
        '
        'imgListTree
        '
        Me.imgListTree.ImageStream = CType(resources.GetObject("imgListTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgListTree.TransparentColor = System.Drawing.Color.Transparent
        Me.imgListTree.Images.SetKeyName(0, "Attachment")
        Me.imgListTree.Images.SetKeyName(1, "Calendar")
        Me.imgListTree.Images.SetKeyName(2, "Discussion")
        Me.imgListTree.Images.SetKeyName(3, "File")
        Me.imgListTree.Images.SetKeyName(4, "Form")
        Me.imgListTree.Images.SetKeyName(5, "Forms")
        Me.imgListTree.Images.SetKeyName(6, "Message")
        Me.imgListTree.Images.SetKeyName(7, "RootNode")
        Me.imgListTree.Images.SetKeyName(8, "SearchResult")
        Me.imgListTree.Images.SetKeyName(9, "Workspace")
        Me.imgListTree.Images.SetKeyName(10, "IssueTracking")
        '
        'TreeSearchResults
        '
        Me.TreeSearchResults.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeSearchResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeSearchResults.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeSearchResults.HideSelection = False
        Me.TreeSearchResults.ImageIndex = 0
        Me.TreeSearchResults.ImageList = Me.imgListTree
        Me.TreeSearchResults.ItemHeight = 18
        Me.TreeSearchResults.Location = New System.Drawing.Point(0, 26)
        Me.TreeSearchResults.Name = "TreeSearchResults"
        Me.TreeSearchResults.SelectedImageIndex = 0
        Me.TreeSearchResults.Size = New System.Drawing.Size(270, 358)
        Me.TreeSearchResults.TabIndex = 4
        '
        'cctlSearchTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreeSearchResults)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "cctlSearchTree"
        Me.Size = New System.Drawing.Size(270, 384)
        CType(Me.BarMgr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BarMgr As DevExpress.XtraBars.BarManager
    Friend WithEvents toolBar As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents btnExpand As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnCollapse As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnDelete As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents TreeSearchResults As System.Windows.Forms.TreeView
    Friend WithEvents imgListTree As System.Windows.Forms.ImageList

End Class
