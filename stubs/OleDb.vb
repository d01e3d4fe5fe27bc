' Jet OLE DB プロバイダの代わり (この環境の Mono の System.Data.OleDb は実装されていない)。
' プログラムが呼ぶメンバーだけを持ち、接続文字列の Extended Properties によって
'   なし       : Access データベース → SQLite (Mono.Data.Sqlite)。Jet の SQL を SQLite 用に変換する。
'   text       : CSV ファイル (Jet Text ISAM) → Microsoft.VisualBasic.FileIO.TextFieldParser で読む。
'   Excel 8.0  : Excel ファイル (Jet Excel ISAM) → NPOI で .xls を書く。
' に処理を引き渡す。
Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Date] = 7
    End Enum

    Public Class OleDbParameter
        Public ParameterName As String
        Public OleDbType As OleDbType
        Public Value As Object
    End Class

    Public Class OleDbParameterCollection
        Inherits Collections.ObjectModel.Collection(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .Value = value}
            Add(p)
            Return p
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .OleDbType = oleDbType}
            Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Friend Enum SourceKind
            Access
            Text
            Excel
        End Enum

        Public Property ConnectionString As String = ""
        Friend Kind As SourceKind
        Friend DataSource As String
        Friend Sqlite As SqliteConnection
        Friend Workbook As NPOI.HSSF.UserModel.HSSFWorkbook
        Private IsOpen As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Friend ReadOnly Property Opened As Boolean
            Get
                Return IsOpen
            End Get
        End Property

        Public Sub Open()
            Dim csb As New DbConnectionStringBuilder
            csb.ConnectionString = ConnectionString
            ' Any Provider keyword is ignored and the kind comes from Extended Properties alone,
            ' unlike OleDbConnection, which loads the provider named in the connection string.
            DataSource = ToLocalPath(Convert.ToString(csb("Data Source")))
            Dim ext As String = ""
            If csb.ContainsKey("Extended Properties") Then ext = Convert.ToString(csb("Extended Properties")).ToLowerInvariant()
            If ext.StartsWith("text") Then
                Kind = SourceKind.Text
                If Not Directory.Exists(DataSource) Then Throw New OleDbException("'" & DataSource & "' は有効なパスではありません。")
            ElseIf ext.StartsWith("excel") Then
                Kind = SourceKind.Excel
                ' Starts an empty workbook whatever the file already holds, and Close overwrites
                ' the file with it. Jet's Excel ISAM opens the existing workbook and writes as
                ' each command runs.
                Workbook = New NPOI.HSSF.UserModel.HSSFWorkbook()
            Else
                Kind = SourceKind.Access
                If Not File.Exists(DataSource) Then Throw New OleDbException("ファイル '" & DataSource & "' が見つかりません。")
                Sqlite = New SqliteConnection("Data Source=" & DataSource)
                Sqlite.Open()
            End If
            IsOpen = True
        End Sub

        Public Sub Close()
            If Not IsOpen Then Return
            IsOpen = False
            If Sqlite IsNot Nothing Then
                Sqlite.Dispose()
                Sqlite = Nothing
            End If
            If Workbook IsNot Nothing Then
                Using fs As New FileStream(DataSource, FileMode.Create, FileAccess.Write)
                    Workbook.Write(fs)
                End Using
                Workbook = Nothing
            End If
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>Windows の区切り文字 \ のパスをこのシステムのパスにする</summary>
        Friend Shared Function ToLocalPath(ByVal path As String) As String
            If IO.Path.DirectorySeparatorChar = "\"c Then Return path.Trim()
            Return path.Trim().Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function
    End Class

    Public Class OleDbException
        Inherits DbException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            CheckOpen()
            Select Case Connection.Kind
                Case OleDbConnection.SourceKind.Excel
                    Return ExcelSheet.Execute(Connection.Workbook, CommandText, Parameters)
                Case OleDbConnection.SourceKind.Access
                    Using cmd As SqliteCommand = CreateSqliteCommand()
                        Return cmd.ExecuteNonQuery()
                    End Using
            End Select
            Throw New OleDbException("この操作はサポートされていません。")
        End Function

        Public Function ExecuteScalar() As Object
            Dim table As New DataTable
            Fill(table)
            If table.Rows.Count = 0 OrElse table.Columns.Count = 0 Then Return Nothing
            Return table.Rows(0)(0)
        End Function

        Friend Function Fill(ByVal table As DataTable) As Integer
            CheckOpen()
            If Connection.Kind = OleDbConnection.SourceKind.Text Then
                Return TextFile.Fill(table, Connection.DataSource, CommandText)
            End If
            Using cmd As SqliteCommand = CreateSqliteCommand()
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    Return JetSql.Fill(table, reader)
                End Using
            End Using
        End Function

        Private Sub CheckOpen()
            If Connection Is Nothing OrElse Not Connection.Opened Then
                Throw New InvalidOperationException("接続が開かれていません。")
            End If
        End Sub

        Private Function CreateSqliteCommand() As SqliteCommand
            Dim cmd As SqliteCommand = Connection.Sqlite.CreateCommand()
            cmd.CommandText = JetSql.Translate(CommandText)
            ' OLE DB の ? は名前ではなく位置で結び付ける
            For Each p As OleDbParameter In Parameters
                cmd.Parameters.Add(New SqliteParameter With {.Value = JetSql.ToSqliteValue(p.Value)})
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' Empty here, whereas the real OleDbCommand releases its resources on Dispose.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private ReadOnly Command As OleDbCommand

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Command = selectCommand
        End Sub

        ''' <summary>接続が閉じていれば開いて読み込み、元どおり閉じる</summary>
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim wasOpen As Boolean = Command.Connection.Opened
            If Not wasOpen Then Command.Connection.Open()
            Try
                Return Command.Fill(dataTable)
            Finally
                If Not wasOpen Then Command.Connection.Close()
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Jet の SQL と値を SQLite 用に変換する</summary>
    Friend Module JetSql
        Private ReadOnly DateFormats() As String = {"yyyy/M/d H:m:s", "yyyy/M/d H:m", "yyyy/M/d", "yyyy-M-d H:m:s", "yyyy-M-d", "M/d/yyyy H:m:s", "M/d/yyyy"}
        Private Const StoreFormat As String = "yyyy-MM-dd HH:mm:ss"

        Public Function Translate(ByVal sql As String) As String
            If Regex.IsMatch(sql, "^\s*SELECT\s+@@IDENTITY\s*$", RegexOptions.IgnoreCase) Then Return "SELECT last_insert_rowid()"
            Dim m As Match = Regex.Match(sql, "^\s*TRANSFORM\s+(?<agg>\w+)\s*\((?<val>[^)]*)\)\s+(?<sel>SELECT\s.*?)\s(?<rest>FROM\s.*?)\s*PIVOT\s+(?<col>.+?)\s+IN\s*\((?<list>.*)\)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                Dim sel As String = m.Groups("sel").Value
                For Each v As String In m.Groups("list").Value.Split(","c)
                    v = v.Trim()
                    ' Only a PIVOT with an IN list is rewritten. Jet also accepts TRANSFORM
                    ' without IN and takes the columns from the data; such SQL reaches SQLite
                    ' untranslated.
                    sel &= ", " & m.Groups("agg").Value & "(CASE WHEN " & m.Groups("col").Value & " = " & v & " THEN " & m.Groups("val").Value & " END) AS """ & v.Trim("'"c, """"c) & """"
                Next
                sql = sel & " " & m.Groups("rest").Value
            End If
            ' 文字列リテラルの外の #日付# と、[ ] を含む LIKE パターンを変換する
            Dim sb As New Text.StringBuilder
            Dim i As Integer = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                If c = "'"c Then
                    Dim j As Integer = i + 1
                    While j < sql.Length
                        If sql(j) = "'"c Then
                            If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then
                                j += 2
                                Continue While
                            End If
                            Exit While
                        End If
                        j += 1
                    End While
                    sb.Append(sql, i, Math.Min(j, sql.Length - 1) - i + 1)
                    i = j + 1
                ElseIf c = "#"c AndAlso sql.IndexOf("#"c, i + 1) > i Then
                    Dim j As Integer = sql.IndexOf("#"c, i + 1)
                    sb.Append("'" & ToStoreDate(sql.Substring(i + 1, j - i - 1)) & "'")
                    i = j + 1
                Else
                    sb.Append(c)
                    i += 1
                End If
            End While
            ' SQLite GLOB is case-sensitive and negates a bracket set with ^, while Jet's LIKE
            ' ignores case and negates with !, so bracket patterns can match differently here.
            Return Regex.Replace(sb.ToString(), "\bLIKE\s+'([^']*\[[^']*)'", _
                                 Function(l) "GLOB '" & l.Groups(1).Value.Replace("%", "*").Replace("_", "?") & "'", RegexOptions.IgnoreCase)
        End Function

        Private Function ToStoreDate(ByVal text As String) As String
            Dim d As DateTime
            If DateTime.TryParseExact(text.Trim(), DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d.ToString(StoreFormat, CultureInfo.InvariantCulture)
            ' Falls back to the current culture, whereas Jet always reads #...# literals as
            ' month/day/year.
            Return DateTime.Parse(text, CultureInfo.CurrentCulture).ToString(StoreFormat, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>パラメータの値を SQLite に渡す形にする (日付は保存形式の文字列)</summary>
        Public Function ToSqliteValue(ByVal value As Object) As Object
            If value Is Nothing Then Return DBNull.Value
            If TypeOf value Is DateTime Then Return CDate(value).ToString(StoreFormat, CultureInfo.InvariantCulture)
            If TypeOf value Is Boolean Then Return If(CBool(value), 1, 0)
            If TypeOf value Is String AndAlso Regex.IsMatch(CStr(value), "^\d{4}/\d{1,2}/\d{1,2}( \d{1,2}:\d{1,2}(:\d{1,2})?)?$") Then Return ToStoreDate(CStr(value))
            Return value
        End Function

        ''' <summary>列の宣言型から Jet が返した .NET の型を決める</summary>
        Private Function GetColumnType(ByVal declType As String) As Type
            declType = Convert.ToString(declType).ToUpperInvariant()
            If declType.Contains("INT") Then Return GetType(Integer)
            If declType.Contains("BIT") OrElse declType.Contains("BOOL") Then Return GetType(Boolean)
            If declType.Contains("DATE") OrElse declType.Contains("TIME") Then Return GetType(DateTime)
            ' DOUBLE and FLOAT columns come back as Single, and SMALLINT comes back as Integer,
            ' where Jet returns Double and Int16.
            If declType.Contains("REAL") OrElse declType.Contains("FLOA") OrElse declType.Contains("DOUB") Then Return GetType(Single)
            If declType.Contains("CHAR") OrElse declType.Contains("TEXT") Then Return GetType(String)
            Return Nothing
        End Function

        Public Function Fill(ByVal table As DataTable, ByVal reader As SqliteDataReader) As Integer
            Dim declTypes(reader.FieldCount - 1) As String
            For i As Integer = 0 To reader.FieldCount - 1
                declTypes(i) = reader.GetDataTypeName(i)
            Next
            Dim rows As New List(Of Object())
            While reader.Read()
                Dim values(reader.FieldCount - 1) As Object
                For i As Integer = 0 To reader.FieldCount - 1
                    values(i) = reader.GetValue(i)
                Next
                rows.Add(values)
            End While
            Dim columns(reader.FieldCount - 1) As DataColumn
            For i As Integer = 0 To reader.FieldCount - 1
                Dim name As String = reader.GetName(i)
                Dim t As Type = GetColumnType(declTypes(i))
                If t Is Nothing Then
                    ' 式の列は値の型に従う (整数は Int32)
                    t = GetType(String)
                    For Each values As Object() In rows
                        If values(i) IsNot DBNull.Value Then
                            t = If(TypeOf values(i) Is Long, GetType(Integer), values(i).GetType())
                            Exit For
                        End If
                    Next
                End If
                columns(i) = If(table.Columns.Contains(name), table.Columns(name), table.Columns.Add(name, t))
            Next
            For Each values As Object() In rows
                Dim row As DataRow = table.NewRow()
                For i As Integer = 0 To values.Length - 1
                    If values(i) IsNot DBNull.Value Then row(columns(i)) = Convert.ChangeType(values(i), columns(i).DataType, CultureInfo.InvariantCulture)
                Next
                table.Rows.Add(row)
            Next
            Return rows.Count
        End Function

    End Module

    ''' <summary>Jet Text ISAM の代わり: ヘッダーなしの CSV を Shift_JIS で読み、すべて文字列で返す</summary>
    Friend Module TextFile
        Public Function Fill(ByVal table As DataTable, ByVal folder As String, ByVal sql As String) As Integer
            Dim fileName As String = Regex.Match(sql, "FROM\s+\[(?<f>[^\]]+)\]", RegexOptions.IgnoreCase).Groups("f").Value
            Dim names As List(Of String) = ReadSchemaNames(folder, fileName)
            Dim rows As New List(Of String())
            Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(Path.Combine(folder, fileName), Text.Encoding.GetEncoding("Shift_JIS"))
                parser.SetDelimiters(",")
                parser.HasFieldsEnclosedInQuotes = True
                parser.TrimWhiteSpace = False
                While Not parser.EndOfData
                    rows.Add(parser.ReadFields())
                End While
            End Using
            If names Is Nothing Then
                names = New List(Of String)
                Dim count As Integer = 0
                For Each fields As String() In rows
                    count = Math.Max(count, fields.Length)
                Next
                For i As Integer = 1 To count
                    names.Add("F" & i.ToString())
                Next
            End If
            For Each name As String In names
                If Not table.Columns.Contains(name) Then table.Columns.Add(name, GetType(String))
            Next
            For Each fields As String() In rows
                Dim row As DataRow = table.NewRow()
                For i As Integer = 0 To Math.Min(fields.Length, names.Count) - 1
                    If fields(i) <> "" Then row(names(i)) = fields(i)
                Next
                table.Rows.Add(row)
            Next
            Return rows.Count
        End Function

        ''' <summary>schema.ini にこのファイルの列名があれば返す</summary>
        Private Function ReadSchemaNames(ByVal folder As String, ByVal fileName As String) As List(Of String)
            Dim iniPath As String = Path.Combine(folder, "schema.ini")
            If Not File.Exists(iniPath) Then Return Nothing
            Dim names As List(Of String) = Nothing
            Dim inSection As Boolean = False
            For Each line As String In File.ReadAllLines(iniPath)
                line = line.Trim()
                If line.StartsWith("[") Then
                    inSection = String.Equals(line.Trim("["c, "]"c), fileName, StringComparison.OrdinalIgnoreCase)
                    If inSection Then names = New List(Of String)
                Else
                    Dim m As Match = Regex.Match(line, "^Col\d+\s*=\s*(?<n>\S+)", RegexOptions.IgnoreCase)
                    If inSection AndAlso m.Success Then names.Add(m.Groups("n").Value)
                End If
            Next
            Return names
        End Function
    End Module

    ''' <summary>Jet Excel ISAM の代わり: CREATE TABLE でシートと見出し行を、INSERT で行を作る</summary>
    Friend Module ExcelSheet
        Public Function Execute(ByVal book As NPOI.HSSF.UserModel.HSSFWorkbook, ByVal sql As String, ByVal parameters As OleDbParameterCollection) As Integer
            Dim m As Match = Regex.Match(sql, "^\s*CREATE\s+TABLE\s+(?<t>\S+)\s*\((?<c>.*)\)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                Dim sheet As NPOI.SS.UserModel.ISheet = book.CreateSheet(m.Groups("t").Value)
                Dim header As NPOI.SS.UserModel.IRow = sheet.CreateRow(0)
                Dim cols() As String = m.Groups("c").Value.Split(","c)
                For i As Integer = 0 To cols.Length - 1
                    header.CreateCell(i).SetCellValue(Regex.Replace(cols(i).Trim(), "\s+\w+$", "").Trim("["c, "]"c))
                Next
                Return 0
            End If
            m = Regex.Match(sql, "^\s*INSERT\s+INTO\s+(?<t>\S+)\s*\(", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New OleDbException("この操作はサポートされていません。")
            ' GetSheet gives Nothing for an unknown sheet name, so the next line raises
            ' NullReferenceException rather than the OleDbException Jet raises.
            Dim target As NPOI.SS.UserModel.ISheet = book.GetSheet(m.Groups("t").Value)
            Dim row As NPOI.SS.UserModel.IRow = target.CreateRow(target.LastRowNum + 1)
            For i As Integer = 0 To parameters.Count - 1
                ' Each value becomes a text cell placed by parameter position, and the column list
                ' in the SQL is ignored. Jet's Excel ISAM writes typed values into the named
                ' columns.
                row.CreateCell(i).SetCellValue(Convert.ToString(parameters(i).Value))
            Next
            Return 1
        End Function
    End Module

End Namespace
