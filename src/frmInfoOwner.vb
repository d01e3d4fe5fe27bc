' Maintains the owner (荷主) master: it loads a table into the grid, filters it by code and name,
' saves edits to the selected row's code or name, and registers new rows through OleDb, adding a
' history entry after each write. The grid's current cell drives the edit panel:
' CurrentCellChanged fills the edit boxes and sets btnNew to "新規作成", while SettpEditNew clears
' them and sets "登録", so btnNew's caption acts as the mode flag. An edit is written when its box
' is validated; a new row is written by btnNew once both input checks pass. The calling main form
' stays hidden while this form is open.
Imports System.Data.OleDb

Public Class frmInfoOwner

    '　Form変数
    Private frm As frmMain

    '機能      ：コンストラクタ
    '返り値    ：なし
    '機能説明  ：呼び出し元Formを保持する
    '備考　    ：なし
    Public Sub New(ByVal f As frmMain)

        InitializeComponent()
        ' Kept so Load can hide the caller and FormClosed can show it again.
        frm = f

    End Sub

#Region "Loadイベントハンドラ"

    '機能      ：Formロード
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub frmInfoOwner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        frm.Hide()

        Me.Text = My.Application.Info.ProductName & " - 荷主情報"
        Me.MinimumSize = New System.Drawing.Size(700, 600)

        ' Binding selects the first visible cell, and CurrentCellChanged then fills the edit
        ' boxes. With zero rows, CurrentRow stays Nothing and the form opens in new-entry mode.
        Call SetdgvView()

        '編集レコードなけれは新規作成画面へ
        If dgvView.CurrentRow Is Nothing Then
            Call SettpEditNew()
        End If

    End Sub

#End Region

#Region "Formイベントハンドラ"

    '機能      ：Formを閉じた後の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub frmInfoOwner_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Restores the main form hidden in Load. The closed form is then disposed because it is
        ' not reused.
        frm.Show()
        Me.Dispose()

    End Sub

#End Region

#Region "テキストボックスイベントハンドラ"

#Region "検索"

    '機能      ：テキストボックスに入った時の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub txtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchOwnerName.Enter, txtSearchOwnerCD.Enter

        'テキスト全選択
        Dim txt As TextBox
        txt = DirectCast(sender, TextBox)
        ' Selecting all the text lets a new term replace the old one as it is typed.
        txt.Select(0, txt.Text.Length)

    End Sub

    '機能      ：テキストが入力された時の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchOwnerName.TextChanged, txtSearchOwnerCD.TextChanged

        '　検索テキスト作成
        Dim dt As System.Data.DataTable
        ' The filter is set on DefaultView, which the grid shows, so non-matching rows are only
        ' hidden and stay in the table that the input checks search.
        dt = DirectCast(dgvView.DataSource, System.Data.DataTable)

        Dim strSearchText As String
        strSearchText = ""

        If txtSearchOwnerCD.Text <> "" Then
            ' The label text is used as the filter column name, so lblSearchOwnerCD must read
            ' exactly like the table column, with no " *" as on the edit labels. EscapeLikeValue
            ' keeps quotes and wildcard characters inside the LIKE literal as typed.
            strSearchText = strSearchText & lblSearchOwnerCD.Text & " LIKE " & _
                "'%" & EscapeLikeValue(txtSearchOwnerCD.Text) & "%'"
        End If

        If txtSearchOwnerName.Text <> "" Then
            ' Two terms are joined with AND. For example, code "12" and name "A" give "<code
            ' label> LIKE '%12%' AND <name label> LIKE '%A%'". With both boxes empty the filter is
            ' an empty string, which shows every row.
            If strSearchText <> "" Then strSearchText = strSearchText & " AND "
            strSearchText = strSearchText & lblSearchOwnerName.Text & " LIKE " & _
                "'%" & EscapeLikeValue(txtSearchOwnerName.Text) & "%'"
        End If

        '検索条件の設定
        dt.DefaultView.RowFilter = strSearchText


    End Sub

    '機能      ：検索条件クリアボタンを押した時の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        ' Each assignment fires TextChanged, so after the second one the row filter is empty and
        ' all rows show again.
        txtSearchOwnerCD.Text = ""
        txtSearchOwnerName.Text = ""

    End Sub

