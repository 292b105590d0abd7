' Allocates RL relevé serial numbers for one return type and filing media, holding an exclusive
' lock file in the system settings folder while numbers are handed out. A caller first runs
' StartProcessPaper or StartProcessXml, which open the lock and set NextSerial. It then reads
' NextSerialMod7 once per slip and finally calls EndProcess, which stores NextSerial in the system
' settings and releases the lock. StartProcessPaper continues from the highest serial already in
' the slip table. StartProcessXml starts from the number kept in the settings and asks the user
' for one when none is stored.
Imports Common
Imports Common.Globals
Imports Common.Globals2
Imports Common.RatesConstants
Imports DT.DataAccessInterface

Public Class SerialNumbers
    Public Property Aborted As Boolean
    Public Property FirstSerialNumber As Integer
    Private Property IniKeyName As String
    Private Property LockFile As System.IO.FileStream
    Private Property LockFileName As String
    Private Property LowestSerial As Integer
    Public Property NextSerial As Integer
    ''' <summary>
    ''' Each read returns the current serial with a check digit appended, the remainder of division
    ''' by 7, and then advances NextSerial by one, so reading it just to display it uses up a
    ''' number. For NextSerial 100, 100 Mod 7 is 2, so the result is 1002 and NextSerial becomes
    ''' 101.
    ''' </summary>
    Public ReadOnly Property NextSerialMod7 As Integer
        Get
            NextSerialMod7 = NextSerial * 10 + NextSerial Mod 7
            NextSerial += 1
        End Get
    End Property
    Public Property ReturnType As String
    Private ReadOnly Property RLNumber As String
        Get
            ' Drops the leading letter, so R15 gives 15.
            Return ReturnType.Substring(1)
        End Get
    End Property
    Private Property SlipTable As String

    Public Sub New(filingMedia As String, returnType As String)
        ' Debug.Assert checks run only in debug builds. In a release build an unknown type still
        ' constructs, with LowestSerial left at 0.
        Debug.Assert(IsRLReturn(returnType) And IsNumeric(returnType.Substring(1)), "Expected a RL return type")

        Me.ReturnType = returnType
        ' The slip table has the same name as the return type.
        SlipTable = returnType
        ' Paper and electronic filing use separate lock files and settings keys, so each is locked
        ' and numbered on its own. R1 with media X gives the key "RL-1 Electronic Filing", and any
        ' other media gives "RL-1 Paper".
        LockFileName = IIf(filingMedia = "X", "SerialX.lck", "SerialP.lck")
        IniKeyName = "RL-" & RLNumber & IIf(filingMedia = "X", " Electronic Filing", " Paper")

        Select Case returnType
            Case "R1"
                LowestSerial = 94500001
            Case "R2"
                LowestSerial = 92600001
            Case "R3"
                LowestSerial = 62245501
            Case "R8"
                LowestSerial = 1462111
            Case "R15"
                LowestSerial = 60200001
            Case "R16"
                LowestSerial = 1
            Case "R17"
                LowestSerial = 99900001
            Case "R18"
                LowestSerial = 99900001
            Case "R25"
                LowestSerial = 11066001

            Case Else
                Debug.Assert(False, "Unknown return type")
        End Select

    End Sub

    Public Function AskForSerialNumber() As Integer
        ' Loaded first so the prompt can show the current setting.
        FirstSerialNumber = CIntX(IfNull(GetSystemSettingsIniSetting("Serial Numbers", IniKeyName), 0))
        Dim UserString As String =
            CStr(InputBox(String.Format(EF(536, "The starting relevé number for RL-{0} electronic filing is currently set to {1}. If you have received a series of relevé numbers from the MRQ, enter it here:",
            "Le numéro de relevé de départ pour RL-{0} est présentement {1}. Si vous avez reçu une série de numéros de relevés du MRQ, saisissez-le ici :"),
                                    RLNumber, FirstSerialNumber.ToString),
            EF(537, "Enter Starting Relevé Number", "Saisir le numéro de relevé de départ")))
        Dim StartingSerial As Integer = CIntX(UserString)
        ' Only values from 1 to 99999999 are saved and returned. Anything else leaves the setting
        ' unchanged, shows a notice and returns 0.
        If StartingSerial > 0 And StartingSerial <= 99999999 Then
            SaveSystemSettingsIniSetting("Serial Numbers", IniKeyName, StartingSerial)
            Return StartingSerial
        Else
            RemoteClass.ShowMessageBox(
                EF(538, "No change has been made to the starting relevé number. The number can also be set using Setup > Edit Setup Files > System Settings.",
                   "Aucune modification n'a été apportée au numéro de relevé de départ. Le numéro de série peut aussi être réglé à l'aide de Réglages > Modifier les fichiers de paramètres > Paramètres système."),
                 EF(539, "Starting Relevé Number NOT CHANGED", "Le numéro de relevé de départ INCHANGÉ"))
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Writes NextSerial, which NextSerialMod7 advances past each issued number, back as the stored
    ''' starting number. It then closes and deletes the lock file so that others can start. A prior
    ''' successful start call must have opened LockFile.
    ''' </summary>
    Public Sub EndProcess()
        SaveSystemSettingsIniSetting("Serial Numbers", IniKeyName, NextSerial.ToString.Trim())
        Try
            LockFile.Close()
            System.IO.File.Delete(SystemSettingsDir & LockFileName)
        Catch ex As System.IO.IOException
            RemoteClass.ShowMessageBox(
                EF(540, "Unable to clean up temporary lock file", "Impossible de nettoyer le fichier verrouillé temporairement"),
                TextWarning)
        End Try
    End Sub

    Public Function StartProcessPaper() As Boolean
        Try
            ' FileShare.None makes this open fail with IOException while another process holds the
            ' lock. That failure is reported as busy and returns False.
            LockFile = IO.File.Open(SystemSettingsDir & LockFileName, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None)
        Catch ex As IO.IOException
            RemoteClass.ShowMessageBox(EF(542, "Another user is accessing relevé numbers. Try again later.",
                                          "Un autre utilisateur consulte les numéros de relevé. Réessayez plus tard."), "")
            Return False
        End Try
        Dim MaxSerial As Integer = CInt(IfNull(DMax("Serial", SlipTable, "True", "MAINP"), 0))
        ' Stored serials carry the trailing check digit, so it is stripped before comparing: 1002
        ' becomes 100.
        If MaxSerial >= 10 Then
            Dim tmp As String = MaxSerial.ToString
            MaxSerial = tmp.Remove(tmp.Length - 1) 'remove the Mod 7 part
        End If
        ' Numbering starts above both LowestSerial and the highest existing serial. With MaxSerial
        ' 0 and LowestSerial 1, the first number is 2.
        NextSerial = Math.Max(LowestSerial + 1, MaxSerial + 1)
        FirstSerialNumber = NextSerial
        StartProcessPaper = True
    End Function

    Public Function StartProcessXml() As Boolean
        Try
            LockFile = IO.File.Open(SystemSettingsDir & LockFileName, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None)
        Catch ex As IO.IOException
            RemoteClass.ShowMessageBox(EF(543, "Another user is accessing relevé numbers. Try again later.",
                                          "Un autre utilisateur consulte les numéros de relevé. Réessayez plus tard."), "")
            Return False
        End Try
        Dim N As String = GetSystemSettingsIniSetting("Serial Numbers", IniKeyName)
        ' An empty or zero setting makes the user supply a number. If no valid number is given,
        ' the lock is released and the start fails.
        If N = "" Or N = "0" Then
            If AskForSerialNumber() = 0 Then
                EndProcess()
                Return False
            End If
        End If
        ' Reread from the settings so that a number just entered through AskForSerialNumber is
        ' used.
        FirstSerialNumber = CInt(IfZLS(IfNull(GetSystemSettingsIniSetting("Serial Numbers", IniKeyName), 0), CStr(0)))
        NextSerial = FirstSerialNumber
        StartProcessXml = True
    End Function

End Class
