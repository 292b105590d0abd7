<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CurrentDbInformation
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
        Me.btnOpenCurrentDbFolder = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblDatabaseFolder = New System.Windows.Forms.Label()
        Me.lblDatabaseName = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblCompanies = New System.Windows.Forms.Label()
        Me.lblSlips = New System.Windows.Forms.Label()
        Me.SlipsList = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'btnOpenCurrentDbFolder
        '
        Me.btnOpenCurrentDbFolder.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOpenCurrentDbFolder.Location = New System.Drawing.Point(383, 197)
        Me.btnOpenCurrentDbFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOpenCurrentDbFolder.Name = "btnOpenCurrentDbFolder"
        Me.btnOpenCurrentDbFolder.Size = New System.Drawing.Size(116, 28)
        Me.btnOpenCurrentDbFolder.TabIndex = 0
        Me.btnOpenCurrentDbFolder.Text = "Open Folder"
        Me.btnOpenCurrentDbFolder.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.AutoSize = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(100, 100)
        Me.Button1.MaximumSize = New System.Drawing.Size(200, 200)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "xxxxy"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lblDatabaseFolder
        '
        Me.lblDatabaseFolder.AutoSize = True
        Me.lblDatabaseFolder.Location = New System.Drawing.Point(16, 56)
        Me.lblDatabaseFolder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDatabaseFolder.Name = "lblDatabaseFolder"
        Me.lblDatabaseFolder.Size = New System.Drawing.Size(108, 16)
        Me.lblDatabaseFolder.TabIndex = 1
        Me.lblDatabaseFolder.Text = "Database folder:"
        '
        'lblDatabaseName
        '
        Me.lblDatabaseName.AutoSize = True
        Me.lblDatabaseName.Location = New System.Drawing.Point(16, 25)
        Me.lblDatabaseName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDatabaseName.Name = "lblDatabaseName"
        Me.lblDatabaseName.Size = New System.Drawing.Size(108, 16)
        Me.lblDatabaseName.TabIndex = 2
        Me.lblDatabaseName.Text = "Database name:"
        '
        'btnClose
        '
        Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(383, 233)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(116, 28)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblCompanies
        '
        Me.lblCompanies.AutoSize = True
        Me.lblCompanies.Location = New System.Drawing.Point(16, 85)
        Me.lblCompanies.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCompanies.Name = "lblCompanies"
        Me.lblCompanies.Size = New System.Drawing.Size(80, 16)
        Me.lblCompanies.TabIndex = 4
        Me.lblCompanies.Text = "Companies:"
        '
        'lblSlips
        '
        Me.lblSlips.AutoSize = True
        Me.lblSlips.Location = New System.Drawing.Point(16, 112)
        Me.lblSlips.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSlips.Name = "lblSlips"
        Me.lblSlips.Size = New System.Drawing.Size(129, 16)
        Me.lblSlips.TabIndex = 5
        Me.lblSlips.Text = "Active/inactive slips:"
        '
        'SlipsList
        '
        Me.SlipsList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SlipsList.FormattingEnabled = True
        Me.SlipsList.ItemHeight = 16
        Me.SlipsList.Location = New System.Drawing.Point(178, 113)
        Me.SlipsList.Name = "SlipsList"
        Me.SlipsList.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.SlipsList.Size = New System.Drawing.Size(153, 148)
        Me.SlipsList.Sorted = True
        Me.SlipsList.TabIndex = 6
        Me.SlipsList.TabStop = False
        '
        'CurrentDbInformation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(512, 274)
        Me.Controls.Add(Me.SlipsList)
        Me.Controls.Add(Me.lblSlips)
        Me.Controls.Add(Me.lblCompanies)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblDatabaseName)
        Me.Controls.Add(Me.lblDatabaseFolder)
        Me.Controls.Add(Me.btnOpenCurrentDbFolder)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.Name = "CurrentDbInformation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Current Database Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOpenCurrentDbFolder As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblDatabaseFolder As System.Windows.Forms.Label
    Friend WithEvents lblDatabaseName As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblCompanies As System.Windows.Forms.Label
    Friend WithEvents lblSlips As System.Windows.Forms.Label
    Friend WithEvents SlipsList As System.Windows.Forms.ListBox
End Class
