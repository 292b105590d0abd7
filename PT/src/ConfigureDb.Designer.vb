<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigureDb
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigureDb))
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.GroupBoxSelectCategories = New System.Windows.Forms.GroupBox()
        Me.lblDefaultReturns = New System.Windows.Forms.Label()
        Me.btnSelectOnlyWithSlips = New System.Windows.Forms.Button()
        Me.lblReturnsWithSlips = New System.Windows.Forms.Label()
        Me.btnClearMRQ = New System.Windows.Forms.Button()
        Me.btnSelectMRQ = New System.Windows.Forms.Button()
        Me.lblMRQReturns = New System.Windows.Forms.Label()
        Me.lblCRAReturns = New System.Windows.Forms.Label()
        Me.btnClearCRA = New System.Windows.Forms.Button()
        Me.btnSelectCRA = New System.Windows.Forms.Button()
        Me.GroupBoxSelectReturns = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AllReturns = New System.Windows.Forms.CheckedListBox()
        Me.SelectedReturns = New System.Windows.Forms.ListBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnConfigure = New System.Windows.Forms.Button()
        Me.chkSkipBackup = New System.Windows.Forms.CheckBox()
        Me.lblInProgress = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.btnTestDoesTableExist = New System.Windows.Forms.Button()
        Me.GroupBoxSelectCategories.SuspendLayout()
        Me.GroupBoxSelectReturns.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDescription
        '
        Me.lblDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        Me.HelpProvider1.SetShowHelp(Me.lblDescription, CType(resources.GetObject("lblDescription.ShowHelp"), Boolean))
        '
        'GroupBoxSelectCategories
        '
        Me.GroupBoxSelectCategories.Controls.Add(Me.lblDefaultReturns)
        Me.GroupBoxSelectCategories.Controls.Add(Me.btnSelectOnlyWithSlips)
        Me.GroupBoxSelectCategories.Controls.Add(Me.lblReturnsWithSlips)
        Me.GroupBoxSelectCategories.Controls.Add(Me.btnClearMRQ)
        Me.GroupBoxSelectCategories.Controls.Add(Me.btnSelectMRQ)
        Me.GroupBoxSelectCategories.Controls.Add(Me.lblMRQReturns)
        Me.GroupBoxSelectCategories.Controls.Add(Me.lblCRAReturns)
        Me.GroupBoxSelectCategories.Controls.Add(Me.btnClearCRA)
        Me.GroupBoxSelectCategories.Controls.Add(Me.btnSelectCRA)
        resources.ApplyResources(Me.GroupBoxSelectCategories, "GroupBoxSelectCategories")
        Me.GroupBoxSelectCategories.Name = "GroupBoxSelectCategories"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxSelectCategories, CType(resources.GetObject("GroupBoxSelectCategories.ShowHelp"), Boolean))
        Me.GroupBoxSelectCategories.TabStop = False
        '
        'lblDefaultReturns
        '
        resources.ApplyResources(Me.lblDefaultReturns, "lblDefaultReturns")
        Me.lblDefaultReturns.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDefaultReturns.Name = "lblDefaultReturns"
        Me.HelpProvider1.SetShowHelp(Me.lblDefaultReturns, CType(resources.GetObject("lblDefaultReturns.ShowHelp"), Boolean))
        '
        'btnSelectOnlyWithSlips
        '
        resources.ApplyResources(Me.btnSelectOnlyWithSlips, "btnSelectOnlyWithSlips")
        Me.btnSelectOnlyWithSlips.Name = "btnSelectOnlyWithSlips"
        Me.HelpProvider1.SetShowHelp(Me.btnSelectOnlyWithSlips, CType(resources.GetObject("btnSelectOnlyWithSlips.ShowHelp"), Boolean))
        Me.btnSelectOnlyWithSlips.UseVisualStyleBackColor = True
        '
        'lblReturnsWithSlips
        '
        resources.ApplyResources(Me.lblReturnsWithSlips, "lblReturnsWithSlips")
        Me.lblReturnsWithSlips.Name = "lblReturnsWithSlips"
        Me.HelpProvider1.SetShowHelp(Me.lblReturnsWithSlips, CType(resources.GetObject("lblReturnsWithSlips.ShowHelp"), Boolean))
        '
        'btnClearMRQ
        '
        resources.ApplyResources(Me.btnClearMRQ, "btnClearMRQ")
        Me.btnClearMRQ.Name = "btnClearMRQ"
        Me.HelpProvider1.SetShowHelp(Me.btnClearMRQ, CType(resources.GetObject("btnClearMRQ.ShowHelp"), Boolean))
        Me.btnClearMRQ.UseVisualStyleBackColor = True
        '
        'btnSelectMRQ
        '
        resources.ApplyResources(Me.btnSelectMRQ, "btnSelectMRQ")
        Me.btnSelectMRQ.Name = "btnSelectMRQ"
        Me.HelpProvider1.SetShowHelp(Me.btnSelectMRQ, CType(resources.GetObject("btnSelectMRQ.ShowHelp"), Boolean))
        Me.btnSelectMRQ.UseVisualStyleBackColor = True
        '
        'lblMRQReturns
        '
        resources.ApplyResources(Me.lblMRQReturns, "lblMRQReturns")
        Me.lblMRQReturns.Name = "lblMRQReturns"
        Me.HelpProvider1.SetShowHelp(Me.lblMRQReturns, CType(resources.GetObject("lblMRQReturns.ShowHelp"), Boolean))
        '
        'lblCRAReturns
        '
        resources.ApplyResources(Me.lblCRAReturns, "lblCRAReturns")
        Me.lblCRAReturns.Name = "lblCRAReturns"
        Me.HelpProvider1.SetShowHelp(Me.lblCRAReturns, CType(resources.GetObject("lblCRAReturns.ShowHelp"), Boolean))
        '
        'btnClearCRA
        '
        resources.ApplyResources(Me.btnClearCRA, "btnClearCRA")
        Me.btnClearCRA.Name = "btnClearCRA"
        Me.HelpProvider1.SetShowHelp(Me.btnClearCRA, CType(resources.GetObject("btnClearCRA.ShowHelp"), Boolean))
        Me.btnClearCRA.UseVisualStyleBackColor = True
        '
        'btnSelectCRA
        '
        resources.ApplyResources(Me.btnSelectCRA, "btnSelectCRA")
        Me.btnSelectCRA.Name = "btnSelectCRA"
        Me.HelpProvider1.SetShowHelp(Me.btnSelectCRA, CType(resources.GetObject("btnSelectCRA.ShowHelp"), Boolean))
        Me.btnSelectCRA.UseVisualStyleBackColor = True
        '
        'GroupBoxSelectReturns
        '
        Me.GroupBoxSelectReturns.Controls.Add(Me.Label2)
        Me.GroupBoxSelectReturns.Controls.Add(Me.Label1)
        Me.GroupBoxSelectReturns.Controls.Add(Me.AllReturns)
        Me.GroupBoxSelectReturns.Controls.Add(Me.SelectedReturns)
        resources.ApplyResources(Me.GroupBoxSelectReturns, "GroupBoxSelectReturns")
        Me.GroupBoxSelectReturns.Name = "GroupBoxSelectReturns"
        Me.HelpProvider1.SetShowHelp(Me.GroupBoxSelectReturns, CType(resources.GetObject("GroupBoxSelectReturns.ShowHelp"), Boolean))
        Me.GroupBoxSelectReturns.TabStop = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.HelpProvider1.SetShowHelp(Me.Label2, CType(resources.GetObject("Label2.ShowHelp"), Boolean))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.HelpProvider1.SetShowHelp(Me.Label1, CType(resources.GetObject("Label1.ShowHelp"), Boolean))
        '
        'AllReturns
        '
        Me.AllReturns.CheckOnClick = True
        resources.ApplyResources(Me.AllReturns, "AllReturns")
        Me.AllReturns.FormattingEnabled = True
        Me.AllReturns.Name = "AllReturns"
        Me.HelpProvider1.SetShowHelp(Me.AllReturns, CType(resources.GetObject("AllReturns.ShowHelp"), Boolean))
        Me.AllReturns.UseTabStops = False
        '
        'SelectedReturns
        '
        resources.ApplyResources(Me.SelectedReturns, "SelectedReturns")
        Me.SelectedReturns.FormattingEnabled = True
        Me.SelectedReturns.Name = "SelectedReturns"
        Me.HelpProvider1.SetShowHelp(Me.SelectedReturns, CType(resources.GetObject("SelectedReturns.ShowHelp"), Boolean))
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.HelpProvider1.SetShowHelp(Me.btnClose, CType(resources.GetObject("btnClose.ShowHelp"), Boolean))
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnConfigure
        '
        resources.ApplyResources(Me.btnConfigure, "btnConfigure")
        Me.btnConfigure.Name = "btnConfigure"
        Me.HelpProvider1.SetShowHelp(Me.btnConfigure, CType(resources.GetObject("btnConfigure.ShowHelp"), Boolean))
        Me.btnConfigure.UseVisualStyleBackColor = True
        '
        'chkSkipBackup
        '
        resources.ApplyResources(Me.chkSkipBackup, "chkSkipBackup")
        Me.chkSkipBackup.Name = "chkSkipBackup"
        Me.HelpProvider1.SetShowHelp(Me.chkSkipBackup, CType(resources.GetObject("chkSkipBackup.ShowHelp"), Boolean))
        Me.chkSkipBackup.UseVisualStyleBackColor = True
        '
        'lblInProgress
        '
        resources.ApplyResources(Me.lblInProgress, "lblInProgress")
        Me.lblInProgress.Name = "lblInProgress"
        Me.HelpProvider1.SetShowHelp(Me.lblInProgress, CType(resources.GetObject("lblInProgress.ShowHelp"), Boolean))
        '
        'btnTestDoesTableExist
        '
        resources.ApplyResources(Me.btnTestDoesTableExist, "btnTestDoesTableExist")
        Me.btnTestDoesTableExist.Name = "btnTestDoesTableExist"
        Me.HelpProvider1.SetShowHelp(Me.btnTestDoesTableExist, CType(resources.GetObject("btnTestDoesTableExist.ShowHelp"), Boolean))
        Me.btnTestDoesTableExist.UseVisualStyleBackColor = True
        '
        'ConfigureDb
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnTestDoesTableExist)
        Me.Controls.Add(Me.lblInProgress)
        Me.Controls.Add(Me.chkSkipBackup)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnConfigure)
        Me.Controls.Add(Me.GroupBoxSelectReturns)
        Me.Controls.Add(Me.GroupBoxSelectCategories)
        Me.Controls.Add(Me.lblDescription)
        Me.Name = "ConfigureDb"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.GroupBoxSelectCategories.ResumeLayout(False)
        Me.GroupBoxSelectCategories.PerformLayout()
        Me.GroupBoxSelectReturns.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents GroupBoxSelectCategories As System.Windows.Forms.GroupBox
    Friend WithEvents btnClearMRQ As System.Windows.Forms.Button
    Friend WithEvents btnSelectMRQ As System.Windows.Forms.Button
    Friend WithEvents lblMRQReturns As System.Windows.Forms.Label
    Friend WithEvents lblCRAReturns As System.Windows.Forms.Label
    Friend WithEvents btnClearCRA As System.Windows.Forms.Button
    Friend WithEvents btnSelectCRA As System.Windows.Forms.Button
    Friend WithEvents GroupBoxSelectReturns As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents AllReturns As System.Windows.Forms.CheckedListBox
    Public WithEvents SelectedReturns As System.Windows.Forms.ListBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnConfigure As System.Windows.Forms.Button
    Friend WithEvents btnSelectOnlyWithSlips As System.Windows.Forms.Button
    Friend WithEvents lblReturnsWithSlips As System.Windows.Forms.Label
    Friend WithEvents lblDefaultReturns As System.Windows.Forms.Label
    Friend WithEvents chkSkipBackup As System.Windows.Forms.CheckBox
    Friend WithEvents lblInProgress As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents btnTestDoesTableExist As System.Windows.Forms.Button
End Class
