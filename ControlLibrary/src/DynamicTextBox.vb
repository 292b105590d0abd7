Imports System.Globalization
Imports System.Reflection
Imports Common

Public Class DynamicTextBox
    Inherits TextBox

    ''' <summary>
    ''' Raised with the DataField name when the box loses focus after its data changed.
    ''' </summary>
    Public Event cntrlDataChangedEvent(ByVal controlFocus As String)

    Public Property ErrorLink() As String
        Get
            Return m_ErrorLink
        End Get
        Set(ByVal value As String)
            m_ErrorLink = value
        End Set
    End Property

    Private Sub MarkError(ByVal ErrorState As String)
        ' ErrorState must not be Nothing, or ToString throws. A blank or whitespace-only state
        ' removes the marker.
        If ErrorState.ToString.ToUpper.Trim = "" Then
            ' Clearing the child controls removes the marker along with any other child of the
            ' box.
            If bm IsNot Nothing Then bm.Dispose()
            Me.Controls.Clear()
            bm = Nothing
        ElseIf LastErrorState <> Me.ErrorState Then
            If bm IsNot Nothing Then bm.Dispose()
            Me.Controls.Clear()
            bm = New PictureBox
            ' The codes are R, Y and O in either case. Any other code gives a marker with no
            ' image.
            If ErrorState.ToString.ToUpper.Trim = "R" Then : bm.Image = My.Resources.Icons_for_error_notification.Symbol_Error_2 : End If
            If ErrorState.ToString.ToUpper.Trim = "Y" Then : bm.Image = My.Resources.Icons_for_error_notification.Yellow : End If
            If ErrorState.ToString.ToUpper.Trim = "O" Then : bm.Image = My.Resources.Icons_for_error_notification.Orange : End If
            If Me.TextAlign = HorizontalAlignment.Right Then
                bm.Top = 2 : bm.Left = 2 : bm.Width = 6
            Else
                bm.Top = 2 : bm.Left = Me.Width - 8 : bm.Width = 6
            End If
            bm.SizeMode = PictureBoxSizeMode.StretchImage
            ' These last assignments decide the layout: a 14 by 14 marker, 2 pixels down, touching
            ' the right edge. For example a Width of 100 puts it at Left 86.
            bm.Height = 14 : bm.Width = 12 : bm.Left = Me.Width - 14 : bm.Top = 2 : bm.Width = bm.Height
            Me.Controls.Add(bm)
        End If
    End Sub

    Private m_ErrorState As String = ""
    Private m_ErrorLink As String = ""
    Private bm As PictureBox = Nothing
    Private LastErrorState As String = ""
    Public Property ErrorState() As String
        Get
            Return m_ErrorState
        End Get
        Set(ByVal value As String)
            ' Every assignment redraws the marker, even when the value is unchanged.
            m_ErrorState = value
            MarkError(m_ErrorState)
        End Set
    End Property

    Private m_FromElementCode As String = ""
    Public Property FromElementCode() As String
        Get
            Return m_FromElementCode
        End Get
        Set(ByVal value As String)
            m_FromElementCode = value
        End Set
    End Property

    ''' <summary>
    ''' A box starts with Azure unless a form sets another colour.
    ''' </summary>
    Private m_origBackColor As System.Drawing.Color = System.Drawing.Color.Azure
    Public Property origBackColor() As System.Drawing.Color
        Get
            Return m_origBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_origBackColor = value
        End Set
    End Property

    Private m_FakedForProgrammer As Boolean = False
    Public Property FakedForProgrammer() As Boolean
        Get
            Return m_FakedForProgrammer
        End Get
        Set(ByVal value As Boolean)
            m_FakedForProgrammer = value
        End Set
    End Property

    Private m_LookupDataField As String
    Public Property LookupDataField() As String
        Get
            Return m_LookupDataField
        End Get
        Set(ByVal value As String)
            m_LookupDataField = value
        End Set
    End Property

    Private m_SelectOnDoubleClick As Boolean
    Public Property SelectOnDoubleClick() As Boolean
        Get
            Return m_SelectOnDoubleClick
        End Get
        Set(ByVal value As Boolean)
            m_SelectOnDoubleClick = value
        End Set
    End Property

    Private m_helperNote As String
    Public Property HelperNote() As String
        Get
            Return m_helperNote
        End Get
        Set(ByVal value As String)
            m_helperNote = value
        End Set
    End Property

    Private m_SelectionListErrorMessage As String
    Public Property SelectionListErrorMessage() As String
        Get
            Return m_SelectionListErrorMessage
        End Get
        Set(ByVal value As String)
            m_SelectionListErrorMessage = value
        End Set
    End Property

    Private m_SelectionListName As String
    Public Property SelectionListName() As String
        Get
            Return m_SelectionListName
        End Get
        Set(ByVal value As String)
            m_SelectionListName = value
        End Set
    End Property

    Private m_FormatType As Globals.BoxType
    Public Property FormatType() As Globals.BoxType
        Get
            Return m_FormatType
        End Get
        Set(ByVal value As Globals.BoxType)
            m_FormatType = value
            ' Alignment follows the type. A type not listed in SetAttributes keeps its current
            ' alignment.
            SetAttributes(value)
        End Set
    End Property

    Private m_DataEntryClass As Object
    Public Property DataEntryClass() As Object
        Get
            Return m_DataEntryClass
        End Get
        Set(ByVal value As Object)
            m_DataEntryClass = value
        End Set
    End Property

    Private m_DataField As String
    Public Property DataField() As String
        Get
            Return m_DataField
        End Get
        Set(ByVal value As String)
            m_DataField = value
        End Set
    End Property

    Private m_Refreshing As Boolean
    Public Property Refreshing() As Boolean
        Get
            Return m_Refreshing
        End Get
        Set(ByVal value As Boolean)
            m_Refreshing = value
        End Set
    End Property

    Private m_DataChanged As Boolean
    Public Property DataChanged() As Boolean
        Get
            Return m_DataChanged
        End Get
        Set(ByVal value As Boolean)
            m_DataChanged = value
        End Set
    End Property

    Private m_AllowInvalid As Boolean
    Public Property AllowInvalid() As Boolean
        Get
            Return m_AllowInvalid
        End Get
        Set(ByVal value As Boolean)
            m_AllowInvalid = value
        End Set
    End Property

    Private Sub SetAttributes(ByVal value As Globals.BoxType)
        Select Case value
            Case Globals.BoxType.moneyEntryBox : TextAlign = HorizontalAlignment.Right
            Case Globals.BoxType.moneyEntryCombo : TextAlign = HorizontalAlignment.Right
            Case Globals.BoxType.integerEntryBox : TextAlign = HorizontalAlignment.Right
            Case Globals.BoxType.PosOrNegInteger : TextAlign = HorizontalAlignment.Right
            Case Globals.BoxType.monthEntryComboKeyed : TextAlign = HorizontalAlignment.Right
            Case Globals.BoxType.moneyEntryComboKeyed : TextAlign = HorizontalAlignment.Right
            Case Globals.BoxType.sin : TextAlign = HorizontalAlignment.Left
            Case Globals.BoxType.text : TextAlign = HorizontalAlignment.Left
            Case Globals.BoxType.textKeyed : TextAlign = HorizontalAlignment.Left
            Case Globals.BoxType.textRW : TextAlign = HorizontalAlignment.Left
            Case Globals.BoxType.ctdate : TextAlign = HorizontalAlignment.Left
            Case Globals.BoxType.mthOnlySdx : TextAlign = HorizontalAlignment.Left
            Case Globals.BoxType.mthOnlySdx2 : TextAlign = HorizontalAlignment.Left
            Case Globals.BoxType.hidden : TextAlign = HorizontalAlignment.Left
            Case Globals.BoxType.ctdate2 : TextAlign = HorizontalAlignment.Left
            Case Globals.BoxType.mthOnlyBox : TextAlign = HorizontalAlignment.Right
            Case Globals.BoxType.monthEntryComboInt : TextAlign = HorizontalAlignment.Left
            Case Globals.BoxType.monthEntryComboIntKeyed : TextAlign = HorizontalAlignment.Left
        End Select
    End Sub

    'Since here we allow anything then we don't need it. 
    'If everywhere has validation on then we can implement it here 
    'and remove it from the data box and the same for formatting.
    Private Sub TextValidate(ByVal e As System.Windows.Forms.KeyPressEventArgs)
    End Sub

    Private Sub SINValidate(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Select Case e.KeyChar
            Case " ", "-", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", Chr(8), IIf(SelectionLength > 0, " ", "0")
            ' A rejected key is blanked out in KeyChar so nothing is inserted. Chr(8) is backspace
            ' and stays allowed so the user can still delete.
            Case Else : e.KeyChar = ""
        End Select
    End Sub

    Private Sub Letters_AtoZValidate(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Select Case e.KeyChar
            Case " ", "A" To "Z", "a" To "z", Chr(8), IIf(SelectionLength > 0, " ", "0")
            Case Else : e.KeyChar = ""
        End Select
    End Sub

    Private Sub PositiveIntegerValidate(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Select Case e.KeyChar
            Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", Chr(8), IIf(SelectionLength > 0, " ", "0")
            Case Else : e.KeyChar = ""
        End Select
    End Sub

    Private Sub IntegerValidate(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Select Case e.KeyChar
            Case "-", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", Chr(8), IIf(SelectionLength > 0, " ", "0")
            Case Else : e.KeyChar = ""
        End Select
    End Sub


    Private Sub Year4Validate(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Select Case e.KeyChar
            Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", Chr(8)
            Case Else : e.KeyChar = ""
        End Select
    End Sub

    Private Sub PhoneNumberValidate(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Select Case e.KeyChar
            Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", Chr(8), " ", "-", "."
            Case Else : e.KeyChar = ""
        End Select
    End Sub

    Private Sub MoneyValidate(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' The separators come from the current culture, so the accepted keys change with regional
        ' settings.
        Dim cash As String = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        Dim comma As String = CultureInfo.CurrentCulture.NumberFormat.CurrencyGroupSeparator
        ' the currency code doesn't seem to work when it is a char, we
        ' have to have it as a string. CanadianLed does work. it seems
        ' to be caused by the "$ " ... meaning "$ CanadianLedCurrency" 
        ' works just fine, but "$" with a space instead of another
        ' character will fail. Intresting, and annoying.
        Select Case e.KeyChar
            Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "-", Chr(8), IIf(SelectionLength > 0, " ", "0"), cash, comma
            Case Else : e.KeyChar = ""
        End Select
    End Sub

    ''' <summary>
    ''' MyBase.OnKeyPress is never called, so KeyPress handlers attached to this box are not raised.
    ''' Types with no Case here, such as ctrender and moneyEntryCombo, accept every key.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Select Case m_FormatType
            'These options (from Globals.BoxType) are not visible to the user in the PTQ dialog and are either automatically populated or display valid Integer data only at runtime.
            Case Globals.BoxType.mthOnlySdx2 : Return
            Case Globals.BoxType.mthOnlySdx : Return
            Case Globals.BoxType.hidden : Return
            Case Globals.BoxType.ctdate : Return
            Case Globals.BoxType.ctdate2 : Return
            Case Globals.BoxType.mthOnlyBox : PositiveIntegerValidate(e)
            Case Globals.BoxType.monthEntryComboInt : PositiveIntegerValidate(e)
            Case Globals.BoxType.moneyEntryBox : MoneyValidate(e)
            ' Keyed month combos use the money filter, so separators and the minus sign are
            ' accepted.
            Case Globals.BoxType.monthEntryComboKeyed : MoneyValidate(e)
            Case Globals.BoxType.moneyEntryComboKeyed : MoneyValidate(e)
            Case Globals.BoxType.sin : SINValidate(e)
            Case Globals.BoxType.text : TextValidate(e)
            Case Globals.BoxType.textKeyed : TextValidate(e)
            Case Globals.BoxType.textRW : TextValidate(e)
            Case Globals.BoxType.phoneno : PhoneNumberValidate(e)
            Case Globals.BoxType.year4 : Year4Validate(e)
            Case Globals.BoxType.integer : PositiveIntegerValidate(e)
            Case Globals.BoxType.letters_AtoZ : Letters_AtoZValidate(e)
            ' These are all Integer only
            Case Globals.BoxType.mthOnlySdxIntKeyed : PositiveIntegerValidate(e)
            Case Globals.BoxType.monthEntryComboIntKeyed : PositiveIntegerValidate(e)
            Case Globals.BoxType.integerEntryBox : PositiveIntegerValidate(e)
            Case Globals.BoxType.PosOrNegInteger : IntegerValidate(e)
        End Select
    End Sub

    Private Sub TextChanged_Go(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        ' While Refreshing is set, text pushed in from the data object is not written back to it.
        If Refreshing Then : Exit Sub
            ' this actually seems to get called twice, a lost focus should also
            ' happen as well as a text change when the refresh changes it, so
        End If
        If DataEntryClass Is Nothing Then : Exit Sub
        End If

        Dim myType As Type = DataEntryClass.GetType()
        Dim myPropInfoList As PropertyInfo() = myType.GetProperties()
        ' DataField must be set whenever DataEntryClass is, or ToUpper throws.
        Dim dfUpper As String = DataField.ToUpper

        ' we have to double check the length here for date fields, because we
        ' won't get a chance later. intresting year fields truncated ?

        If FormatType = Globals.BoxType.ctrender Then
            m_DataChanged = True
        End If
        For Each myPropInfo As PropertyInfo In myPropInfoList
            ' Property names match regardless of case, and only the first match is used. A matched
            ' property of a type other than String, Decimal, Double, Single, Integer or Date is not
            ' written.
            If myPropInfo.Name.ToString.ToUpper = dfUpper Then
                Dim myType3 As Type = DataEntryClass.GetType()
                Dim myPropInfo3 As PropertyInfo = myType3.GetProperty(myPropInfo.Name)
                If myPropInfo.PropertyType Is GetType(System.String) Then
                    Dim data As String = Text
                    Select Case FormatType
                        ' After unformatting, sin keeps at most 9 characters and text and
                        ' textKeyed keep 15. For example a 20 character entry keeps its first 15.
                        Case Globals.BoxType.sin : data = ValidationAndFormatting.UnFormatMaster(data, FormatType, "DE") : If data.Length > 9 Then data = Mid(data, 1, 9)
                        Case Globals.BoxType.text : data = ValidationAndFormatting.UnFormatMaster(data, FormatType, "DE") : If data.Length > 15 Then data = Mid(data, 1, 15)
                        Case Globals.BoxType.textKeyed : data = ValidationAndFormatting.UnFormatMaster(data, FormatType, "DE") : If data.Length > 15 Then data = Mid(data, 1, 15)
                    End Select
                    myPropInfo3.SetValue(DataEntryClass, data, Nothing)
                    m_DataChanged = True
                ElseIf myPropInfo.PropertyType Is GetType(Decimal) Then
                    ' Assigning Text puts the caret back at the start, so the position is saved
                    ' and restored. Each assignment that changes Text raises TextChanged again, so
                    ' this handler runs again on the cleaned text.
                    Dim start As Integer = SelectionStart
                    Text = Text.Replace(" ", "")
                    Text = Text.Replace("--", "-")
                    Text = Text.Replace("..", ".")
                    ' we should also do a replace for "-" and "." here for multiple occurances, ...
                    SelectionStart = start
                    ' Only the first period is kept. For example "1.2.3" becomes "1.23".
                    While Text.IndexOf(".") <> Text.LastIndexOf(".")
                        ' should be able to locate up to periods - found this way
                        Text = Text.Remove(Text.LastIndexOf("."), 1)
                    End While
                    Dim out As Decimal
                    If Text.Length > 0 Then
                        ' Non-numeric text and an empty box both store 0 rather than keeping the
                        ' old value.
                        If Not IsNumeric(Text) Then : out = 0
                        Else : Dim s As String
                            ' here we have to remove some stuff - the correct date object
                            ' should be the universial date time object
                            s = ValidationAndFormatting.UnFormatMaster(Text, FormatType, "DE")
                            out = CDec(s)
                        End If
                    Else : out = 0
                    End If

                    myPropInfo3.SetValue(DataEntryClass, out, Nothing)
                    m_DataChanged = True

                ElseIf myPropInfo.PropertyType Is GetType(Double) Or myPropInfo.PropertyType Is GetType(Single) Then
                    Dim start As Integer = SelectionStart
                    Text = Text.Replace(" ", "")
                    Text = Text.Replace("--", "-")
                    Text = Text.Replace("..", ".")

                    ' we should also do a replace for "-" and "." here for multiple occurances, ...
                    SelectionStart = start
                    While Text.IndexOf(".") <> Text.LastIndexOf(".")
                        ' should be able to locate up to periods - found this way
                        Text = Text.Remove(Text.LastIndexOf("."), 1)
                    End While
                    Dim out As Double
                    If Text.Length > 0 Then
                        If Not IsNumeric(Text) Then
                            out = 0
                        Else
                            Dim s As String
                            ' here we have to remove some stuff - the correct date object
                            ' should be the universial date time object
                            s = ValidationAndFormatting.UnFormatMaster(Text, FormatType, "DE")
                            out = CDbl(s)
                        End If
                    Else : out = 0
                    End If

                    myPropInfo3.SetValue(DataEntryClass, Convert.ChangeType(out, myPropInfo.PropertyType), Nothing)
                    m_DataChanged = True
                ElseIf myPropInfo.PropertyType Is GetType(Integer) Then
                    Dim start As Integer = SelectionStart
                    Text = Text.Replace(" ", "")
                    SelectionStart = start
                    Dim data As Integer
                    'remove the - and not act like a minus.
                    If Text.Length > 0 Then

                        ' A minus sign anywhere makes the whole number negative. For example
                        ' "12-3" stores -123, and "-" on its own stores 0.
                        Try
                            If Text.Contains("-") Then
                                Dim holderMinusSignStringNumberOfLetters As String = Text.Replace("-", "")
                                If holderMinusSignStringNumberOfLetters = "" Then
                                    holderMinusSignStringNumberOfLetters = "0"
                                End If
                                data = -1 * CInt(holderMinusSignStringNumberOfLetters.Replace("-", ""))
                            Else
                                ' CInt throws for text beyond the Integer range, for example
                                ' "3000000000", and the bound property then keeps its old value.
                                data = CInt(Text)
                            End If
                        Catch ex As OverflowException
                            Exit For
                        End Try
                    Else : data = 0
                    End If
                    myPropInfo3.SetValue(DataEntryClass, data, Nothing)
                    m_DataChanged = True
                ElseIf myPropInfo.PropertyType Is GetType(Date) Then
                    ' here we have to test to make sure that some valid text has 
                    ' been entered, not like "t" or "d" or "") - this will set  
                    ' the date to the start a far as sql is concerned
                    If IsDate(Text) Then
                        Dim s As Date = Text
                        myPropInfo3.SetValue(DataEntryClass, s, Nothing)
                        m_DataChanged = True
                    End If
                End If
                Exit For
            End If
        Next
    End Sub

    Private Sub GotFocus_Go(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        Common.ProgrammersModeVariables.myDebugLine("FieldLinks", "Field Name: " & Me.DataField & "   Data: >" & Me.Text & "<   Selection list: " & Me.SelectionListName & "   MaxLength: " & Me.MaxLength.ToString & "   Format Type: " & Me.FormatType.ToString)
        ' should the data entry class actually do this, instead of relying on 
        ' the calling form ... discuss...
        Me.SelectAll()
        ' This is a late-bound call. DataEntryClass must be set and expose
        ' DynamicTextBox_GotFocus, or this throws when the box gets focus.
        DataEntryClass.DynamicTextBox_GotFocus(sender, e)
        ' should we be doing stuff like this here, you know,
        ' split it apart so the programming is done inside
        ' the dataentry class (dec) rather than passing all 
        ' this stuff back and forth into script files.
    End Sub

    Private Sub LostFocus_Go(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Returns before formatting, range checks, list checks and the change event.
        If FakedForProgrammer Then : Exit Sub
        End If
        ' Formatting runs first, so every check below sees the formatted text. If the text
        ' changes, the assignment raises TextChanged, which writes it back to the bound property.
        Me.Text = Common.ValidationAndFormatting.FormatMaster(Text, m_FormatType, "DE")
        Select Case m_FormatType
            Case Globals.BoxType.ctrender
                ' ctrender raises the change event here and returns, so it skips colouring and the
                ' selection list check.
                If m_DataChanged Then
                    m_DataChanged = False
                    RaiseEvent cntrlDataChangedEvent(DataField)
                    Exit Sub
                End If
            Case Globals.BoxType.ctdate, Globals.BoxType.ctdate2
                If Not IsDate(Text) Then
                    ' An invalid date is replaced by 1 January 1900 in the current culture's date
                    ' format. That text is then written back through TextChanged.
                    Text = New Date(1900, 1, 1)
                End If
            Case Globals.BoxType.mthOnlySdx
                If Not IsDate(Text) Then
                    Text = New Date(1900, 1, 1)
                End If
            Case Globals.BoxType.mthOnlySdx2
                If Not IsDate(Text) Then
                    Text = New Date(1900, 1, 1)
                End If
            Case Globals.BoxType.hidden
                If Not IsDate(Text) Then
                    Text = New Date(1900, 1, 1)
                End If
            Case Globals.BoxType.moneyEntryBox, Globals.BoxType.moneyEntryCombo
                ' The allowed range is -9,999,999,999.99 to 9,999,999,999.99. An out-of-range
                ' value is reset to zero, written back and reported.
                Dim myValue As Double = CDbl(Common.ValidationAndFormatting.UnFormatMaster(Text, m_FormatType, "DE"))
                If ((myValue > 9999999999.99) Or (myValue < -9999999999.99)) Then
                    Text = "0.00"
                    ' not sure if we have to actually call the text changed
                    ' event or if it happens automatically.
                    Call TextChanged_Go(Me, Nothing)
                    ' here we could replace the global error message based on the 
                    ' length of the max field, no sense implementing this one until
                    ' we are actually ready to release though
                    Call RemoteClass.ShowMessageBox(String.Format(Common.Globals.EF("Currency values must be between {0:$#,###.##} and {1:$#,###.##}.", "Les valeurs de devises doivent se trouver entre {0:c} et " & vbCrLf & "{1:C}."), -9999999999.99D, 9999999999.99D), Common.RatesConstants.TextError)
                    Me.Focus()
                End If
            Case Globals.BoxType.monthEntryComboKeyed
                Dim myValue As Double = CDbl(Common.ValidationAndFormatting.UnFormatMaster(Text, m_FormatType, "DE"))
                ' Keyed month values allow four decimals, up to 99,999,999,999.9999 either way.
                If ((myValue > 99999999999.9999) Or (myValue < -99999999999.9999)) Then
                    Text = "0.0000"
                    ' not sure if we have to actually call the text changed
                    ' event or if it happens automatically.
                    Call TextChanged_Go(Me, Nothing)
                    ' here we could replace the global error message based on the 
                    ' length of the max field, no sense implementing this one until
                    ' we are actually ready to release though
                    Call RemoteClass.ShowMessageBox(String.Format(Common.Globals.EF("Currency values must be between {0:$#,###.####} and {1:$#,###.####}.", "Les valeurs de devises doivent se trouver entre {0:c} et " & vbCrLf & "{1:C}."), -99999999999.9999D, 99999999999.9999D), Common.RatesConstants.TextError)
                    Me.Focus()
                End If
            Case Globals.BoxType.integerEntryBox
                Dim myValue As Double = CDbl(Common.ValidationAndFormatting.UnFormatMaster(Text, m_FormatType, "DE"))
                ' Integer boxes accept 0 to 99,999,999,999, which is past the Integer range, so
                ' the test is done in Double.
                If myValue > 99999999999.0 Or myValue < 0.0 Then
                    Text = "0"
                    Call TextChanged_Go(Me, Nothing)
                    Call RemoteClass.ShowMessageBox(String.Format(Common.Globals.EF("Value must be between 0 and {0:#,###}.", "Le valeur doit se trouver entre 0 et " & vbCrLf & "{0:#,###}."), 99999999999D), Common.RatesConstants.TextError)
                    Me.Focus()
                End If
            Case Globals.BoxType.PosOrNegInteger
                Dim myValue As Double = CDbl(Common.ValidationAndFormatting.UnFormatMaster(Text, m_FormatType, "DE"))
                If myValue > 99999999999.0 Or myValue < -99999999999.0 Then
                    Text = "0"
                    Call TextChanged_Go(Me, Nothing)
                    Call RemoteClass.ShowMessageBox(String.Format(Common.Globals.EF("Value must be between {0:#,###} and {1:#,###}.", "Le valeur doit se trouver entre {0:#,###} et " & vbCrLf & "{1:#,###}."), -99999999999D, 99999999999D), Common.RatesConstants.TextError)
                    Me.Focus()
                End If
        End Select
        If Common.Globals.IsValidData(Text, m_FormatType) Then
            Me.ForeColor = Color.Black
        ElseIf AllowInvalid Then
            Me.ForeColor = Color.Red
        Else
            Me.ForeColor = Color.Red
        End If


        'This following code has to be completely different here - not_page settings can be bypassed - not good April 19th, 2010
        If (Not String.IsNullOrEmpty(SelectionListName)) AndAlso String.IsNullOrEmpty(LookupDataField) Then
            ' An unset SelectionListName or LookupDataField counts as empty in the test above.
            Dim goodpage As Boolean = False
            Dim data As Integer
            Try
                ' The page number comes from the grandparent's name. For example "BF_MASTER3"
                ' gives 3, and any failure gives 0.
                data = CInt(sender.parent.parent.name.ToString.ToUpper.Replace("BF_MASTER", ""))
            Catch ex As Exception
                data = 0
            End Try

            ' Page 0 is always checked. Any other page must be in the data object's
            ' PagesRefreshDisplayed.
            If sender.dataentryclass.PagesRefreshDisplayed.Contains(data) Or data = 0 Then : goodpage = True
            Else : goodpage = False
            End If

            If goodpage = True AndAlso SYRIVO.Lists.IsValidListItem(sender.text, SelectionListName) = False Then
                If AllowInvalid Then
                    Me.ForeColor = Color.Red
                Else
                    ' Clearing the text raises TextChanged, so the bound property is emptied too,
                    ' or set to 0 for numeric properties.
                    Me.Text = ""
                    ' A message that is Nothing or empty falls back to the standard invalid entry
                    ' text, and that text stays set for later checks.
                    If SelectionListErrorMessage = "" Then SelectionListErrorMessage = Common.RatesConstants.TextInvalidEntry
                    Call RemoteClass.ShowMessageBox(SelectionListErrorMessage, "")
                    ' Errors while activating the enclosing window are swallowed, so the refocus
                    ' below still happens.
                    Try
                        If Me.Parent.Parent.Parent.GetType.ToString.ToUpper = "PT.EMPTY" Then
                            Dim myTempObj As New Object
                            myTempObj = CType(Me.Parent.Parent.Parent, Object)
                            myTempObj.Activate()
                        End If
                    Catch ex As Exception
                    End Try
                    Me.Focus()
                End If
            Else
                ' A valid list item, or a page outside the refreshed set, turns the text black
                ' even when the format check above made it red.
                Me.ForeColor = Color.Black
            End If
        End If

        ' in the future the formatting should all be done by the textchanged event
        ' but just in time for the release we don't want to hurt the system, so 
        ' we are going to dump this a little further down in the process

        If m_DataChanged Then
            ' The flag is cleared before raising, so each change is reported once, with DataField
            ' as the argument.
            m_DataChanged = False
            RaiseEvent cntrlDataChangedEvent(DataField)
        End If
        ' should we be doing stuff like this here, you know,
        ' split it apart so the programming is done inside
        ' the dataentry class (dec) rather than passing all 
        ' this stuff back and forth into script files.
    End Sub

    ''' <summary>
    ''' Exposes AutoSize in the designer and the property grid, with True as the default.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> _
    Public Overrides Property AutoSize() As Boolean
        Get
            AutoSize = MyBase.AutoSize
        End Get
        Set(ByVal value As Boolean)
            MyBase.AutoSize = value
        End Set
    End Property

End Class
