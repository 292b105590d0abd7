#Region "Replace the name ""Globals3.vb"" immediately ""Public Shared"""

Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Reflection
Imports Microsoft.VisualBasic
Imports System.IO
Imports Common.CommonSpace
Imports System.Resources


'The code in this module is used by the GUI part of T4.
'This file includes code which is shared by the client and the server application.  
'In the Common project, the code is added as a link to the Common assembly so only 
'one copy of the code is maintained.

Public Class Globals3

    Public Shared IconSize As String   'is set in CompanyLoginForm

    Public Enum ActionType
        None
        Editing
        AboutToDelete
        JustAdded
    End Enum

    Public Shared enableT3Testing As Boolean = True
    Public Shared DowngradeAttemptDetected As Boolean = False

    Structure SlipList       ' structure to be used for Slip List 
        Dim Name As String
        Dim SlipId As Double
        Dim Counter As Double

        Sub New(_Name As String, _Slipid As Double)
            Name = _Name
            SlipId = _Slipid
            Counter = 0
        End Sub


        Public Overrides Function ToString() As String
            If Counter = 0 Then
                Return Name
            Else
                ' Counter is right-aligned in five places and is not cut when longer, so 12 gives
                ' "   12: Name". A zero counter shows the name alone.
                Dim tmp = Counter.ToString.PadLeft(5, " ")
                Return tmp & ": " & Name
            End If
        End Function

    End Structure

End Class
#End Region
