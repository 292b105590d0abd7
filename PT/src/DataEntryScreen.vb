' Keeps the state of a paged data-entry screen and switches which page is visible. Each page is a
' Panel on VBForm named BF_MASTER plus the page number, and it holds DataEntryPanel children named
' BF_1 plus a panel number. GoToPage shows the requested page and hides the other plain Panels
' except BF_MASTERPL. Before recording the new page on DEClass, it calls MoveAllFloatersUp to move
' floating controls from the page being left onto the new one. The constructor gives DEClass the
' two empty registered control lists that both floater passes scan.
Imports Common.CommonSpace
Imports System.Data.SqlClient
Imports System.Graphics
Imports System.Windows.Forms
Imports ControlLibrary
Imports PT.PT_CommonSpace

Partial Public Class DataEntryScreen

    Private m_Guid As String
    Private m_TableName As String
    Private m_PageNumber As Integer = 1
    Private m_NavigationEventsOn As Boolean
    Private m_ActivationCounter As Integer
    Private m_PickListPanel As Panel
    Private m_MasterPanels As ArrayList
    Private m_VBForm As Form
    Private m_VBParentForm As Form
    Private m_Divider As Label
    Private m_PickListControl As SlipPicklist
    Private MasterPanel As Panel
    Dim objToResize As Object
    Dim objToResizeTo As Object
    Public SilentDelete As Boolean

    Public Property Divider() As Label
        Get
            Return m_Divider
        End Get
        Set(ByVal value As label)
            m_Divider = value
        End Set
    End Property


    Public Property MasterPanels() As ArrayList
        Get
            Return m_MasterPanels
        End Get
        Set(ByVal value As ArrayList)
            m_MasterPanels = value
        End Set
    End Property


    Public Property PickListPanel() As Panel
        Get
            Return m_PickListPanel
        End Get
        Set(ByVal value As Panel)
            m_PickListPanel = value
        End Set
    End Property

    Public Property PickListControl() As ControlLibrary.SlipPickList
        Get
            Return m_PickListControl
        End Get
        Set(ByVal value As SlipPicklist)
            m_PickListControl = value
        End Set
    End Property


    Public Property VBParentForm() As Form
        Get
            Return m_VBParentForm
        End Get
        Set(ByVal value As Form)
            m_VBParentForm = value
        End Set
    End Property

    Public Property VBForm() As Form
        Get
            Return m_VBForm
        End Get
        Set(ByVal value As Form)
            m_VBForm = value
        End Set
    End Property

    Public Property Guid() As String
        Get
            Return m_Guid
        End Get
        Set(ByVal value As String)
            m_Guid = value
        End Set
    End Property


    Public Property TableName() As String
        Get
            Return m_TableName
        End Get
        Set(ByVal value As String)
            m_TableName = value
        End Set
    End Property


    Public Property ActivationCounter() As Integer
        Get
            Return m_ActivationCounter
        End Get
        Set(ByVal value As Integer)
            m_ActivationCounter = value
        End Set
    End Property

    Public Property PageNumber() As Integer
        Get
            Return m_PageNumber
        End Get
        Set(ByVal value As Integer)
            m_PageNumber = value
        End Set
    End Property


    Public Property NavigationEventsOn() As Boolean
        Get
            Return m_NavigationEventsOn
        End Get
        Set(ByVal value As Boolean)
            m_NavigationEventsOn = value
        End Set
    End Property

    ''' <summary>
    ''' The object is late-bound, so both list members are set through runtime member lookup. Any
    ''' earlier contents are replaced with empty lists before the object is stored as DEClass.
    ''' </summary>
    Sub New(ByVal objFormType As Object)
        objFormType.RegisteredControlList = New ArrayList
        objFormType.registeredcontrollist2 = New ArrayList
        DEClass = objFormType
    End Sub


    ''' <summary>
    ''' Teardown here consists only of the deactivate handler's work, called with Nothing as both
    ''' sender and event arguments.
    ''' </summary>
    Sub Dispose()
        Form_Deactivate(Nothing, Nothing)
    End Sub

    Public Sub MoveAllFloatersUp(ByVal fromPageNumber As Integer, ByVal toPageNumber As Integer)
        ' A same-page call is treated as coming from page 1. For example, GoToPage(3) while on
        ' page 3 calls this with 3 and 3, so floaters still on page 1 that float to page 3 are
        ' pulled onto it.
        If fromPageNumber = toPageNumber Then fromPageNumber = 1
        If 1 = 1 Then
            ' Matching floaters are gathered first because the second loop removes and re-adds
            ' them in the registered list, which cannot be changed while it is being enumerated.
            Dim ControlsToMove As New ArrayList
            For Each floater As ControlInfoElement In DEClass.registeredcontrollist
                ' Spaces are stripped, a leading comma is added, and ",N," is searched for, so a
                ' page matches only when a comma follows it. For example, "2, 3," becomes ",2,3,"
                ' and matches page 3. "A" matches every page.
                If ("," + floater.FloatToPages.Replace(" ", "")).Contains("," + toPageNumber.ToString() + ",") Or _
                floater.FloatToPages = "A" Then
                    If floater.PageNumber = fromPageNumber Then
                        ControlsToMove.Add(floater)
                    End If
                End If
            Next

            For Each floater As ControlInfoElement In ControlsToMove
                Dim fromPanel As DataEntryPanel = Nothing
                Dim toPanel As DataEntryPanel = Nothing
                ' Only controls whose runtime type is exactly Panel count as page containers, and
                ' page n's container is named BF_MASTERn (case-insensitive). Inside it, the panel
                ' is the DataEntryPanel named BF_1 followed by the panel number, compared
                ' case-sensitively, so panel number 2 gives BF_12.
                For Each k As Object In VBForm.Controls
                    If k.GetType().ToString.ToUpper = "System.Windows.Forms.Panel".ToUpper Then
                        If k.Name.ToUpper() = "BF_MASTER" & fromPageNumber Then
                            For Each m As Object In k.Controls
                                If m.GetType().ToString.ToUpper = "ControlLibrary.DataEntryPanel".ToUpper Then
                                    If m.Name = "BF_1" & floater.PanelNumber.ToString().Trim() Then
                                        fromPanel = m
                                    End If
                                End If
                            Next
                        End If
                        If k.Name.ToUpper() = "BF_MASTER" & toPageNumber Then
                            For Each m As Object In k.Controls
                                If m.GetType().ToString.ToUpper = "ControlLibrary.DataEntryPanel".ToUpper Then
                                    If m.Name = "BF_1" & floater.PanelNumber.ToString().Trim() Then
                                        toPanel = m
                                    End If
                                End If
                            Next
                        End If
                    End If
                    ' Scanning stops once both panels are found. If either is never found, the
                    ' floater keeps its page and parent.
                    If fromPanel IsNot Nothing And toPanel IsNot Nothing Then
                        Exit For
                    End If
                Next
                If fromPanel IsNot Nothing And toPanel IsNot Nothing Then
                    ' Removing and re-adding leaves the updated floater at the end of the list.
                    DEClass.registeredcontrollist.remove(floater)
                    floater.pagenumber = toPageNumber
                    DEClass.registeredcontrollist.add(floater)
                    fromPanel.Controls.Remove(floater.Control)
                    ' The same control instance is reparented, so it keeps its state and appears
                    ' in the same-numbered panel on the destination page.
                    toPanel.Controls.Add(floater.Control)
                    If floater.Control.GetType.ToString().ToUpper = "System.Windows.Forms.Label".ToUpper Then
                        ' Labels are raised to the top of the z-order so the destination panel's
                        ' existing controls do not cover them.
                        floater.Control.BringToFront()
                    End If
                End If
            Next
        End If

        ' Runs the same pass over the second registered list, with identical matching and moving
        ' rules.
        If 1 = 1 Then
            Dim ControlsToMove As New ArrayList
            For Each floater As ControlInfoElement In DEClass.registeredcontrollist2
                If ("," + floater.FloatToPages.Replace(" ", "")).Contains("," + toPageNumber.ToString() + ",") Or _
                 floater.FloatToPages = "A" Then
                    If floater.PageNumber = fromPageNumber Then
                        ControlsToMove.Add(floater)
                    End If
                End If
            Next

            For Each floater As ControlInfoElement In ControlsToMove
                Dim fromPanel As DataEntryPanel = Nothing
                Dim toPanel As DataEntryPanel = Nothing
                For Each k As Object In VBForm.Controls
                    If k.GetType().ToString.ToUpper = "System.Windows.Forms.Panel".ToUpper Then
                        If k.Name.ToUpper() = "BF_MASTER" & fromPageNumber Then
                            For Each m As Object In k.Controls
                                If m.GetType().ToString.ToUpper = "ControlLibrary.DataEntryPanel".ToUpper Then
                                    If m.Name = "BF_1" & floater.PanelNumber.ToString().Trim() Then
                                        fromPanel = m
                                    End If
                                End If
                            Next
                        End If
                        If k.Name.ToUpper() = "BF_MASTER" & toPageNumber Then
                            For Each m As Object In k.Controls
                                If m.GetType().ToString.ToUpper = "ControlLibrary.DataEntryPanel".ToUpper Then
                                    If m.Name = "BF_1" & floater.PanelNumber.ToString().Trim() Then
                                        toPanel = m
                                    End If
                                End If
                            Next
                        End If
                    End If
                    If fromPanel IsNot Nothing And toPanel IsNot Nothing Then
                        Exit For
                    End If
                Next
                If fromPanel IsNot Nothing And toPanel IsNot Nothing Then
                    DEClass.registeredcontrollist2.remove(floater)
                    floater.pagenumber = toPageNumber
                    DEClass.registeredcontrollist2.add(floater)
                    fromPanel.Controls.Remove(floater.Control)
                    toPanel.Controls.Add(floater.Control)
                    If floater.Control.GetType.ToString().ToUpper = "System.Windows.Forms.Label".ToUpper Then
                        floater.Control.BringToFront()
                    End If
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' focusType is passed unchanged to SetFocusOnAppropriateControl once the target page is shown.
    ''' </summary>
    Public Sub GoToPage(ByVal pageNumber As Integer, Optional ByVal focusType As String = "FORM")
        If VBForm Is Nothing Then
            'NOTHING TO BE DONE;THE FORM IS ALREADY GONE
        Else
            Dim lst As New ArrayList
            Dim selfdeclass As Object
            ' Only top-level controls whose runtime type is exactly Panel are shown or hidden
            ' here.
            For Each k As Object In VBForm.Controls
                If k.GetType().ToString.ToUpper = "System.Windows.Forms.Panel".ToUpper Then
                    If k.Name.ToUpper = "BF_MASTER" & pageNumber Then
                        k.Visible = True
                        selfdeclass = DEClass
                        ' This call must come before the next line, because it reads the page
                        ' being left from DEClass before that value is overwritten.
                        MoveAllFloatersUp(selfdeclass.pagenumber, pageNumber)
                        selfdeclass.pagenumber = pageNumber
                        Me.SetFocusOnAppropriateControl(focusType)
                    ElseIf k.name.ToString.ToUpper = "BF_MASTERPL" Then
                        'NOTHING
                    Else
                        ' Every other plain Panel is queued for hiding, while BF_MASTERPL keeps
                        ' whatever visibility it already has.
                        lst.Add(k)
                    End If
                End If
            Next

            ' Hiding happens only after the target page has been shown and its floaters moved. If
            ' no panel matches pageNumber, every page panel ends up hidden.
            For Each h In lst
                h.visible = False
            Next
        End If
    End Sub

End Class