#End Region

#Region "編集"

    '機能      ：テキストボックスに入った時の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub txtEdit_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEditOwnerCD.Enter, txtEditOwnerName.Enter

        'テキスト全選択
        Dim txt As TextBox
        txt = DirectCast(sender, TextBox)
        txt.Select(0, txt.Text.Length)

    End Sub

    '機能      : テキストボックスから入力が離れた時の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub txtEditOwnerCD_Validating(ByVal sender As Object, _
        ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEditOwnerCD.Validating

        ' Trimming before the comparison means that adding or removing spaces alone does not count
        ' as a change.
        txtEditOwnerCD.Text = txtEditOwnerCD.Text.Trim

        ' In new-entry mode there is no row to update. The box value is used later by btnNew.
        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        ' An unchanged code skips the checks. Otherwise the duplicate check would find the row's
        ' own code and reject it.
        If txtEditOwnerCD.Text = Convert.ToString(dgvView.CurrentRow.Cells("荷主CD").Value) Then
            Exit Sub
        End If

        '入力チェック
        If CheckEditOwnerCD() = True Then
            ' Cancelling keeps focus in the box until a valid code is entered or the old value is
            ' restored.
            e.Cancel = True
            Exit Sub
        End If

        '編集行バックアップ
        Dim dt As System.Data.DataTable
        dt = DirectCast(dgvView.DataSource, System.Data.DataTable)

        Dim dr() As System.Data.DataRow
        ' The row is found by ID, not by grid position, so sorting and filtering do not matter.
        ' Exactly one match is expected.
        dr = dt.Select("荷主ID = " & Convert.ToString(dgvView.CurrentRow.Cells("荷主ID").Value))

        '編集データ格納
        ' Until EndEdit the row stays in the filtered view, so UpdateDatabase still finds it as the
        ' current row.
        dr(0).BeginEdit()
        dr(0)("荷主CD") = SetTableValue(txtEditOwnerCD.Text)
        ' The timestamp is stored as formatted text in the row and sent to the database as it is.
        dr(0)("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
        dr(0)("ユーザーID") = strUserID
        dr(0)("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

        ' Two increments follow: one before the database update and one before the history entry.
        ResettspbInfo(ssStatus, "更新中...", 2)

        '編集　実行
        tspbInfo.Value += 1
        Call UpdateDatabase()
        dr(0).EndEdit()

        tspbInfo.Value += 1
        ' The history entry records the changed column name and its new value under the "変更" work
        ' type ID.
        Call InsertMasterHistoryDB("荷主マスタ", CInt(dr(0)("荷主ID")), CInt(GetIDfromName("作業", "変更")), _
            "荷主CD", CStr(dr(0)("荷主CD")))

        ResettspbInfo(ssStatus, "", 1)

    End Sub

    Private Sub txtEditOwnerName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEditOwnerName.Validating

        txtEditOwnerName.Text = txtEditOwnerName.Text.Trim

        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        ' Same rule as for the code: an unchanged name skips the duplicate check, which would
        ' otherwise match this row itself.
        If txtEditOwnerName.Text = Convert.ToString(dgvView.CurrentRow.Cells("荷主名").Value) Then
            Exit Sub
        End If

        '入力チェック
        If CheckEditOwnerName() = True Then
            e.Cancel = True
            Exit Sub
        End If

        '編集行バックアップ
        Dim dt As System.Data.DataTable
        dt = DirectCast(dgvView.DataSource, System.Data.DataTable)

        Dim dr() As System.Data.DataRow
        dr = dt.Select("荷主ID = " & Convert.ToString(dgvView.CurrentRow.Cells("荷主ID").Value))

        '編集データ格納
        dr(0).BeginEdit()
        dr(0)("荷主名") = SetTableValue(txtEditOwnerName.Text)
        dr(0)("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
        dr(0)("ユーザーID") = strUserID
        dr(0)("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

        ResettspbInfo(ssStatus, "更新中...", 2)

        '編集　実行
        tspbInfo.Value += 1
        ' As in the code handler, the update runs before EndEdit, so UpdateDatabase can still find
        ' this row as the grid's current row.
        Call UpdateDatabase()
        dr(0).EndEdit()

        tspbInfo.Value += 1
        Call InsertMasterHistoryDB("荷主マスタ", CInt(dr(0)("荷主ID")), CInt(GetIDfromName("作業", "変更")), _
            "荷主名", CStr(dr(0)("荷主名")))

        ResettspbInfo(ssStatus, "", 1)

    End Sub

    '機能      ：新規作成ボタンを押した時の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

        '新規作成ボタンを押した場合
        If btnNew.Text = "新規作成(&N)" Then

            '現在のデータグリッドの選択セルをクリア
            dgvView.CurrentCell = Nothing

            '新規作成画面へ移る
            Call SettpEditNew()
            txtEditOwnerCD.Select()

            Exit Sub

        End If

        '入力チェック
        If CheckEditOwnerCD() = True OrElse CheckEditOwnerName() = True Then
            Exit Sub
        End If

        Dim dt As System.Data.DataTable
        Dim dr As DataRow

        dt = DirectCast(dgvView.DataSource, System.Data.DataTable)
        ' NewRow takes the table's columns. 荷主ID stays empty until InsertDatabase writes back the
        ' database identity.
        dr = dt.NewRow()

        '登録データ格納
        dr("荷主CD") = SetTableValue(txtEditOwnerCD.Text)
        dr("荷主名") = SetTableValue(txtEditOwnerName.Text)
        dr("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
        dr("ユーザーID") = strUserID
        dr("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

        '登録データ格納
        dt.Rows.Add(dr)

        ResettspbInfo(ssStatus, "更新中...", 2)

        '登録実行
        tspbInfo.Value += 1
        Call InsertDatabase()

        tspbInfo.Value += 1
        ' The new 荷主ID is available here because InsertDatabase has filled it; the history entry
        ' uses the "追加" work type with no column or value.
        Call InsertMasterHistoryDB("荷主マスタ", CInt(dr("荷主ID")), CInt(GetIDfromName("作業", "追加")), _
            "", "")

        '新規作成された行に移動
        For Each row As DataGridViewRow In dgvView.Rows
            ' The new row is found by ID. If the search filter hides it, nothing matches and the
            ' current cell does not move. A match fires CurrentCellChanged, which loads the row
            ' and sets the caption back to "新規作成".
            If row.Cells("荷主ID").Value <> dr("荷主ID") Then
                Continue For
            End If

            dgvView.CurrentCell = row.Cells("荷主CD")
            Exit For

        Next

        MessageBox.Show("登録しました。", "新規作成", MessageBoxButtons.OK)

        ResettspbInfo(ssStatus, "", 1)

    End Sub

#End Region

#End Region

#Region "ボタンイベントハンドラ"

    '機能      ：インポートボタンを押した時の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        ' The dialog is modal and gets this form, so the grid reload below runs only after it
        ' closes.
        Dim dlg As New dlgImport(Me)
        dlg.ShowDialog(Me)

        ' The grid is reloaded so imported rows appear. This rebinds DataSource and resets the
        ' current cell, so the search filter is set again on the new table.
        Call SetdgvView()
        Call txtSearch_TextChanged(Me, EventArgs.Empty)

    End Sub

    '機能      ：エクスポートボタンを押した時の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        'エクスポートファイル名取得
        Dim strFileName As String
        ' The title without the product-name prefix, plus the date as yyMMdd, plus ".xls". For
        ' example, "<product> - 荷主情報" becomes "荷主情報" followed by six digits and ".xls".
        strFileName = Me.Text.Replace(My.Application.Info.ProductName & " - ", "") _
            & Now.ToString("yyMMdd") & ".xls"

        'エクスポート処理
        If FileExport(dgvView, strFileName) = False Then
            Exit Sub
        End If

        'ファイルを保存したことをユーザへ知らせる
        MessageBox.Show("デスクトップにExcelファイル " & strFileName _
            & " を出力しました。", "エクスポート")

    End Sub

    '機能      ：印刷プレビューボタンを押した時の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click

        ' dgvPrint is shared state read by the preview and print code, so it must point at this
        ' grid before either one runs.
        dgvPrint = Me.dgvView
        Dim PP As New dlgPreview

        If CheckPrinter() = True Then
            ' The dialog opens only when CheckPrinter returns True, but it is disposed in both
            ' cases.
            PP.ShowDialog()
        End If
        PP.Dispose()

    End Sub

    '機能      ：印刷ボタンを押した時の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        dgvPrint = Me.dgvView
        Call Print()

    End Sub

    '機能      ：終了ボタンを押した時の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()

    End Sub

#End Region

#Region "コントロールイベントハンドラ"

    '機能      ：セル選択変更時の処理
    '返り値    ：なし
    '機能説明  ：なし
    '備考　    ：なし
    Private Sub dgvView_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvView.CurrentCellChanged

        ' Guards against the event firing before the grid is bound.
        If dgvView.DataSource Is Nothing Then
            Exit Sub
        End If

        '新規作成画面へ移る
        Call SettpEditNew()

        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        txtEditOwnerCD.Text = _
            Convert.ToString(dgvView.CurrentRow.Cells("荷主CD").Value)
        txtEditOwnerName.Text = _
            Convert.ToString(dgvView.CurrentRow.Cells("荷主名").Value)

        ' Replaces the "登録" caption that SettpEditNew just set, so a selected row means the form
        ' is editing that row.
        btnNew.Text = "新規作成(&N)"

    End Sub

#End Region

#Region "入力チェックメソッド"

    ''' <summary>
    ''' Returns True on an error, after showing a message and focusing the box. A code must be
    ''' non-empty, five characters long, accepted by IsInteger, and not already in the table.
    ''' </summary>
    Private Function CheckEditOwnerCD() As Boolean

        Dim dt As System.Data.DataTable
        Dim dr() As System.Data.DataRow

        If txtEditOwnerCD.Text = "" Then
            MessageBox.Show("荷主CDは必須入力項目です。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditOwnerCD.Select()
            Return True
        End If

        ' Both conditions are tested. For example, "1234" fails on length and "12345" passes.
        If IsInteger(txtEditOwnerCD.Text) = False _
            Or txtEditOwnerCD.Text.Length <> 5 Then
            MessageBox.Show("荷主CDは5桁の半角数字で入力してください。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditOwnerCD.Select()
            Return True
        End If

        dt = DirectCast(dgvView.DataSource, System.Data.DataTable)
        ' Select searches the whole table, including rows hidden by the search filter, so a
        ' duplicate is found even when it is not visible.
        dr = dt.Select("荷主CD = '" & txtEditOwnerCD.Text & "'")

        If dr.Count <> 0 Then
            MessageBox.Show("入力された荷主CDは既に登録されています。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditOwnerCD.Select()
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns True on an error. A name must be non-empty, at most 255 characters, free of single
    ''' quotes, and not already in the table.
    ''' </summary>
    Private Function CheckEditOwnerName() As Boolean

        Dim dt As System.Data.DataTable
        Dim dr() As System.Data.DataRow

        If txtEditOwnerName.Text = "" Then
            MessageBox.Show("荷主名は必須入力項目です。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditOwnerName.Select()
            Return True
        End If

        If txtEditOwnerName.Text.Length > 255 Then
            MessageBox.Show("荷主名は255文字以内で入力してください。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditOwnerName.Select()
            Return True
        End If

        ' Rejecting quotes keeps the quoted literal in the Select filter below well formed.
        If txtEditOwnerName.Text.Contains("'") = True Then
            MessageBox.Show("シングルクォーテーション（'）は入力はできません。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditOwnerName.Select()
            Return True
        End If

        dt = DirectCast(dgvView.DataSource, System.Data.DataTable)
        dr = dt.Select("荷主名 = '" & txtEditOwnerName.Text & "'")

        If dr.Count <> 0 Then
            MessageBox.Show("入力された荷主名は既に登録されています。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditOwnerName.Select()
            Return True
        End If

        Return False

    End Function

#End Region

#Region "その他メソッド"

    ''' <summary>
    ''' Loads the owner table into the grid and formats each column. The current cell is set to the
    ''' first visible column of row 0, so a hidden column such as the ID is never chosen.
    ''' </summary>
    Private Sub SetdgvView()

        Dim dt As System.Data.DataTable
        dt = GetTable("荷主情報")
        dgvView.DataSource = dt

        For i As Integer = 0 To dgvView.Columns.Count - 1

            SetdgvViewColumn(dgvView.Columns(i))

            If dgvView.Rows.Count <> 0 AndAlso dgvView.CurrentCell Is Nothing AndAlso _
                dgvView.Columns(i).Visible = True Then

                ' Setting CurrentCell fires CurrentCellChanged, which fills the edit boxes from
                ' this row.
                dgvView.CurrentCell = dgvView.Rows(0).Cells(i)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Enters new-entry mode: empty boxes and the "登録" caption, which makes btnNew register.
    ''' </summary>
    Private Sub SettpEditNew()

        txtEditOwnerCD.Text = ""
        txtEditOwnerName.Text = ""

        btnNew.Text = "登録(&E)"

    End Sub

    ''' <summary>
    ''' Writes the current grid row's code, name, timestamp and user ID to the database row with the
    ''' same 荷主ID. ユーザーCD is not written.
    ''' </summary>
    Private Sub UpdateDatabase()

        If dgvView.DataSource Is Nothing Then
            Exit Sub
        End If

        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        '編集行バックアップ
        Dim dt As System.Data.DataTable
        dt = DirectCast(dgvView.DataSource, System.Data.DataTable)

        Dim dr() As System.Data.DataRow
        dr = dt.Select("荷主ID = " & Convert.ToString(dgvView.CurrentRow.Cells("荷主ID").Value))

        Using cn As New System.Data.OleDb.OleDbConnection(Provider)
            Using cm As OleDbCommand = cn.CreateCommand

                Dim strSql As String
                strSql = "UPDATE 荷主マスタ SET "

                ' OleDb binds ? placeholders by position, not by name, so the AddWithValue calls
                ' must stay in placeholder order: code, name, timestamp, user ID, then the ID in
                ' WHERE.
                strSql = strSql & "荷主CD = ?, "
                cm.Parameters.AddWithValue("@荷主CD", dr(0)("荷主CD"))
                strSql = strSql & "荷主名 = ?, "
                cm.Parameters.AddWithValue("@荷主名", dr(0)("荷主名"))
                strSql = strSql & "登録日時 = ?, "
                cm.Parameters.AddWithValue("@登録日時", dr(0)("登録日時"))
                strSql = strSql & "ユーザーID = ?"
                cm.Parameters.AddWithValue("@ユーザーID", dr(0)("ユーザーID"))

                strSql = strSql & " WHERE 荷主ID = ?"
                cm.Parameters.AddWithValue("@荷主ID", dr(0)("荷主ID"))

                cn.Open()
                cm.CommandText = strSql
                cm.ExecuteNonQuery()
                cn.Close()

            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Inserts the table's last row, which is the one btnNew has just added.
    ''' </summary>
    Private Sub InsertDatabase()

        '新規作成行データ格納
        Dim dt As System.Data.DataTable
        Dim dr As DataRow

        dt = DirectCast(dgvView.DataSource, System.Data.DataTable)
        dr = dt.Rows(dt.Rows.Count - 1)

        '新規作成レコード追加
        Using cn As New OleDbConnection(Provider)
            Using cm As OleDbCommand = cn.CreateCommand

                ' The three arrays are parallel: the same index gives a column name, its value and
                ' its type for SetInsertCommandText.
                Dim strColumnName As String() = {"荷主CD", "荷主名", "登録日時", "ユーザーID"}
                Dim obj As Object() = {dr("荷主CD"), dr("荷主名"), dr("登録日時"), dr("ユーザーID")}
                Dim type As System.Type() = _
                    {GetType(System.String), GetType(System.String), GetType(System.DateTime), _
                    GetType(System.Int32)}

                cm.CommandText = SetInsertCommandText("荷主マスタ", strColumnName, obj, type)

                cn.Open()
                cm.ExecuteNonQuery()
                ' GetIdentity is called on the same open connection, before Close, so the ID it
                ' returns belongs to this insert. The ID is written back so btnNew can use it.
                dr("荷主ID") = GetIdentity(cn)
                cn.Close()

            End Using
        End Using

    End Sub

#End Region

End Class
