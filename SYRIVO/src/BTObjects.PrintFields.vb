' Prepares tax-slip tables for printing by running SQL updates that are chosen by the table name.
' PopulatePrintFieldsInitializeNames blanks the name columns that don't apply to a row's record
' type or individual flags. After that, the name columns left on a row match how that row is
' named: person parts (last, first, initial) or organisation name lines. PopulatePrintFieldsNames
' then builds Name1ToPrint and Name2ToPrint from the columns that remain, and
' PopulatePrintFieldsSlipStatus sets each slip's status code and its printed text. The first two
' methods reset the taxslip connection before their updates and close it afterwards, while the
' status method runs its statements through DTMain. Every method takes an optional criteria string
' that narrows each statement to a subset of rows; with none, the whole table is updated.
#Region "Imports"

Imports SYRIVO.My.Resources
Imports DT.DataTierVariables
Imports SYRIVO.CopyFilesTo
Imports DT.DataAccessInterface
Imports SYRIVO.BTDataObjects
Imports Common.Globals

#End Region

Partial Public Class BTObjects

#Region "Populate Print Fields & Names"

    ''' <summary>
    ''' Blanks the name columns a row should not print from, chosen per table and record type.
    ''' Within each case the statements cover separate record types or flag combinations and only
    ''' write empty strings, so their order doesn't change the result. A table name not listed in
    ''' the Select Case gets no update, though the connection is still reset and closed.
    ''' </summary>
    Public Shared Sub PopulatePrintFieldsInitializeNames(ByVal tableName As String, _
                                                         Optional ByVal criteria As String = "")
        Dim SQLExec As String
        Dim Started As Long
        Dim SQLCriteria As String = vbNullString

        ' The criteria is appended after each statement's own condition, so it must be a bare
        ' condition with no Where keyword. For example, "Batch=7" turns "Where (RecType='2')" into
        ' "Where (RecType='2') And Batch=7". An empty criteria is not greater than "", adds
        ' nothing, and leaves the whole table in scope.
        SQLCriteria = IIf(criteria > "", " And " & criteria, "")

        ' Every update below runs through DTMainP on this freshly opened taxslip connection.
        DT.DataAccessInterface.CloseTaxslipConnectionP()
        CreateTaxslipConnectionP("")

        Select Case tableName

            ' Type 1 rows keep only the first individual's person parts, and type 2 rows keep both
            ' individuals' person parts. Types 3 to 5 keep only the Name1 and Name2 lines.
            Case "NR4"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,Name2=''      ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecType='1')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1='', Name2=''  Where (RecType='2')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set LastName1=''  ,FirstName1='' ,Initial1=''   ,LastName2=''  " & _
                  ",FirstName2='' ,Initial2=''    Where (RecType='3' or RecType='4' or RecType='5')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

            ' Same rules as NR4, except that type 6 rows are treated like type 1.
            Case "T3"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,Name2=''      ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecType='1' Or RecType='6')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1='' ,Name2=''  Where (RecType='2')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set LastName1=''  ,FirstName1='' ,Initial1=''   ,LastName2=''  " & _
                  ",FirstName2='' ,Initial2=''    Where (RecType='3' or RecType='4' or RecType='5')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

            ' Type 2 rows depend on SecondIndividual. When it is set, both parties keep their
            ' person parts and the name lines are blanked. When it is clear, the second party is
            ' named on Name2, so Name1 and the second person's parts are blanked while Name2 is
            ' kept.
            Case "T5"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,Name2=''      ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecType='1' Or RecType='6')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1='' ,Name2=''  Where (RecType='2' And SecondIndividual)" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecType='2' And Not SecondIndividual)" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set LastName1=''  ,FirstName1='' ,Initial1=''   ,LastName2=''  " & _
                  ",FirstName2='' ,Initial2=''    Where (RecType='3' or RecType='4' or RecType='5')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)


            ' Same rules as T5.
            Case "R16"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,Name2=''      ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecType='1' Or RecType='6')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1='' ,Name2=''  Where (RecType='2' And SecondIndividual)" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecType='2' And Not SecondIndividual)" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set LastName1=''  ,FirstName1='' ,Initial1=''   ,LastName2=''  " & _
                  ",FirstName2='' ,Initial2=''    Where (RecType='3' or RecType='4' or RecType='5')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

            ' Same rules as T5, except that the record type is read from RecTypeR3 instead of
            ' RecType.
            Case "R3"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,Name2=''      ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecTypeR3='1' Or RecTypeR3='6')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1='' ,Name2=''  Where (RecTypeR3='2' And SecondIndividual)" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecTypeR3='2' And Not SecondIndividual)" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set LastName1=''  ,FirstName1='' ,Initial1=''   ,LastName2=''  " & _
                  ",FirstName2='' ,Initial2=''    Where (RecTypeR3='3' or RecTypeR3='4' or RecTypeR3='5')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)
            ' R25 gives each organisation name a second line (Name1Line2, Name2Line2), which is
            ' blanked together with its first line. Type 6 rows are split by both flags. A set
            ' FirstIndividual keeps the first person's parts and drops Name1, while a clear one
            ' keeps Name1 and drops those parts. SecondIndividual does the same for the second
            ' party.
            Case "R25"
                SQLExec = "Update " & tableName & " " & _
                          "Set Name1=''      ,Name2=''      ,Name1Line2='' ,Name2Line2='' ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecType='1')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,Name2=''      ,Name1Line2='' ,Name2Line2=''  Where (RecType='2' And SecondIndividual)" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                          "Set Name1=''      ,Name2=''      ,Name1Line2='' ,Name2Line2=''  Where (RecType='6'  And FirstIndividual And SecondIndividual)" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                          "Set LastName1=''  ,FirstName1='' ,Initial1=''   ,LastName2=''  " & _
                          ",FirstName2='' ,Initial2=''    Where (RecType='6' And not FirstIndividual And not SecondIndividual)" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                          "Set Name2=''      ,Name2Line2='' ,LastName1=''  ,FirstName1='' ,Initial1=''    Where (RecType='6'  And not FirstIndividual And SecondIndividual)" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                          "Set Name1=''      ,Name1Line2='' ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecType='6' And FirstIndividual And not SecondIndividual)" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                          "Set Name1=''      ,Name1Line2='' ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecType='2' And Not SecondIndividual)" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                ' Types 3 to 5 keep only Name1 and Name1Line2; every other name column on those
                ' rows is blanked.
                SQLExec = "Update " & tableName & " " & _
                  "Set Name2=''      ,Name2Line2='' ,LastName1=''  ,FirstName1='' ,Initial1=''   ,LastName2=''  " & _
                  ",FirstName2='' ,Initial2=''    Where (RecType='3' or RecType='4' or RecType='5')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)


            ' These tables have one Name column and unsuffixed person parts. Type 1 rows keep the
            ' person parts, types 3 to 5 keep Name, and type 2 rows are left untouched.
            Case "T4ANR", "T5018"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name='' Where RecType='1'" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set LastName=''   ,FirstName=''  ,Initial=''     Where (RecType='3' or RecType='4' or RecType='5')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

            ' Same pattern as NR4, but only types 3 and 4 count as organisation rows, so type 5
            ' rows are not changed.
            Case "R18"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,Name2=''      ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecType='1')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,Name2=''       Where (RecType='2')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set LastName1=''  ,FirstName1='' ,Initial1=''   ,LastName2=''  " & _
                  ",FirstName2='' ,Initial2=''    Where (RecType='3' or RecType='4')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

            ' Same rules as R18.
            Case "T5008"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,Name2=''      ,LastName2=''  ,FirstName2='' ,Initial2=''    Where (RecType='1')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1=''      ,Name2=''       Where (RecType='2')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set LastName1=''  ,FirstName1='' ,Initial1=''   ,LastName2=''  " & _
                  ",FirstName2='' ,Initial2=''    Where (RecType='3' or RecType='4')" & SQLCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

        End Select
        DT.DataAccessInterface.CloseTaxslipConnectionP()
    End Sub

    ''' <summary>
    ''' Builds Name1ToPrint and Name2ToPrint from the columns that
    ''' PopulatePrintFieldsInitializeNames leaves filled. A party is printed either as "Last, First
    ''' Initial" from its person parts or as its trimmed name line(s). For example, LastName1
    ''' "Smith", FirstName1 "Ann" and Initial1 "B" give "Smith, Ann B". Table names not listed get
    ''' no update.
    ''' </summary>
    Public Shared Sub PopulatePrintFieldsNames(ByVal tableName As String, _
                                        Optional ByVal criteria As String = "")
        Dim SQLExec As String
        Dim SQLaNDCriteria As String
        Dim Started As Long
        Dim SQLwHERECriteria As String = vbNullString


        ' The same criteria is built in two forms: the Where form for statements with no condition
        ' of their own, and the And form for statements that already have one. With "Batch=7"
        ' these are " Where Batch=7" and " And Batch=7"; with no criteria both are empty.
        SQLwHERECriteria = IIf(criteria > "", " Where " & criteria, "")
        SQLaNDCriteria = IIf(criteria > "", " And " & criteria, "")

        DT.DataAccessInterface.CloseTaxslipConnectionP()
        CreateTaxslipConnectionP("")

        Select Case tableName
            Case "NR4"
                ' Types 1 and 2 print person parts for both parties, and every other type prints
                ' the trimmed name lines.
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(LastName1) & ', ' & Trim(FirstName1) & ' ' & Initial1, Name2ToPrint=" & _
                   "Trim(LastName2) & ', ' & Trim(FirstName2) & ' ' & Initial2 Where (RecType='1' or RecType='2')" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(Name1), Name2ToPrint=Trim(Name2) Where (RecType<>'1' And RecType<>'2')" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                ' The cleanup below tests the output of the updates above, so it has to run after
                ' them. When LastName2, FirstName2 and Initial2 are all blank, the expression
                ' gives "" & ", " & "" & " " & "", which is ",  " and trims to ",". That is the
                ' case for type 1 rows, whose second-person parts the initialize method blanks.
                DT.DataAccessInterface.CloseTaxslipConnectionP()
                CreateTaxslipConnectionP("")

                SQLExec = "Update " & tableName & " " & _
                  "Set Name2ToPrint='' Where Trim(Name2ToPrint)=','" & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

            ' These tables have a single person, so only Name1ToPrint is built. Since the
            ' statement has no condition of its own, it uses the Where form of the criteria, and
            ' it runs through ExecuteSQL instead of ExecuteUpdate.
            Case "R2", "T4", "R1", "T4ARCA", "T4PS", "T2202A", "R8", "T2200", "T4RSP", "T4RIF", "T5007"
                SQLExec = "Update " & tableName & " " & _
          "Set Name1ToPrint=Trim(LastName) & ', ' & Trim(FirstName) & ' ' & Initial" & _
          SQLwHERECriteria
                DTMainP.ExecuteSQL(SQLExec, False)

            ' Same as the group above but without the initial, which gives "Last, First".
            Case "R15"
                SQLExec = "Update " & tableName & " " & _
                      "Set Name1ToPrint=Trim(LastName) & ', ' & Trim(FirstName)" & _
                      SQLwHERECriteria
                DTMainP.ExecuteSQL(SQLExec, False)

            ' Both printed names are composed from person parts on every selected row, with no
            ' record-type split.
            Case "R17"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(LastName1) & ', ' & Trim(FirstName1) & ' ' & Initial1, Name2ToPrint=Trim(LastName2) & ', ' & Trim(FirstName2) & ' ' & Initial2" & _
                  SQLwHERECriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

            ' For these tables, the FirstIndividual and SecondIndividual flags, not the record
            ' type, choose between person parts and organisation names for each party.
            Case "R25", "T5", "R3", "T16", "R16"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(LastName1) & ', ' & Trim(FirstName1) & ' ' & Initial1  Where (firstindividual = true)" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name2ToPrint=Trim(LastName2) & ', ' & Trim(FirstName2) & ' ' & Initial2  Where (secondindividual = true)" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)
                ' R25 organisation names span two columns joined by one space, so Name1 "ABC" and
                ' Name1Line2 "Holdings" print as "ABC Holdings".
                If tableName = "R25" Then
                    SQLExec = "Update " & tableName & " " & _
                        "Set Name1ToPrint=Trim(name1) & ' ' & Trim(Name1Line2) Where (firstindividual = false)" _
                        & SQLaNDCriteria
                    DTMainP.ExecuteUpdate(SQLExec, Started)

                    SQLExec = "Update " & tableName & " " & _
                        "Set Name2ToPrint=Trim(name2) & ' ' & Trim(Name2Line2) Where (secondindividual = false)" _
                        & SQLaNDCriteria
                    DTMainP.ExecuteUpdate(SQLExec, Started)
                Else
                    SQLExec = "Update " & tableName & " " & _
                                "Set Name1ToPrint=Trim(name1) Where (firstindividual = false)" _
                                & SQLaNDCriteria
                    DTMainP.ExecuteUpdate(SQLExec, Started)

                    SQLExec = "Update " & tableName & " " & _
                            "Set Name2ToPrint=Trim(name2) Where (secondindividual = false)" _
                            & SQLaNDCriteria
                    DTMainP.ExecuteUpdate(SQLExec, Started)
                End If

                DTMainP.ExecuteUpdate(SQLExec, Started)
                DT.DataAccessInterface.CloseTaxslipConnectionP()
                CreateTaxslipConnectionP("")

                ' Empties Name2ToPrint where a second individual with blank person parts produced
                ' a lone comma.
                SQLExec = "Update " & tableName & " " & _
                  "Set Name2ToPrint='' Where Trim(Name2ToPrint)=','" & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

            ' Types 1, 2 and 6 print the first person, and type 2 also prints the second person.
            ' Types 3 to 5 print the trimmed name lines, and Name2ToPrint is not set here for
            ' types 1 and 6.
            Case "T3"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(LastName1) & ', ' & Trim(FirstName1) & ' ' & Initial1  Where (RECTYPE = '1' OR RECTYPE = '2' OR RECTYPE = '6')" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name2ToPrint=Trim(LastName2) & ', ' & Trim(FirstName2) & ' ' & Initial2  Where (RECTYPE = '2')" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(name1) Where (RECTYPE = '3' OR RECTYPE = '4' OR RECTYPE = '5')" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name2ToPrint=Trim(name2) Where (RECTYPE = '3' OR RECTYPE = '4' OR RECTYPE = '5')" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                ' Both printed names are cleared of lone commas, and this only runs after all four
                ' composing updates.
                DT.DataAccessInterface.CloseTaxslipConnectionP()
                CreateTaxslipConnectionP("")
                SQLExec = "Update " & tableName & " " & _
                  "Set Name2ToPrint='' Where Trim(Name2ToPrint)=','" & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint='' Where Trim(Name1ToPrint)=','" & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

            ' The choice is made per row on CorpName1. When it is blank after trimming, the person
            ' is printed and Name2ToPrint is emptied; otherwise the two corporate name lines are
            ' copied untrimmed. The two conditions select opposite rows, so the order of the
            ' statements doesn't matter.
            Case "T4A"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(LastName) & ', ' & Trim(FirstName) & ' ' & Initial, Name2ToPrint='' Where Trim(CorpName1)=''" _
                  & SQLaNDCriteria
                DTMainP.ExecuteSQL(SQLExec, False)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=CorpName1, Name2ToPrint=CorpName2 Where Trim(CorpName1)>''" _
                  & SQLaNDCriteria
                DTMainP.ExecuteSQL(SQLExec, False)

            ' Matches what the initialize method keeps for these tables: type 1 rows print person
            ' parts, and every other type prints the trimmed Name.
            Case "T4ANR", "T5018"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(LastName) & ', ' & Trim(FirstName) & ' ' & Initial  Where (RecType='1')" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(Name) Where (RecType<>'1')" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

            ' Both name lines are copied, trimmed, on every selected row.
            Case "T1204"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(Name1), Name2ToPrint=Trim(Name2) " & SQLwHERECriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

            ' Only Name1ToPrint is set; Name2ToPrint keeps whatever it held.
            Case "T5013"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(Name1)  " & SQLwHERECriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

            ' Same as T3, but people are on types 1 and 2 and organisations on types 3 and 4, and
            ' only Name2ToPrint is cleaned afterwards.
            Case "R18"
                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(LastName1) & ', ' & Trim(FirstName1) & ' ' & Initial1  Where (RECTYPE = '1' OR RECTYPE = '2')" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name2ToPrint=Trim(LastName2) & ', ' & Trim(FirstName2) & ' ' & Initial2  Where (RECTYPE = '2')" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name1ToPrint=Trim(name1) Where (RECTYPE = '3' OR RECTYPE = '4')" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                SQLExec = "Update " & tableName & " " & _
                  "Set Name2ToPrint=Trim(name2) Where (RECTYPE = '3' OR RECTYPE = '4')" _
                  & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)

                DT.DataAccessInterface.CloseTaxslipConnectionP()
                CreateTaxslipConnectionP("")
                SQLExec = "Update " & tableName & " " & _
                  "Set Name2ToPrint='' Where Trim(Name2ToPrint)=','" & SQLaNDCriteria
                DTMainP.ExecuteUpdate(SQLExec, Started)


        End Select

        ' Runs whether or not a case matched, so the connection is closed on every path through
        ' the method.
        DT.DataAccessInterface.CloseTaxslipConnectionP()

    End Sub

    ''' <summary>
    ''' Only tables listed in ReturnTypes are updated; any other name does nothing. The two
    ''' statements must run in this order because the second reads the SlipStatus that the first
    ''' writes.
    ''' </summary>
    Public Shared Sub PopulatePrintFieldsSlipStatus(ByVal tableName As String, Optional ByVal criteria As String = "")
        Dim SQLExec As String = String.Empty
        ' Neither statement has a condition of its own, so the criteria only ever takes the Where
        ' form here.
        Dim SQLCriteria As String = IIf(criteria > "", " Where " & criteria, "")
        If ReturnTypes.Contains(tableName) Then
            ' GetSlipStatusWhereClause supplies the condition text for each status, nested as
            ' IIF(amended,'A',IIF(cancelled,'C','O')). Because the amended test comes first, a row
            ' meeting both conditions gets "A", and a row meeting neither gets "O".
            SQLExec = "Update " & tableName & " Set SlipStatus=" & "IIF(" & GetSlipStatusWhereClause(tableName, "A") & ",'A'," & "IIF(" & _
                       GetSlipStatusWhereClause(tableName, "C") & ",'C'," & _
                       "'O'))" & SQLCriteria
            DTMain.ExecuteSQL(SQLExec, False)

            ' Maps the stored code to printed text: "C" becomes "CANCELLED", "A" becomes
            ' "AMENDED", and "O" or any other value becomes an empty string.
            SQLExec = "Update " & tableName & " Set SlipStatusText=IIF(SlipStatus='C','CANCELLED',IIF(SlipStatus='A','AMENDED',''))" & SQLCriteria
            DTMain.ExecuteSQL(SQLExec, False)
        End If

    End Sub

#End Region


End Class
