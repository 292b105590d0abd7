' Supports programmer's mode on data-entry screens. It finds the screen record that owns a control
' by walking up from the control to its DataEntryPanel, then the Panel, then the Form, and
' matching that form in DECollection. It then saves edits to the deelements metadata table: tab
' order, label titles and box numbers. It also resizes label text boxes to fit their text and
' moves other controls registered under the same id. GetDEClass is the common first step, and
' SaveLabel and ShiftOtherControls store its result in the shared DEClass field. Tab ordering
' depends on NextTabCounter, where -1 means no control has been numbered yet.
Imports DT
Imports Common.CommonSpace
Imports PT.PT_Common.PT_Common
Imports ControlLibrary
Imports System.Drawing.Graphics

Partial Public Class DataEntryDriver


#Region "utility routines"
    ''' <summary>
    ''' In programmer's mode, each click gives the clicked control the next tab index and saves it
    ''' to that control's deelements row. A control hosted inside a TabButton is matched through its
    ''' parent button.
    ''' </summary>
    Private Sub ProgrammersMode_SetTab(ByVal sender As Object, e As EventArgs)
        Dim theButton = sender
        If TypeOf sender.parent Is ControlLibrary.TabButton Then
            theButton = sender.parent
        End If
        ' sender is passed as is, because GetDEClass does its own climb to the TabButton.
        Dim theClass = GetDEClass(sender)
        If theClass Is Nothing Then
            Return
        End If

        If Not theClass.ProgrammersMode Then
            Return
        End If
        Dim theControl As ControlInfoElement
        For Each theControl In theClass.registeredcontrollist
            If theControl.Control Is theButton Then

                ' The first numbered control seeds the counter with its current index. For
                ' example, with the counter at -1 and a clicked tabindex of 5, the value 5 is
                ' saved and the counter becomes 6, so the next click gets 6.
                If theClass.NextTabCounter = -1 Then
                    theClass.NextTabCounter = sender.tabindex
                End If
                DT.DataAccessInterface.CreateMetadataDConnection(theClass.tablename.toupper, DT.DataAccess.ConnectionStateType.Automatic)
                DT.DataAccessInterface.OpenMetadataDConnection()
                DT.DataAccessInterface.DTMetadataD.ExecuteUpdate("update deelements set [tabindex] = " & theClass.NextTabCounter.ToString & " where [deelements_id] = " & theControl.id.ToString, 0)
                sender.tabindex = theClass.NextTabCounter
                sender.backcolor = Color.LightBlue
                ' Only some senders have a thebutton member; the late-bound access throws for the
                ' others, and that error is ignored.
                Try
                    sender.thebutton.backcolor = Color.LightBlue
                Catch ex As Exception

                End Try

                theClass.NextTabCounter += 1
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Expects sender to sit directly in a DataEntryPanel, inside a Panel, on the form; any other
    ''' nesting makes the assignments fail, and nothing here catches that. Returns Nothing when no
    ''' entry matches the form.
    ''' </summary>
    Private Function GetDEScreen(ByVal sender) As Object
        Dim theScreen As DataEntryScreen
        Dim w As DataEntryScreenInformation
        Dim mpanel As ControlLibrary.DataEntryPanel = sender.parent
        Dim tpanel As Panel = mpanel.Parent
        Dim mform As Form = tpanel.Parent
        theScreen = Nothing
        w = Nothing
        For Each w In DECollection
            If w.DataEntryVBForm Is mform Then
                theScreen = w.DataEntryScreen
                Exit For
            End If
        Next
        Return theScreen
    End Function
    ''' <summary>
    ''' Returns Nothing when no form matches or when anything fails, because every exception is
    ''' swallowed.
    ''' </summary>
    Private Function GetDEClass(ByVal sender) As Object
        Dim w As DataEntryScreenInformation
        GetDEClass = Nothing
        Try
            If TypeOf sender.parent Is ControlLibrary.TabButton Then
                sender = sender.parent
            Else
            End If
            ' A PictureBox inside a panel named "EXTRA" climbs one more level, so the panel walk
            ' starts from that panel.
            If TypeOf sender Is PictureBox Then
                If sender.parent.name = "EXTRA" Then
                    sender = sender.parent
                End If
            End If
            Dim mpanel As ControlLibrary.DataEntryPanel = sender.parent
            Dim tpanel As Panel = mpanel.Parent
            Dim mform As Form = tpanel.Parent
            w = Nothing
            For Each w In DECollection

                If w.DataEntryVBForm Is mform Then
                    Return w.TaxSlipClass
                End If
            Next
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' sender here is a TaxSlipClass object, not a control; only the first form whose entry matches
    ''' is closed.
    ''' </summary>
    Private Sub ForceClose(ByVal sender)
        Dim w As DataEntryScreenInformation
        w = Nothing
        For Each w In DECollection
            If w.TaxSlipClass Is sender Then
                w.DataEntryVBForm.Close()
                Exit For
            End If
        Next
    End Sub
