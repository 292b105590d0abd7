''' <summary>
''' Records the line ranges of sections from a tax-slip translation pass as rows in the
''' TranslateError table, using shared state, so only one pass can be tracked at a time. Init must
''' run first: it takes the XML file lock, resets the counters and fields, and empties
''' TranslateError. Callers then call StartSection with a section's details and IncrementLineCounter
''' as lines advance. EndSection then closes the range and inserts one row through WriteLine.
''' </summary>
Public Class XMLSlipLine

    ''' <summary>
    ''' Init sets this to 1, and only IncrementLineCounter advances it afterwards.
    ''' </summary>
    Public Shared LineCounter As Integer

    Public Shared SectionStartLine As Integer
    Public Shared SectionEndLine As Integer

    Public Shared CompanyName As String
    Public Shared CompanyNumber As String
    Public Shared SectionType As String
    Public Shared SlipName As String
    Public Shared OtherInfo As String

    Public Shared SlipID As Long
    Public Shared OtherID As Long

    Public Shared Function Init() As Boolean

        ' If the lock is not obtained, this returns False before any field is reset or any table
        ' row is deleted.
        If Not Common.FileLocking.LockFileForXML() Then
            Return False
        End If

        XMLSlipLine.LineCounter = 1
        XMLSlipLine.SectionStartLine = 0
        XMLSlipLine.SectionEndLine = 0

        XMLSlipLine.CompanyName = ""
        XMLSlipLine.CompanyNumber = ""
        XMLSlipLine.SectionType = ""
        XMLSlipLine.SlipName = ""
        XMLSlipLine.OtherInfo = ""
        XMLSlipLine.SlipID = 0
        XMLSlipLine.OtherID = 0

        DT.DataAccessInterface.CloseAllConnections(False)
        DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Normal)
        DT.DataAccessInterface.CreateTaxslipConnectionP("")

        DT.DataAccessInterface.DTMainP.ExecuteSQL("Delete from TranslateError", False)

        DT.DataAccessInterface.CloseTaxslipConnectionP()

        Return True

    End Function

    Public Shared Sub StartSection(ByVal companyName_ As String, ByVal companyNumber_ As String, ByVal slipName_ As String, _
                                   ByVal sectionType_ As String, ByVal otherInfo_ As String, ByVal slipid_ As Long, _
                                   Optional ByVal Otherid_ As Long = -1)

        ' The section begins on the line after the current counter, so a counter of 10 gives a
        ' start of 11. An end of -1 marks the section as open until EndSection.
        XMLSlipLine.SectionStartLine = LineCounter + 1
        XMLSlipLine.SectionEndLine = -1

        XMLSlipLine.CompanyName = companyName_
        XMLSlipLine.CompanyNumber = companyNumber_
        XMLSlipLine.SectionType = sectionType_
        XMLSlipLine.SlipName = slipName_
        XMLSlipLine.OtherInfo = otherInfo_

        XMLSlipLine.SlipID = slipid_
        ' When the caller omits Otherid_, -1 is stored.
        XMLSlipLine.OtherID = Otherid_

    End Sub

    Public Shared Sub EndSection()
        ' The end is the counter's current value, so a counter that moves from 10 to 14 records
        ' the range 11 to 14.
        XMLSlipLine.SectionEndLine = XMLSlipLine.LineCounter
        XMLSlipLine.WriteLine()
    End Sub

    Public Shared Sub IncrementLineCounter()
        XMLSlipLine.LineCounter = XMLSlipLine.LineCounter + 1
    End Sub

    Public Shared Sub WriteLine()

        Dim Command As String

        ' Single quotes in the text fields are doubled so they stay inside their SQL literals. The
        ' numeric fields are inserted through ToString without quotes.
        Command = "insert into translateerror (CompanyName ,CompanyNumber, SlipName ,SectionStartLine ,SectionEndLine ,SectionType,OtherInfo,slipid,otherid) " & _
                  " values ('" & XMLSlipLine.CompanyName.Replace("'", "''") & "','" & XMLSlipLine.CompanyNumber.Replace("'", "''") & "','" & XMLSlipLine.SlipName.Replace("'", "''") & "'," & _
                  XMLSlipLine.SectionStartLine.ToString() & "," & XMLSlipLine.SectionEndLine.ToString() & ",'" & XMLSlipLine.SectionType.Replace("'", "''") & "','" & _
                  XMLSlipLine.OtherInfo.Replace("'", "''") & "'," & XMLSlipLine.SlipID.ToString() & "," & XMLSlipLine.OtherID.ToString() & ")"

        DT.DataAccessInterface.DTMainP.ExecuteInsert(Command)

    End Sub

End Class
