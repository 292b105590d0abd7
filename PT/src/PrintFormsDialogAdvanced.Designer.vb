<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PrintFormsDialogAdvanced
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintFormsDialogAdvanced))
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.txtMaxPages = New System.Windows.Forms.TextBox()
        Me.lblMaxPages = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'OK
        '
        resources.ApplyResources(Me.OK, "OK")
        Me.OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.HelpProvider1.SetHelpKeyword(Me.OK, resources.GetString("OK.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.OK, CType(resources.GetObject("OK.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.OK, resources.GetString("OK.HelpString"))
        Me.OK.Name = "OK"
        Me.HelpProvider1.SetShowHelp(Me.OK, CType(resources.GetObject("OK.ShowHelp"), Boolean))
        '
        'Cancel
        '
        resources.ApplyResources(Me.Cancel, "Cancel")
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpKeyword(Me.Cancel, resources.GetString("Cancel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Cancel, CType(resources.GetObject("Cancel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Cancel, resources.GetString("Cancel.HelpString"))
        Me.Cancel.Name = "Cancel"
        Me.HelpProvider1.SetShowHelp(Me.Cancel, CType(resources.GetObject("Cancel.ShowHelp"), Boolean))
        '
        'HelpProvider1
        '
        resources.ApplyResources(Me.HelpProvider1, "HelpProvider1")
        '
        'txtMaxPages
        '
        resources.ApplyResources(Me.txtMaxPages, "txtMaxPages")
        Me.HelpProvider1.SetHelpKeyword(Me.txtMaxPages, resources.GetString("txtMaxPages.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.txtMaxPages, CType(resources.GetObject("txtMaxPages.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.txtMaxPages, resources.GetString("txtMaxPages.HelpString"))
        Me.txtMaxPages.Name = "txtMaxPages"
        Me.HelpProvider1.SetShowHelp(Me.txtMaxPages, CType(resources.GetObject("txtMaxPages.ShowHelp"), Boolean))
        '
        'lblMaxPages
        '
        resources.ApplyResources(Me.lblMaxPages, "lblMaxPages")
        Me.HelpProvider1.SetHelpKeyword(Me.lblMaxPages, resources.GetString("lblMaxPages.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblMaxPages, CType(resources.GetObject("lblMaxPages.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblMaxPages, resources.GetString("lblMaxPages.HelpString"))
        Me.lblMaxPages.Name = "lblMaxPages"
        Me.HelpProvider1.SetShowHelp(Me.lblMaxPages, CType(resources.GetObject("lblMaxPages.ShowHelp"), Boolean))
        '
        'PrintFormsDialogAdvanced
        '
        Me.AcceptButton = Me.OK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel
        Me.Controls.Add(Me.txtMaxPages)
        Me.Controls.Add(Me.lblMaxPages)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrintFormsDialogAdvanced"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txtMaxPages As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxPages As System.Windows.Forms.Label
End Class
