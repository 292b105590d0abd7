<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilingStatusUpdateDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilingStatusUpdateDialog))
        Me.btnEntered = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.btnChecked = New System.Windows.Forms.Button
        Me.btnFiled = New System.Windows.Forms.Button
        Me.btnNeedReturn = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblStatusIsNow = New System.Windows.Forms.Label
        Me.btnNotRequired = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnEntered
        '
        resources.ApplyResources(Me.btnEntered, "btnEntered")
        Me.btnEntered.Name = "btnEntered"
        Me.btnEntered.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'DateTimePicker1
        '
        resources.ApplyResources(Me.DateTimePicker1, "DateTimePicker1")
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Name = "DateTimePicker1"
        '
        'btnChecked
        '
        resources.ApplyResources(Me.btnChecked, "btnChecked")
        Me.btnChecked.Name = "btnChecked"
        Me.btnChecked.UseVisualStyleBackColor = True
        '
        'btnFiled
        '
        resources.ApplyResources(Me.btnFiled, "btnFiled")
        Me.btnFiled.Name = "btnFiled"
        Me.btnFiled.UseVisualStyleBackColor = True
        '
        'btnNeedReturn
        '
        resources.ApplyResources(Me.btnNeedReturn, "btnNeedReturn")
        Me.btnNeedReturn.Name = "btnNeedReturn"
        Me.btnNeedReturn.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblStatusIsNow
        '
        resources.ApplyResources(Me.lblStatusIsNow, "lblStatusIsNow")
        Me.lblStatusIsNow.Name = "lblStatusIsNow"
        '
        'btnNotRequired
        '
        resources.ApplyResources(Me.btnNotRequired, "btnNotRequired")
        Me.btnNotRequired.Name = "btnNotRequired"
        Me.btnNotRequired.UseVisualStyleBackColor = True
        '
        'FilingStatusUpdateDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.btnNotRequired)
        Me.Controls.Add(Me.lblStatusIsNow)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnNeedReturn)
        Me.Controls.Add(Me.btnFiled)
        Me.Controls.Add(Me.btnChecked)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnEntered)
        Me.Name = "FilingStatusUpdateDialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnEntered As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnChecked As System.Windows.Forms.Button
    Friend WithEvents btnFiled As System.Windows.Forms.Button
    Friend WithEvents btnNeedReturn As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblStatusIsNow As System.Windows.Forms.Label
    Friend WithEvents btnNotRequired As System.Windows.Forms.Button
End Class
