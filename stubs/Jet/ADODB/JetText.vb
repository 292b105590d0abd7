' Stand-in for the Jet 4.0 provider's file drivers: "Extended Properties=text" (a folder of
' comma-separated files, each file a table named by its file name) and "Excel 8.0" (a workbook,
' each sheet a table named "Sheet$"). Both are read once into an in-memory SQLite database whose
' columns are F1, F2, ... as Jet names them when HDR=NO or schema.ini says ColNameHeader = False;
' every cell is text, empty cells are null. Workbooks are read with ExcelDataReader.
Imports System.Data.Common
Imports System.IO
Imports ExcelDataReader
Imports Mono.Data.Sqlite

Namespace OleDb

    Friend NotInheritable Class JetText
        Private Sub New()
        End Sub

        ''' <summary>True when the connection names Jet's text or Excel driver.</summary>
        Friend Shared Function IsFileDriver(ByVal connection As OleDbConnection) As Boolean
            Dim props As String = connection.GetKey("Extended Properties").Trim.ToUpperInvariant
            Return props.StartsWith("TEXT") OrElse props.StartsWith("EXCEL")
        End Function

        ''' <summary>The folder's text files, or the workbook's sheets, as tables of a new in-memory database.</summary>
        Friend Shared Function Open(ByVal connection As OleDbConnection) As SqliteConnection
            Dim source As String = OleDbConnection.LocalPath(connection.DataSource)
            Dim tables As New Dictionary(Of String, List(Of Object()))(StringComparer.OrdinalIgnoreCase)
            If connection.GetKey("Extended Properties").Trim.ToUpperInvariant.StartsWith("TEXT") Then
                If Not Directory.Exists(source) Then Throw New OleDbException("'" & connection.DataSource & "' is not a valid path.")
                For Each file As String In Directory.GetFiles(source)
                    Dim ext As String = Path.GetExtension(file).ToLowerInvariant
                    If ext <> ".csv" AndAlso ext <> ".txt" Then Continue For
                    Dim rows As New List(Of Object())
                    Try
                        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(file)
                            parser.TextFieldType = FileIO.FieldType.Delimited
                            parser.SetDelimiters(",")
                            parser.HasFieldsEnclosedInQuotes = True
                            While Not parser.EndOfData
                                rows.Add(parser.ReadFields())
                            End While
                        End Using
                    Catch ex As IOException
                        ' A file another program is writing is no table of this query.
                        Continue For
                    End Try
                    tables(Path.GetFileName(file)) = rows
                Next
            Else
                If Not IO.File.Exists(source) Then Throw New OleDbException("Could not find file '" & connection.DataSource & "'.")
                Using stream As FileStream = IO.File.Open(source, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Using reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
                        Do
                            Dim rows As New List(Of Object())
                            While reader.Read()
                                Dim values(reader.FieldCount - 1) As Object
                                For i As Integer = 0 To reader.FieldCount - 1
                                    values(i) = reader.GetValue(i)
                                Next
                                rows.Add(values)
                            End While
                            tables(reader.Name & "$") = rows
                        Loop While reader.NextResult()
                    End Using
                End Using
            End If

            Dim db As New SqliteConnection("Data Source=:memory:;Version=3")
            db.Open()
            For Each table As KeyValuePair(Of String, List(Of Object())) In tables
                Dim width As Integer = 1
                For Each row As Object() In table.Value
                    width = Math.Max(width, row.Length)
                Next
                Dim names As New List(Of String)
                For i As Integer = 1 To width
                    names.Add("F" & i)
                Next
                Dim quoted As String = """" & table.Key.Replace("""", """""") & """"
                Using cmd As New SqliteCommand("CREATE TABLE " & quoted & " (" & String.Join(", ", names.Select(Function(n) n & " TEXT")) & ")", db)
                    cmd.ExecuteNonQuery()
                End Using
                Using tx As SqliteTransaction = db.BeginTransaction()
                    Using cmd As New SqliteCommand("INSERT INTO " & quoted & " VALUES (" & String.Join(", ", names.Select(Function(n) "@" & n)) & ")", db, tx)
                        For Each name As String In names
                            cmd.Parameters.Add(New SqliteParameter("@" & name))
                        Next
                        For Each row As Object() In table.Value
                            For i As Integer = 0 To width - 1
                                Dim v As Object = If(i < row.Length, row(i), Nothing)
                                If v Is Nothing OrElse v Is DBNull.Value OrElse CStr(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)) = "" Then
                                    cmd.Parameters(i).Value = DBNull.Value
                                Else
                                    cmd.Parameters(i).Value = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
                                End If
                            Next
                            cmd.ExecuteNonQuery()
                        Next
                    End Using
                    tx.Commit()
                End Using
            Next
            Return db
        End Function
    End Class

End Namespace
