' Sets up a summary record for table OURSPARE005SUM, keyed by CompanyNumber, resets its fields to
' defaults, then picks a data connection. Direct instances are hidden and use either the
' persistent or the direct connection. Displayed instances use the persistent connection, update
' through a background worker, and wire BeforeAdd and AfterAdd to the add events.
Partial Public Class OURSPARE005Summary
    Inherits OURSPARE005_Summary_Fields

    Public Sub New(Optional ByVal isDirect As Boolean = False, Optional ByVal isDirectPersistent As Boolean = False)
        ' record layout
        TableName = "OURSPARE005SUM"
        KeyCount = 1
        Key1Name = "CompanyNumber"
        Key2Name = "~~~~~~"
        IdentityField = "OURSPARE005SUM_ID"
        FormTitle = "Ourspare005 Summary"
        AutoAddAtEof = False

        'Call initfields so that all values will have default (usually null) values
        InitFields()

        ' occurs before the form is associated with the dataentry form
        AssociatedForms.Clear()
        If isDirect Then
            ' used for backgrounding actions in directaddentry mode only
            ToBeDisplayed = False

            ' isDirectPersistent is read only when isDirect is True; on the displayed path it has
            ' no effect.
            If isDirectPersistent Then
                DT.DataAccessInterface.CreateTaxslipConnectionP("")
                DTCrudx = DT.DataAccessInterface.DTMainP
            Else
                DT.DataAccessInterface.CreateTaxslipConnection(DT.DataAccess.ConnectionStateType.Direct)
                DTCrudx = DT.DataAccessInterface.DTMain
            End If
        Else
            UseBackgroundWorkerOnUpdate = True


            DT.DataAccessInterface.CreateTaxslipConnectionP("")
            DTCrudx = DT.DataAccessInterface.DTMainP

            ' These handlers are attached only on the displayed path, so direct instances get no
            ' add handlers from this constructor.
            AddHandler RequestedBeforeAddEvent, AddressOf BeforeAdd
            AddHandler RequestedAfterAddEvent, AddressOf AfterAdd

        End If

        Common.ProgrammersModeVariables.myDebugLine("NewDECLASS", "NEW " & TableName & " " & IIf(ToBeDisplayed, "Visible", "Hidden"))

    End Sub
#Region "Summary calculation code"


#End Region
#Region " OURSPARE005 specific code "

    Private Loading As Boolean
#End Region
End Class
