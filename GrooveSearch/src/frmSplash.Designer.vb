<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
        Me.tmrInitialize = New System.Windows.Forms.Timer(Me.components)
        Me.DefLookFeel = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.pnlBG = New DevExpress.XtraEditors.PanelControl
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grpSelectAccount = New DevExpress.XtraEditors.GroupControl
        Me.chkDefault = New DevExpress.XtraEditors.CheckEdit
        Me.btnSelect = New DevExpress.XtraEditors.SimpleButton
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton
        Me.cmbAccount = New DevExpress.XtraEditors.ComboBoxEdit
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        CType(Me.pnlBG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBG.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.grpSelectAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSelectAccount.SuspendLayout()
        CType(Me.chkDefault.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbAccount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DefLookFeel
        '
        Me.DefLookFeel.LookAndFeel.SkinName = "Blue"
        '
        'pnlBG
        '
        Me.pnlBG.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlBG.Controls.Add(Me.Panel1)
        Me.pnlBG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBG.Location = New System.Drawing.Point(0, 0)
        Me.pnlBG.Name = "pnlBG"
        Me.pnlBG.Size = New System.Drawing.Size(506, 243)
        Me.pnlBG.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.grpSelectAccount)
        Me.Panel1.Location = New System.Drawing.Point(1, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(503, 239)
        Me.Panel1.TabIndex = 2
        '
        'grpSelectAccount
        '
        Me.grpSelectAccount.Controls.Add(Me.chkDefault)
        Me.grpSelectAccount.Controls.Add(Me.btnSelect)
        Me.grpSelectAccount.Controls.Add(Me.btnCancel)
        Me.grpSelectAccount.Controls.Add(Me.cmbAccount)
        Me.grpSelectAccount.Controls.Add(Me.LabelControl1)
        Me.grpSelectAccount.Location = New System.Drawing.Point(286, 29)
        Me.grpSelectAccount.Name = "grpSelectAccount"
        Me.grpSelectAccount.Size = New System.Drawing.Size(211, 89)
        Me.grpSelectAccount.TabIndex = 1
        Me.grpSelectAccount.Text = "Select Account"
        Me.grpSelectAccount.Visible = False
        '
        'chkDefault
        '
        Me.chkDefault.Location = New System.Drawing.Point(48, 43)
        Me.chkDefault.Name = "chkDefault"
        Me.chkDefault.Properties.Caption = "Make this my default account."
        Me.chkDefault.Size = New System.Drawing.Size(176, 18)
        Me.chkDefault.TabIndex = 9
        '
        'btnSelect
        '
        Me.btnSelect.Image = CType(resources.GetObject("btnSelect.Image"), System.Drawing.Image)
        Me.btnSelect.Location = New System.Drawing.Point(58, 61)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(74, 25)
        Me.btnSelect.TabIndex = 8
        Me.btnSelect.Text = "Select"
        '
        'btnCancel
        '
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.Location = New System.Drawing.Point(134, 61)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 25)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        '
        'cmbAccount
        '
        Me.cmbAccount.Location = New System.Drawing.Point(49, 22)
        Me.cmbAccount.Name = "cmbAccount"
        Me.cmbAccount.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbAccount.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbAccount.Size = New System.Drawing.Size(159, 20)
        Me.cmbAccount.TabIndex = 6
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(4, 26)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(39, 13)
        Me.LabelControl1.TabIndex = 5
        Me.LabelControl1.Text = "Account"
        '
        'frmSplash
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(506, 243)
        Me.Controls.Add(Me.pnlBG)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSplash"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Groove Search"
        CType(Me.pnlBG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBG.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.grpSelectAccount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSelectAccount.ResumeLayout(False)
        Me.grpSelectAccount.PerformLayout()
        CType(Me.chkDefault.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbAccount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrInitialize As System.Windows.Forms.Timer
    Friend WithEvents DefLookFeel As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents pnlBG As DevExpress.XtraEditors.PanelControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grpSelectAccount As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkDefault As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnSelect As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmbAccount As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
End Class
