<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompanyPickList
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CompanyPickList))
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.BtnSelect = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.HideList = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblSearching = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtFilterString = New System.Windows.Forms.TextBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.cmdClearFilter = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        resources.ApplyResources(Me.ListBox1, "ListBox1")
        Me.ListBox1.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListBox1, resources.GetString("ListBox1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ListBox1, CType(resources.GetObject("ListBox1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ListBox1, resources.GetString("ListBox1.HelpString"))
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Sorted = True
        '
        'BtnSelect
        '
        resources.ApplyResources(Me.BtnSelect, "BtnSelect")
        Me.HelpProvider1.SetHelpKeyword(Me.BtnSelect, resources.GetString("BtnSelect.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.BtnSelect, CType(resources.GetObject("BtnSelect.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.BtnSelect, resources.GetString("BtnSelect.HelpString"))
        Me.BtnSelect.Name = "BtnSelect"
        Me.BtnSelect.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.HelpProvider1.SetHelpKeyword(Me.btnClose, resources.GetString("btnClose.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnClose, CType(resources.GetObject("btnClose.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnClose, resources.GetString("btnClose.HelpString"))
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'HideList
        '
        resources.ApplyResources(Me.HideList, "HideList")
        Me.HelpProvider1.SetHelpKeyword(Me.HideList, resources.GetString("HideList.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.HideList, CType(resources.GetObject("HideList.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.HideList, resources.GetString("HideList.HelpString"))
        Me.HideList.Name = "HideList"
        Me.HideList.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'lblSearching
        '
        resources.ApplyResources(Me.lblSearching, "lblSearching")
        Me.HelpProvider1.SetHelpKeyword(Me.lblSearching, resources.GetString("lblSearching.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblSearching, CType(resources.GetObject("lblSearching.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblSearching, resources.GetString("lblSearching.HelpString"))
        Me.lblSearching.Name = "lblSearching"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.HelpProvider1.SetHelpKeyword(Me.Label1, resources.GetString("Label1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label1, CType(resources.GetObject("Label1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label1, resources.GetString("Label1.HelpString"))
        Me.Label1.Name = "Label1"
        '
        'TxtFilterString
        '
        resources.ApplyResources(Me.TxtFilterString, "TxtFilterString")
        Me.HelpProvider1.SetHelpKeyword(Me.TxtFilterString, resources.GetString("TxtFilterString.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.TxtFilterString, CType(resources.GetObject("TxtFilterString.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.TxtFilterString, resources.GetString("TxtFilterString.HelpString"))
        Me.TxtFilterString.Name = "TxtFilterString"
        '
        'ListBox2
        '
        resources.ApplyResources(Me.ListBox2, "ListBox2")
        Me.ListBox2.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListBox2, resources.GetString("ListBox2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ListBox2, CType(resources.GetObject("ListBox2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ListBox2, resources.GetString("ListBox2.HelpString"))
        Me.ListBox2.Name = "ListBox2"
        '
        'cmdClearFilter
        '
        resources.ApplyResources(Me.cmdClearFilter, "cmdClearFilter")
        Me.HelpProvider1.SetHelpKeyword(Me.cmdClearFilter, resources.GetString("cmdClearFilter.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.cmdClearFilter, CType(resources.GetObject("cmdClearFilter.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.cmdClearFilter, resources.GetString("cmdClearFilter.HelpString"))
        Me.cmdClearFilter.Name = "cmdClearFilter"
        Me.cmdClearFilter.UseVisualStyleBackColor = True
        '
        'HelpProvider1
        '
        resources.ApplyResources(Me.HelpProvider1, "HelpProvider1")
        '
        'CompanyPickList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdClearFilter)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.TxtFilterString)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSearching)
        Me.Controls.Add(Me.HideList)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.BtnSelect)
        Me.Controls.Add(Me.ListBox1)
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Name = "CompanyPickList"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents BtnSelect As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents HideList As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblSearching As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtFilterString As System.Windows.Forms.TextBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents cmdClearFilter As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

End Class
