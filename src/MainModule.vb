Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text

''' <summary>
''' Helpers shared across the program: launching help, extracting zip files, formatting grid
''' columns, building SQL command text, validating input strings, resetting the status bar and
''' converting values for DataTable and RowFilter use.
''' </summary>
Module MainModule

    Public Sub LoadHelp()
        Try
            System.Diagnostics.Process.Start("http://www.help.example/IM/Help/Help.html")
        Catch ex As System.ComponentModel.Win32Exception When ex.ErrorCode = -2147467259
            ' A Win32Exception from opening the help page is shown to the user as a message box,
            ' with or without the error-code filter; other exception types propagate to the
            ' caller.
            MessageBox.Show(ex.Message)
        Catch ex As System.ComponentModel.Win32Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads entries one by one from the Java zip stream and copies each file entry's bytes to the
    ''' matching path under extractDir, creating folders as needed. Folders exist only when a file
    ''' inside them is written, because directory entries themselves are skipped.
    ''' </summary>
    Public Sub ZipOpen(zipPath As String, extractDir As String)
        Dim stream As New java.io.FileInputStream(zipPath)
        Dim zipStream As New java.util.zip.ZipInputStream(stream)
        Dim zipEntry As java.util.zip.ZipEntry

        While True
            ' getNextEntry positions the stream at the start of the entry's data, so the inner
            ' read loop returns only this entry's bytes.
            zipEntry = zipStream.getNextEntry()

            ' エントリがなくなるまで繰り返し
            If zipEntry Is Nothing Then
                Exit While
            End If

            If Not zipEntry.isDirectory Then
                'ファイルの時

                ' 出力先のファイルのパスを生成
                Dim filename As String = System.IO.Path.GetFileName(zipEntry.getName())
                ' For a top-level entry such as "a.txt", GetDirectoryName gives an empty string
                ' and dirname is extractDir itself. For "docs/x.txt" with extractDir "C:\out",
                ' dirname is "C:\out\docs" and path is "C:\out\docs\x.txt".
                Dim dirname As String = System.IO.Path.Combine(extractDir, System.IO.Path.GetDirectoryName(zipEntry.getName()))
                Dim path As String = System.IO.Path.Combine(dirname, filename)
                ' An entry whose resolved path falls outside extractDir, for example one whose
                ' name contains "..", is skipped without writing anything and without raising an
                ' error.
                If Not IsInsideFolder(extractDir, path) Then
                    Continue While
                End If
                ' エントリのあるディレクトリが存在しないなら作成
                System.IO.Directory.CreateDirectory(dirname)
                ' 出力先のファイルを作成
                Dim output As New java.io.FileOutputStream(path)

                ' Java byte arrays map to SByte here, so the 8192-byte copy buffer uses that type.
                Dim buffer(8191) As SByte

                While True
                    Dim len As Integer
                    ' read returns the number of bytes taken from the current entry, or -1 at the
                    ' end of the entry, which ends the copy loop.
                    len = zipStream.read(buffer, 0, buffer.Length)

                    If len <= 0 Then
                        Exit While
                    End If

                    ' 内容を書き込む
                    output.write(buffer, 0, len)
                End While

                ' The output file is closed before the next getNextEntry call, so each extracted
                ' file's handle is released in turn.
                output.close()

            End If
        End While

        ' The zip stream is closed before the file stream it wraps.
        zipStream.close()
        stream.close()

    End Sub

    ''' <summary>
    ''' A null or empty baseDir means the current directory. Exactly one trailing separator is
    ''' appended to the root, so "C:\out" does not match "C:\outside\x". Example: root "C:\out\" and
    ''' target "C:\out\..\e.txt" give the full path "C:\e.txt", so the result is False. The
    ''' comparison ignores case.
    ''' </summary>
    Private Function IsInsideFolder(baseDir As String, targetPath As String) As Boolean
        Dim root As String = If(String.IsNullOrEmpty(baseDir), System.IO.Directory.GetCurrentDirectory(), System.IO.Path.GetFullPath(baseDir))
        root = root.TrimEnd(System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
        Dim full As String = System.IO.Path.GetFullPath(targetPath)
        Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' dgvViewの列につけるフォーマットを設定する
    ''' </summary>
    ''' <param name="dgvViewColumn">フォーマットをセットする列</param>
    ''' <remarks>
    ''' 2007/07/09
    ''' </remarks>
    Public Sub SetdgvViewColumn(ByRef dgvViewColumn As DataGridViewColumn)
        ' The match is on the exact column Name. A column whose name is not listed keeps its
        ' current alignment, width and visibility.
        Select Case dgvViewColumn.Name
            Case "在庫管理ID", "商品ID", "対象商品ID", "顧客ID", "棚ID", "荷主ID", _
                 "トランザクションID", "作業者ID", "ユーザーID", "作業ID", "機器ID", "順序", _
                 "作業日付", "棚管理ID", "ケース管理ID", "マスタ履歴ID", "端末履歴ID", _
                 "ログイン履歴ID", "出庫履歴ID"
                dgvViewColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvViewColumn.Width = 80
                ' ID-like columns in this group stay in the grid but are hidden, at width 80.
                dgvViewColumn.Visible = False
            Case "管理CD", "商品CD", "商品名", "顧客名", "荷主名", "担当者名", "担当者フリガナ", _
                 "住所1", "住所2", "住所3", "棚名", "ユーザー名", "パスワード", "作業名", "対象DB", _
                 "対象フィールド", "値"
                dgvViewColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgvViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgvViewColumn.Width = 140
            Case "TEL", "FAX"
                dgvViewColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgvViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgvViewColumn.Width = 100
            Case "重量", "才数", "数量", "対象ID"
                dgvViewColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvViewColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                dgvViewColumn.Width = 50
            Case "顧客CD", "荷主CD", "棚CD", "作業者CD", "ユーザーCD", _
                 "作業CD", "作業完了", "処理No", "完了"
                dgvViewColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvViewColumn.Width = 70
            Case "登録日時", "作業日時", "日時"
                dgvViewColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                dgvViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgvViewColumn.Width = 120
                ' The format applies only when the cell holds a date value; text cells are shown
                ' as they are.
                dgvViewColumn.DefaultCellStyle.Format = "yyyy/MM/dd HH:mm:ss"
            Case "作業", "総重量", "総才数", "在庫数", "商品在庫数"
                dgvViewColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvViewColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                dgvViewColumn.Width = 65
            Case "エラー箇所"
                dgvViewColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgvViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgvViewColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                dgvViewColumn.Width = 80
            Case "エラー内容"
                dgvViewColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgvViewColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                dgvViewColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                dgvViewColumn.Width = 400
        End Select
    End Sub

    ''' <summary>
    ''' Program-wide settings that any code can read. The user and terminal IDs start as "1" and "0"
    ''' until they are assigned.
    ''' </summary>
    Public Provider As String
    Public strDataPath As String
    Public strUserID As String = "1"
    Public strTerminalID As String = "0"

    ''' <summary>
    ''' 変数をSQL文用の文字列に変換する
    ''' </summary>
    ''' <param name="value">変換する値</param>
    ''' <returns>SQL文用の文字列</returns>
    Public Function GetstrValue(ByVal value As Object) As String

        Dim strValue As String

        ' Convert.ToString turns both Nothing and DBNull into "". Those values, and a real empty
        ' string, all become the literal text NULL.
        strValue = Convert.ToString(value)

        If strValue = "" Then
            strValue = "NULL"
        End If

        Return strValue

    End Function

    Public Function GetDataString(ByVal strValue As String, ByVal strType As Type) As String

        Dim strData = ""

        ' A string is quoted and its single quotes are doubled, so "O'Neil" becomes 'O''Neil'. A
        ' date is wrapped in # delimiters. Any other type is used as-is. The text NULL passes
        ' through unquoted for every type, including a string whose text is exactly NULL.
        If strValue <> "NULL" And strType Is GetType(String) Then
            strData = "'" & Replace(strValue, "'", "''") & "'"
        ElseIf strValue <> "NULL" And strType Is GetType(Date) Then
            strData = "#" & strValue & "#"
        Else
            strData = strValue
        End If

        Return strData

    End Function

    ''' <summary>
    ''' strName, objValue and strType are parallel arrays indexed by strName's length. Example:
    ''' table T, names {"A","B"}, values {"x", Nothing} and types {String, Integer} give INSERT INTO
    ''' T (A, B) VALUES ('x', NULL). The table and column names are inserted unchanged.
    ''' </summary>
    Public Function SetInsertCommandText(strTable As String, strName() As String, _
                                         objValue() As Object, _
                                         strType() As Type) As String

        Dim strCommandText As String = "INSERT INTO " & strTable & " ("
        Dim i As Integer
        Dim j As Integer

        For i = 0 To strName.Length - 1
            If i <> 0 Then
                strCommandText &= ", "
            End If
            strCommandText &= strName(i)
        Next

        strCommandText &= ") VALUES ("

        For j = 0 To strName.Length - 1
            If j <> 0 Then
                strCommandText &= ", "
            End If
            strCommandText &= GetDataString(GetstrValue(objValue(j)), strType(j))
        Next

        strCommandText &= ")"

        Return strCommandText

    End Function

    ''' <summary>
    ''' The last element of each array is the key used in the WHERE clause; the elements before it
    ''' become the SET list. Example: names {"Name","ID"}, values {"a",5} and types {String,Integer}
    ''' give UPDATE T SET Name = 'a' WHERE ID = 5.
    ''' </summary>
    Public Function SetUpdateCommandText(strTable As String, strName() As String, _
                                         strValue() As Object, _
                                         strType() As Type) As String

        Dim strCommandText As String = "UPDATE " & strTable & " SET "
        Dim i As Integer

        For i = 0 To strName.Length - 2
            If i <> 0 Then
                strCommandText &= ", "
            End If
            strCommandText &= strName(i) & " = " & GetDataString(GetstrValue(strValue(i)), strType(i))
        Next

        ' Each array's own last index is used, so the key's name, value and type line up only when
        ' the three arrays have equal length.
        strCommandText &= " WHERE " & strName(strName.Length - 1) & " = " & GetDataString(GetstrValue(strValue(strValue.Length - 1)), strType(strType.Length - 1))

        Return strCommandText

    End Function

    Public Function SetDeleteCommandText(strTable As String, strName As String, strValue As String, _
                                         strType As Type) As String

        ' The value goes straight to GetDataString without the empty-to-NULL step that insert and
        ' update apply.
        Dim strCommandText As String = "DELETE FROM " & strTable & " WHERE " & _
                                       strName & " = " & GetDataString(strValue, strType)

        Return strCommandText

    End Function

    '半角英数文字か
    Public Function IsAlphanumericChar(Value As String) As Boolean
        '英数字であるか調べる 
        Return System.Text.RegularExpressions.Regex.IsMatch(Value, "^[a-zA-Z0-9]+$")
    End Function

    '半角文字か
    Public Function IsHalfsizeChar(Value As String) As Boolean
        'GetByteCount()で取得した長さとLen()で取得した長さが等しいか調べる
        Dim byteCount = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(Value)
        ' In Shift_JIS, half-width characters take one byte and full-width characters take two.
        ' Equal counts therefore mean every character is single-byte. An empty string gives 0 = 0,
        ' so it returns True.
        Return (Len(Value) = byteCount)
    End Function

    ''' <summary>
    ''' bufが整数(-は除く)であればTrueを返します。
    ''' </summary>
    ''' <param name="buf">確認する文字列</param>
    ''' <returns>bufが整数であればTrue</returns>
    ''' <remarks>2006/04/11</remarks>
    Public Function IsInteger(buf As String) As Boolean
        ' Each character is tested on its own with IsNumeric, using Mid's 1-based position. For
        ' "12a", the check fails at 'a'.
        If buf = "" Then Return False
        Dim intCount As Integer
        For intCount = 0 To buf.Length - 1
            If Not (IsNumeric(Mid(buf, intCount + 1, 1))) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' bufが実数(-は除く)であればTrueを返します。
    ''' </summary>
    ''' <param name="buf">確認する文字列</param>
    ''' <returns>bufが実数であればTrue</returns>
    ''' <remarks>2006/04/10</remarks>
    Public Function IsFloat(buf As String) As Boolean
        Dim strTemp As String

        If buf = "" Then Return False
        ' Whole numbers pass at once. Otherwise, removing the dots must shorten the string by
        ' exactly one and leave only digits. "3.14" becomes "314" and passes. "1.2.3" loses two
        ' characters and fails. "." leaves "", which IsInteger rejects. ".5" and "5." both pass.
        If IsInteger(buf) Then Return True

        strTemp = buf.Replace(".", "")
        If Not (strTemp.Length = (buf.Length - 1) AndAlso IsInteger(strTemp)) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' ステータスバーの表示文字列を設定し、プログレスバーを初期化する
    ''' </summary>
    ''' <param name="ssStatus">StatusStripコントロール</param>
    ''' <param name="strInfo">表示する文字列</param>
    ''' <param name="Count">カウント数</param>
    ''' <remarks>2007/08/27</remarks>
    Public Sub ResettspbInfo(ByVal ssStatus As StatusStrip, ByVal strInfo As String, ByVal Count As Integer)
        ' The strip must hold the progress bar at index 0 and the label at index 1; the implicit
        ' conversion fails at run time otherwise.
        Dim tspbInfo As ToolStripProgressBar = ssStatus.Items(0)
        Dim tsslInfo As ToolStripStatusLabel = ssStatus.Items(1)

        tsslInfo.Text = strInfo
        ' Refresh repaints the new label text right away, before the caller starts its work.
        ssStatus.Refresh()

        tspbInfo.Minimum = 0
        tspbInfo.Maximum = Count
        tspbInfo.Value = 0
    End Sub

    ''' <summary>
    ''' DataTableクラスの規定値をDBNull.Valueに置き換える
    ''' </summary>
    ''' <param name="Value">置き換える値</param>
    Public Function SetTableValue(ByVal Value)

        ' Nothing, DBNull and "" all become DBNull.Value. Any other value, including 0 (whose text
        ' is "0"), is returned unchanged.
        If Convert.ToString(Value) = "" Then
            Return DBNull.Value
        Else
            Return Value
        End If

    End Function

    ''' <summary>
    ''' RowFilterのLIKE条件に埋め込む文字列をエスケープする
    ''' </summary>
    ''' <param name="value">検索文字列</param>
    ''' <remarks>"5%'" は "5[%]''" になる</remarks>
    Public Function EscapeLikeValue(ByVal value As String) As String
        ' Wildcard and bracket characters are wrapped in brackets so that RowFilter LIKE matches
        ' them literally. Quotes are doubled for the string literal. All other characters are
        ' copied unchanged.
        Dim sb As New System.Text.StringBuilder
        For Each ch As Char In value
            Select Case ch
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(ch).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(ch)
            End Select
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' 商品CDの最後の1桁を除いた末尾5桁を取得する
    ''' </summary>
    ''' <param name="strGoodsCD">商品CD</param>
    Public Function GetShelfNumber(ByVal strGoodsCD As String) As String

        Dim strShelfNumber = ""

        ' 6桁に満たない商品CDからは取得しない
        If strGoodsCD.Length < 6 Then Return strShelfNumber
        ' The five characters before the last one are taken. For "ABC123456" (length 9),
        ' Substring(3, 5) gives "12345". A code of exactly 6 characters gives its first five.
        strShelfNumber = strGoodsCD.Substring(strGoodsCD.Length - 6, 5)

        Return strShelfNumber

    End Function
End Module
