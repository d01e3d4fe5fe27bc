''' <summary>
''' Maintains the user master table through a form that hides the main form while it is open.
''' SetdgvView loads the ユーザー情報 table into dgvView, and that bound DataTable is the shared state:
''' the search filter, the edit handlers and both database writers reach it through
''' dgvView.DataSource. Selecting a row copies its values into the three edit boxes. Leaving a box
''' after a real change validates the value, writes it into the matching DataRow, sends one UPDATE
''' through UpdateDatabase and logs a history record. btnNew alternates between clearing the boxes
''' and registering their contents, which adds a DataRow, inserts it through InsertDatabase and
''' moves the cursor to it.
''' </summary>
Public Class frmInfoUser

    '----------------------------------------
    ' 関数名:frmInfoUser
    ' 機能:宣言
    ' 備考:
    '----------------------------------------
    ' 変数名:frm
    ' 機能:frmMain
    ' 備考:
    Dim frm As frmMain

    '----------------------------------------
    ' 関数名:New
    ' 機能:コンストラクタ。
    ' 備考:
    '----------------------------------------
    Public Sub New(ByVal f As frmMain)

        ' Builds the designer controls first; the main form kept in frm is used later by Load to
        ' hide it and by FormClosed to show it again.
        Me.InitializeComponent()
        frm = f

    End Sub

    '----------------------------------------
    ' 関数名:frmInfoUser_Load
    ' 機能:データの読み込み、初期設定。
    ' 備考:
    '----------------------------------------
    '
    Private Sub frmInfoUser_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' The main form stays hidden for as long as this form is open; FormClosed is the only
        ' place that shows it again.
        frm.Hide()
        Me.Text = My.Application.Info.ProductName & " - ユーザー情報"
        Me.MinimumSize = New System.Drawing.Size(700, 600)
        ' SetdgvView binds a freshly loaded table; CurrentRow stays Nothing after loading, for
        ' example when the table has no rows, in which case the edit area is prepared for a new
        ' entry.
        Call SetdgvView()
        If dgvView.CurrentRow Is Nothing Then
            Call SettpEditNew()
        End If

    End Sub

    '----------------------------------------
    ' 関数名:frmInfoUser.FormClosed
    ' 機能:メインフォーム表示。
    ' 備考:
    '----------------------------------------
    '
    Private Sub frmInfoUser_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Restores the main form hidden in Load, then disposes this form so its controls and bound
        ' table are released.
        frm.Show()
        Me.Dispose()

    End Sub

    '----------------------------------------
    ' 関数名:txtSearch
    ' 機能:イベントプロシージャ
    ' 備考: Enter
    '----------------------------------------
    '
    Private Sub txtSearch_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchUserCD.Enter, txtSearchUserName.Enter

        ' インスタンス
        Dim txt As System.Windows.Forms.TextBox

        txt = CType(sender, System.Windows.Forms.TextBox)
        ' Selects the whole text on entry, so typing replaces the previous search term; both
        ' search boxes share this handler.
        txt.Select(0, txt.Text.Length)

    End Sub

    '----------------------------------------
    ' 関数名:txtSearch_TextChanged
    ' 機能:イベントプロシージャ
    ' 備考:テキストボックスの文字列が変更されたら。
    '----------------------------------------
    '
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchUserCD.TextChanged, txtSearchUserName.TextChanged

        ' 変数名:dt
        ' 機能:DataTable
        ' 備考:
        Dim dt As System.Data.DataTable

        ' 変数名:filter
        ' 機能:String
        ' 備考:
        Dim filter As String

        ' DataGridView.DataSource
        dt = CType(dgvView.DataSource, DataTable)

        ' Builds a DataView filter from both boxes, using the label captions as column names, so
        ' those captions must match column names of the table. For example, a code of 12 and a
        ' name of ab give "<code label> LIKE '%12%' AND <name label> LIKE '%ab%'"; if both boxes
        ' are empty the filter stays empty.
        filter = ""
        If txtSearchUserCD.Text <> "" Then
            filter = lblSearchUserCD.Text & " LIKE '%" & EscapeLikeValue(txtSearchUserCD.Text) & "%'"
        End If
        If txtSearchUserName.Text <> "" Then
            If filter <> "" Then
                filter = filter & " AND "
            End If
            filter = filter & lblSearchUserName.Text & " LIKE '%" & EscapeLikeValue(txtSearchUserName.Text) & "%'"
        End If
        ' An empty RowFilter removes filtering and shows every row; the grid displays the table's
        ' DefaultView, so the visible rows change as soon as this is set.
        dt.DefaultView.RowFilter = filter

    End Sub

    '----------------------------------------
    ' 関数名:EscapeLikeValue
    ' 機能:LIKE 条件の値をエスケープ
    ' 戻り値:エスケープ後の文字列 String
    ' 備考:
    '----------------------------------------
    '
    Private Function EscapeLikeValue(ByVal value As String) As String

        ' Walks the input one character at a time: [, ], * and % are each wrapped in brackets so
        ' the LIKE pattern matches them literally, and a single quote is doubled so the quoted
        ' literal stays closed. For example, a%b'c becomes a[%]b''c.
        Dim sb As New System.Text.StringBuilder()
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
        Return sb.ToString()

    End Function

    '----------------------------------------
    ' 関数名:btnClear_Click
    ' 機能:イベントプロシージャ
    ' 備考:検索条件のクリア・Click
    '----------------------------------------
    '
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click

        ' Each assignment raises TextChanged, so the filter is rebuilt twice and ends as an empty
        ' filter that shows all rows.
        txtSearchUserCD.Text = ""
        txtSearchUserName.Text = ""

    End Sub

    '----------------------------------------
    ' 関数名:txtEdit
    ' 機能:イベントプロシージャ
    ' 備考: Enter
    '----------------------------------------
    '
    Private Sub txtEdit_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEditUserCD.Enter, txtEditUserName.Enter, txtEditPassword.Enter

        ' インスタンス
        Dim txt As System.Windows.Forms.TextBox

        ' Selects all text on entry to any of the three edit boxes, so a new value replaces the
        ' old one.
        txt = CType(sender, System.Windows.Forms.TextBox)
        txt.Select(0, txt.Text.Length)

    End Sub

    '----------------------------------------
    ' 関数名:txtEditUserCD_Validating
    ' 機能:イベントプロシージャ
    ' 備考: 入力チェック, 変更があればデータベースを更新する。
    '----------------------------------------
    '
    Private Sub txtEditUserCD_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEditUserCD.Validating

        ' 変数名:drs
        ' 機能:DataRow()
        ' 備考:更新対象
        Dim drs As System.Data.DataRow()

        ' 変数名:dt
        ' 機能:DataTable
        ' 備考:
        Dim dt As System.Data.DataTable

        ' Trimming before the comparison means a value that differs only by surrounding spaces
        ' counts as unchanged, and any stored value is trimmed.
        txtEditUserCD.Text = txtEditUserCD.Text.Trim()
        ' With no current row, the boxes hold a new entry that btnNew_Click validates and
        ' registers, so nothing is checked or written here.
        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        ElseIf txtEditUserCD.Text = Convert.ToString(dgvView.CurrentRow.Cells("ユーザーCD").Value) Then
            Exit Sub
        ElseIf CheckEditUserCD() Then
            ' Cancelling Validating keeps the focus in the box until CheckEditUserCD passes.
            e.Cancel = True
            Exit Sub
        End If

        ' ユーザー情報テーブルに該当するデータが1件のはず
        dt = CType(dgvView.DataSource, DataTable)
        ' ユーザーID comes straight from the grid cell and is compared as a number, so the filter
        ' needs no quotes.
        drs = dt.Select("ユーザーID = " & Convert.ToString(dgvView.CurrentRow.Cells("ユーザーID").Value))
        ' EndEdit までは行が絞り込みに残り、UpdateDatabase が現在行として見つける
        drs(0).BeginEdit()
        drs(0)("ユーザーCD") = SetTableValue(txtEditUserCD.Text)
        ' Every change also stamps 登録日時 with the current time as text in the yyyy/MM/dd HH:mm:ss
        ' pattern.
        drs(0)("登録日時") = Now().ToString("yyyy/MM/dd HH:mm:ss")

        ' ステータスバーの設定
        Call ResettspbInfo(ssStatus, "更新中...", 2)

        ' 更新
        tspbInfo.Value += 1
        Call UpdateDatabase()
        drs(0).EndEdit()
        ' The progress bar advances once before and once after the write, two steps in all,
        ' matching the 2 passed to ResettspbInfo.
        tspbInfo.Value += 1

        ' 履歴テーブルの更新
        Call InsertMasterHistoryDB("ユーザーマスタ", CInt(drs(0)("ユーザーID")), CInt(GetIDfromName("作業", "変更")), "ユーザーCD", CStr(drs(0)("ユーザーCD")))

        ' ステータスバーのリセット
        Call ResettspbInfo(ssStatus, "", 1)

    End Sub

    '----------------------------------------
    ' 関数名:txtEditUserName_Validating
    ' 機能:イベントプロシージャ
    ' 備考: 入力チェック, 変更があればデータベースを更新する。
    '----------------------------------------
    '
    Private Sub txtEditUserName_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEditUserName.Validating

        ' 変数名:drs
        ' 機能:DataRow()
        ' 備考:更新対象
        Dim drs As System.Data.DataRow()

        ' 変数名:dt
        ' 機能:DataTable
        ' 備考:
        Dim dt As System.Data.DataTable

        ' Trimmed before the comparison, so adding or removing outer spaces alone does not count
        ' as a change.
        txtEditUserName.Text = txtEditUserName.Text.Trim()
        ' Nothing is written while no row is selected; a new entry is handled by btnNew_Click
        ' instead.
        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        ElseIf txtEditUserName.Text = Convert.ToString(dgvView.CurrentRow.Cells("ユーザー名").Value) Then
            Exit Sub
        ElseIf CheckEditUserName() Then
            ' Keeps the focus in the name box while CheckEditUserName reports an error.
            e.Cancel = True
            Exit Sub
        End If

        ' ユーザー情報テーブルに該当するデータが1件のはず
        dt = CType(dgvView.DataSource, DataTable)
        ' The row is located by its ユーザーID in the whole table, not through the grid's filtered
        ' view.
        drs = dt.Select("ユーザーID = " & Convert.ToString(dgvView.CurrentRow.Cells("ユーザーID").Value))
        drs(0).BeginEdit()
        ' The change is kept as a proposed value inside BeginEdit and is only committed by EndEdit
        ' after the database write.
        drs(0)("ユーザー名") = SetTableValue(txtEditUserName.Text)
        drs(0)("登録日時") = Now().ToString("yyyy/MM/dd HH:mm:ss")

        ' ステータスバーの設定
        Call ResettspbInfo(ssStatus, "更新中...", 2)

        ' 更新
        tspbInfo.Value += 1
        ' UpdateDatabase rewrites all four columns of the current row from the DataRow, so it must
        ' run while this record is still the grid's current row.
        Call UpdateDatabase()
        drs(0).EndEdit()
        tspbInfo.Value += 1

        ' 履歴テーブルの更新
        Call InsertMasterHistoryDB("ユーザーマスタ", CInt(drs(0)("ユーザーID")), CInt(GetIDfromName("作業", "変更")), "ユーザー名", CStr(drs(0)("ユーザー名")))

        ' ステータスバーのリセット
        Call ResettspbInfo(ssStatus, "", 1)

    End Sub

    '----------------------------------------
    ' 関数名:txtEditPassword_Validating
    ' 機能:イベントプロシージャ
    ' 備考: 入力チェック, 変更があればデータベースを更新する。
    '----------------------------------------
    '
    Private Sub txtEditPassword_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEditPassword.Validating

        ' 変数名:drs
        ' 機能:DataRow()
        ' 備考:更新対象
        Dim drs As System.Data.DataRow()

        ' 変数名:dt
        ' 機能:DataTable
        ' 備考:
        Dim dt As System.Data.DataTable

        ' Trimmed before the comparison, so a password that differs only by outer spaces is
        ' treated as unchanged.
        txtEditPassword.Text = txtEditPassword.Text.Trim()
        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        ElseIf txtEditPassword.Text = Convert.ToString(dgvView.CurrentRow.Cells("パスワード").Value) Then
            Exit Sub
        ElseIf CheckEditPassword() Then
            ' Cancels leaving the box until CheckEditPassword passes; the password has no
            ' duplicate check.
            e.Cancel = True
            Exit Sub
        End If

        ' ユーザー情報テーブルに該当するデータが1件のはず
        dt = CType(dgvView.DataSource, DataTable)
        ' ユーザーID is numeric, so it is put into the filter unquoted.
        drs = dt.Select("ユーザーID = " & Convert.ToString(dgvView.CurrentRow.Cells("ユーザーID").Value))
        drs(0).BeginEdit()
        ' The new password is stored in the DataRow and written by UpdateDatabase; unlike the code
        ' and name handlers, the history record for this column is logged with an empty value.
        drs(0)("パスワード") = SetTableValue(txtEditPassword.Text)
        drs(0)("登録日時") = Now().ToString("yyyy/MM/dd HH:mm:ss")

        ' ステータスバーの設定
        Call ResettspbInfo(ssStatus, "更新中...", 2)

        ' 更新
        tspbInfo.Value += 1
        ' Writes the code, name, password and timestamp of the current row in one UPDATE.
        Call UpdateDatabase()
        drs(0).EndEdit()
        tspbInfo.Value += 1

        ' 履歴テーブルの更新
        Call InsertMasterHistoryDB("ユーザーマスタ", CInt(drs(0)("ユーザーID")), CInt(GetIDfromName("作業", "変更")), "パスワード", "")

        ' ステータスバーのリセット
        Call ResettspbInfo(ssStatus, "", 1)

    End Sub

    '----------------------------------------
    ' 関数名:btnNew_Click
    ' 機能:イベントプロシージャ
    ' 備考:登録・Click
    '----------------------------------------
    '
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

        ' 変数名:dt
        ' 機能:DataTable
        ' 備考:
        Dim dt As System.Data.DataTable

        ' 変数名:dr
        ' 機能:DataRow
        ' 備考:
        Dim dr As System.Data.DataRow

        ' 変数名:newdr
        ' 機能:DataGridViewRow
        ' 備考:
        Dim newdr As System.Windows.Forms.DataGridViewRow

        ' The button caption serves as the mode flag. '新規作成(&N)' is set whenever a row is
        ' selected, so the first click only clears the selection and boxes and switches the
        ' caption to '登録(&E)'; the next click validates and registers.
        If btnNew.Text = "新規作成(&N)" Then
            ' Clearing the current cell raises CurrentCellChanged, which re-enables all three
            ' boxes, so even after viewing the row whose ユーザーID is 1 a new entry can be typed.
            dgvView.CurrentCell = Nothing
            Call SettpEditNew()
            txtEditUserCD.Select()
            Exit Sub
        ElseIf CheckEditUserCD() Then
            Exit Sub
        ElseIf CheckEditUserName() Then
            Exit Sub
        ElseIf CheckEditPassword() Then
            Exit Sub
        End If

        ' テーブルに新規データ作成
        dt = CType(dgvView.DataSource, System.Data.DataTable)
        ' ユーザーID is left unset here and is filled in by InsertDatabase from the database after the
        ' insert.
        dr = dt.NewRow()
        dr("ユーザーCD") = SetTableValue(txtEditUserCD.Text)
        dr("ユーザー名") = SetTableValue(txtEditUserName.Text)
        dr("パスワード") = SetTableValue(txtEditPassword.Text)
        dr("登録日時") = Now().ToString("yyyy/MM/dd HH:mm:ss")
        ' Rows.Add appends the row at the end of the table, which is where InsertDatabase looks
        ' for it.
        dt.Rows.Add(dr)

        ' ステータスバーの設定
        Call ResettspbInfo(ssStatus, "更新中...", 2)

        ' 更新
        tspbInfo.Value += 1
        Call InsertDatabase()
        tspbInfo.Value += 1

        ' 履歴テーブルの更新
        Call InsertMasterHistoryDB("ユーザーマスタ", CInt(dr("ユーザーID")), CInt(GetIDfromName("作業", "追加")), "", "")

        ' 新規作成した行にカーソルを移動
        For Each newdr In dgvView.Rows
            ' ユーザーID is known only after InsertDatabase has run, so the search must follow it.
            ' Rows with a different ID are skipped, and the first match becomes current, which
            ' refills the edit boxes and restores the '新規作成(&N)' caption through
            ' CurrentCellChanged.
            If newdr.Cells("ユーザーID").Value <> dr("ユーザーID") Then
                Continue For
            End If
            dgvView.CurrentCell = newdr.Cells("ユーザーCD")
            Exit For
        Next

        ' メッセージ
        MessageBox.Show("登録しました。", "新規作成", MessageBoxButtons.OK)

        ' ステータスバーのリセット
        Call ResettspbInfo(ssStatus, "", 1)

    End Sub

    '----------------------------------------
    ' 関数名:btnImport_Click
    ' 機能:イベントプロシージャ
    ' 備考:インポート・Click
    '----------------------------------------
    '
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        ' The import dialog receives this form as its owner argument, and ShowDialog blocks until
        ' it closes.
        Dim dlgIp As New dlgImport(Me)
        dlgIp.ShowDialog(Me)
        ' Reloads the table afterwards so imported rows appear in the grid.
        Call SetdgvView()

    End Sub

    '----------------------------------------
    ' 関数名:btnExport_Click
    ' 機能:イベントプロシージャ
    ' 備考:エクスポート・Click
    '----------------------------------------
    '
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        ' 変数名:FileName
        ' 機能:String
        ' 備考:
        Dim FileName As String

        ' The file name is the form title without the product-name prefix, followed by a six-digit
        ' yyMMdd stamp and .xls, for example ユーザー情報 plus six digits plus .xls.
        FileName = Me.Text.Replace(My.Application.Info.ProductName & " - ", "") & Now().ToString("yyMMdd") & ".xls"
        ' When FileExport returns False, no confirmation message is shown.
        If Not FileExport(dgvView, FileName) Then
            Exit Sub
        End If
        MessageBox.Show("デスクトップにExcelファイル " & FileName & " を出力しました。", "エクスポート")

    End Sub

    '----------------------------------------
    ' 関数名:btnPreview_Click
    ' 機能:イベントプロシージャ
    ' 備考:印刷プレビュー・Click
    '----------------------------------------
    '
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click

        ' Points the shared dgvPrint at this grid before the preview dialog is created; the dialog
        ' is shown only when CheckPrinter returns True.
        dgvPrint = dgvView
        Dim dlgPv As New dlgPreview
        If CheckPrinter() Then
            dlgPv.ShowDialog()
        End If

    End Sub

    '----------------------------------------
    ' 関数名:btnPrint_Click
    ' 機能:イベントプロシージャ
    ' 備考:印刷・Click
    '----------------------------------------
    '
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        ' Sets dgvPrint to this grid before Print runs, so the output reflects this grid.
        dgvPrint = dgvView
        Call Print()

    End Sub

    '----------------------------------------
    ' 関数名:btnExit_Click
    ' 機能:イベントプロシージャ
    ' 備考:終了・Click
    '----------------------------------------
    '
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        ' Closing raises FormClosed, which shows the main form again and disposes this one.
        Me.Close()

    End Sub

    '----------------------------------------
    ' 関数名:dgvView_CurrentCellChanged
    ' 機能:イベントプロシージャ
    ' 備考: テキストボックスの文字列を登録・選択中のデータにする。
    '----------------------------------------
    '
    Private Sub dgvView_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvView.CurrentCellChanged

        ' Ignores cell changes raised while no table is bound.
        If dgvView.DataSource Is Nothing Then
            Exit Sub
        End If

        ' The boxes are re-enabled first, so clearing the selection always leaves them editable
        ' for a new entry even if the previous row had disabled them.
        txtEditUserCD.Enabled = True
        txtEditUserName.Enabled = True
        txtEditPassword.Enabled = True

        ' Clears the boxes and sets the '登録(&E)' caption; when a row is current, both are
        ' overwritten just below.
        Call SettpEditNew()
        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        txtEditUserCD.Text = Convert.ToString(dgvView.CurrentRow.Cells("ユーザーCD").Value)
        txtEditUserName.Text = Convert.ToString(dgvView.CurrentRow.Cells("ユーザー名").Value)
        txtEditPassword.Text = Convert.ToString(dgvView.CurrentRow.Cells("パスワード").Value)
        btnNew.Text = "新規作成(&N)"

        ' The three boxes are disabled only for the row whose ユーザーID is 1, so that row can be
        ' viewed but not edited here.
        txtEditUserCD.Enabled = Convert.ToBoolean(dgvView.CurrentRow.Cells("ユーザーID").Value <> 1)
        txtEditUserName.Enabled = Convert.ToBoolean(dgvView.CurrentRow.Cells("ユーザーID").Value <> 1)
        txtEditPassword.Enabled = Convert.ToBoolean(dgvView.CurrentRow.Cells("ユーザーID").Value <> 1)

    End Sub

    '----------------------------------------
    ' 関数名:CheckEditUserCD
    ' 機能:入力チェック ユーザーCD
    ' 戻り値:入力エラー Boolean
    ' 備考:True - 入力エラー
    '----------------------------------------
    '
    Private Function CheckEditUserCD() As Boolean

        ' 変数名:drs
        ' 機能:DataRow()
        ' 備考:
        Dim drs As System.Data.DataRow()

        ' 変数名:dt
        ' 機能:DataTable
        ' 備考:
        Dim dt As System.Data.DataTable

        ' Returns True on the first error after showing a message and selecting the box. The code
        ' must be exactly five characters and pass IsInteger; for example, 1234 is rejected for
        ' its length. Or evaluates both operands, unlike OrElse.
        If txtEditUserCD.Text = "" Then
            MessageBox.Show("ユーザーCDは必須入力項目です。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditUserCD.Select()
            Return True
        ElseIf Not IsInteger(txtEditUserCD.Text) Or txtEditUserCD.Text.Length <> 5 Then
            MessageBox.Show("ユーザーCDは5桁の半角数字で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditUserCD.Select()
            Return True
        End If

        ' チェック1件のはず
        dt = CType(dgvView.DataSource, DataTable)
        ' DataTable.Select searches every row of the table regardless of the search filter, so a
        ' code already held by any user counts as a duplicate.
        drs = dt.Select("ユーザーCD = '" & txtEditUserCD.Text & "'")
        If drs.Count <> 0 Then
            MessageBox.Show("入力されたユーザーCDは既に登録されています。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditUserCD.Select()
            Return True
        End If

        Return False

    End Function

    '----------------------------------------
    ' 関数名:CheckEditUserName
    ' 機能:入力チェック ユーザー名
    ' 戻り値:入力エラー Boolean
    ' 備考:True - 入力エラー
    '----------------------------------------
    '
    Private Function CheckEditUserName() As Boolean

        ' 変数名:drs
        ' 機能:DataRow()
        ' 備考:
        Dim drs As System.Data.DataRow()

        ' 変数名:dt
        ' 機能:DataTable
        ' 備考:
        Dim dt As System.Data.DataTable

        ' Checks run in order (empty, longer than 255 characters, containing a quote), and only
        ' the first failure is reported.
        If txtEditUserName.Text = "" Then
            MessageBox.Show("ユーザー名は必須入力項目です。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditUserName.Select()
            Return True
        ElseIf txtEditUserName.Text.Length > 255 Then
            MessageBox.Show("ユーザー名は255文字以内で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditUserName.Select()
            Return True
        ElseIf txtEditUserName.Text.Contains("'") Then
            ' A quote would end the quoted literal in the Select filter built just below, so names
            ' containing one are refused here.
            MessageBox.Show("シングルクォーテーション（'）は入力はできません。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditUserName.Select()
            Return True
        End If

        ' チェック1件のはず
        dt = CType(dgvView.DataSource, DataTable)
        ' Searches the whole table, ignoring the grid's search filter, for another row with
        ' exactly this name.
        drs = dt.Select("ユーザー名 = '" & txtEditUserName.Text & "'")
        If drs.Count <> 0 Then
            MessageBox.Show("入力されたユーザー名は既に登録されています。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditUserName.Select()
            Return True
        End If

        Return False

    End Function

    '----------------------------------------
    ' 関数名:CheckEditPassword
    ' 機能:入力チェック パスワード
    ' 戻り値:入力エラー Boolean
    ' 備考:True - 入力エラー
    '----------------------------------------
    '
    Private Function CheckEditPassword() As Boolean

        ' Checks run in order (empty, longer than 255 characters, not passing IsAlphanumericChar),
        ' and only the first failure is reported.
        If txtEditPassword.Text = "" Then
            MessageBox.Show("パスワードは必須入力項目です。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditPassword.Select()
            Return True
        ElseIf txtEditPassword.Text.Length > 255 Then
            MessageBox.Show("パスワードは255文字以内で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditPassword.Select()
            Return True
        ElseIf Not IsAlphanumericChar(txtEditPassword.Text) Then
            MessageBox.Show("パスワードは半角英数字で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditPassword.Select()
            Return True
        End If

        Return False

    End Function

    '----------------------------------------
    ' 関数名:SetdgvView
    ' 機能:DataGridView の設定
    ' 備考:
    '----------------------------------------
    '
    Private Sub SetdgvView()

        ' 変数名:dt
        ' 機能:DataTable
        ' 備考:
        Dim dt As System.Data.DataTable

        ' データ、フィルタなどをリセット
        dt = GetTable("ユーザー情報")
        ' Binding a freshly loaded table replaces the previous table and its DefaultView, so a
        ' RowFilter set by the search boxes no longer applies to the grid.
        dgvView.DataSource = dt

        ' DataGridView の列幅などの設定
        For i As Integer = 0 To dgvView.Columns.Count - 1
            Call SetdgvViewColumn(dgvView.Columns.Item(i))
            ' Row 0 is given a current cell in the first visible column only. Once CurrentCell is
            ' set, the remaining columns only get their column settings, and with zero rows
            ' nothing is selected.
            If dgvView.Rows.Count = 0 OrElse dgvView.CurrentCell IsNot Nothing OrElse Not dgvView.Columns.Item(i).Visible Then
                Continue For
            End If
            dgvView.CurrentCell = dgvView.Rows(0).Cells(i)
        Next

    End Sub

    '----------------------------------------
    ' 関数名:SettpEditNew
    ' 機能:tpEdit をクリア, btnNew.Text = "登録(&E)"
    ' 備考:データ参照・変更用
    '----------------------------------------
    '
    Private Sub SettpEditNew()

        txtEditUserCD.Text = ""
        txtEditUserName.Text = ""
        txtEditPassword.Text = ""
        ' This caption is the mode flag that btnNew_Click checks: '登録(&E)' means the boxes hold a
        ' new entry.
        btnNew.Text = "登録(&E)"

    End Sub

    '----------------------------------------
    ' 関数名:UpdateDatabase
    ' 機能:データベースを更新
    ' 備考:
    '----------------------------------------
    '
    Private Sub UpdateDatabase()

        ' 変数名:drs
        ' 機能:DataRow()
        ' 備考:更新対象
        Dim drs As System.Data.DataRow()

        ' 変数名:dt
        ' 機能:DataTable
        ' 備考:
        Dim dt As System.Data.DataTable

        If dgvView.DataSource Is Nothing Then
            Exit Sub
        ElseIf dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        ' ユーザー情報テーブルは重複データはないはず
        dt = CType(dgvView.DataSource, DataTable)
        ' Finds the DataRow for the grid's current row by ユーザーID; the caller has already written
        ' the new value into that row.
        drs = dt.Select("ユーザーID = " & Convert.ToString(dgvView.CurrentRow.Cells("ユーザーID").Value))

        Using cn As New System.Data.OleDb.OleDbConnection(Provider)
            Using cmd As System.Data.OleDb.OleDbCommand = cn.CreateCommand()

                ' UPDATE
                Dim sql As String
                ' OleDb binds ? placeholders by position, not by name, so the AddWithValue calls
                ' below must stay in this order: code, name, password, 登録日時, then ユーザーID for the
                ' WHERE clause.
                sql = "UPDATE ユーザーマスタ SET "
                sql = sql & "ユーザーCD = ?, "
                sql = sql & "ユーザー名 = ?, "
                sql = sql & "パスワード = ?, "
                sql = sql & "登録日時 = ?"

                ' WHERE ユーザーID = drs(0)("ユーザーID")
                sql = sql & " WHERE ユーザーID = ?"

                cmd.Parameters.AddWithValue("ユーザーCD", drs(0)("ユーザーCD"))
                cmd.Parameters.AddWithValue("ユーザー名", drs(0)("ユーザー名"))
                cmd.Parameters.AddWithValue("パスワード", drs(0)("パスワード"))
                cmd.Parameters.AddWithValue("登録日時", drs(0)("登録日時"))
                cmd.Parameters.AddWithValue("ユーザーID", drs(0)("ユーザーID"))

                cn.Open()
                cmd.CommandText = sql
                ' All four columns are rewritten from the DataRow, even though each caller changed
                ' only one of them.
                cmd.ExecuteNonQuery()
                cn.Close()
            End Using
        End Using

    End Sub

    '----------------------------------------
    ' 関数名:InsertDatabase
    ' 機能:データ登録
    ' 備考:
    '----------------------------------------
    '
    Private Sub InsertDatabase()

        ' 変数名:dt
        ' 機能:DataTable
        ' 備考:
        Dim dt As System.Data.DataTable

        ' 変数名:dr
        ' 機能:DataRow
        ' 備考:
        Dim dr As System.Data.DataRow

        dt = CType(dgvView.DataSource, DataTable)
        ' Takes the last row of the table, relying on btnNew_Click having just appended the new
        ' record with Rows.Add.
        dr = dt.Rows(dt.Rows.Count - 1)

        Using cn As New System.Data.OleDb.OleDbConnection(Provider)
            Using cmd As System.Data.OleDb.OleDbCommand = cn.CreateCommand()
                ' SQL文の作成
                Dim sqlColumns() As String = {"ユーザーCD", _
                                              "ユーザー名", _
                                              "パスワード", _
                                              "登録日時"}
                ' The column names, values and types correspond by index; 登録日時 holds formatted
                ' text but is declared as Date for SetInsertCommandText.
                Dim sqlValues() As Object = {dr("ユーザーCD"), _
                                             dr("ユーザー名"), _
                                             dr("パスワード"), _
                                             dr("登録日時")}
                Dim sqlDataTypes() As Type = {GetType(String), _
                                              GetType(String), _
                                              GetType(String), _
                                              GetType(Date)}
                cmd.CommandText = SetInsertCommandText("ユーザーマスタ", sqlColumns, sqlValues, sqlDataTypes)

                ' 実行
                cn.Open()
                cmd.ExecuteNonQuery()

                ' データに登録した AutoNumber 型の ID をセット
                dr("ユーザーID") = SQLModule.GetIdentity(cn)
                cn.Close()
            End Using
        End Using

    End Sub

End Class
