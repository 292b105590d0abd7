' Lets a user in programmer's mode line up highlighted fields on a data-entry screen and save
' their new positions. A timer tick reads ProgrammersModeVariables.CurrentActionOnSelected. A
' field counts as highlighted when its back colour equals selectedColour. The action either
' restores original colours or moves every highlighted field to the right or left edge of the
' first highlighted one. Each moved field goes through SavePropertiesOnSelectedControls to the
' deelements table and its cached row, and goes back to its old position if that save throws.
#Region "Imports"

Imports SYRIVO
Imports DT
Imports ControlLibrary
Imports Common
Imports Common.CommonSpace

#End Region

Partial Public Class DataEntryDriver

    ''' <summary>
    ''' Late-bound object whose registeredcontrollist supplies the ControlInfoElement entries
    ''' scanned on every tick; its members are reached only through late binding.
    ''' </summary>
    Private DEClass As Object

#Region "Timer and events"

    ''' <summary>
    ''' The timer is switched off for the whole pass and back on at the end, so the next check of
    ''' the pending action starts only after this one, including its database writes, has finished.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr.Tick
        Dim tmr As Timer = CType(sender, Timer)
        tmr.Enabled = False
        If ProgrammersModeVariables.CurrentActionOnSelected = "Clear" Then
            For Each cie As ControlInfoElement In DEClass.registeredcontrollist
                Try
                    If CType(cie.Control.backcolor, Color) = ProgrammersModeVariables.selectedColour Then
                        ' Fields whose original colour is Azure keep the highlight colour; every
                        ' other highlighted field gets its original colour back.
                        If CType(cie.Control.origBackColor, Color) <> Color.Azure Then
                            cie.Control.backcolor = cie.Control.origBackColor
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            ProgrammersModeVariables.CurrentActionOnSelected = "" ''Reset since we did all the clearing
        End If

        If ProgrammersModeVariables.CurrentActionOnSelected = "AR" Then
            '' Get the right edge of the first selected control
            Dim MaxLeftPosition As Short = 0
            For Each cie As ControlInfoElement In DEClass.registeredcontrollist
                Try
                    If CType(cie.Control.backcolor, Color) = ProgrammersModeVariables.selectedColour Then
                        ' The first highlighted field in list order sets the target. For example,
                        ' left 100 and width 50 give 150, so a later highlighted field of width 80
                        ' gets left 70 and its right edge also lands on 150.
                        MaxLeftPosition = cie.Control.left + cie.Control.width
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            Next
            ' Zero stands for no highlighted field found, so a first field whose right edge sits
            ' exactly at 0 also leaves everything unmoved.
            If MaxLeftPosition <> 0 Then
                For Each cie As ControlInfoElement In DEClass.registeredcontrollist
                    Try
                        If CType(cie.Control.backcolor, Color) = ProgrammersModeVariables.selectedColour Then
                            ' The cast is made before the field moves, so a highlighted control
                            ' that is not a DynamicTextBox throws here and is skipped by the outer
                            ' Catch with its position untouched.
                            Dim elementCode As String = CType(cie.Control, DynamicTextBox).FromElementCode
                            ' The old position is kept so the rethrow path below can restore it
                            ' and screen and database stay in step.
                            Dim previousLeft As Object = cie.Control.left
                            cie.Control.left = MaxLeftPosition - cie.Control.width
                            ' If the save throws, the field goes back to where it was, and the outer
                            ' Catch moves on to the next field.
                            Try
                                SavePropertiesOnSelectedControls(elementCode, cie.Control, cie)
                            Catch
                                cie.Control.left = previousLeft
                                Throw
                            End Try
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If
            ProgrammersModeVariables.CurrentActionOnSelected = "" ''Reset since the alignment is done
        End If

        If ProgrammersModeVariables.CurrentActionOnSelected = "AL" Then
            '' Get the left edge of the first selected control
            Dim MinLeftPosition As Short = Short.MinValue
            For Each cie As ControlInfoElement In DEClass.registeredcontrollist
                Try
                    If CType(cie.Control.backcolor, Color) = ProgrammersModeVariables.selectedColour Then
                        ' The left edge of the first highlighted field in list order becomes the
                        ' shared left edge, and width plays no part.
                        MinLeftPosition = cie.Control.left
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            Next
            ' Short.MinValue is taken as no highlighted field found, so nothing is moved.
            If MinLeftPosition <> Short.MinValue Then
                For Each cie As ControlInfoElement In DEClass.registeredcontrollist
                    Try
                        If CType(cie.Control.backcolor, Color) = ProgrammersModeVariables.selectedColour Then
                            Dim elementCode As String = CType(cie.Control, DynamicTextBox).FromElementCode
                            Dim previousLeft As Object = cie.Control.left
                            cie.Control.left = MinLeftPosition
                            Try
                                SavePropertiesOnSelectedControls(elementCode, cie.Control, cie)
                            Catch
                                ' Restores the field, then rethrows so the outer Catch simply
                                ' moves on to the next field.
                                cie.Control.left = previousLeft
                                Throw
                            End Try
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If
            ProgrammersModeVariables.CurrentActionOnSelected = "" ''Reset since the alignment is done
        End If
        tmr.Enabled = True
    End Sub

    Private WithEvents tmr As Timer

    Private Sub SavePropertiesOnSelectedControls(ByVal fromElementCode As String, ByVal CTRL As Object, ByVal cie As ControlInfoElement)
        ' Only codes "C" and "H" are saved; for any other code the field stays at its new position
        ' on screen but nothing is written.
        Select Case fromElementCode
            Case "C" '' Chequebox tandem
                Dim delemr As Object = cie.Deline
                ' The table row is updated first, so if ExecuteUpdate throws, the cached row stays
                ' unchanged and the caller puts the control back. The control's top is stored in
                ' bandnumber.
                DataAccessInterface.DTMetadataD.ExecuteUpdate("update deelements set " & _
                    "[l3] = " & CTRL.Left.ToString & _
                    ",[bandnumber] = " & CTRL.top.ToString & _
                    " where [deelements_id] = " & cie.Id.ToString, 0)
                ' Copies the same values into the cached row so later reads of cie.Deline match
                ' what was just written.
                delemr.l3 = CTRL.Left
                delemr.bandnumber = CTRL.top
            Case "H" '' UFCB - Half Sheet (non-tandem)
                Dim delemr As Object = cie.Deline
                DataAccessInterface.DTMetadataD.ExecuteUpdate("update deelements set " & _
                    "[l1] = " & CTRL.Left.ToString & _
                    ",[bandnumber] = " & CTRL.top.ToString & _
                    " where [deelements_id] = " & cie.Id.ToString, 0)
                delemr.l1 = CTRL.Left
                delemr.bandnumber = CTRL.top
        End Select
    End Sub
#End Region

#Region "structures"

    ''' <summary>
    ''' Groups the four objects that describe one displayed data-entry screen so they can be passed
    ''' around as a single value; as a structure it is copied on assignment.
    ''' </summary>
    Public Structure DataEntryScreenInformation
        Private m_TaxSlipClass As Object
        Private m_DataEntryScreen As DataEntryScreen
        Private m_DataEntryVBForm As Form
        Private m_DataEntryVBParentContainer As Form

        ''' <summary>
        ''' Assigns through the properties rather than the backing fields, so any logic later added
        ''' to the setters also runs at construction.
        ''' </summary>
        Public Sub New(ByVal taxSlipClass_ As Object, ByVal dataEntryVBForm_ As Form, ByVal dataEntryVBParentContainer_ As Form, ByVal dataEntryScreen_ As DataEntryScreen)
            TaxSlipClass = taxSlipClass_
            DataEntryVBForm = dataEntryVBForm_
            DataEntryVBParentContainer = dataEntryVBParentContainer_
            Me.DataEntryScreen = dataEntryScreen_
        End Sub

        ''' <summary>
        ''' The T4NTCL, T5NTCL, ... class
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TaxSlipClass() As Object
            Get
                Return m_TaxSlipClass
            End Get
            Set(ByVal value As Object)
                m_TaxSlipClass = value
            End Set
        End Property


        ''' <summary>
        ''' The DataEntryScreen from which the call was made
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DataEntryScreen() As DataEntryScreen
            Get
                Return m_DataEntryScreen
            End Get
            Set(ByVal value As DataEntryScreen)
                m_DataEntryScreen = value
            End Set
        End Property

        ''' <summary>
        ''' The DataEntryForm that is being displayed. It is a vb form
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DataEntryVBForm() As Form
            Get
                Return m_DataEntryVBForm
            End Get
            Set(ByVal value As Form)
                m_DataEntryVBForm = value
            End Set
        End Property


        ''' <summary>
        ''' The parent container of the DataEntryForm that is being
        ''' displayed. It is a VB form
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DataEntryVBParentContainer() As Form
            Get
                Return m_DataEntryVBParentContainer
            End Get
            Set(ByVal value As Form)
                m_DataEntryVBParentContainer = value
            End Set
        End Property

    End Structure

    ''' <summary>
    ''' Parameterless signature for handlers that ask for the data-entry console to be opened.
    ''' </summary>
    Public Delegate Sub RequestOpenDataEntryConsoleEventHandler()

#End Region

End Class
