<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintT5013FormsDialog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintT5013FormsDialog))
        Me.ctlGroupBoxCopies = New System.Windows.Forms.GroupBox()
        Me.PaperSource = New System.Windows.Forms.ComboBox()
        Me.Printer = New System.Windows.Forms.ComboBox()
        Me.lblPaperSource = New System.Windows.Forms.Label()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.ctlGroupBoxOptions = New System.Windows.Forms.GroupBox()
        Me.chkPrintNil = New System.Windows.Forms.CheckBox()
        Me.chkFrenchVersion = New System.Windows.Forms.CheckBox()
        Me.chkSuppressCalculations = New System.Windows.Forms.CheckBox()
        Me.chkPrintTestPattern = New System.Windows.Forms.CheckBox()
        Me.ctlDateToPrint = New System.Windows.Forms.DateTimePicker()
        Me.chkPrintDate = New System.Windows.Forms.CheckBox()
        Me.AdjustMarginsBox = New System.Windows.Forms.GroupBox()
        Me.btnAdjustClose = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AdjustX = New System.Windows.Forms.DomainUpDown()
        Me.lblVertical = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.AdjustY = New System.Windows.Forms.DomainUpDown()
        Me.lblAdjustMarginsPlainPaper = New System.Windows.Forms.Label()
        Me.lblAdjustMarginsPreprinted = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ButtonsPanel = New System.Windows.Forms.Panel()
        Me.grpFormsToPrint = New System.Windows.Forms.GroupBox()
        Me.btnSelectRequiredForms = New System.Windows.Forms.Button()
        Me.btnSelectAllForms = New System.Windows.Forms.Button()
        Me.ctlFormsToPrint = New System.Windows.Forms.CheckedListBox()
        Me.btnClearAllForms = New System.Windows.Forms.Button()
        Me.ctlGroupPDFOptions = New System.Windows.Forms.GroupBox()
        Me.chkSavePDFs = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnAdjustMargins = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnRefreshData = New System.Windows.Forms.Button()
        Me.btnGotoOutputFolder = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.CompanySelection1 = New PT_Common.CompanySelection()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctlGroupBoxCopies.SuspendLayout()
        Me.ctlGroupBoxOptions.SuspendLayout()
        Me.AdjustMarginsBox.SuspendLayout()
        Me.ButtonsPanel.SuspendLayout()
        Me.grpFormsToPrint.SuspendLayout()
        Me.ctlGroupPDFOptions.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlGroupBoxCopies
        '
        resources.ApplyResources(Me.ctlGroupBoxCopies, "ctlGroupBoxCopies")
        Me.ctlGroupBoxCopies.Controls.Add(Me.PaperSource)
        Me.ctlGroupBoxCopies.Controls.Add(Me.Printer)
        Me.ctlGroupBoxCopies.Controls.Add(Me.lblPaperSource)
        Me.ctlGroupBoxCopies.Controls.Add(Me.lblPrinter)
        Me.HelpProvider1.SetHelpKeyword(Me.ctlGroupBoxCopies, resources.GetString("ctlGroupBoxCopies.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlGroupBoxCopies, CType(resources.GetObject("ctlGroupBoxCopies.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlGroupBoxCopies, resources.GetString("ctlGroupBoxCopies.HelpString"))
        Me.ctlGroupBoxCopies.Name = "ctlGroupBoxCopies"
        Me.HelpProvider1.SetShowHelp(Me.ctlGroupBoxCopies, CType(resources.GetObject("ctlGroupBoxCopies.ShowHelp"), Boolean))
        Me.ctlGroupBoxCopies.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ctlGroupBoxCopies, resources.GetString("ctlGroupBoxCopies.ToolTip"))
        '
        'PaperSource
        '
        resources.ApplyResources(Me.PaperSource, "PaperSource")
        Me.PaperSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PaperSource.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.PaperSource, resources.GetString("PaperSource.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.PaperSource, CType(resources.GetObject("PaperSource.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.PaperSource, resources.GetString("PaperSource.HelpString"))
        Me.PaperSource.Name = "PaperSource"
        Me.HelpProvider1.SetShowHelp(Me.PaperSource, CType(resources.GetObject("PaperSource.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.PaperSource, resources.GetString("PaperSource.ToolTip"))
        '
        'Printer
        '
        resources.ApplyResources(Me.Printer, "Printer")
        Me.Printer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Printer.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.Printer, resources.GetString("Printer.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Printer, CType(resources.GetObject("Printer.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Printer, resources.GetString("Printer.HelpString"))
        Me.Printer.Name = "Printer"
        Me.HelpProvider1.SetShowHelp(Me.Printer, CType(resources.GetObject("Printer.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Printer, resources.GetString("Printer.ToolTip"))
        '
        'lblPaperSource
        '
        resources.ApplyResources(Me.lblPaperSource, "lblPaperSource")
        Me.HelpProvider1.SetHelpKeyword(Me.lblPaperSource, resources.GetString("lblPaperSource.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblPaperSource, CType(resources.GetObject("lblPaperSource.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblPaperSource, resources.GetString("lblPaperSource.HelpString"))
        Me.lblPaperSource.Name = "lblPaperSource"
        Me.HelpProvider1.SetShowHelp(Me.lblPaperSource, CType(resources.GetObject("lblPaperSource.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblPaperSource, resources.GetString("lblPaperSource.ToolTip"))
        '
        'lblPrinter
        '
        resources.ApplyResources(Me.lblPrinter, "lblPrinter")
        Me.HelpProvider1.SetHelpKeyword(Me.lblPrinter, resources.GetString("lblPrinter.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblPrinter, CType(resources.GetObject("lblPrinter.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblPrinter, resources.GetString("lblPrinter.HelpString"))
        Me.lblPrinter.Name = "lblPrinter"
        Me.HelpProvider1.SetShowHelp(Me.lblPrinter, CType(resources.GetObject("lblPrinter.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblPrinter, resources.GetString("lblPrinter.ToolTip"))
        '
        'ctlGroupBoxOptions
        '
        resources.ApplyResources(Me.ctlGroupBoxOptions, "ctlGroupBoxOptions")
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkPrintNil)
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkFrenchVersion)
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkSuppressCalculations)
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkPrintTestPattern)
        Me.ctlGroupBoxOptions.Controls.Add(Me.ctlDateToPrint)
        Me.ctlGroupBoxOptions.Controls.Add(Me.chkPrintDate)
        Me.HelpProvider1.SetHelpKeyword(Me.ctlGroupBoxOptions, resources.GetString("ctlGroupBoxOptions.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlGroupBoxOptions, CType(resources.GetObject("ctlGroupBoxOptions.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlGroupBoxOptions, resources.GetString("ctlGroupBoxOptions.HelpString"))
        Me.ctlGroupBoxOptions.Name = "ctlGroupBoxOptions"
        Me.HelpProvider1.SetShowHelp(Me.ctlGroupBoxOptions, CType(resources.GetObject("ctlGroupBoxOptions.ShowHelp"), Boolean))
        Me.ctlGroupBoxOptions.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ctlGroupBoxOptions, resources.GetString("ctlGroupBoxOptions.ToolTip"))
        '
        'chkPrintNil
        '
        resources.ApplyResources(Me.chkPrintNil, "chkPrintNil")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPrintNil, resources.GetString("chkPrintNil.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPrintNil, CType(resources.GetObject("chkPrintNil.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPrintNil, resources.GetString("chkPrintNil.HelpString"))
        Me.chkPrintNil.Name = "chkPrintNil"
        Me.HelpProvider1.SetShowHelp(Me.chkPrintNil, CType(resources.GetObject("chkPrintNil.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPrintNil, resources.GetString("chkPrintNil.ToolTip"))
        Me.chkPrintNil.UseVisualStyleBackColor = True
        '
        'chkFrenchVersion
        '
        resources.ApplyResources(Me.chkFrenchVersion, "chkFrenchVersion")
        Me.HelpProvider1.SetHelpKeyword(Me.chkFrenchVersion, resources.GetString("chkFrenchVersion.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkFrenchVersion, CType(resources.GetObject("chkFrenchVersion.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkFrenchVersion, resources.GetString("chkFrenchVersion.HelpString"))
        Me.chkFrenchVersion.Name = "chkFrenchVersion"
        Me.HelpProvider1.SetShowHelp(Me.chkFrenchVersion, CType(resources.GetObject("chkFrenchVersion.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkFrenchVersion, resources.GetString("chkFrenchVersion.ToolTip"))
        Me.chkFrenchVersion.UseVisualStyleBackColor = True
        '
        'chkSuppressCalculations
        '
        resources.ApplyResources(Me.chkSuppressCalculations, "chkSuppressCalculations")
        Me.HelpProvider1.SetHelpKeyword(Me.chkSuppressCalculations, resources.GetString("chkSuppressCalculations.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkSuppressCalculations, CType(resources.GetObject("chkSuppressCalculations.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkSuppressCalculations, resources.GetString("chkSuppressCalculations.HelpString"))
        Me.chkSuppressCalculations.Name = "chkSuppressCalculations"
        Me.HelpProvider1.SetShowHelp(Me.chkSuppressCalculations, CType(resources.GetObject("chkSuppressCalculations.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkSuppressCalculations, resources.GetString("chkSuppressCalculations.ToolTip"))
        Me.chkSuppressCalculations.UseVisualStyleBackColor = True
        '
        'chkPrintTestPattern
        '
        resources.ApplyResources(Me.chkPrintTestPattern, "chkPrintTestPattern")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPrintTestPattern, resources.GetString("chkPrintTestPattern.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPrintTestPattern, CType(resources.GetObject("chkPrintTestPattern.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPrintTestPattern, resources.GetString("chkPrintTestPattern.HelpString"))
        Me.chkPrintTestPattern.Name = "chkPrintTestPattern"
        Me.HelpProvider1.SetShowHelp(Me.chkPrintTestPattern, CType(resources.GetObject("chkPrintTestPattern.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPrintTestPattern, resources.GetString("chkPrintTestPattern.ToolTip"))
        Me.chkPrintTestPattern.UseVisualStyleBackColor = True
        '
        'ctlDateToPrint
        '
        resources.ApplyResources(Me.ctlDateToPrint, "ctlDateToPrint")
        Me.ctlDateToPrint.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.HelpProvider1.SetHelpKeyword(Me.ctlDateToPrint, resources.GetString("ctlDateToPrint.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlDateToPrint, CType(resources.GetObject("ctlDateToPrint.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlDateToPrint, resources.GetString("ctlDateToPrint.HelpString"))
        Me.ctlDateToPrint.Name = "ctlDateToPrint"
        Me.HelpProvider1.SetShowHelp(Me.ctlDateToPrint, CType(resources.GetObject("ctlDateToPrint.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.ctlDateToPrint, resources.GetString("ctlDateToPrint.ToolTip"))
        '
        'chkPrintDate
        '
        resources.ApplyResources(Me.chkPrintDate, "chkPrintDate")
        Me.HelpProvider1.SetHelpKeyword(Me.chkPrintDate, resources.GetString("chkPrintDate.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkPrintDate, CType(resources.GetObject("chkPrintDate.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkPrintDate, resources.GetString("chkPrintDate.HelpString"))
        Me.chkPrintDate.Name = "chkPrintDate"
        Me.HelpProvider1.SetShowHelp(Me.chkPrintDate, CType(resources.GetObject("chkPrintDate.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkPrintDate, resources.GetString("chkPrintDate.ToolTip"))
        Me.chkPrintDate.UseVisualStyleBackColor = True
        '
        'AdjustMarginsBox
        '
        resources.ApplyResources(Me.AdjustMarginsBox, "AdjustMarginsBox")
        Me.AdjustMarginsBox.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.AdjustMarginsBox.Controls.Add(Me.btnAdjustClose)
        Me.AdjustMarginsBox.Controls.Add(Me.Label5)
        Me.AdjustMarginsBox.Controls.Add(Me.Label3)
        Me.AdjustMarginsBox.Controls.Add(Me.Label2)
        Me.AdjustMarginsBox.Controls.Add(Me.Label1)
        Me.AdjustMarginsBox.Controls.Add(Me.AdjustX)
        Me.AdjustMarginsBox.Controls.Add(Me.lblVertical)
        Me.AdjustMarginsBox.Controls.Add(Me.lblProgress)
        Me.AdjustMarginsBox.Controls.Add(Me.AdjustY)
        Me.AdjustMarginsBox.Controls.Add(Me.lblAdjustMarginsPlainPaper)
        Me.AdjustMarginsBox.Controls.Add(Me.lblAdjustMarginsPreprinted)
        Me.HelpProvider1.SetHelpKeyword(Me.AdjustMarginsBox, resources.GetString("AdjustMarginsBox.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.AdjustMarginsBox, CType(resources.GetObject("AdjustMarginsBox.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.AdjustMarginsBox, resources.GetString("AdjustMarginsBox.HelpString"))
        Me.AdjustMarginsBox.Name = "AdjustMarginsBox"
        Me.HelpProvider1.SetShowHelp(Me.AdjustMarginsBox, CType(resources.GetObject("AdjustMarginsBox.ShowHelp"), Boolean))
        Me.AdjustMarginsBox.TabStop = False
        Me.ToolTip1.SetToolTip(Me.AdjustMarginsBox, resources.GetString("AdjustMarginsBox.ToolTip"))
        '
        'btnAdjustClose
        '
        resources.ApplyResources(Me.btnAdjustClose, "btnAdjustClose")
        Me.HelpProvider1.SetHelpKeyword(Me.btnAdjustClose, resources.GetString("btnAdjustClose.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnAdjustClose, CType(resources.GetObject("btnAdjustClose.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnAdjustClose, resources.GetString("btnAdjustClose.HelpString"))
        Me.btnAdjustClose.Name = "btnAdjustClose"
        Me.HelpProvider1.SetShowHelp(Me.btnAdjustClose, CType(resources.GetObject("btnAdjustClose.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnAdjustClose, resources.GetString("btnAdjustClose.ToolTip"))
        Me.btnAdjustClose.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.HelpProvider1.SetHelpKeyword(Me.Label5, resources.GetString("Label5.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label5, CType(resources.GetObject("Label5.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label5, resources.GetString("Label5.HelpString"))
        Me.Label5.Name = "Label5"
        Me.HelpProvider1.SetShowHelp(Me.Label5, CType(resources.GetObject("Label5.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.HelpProvider1.SetHelpKeyword(Me.Label3, resources.GetString("Label3.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label3, CType(resources.GetObject("Label3.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label3, resources.GetString("Label3.HelpString"))
        Me.Label3.Name = "Label3"
        Me.HelpProvider1.SetShowHelp(Me.Label3, CType(resources.GetObject("Label3.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.HelpProvider1.SetHelpKeyword(Me.Label2, resources.GetString("Label2.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label2, CType(resources.GetObject("Label2.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label2, resources.GetString("Label2.HelpString"))
        Me.Label2.Name = "Label2"
        Me.HelpProvider1.SetShowHelp(Me.Label2, CType(resources.GetObject("Label2.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.HelpProvider1.SetHelpKeyword(Me.Label1, resources.GetString("Label1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label1, CType(resources.GetObject("Label1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label1, resources.GetString("Label1.HelpString"))
        Me.Label1.Name = "Label1"
        Me.HelpProvider1.SetShowHelp(Me.Label1, CType(resources.GetObject("Label1.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'AdjustX
        '
        resources.ApplyResources(Me.AdjustX, "AdjustX")
        Me.HelpProvider1.SetHelpKeyword(Me.AdjustX, resources.GetString("AdjustX.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.AdjustX, CType(resources.GetObject("AdjustX.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.AdjustX, resources.GetString("AdjustX.HelpString"))
        Me.AdjustX.Name = "AdjustX"
        Me.HelpProvider1.SetShowHelp(Me.AdjustX, CType(resources.GetObject("AdjustX.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.AdjustX, resources.GetString("AdjustX.ToolTip"))
        '
        'lblVertical
        '
        resources.ApplyResources(Me.lblVertical, "lblVertical")
        Me.HelpProvider1.SetHelpKeyword(Me.lblVertical, resources.GetString("lblVertical.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblVertical, CType(resources.GetObject("lblVertical.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblVertical, resources.GetString("lblVertical.HelpString"))
        Me.lblVertical.Name = "lblVertical"
        Me.HelpProvider1.SetShowHelp(Me.lblVertical, CType(resources.GetObject("lblVertical.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblVertical, resources.GetString("lblVertical.ToolTip"))
        '
        'lblProgress
        '
        resources.ApplyResources(Me.lblProgress, "lblProgress")
        Me.HelpProvider1.SetHelpKeyword(Me.lblProgress, resources.GetString("lblProgress.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblProgress, CType(resources.GetObject("lblProgress.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblProgress, resources.GetString("lblProgress.HelpString"))
        Me.lblProgress.Name = "lblProgress"
        Me.HelpProvider1.SetShowHelp(Me.lblProgress, CType(resources.GetObject("lblProgress.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblProgress, resources.GetString("lblProgress.ToolTip"))
        '
        'AdjustY
        '
        resources.ApplyResources(Me.AdjustY, "AdjustY")
        Me.HelpProvider1.SetHelpKeyword(Me.AdjustY, resources.GetString("AdjustY.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.AdjustY, CType(resources.GetObject("AdjustY.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.AdjustY, resources.GetString("AdjustY.HelpString"))
        Me.AdjustY.Name = "AdjustY"
        Me.HelpProvider1.SetShowHelp(Me.AdjustY, CType(resources.GetObject("AdjustY.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.AdjustY, resources.GetString("AdjustY.ToolTip"))
        '
        'lblAdjustMarginsPlainPaper
        '
        resources.ApplyResources(Me.lblAdjustMarginsPlainPaper, "lblAdjustMarginsPlainPaper")
        Me.HelpProvider1.SetHelpKeyword(Me.lblAdjustMarginsPlainPaper, resources.GetString("lblAdjustMarginsPlainPaper.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblAdjustMarginsPlainPaper, CType(resources.GetObject("lblAdjustMarginsPlainPaper.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblAdjustMarginsPlainPaper, resources.GetString("lblAdjustMarginsPlainPaper.HelpString"))
        Me.lblAdjustMarginsPlainPaper.Name = "lblAdjustMarginsPlainPaper"
        Me.HelpProvider1.SetShowHelp(Me.lblAdjustMarginsPlainPaper, CType(resources.GetObject("lblAdjustMarginsPlainPaper.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblAdjustMarginsPlainPaper, resources.GetString("lblAdjustMarginsPlainPaper.ToolTip"))
        '
        'lblAdjustMarginsPreprinted
        '
        resources.ApplyResources(Me.lblAdjustMarginsPreprinted, "lblAdjustMarginsPreprinted")
        Me.HelpProvider1.SetHelpKeyword(Me.lblAdjustMarginsPreprinted, resources.GetString("lblAdjustMarginsPreprinted.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblAdjustMarginsPreprinted, CType(resources.GetObject("lblAdjustMarginsPreprinted.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblAdjustMarginsPreprinted, resources.GetString("lblAdjustMarginsPreprinted.HelpString"))
        Me.lblAdjustMarginsPreprinted.Name = "lblAdjustMarginsPreprinted"
        Me.HelpProvider1.SetShowHelp(Me.lblAdjustMarginsPreprinted, CType(resources.GetObject("lblAdjustMarginsPreprinted.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.lblAdjustMarginsPreprinted, resources.GetString("lblAdjustMarginsPreprinted.ToolTip"))
        '
        'HelpProvider1
        '
        resources.ApplyResources(Me.HelpProvider1, "HelpProvider1")
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpKeyword(Me.btnCancel, resources.GetString("btnCancel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnCancel, CType(resources.GetObject("btnCancel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnCancel, resources.GetString("btnCancel.HelpString"))
        Me.btnCancel.Name = "btnCancel"
        Me.HelpProvider1.SetShowHelp(Me.btnCancel, CType(resources.GetObject("btnCancel.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnCancel, resources.GetString("btnCancel.ToolTip"))
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ButtonsPanel
        '
        resources.ApplyResources(Me.ButtonsPanel, "ButtonsPanel")
        Me.ButtonsPanel.Controls.Add(Me.grpFormsToPrint)
        Me.ButtonsPanel.Controls.Add(Me.ctlGroupPDFOptions)
        Me.ButtonsPanel.Controls.Add(Me.AdjustMarginsBox)
        Me.ButtonsPanel.Controls.Add(Me.Panel1)
        Me.ButtonsPanel.Controls.Add(Me.CompanySelection1)
        Me.ButtonsPanel.Controls.Add(Me.ctlGroupBoxCopies)
        Me.ButtonsPanel.Controls.Add(Me.ctlGroupBoxOptions)
        Me.HelpProvider1.SetHelpKeyword(Me.ButtonsPanel, resources.GetString("ButtonsPanel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ButtonsPanel, CType(resources.GetObject("ButtonsPanel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ButtonsPanel, resources.GetString("ButtonsPanel.HelpString"))
        Me.ButtonsPanel.Name = "ButtonsPanel"
        Me.HelpProvider1.SetShowHelp(Me.ButtonsPanel, CType(resources.GetObject("ButtonsPanel.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.ButtonsPanel, resources.GetString("ButtonsPanel.ToolTip"))
        '
        'grpFormsToPrint
        '
        resources.ApplyResources(Me.grpFormsToPrint, "grpFormsToPrint")
        Me.grpFormsToPrint.Controls.Add(Me.btnSelectRequiredForms)
        Me.grpFormsToPrint.Controls.Add(Me.btnSelectAllForms)
        Me.grpFormsToPrint.Controls.Add(Me.ctlFormsToPrint)
        Me.grpFormsToPrint.Controls.Add(Me.btnClearAllForms)
        Me.HelpProvider1.SetHelpKeyword(Me.grpFormsToPrint, resources.GetString("grpFormsToPrint.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.grpFormsToPrint, CType(resources.GetObject("grpFormsToPrint.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.grpFormsToPrint, resources.GetString("grpFormsToPrint.HelpString"))
        Me.grpFormsToPrint.Name = "grpFormsToPrint"
        Me.HelpProvider1.SetShowHelp(Me.grpFormsToPrint, CType(resources.GetObject("grpFormsToPrint.ShowHelp"), Boolean))
        Me.grpFormsToPrint.TabStop = False
        Me.ToolTip1.SetToolTip(Me.grpFormsToPrint, resources.GetString("grpFormsToPrint.ToolTip"))
        '
        'btnSelectRequiredForms
        '
        resources.ApplyResources(Me.btnSelectRequiredForms, "btnSelectRequiredForms")
        Me.btnSelectRequiredForms.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpKeyword(Me.btnSelectRequiredForms, resources.GetString("btnSelectRequiredForms.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnSelectRequiredForms, CType(resources.GetObject("btnSelectRequiredForms.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnSelectRequiredForms, resources.GetString("btnSelectRequiredForms.HelpString"))
        Me.btnSelectRequiredForms.Name = "btnSelectRequiredForms"
        Me.HelpProvider1.SetShowHelp(Me.btnSelectRequiredForms, CType(resources.GetObject("btnSelectRequiredForms.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnSelectRequiredForms, resources.GetString("btnSelectRequiredForms.ToolTip"))
        Me.btnSelectRequiredForms.UseVisualStyleBackColor = True
        '
        'btnSelectAllForms
        '
        resources.ApplyResources(Me.btnSelectAllForms, "btnSelectAllForms")
        Me.btnSelectAllForms.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpKeyword(Me.btnSelectAllForms, resources.GetString("btnSelectAllForms.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnSelectAllForms, CType(resources.GetObject("btnSelectAllForms.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnSelectAllForms, resources.GetString("btnSelectAllForms.HelpString"))
        Me.btnSelectAllForms.Name = "btnSelectAllForms"
        Me.HelpProvider1.SetShowHelp(Me.btnSelectAllForms, CType(resources.GetObject("btnSelectAllForms.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnSelectAllForms, resources.GetString("btnSelectAllForms.ToolTip"))
        Me.btnSelectAllForms.UseVisualStyleBackColor = True
        '
        'ctlFormsToPrint
        '
        resources.ApplyResources(Me.ctlFormsToPrint, "ctlFormsToPrint")
        Me.ctlFormsToPrint.CheckOnClick = True
        Me.ctlFormsToPrint.FormattingEnabled = True
        Me.HelpProvider1.SetHelpKeyword(Me.ctlFormsToPrint, resources.GetString("ctlFormsToPrint.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlFormsToPrint, CType(resources.GetObject("ctlFormsToPrint.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlFormsToPrint, resources.GetString("ctlFormsToPrint.HelpString"))
        Me.ctlFormsToPrint.Name = "ctlFormsToPrint"
        Me.HelpProvider1.SetShowHelp(Me.ctlFormsToPrint, CType(resources.GetObject("ctlFormsToPrint.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.ctlFormsToPrint, resources.GetString("ctlFormsToPrint.ToolTip"))
        '
        'btnClearAllForms
        '
        resources.ApplyResources(Me.btnClearAllForms, "btnClearAllForms")
        Me.btnClearAllForms.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpKeyword(Me.btnClearAllForms, resources.GetString("btnClearAllForms.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnClearAllForms, CType(resources.GetObject("btnClearAllForms.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnClearAllForms, resources.GetString("btnClearAllForms.HelpString"))
        Me.btnClearAllForms.Name = "btnClearAllForms"
        Me.HelpProvider1.SetShowHelp(Me.btnClearAllForms, CType(resources.GetObject("btnClearAllForms.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnClearAllForms, resources.GetString("btnClearAllForms.ToolTip"))
        Me.btnClearAllForms.UseVisualStyleBackColor = True
        '
        'ctlGroupPDFOptions
        '
        resources.ApplyResources(Me.ctlGroupPDFOptions, "ctlGroupPDFOptions")
        Me.ctlGroupPDFOptions.Controls.Add(Me.chkSavePDFs)
        Me.HelpProvider1.SetHelpKeyword(Me.ctlGroupPDFOptions, resources.GetString("ctlGroupPDFOptions.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.ctlGroupPDFOptions, CType(resources.GetObject("ctlGroupPDFOptions.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.ctlGroupPDFOptions, resources.GetString("ctlGroupPDFOptions.HelpString"))
        Me.ctlGroupPDFOptions.Name = "ctlGroupPDFOptions"
        Me.HelpProvider1.SetShowHelp(Me.ctlGroupPDFOptions, CType(resources.GetObject("ctlGroupPDFOptions.ShowHelp"), Boolean))
        Me.ctlGroupPDFOptions.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ctlGroupPDFOptions, resources.GetString("ctlGroupPDFOptions.ToolTip"))
        '
        'chkSavePDFs
        '
        resources.ApplyResources(Me.chkSavePDFs, "chkSavePDFs")
        Me.HelpProvider1.SetHelpKeyword(Me.chkSavePDFs, resources.GetString("chkSavePDFs.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.chkSavePDFs, CType(resources.GetObject("chkSavePDFs.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.chkSavePDFs, resources.GetString("chkSavePDFs.HelpString"))
        Me.chkSavePDFs.Name = "chkSavePDFs"
        Me.HelpProvider1.SetShowHelp(Me.chkSavePDFs, CType(resources.GetObject("chkSavePDFs.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.chkSavePDFs, resources.GetString("chkSavePDFs.ToolTip"))
        Me.chkSavePDFs.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.btnAdjustMargins)
        Me.Panel1.Controls.Add(Me.btnPrint)
        Me.Panel1.Controls.Add(Me.btnRefreshData)
        Me.Panel1.Controls.Add(Me.btnGotoOutputFolder)
        Me.Panel1.Controls.Add(Me.btnPreview)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel1, resources.GetString("Panel1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Panel1, CType(resources.GetObject("Panel1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Panel1, resources.GetString("Panel1.HelpString"))
        Me.Panel1.Name = "Panel1"
        Me.HelpProvider1.SetShowHelp(Me.Panel1, CType(resources.GetObject("Panel1.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip"))
        '
        'btnAdjustMargins
        '
        resources.ApplyResources(Me.btnAdjustMargins, "btnAdjustMargins")
        Me.HelpProvider1.SetHelpKeyword(Me.btnAdjustMargins, resources.GetString("btnAdjustMargins.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnAdjustMargins, CType(resources.GetObject("btnAdjustMargins.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnAdjustMargins, resources.GetString("btnAdjustMargins.HelpString"))
        Me.btnAdjustMargins.Name = "btnAdjustMargins"
        Me.HelpProvider1.SetShowHelp(Me.btnAdjustMargins, CType(resources.GetObject("btnAdjustMargins.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnAdjustMargins, resources.GetString("btnAdjustMargins.ToolTip"))
        Me.btnAdjustMargins.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.HelpProvider1.SetHelpKeyword(Me.btnPrint, resources.GetString("btnPrint.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnPrint, CType(resources.GetObject("btnPrint.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnPrint, resources.GetString("btnPrint.HelpString"))
        Me.btnPrint.Name = "btnPrint"
        Me.HelpProvider1.SetShowHelp(Me.btnPrint, CType(resources.GetObject("btnPrint.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnPrint, resources.GetString("btnPrint.ToolTip"))
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnRefreshData
        '
        resources.ApplyResources(Me.btnRefreshData, "btnRefreshData")
        Me.HelpProvider1.SetHelpKeyword(Me.btnRefreshData, resources.GetString("btnRefreshData.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnRefreshData, CType(resources.GetObject("btnRefreshData.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnRefreshData, resources.GetString("btnRefreshData.HelpString"))
        Me.btnRefreshData.Name = "btnRefreshData"
        Me.HelpProvider1.SetShowHelp(Me.btnRefreshData, CType(resources.GetObject("btnRefreshData.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnRefreshData, resources.GetString("btnRefreshData.ToolTip"))
        Me.btnRefreshData.UseVisualStyleBackColor = True
        '
        'btnGotoOutputFolder
        '
        resources.ApplyResources(Me.btnGotoOutputFolder, "btnGotoOutputFolder")
        Me.HelpProvider1.SetHelpKeyword(Me.btnGotoOutputFolder, resources.GetString("btnGotoOutputFolder.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnGotoOutputFolder, CType(resources.GetObject("btnGotoOutputFolder.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnGotoOutputFolder, resources.GetString("btnGotoOutputFolder.HelpString"))
        Me.btnGotoOutputFolder.Name = "btnGotoOutputFolder"
        Me.HelpProvider1.SetShowHelp(Me.btnGotoOutputFolder, CType(resources.GetObject("btnGotoOutputFolder.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnGotoOutputFolder, resources.GetString("btnGotoOutputFolder.ToolTip"))
        Me.btnGotoOutputFolder.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.HelpProvider1.SetHelpKeyword(Me.btnPreview, resources.GetString("btnPreview.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnPreview, CType(resources.GetObject("btnPreview.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnPreview, resources.GetString("btnPreview.HelpString"))
        Me.btnPreview.Name = "btnPreview"
        Me.HelpProvider1.SetShowHelp(Me.btnPreview, CType(resources.GetObject("btnPreview.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnPreview, resources.GetString("btnPreview.ToolTip"))
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HelpProvider1.SetHelpKeyword(Me.btnClose, resources.GetString("btnClose.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnClose, CType(resources.GetObject("btnClose.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnClose, resources.GetString("btnClose.HelpString"))
        Me.btnClose.Name = "btnClose"
        Me.HelpProvider1.SetShowHelp(Me.btnClose, CType(resources.GetObject("btnClose.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.btnClose, resources.GetString("btnClose.ToolTip"))
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'CompanySelection1
        '
        resources.ApplyResources(Me.CompanySelection1, "CompanySelection1")
        Me.HelpProvider1.SetHelpKeyword(Me.CompanySelection1, resources.GetString("CompanySelection1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.CompanySelection1, CType(resources.GetObject("CompanySelection1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.CompanySelection1, resources.GetString("CompanySelection1.HelpString"))
        Me.CompanySelection1.LockedCompanies = CType(resources.GetObject("CompanySelection1.LockedCompanies"), System.Collections.ArrayList)
        Me.CompanySelection1.MostRecentCompanies = Nothing
        Me.CompanySelection1.Name = "CompanySelection1"
        Me.CompanySelection1.SelectionListChanged = False
        Me.HelpProvider1.SetShowHelp(Me.CompanySelection1, CType(resources.GetObject("CompanySelection1.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me.CompanySelection1, resources.GetString("CompanySelection1.ToolTip"))
        '
        'PrintT5013FormsDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.ButtonsPanel)
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Name = "PrintT5013FormsDialog"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.ctlGroupBoxCopies.ResumeLayout(False)
        Me.ctlGroupBoxCopies.PerformLayout()
        Me.ctlGroupBoxOptions.ResumeLayout(False)
        Me.ctlGroupBoxOptions.PerformLayout()
        Me.AdjustMarginsBox.ResumeLayout(False)
        Me.AdjustMarginsBox.PerformLayout()
        Me.ButtonsPanel.ResumeLayout(False)
        Me.grpFormsToPrint.ResumeLayout(False)
        Me.ctlGroupPDFOptions.ResumeLayout(False)
        Me.ctlGroupPDFOptions.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CompanySelection1 As PT_Common.CompanySelection
    Friend WithEvents ctlGroupBoxCopies As System.Windows.Forms.GroupBox
    Friend WithEvents ctlGroupBoxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkPrintDate As System.Windows.Forms.CheckBox
    Friend WithEvents ctlDateToPrint As System.Windows.Forms.DateTimePicker
    Friend WithEvents ButtonsPanel As System.Windows.Forms.Panel
    Friend WithEvents chkSavePDFs As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblPaperSource As System.Windows.Forms.Label
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents PaperSource As System.Windows.Forms.ComboBox
    Friend WithEvents Printer As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnRefreshData As System.Windows.Forms.Button
    Friend WithEvents btnGotoOutputFolder As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnAdjustMargins As System.Windows.Forms.Button
    Friend WithEvents AdjustMarginsBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblVertical As System.Windows.Forms.Label
    Friend WithEvents AdjustY As System.Windows.Forms.DomainUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AdjustX As System.Windows.Forms.DomainUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnAdjustClose As System.Windows.Forms.Button
    Friend WithEvents chkPrintTestPattern As System.Windows.Forms.CheckBox
    Friend WithEvents chkSuppressCalculations As System.Windows.Forms.CheckBox
    Friend WithEvents lblAdjustMarginsPlainPaper As System.Windows.Forms.Label
    Friend WithEvents lblAdjustMarginsPreprinted As System.Windows.Forms.Label
    Friend WithEvents chkFrenchVersion As System.Windows.Forms.CheckBox
    Friend WithEvents grpFormsToPrint As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelectAllForms As System.Windows.Forms.Button
    Friend WithEvents ctlFormsToPrint As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnClearAllForms As System.Windows.Forms.Button
    Friend WithEvents ctlGroupPDFOptions As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelectRequiredForms As System.Windows.Forms.Button
    Friend WithEvents chkPrintNil As System.Windows.Forms.CheckBox
End Class
