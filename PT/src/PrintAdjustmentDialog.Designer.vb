<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintAdjustmentDialog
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintAdjustmentDialog))
        Me.ctlGroupBoxOptions = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboDetailSummary = New System.Windows.Forms.ComboBox
        Me.lblSortBy = New System.Windows.Forms.Label
        Me.cboOrderBy = New System.Windows.Forms.ComboBox
        Me.btnPreviewPrint = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.lblProgress = New System.Windows.Forms.Label
        Me.lblProgress2 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnRefreshData = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chkSuppressCalcs = New System.Windows.Forms.CheckBox
        Me.btnUndoAdjust = New System.Windows.Forms.Button
        Me.btnAdjustOnly = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CompanySelection1 = New PT_Common.CompanySelection
        Me.ctlGroupBoxOptions.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlGroupBoxOptions
        '
        Me.ctlGroupBoxOptions.Controls.Add(Me.Label1)
        Me.ctlGroupBoxOptions.Controls.Add(Me.cboDetailSummary)
        Me.ctlGroupBoxOptions.Controls.Add(Me.lblSortBy)
        Me.ctlGroupBoxOptions.Controls.Add(Me.cboOrderBy)
        resources.ApplyResources(Me.ctlGroupBoxOptions, "ctlGroupBoxOptions")
        Me.ctlGroupBoxOptions.Name = "ctlGroupBoxOptions"
        Me.HelpProvider1.SetShowHelp(Me.ctlGroupBoxOptions, CType(resources.GetObject("ctlGroupBoxOptions.ShowHelp"), Boolean))
        Me.ctlGroupBoxOptions.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.HelpProvider1.SetShowHelp(Me.Label1, CType(resources.GetObject("Label1.ShowHelp"), Boolean))
        '
        'cboDetailSummary
        '
        Me.cboDetailSummary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboDetailSummary, "cboDetailSummary")
        Me.cboDetailSummary.FormattingEnabled = True
        Me.cboDetailSummary.Items.AddRange(New Object() {resources.GetString("cboDetailSummary.Items"), resources.GetString("cboDetailSummary.Items1")})
        Me.cboDetailSummary.Name = "cboDetailSummary"
        Me.HelpProvider1.SetShowHelp(Me.cboDetailSummary, CType(resources.GetObject("cboDetailSummary.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.cboDetailSummary, resources.GetString("cboDetailSummary.ToolTip"))
        '
        'lblSortBy
        '
        resources.ApplyResources(Me.lblSortBy, "lblSortBy")
        Me.lblSortBy.Name = "lblSortBy"
        Me.HelpProvider1.SetShowHelp(Me.lblSortBy, CType(resources.GetObject("lblSortBy.ShowHelp"), Boolean))
        '
        'cboOrderBy
        '
        Me.cboOrderBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboOrderBy, "cboOrderBy")
        Me.cboOrderBy.FormattingEnabled = True
        Me.cboOrderBy.Name = "cboOrderBy"
        Me.HelpProvider1.SetShowHelp(Me.cboOrderBy, CType(resources.GetObject("cboOrderBy.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.cboOrderBy, resources.GetString("cboOrderBy.ToolTip"))
        '
        'btnPreviewPrint
        '
        resources.ApplyResources(Me.btnPreviewPrint, "btnPreviewPrint")
        Me.btnPreviewPrint.Name = "btnPreviewPrint"
        Me.HelpProvider1.SetShowHelp(Me.btnPreviewPrint, CType(resources.GetObject("btnPreviewPrint.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnPreviewPrint, resources.GetString("btnPreviewPrint.ToolTip"))
        Me.btnPreviewPrint.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        resources.ApplyResources(Me.lblProgress, "lblProgress")
        Me.lblProgress.Name = "lblProgress"
        Me.HelpProvider1.SetShowHelp(Me.lblProgress, CType(resources.GetObject("lblProgress.ShowHelp"), Boolean))
        '
        'lblProgress2
        '
        resources.ApplyResources(Me.lblProgress2, "lblProgress2")
        Me.lblProgress2.Name = "lblProgress2"
        Me.HelpProvider1.SetShowHelp(Me.lblProgress2, CType(resources.GetObject("lblProgress2.ShowHelp"), Boolean))
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.HelpProvider1.SetShowHelp(Me.btnCancel, CType(resources.GetObject("btnCancel.ShowHelp"), Boolean))
        Me.btnCancel.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnCancel, resources.GetString("btnCancel.ToolTip"))
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.HelpProvider1.SetShowHelp(Me.btnClose, CType(resources.GetObject("btnClose.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnClose, resources.GetString("btnClose.ToolTip"))
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnRefreshData
        '
        resources.ApplyResources(Me.btnRefreshData, "btnRefreshData")
        Me.btnRefreshData.Name = "btnRefreshData"
        Me.HelpProvider1.SetShowHelp(Me.btnRefreshData, CType(resources.GetObject("btnRefreshData.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnRefreshData, resources.GetString("btnRefreshData.ToolTip"))
        Me.btnRefreshData.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.chkSuppressCalcs)
        Me.Panel1.Controls.Add(Me.btnUndoAdjust)
        Me.Panel1.Controls.Add(Me.btnAdjustOnly)
        Me.Panel1.Controls.Add(Me.CompanySelection1)
        Me.Panel1.Controls.Add(Me.ctlGroupBoxOptions)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnRefreshData)
        Me.Panel1.Controls.Add(Me.lblProgress2)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.lblProgress)
        Me.Panel1.Controls.Add(Me.btnPreviewPrint)
        Me.Panel1.Name = "Panel1"
        Me.HelpProvider1.SetShowHelp(Me.Panel1, CType(resources.GetObject("Panel1.ShowHelp"), Boolean))
        '
        'chkSuppressCalcs
        '
        resources.ApplyResources(Me.chkSuppressCalcs, "chkSuppressCalcs")
        Me.chkSuppressCalcs.Name = "chkSuppressCalcs"
        Me.HelpProvider1.SetShowHelp(Me.chkSuppressCalcs, CType(resources.GetObject("chkSuppressCalcs.ShowHelp"), Boolean))
        Me.chkSuppressCalcs.TabStop = False
        Me.chkSuppressCalcs.UseVisualStyleBackColor = True
        '
        'btnUndoAdjust
        '
        resources.ApplyResources(Me.btnUndoAdjust, "btnUndoAdjust")
        Me.btnUndoAdjust.Name = "btnUndoAdjust"
        Me.HelpProvider1.SetShowHelp(Me.btnUndoAdjust, CType(resources.GetObject("btnUndoAdjust.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnUndoAdjust, resources.GetString("btnUndoAdjust.ToolTip"))
        Me.btnUndoAdjust.UseVisualStyleBackColor = True
        '
        'btnAdjustOnly
        '
        resources.ApplyResources(Me.btnAdjustOnly, "btnAdjustOnly")
        Me.btnAdjustOnly.Name = "btnAdjustOnly"
        Me.HelpProvider1.SetShowHelp(Me.btnAdjustOnly, CType(resources.GetObject("btnAdjustOnly.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnAdjustOnly, resources.GetString("btnAdjustOnly.ToolTip"))
        Me.btnAdjustOnly.UseVisualStyleBackColor = True
        '
        'CompanySelection1
        '
        resources.ApplyResources(Me.CompanySelection1, "CompanySelection1")
        Me.CompanySelection1.LockedCompanies = CType(resources.GetObject("CompanySelection1.LockedCompanies"), System.Collections.ArrayList)
        Me.CompanySelection1.MostRecentCompanies = Nothing
        Me.CompanySelection1.Name = "CompanySelection1"
        Me.CompanySelection1.SelectionListChanged = False
        Me.HelpProvider1.SetShowHelp(Me.CompanySelection1, CType(resources.GetObject("CompanySelection1.ShowHelp"), Boolean))
        '
        'PrintAdjustmentDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.Panel1)
        Me.Name = "PrintAdjustmentDialog"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ctlGroupBoxOptions.ResumeLayout(False)
        Me.ctlGroupBoxOptions.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CompanySelection1 As PT_Common.CompanySelection
    Friend WithEvents ctlGroupBoxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents lblSortBy As System.Windows.Forms.Label
    Friend WithEvents cboOrderBy As System.Windows.Forms.ComboBox
    Friend WithEvents btnPreviewPrint As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDetailSummary As System.Windows.Forms.ComboBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblProgress2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnRefreshData As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnUndoAdjust As System.Windows.Forms.Button
    Friend WithEvents btnAdjustOnly As System.Windows.Forms.Button
    Friend WithEvents chkSuppressCalcs As System.Windows.Forms.CheckBox
End Class
