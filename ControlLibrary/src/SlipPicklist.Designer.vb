<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SlipPicklist
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SlipPicklist))
        Me.Panel1 = New ControlLibrary.DataEntryPanel()
        Me.cmdClearFilter = New System.Windows.Forms.Button()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.lblSearching = New System.Windows.Forms.Label()
        Me.TxtFilterString = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.AutoHeight = False
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.BandColor = System.Drawing.Color.Empty
        Me.Panel1.Banded = False
        Me.Panel1.BandHeight = 0
        Me.Panel1.Controls.Add(Me.cmdClearFilter)
        Me.Panel1.Controls.Add(Me.ListBox2)
        Me.Panel1.Controls.Add(Me.lblSearching)
        Me.Panel1.Controls.Add(Me.TxtFilterString)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.ListBox1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Font = Nothing
        Me.Panel1.FormLine = Nothing
        Me.Panel1.HelperLabel = Nothing
        Me.Panel1.Minheight = 0
        Me.Panel1.Name = "Panel1"
        Me.Panel1.PanelBackColor = System.Drawing.Color.Empty
        Me.Panel1.ProgrammersMode = False
        Me.Panel1.RebuildFrame = False
        '
        'cmdClearFilter
        '
        Me.cmdClearFilter.AccessibleDescription = Nothing
        Me.cmdClearFilter.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdClearFilter, "cmdClearFilter")
        Me.cmdClearFilter.BackgroundImage = Nothing
        Me.cmdClearFilter.Name = "cmdClearFilter"
        Me.cmdClearFilter.UseVisualStyleBackColor = True
        '
        'ListBox2
        '
        Me.ListBox2.AccessibleDescription = Nothing
        Me.ListBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.ListBox2, "ListBox2")
        Me.ListBox2.BackgroundImage = Nothing
        Me.ListBox2.Font = Nothing
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Name = "ListBox2"
        '
        'lblSearching
        '
        Me.lblSearching.AccessibleDescription = Nothing
        Me.lblSearching.AccessibleName = Nothing
        resources.ApplyResources(Me.lblSearching, "lblSearching")
        Me.lblSearching.Font = Nothing
        Me.lblSearching.Name = "lblSearching"
        '
        'TxtFilterString
        '
        Me.TxtFilterString.AccessibleDescription = Nothing
        Me.TxtFilterString.AccessibleName = Nothing
        resources.ApplyResources(Me.TxtFilterString, "TxtFilterString")
        Me.TxtFilterString.BackgroundImage = Nothing
        Me.TxtFilterString.Font = Nothing
        Me.TxtFilterString.Name = "TxtFilterString"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'ListBox1
        '
        Me.ListBox1.AccessibleDescription = Nothing
        Me.ListBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.ListBox1, "ListBox1")
        Me.ListBox1.BackgroundImage = Nothing
        Me.ListBox1.Font = Nothing
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Sorted = True
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Button1
        '
        Me.Button1.AccessibleDescription = Nothing
        Me.Button1.AccessibleName = Nothing
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.BackgroundImage = Nothing
        Me.Button1.Font = Nothing
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'SlipPicklist
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Panel1)
        Me.Font = Nothing
        Me.Name = "SlipPicklist"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As ControlLibrary.DataEntryPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents TxtFilterString As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSearching As System.Windows.Forms.Label
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents cmdClearFilter As System.Windows.Forms.Button
End Class
