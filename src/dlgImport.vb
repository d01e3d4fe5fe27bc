''' <summary>
''' Imports rows from a user-chosen CSV file, either into a master table or, in 出庫登録 mode, into a
''' DataTable the caller passes in. The mode comes from the owner form's caption, which Load copies
''' into Me.Text, and nearly every method branches on substrings of Me.Text. Shown defers OpenFile,
''' which reads the CSV into xTable, trims trailing blank rows and reshapes the columns to the
''' target table through SetdgvView and GetColumnName. The Import button then runs ImportDataCheck,
''' then OverlapData and OverlapDatabase for master modes, then ImportDatabase, all feeding one
''' shared error table. EndFlag must be set before any Close call, because FormClosing cancels user
''' closes while it is False.
''' </summary>
Public Class dlgImport
    ''' <summary>
    ''' Owner form. Its caption, with the application prefix removed, becomes the mode name in
    ''' Me.Text; only Load reads it.
    ''' </summary>
    Private frm As Form
    ''' <summary>
    ''' Directory of the chosen CSV. It serves as the Jet text-driver Data Source and as the folder
    ''' where schema.ini is written and later deleted.
    ''' </summary>
    Private xFilePath As String
    ''' <summary>
    ''' File name with extension. It is used as the table name in the SELECT and as the section
    ''' header of schema.ini.
    ''' </summary>
    Private xFileName As String
    ''' <summary>
    ''' Rows read from the CSV. SetdgvView reshapes them to the target columns plus ID columns,
    ''' ImportDataCheck fills the ID columns, and the table is bound to dgvView.
    ''' </summary>
    Private xTable As DataTable
    ''' <summary>
    ''' The caller's table in 出庫登録 mode: it supplies the column layout in GetColumnName and receives
    ''' the imported rows. It is Nothing for master imports.
    ''' </summary>
    Private wTable As DataTable
    ''' <summary>
    ''' Stays False until a code path decides to close. While it is False, FormClosing cancels
    ''' closes with reason UserClosing, so every Close call in this class sets it to True first.
    ''' </summary>
    Private EndFlag As Boolean

    ''' <summary>
    ''' マスタ情報のインポート
    ''' </summary>
    ''' <param name="f"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal f As Form)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        EndFlag = False
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        frm = f
        ' wTable stays Nothing here, so this constructor suits only master-mode captions; the 出庫登録
        ' branches of GetColumnName and ImportDatabase read wTable's columns and rows.
        wTable = Nothing
    End Sub

    ''' <summary>
    ''' 出庫登録のインポート（インポートした行を t に追加）
    ''' </summary>
    ''' <param name="f"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal f As Form, ByVal t As DataTable)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        EndFlag = False
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        frm = f
        ' Only the reference is stored, so rows that ImportDatabase adds to wTable appear in the
        ' caller's t, which the Table property also returns.
        wTable = t
    End Sub

    Private Sub dlgImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Builds the mode name. For example, an owner caption of the application prefix plus
        ' "商品情報" yields "インポート - 商品情報", and later code strips "インポート - " to compare against
        ' "商品情報".
        Me.Text = "インポート - " & _
                          frm.Text.Replace("在庫マネージャー - ", "")

    End Sub

    Private Sub dlgImport_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Queues OpenFile to run after Shown returns, so the form is fully displayed before the
        ' modal file dialog opens. OpenFile may close this dialog on cancel or error.
        BeginInvoke(New MethodInvoker(AddressOf OpenFile))
    End Sub

    Private Sub dlgInport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Close() called from code also reports UserClosing, which is why each code path sets
        ' EndFlag before closing. A user close such as the title-bar button is refused until then.
        If e.CloseReason = CloseReason.UserClosing And EndFlag = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub dlgInport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Disposes the form after closing, because a modally shown form is only hidden by Close.
        ' The Table property reads only the wTable field, so it still works after this.
        Me.Dispose()
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim strMasterName As String

        ' One two-column table collects the messages from every phase; any row in it stops the
        ' import and is shown through ShowdlgImportInfo.
        Dim ErrorTable As DataTable = GetErrorTable()

        ' データチェック
        Call ImportDataCheck(ErrorTable)

        ' Validation errors end the import here. ShowdlgImportInfo closes this dialog, so the user
        ' must reopen it and pick the file again.
        If ErrorTable.Rows.Count <> 0 Then
            Call ShowdlgImportInfo(ErrorTable)
        Else
            ' Maps the mode name to the target table name used in CreateCommandText. For example,
            ' "商品情報" becomes "商品マスタ", "棚管理" becomes "棚管理DB", and "出庫登録" is left unchanged.
            strMasterName = Me.Text.Replace("インポート - ", "").Replace("情報", "マスタ").Replace("管理", "管理DB")
            If Not strMasterName = "出庫登録" Then
                ' 重複チェック
                Call OverlapData(ErrorTable)

                ' In 棚管理 mode this call deletes existing 棚管理DB rows for the imported products, so
                ' OverlapData runs first: its errors make OverlapDatabase skip those deletions.
                Call OverlapDatabase(ErrorTable, strMasterName)

                If Not ErrorTable.Rows.Count = 0 Then
                    Call ShowdlgImportInfo(ErrorTable)
                    Exit Sub
                End If
            End If

            ' インポート時に判定に利用する列名に変更
            ErrorTable.Columns(0).ColumnName = "商品名"
            ' In 商品情報 mode, ImportDatabase adds a row pairing 商品名 with a generated 商品CD for each
            ' blank code. Renaming these columns labels that list.
            ErrorTable.Columns(1).ColumnName = "商品CD"

            ' インポート
            Call ImportDatabase(ErrorTable, strMasterName)

            ' After import, ErrorTable holds only the generated-code rows described above. When it
            ' has any, they are shown instead of the count message and the dialog closes.
            If Not ErrorTable.Rows.Count = 0 Then
                Call ShowdlgImportInfo(ErrorTable)
            Else
                ' At this point every row of xTable has been written, so its row count is the
                ' number imported.
                Dim Count As Integer = xTable.Rows.Count
                MessageBox.Show(Count.ToString & " 件の" & Me.Text.Replace("インポート - ", "") & "をインポートしました。", _
                                     "インポート完了")
                EndFlag = True
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' EndFlag must be set before Close, or FormClosing would cancel the close.
        EndFlag = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SetdgvView()
        Dim ColumnName() As String
        Dim i As Integer
        Dim ColumnLength As Integer
        Dim Column As DataGridViewColumn

        ' 列に表示を追加
        ColumnName = GetColumnName()
        ' Column count as read from the file. The file is read with HDR=No, so its first line is
        ' treated as data and columns are matched to target names by position only.
        ColumnLength = xTable.Columns.Count

        ' Pads the table up to the target width with unnamed string columns, which are renamed
        ' below. For example, a 3-column file with 5 target names gets 2 columns added.
        For i = ColumnLength To ColumnName.Length - 1
            xTable.Columns.Add("", GetType(String))
        Next

        ' Drops surplus file columns from the right. For example, a 7-column file with 5 names
        ' loses columns at indexes 6 and 5.
        For i = xTable.Columns.Count - 1 To ColumnName.Length Step -1
            xTable.Columns.RemoveAt(i)
        Next
        For i = 0 To ColumnName.Length - 1
            xTable.Columns(i).ColumnName = ColumnName(i)
        Next

        ' 列用の番号追加
        If Me.Text.Contains("商品情報") Or Me.Text.Contains("顧客情報") Then
            ' ID columns are appended after the named columns, so they never take file data.
            ' ImportDataCheck fills them by lookup, and CreateCommandText or the wTable copy reads
            ' them.
            xTable.Columns.Add("荷主ID", GetType(Integer))
        ElseIf Me.Text.Contains("棚管理") Then
            xTable.Columns.Add("棚ID", GetType(Integer))
            xTable.Columns.Add("商品ID", GetType(Integer))
        ElseIf Me.Text.Contains("出庫登録") Then
            xTable.Columns.Add("出庫履歴ID", GetType(Integer))
            xTable.Columns.Add("顧客ID", GetType(Integer))
            xTable.Columns.Add("商品ID", GetType(Integer))
            xTable.Columns.Add("管理CD", GetType(String))
            xTable.Columns.Add("商品CD", GetType(String))
            xTable.Columns.Add("棚名", GetType(String))
            xTable.Columns.Add("完了", GetType(Boolean))
        End If

        ' データを追加
        dgvView.DataSource = xTable

        ' 列表示設定
        For i = 0 To dgvView.Columns.Count - 1
            ' The CurrentCell Is Nothing test lets this block assign the cursor once, to the first
            ' visible cell of row 0. Setting CurrentCell to a hidden cell would throw, hence the
            ' Visible test.
            Column = dgvView.Columns.Item(i)
            SetdgvViewColumn(Column)

            ' 1件目の行にカーソルを設定する
            If dgvView.Rows.Count <> 0 And _
                dgvView.CurrentCell Is Nothing And _
                dgvView.Columns(i).Visible = True Then
                dgvView.CurrentCell = dgvView.Rows(0).Cells(i)
            End If
        Next

        ' 出庫登録に表示しない列
        If Me.Text.Contains("出庫登録") Then
            ' These lookup-filled columns are only hidden here. They stay in xTable and are still
            ' copied into wTable by ImportDatabase.
            dgvView.Columns("管理CD").Visible = False
            dgvView.Columns("商品CD").Visible = False
            dgvView.Columns("棚名").Visible = False
            dgvView.Columns("完了").Visible = False
        End If
    End Sub

    Private Sub OpenFile()
        ' CSVファイル選択
        Dim OpenDialog1 As New OpenFileDialog()

        OpenDialog1.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        OpenDialog1.Filter = "csvファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        OpenDialog1.FilterIndex = 1
        OpenDialog1.Title = "ファイルを開く"
        OpenDialog1.RestoreDirectory = True
        OpenDialog1.CheckFileExists = True
        OpenDialog1.CheckPathExists = True

        ' Cancelling the file choice closes the whole import dialog.
        If OpenDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            ' ファイル選択されなかった場合
            EndFlag = True
            Me.Close()
            Exit Sub
        End If

        ' ファイルパス取得
        xFilePath = System.IO.Path.GetDirectoryName(OpenDialog1.FileName)

        ' ファイル名取得
        xFileName = System.IO.Path.GetFileName(OpenDialog1.FileName)

        ' ファイル名に記号が含まれていないか
        If IsAlphanumericChar(System.IO.Path.GetFileNameWithoutExtension(xFileName)) = False Then
            ' The file name without extension must pass IsAlphanumericChar. It is placed inside
            ' brackets in the SELECT and used as the schema.ini section header.
            MessageBox.Show("インポートするファイルは、ファイル名が半角英数字である必要があります。", _
                            "インポートエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            EndFlag = True
            Me.Close()
            Exit Sub
        End If

        ' ファイルが閉じている（誰も開いていない）か確認
        Try
            ' 読み取り専用で、ほかに開いている者がなければ開ける (読み取り専用のファイルも取り込める)
            Using f As System.IO.FileStream = System.IO.File.Open(xFilePath & "\" & xFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)

            End Using
        Catch ex As Exception
            MessageBox.Show("このファイルは現在使用中の可能性があります。取り込みたいファイルを閉じ、再度インポートを行ってください。", _
                            "インポートエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            EndFlag = True
            Me.Close()
            Exit Sub
        End Try

        ' 列名、Schema情報作成
        Try
            Using Cn As New System.Data.OleDb.OleDbConnection
                Using Command As System.Data.OleDb.OleDbCommand = Cn.CreateCommand()
                    Using da As New System.Data.OleDb.OleDbDataAdapter(Command)
                        ' 接続文字列の設定
                        Cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0" & _
                                              ";Data Source=" & xFilePath & _
                                              ";Extended Properties=""text;HDR=No;FMT=Delimited"""
                        ' Each CSV file in the folder acts as a table named by its file name, for
                        ' example "SELECT * FROM [data.csv]".
                        Command.CommandText = "SELECT * FROM [" & xFileName & "]"

                        ' 列名取得
                        xTable = New DataTable
                        ' The first Fill only establishes how many columns the file has, which
                        ' CreateSchema needs.
                        da.Fill(xTable)

                        ' Schema情報作成
                        CreateSchema()

                        ' データチェック
                        xTable = New DataTable
                        ' The second Fill rereads the file with schema.ini declaring every column
                        ' as Char. Values such as "00123" therefore stay text instead of being
                        ' typed as the number 123.
                        da.Fill(xTable)

                        ' 末尾の空白行を削除
                        CheckxTableRow()

                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Any failure while reading, such as a missing driver or malformed file, is reported
            ' and closes the dialog. The Finally block still runs DeleteSchema after this Exit
            ' Sub.
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            EndFlag = True
            Me.Close()
            Exit Sub
        Finally
            ' Schema情報削除
            Call DeleteSchema()
        End Try

        ' データ設定
        SetdgvView()
    End Sub

    ''' <summary>
    ''' For example, a file "data.csv" with 3 columns produces the lines "[data.csv]",
    ''' "ColNameHeader=False", "Format=CSVDelimited", "Col1=C1 Char", "Col2=C2 Char" and "Col3=C3
    ''' Char". The C names are replaced later by SetdgvView.
    ''' </summary>
    Private Sub CreateSchema()
        Dim content As String = "[" & xFileName & "]" & ControlChars.NewLine _
                                    & "ColNameHeader=False" & ControlChars.NewLine _
                                    & "Format=CSVDelimited" & ControlChars.NewLine

        For i As Integer = 0 To xTable.Columns.Count - 1
            content &= "Col" & (i + 1).ToString & "=C" & (i + 1).ToString & " Char" & ControlChars.NewLine
        Next

        ' Schema情報記述
        System.IO.File.WriteAllText(xFilePath & "\schema.ini", content)
    End Sub

    ''' <summary>
    ''' File.Delete does not throw when the file is absent, so this is harmless even if the first
    ''' Fill failed before CreateSchema ran.
    ''' </summary>
    Private Sub DeleteSchema()
        ' Schema情報削除
        System.IO.File.Delete(xFilePath & "\schema.ini")
    End Sub

    Private Sub CheckxTableRow()
        Dim s As String

        For Each Row As DataRow In xTable.Rows
            ' 行を結合し、空白なら行削除
            s = ""
            For i As Integer = 0 To xTable.Columns.Count - 1
                ' Convert.ToString turns DBNull into "", so a row whose cells are all DBNull or
                ' empty concatenates to "".
                s &= Convert.ToString(Row(i))
            Next

            ' データがある行は次の行へ
            If Not s = "" Then
                Continue For
            End If

            ' データがない行以降を削除
            For i As Integer = xTable.Rows.Count - 1 To xTable.Rows.IndexOf(Row) Step -1
                xTable.Rows(i).Delete()
            Next
            ' Stops after the first blank row, since everything from there down is already marked.
            Exit For
        Next

        ' Rows from Fill start Unchanged, so Delete only marks them. AcceptChanges physically
        ' removes the marked rows.
        xTable.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Returns the user-supplied column names of the target table, in table order. Names that
    ''' ImportDataCheck fills or the insert supplies are dropped, and some ID columns are renamed to
    ''' the code or name the user types.
    ''' </summary>
    Private Function GetColumnName() As String()
        Dim strColumnName As String
        ' Starts with one empty slot, so if no column qualifies the result has one element holding
        ' Nothing.
        Dim ColumnName(0) As String
        Dim i As Integer = 0

        Dim Table As DataTable = New DataTable
        Using Connection As New System.Data.OleDb.OleDbConnection(Provider)
            Using Command As System.Data.OleDb.OleDbCommand = Connection.CreateCommand()
                Using da As New System.Data.OleDb.OleDbDataAdapter(Command)
                    ' The tests run in order: "情報" modes query the table named by the mode, "管理"
                    ' modes append "DB" (棚管理 becomes 棚管理DB), and 出庫登録 reuses wTable's columns.
                    ' SELECT * loads rows too, but only Columns is used.
                    If Me.Text.Contains("情報") Then
                        Command.CommandText = "SELECT * FROM " & _
                                                   Me.Text.Replace("インポート - ", "")
                        da.Fill(Table)
                    ElseIf Me.Text.Contains("管理") Then
                        Command.CommandText = "SELECT * FROM " & _
                                                   Me.Text.Replace("インポート - ", "") & "DB"
                        da.Fill(Table)
                    ElseIf Me.Text.Contains("出庫登録") Then
                        Table = wTable
                    End If
                End Using
            End Using
        End Using

        ' Tableから列名を取得する
        For Each Column As DataColumn In Table.Columns
            strColumnName = Column.ColumnName

            If (Me.Text.Contains("商品情報") Or Me.Text.Contains("顧客情報")) And _
                strColumnName = "荷主ID" Then
                ' The renamed columns are the ones ImportDataCheck resolves back to IDs via
                ' lookups. The new names no longer contain "ID", so they survive the filter below.
                strColumnName = "荷主CD"
            End If
            If Me.Text.Contains("棚管理") And _
                strColumnName = "棚ID" Then
                strColumnName = "棚CD"
            End If
            If Me.Text.Contains("棚管理") And _
                strColumnName = "商品ID" Then
                strColumnName = "商品名"
            End If
            If Me.Text.Contains("出庫登録") And _
                strColumnName = "顧客ID" Then
                strColumnName = "顧客CD"
            End If

            ' And binds tighter than Or. So ユーザーCD is excluded outside ユーザー情報, and 登録日時 is
            ' excluded in every mode.
            If Me.Text.Contains("出庫登録") And _
                (strColumnName = "管理CD" Or _
                 strColumnName = "商品CD" Or _
                 strColumnName = "棚名" Or _
                 strColumnName = "完了") Then
            ElseIf (Not Me.Text.Contains("ユーザー情報") And strColumnName = "ユーザーCD" Or _
                    strColumnName = "登録日時") Then

            ElseIf strColumnName.Contains("ID") Or _
                    strColumnName = "順序" Or _
                    strColumnName = "作業日付" Then
            Else
                ' The array grows by one slot per kept name, so its length equals the count of
                ' kept columns.
                ReDim Preserve ColumnName(i)
                ColumnName(i) = strColumnName
                i += 1
            End If
        Next

        Return ColumnName
    End Function

    Private Sub ShowdlgImportInfo(ByVal Table As DataTable)
        ' Shown modally with this window as owner. This dialog is then always closed, so callers
        ' exit right after calling.
        Dim dlg As New dlgSelectObject(Table)
        dlg.ShowDialog(Me)

        EndFlag = True
        Me.Close()
    End Sub

    Private Function GetErrorTable() As DataTable
        Dim Table As New DataTable

        Table.Columns.Add("エラー箇所", GetType(String))
        Table.Columns.Add("エラー内容", GetType(String))

        Return Table
    End Function

    ''' <summary>
    ''' Each checking and import phase resets the bar to its row count and steps it once per row.
    ''' Refresh repaints the label at once, because the phase loops run on the UI thread.
    ''' </summary>
    Private Sub ResetpbInfo(ByVal strInfo As String, ByVal Count As Integer)
        lblInfo.Text = strInfo
        lblInfo.Refresh()

        pbInfo.Minimum = 0
        pbInfo.Maximum = Count
        pbInfo.Value = 0
    End Sub

    ''' <summary>
    ''' Returns True for the key columns of the current mode that must be unique both within the
    ''' file and against the database. Modes not listed, including 出庫登録, have no key columns, so the
    ''' duplicate checks do nothing for them.
    ''' </summary>
    Private Function CheckData(ByVal ColumnName As String) As Boolean
        ' チェックする列名
        Dim CheckColumn As String
        CheckColumn = Me.Text.Replace("インポート - ", "")

        If CheckColumn = "商品情報" Then
            If ColumnName = "商品名" Then
                ' 商品名
                Return True
            Else
                ' それ以外
                Return False
            End If
        ElseIf CheckColumn = "荷主情報" Then
            If ColumnName = "荷主CD" Or _
                ColumnName = "荷主名" Then
                ' 荷主CD、名前
                Return True
            Else
                ' それ以外
                Return False
            End If
        ElseIf CheckColumn = "顧客情報" Then
            If ColumnName = "顧客CD" Or _
                ColumnName = "顧客名" Then
                ' 顧客CD、名前
                Return True
            Else
                ' それ以外
                Return False
            End If
        ElseIf CheckColumn = "棚情報" Then
            If ColumnName = "棚CD" Or _
                ColumnName = "棚名" Then
                ' 棚CD、名前
                Return True
            Else
                ' それ以外
                Return False
            End If
        ElseIf CheckColumn = "作業情報" Then
            If ColumnName = "作業CD" Or _
                ColumnName = "作業名" Then
                ' 作業CD、名前
                Return True
            Else
                ' それ以外
                Return False
            End If
        ElseIf CheckColumn = "ユーザー情報" Then
            If ColumnName = "ユーザーCD" Or _
                ColumnName = "ユーザー名" Then
                ' ユーザーCD、名前
                Return True
            Else
                ' それ以外
                Return False
            End If
        ElseIf CheckColumn = "棚管理" Then
            If ColumnName = "商品ID" Then
                ' 商品ID
                Return True
            Else
                ' それ以外
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Function CreateCommandText(ByVal strMasterName As String, _
                                       ByVal Row As DataRow) As String
        Dim strCommandText As String = ""
        ' One timestamp string per call, so each row gets the time it was built.
        Dim strNowDate As String = Now.ToString("yyyy/MM/dd HH:mm:ss")

        ' Each branch passes parallel arrays of column names, values and types to
        ' SetInsertCommandText. Every Row(...) name must exist in xTable, either kept by
        ' GetColumnName or added by SetdgvView. An unlisted master name returns "".
        If strMasterName = "商品マスタ" Then
            strCommandText = SetInsertCommandText(strMasterName, _
                                 New String() {"管理CD", "商品CD", "商品名", "重量", "才数", "荷主ID", "登録日時", "ユーザーID"}, _
                                 New Object() {Row("管理CD"), Row("商品CD"), Row("商品名"), Row("重量"), Row("才数"), Row("荷主ID"), strNowDate, strUserID}, _
                                 New Type() {GetType(String), GetType(String), GetType(String), GetType(Single), GetType(Single), GetType(Integer), GetType(DateTime), GetType(Integer)})
        ElseIf strMasterName = "荷主マスタ" Then
            strCommandText = SetInsertCommandText(strMasterName, _
                                 New String() {"荷主CD", "荷主名", "登録日時", "ユーザーID"}, _
                                 New Object() {Row("荷主CD"), Row("荷主名"), strNowDate, strUserID}, _
                                 New Type() {GetType(String), GetType(String), GetType(Date), GetType(Integer)})
        ElseIf strMasterName = "顧客マスタ" Then
            strCommandText = SetInsertCommandText(strMasterName, _
                                 New String() {"顧客CD", "顧客名", "住所1", "住所2", "住所3", "TEL", "FAX", "荷主ID", "登録日時", "ユーザーID"}, _
                                 New Object() {Row("顧客CD"), Row("顧客名"), Row("住所1"), Row("住所2"), Row("住所3"), Row("TEL"), Row("FAX"), Row("荷主ID"), strNowDate, strUserID}, _
                                 New Type() {GetType(String), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String), GetType(Integer), GetType(Date), GetType(Integer)})
        ElseIf strMasterName = "作業マスタ" Then
            strCommandText = SetInsertCommandText(strMasterName, _
                                 New String() {"作業CD", "作業名", "登録日時", "ユーザーID"}, _
                                 New Object() {Row("作業CD"), Row("作業名"), strNowDate, strUserID}, _
                                 New Type() {GetType(String), GetType(String), GetType(Date), GetType(Integer)})
        ElseIf strMasterName = "棚マスタ" Then
            strCommandText = SetInsertCommandText(strMasterName, _
                                 New String() {"棚CD", "棚名", "登録日時", "ユーザーID"}, _
                                 New Object() {Row("棚CD"), Row("棚名"), strNowDate, strUserID}, _
                                 New Type() {GetType(String), GetType(String), GetType(Date), GetType(Integer)})
        ElseIf strMasterName = "ユーザーマスタ" Then
            strCommandText = SetInsertCommandText(strMasterName, _
                                 New String() {"ユーザーCD", "ユーザー名", "パスワード", "登録日時"}, _
                                 New Object() {Row("ユーザーCD"), Row("ユーザー名"), Row("パスワード"), strNowDate}, _
                                 New Type() {GetType(String), GetType(String), GetType(String), GetType(Date)})
        ElseIf strMasterName = "棚管理DB" Then
            strCommandText = SetInsertCommandText(strMasterName, _
                                 New String() {"棚ID", "商品ID", "登録日時", "ユーザーID"}, _
                                 New Object() {Row("棚ID"), Row("商品ID"), strNowDate, strUserID}, _
                                 New Type() {GetType(Integer), GetType(Integer), GetType(Date), GetType(Integer)})
        End If

        Return strCommandText
    End Function

    ''' <summary>
    ''' Checks every cell of every row and adds one error per failure, so a single row can report
    ''' several problems. Row numbers are IndexOf + 1, and the file's first line is row 1 because of
    ''' HDR=No.
    ''' </summary>
    Private Sub ImportDataCheck(ByVal ErrorTable As DataTable)
        Dim shipperID() As String
        Dim ShelfID() As String
        Dim CustomerID() As String
        Dim strCell As String

        ' インポートデータチェック
        ResetpbInfo("データチェック中...", xTable.Rows.Count)

        For Each Row As DataRow In xTable.Rows
            For i As Integer = 0 To xTable.Columns.Count - 1
                strCell = xTable.Columns(i).ColumnName
                If strCell = "商品名" Or
                strCell = "荷主CD" Or
                strCell = "荷主名" Or
                strCell = "棚CD" Or
                strCell = "棚名" Or
                strCell = "顧客CD" Or
                strCell = "顧客名" Or
                strCell = "作業CD" Or
                strCell = "作業名" Or
                strCell = "ユーザーCD" Or
                strCell = "ユーザー名" Or
                strCell = "パスワード" Or
                strCell = "数量" Then
                    ' 入力が必要な列か確認
                    If dgvView.Columns(xTable.Columns(i).ColumnName).Visible = True And _
                    Row(i) Is DBNull.Value Then
                        ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", xTable.Columns(i).ColumnName & " は必須入力項目です。")
                    End If
                End If

                ' DBNullではない（入力されている）場合、文字数チェック
                If Not Row(i) Is DBNull.Value Then
                    Select Case xTable.Columns(i).ColumnName
                        Case "管理CD", "商品名", _
                             "荷主名", _
                             "棚名", _
                             "顧客名", _
                             "作業名", _
                             "ユーザー名", _
                             "パスワード", _
                             "住所1", _
                             "住所2", _
                             "住所3"
                            ' Cells read from the file are strings because of the Char schema, so
                            ' Length here is a character count. For example, a 棚CD of "A001" has
                            ' length 4, which is not 5, and is reported.
                            If Row(i).Length > 255 Then
                                ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", xTable.Columns(i).ColumnName & " は255文字以内で入力してください。")
                            End If
                        Case "商品CD"
                            If Row(i).Length > 20 Then
                                ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", xTable.Columns(i).ColumnName & " は20文字以内で入力してください。")
                            End If
                        Case "棚CD", _
                             "顧客CD", _
                             "荷主CD"
                            If Row(i).Length <> 5 Then
                                ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", xTable.Columns(i).ColumnName & " は5文字で入力してください。")
                            End If
                        Case "ユーザーCD", _
                             "作業CD"
                            If Row(i).Length <> 4 Then
                                ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", xTable.Columns(i).ColumnName & " は4文字で入力してください。")
                            End If
                        Case "TEL", _
                             "FAX"
                            If Row(i).Length > 15 Then
                                ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", xTable.Columns(i).ColumnName & " は15文字以内で入力してください。")
                            End If
                    End Select

                    ' バイナリチェック
                    Select Case xTable.Columns(i).ColumnName
                        Case "管理CD", _
                             "商品CD", _
                             "パスワード", _
                             "棚CD"
                            If IsAlphanumericChar(Row(i)) = False Then
                                ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", xTable.Columns(i).ColumnName & " は半角英数字で入力してください。")
                            End If
                        Case "顧客CD", _
                             "作業CD", _
                             "荷主CD", _
                             "ユーザーCD", _
                             "数量"
                            If IsInteger(Row(i)) = False Then
                                ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", xTable.Columns(i).ColumnName & " は半角数字で入力してください。")
                            End If
                        Case "重量", _
                             "才数"
                            If IsFloat(Row(i)) = False Then
                                ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", xTable.Columns(i).ColumnName & " は数値で入力してください。")
                            End If
                    End Select

                    ' シングルクォーテーション入力チェック
                    If Convert.ToString(Row(i)).Contains("'") Then
                        ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", "シングルクォーテーション（'）は入力はできません。")
                    End If
                End If
            Next

            ' マスタからIDを取得し、追加
            If Text.Contains("商品情報") Or Text.Contains("顧客情報") Then
                ' GetIDfromCD's result counts as unregistered when it is Nothing; otherwise its
                ' first element is stored in the integer ID column that SetdgvView added.
                shipperID = GetIDfromCD("荷主", Convert.ToString(Row("荷主CD")))
                ' CDがマスタに登録されているか
                If shipperID Is Nothing Then
                    ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", "荷主CDが登録されていません。")
                Else
                    Row("荷主ID") = shipperID(0)
                End If
            ElseIf Text.Contains("棚管理") Then
                ShelfID = GetIDfromCD("棚", Convert.ToString(Row("棚CD")))
                ' CDがマスタに登録されているか
                If ShelfID Is Nothing Then
                    ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", "棚CDが登録されていません。")
                Else
                    Row("棚ID") = ShelfID(0)
                End If

                Dim GoodsID() As String = New String() {GetIDfromName("商品", Convert.ToString(Row("商品名")))}

                ' 名前がマスタに登録されているか
                If GoodsID(0) = "" Then
                    ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", "商品名が登録されていません。")
                Else
                    Row("商品ID") = GoodsID(0)
                End If
            ElseIf Text.Contains("出庫登録") Then
                CustomerID = GetIDfromCD("顧客", Convert.ToString(Row("顧客CD")))
                ' CDがマスタに登録されているか
                If CustomerID Is Nothing Then
                    ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", "顧客CDが登録されていません。")
                Else
                    Row("顧客ID") = CustomerID(0)
                End If

                Dim GoodsID() As String = New String() {GetIDfromName("商品", Convert.ToString(Row("商品名")))}

                ' 名前がマスタに登録されているか
                If GoodsID(0) = "" Then
                    ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", "商品名が登録されていません。")
                Else
                    Row("商品ID") = GoodsID(0)
                    ' Once the product is found, the hidden columns are filled from it: 管理CD, 商品CD
                    ' and the name of the shelf found for 商品ID.
                    Row("管理CD") = GetManegerCD(GoodsID(0))
                    Row("商品CD") = GetCDfromID("商品", GoodsID(0))
                    Row("棚名") = GetNamefromID("棚", GetShelfID(Row("商品ID")))
                End If

                ' Every 出庫登録 row enters wTable with 完了 set to False.
                Row("完了") = False
            End If

            pbInfo.Value += 1
        Next
    End Sub

    Private Sub OverlapData(ByRef ErrorTable As DataTable)
        Dim dupChk As DataTable
        Dim dupChkRows() As DataRow

        ' 重複チェック
        ResetpbInfo("データ重複確認中...", xTable.Rows.Count)

        For Each Row As DataRow In xTable.Rows
            ' A fresh copy per row keeps the same row order, so a row index in dupChk matches the
            ' same row in xTable.
            dupChk = xTable.Copy

            For i As Integer = 0 To xTable.Columns.Count - 1
                If CheckData(xTable.Columns(i).ColumnName) = False Then
                    Continue For
                End If

                dupChkRows = dupChk.Select(xTable.Columns(i).ColumnName & " = '" & Row(i).ToString & "'")

                If dupChkRows.Length > 1 Then
                    For Each dupRow As DataRow In dupChkRows
                        ' Skips the row itself. When rows 2 and 5 share a key, each reports the
                        ' other, so the pair yields two errors.
                        If Not xTable.Rows.IndexOf(Row) = dupChk.Rows.IndexOf(dupRow) Then
                            ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", xTable.Columns(i).ColumnName & " が " _
                                            & dupChk.Rows.IndexOf(dupRow) + 1 & " 行目と重複しています。")
                        End If
                    Next
                End If
            Next

            pbInfo.Value += 1
        Next
    End Sub

    Private Sub OverlapDatabase(ByRef ErrorTable As DataTable, ByVal strMasterName As String)
        Dim MasterTable As DataTable
        Dim MasterRowsArray() As DataRow
        Dim HitData As String

        ' データベースの重複チェック
        ResetpbInfo("データベース重複確認中...", xTable.Rows.Count)
        ' GetTable receives the mode name, for example "商品情報", not the master name built in
        ' btnImport_Click.
        MasterTable = GetTable(Me.Text.Replace("インポート - ", ""))

        ' データベース接続
        Using Cn As New System.Data.OleDb.OleDbConnection(Provider)
            Using Command As System.Data.OleDb.OleDbCommand = Cn.CreateCommand()

                For Each Row As DataRow In xTable.Rows
                    For Each Column As DataColumn In xTable.Columns
                        If CheckData(Column.ColumnName) = False Then
                            Continue For
                        End If

                        HitData = CStr(Row(Column.ColumnName))
                        MasterRowsArray = MasterTable.Select(Column.ColumnName & " = '" & HitData & "'")

                        ' Acts only when the filter finds exactly one master row. In 棚管理 mode a
                        ' hit is not an error: the product's current shelf assignment is removed
                        ' so the import can insert the new one.
                        If MasterRowsArray.Length = 1 Then
                            If Text.Contains("棚管理") Then
                                ' ファイル内の重複で取り込みが止まるときは、登録済みの棚を消さない
                                If ErrorTable.Rows.Count <> 0 Then Continue For
                                ' 棚管理ビューの行は棚のない商品も含む (棚管理ID は空)
                                Dim ShelfManegerID As String = Convert.ToString(MasterRowsArray(0)("棚管理ID"))
                                Cn.Open()
                                ' Deletes by the 商品ID that ImportDataCheck resolved, so every
                                ' shelf row for that product goes, not just the matched one.
                                Command.CommandText = "DELETE FROM 棚管理DB WHERE 商品ID = " & Convert.ToString(Row("商品ID"))
                                Command.ExecuteNonQuery()
                                Cn.Close()

                                ' History is written only when the matched row really had a shelf
                                ' assignment.
                                If ShelfManegerID <> "" Then
                                    Call InsertMasterHistoryDB(strMasterName, _
                                                               ShelfManegerID, _
                                                               GetIDfromName("作業", "削除"), "", "")
                                End If
                            Else
                                ErrorTable.Rows.Add(xTable.Rows.IndexOf(Row) + 1 & "行目", Column.ColumnName & " " & HitData & " は既に登録されています。")
                            End If
                        End If
                    Next

                    pbInfo.Value += 1
                Next

            End Using
        End Using
    End Sub

    Private Sub ImportDatabase(ByRef ErrorTable As DataTable, ByVal strMasterName As String)
        Dim NewID As String

        ' インポート
        ResetpbInfo("インポート中...", xTable.Rows.Count)

        ' インポート（出庫登録以外）
        If Not strMasterName = "出庫登録" Then
            Using Connection As New System.Data.OleDb.OleDbConnection(Provider)
                Using Command As System.Data.OleDb.OleDbCommand = Connection.CreateCommand
                    ' One connection stays open for the whole loop, and GetIdentity reads from
                    ' that same connection, which ran the INSERT.
                    Connection.Open()

                    For Each Row As DataRow In xTable.Rows
                        If Text.Contains("商品情報") AndAlso _
                            Row("商品CD") Is DBNull.Value Then
                            ' A blank 商品CD is generated before the INSERT, and the name/code pair
                            ' goes into ErrorTable so btnImport_Click shows the generated codes.
                            Row("商品CD") = GetGoodsCD()

                            ErrorTable.Rows.Add(Row("商品名"), Row("商品CD"))
                        End If

                        Command.CommandText = CreateCommandText(strMasterName, Row)
                        Command.ExecuteNonQuery()

                        ' 登録した行のIDを取得する
                        NewID = GetIdentity(Connection)

                        ' マスタ用追加のINSERT
                        Call InsertMasterHistoryDB(strMasterName, _
                                                   NewID, GetIDfromName("作業", "追加"), "", "")

                        ' Each new product also gets rows in the task and inventory tables, each
                        ' logged in history under the new product ID.
                        If Text.Contains("商品情報") Then
                            ' 作業管理用追加のINSERT
                            Call InsertManegerTaskDB(NewID)
                            Call InsertMasterHistoryDB("作業管理DB", _
                                                       NewID, GetIDfromName("作業", "追加"), "", "")

                            ' 在庫管理用追加のINSERT
                            Call InsertManegerInventoryDB(NewID)
                            Call InsertMasterHistoryDB("在庫管理DB", _
                                                       NewID, GetIDfromName("作業", "追加"), "", "")
                        End If

                        pbInfo.Value += 1
                    Next

                    Connection.Close()
                End Using
            End Using
            ' インポートリストへの追加（出庫登録）
        Else
            For Each Row As DataRow In xTable.Rows
                ' For 出庫登録 nothing is inserted into a master. The history row is written, then the
                ' row is copied into wTable by column name.
                InsertOutEntryHistoryDB(Row)

                Dim wRow As DataRow = wTable.NewRow

                For Each Column As DataColumn In xTable.Columns
                    ' 顧客CD is the only column not copied; 顧客ID carries the customer. Every other
                    ' xTable column name must exist in wTable.
                    If Column.ColumnName = "顧客CD" Then
                        Continue For
                    End If

                    wRow(Column.ColumnName) = Row(Column.ColumnName)
                Next

                wTable.Rows.Add(wRow)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the table from the two-argument constructor with imported rows appended, or Nothing
    ''' after the one-argument constructor.
    ''' </summary>
    Public ReadOnly Property Table() As DataTable
        Get
            Return wTable
        End Get
    End Property
End Class
