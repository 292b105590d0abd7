Option Strict Off
Option Explicit On 

Imports System.IO
Imports System.IO.Directory
Imports System.Text
Imports System.Windows.Forms
Imports Microsoft.VisualBasic


Partial Public Class XmlFiling                            ' BUILD XML - TRANSMITTER CUT

#Region "BUILD XML Code"


#Region "Properties"

    Public CurrentlyProcessing As String = ""         'display on screen what is currently being worked on (year/spouse:firstname slipcode 
    Public MaxErrorsToReport As Integer = 30
    Public MaxWarningsToReport As Integer = 30
    Private DiskSize As Long                          'number of bytes that are NORMALLY used on one MM disk
    Public MMUserFileName As String                   'name the user wants for the mm file name
    ''' <summary>
    ''' The comment lists the fields in the order they are kept for each return.
    ''' </summary>
    Public ReturnInfoList As ArrayList                'userID, Prp, Year, slipcode, slip, language, T619Only, Issuer (used to write the Received scroll on exit
    Private ActualWarningCounter As Integer           'the number of ACTUAL warnings generated in XML (so far)
    Private ActualErrorCounter As Integer             'the number of ACTUAL  errors generated in XML (so far)
    ''' <summary>
    ''' This assumes Common.Globals.XmlOutputDir ends with a path separator.
    ''' </summary>
    Public XmlOutputDirTemp As String = Common.Globals.XmlOutputDir & "Temp\" 'Needs to clean up Temp at end of process
    Private CurrentUser As DataSet                    'the row containing all properties of the transmitter user
    Private CompanyIncluded As DataSet
    Private ReturnTypeList() As String                'a list of the return types to make in Federal xml
    Public CompanyRow As DataRow
    ''' <summary>
    ''' These are two separate Boolean fields declared on one line.
    ''' </summary>
    Public IsRLMagMedia, IsRLSubmissionMode As Boolean
    Private CompaniesProcessed As Integer
    Private TotalSlipsInXmit As Long

    ' Inits
    Private IsMagInitOK As Boolean                    'flag to set so we don't open two or more mag cuts with the same object

    Private MMRecord As String
    Private DiskNumber As Integer

    Private RL_AuthNo As String

    Public ProcessSelectedSlipsOnly As Boolean

    Public SlipStatusNotOriginal As String
    Public R25BankTransitNo As String
    Public MultiOccuringLastType As String = "" 'R1 R2 R3 R8 R16 R18 R25 R15
    Public InvalidSinsFound As Long
    Private Const T4OtherCodeLow As Integer = 30
    Private Const T4OtherCodeHigh As Integer = 99

    Private Const RL1_AUTHNO As String = "034"
    Private Const RL2_AUTHNO As String = "011"
    Private Const RL3_AUTHNO As String = "009"
    Private Const RL8_AUTHNO As String = "003"
    Private Const RL15_AUTHNO As String = "001"
    Private Const RL16_AUTHNO As String = "006"
    Private Const RL18_AUTHNO As String = "005"
    Private Const RL25_AUTHNO As String = "001"

    Private IndustryCodes As String()

    Private XmlErrorMsg As String                         '-- XML parsing error message
    Private XmlErrorLine As Long          '-- Line where error occurred
    Private XmlErrorCol As Integer          '-- Column where error occurred
    Private AXmlErrorMsg() As String                         '-- XML parsing error message
    Private AXmlErrorLine() As Long          '-- Line where error occurred
    Private AXmlErrorCol() As Integer          '-- Column where error occurred
    Public XmlErrorCount As Integer                       '-- number of errors encountered

    Private AllXMlErrorCount As Integer

    Public VerifyOK As Boolean
    Private TransErrorsCount As Integer                    '-- counts transmitter errors
    Private SlipErrorsCount As Integer                    '-- counts slip errors
    Private SumErrorsCount As Integer                    '-- counts summary errors
    Private CompErrorsCount As Integer                    '-- counts company errors
    Private TagCount As Integer                           '-- count of number fo slip tags used
    Private TagList() As String                           '-- list of tags needed by slip
    Private FieldsUsedInRun As ArrayList                  '-- set of fields used in XML run
    Private TransErrors() As String                       '-- transmitter level errors
    Private SlipErrors() As String                       '-- slip level errors
    Private SumErrors() As String                       '-- summary level errors
    Private CompErrors() As String                       '-- company level errors

    Private m_Aborted As Boolean
    Private m_SuppressFilingQuestion As Boolean


    Private m_CurrentCompanyName As String
    Private m_CompanyFilter As String = "True"
    Private m_ProgressControl As Windows.Forms.Control
    Private m_ProgressControl2 As Windows.Forms.Control
    Private m_DataForXml As DataSet
    Private m_Destination As String
    ''' <summary>
    ''' O = Original, A = Amended
    ''' </summary>
    ''' <remarks></remarks>
    Private m_MagDataType As String
    Private m_MagDiskType As String
    Private m_ReturnTypesSelected As String

    Private m_ShowXml As Boolean
    Private m_ValidationOnly As Boolean 'Validates all companies then exists WITHOUT producing an XML file
    Private m_TestRL As Boolean

    Public TargetFileName As String
    Public Const Nbs As String = "&nbsp;"
    Public ValidationResult As String
    Private CriticalInfo As String

    Public EFileName As String
    Public WarningFileName As String
    Public CriticalFileName As String
    ''' <summary>
    ''' These start as empty arrays rather than Nothing, so UBound returns -1 and loops over them
    ''' run zero times before any file is added.
    ''' </summary>
    Public StreamFileObjects() As StreamWriter = New StreamWriter() {} ' initialize the dynamic Array
    Public StreamFileNames() As String = New String() {}

    Private RegularExpressionError As Boolean
    Public Const WarnLow As String = "*"
    Public Const WarnHigh As String = "+"
    Public Const WarnSerious As String = "!"
    Public WarningStar As String

    Public Const ShowCritical As Boolean = False

    Public Property Aborted() As Boolean
        Get
            Return m_Aborted
        End Get
        Set(ByVal value As Boolean)
            m_Aborted = value
        End Set
    End Property

    Public Property SuppressFilingQuestion() As Boolean
        Get
            Return m_SuppressFilingQuestion
        End Get
        Set(ByVal value As Boolean)
            m_SuppressFilingQuestion = value
        End Set
    End Property

    Private Property CurrentCompanyName() As String
        Get
            Return m_CurrentCompanyName
        End Get
        Set(ByVal value As String)
            m_CurrentCompanyName = value
        End Set
    End Property

    Public Property CompanyFilter() As String
        Get
            Return m_CompanyFilter
        End Get
        Set(ByVal value As String)
            m_CompanyFilter = value
        End Set
    End Property

    Public Property ProgressControl() As Windows.Forms.Control
        Get
            Return m_ProgressControl
        End Get
        Set(ByVal value As Windows.Forms.Control)
            m_ProgressControl = value
        End Set
    End Property

    Public Property ProgressControl2() As Windows.Forms.Control
        Get
            Return m_ProgressControl2
        End Get
        Set(ByVal value As Windows.Forms.Control)
            m_ProgressControl2 = value
        End Set
    End Property

    Public Property Destination() As String
        Get
            Return m_Destination
        End Get
        Set(ByVal value As String)
            m_Destination = value
        End Set
    End Property

    Public Property DataForXml() As DataSet
        Get
            Return m_DataForXml
        End Get
        Set(ByVal value As DataSet)
            m_DataForXml = value
        End Set
    End Property

    Public Property MagDiskType() As String
        Get
            Return m_MagDiskType
        End Get
        Set(ByVal value As String)
            m_MagDiskType = value
        End Set
    End Property

    Public Property MagDataType() As String
        Get
            Return m_MagDataType
        End Get
        Set(ByVal value As String)
            m_MagDataType = value
        End Set
    End Property

    Public Property ReturnTypesSelected() As String
        Get
            Return m_ReturnTypesSelected
        End Get
        Set(ByVal value As String)
            m_ReturnTypesSelected = value
        End Set
    End Property

    Public Property ShowXml() As Boolean
        Get
            Return m_ShowXml
        End Get
        Set(ByVal value As Boolean)
            m_ShowXml = value
        End Set
    End Property

    Public Property TestRL() As Boolean
        Get
            Return m_TestRL
        End Get
        Set(ByVal value As Boolean)
            m_TestRL = value
        End Set
    End Property

    Public Property ValidationOnly() As Boolean
        Get
            Return m_ValidationOnly
        End Get
        Set(ByVal value As Boolean)
            m_ValidationOnly = value
        End Set
    End Property

#End Region ' end Properties

#End Region ' end BUILD XML Code

#Region " XmlRoutines "
    ''' <summary>
    ''' Appends one XML line for a field to MMRecord. The default data "xxxxx" means no value: for a
    ''' required field it writes a bare "&lt;tag&gt;", which is how structure tags and their "/tag"
    ''' closers are written. Any exception is shown as an error, drops the line and skips the line
    ''' counter.
    ''' </summary>
    Public Sub AddLine(ByVal englishField As String, _
                       ByVal formName As String, _
                       ByVal dbField As String, _
                       ByVal isRequired As Boolean, _
                       ByVal tag As String, _
                       Optional ByVal type As String = "", _
                       Optional ByVal length As Integer = 0, _
                       Optional ByVal data As Object = "xxxxx", _
                       Optional ByVal field As String = "")
        Try
            DoEventsCount()
            Dim [nothing] As String = "xxxxx"
            If IsDBNull(data) Then data = ""
            ' Only fields that carry real data are added to the tag list. Structure tags are not.
            If CStr(data) <> [nothing] Then BuildTagList(tag, dbField, formName, englishField)
            ' A T5 account number field also registers the T5 filer ID as a field used.
            If tag = "bn" And dbField.ToUpper = "ACCOUNTNORZ" And englishField = "M177" Then
                BuildTagList("bn", "T5FilerID", "T5SUM", "M176")
            End If
            If formName = "R1" And tag = "Province" And dbField.ToUpper = "PROV" And englishField = "L009" Then
                BuildTagList("Country", "Country", "R1", "L030")
            End If
            ' Optional fields are left out entirely when blank, and amount fields are also left
            ' out when their value is zero.
            If CStr(data) <> [nothing] And Not isRequired Then
                If Trim(Common.Globals.IfNull(data, "")) = "" Then Exit Sub ' never include a tag with no data!
                If (type = "A" Or type = "A4") And Val(Common.Globals.IfNull(data, "")) = 0 Then Exit Sub ' never include a tag with value 0
            End If

            If CStr(data) = [nothing] And isRequired Then
                MMRecord = MMRecord + "<" + tag + ">" + vbCrLf
            Else
                Select Case type
                    Case "C"
                        data = Common.Globals.IfNull(data, "")
                        ' The value is cut to length before escaping, so an escaped value can be
                        ' longer than length. For example, "A&B" at length 3 becomes "A&amp;B".
                        data = Left(data, length)
                        data = Replace(Common.Globals.IfNull(data, ""), ",", "")
                        ' "&" must be escaped first, or the "&" inside the entities added below
                        ' would be escaped a second time.
                        data = Replace(data, "&", "&amp;") '5
                        data = Replace(data, "<", "&lt;")
                        data = Replace(data, Chr(34), "&quot;")
                        data = Replace(data, ">", "&gt;")
                        data = Replace(data, Chr(39), "&apos;")
                        ' "*", ":" and "!" become spaces, so the warning markers defined above can
                        ' never appear inside text written to the XML.
                        data = Trim(Replace(data, "*", " ")) '9 Replace Red screen star
                        data = Trim(Replace(data, ":", " ")) '11
                        data = Trim(Replace(data, "!", " ")) '13
                        MMRecord = MMRecord + "<" + tag + ">" & data & "</" & tag & ">" & vbCrLf
                    Case "N"
                        data = Common.Globals.StrDigits(data)
                        ' This left-pads with zeros to exactly length characters and keeps the
                        ' rightmost digits when the value is longer. For example, "12" at length 6
                        ' gives "000012".
                        data = Right(StrDup(length, "0") & data, length)
                        MMRecord = MMRecord + "<" + tag + ">" & data & "</" & tag & ">" & vbCrLf
                    Case "N-"
                        Dim isnum As Boolean = IsNumeric(data)
                        Dim value As Long
                        ' A non-numeric value leaves value at 0, so it is never treated as
                        ' negative. Assigning to Long rounds any fraction.
                        If isnum Then value = data 'numeric
                        Dim neg As Boolean = value < 0
                        data = Common.Globals.StrDigits(data)
                        data = Right(StrDup(length, "0") & data, length)
                        ' The sign is added after padding, so a negative result is one character
                        ' longer than length. For example, -45 at length 5 gives "-00045".
                        If neg Then data = "-" & data
                        MMRecord = MMRecord + "<" + tag + ">" & data & "</" & tag & ">" & vbCrLf
                    Case "A"
                        ' A null, blank or non-numeric value (Val = 0) is written as 0.
                        data = IIf(Val(Common.Globals.IfNull(data, "")) = 0, 0, data)
                        ' length counts the "0.00" part. For example, length 9 gives the mask
                        ' "######0.00", and 1234.5 formats as "1234.50". The "#" characters do not
                        ' cap the width. A length below 3 makes StrDup throw, so no tag is
                        ' written and the error is shown.
                        data = Format(data, StrDup(length - 3, "#") & "0.00")
                        MMRecord = MMRecord + "<" + tag + ">" & data & "</" & tag & ">" & vbCrLf
                    Case "A4"
                        data = IIf(Val(Common.Globals.IfNull(data, "")) = 0, 0, data)
                        ' This works the same as type "A" but with four decimals. For example, 1.5
                        ' gives "1.5000".
                        data = Format(data, StrDup(length - 3, "#") & "0.0000")
                        MMRecord = MMRecord + "<" + tag + ">" & data & "</" & tag & ">" & vbCrLf
                End Select
            End If
            ' This runs even when no case matched, for example a non-required sentinel with an
            ' empty type, so the count can exceed the lines actually written.
            XMLSlipLine.IncrementLineCounter()

        Catch Ex As Exception
            RemoteClass.ShowErrorMessage(Ex, "While AddLine " & tag)
        End Try

    End Sub

#Region "XML Output to DISK"

    ''' <summary>
    ''' Writes the XML declaration, the opening Submission tag and the complete T619 transmitter
    ''' block, then sends it to disk. Every opening structure tag here has its "/tag" closer written
    ''' in the same order, except Submission.
    ''' </summary>
    Private Sub WriteFederalTransmitterRecord(ByVal numCompanies As Integer)

        Try

            ' Assigning rather than appending starts a fresh record, so anything left in MMRecord
            ' is discarded.
            MMRecord = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & "?>" + vbCrLf
            ' The attributes travel inside the tag text. Only the opening tag is written, so the
            ' element stays open after this record.
            AddLine("", "", "", True, "Submission xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) & " xsi:noNamespaceSchemaLocation=" & Chr(34) & "layout-topologie.xsd" & Chr(34), "", 0, "xxxxx")
            XMLSlipLine.StartSection("", "", "", "T619", "", -2, -1)
            AddLine("", "", "", True, "T619", "", 0, "xxxxx")
            AddLine("", "", "", True, "sbmt_ref_id", "C", 8, IncrRefID())
            ' Any MagDataType other than "O" is reported as "A".
            AddLine("X001", "Transmitter", "MagDataType", True, "rpt_tcd", "C", 1, IIf(MagDataType = "O", "O", "A"))
            ' A blank transmitter number falls back to "MM000000".
            AddLine("X002", "Transmitter", "MagxmitterNo", True, "trnmtr_nbr", "C", 8, IIf(Common.Globals.IfZLS(BTObjects.objUser._MagXmitterNo, "") = "", "MM000000", BTObjects.objUser._MagXmitterNo))
            AddLine("", "", "", True, "trnmtr_tcd", "C", 1, BTObjects.objUser._MagXmitterType)
            ' Str puts a leading space before positive numbers, which Trim removes. With 3
            ' companies this gives "000003".
            AddLine("", "", "", True, "summ_cnt", "N", 6, Trim(Str(numCompanies)))
            AddLine("X003", "Transmitter", "magtechlanguage", True, "lang_cd", "C", 1, BTObjects.objUser._MagTechLanguage)
            AddLine("", "", "", True, "TRNMTR_NM", "", 0, "xxxxx")
            ' T4OtherCodeLow supplies the width of 30 for the name and address lines.
            AddLine("X004", "Transmitter", "MagName1", True, "l1_nm", "C", T4OtherCodeLow, BTObjects.objUser._MagName1)
            AddLine("X005", "Transmitter", "Magname2", False, "l2_nm", "C", T4OtherCodeLow, BTObjects.objUser._MagName2)
            AddLine("", "", "", True, "/TRNMTR_NM", "", 0, "xxxxx")
            AddLine("", "", "", True, "TRNMTR_ADDR", "", 0, "xxxxx")
            AddLine("X006", "Transmitter", "magaddress1", False, "addr_l1_txt", "C", T4OtherCodeLow, BTObjects.objUser._MagAddress1)
            AddLine("X007", "Transmitter", "magaddress2", False, "addr_l2_txt", "C", T4OtherCodeLow, BTObjects.objUser._MagAddress2)
            AddLine("X008", "Transmitter", "magcity", True, "cty_nm", "C", 28, BTObjects.objUser._MagCity)
            AddLine("X009", "Transmitter", "magprov", True, "prov_cd", "C", 2, BTObjects.objUser._MagProv)
            AddLine("X011", "Transmitter", "magcountry", False, "cntry_cd", "C", 3, BTObjects.objUser._MagCountry)
            ' Spaces are removed before the value is cut to 10 characters.
            AddLine("X012", "Transmitter", "magpostal", True, "pstl_cd", "C", 10, Replace(BTObjects.objUser._MagPostal, " ", ""))
            AddLine("", "", "", True, "/TRNMTR_ADDR", "", 0, "xxxxx")
            AddLine("", "", "", True, "CNTC", "", 0, "xxxxx")
            AddLine("X013", "Transmitter", "MagTechContact", True, "cntc_nm", "C", 22, BTObjects.objUser._MagTechContact, "Technical contact name")
            AddLine("X014", "Transmitter", "MagTechPhoneAreaCode", True, "cntc_area_cd", "C", 3, Common.Globals.FixAreaCode(BTObjects.objUser._MagTechPhoneAreaCode), "Technical contact area code")
            AddLine("X015", "Transmitter", "MagTechPhone", True, "cntc_phn_nbr", "C", 8, Common.Globals.FormatPhone8(BTObjects.objUser._MagTechPhone), "Technical contact phone number")
            AddLine("X016", "Transmitter", "MagTechExt", False, "cntc_extn_nbr", "C", 5, BTObjects.objUser._MagTechExt)
            AddLine("X017", "Transmitter", "magemail", False, "cntc_email_area", "C", 60, BTObjects.objUser._MagEmail)
            AddLine("", "", "", True, "/CNTC", "", 0, "xxxxx")
            AddLine("", "", "", True, "/T619", "", 0, "xxxxx")
            XMLSlipLine.EndSection()


            ' This runs only if every AddLine call above returned normally. An exception earlier
            ' skips the disk write, shows the error and aborts the run, as the other writers do.
            WriteToDisk(MMRecord)
        Catch Ex As Exception
            RemoteClass.ShowErrorMessage(Ex, "While WriteFederalTransmitterRecord")
            Aborted = True
        End Try

    End Sub


#End Region

#End Region ' EndXML Routines

End Class