#End Region


    ''' <summary>
    ''' Sets the width to the measured text width plus 6 pixels; for example, text measuring 80
    ''' pixels gives a width of 86.
    ''' </summary>
    Private Sub setlabellength(sender As Object, e As EventArgs)
        Dim g As Graphics
        Dim textSize As Size
        Dim theWidth As Integer
        Dim this As DynamicTextBox = sender
        g = this.CreateGraphics
        g.Dispose()
        g = this.CreateGraphics
        textSize = g.MeasureString(this.Text, this.Font).ToSize
        g.Dispose()
        theWidth = textSize.Width
        this.Width = theWidth + 6
        g = Nothing
    End Sub
    ''' <summary>
    ''' Runs as a CancelEventArgs handler and writes the control's text to its metadata row. The
    ''' title column is titlelabel_E when fullprogrammersmodelanguage is "E" and titlelabel_F
    ''' otherwise, and single quotes are doubled for the SQL literal.
    ''' </summary>
    Private Sub SaveLabel(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim theControl As ControlInfoElement
        DEClass = GetDEClass(sender)
        If DEClass.registeredcontrollist Is Nothing Then
            Return
        End If
        Dim donealready As Boolean = False
        For Each theControl In DEClass.registeredcontrollist
            If theControl.Control Is sender Then
                Dim s As String
                DT.DataAccessInterface.CreateMetadataDConnection(DEClass.tablename.toupper, DT.DataAccess.ConnectionStateType.Automatic)
                ' Names not listed fall through, so their text is not saved.
                Select Case sender.name.ToString.ToUpper
                    Case "A_L1_TITLELABEL", "B_L1_TITLELABEL", "H_L1_TITLELABEL"
                        If DEClass.fullprogrammersmodelanguage = "E" Then
                            s = "update deelements set [titlelabel_E] = '" & sender.text.Replace("'", "''") & "'  where deelements_id = " & theControl.id.ToString
                            DT.DataAccessInterface.DTMetadataD.ExecuteUpdate(s, 0)
                        Else
                            s = "update deelements set [titlelabel_F] = '" & sender.text.Replace("'", "''") & "'  where deelements_id = " & theControl.id.ToString
                            DT.DataAccessInterface.DTMetadataD.ExecuteUpdate(s, 0)
                        End If
                        donealready = True
                        Exit For
                    ' The name is matched with this spelling.
                    Case "O_L1_TITLELABLE"
                        Dim tot As String = sender.text.Replace("'", "''")
                        ' Line breaks are stored as the marker <CR>; for example, "A" CRLF "B" is
                        ' saved as "A<CR>B".
                        tot = sender.text.Replace(ControlChars.CrLf, "<CR>")

                        If DEClass.fullprogrammersmodelanguage = "E" Then
                            s = "update deelements set [titlelabel_E] = '" & tot.Replace("'", "''") & "'  where deelements_id = " & theControl.id.ToString
                            DT.DataAccessInterface.DTMetadataD.ExecuteUpdate(s, 0)
                        Else
                            s = "update deelements set [titlelabel_F] = '" & tot.Replace("'", "''") & "'  where deelements_id = " & theControl.id.ToString
                            DT.DataAccessInterface.DTMetadataD.ExecuteUpdate(s, 0)
                        End If
                        donealready = True
                        Exit For
                    Case "A_L2_BOXNUMBER"
                        Dim s1 As String
                        s1 = "update deelements set [BOXNUMBER] = '" & sender.text.Replace("'", "''") & "'  where deelements_id = " & theControl.id.ToString
                        DT.DataAccessInterface.DTMetadataD.ExecuteUpdate(s1, 0)
                        donealready = True
                        Exit For
                    Case Else
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the registered entry for sender and then applies the move to every other entry with
    ''' the same Id. TOP sets an absolute position, while LEFT adds theValue; for example, theValue
    ''' 10 moves a left of 100 to 110.
    ''' </summary>
    Private Sub ShiftOtherControls(ByVal sender As Object, ByVal theProperty As String, ByVal theValue As Integer, Optional ByVal newband As Integer = -1)
        Dim theControl As ControlInfoElement


        Dim foundit As Boolean = False
        Dim theControlFromX As New ControlInfoElement
        DEClass = GetDEClass(sender)
        For Each theControl In DEClass.registeredcontrollist
            If theControl.Control Is sender Then
                If theControl.ControlType = "DYNTXT" And theProperty = "LEFT" Then
                    ' A DYNTXT control marked FakedForProgrammer never propagates a LEFT shift.
                    If sender.FakedForProgrammer Then
                        Exit Sub
                    End If
                End If
                foundit = True
                Exit For
            End If
        Next
        Dim i As Integer
        ' When sender is not registered, nothing moves.
        If foundit Then
            i = -1
            For Each theControlFromX In DEClass.registeredcontrollist
                ' i follows the loop position, so item(i) addresses the same entry as
                ' theControlFromX.
                i += 1
                If theControlFromX.Id = theControl.Id Then
                    If Not theControlFromX.Control Is sender Then


                        ' The band number changes only when newband is given; -1 means keep the
                        ' current band.
                        If Not newband = -1 Then
                            DEClass.registeredcontrollist.item(i).setBandNumberFromInside(newband)
                        End If
                        Select Case theProperty
                            Case "TOP"
                                theControlFromX.Control.top = theValue
                            Case "LEFT"
                                theControlFromX.Control.left = theControlFromX.Control.left + theValue
                        End Select
                    End If
                End If
            Next
        End If
    End Sub

End Class
