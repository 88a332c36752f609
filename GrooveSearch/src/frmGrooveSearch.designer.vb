<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrooveSearch
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrooveSearch))
        Me.ManageBars = New DevExpress.XtraBars.BarManager(Me.components)
        Me.MainToolBar = New DevExpress.XtraBars.Bar
        Me.mnuItemAccount = New DevExpress.XtraBars.BarSubItem
        Me.btnAdvancedSearch = New DevExpress.XtraBars.BarButtonItem
        Me.btnShowSearchList = New DevExpress.XtraBars.BarButtonItem
        Me.btnPrint = New DevExpress.XtraBars.BarButtonItem
        Me.btnExportToExcel = New DevExpress.XtraBars.BarButtonItem
        Me.btnAboutUs = New DevExpress.XtraBars.BarButtonItem
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.PrgStatusBar = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
        Me.tmrInitialize = New System.Windows.Forms.Timer(Me.components)
        Me.BGWorkerLoadAccounts = New System.ComponentModel.BackgroundWorker
        Me.pnlTop = New DevExpress.XtraEditors.PanelControl
        Me.grpAdvSearch = New DevExpress.XtraEditors.GroupControl
        Me.grpGrooveFilterOptions = New DevExpress.XtraEditors.GroupControl
        Me.PopupWorkspaces = New DevExpress.XtraEditors.PopupContainerEdit
        Me.PopupCntrlWorkspace = New DevExpress.XtraEditors.PopupContainerControl
        Me.chkListWorkspaces = New DevExpress.XtraEditors.CheckedListBoxControl
        Me.chkSelectAllOrNone = New DevExpress.XtraEditors.CheckEdit
        Me.chkWorkspaceList = New DevExpress.XtraEditors.CheckEdit
        Me.grpTextOptions = New DevExpress.XtraEditors.GroupControl
        Me.RadioGrpText = New DevExpress.XtraEditors.RadioGroup
        Me.grpSpcFieldFilter = New DevExpress.XtraEditors.GroupControl
        Me.chkModifiedDateFilter = New DevExpress.XtraEditors.CheckEdit
        Me.dtModifiedTo = New DevExpress.XtraEditors.DateEdit
        Me.dtModifiedFrom = New DevExpress.XtraEditors.DateEdit
        Me.lblAnd2 = New DevExpress.XtraEditors.LabelControl
        Me.chkCreatedDateFilter = New DevExpress.XtraEditors.CheckEdit
        Me.dtCreatedTo = New DevExpress.XtraEditors.DateEdit
        Me.dtCreatedFrom = New DevExpress.XtraEditors.DateEdit
        Me.lblAnd1 = New DevExpress.XtraEditors.LabelControl
        Me.grpSearchIn = New DevExpress.XtraEditors.GroupControl
        Me.chkAttachments = New DevExpress.XtraEditors.CheckEdit
        Me.chkMessages = New DevExpress.XtraEditors.CheckEdit
        Me.chkCalendar = New DevExpress.XtraEditors.CheckEdit
        Me.chkForms = New DevExpress.XtraEditors.CheckEdit
        Me.chkFiles = New DevExpress.XtraEditors.CheckEdit
        Me.chkDiscussions = New DevExpress.XtraEditors.CheckEdit
        Me.btnSearch = New DevExpress.XtraEditors.SimpleButton
        Me.txtSearch = New DevExpress.XtraEditors.TextEdit
        Me.lblSearch = New DevExpress.XtraEditors.LabelControl
        Me.pnlLeft = New DevExpress.XtraEditors.PanelControl
        Me.grpSearchResults = New DevExpress.XtraEditors.GroupControl
        Me.SearchResults = New GrooveSearch.cctlSearchTree
        Me.TabMdiMgr = New DevExpress.XtraTabbedMdi.XtraTabbedMdiManager(Me.components)
        Me.tmrStartSearch = New System.Windows.Forms.Timer(Me.components)
        Me.BGWorkerLoadWorkSpace = New System.ComponentModel.BackgroundWorker
        Me.BGWorkerSearch = New System.ComponentModel.BackgroundWorker
        Me.pnlSearchProgress = New DevExpress.XtraEditors.PanelControl
        Me.PrgStatus = New DevExpress.XtraEditors.ProgressBarControl
        Me.btnCancelSearch = New DevExpress.XtraEditors.SimpleButton
        Me.lblMessage = New DevExpress.XtraEditors.LabelControl
        Me.lblSearchProgress = New DevExpress.XtraEditors.LabelControl
        Me.VSplit = New DevExpress.XtraEditors.SplitterControl
        CType(Me.ManageBars, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrgStatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.grpAdvSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAdvSearch.SuspendLayout()
        CType(Me.grpGrooveFilterOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpGrooveFilterOptions.SuspendLayout()
        CType(Me.PopupWorkspaces.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupCntrlWorkspace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupCntrlWorkspace.SuspendLayout()
        CType(Me.chkListWorkspaces, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSelectAllOrNone.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWorkspaceList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpTextOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTextOptions.SuspendLayout()
        CType(Me.RadioGrpText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpSpcFieldFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSpcFieldFilter.SuspendLayout()
        CType(Me.chkModifiedDateFilter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtModifiedTo.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtModifiedTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtModifiedFrom.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtModifiedFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCreatedDateFilter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtCreatedTo.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtCreatedTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtCreatedFrom.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtCreatedFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpSearchIn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSearchIn.SuspendLayout()
        CType(Me.chkAttachments.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMessages.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCalendar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkForms.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFiles.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDiscussions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSearch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        CType(Me.grpSearchResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSearchResults.SuspendLayout()
        CType(Me.TabMdiMgr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlSearchProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSearchProgress.SuspendLayout()
        CType(Me.PrgStatus.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ManageBars
        '
        Me.ManageBars.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.MainToolBar})
        Me.ManageBars.DockControls.Add(Me.barDockControlTop)
        Me.ManageBars.DockControls.Add(Me.barDockControlBottom)
        Me.ManageBars.DockControls.Add(Me.barDockControlLeft)
        Me.ManageBars.DockControls.Add(Me.barDockControlRight)
        Me.ManageBars.Form = Me
        Me.ManageBars.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.mnuItemAccount, Me.btnAdvancedSearch, Me.btnShowSearchList, Me.btnPrint, Me.btnExportToExcel, Me.btnAboutUs})
        Me.ManageBars.MaxItemId = 10
        Me.ManageBars.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.PrgStatusBar})
        '
        'MainToolBar
        '
        Me.MainToolBar.BarName = "Tools"
        Me.MainToolBar.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Top
        Me.MainToolBar.DockCol = 0
        Me.MainToolBar.DockRow = 0
        Me.MainToolBar.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.MainToolBar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuItemAccount, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAdvancedSearch, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnShowSearchList), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPrint, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnExportToExcel), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAboutUs)})
        Me.MainToolBar.OptionsBar.DrawDragBorder = False
        Me.MainToolBar.OptionsBar.UseWholeRow = True
        Me.MainToolBar.Text = "Main toolbar"
        '
        'mnuItemAccount
        '
        Me.mnuItemAccount.Caption = "Current account"
        Me.mnuItemAccount.Glyph = CType(resources.GetObject("mnuItemAccount.Glyph"), System.Drawing.Image)
        Me.mnuItemAccount.Id = 1
        Me.mnuItemAccount.Name = "mnuItemAccount"
        Me.mnuItemAccount.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnAdvancedSearch
        '
        Me.btnAdvancedSearch.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnAdvancedSearch.Caption = "Advanced Search"
        Me.btnAdvancedSearch.Down = True
        Me.btnAdvancedSearch.Glyph = CType(resources.GetObject("btnAdvancedSearch.Glyph"), System.Drawing.Image)
        Me.btnAdvancedSearch.Id = 2
        Me.btnAdvancedSearch.Name = "btnAdvancedSearch"
        Me.btnAdvancedSearch.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnShowSearchList
        '
        Me.btnShowSearchList.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnShowSearchList.Caption = "Search results"
        Me.btnShowSearchList.Down = True
        Me.btnShowSearchList.Glyph = CType(resources.GetObject("btnShowSearchList.Glyph"), System.Drawing.Image)
        Me.btnShowSearchList.Id = 3
        Me.btnShowSearchList.Name = "btnShowSearchList"
        Me.btnShowSearchList.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnPrint
        '
        Me.btnPrint.Caption = "Print"
        Me.btnPrint.Glyph = CType(resources.GetObject("btnPrint.Glyph"), System.Drawing.Image)
        Me.btnPrint.Id = 4
        Me.btnPrint.Name = "btnPrint"
        '
        'btnExportToExcel
        '
        Me.btnExportToExcel.Caption = "Export to Excel"
        Me.btnExportToExcel.Glyph = CType(resources.GetObject("btnExportToExcel.Glyph"), System.Drawing.Image)
        Me.btnExportToExcel.Id = 5
        Me.btnExportToExcel.Name = "btnExportToExcel"
        '
        'btnAboutUs
        '
        Me.btnAboutUs.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.btnAboutUs.Caption = "About Us"
        Me.btnAboutUs.Glyph = CType(resources.GetObject("btnAboutUs.Glyph"), System.Drawing.Image)
        Me.btnAboutUs.Id = 9
        Me.btnAboutUs.Name = "btnAboutUs"
        Me.btnAboutUs.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'PrgStatusBar
        '
        Me.PrgStatusBar.Name = "PrgStatusBar"
        '
        'tmrInitialize
        '
        '
        'BGWorkerLoadAccounts
        '
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.grpAdvSearch)
        Me.pnlTop.Controls.Add(Me.btnSearch)
        Me.pnlTop.Controls.Add(Me.txtSearch)
        Me.pnlTop.Controls.Add(Me.lblSearch)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 27)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(856, 117)
        Me.pnlTop.TabIndex = 4
        '
        'grpAdvSearch
        '
        Me.grpAdvSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAdvSearch.Controls.Add(Me.grpGrooveFilterOptions)
        Me.grpAdvSearch.Controls.Add(Me.grpTextOptions)
        Me.grpAdvSearch.Controls.Add(Me.grpSpcFieldFilter)
        Me.grpAdvSearch.Controls.Add(Me.grpSearchIn)
        Me.grpAdvSearch.Location = New System.Drawing.Point(3, 27)
        Me.grpAdvSearch.Name = "grpAdvSearch"
        Me.grpAdvSearch.Size = New System.Drawing.Size(850, 91)
        Me.grpAdvSearch.TabIndex = 3
        Me.grpAdvSearch.Text = "Advanced Search Options"
        '
        'grpGrooveFilterOptions
        '
        Me.grpGrooveFilterOptions.AppearanceCaption.Options.UseTextOptions = True
        Me.grpGrooveFilterOptions.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.grpGrooveFilterOptions.CaptionLocation = DevExpress.Utils.Locations.Bottom
        Me.grpGrooveFilterOptions.Controls.Add(Me.PopupWorkspaces)
        Me.grpGrooveFilterOptions.Controls.Add(Me.chkWorkspaceList)
        Me.grpGrooveFilterOptions.Enabled = False
        Me.grpGrooveFilterOptions.Location = New System.Drawing.Point(4, 21)
        Me.grpGrooveFilterOptions.Name = "grpGrooveFilterOptions"
        Me.grpGrooveFilterOptions.Size = New System.Drawing.Size(198, 66)
        Me.grpGrooveFilterOptions.TabIndex = 7
        Me.grpGrooveFilterOptions.Text = "Workspace Filters Options"
        '
        'PopupWorkspaces
        '
        Me.PopupWorkspaces.Location = New System.Drawing.Point(79, 4)
        Me.PopupWorkspaces.Name = "PopupWorkspaces"
        Me.PopupWorkspaces.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PopupWorkspaces.Properties.PopupControl = Me.PopupCntrlWorkspace
        Me.PopupWorkspaces.Size = New System.Drawing.Size(114, 20)
        Me.PopupWorkspaces.TabIndex = 0
        '
        'PopupCntrlWorkspace
        '
        Me.PopupCntrlWorkspace.Controls.Add(Me.chkListWorkspaces)
        Me.PopupCntrlWorkspace.Controls.Add(Me.chkSelectAllOrNone)
        Me.PopupCntrlWorkspace.Location = New System.Drawing.Point(317, 247)
        Me.PopupCntrlWorkspace.Name = "PopupCntrlWorkspace"
        Me.PopupCntrlWorkspace.Size = New System.Drawing.Size(156, 181)
        Me.PopupCntrlWorkspace.TabIndex = 6
        '
        'chkListWorkspaces
        '
        Me.chkListWorkspaces.CheckOnClick = True
        Me.chkListWorkspaces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkListWorkspaces.Location = New System.Drawing.Point(0, 19)
        Me.chkListWorkspaces.Name = "chkListWorkspaces"
        Me.chkListWorkspaces.Size = New System.Drawing.Size(156, 162)
        Me.chkListWorkspaces.TabIndex = 0
        '
        'chkSelectAllOrNone
        '
        Me.chkSelectAllOrNone.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkSelectAllOrNone.EditValue = True
        Me.chkSelectAllOrNone.Location = New System.Drawing.Point(0, 0)
        Me.chkSelectAllOrNone.Name = "chkSelectAllOrNone"
        Me.chkSelectAllOrNone.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.chkSelectAllOrNone.Properties.Appearance.Options.UseFont = True
        Me.chkSelectAllOrNone.Properties.Caption = "Select all"
        Me.chkSelectAllOrNone.Size = New System.Drawing.Size(156, 19)
        Me.chkSelectAllOrNone.TabIndex = 14
        '
        'chkWorkspaceList
        '
        Me.chkWorkspaceList.EditValue = True
        Me.chkWorkspaceList.Location = New System.Drawing.Point(2, 4)
        Me.chkWorkspaceList.Name = "chkWorkspaceList"
        Me.chkWorkspaceList.Properties.Caption = "Workspace"
        Me.chkWorkspaceList.Size = New System.Drawing.Size(75, 19)
        Me.chkWorkspaceList.TabIndex = 13
        '
        'grpTextOptions
        '
        Me.grpTextOptions.AppearanceCaption.Options.UseTextOptions = True
        Me.grpTextOptions.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.grpTextOptions.CaptionLocation = DevExpress.Utils.Locations.Bottom
        Me.grpTextOptions.Controls.Add(Me.RadioGrpText)
        Me.grpTextOptions.Location = New System.Drawing.Point(472, 21)
        Me.grpTextOptions.Name = "grpTextOptions"
        Me.grpTextOptions.Size = New System.Drawing.Size(84, 66)
        Me.grpTextOptions.TabIndex = 6
        Me.grpTextOptions.Text = "Text Options"
        '
        'RadioGrpText
        '
        Me.RadioGrpText.EditValue = "Contains"
        Me.RadioGrpText.Location = New System.Drawing.Point(4, -1)
        Me.RadioGrpText.Name = "RadioGrpText"
        Me.RadioGrpText.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RadioGrpText.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGrpText.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RadioGrpText.Properties.Columns = 1
        Me.RadioGrpText.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("Contains", "Contains"), New DevExpress.XtraEditors.Controls.RadioGroupItem("StartsWith", "Starts with")})
        Me.RadioGrpText.Size = New System.Drawing.Size(82, 51)
        Me.RadioGrpText.TabIndex = 0
        '
        'grpSpcFieldFilter
        '
        Me.grpSpcFieldFilter.AppearanceCaption.Options.UseTextOptions = True
        Me.grpSpcFieldFilter.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.grpSpcFieldFilter.CaptionLocation = DevExpress.Utils.Locations.Bottom
        Me.grpSpcFieldFilter.Controls.Add(Me.chkModifiedDateFilter)
        Me.grpSpcFieldFilter.Controls.Add(Me.dtModifiedTo)
        Me.grpSpcFieldFilter.Controls.Add(Me.dtModifiedFrom)
        Me.grpSpcFieldFilter.Controls.Add(Me.lblAnd2)
        Me.grpSpcFieldFilter.Controls.Add(Me.chkCreatedDateFilter)
        Me.grpSpcFieldFilter.Controls.Add(Me.dtCreatedTo)
        Me.grpSpcFieldFilter.Controls.Add(Me.dtCreatedFrom)
        Me.grpSpcFieldFilter.Controls.Add(Me.lblAnd1)
        Me.grpSpcFieldFilter.Location = New System.Drawing.Point(558, 21)
        Me.grpSpcFieldFilter.Name = "grpSpcFieldFilter"
        Me.grpSpcFieldFilter.Size = New System.Drawing.Size(285, 66)
        Me.grpSpcFieldFilter.TabIndex = 5
        Me.grpSpcFieldFilter.Text = "Date Filter Options"
        '
        'chkModifiedDateFilter
        '
        Me.chkModifiedDateFilter.Location = New System.Drawing.Point(3, 26)
        Me.chkModifiedDateFilter.Name = "chkModifiedDateFilter"
        Me.chkModifiedDateFilter.Properties.Caption = "Modified between"
        Me.chkModifiedDateFilter.Size = New System.Drawing.Size(106, 19)
        Me.chkModifiedDateFilter.TabIndex = 12
        '
        'dtModifiedTo
        '
        Me.dtModifiedTo.EditValue = New Date(2009, 3, 20, 0, 0, 0, 0)
        Me.dtModifiedTo.Location = New System.Drawing.Point(212, 25)
        Me.dtModifiedTo.Name = "dtModifiedTo"
        Me.dtModifiedTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtModifiedTo.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.dtModifiedTo.Size = New System.Drawing.Size(70, 20)
        Me.dtModifiedTo.TabIndex = 11
        '
        'dtModifiedFrom
        '
        Me.dtModifiedFrom.EditValue = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.dtModifiedFrom.Location = New System.Drawing.Point(114, 25)
        Me.dtModifiedFrom.Name = "dtModifiedFrom"
        Me.dtModifiedFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtModifiedFrom.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.dtModifiedFrom.Size = New System.Drawing.Size(70, 20)
        Me.dtModifiedFrom.TabIndex = 10
        '
        'lblAnd2
        '
        Me.lblAnd2.Location = New System.Drawing.Point(189, 28)
        Me.lblAnd2.Name = "lblAnd2"
        Me.lblAnd2.Size = New System.Drawing.Size(18, 13)
        Me.lblAnd2.TabIndex = 9
        Me.lblAnd2.Text = "and"
        '
        'chkCreatedDateFilter
        '
        Me.chkCreatedDateFilter.Location = New System.Drawing.Point(3, 4)
        Me.chkCreatedDateFilter.Name = "chkCreatedDateFilter"
        Me.chkCreatedDateFilter.Properties.Caption = "Created between"
        Me.chkCreatedDateFilter.Size = New System.Drawing.Size(106, 19)
        Me.chkCreatedDateFilter.TabIndex = 7
        '
        'dtCreatedTo
        '
        Me.dtCreatedTo.EditValue = New Date(2009, 3, 20, 0, 0, 0, 0)
        Me.dtCreatedTo.Location = New System.Drawing.Point(212, 3)
        Me.dtCreatedTo.Name = "dtCreatedTo"
        Me.dtCreatedTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtCreatedTo.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.dtCreatedTo.Size = New System.Drawing.Size(70, 20)
        Me.dtCreatedTo.TabIndex = 2
        '
        'dtCreatedFrom
        '
        Me.dtCreatedFrom.EditValue = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.dtCreatedFrom.Location = New System.Drawing.Point(114, 3)
        Me.dtCreatedFrom.Name = "dtCreatedFrom"
        Me.dtCreatedFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtCreatedFrom.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.dtCreatedFrom.Size = New System.Drawing.Size(70, 20)
        Me.dtCreatedFrom.TabIndex = 2
        '
        'lblAnd1
        '
        Me.lblAnd1.Location = New System.Drawing.Point(189, 6)
        Me.lblAnd1.Name = "lblAnd1"
        Me.lblAnd1.Size = New System.Drawing.Size(18, 13)
        Me.lblAnd1.TabIndex = 1
        Me.lblAnd1.Text = "and"
        '
        'grpSearchIn
        '
        Me.grpSearchIn.AppearanceCaption.Options.UseTextOptions = True
        Me.grpSearchIn.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.grpSearchIn.CaptionLocation = DevExpress.Utils.Locations.Bottom
        Me.grpSearchIn.Controls.Add(Me.chkAttachments)
        Me.grpSearchIn.Controls.Add(Me.chkMessages)
        Me.grpSearchIn.Controls.Add(Me.chkCalendar)
        Me.grpSearchIn.Controls.Add(Me.chkForms)
        Me.grpSearchIn.Controls.Add(Me.chkFiles)
        Me.grpSearchIn.Controls.Add(Me.chkDiscussions)
        Me.grpSearchIn.Location = New System.Drawing.Point(204, 21)
        Me.grpSearchIn.Name = "grpSearchIn"
        Me.grpSearchIn.Size = New System.Drawing.Size(266, 66)
        Me.grpSearchIn.TabIndex = 4
        Me.grpSearchIn.Text = "Search In"
        '
        'chkAttachments
        '
        Me.chkAttachments.EditValue = True
        Me.chkAttachments.Location = New System.Drawing.Point(131, 25)
        Me.chkAttachments.Name = "chkAttachments"
        Me.chkAttachments.Properties.Caption = "Message attachments"
        Me.chkAttachments.Size = New System.Drawing.Size(130, 19)
        Me.chkAttachments.TabIndex = 5
        '
        'chkMessages
        '
        Me.chkMessages.EditValue = True
        Me.chkMessages.Location = New System.Drawing.Point(131, 5)
        Me.chkMessages.Name = "chkMessages"
        Me.chkMessages.Properties.Caption = "Messages"
        Me.chkMessages.Size = New System.Drawing.Size(70, 19)
        Me.chkMessages.TabIndex = 4
        '
        'chkCalendar
        '
        Me.chkCalendar.EditValue = True
        Me.chkCalendar.Location = New System.Drawing.Point(3, 25)
        Me.chkCalendar.Name = "chkCalendar"
        Me.chkCalendar.Properties.Caption = " Calendar"
        Me.chkCalendar.Size = New System.Drawing.Size(75, 19)
        Me.chkCalendar.TabIndex = 3
        '
        'chkForms
        '
        Me.chkForms.EditValue = True
        Me.chkForms.Location = New System.Drawing.Point(77, 5)
        Me.chkForms.Name = "chkForms"
        Me.chkForms.Properties.Caption = " Forms"
        Me.chkForms.Size = New System.Drawing.Size(57, 19)
        Me.chkForms.TabIndex = 2
        '
        'chkFiles
        '
        Me.chkFiles.EditValue = True
        Me.chkFiles.Location = New System.Drawing.Point(77, 25)
        Me.chkFiles.Name = "chkFiles"
        Me.chkFiles.Properties.Caption = " Files"
        Me.chkFiles.Size = New System.Drawing.Size(57, 19)
        Me.chkFiles.TabIndex = 1
        '
        'chkDiscussions
        '
        Me.chkDiscussions.EditValue = True
        Me.chkDiscussions.Location = New System.Drawing.Point(3, 5)
        Me.chkDiscussions.Name = "chkDiscussions"
        Me.chkDiscussions.Properties.Caption = " Discussion"
        Me.chkDiscussions.Size = New System.Drawing.Size(75, 19)
        Me.chkDiscussions.TabIndex = 0
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.Location = New System.Drawing.Point(803, 2)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(50, 24)
        Me.btnSearch.TabIndex = 2
        Me.btnSearch.Text = "Go"
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.Location = New System.Drawing.Point(61, 4)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(738, 20)
        Me.txtSearch.TabIndex = 1
        '
        'lblSearch
        '
        Me.lblSearch.Location = New System.Drawing.Point(25, 8)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(33, 13)
        Me.lblSearch.TabIndex = 0
        Me.lblSearch.Text = "Search"
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.grpSearchResults)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Location = New System.Drawing.Point(0, 175)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(250, 340)
        Me.pnlLeft.TabIndex = 5
        '
        'grpSearchResults
        '
        Me.grpSearchResults.Controls.Add(Me.SearchResults)
        Me.grpSearchResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSearchResults.Location = New System.Drawing.Point(2, 2)
        Me.grpSearchResults.Name = "grpSearchResults"
        Me.grpSearchResults.Size = New System.Drawing.Size(246, 336)
        Me.grpSearchResults.TabIndex = 6
        Me.grpSearchResults.Text = "Search Results"
        '
        'SearchResults
        '
        Me.SearchResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SearchResults.Location = New System.Drawing.Point(2, 20)
        Me.SearchResults.Name = "SearchResults"
        Me.SearchResults.Size = New System.Drawing.Size(242, 314)
        Me.SearchResults.TabIndex = 9
        '
        'TabMdiMgr
        '
        Me.TabMdiMgr.MdiParent = Me
        '
        'tmrStartSearch
        '
        '
        'BGWorkerLoadWorkSpace
        '
        '
        'BGWorkerSearch
        '
        '
        'pnlSearchProgress
        '
        Me.pnlSearchProgress.Controls.Add(Me.PrgStatus)
        Me.pnlSearchProgress.Controls.Add(Me.btnCancelSearch)
        Me.pnlSearchProgress.Controls.Add(Me.lblMessage)
        Me.pnlSearchProgress.Controls.Add(Me.lblSearchProgress)
        Me.pnlSearchProgress.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearchProgress.Location = New System.Drawing.Point(0, 144)
        Me.pnlSearchProgress.Name = "pnlSearchProgress"
        Me.pnlSearchProgress.Size = New System.Drawing.Size(856, 31)
        Me.pnlSearchProgress.TabIndex = 4
        Me.pnlSearchProgress.Visible = False
        '
        'PrgStatus
        '
        Me.PrgStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrgStatus.Location = New System.Drawing.Point(571, 8)
        Me.PrgStatus.Name = "PrgStatus"
        Me.PrgStatus.Size = New System.Drawing.Size(282, 18)
        Me.PrgStatus.TabIndex = 0
        '
        'btnCancelSearch
        '
        Me.btnCancelSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelSearch.Location = New System.Drawing.Point(355, 4)
        Me.btnCancelSearch.Name = "btnCancelSearch"
        Me.btnCancelSearch.Size = New System.Drawing.Size(111, 24)
        Me.btnCancelSearch.TabIndex = 2
        Me.btnCancelSearch.Text = "Cancel Search"
        '
        'lblMessage
        '
        Me.lblMessage.Appearance.Image = CType(resources.GetObject("lblMessage.Appearance.Image"), System.Drawing.Image)
        Me.lblMessage.Appearance.Options.UseImage = True
        Me.lblMessage.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.lblMessage.Location = New System.Drawing.Point(5, 6)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(46, 20)
        Me.lblMessage.TabIndex = 1
        Me.lblMessage.Text = "Done"
        '
        'lblSearchProgress
        '
        Me.lblSearchProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSearchProgress.Appearance.Image = CType(resources.GetObject("lblSearchProgress.Appearance.Image"), System.Drawing.Image)
        Me.lblSearchProgress.Appearance.Options.UseImage = True
        Me.lblSearchProgress.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
        Me.lblSearchProgress.Location = New System.Drawing.Point(469, 6)
        Me.lblSearchProgress.Name = "lblSearchProgress"
        Me.lblSearchProgress.Size = New System.Drawing.Size(99, 20)
        Me.lblSearchProgress.TabIndex = 1
        Me.lblSearchProgress.Text = "Search progress"
        '
        'VSplit
        '
        Me.VSplit.Location = New System.Drawing.Point(250, 175)
        Me.VSplit.Name = "VSplit"
        Me.VSplit.Size = New System.Drawing.Size(6, 340)
        Me.VSplit.TabIndex = 7
        Me.VSplit.TabStop = False
        '
        'frmGrooveSearch
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(856, 515)
        Me.Controls.Add(Me.PopupCntrlWorkspace)
        Me.Controls.Add(Me.VSplit)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.pnlSearchProgress)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "frmGrooveSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Groove Search"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.ManageBars, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrgStatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.grpAdvSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAdvSearch.ResumeLayout(False)
        CType(Me.grpGrooveFilterOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpGrooveFilterOptions.ResumeLayout(False)
        CType(Me.PopupWorkspaces.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupCntrlWorkspace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupCntrlWorkspace.ResumeLayout(False)
        CType(Me.chkListWorkspaces, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSelectAllOrNone.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWorkspaceList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpTextOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTextOptions.ResumeLayout(False)
        CType(Me.RadioGrpText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpSpcFieldFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSpcFieldFilter.ResumeLayout(False)
        Me.grpSpcFieldFilter.PerformLayout()
        CType(Me.chkModifiedDateFilter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtModifiedTo.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtModifiedTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtModifiedFrom.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtModifiedFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCreatedDateFilter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtCreatedTo.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtCreatedTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtCreatedFrom.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtCreatedFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpSearchIn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSearchIn.ResumeLayout(False)
        CType(Me.chkAttachments.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMessages.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCalendar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkForms.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFiles.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDiscussions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSearch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeft.ResumeLayout(False)
        CType(Me.grpSearchResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSearchResults.ResumeLayout(False)
        CType(Me.TabMdiMgr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlSearchProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSearchProgress.ResumeLayout(False)
        Me.pnlSearchProgress.PerformLayout()
        CType(Me.PrgStatus.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ManageBars As DevExpress.XtraBars.BarManager
    Friend WithEvents MainToolBar As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents mnuItemAccount As DevExpress.XtraBars.BarSubItem
    Friend WithEvents tmrInitialize As System.Windows.Forms.Timer
    Friend WithEvents BGWorkerLoadAccounts As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnAdvancedSearch As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents pnlTop As DevExpress.XtraEditors.PanelControl
    Friend WithEvents grpAdvSearch As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpSearchIn As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkAttachments As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkMessages As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkCalendar As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkForms As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkFiles As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkDiscussions As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnSearch As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtSearch As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblSearch As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpSpcFieldFilter As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpTextOptions As DevExpress.XtraEditors.GroupControl
    Friend WithEvents RadioGrpText As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents dtCreatedTo As DevExpress.XtraEditors.DateEdit
    Friend WithEvents dtCreatedFrom As DevExpress.XtraEditors.DateEdit
    Friend WithEvents lblAnd1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkCreatedDateFilter As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkModifiedDateFilter As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents dtModifiedTo As DevExpress.XtraEditors.DateEdit
    Friend WithEvents dtModifiedFrom As DevExpress.XtraEditors.DateEdit
    Friend WithEvents lblAnd2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpGrooveFilterOptions As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkWorkspaceList As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PopupCntrlWorkspace As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents chkListWorkspaces As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents PopupWorkspaces As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents pnlLeft As DevExpress.XtraEditors.PanelControl
    Friend WithEvents grpSearchResults As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TabMdiMgr As DevExpress.XtraTabbedMdi.XtraTabbedMdiManager
    Friend WithEvents tmrStartSearch As System.Windows.Forms.Timer
    Friend WithEvents BGWorkerLoadWorkSpace As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnShowSearchList As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExportToExcel As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents SearchResults As GrooveSearch.cctlSearchTree
    Friend WithEvents PrgStatusBar As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents btnAboutUs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BGWorkerSearch As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlSearchProgress As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PrgStatus As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents lblSearchProgress As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMessage As DevExpress.XtraEditors.LabelControl
    Friend WithEvents VSplit As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents chkSelectAllOrNone As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnCancelSearch As DevExpress.XtraEditors.SimpleButton
End Class
