Imports Common.Globals
Imports DT.DataAccessInterface

''' <summary>
''' Results are held in Shared fields, so every caller in the process sees the same cached values.
''' </summary>
Public Class TrustCode
    '-----------------------------------------------------------------------------
    'TTTTTTTTTTTTTTTTTTTTTTTRRRRRRRRRRRRRRRRR   UUUUUUUU     UUUUUUUUSSSSSSSSSSSSSSSSS   TTTTTTTTTTTTTTTTTTTTTTT
    'T:::::::::::::::::::::TR::::::::::::::::R  U::::::U     U::::::US:::::::::::::::::S  T:::::::::::::::::::::T
    'T:::::::::::::::::::::TR::::::RRRRRR:::::R U::::::U     U::::::US:::::SSSSSS::::::S  T:::::::::::::::::::::T
    'T:::::TT:::::::TT:::::TRR:::::R     R:::::RUU:::::U     U:::::UUS:::::S     SSSSSSST:::::TT:::::::TT:::::T
    'TTTTTT  T:::::T  TTTTTT  R::::R     R:::::R U:::::U     U:::::U S:::::S            TTTTTT  T:::::T  TTTTTT
    '        T:::::T          R::::R     R:::::R U:::::D     D:::::U S:::::S                    T:::::T        
    '        T:::::T          R::::RRRRRR:::::R  U:::::D     D:::::U  S::::SSSS                 T:::::T        
    '        T:::::T          R:::::::::::::RR   U:::::D     D:::::U   SS::::::SSSSS            T:::::T        
    '        T:::::T          R::::RRRRRR:::::R  U:::::D     D:::::U     SSS::::::::SS          T:::::T        
    '        T:::::T          R::::R     R:::::R U:::::D     D:::::U        SSSSSS::::S         T:::::T        
    '        T:::::T          R::::R     R:::::R U:::::D     D:::::U             S:::::S        T:::::T        
    '        T:::::T          R::::R     R:::::R U::::::U   U::::::U             S:::::S        T:::::T        
    '      TT:::::::TT      RR:::::R     R:::::R U:::::::UUU:::::::U SSSSSSS     S:::::S      TT:::::::TT      
    '      T:::::::::T      R::::::R     R:::::R  UU:::::::::::::UU  S::::::SSSSSS:::::S      T:::::::::T      
    '      T:::::::::T      R::::::R     R:::::R    UU:::::::::UU    S:::::::::::::::SS       T:::::::::T      
    '      TTTTTTTTTTT      RRRRRRRR     RRRRRRR      UUUUUUUUU       SSSSSSSSSSSSSSS         TTTTTTTTTTT      
    '-----------------------------------------------------------------------------
    Public Shared TrustTaxReturn As TrustPackage = Nothing
    ''' <summary>
    ''' Three-state cache: "X" means not yet checked, "Y" means the table was found, "N" means it
    ''' was not. Any other value makes the check return False without consulting the data file.
    ''' </summary>
    Private Shared IsT3Activated As String = "X"
    Private Shared IsR16Activated As String = "X"

    ''' <summary>
    ''' Call this whenever CurrentDataFile changes. The cached answers are not tied to a particular
    ''' file, so without a reset the previous file's result keeps being returned.
    ''' </summary>
    Public Shared Sub clearIsActiveFlags()
        IsT3Activated = "X"
        IsR16Activated = "X"
    End Sub

    Public Shared Function isT3Active() As Boolean
        If IsT3Activated = "X" Then
            ' The lookup runs only while the flag is "X", so the data file is queried at most once
            ' between resets.
            If DoesTableExist2("T3SUM", CurrentDataFile, DTMainP) Then
                IsT3Activated = "Y"
            Else
                IsT3Activated = "N"
            End If
        End If

        If IsT3Activated = "Y" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function isR16Active() As Boolean
        If IsR16Activated = "X" Then
            If DoesTableExist2("R16SUM", CurrentDataFile, DTMainP) Then
                IsR16Activated = "Y"
            Else
                IsR16Activated = "N"
            End If
        End If

        If IsR16Activated = "Y" Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
