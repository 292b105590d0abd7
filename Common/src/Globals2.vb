' Gathers shared helpers. IsValidAuth checks a nine-character authorization code against a
' checksum and sets the edition flags. IsPlusOrIsEnterprise, IsMultiUserAccess and VersionName
' read those flags, so their answers follow the last flags set. The INI helpers build a new
' IniFile on each call for a system file, a paths file or a per-user file named after UserName.
' SetControlsAppearance walks a control tree recursively to apply fixed colors, and
' AddressSnapshot keeps one process-wide set of address strings.
#Region "Replace the name ""Globals2.vb"" immediately ""Public Shared"""

Imports System.Security.Cryptography
Imports System.Reflection
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports Common.CommonSpace
Imports System.Windows.Forms

'The code in this module Is used by the GUI part of T4.
'This file includes code which Is shared by the client and the server application.  
'In the Common project, the code is added as a link to the Common assembly so only 
'one copy of the code is maintained.

Public Class Globals2

    ''' <summary>
    ''' Pairs a display label with a sort-field string. ToString returns the label, so a list
    ''' control shows it.
    ''' </summary>
    Public Structure SlipSortOrder
        Public Description As String
        Public Fields As String
        Public Sub New(_description As String, _fields As String)
            Description = _description
            Fields = _fields
        End Sub
        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Structure


    ''' <summary>
    ''' Names a table and field, with optional extra text that defaults to empty. ToString shows
    ''' only FieldName.
    ''' </summary>
    Public Structure CalculationMappings
        Public TableName As String
        Public FieldName As String
        Public SupportData As String
        Public Sub New(_tableName As String, _fieldName As String, Optional _SupportData As String = "")
            TableName = _tableName
            FieldName = _fieldName
            SupportData = _SupportData
        End Sub
        Public Overrides Function ToString() As String
            Return FieldName
        End Function
    End Structure

    ''' <summary>
    ''' Reads the registry's default open command, then strips the quoted %1 and the remaining
    ''' quotes. For example, "X.exe" "%1" becomes X.exe followed by a space. A missing key leaves
    ''' myKey as Nothing, and that exception, like any other, is caught and returned as an empty
    ''' string.
    ''' </summary>
    Public Shared Function AdobeExePath() As String
        Try
            Using myKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Classes\AcroExch.Document\shell\open\command")
                AdobeExePath = myKey.GetValue("")
            End Using
            AdobeExePath = AdobeExePath.Replace("""%1""", "")
            AdobeExePath = AdobeExePath.Replace("""", "")
        Catch ex As Exception
            AdobeExePath = ""
        End Try
    End Function

    ''' <summary>
    ''' True only when the code has nine characters, the first five begin a nonzero number, the
    ''' sixth is L, A, Q or T, and the last three match the checksum. The edition flags are set
    ''' either way.
    ''' </summary>
    Public Shared Function IsValidAuth(testAuthCode As String) As Boolean

        Dim authCode As String
        Dim mdc As String = ""
        Dim mac1, mac2, mac3 As Integer
        Dim isValid As Boolean = False

        'Make sure the parameter ( User input ) is exactly 9 chracters
        authCode = IfNull(testAuthCode, "")
        ' A code of any other length skips straight to the invalid branch.
        If Len(authCode) = 9 Then

            'NOTE:  Before Sept 7, 2002 we did not check for numeric zip code.
            If Val(Left(authCode, 5)) <> 0 Then

                'Generate the checksum from the first 5 chracters
                mac1 = Mid(authCode, 3, 1)
                mac2 = Mid(authCode, 4, 1)
                mac3 = Mid(authCode, 5, 1)
                ' The sixth character chooses the weights for characters three to five, and the
                ' last three digits of the weighted sum are kept. For digits 3, 4, 5 with L, the
                ' sum is 5*73+4*46+3*28 = 633. A sum of 1224 would keep 224.
                Select Case Mid(authCode, 6, 1)
                    Case "L"
                        ' Str puts a leading space before a positive number, and LTrim removes it
                        ' before the zero padding.
                        mdc = Right("000" & LTrim(Str(mac3 * 73 + mac2 * 46 + mac1 * 28)), 3)
                    Case "A"
                        mdc = Right("000" & LTrim(Str(mac3 * 56 + mac2 * 23 + mac1 * 15)), 3)
                    Case "Q"
                        mdc = Right("000" & LTrim(Str(mac3 * 24 + mac2 * 17 + mac1 * 46)), 3)
                    Case "T"
                        mdc = Right("000" & LTrim(Str(mac3 * 86 + mac2 * 15 + mac1 * 35)), 3)
                End Select

                'Compare the checksum in the user input with our generated checsksum
                isValid = Mid(authCode, 7, 3) = mdc And InStr("LAQT", Mid(authCode, 6, 1)) > 0

            End If
        End If

        ' On success, exactly one edition flag is set from the sixth character and IsDemo is
        ' cleared. On failure, all four are cleared and IsDemo is set.
        If isValid Then
            IsDemo = False
            IsLite = Mid(authCode, 6, 1) = "Q"
            IsBasic = Mid(authCode, 6, 1) = "L"
            IsPlus = Mid(authCode, 6, 1) = "A"
            IsEnterprise = Mid(authCode, 6, 1) = "T"
        Else
            IsLite = False
            IsBasic = False
            IsPlus = False
            IsEnterprise = False
            IsDemo = True
        End If
        Return isValid
    End Function


    Public Shared Function GetAuthCode() As String
        GetAuthCode = IfNull(GetSystemSettingsIniSetting("Authorization", "Number"), "")
    End Function

    Public Shared Sub SetAuthCode(AuthCode As String)
        SaveSystemSettingsIniSetting("Authorization", "Number", AuthCode)
    End Sub

    Public Shared Function IsPlusOrIsEnterprise() As Boolean
        Return IsPlus Or IsEnterprise
    End Function

    Public Shared Function IsMultiUserAccess() As Boolean
        If IsPlus Then Return True
        If IsEnterprise Then Return True
        Return False
    End Function

    ''' <summary>
    ''' The flags are checked in a fixed order, so Demo wins if several are set. With none set, it
    ''' returns EF's result for 2241.
    ''' </summary>
    Public Shared Function VersionName() As String

        If IsDemo Then Return "Demo"
        If IsLite Then Return "Lite"
        If IsBasic Then Return "Basic"
        If IsPlus Then Return "Plus"
        If IsEnterprise Then Return "Enterprise"
        Return EF(2241, "Unknown", "Inconnue")

    End Function

    Public Shared FilingStatusRefreshNeeded As Boolean
    Public Shared IgnoreNextACC As Boolean = False

    ''' <summary>
    ''' Each call builds a new IniFile over the fixed system settings file; no instance is kept
    ''' between calls.
    ''' </summary>
    Public Shared Function GetSystemSettingsIniSetting(sectionName As String, keyName As String) As String
        Dim myIniFile As New IniFile(SystemSettingsDir & "T4Net 2012.ini", True)
        Return myIniFile.GetSetting(sectionName, keyName)
    End Function

    Public Shared Sub SaveSystemSettingsIniSetting(sectionName As String, keyName As String, keyValue As String)
        Dim myIniFile As New IniFile(SystemSettingsDir & "T4Net 2012.ini", True)
        myIniFile.SaveSetting(sectionName, keyName, keyValue)
    End Sub

    Public Shared Function GetUserIniSetting(sectionName As String, keyName As String) As String
        ' VB string comparison treats Nothing as empty, so a missing or empty UserName returns an
        ' empty string without touching any file.
        If UserName > "" Then
            Dim myIniFile As New IniFile(UserSettingsDir & UserName & ".ini", True)
            Return myIniFile.GetSetting(sectionName, keyName)
        Else
            Return ""
        End If
    End Function

    Public Shared Sub SaveUserIniSetting(sectionName As String, keyName As String, keyValue As String)

        Dim myIniFile As New IniFile(UserSettingsDir & UserName & ".ini", True)
        ' Tries the save up to ten times, sleeping 50 ms after each failure and stopping at the
        ' first success. The asserts fire only on the tenth failure, in debug builds. After that
        ' the sub returns without raising.
        For test As Integer = 1 To 10
            Try
                myIniFile.SaveSetting(sectionName, keyName, keyValue)
                Exit For
            Catch ex As System.IO.IOException
                Threading.Thread.Sleep(50)
                Debug.Assert(test < 10, "SaveUserIniSetting got an IOException")
            Catch ex As Exception
                Threading.Thread.Sleep(50)
                Debug.Assert(test < 10, "SaveUserIniSetting got an Exception")
            End Try
        Next

    End Sub

    Public Shared Function GetT4NetPathsIniSetting(sectionName As String, keyName As String) As String
        Dim myIniFile As New IniFile(SystemSettingsDir & "T4Net Paths.ini", True)
        Return myIniFile.GetSetting(sectionName, keyName)
    End Function

    Public Shared Sub SaveT4NetPathsIniSetting(sectionName As String, keyName As String, keyValue As String)
        Dim myIniFile As New IniFile(SystemSettingsDir & "T4Net Paths.ini", True)
        myIniFile.SaveSetting(sectionName, keyName, keyValue)
    End Sub

    ''' <summary>
    ''' Suspending layout defers MyControl's layout until the whole recursive pass has finished.
    ''' </summary>
    Public Shared Sub SetControlsAppearance(ByVal MyControl As Control)
        MyControl.SuspendLayout()
        SetControlsAppearance1(MyControl)
        MyControl.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Colors myControl itself, then its children. Tag markers match case-insensitively as
    ''' substrings, so one tag can carry both "backcolor=form" and "leavealone".
    ''' </summary>
    Public Shared Sub SetControlsAppearance1(ByVal myControl As Control)
        Dim LinkColor As String = "#688fa4"
        Dim GroupBoxForeColor As String = "#455560"
        Dim ButtonTextColor As String = "#ffffff"
        Dim ButtonBackColor As String = "#72cdf4"
        Dim ButtonBorderColor As String = "#007db1"
        Dim FormBackColor As String = "#e2e2e2"
        Dim TextBackColor As String = "#455560"

        If TypeOf myControl Is Form OrElse TypeOf myControl Is Panel OrElse
        IfNull(myControl.Tag, "").ToString.ToLower.Contains("backcolor=form") Then
            myControl.BackColor = System.Drawing.ColorTranslator.FromHtml(FormBackColor)
        End If

        ' A group box gets the text color, and its direct children are set to black before the
        ' loop below handles them.
        If TypeOf myControl Is GroupBox Then
            Dim GB As GroupBox = myControl
            GB.ForeColor = System.Drawing.ColorTranslator.FromHtml(TextBackColor)
            For Each tmpControl As Control In myControl.Controls
                tmpControl.ForeColor = Color.Black
            Next
        End If

        For Each tmpControl As Control In myControl.Controls
            ' A child tagged leavealone is skipped together with all of its descendants.
            If Not IfNull(tmpControl.Tag, "").ToString.ToLower.Contains("leavealone") Then

                'Necessary hack for gray, shrunk-down buttons
                If IfNull(tmpControl.Tag, "").ToString.ToLower.Contains("backcolor=form") Then
                    tmpControl.BackColor = System.Drawing.ColorTranslator.FromHtml(FormBackColor)
                End If

                ' Link labels get the link color and buttons are left alone; neither is recursed
                ' into. Any other child with children goes through the same rules recursively.
                If TypeOf tmpControl Is LinkLabel Then
                    Dim TmpLinkLabel As LinkLabel = tmpControl
                    TmpLinkLabel.LinkColor = System.Drawing.ColorTranslator.FromHtml(LinkColor)
                ElseIf TypeOf tmpControl Is Button Then
                    'nop
                ElseIf tmpControl.HasChildren Then
                    SetControlsAppearance1(tmpControl)
                End If

            End If
        Next

    End Sub

End Class

''' <summary>
''' One shared set of name and address strings for the whole process, all starting empty, so every
''' reader and writer sees the same values.
''' </summary>
Public Class AddressSnapshot
    Public Shared Name1 As String = ""
    Public Shared Name2 As String = ""
    Public Shared Name1Line2 As String = ""
    Public Shared Name2Line2 As String = ""
    Public Shared Firstname1 As String = ""
    Public Shared FirstName2 As String = ""
    Public Shared LastName1 As String = ""
    Public Shared LastName2 As String = ""
    Public Shared Initial1 As String = ""
    Public Shared Initial2 As String = ""
    Public Shared Address1 As String = ""
    Public Shared Address2 As String = ""
    Public Shared City As String = ""
    Public Shared Province As String = ""
    Public Shared Postal As String = ""
    Public Shared Country As String = ""

    ''' <summary>
    ''' Returns all sixteen fields to the empty state they start in.
    ''' </summary>
    Public Shared Sub Clear()
        Name1 = ""
        Name2 = ""
        Name1Line2 = ""
        Name2Line2 = ""
        Firstname1 = ""
        FirstName2 = ""
        LastName1 = ""
        LastName2 = ""
        Initial1 = ""
        Initial2 = ""
        Address1 = ""
        Address2 = ""
        City = ""
        Province = ""
        Postal = ""
        Country = ""
    End Sub
End Class
#End Region
