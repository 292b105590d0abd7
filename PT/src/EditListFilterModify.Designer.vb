<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditListFilterModify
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditListFilterModify))
        Me.cboField = New System.Windows.Forms.ComboBox
        Me.cboCondition = New System.Windows.Forms.ComboBox
        Me.lblCondition = New System.Windows.Forms.Label
        Me.lblValue = New System.Windows.Forms.Label
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.lblFindSlips = New System.Windows.Forms.Label
        Me.btnSetFilter = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnClearFilter = New System.Windows.Forms.Button
        Me.lblField = New System.Windows.Forms.Label
        Me.txtSQL = New System.Windows.Forms.TextBox
        Me.lblSqlClause = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cboField
        '
        resources.ApplyResources(Me.cboField, "cboField")
        Me.cboField.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboField.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboField.FormattingEnabled = True
        Me.cboField.Items.AddRange(New Object() {resources.GetString("cboField.Items")})
        Me.cboField.Name = "cboField"
        '
        'cboCondition
        '
        resources.ApplyResources(Me.cboCondition, "cboCondition")
        Me.cboCondition.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCondition.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCondition.FormattingEnabled = True
        Me.cboCondition.Name = "cboCondition"
        '
        'lblCondition
        '
        resources.ApplyResources(Me.lblCondition, "lblCondition")
        Me.lblCondition.Name = "lblCondition"
        '
        'lblValue
        '
        resources.ApplyResources(Me.lblValue, "lblValue")
        Me.lblValue.Name = "lblValue"
        '
        'txtValue
        '
        resources.ApplyResources(Me.txtValue, "txtValue")
        Me.txtValue.Name = "txtValue"
        '
        'lblFindSlips
        '
        resources.ApplyResources(Me.lblFindSlips, "lblFindSlips")
        Me.lblFindSlips.Name = "lblFindSlips"
        '
        'btnSetFilter
        '
        resources.ApplyResources(Me.btnSetFilter, "btnSetFilter")
        Me.btnSetFilter.Name = "btnSetFilter"
        Me.btnSetFilter.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnClearFilter
        '
        resources.ApplyResources(Me.btnClearFilter, "btnClearFilter")
        Me.btnClearFilter.Name = "btnClearFilter"
        Me.btnClearFilter.UseVisualStyleBackColor = True
        '
        'lblField
        '
        resources.ApplyResources(Me.lblField, "lblField")
        Me.lblField.Name = "lblField"
        '
        'txtSQL
        '
        resources.ApplyResources(Me.txtSQL, "txtSQL")
        Me.txtSQL.Name = "txtSQL"
        Me.txtSQL.ReadOnly = True
        '
        'lblSqlClause
        '
        resources.ApplyResources(Me.lblSqlClause, "lblSqlClause")
        Me.lblSqlClause.Name = "lblSqlClause"
        '
        'EditListFilterModify
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblSqlClause)
        Me.Controls.Add(Me.txtSQL)
        Me.Controls.Add(Me.lblField)
        Me.Controls.Add(Me.btnClearFilter)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSetFilter)
        Me.Controls.Add(Me.lblFindSlips)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.lblValue)
        Me.Controls.Add(Me.lblCondition)
        Me.Controls.Add(Me.cboCondition)
        Me.Controls.Add(Me.cboField)
        Me.Name = "EditListFilterModify"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboField As System.Windows.Forms.ComboBox
    Friend WithEvents cboCondition As System.Windows.Forms.ComboBox
    Friend WithEvents lblCondition As System.Windows.Forms.Label
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents lblFindSlips As System.Windows.Forms.Label
    Friend WithEvents btnSetFilter As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnClearFilter As System.Windows.Forms.Button
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents txtSQL As System.Windows.Forms.TextBox
    Friend WithEvents lblSqlClause As System.Windows.Forms.Label
End Class
