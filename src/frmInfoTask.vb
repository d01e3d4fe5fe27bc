''' <summary>
''' Maintains the work master table: a grid bound to a DataTable from GetTable, filtered by category
''' and search text, plus two edit boxes that write changes straight to the database. The category
''' combo index (0 or 1) is also the leading digit that every work code in that category must have,
''' and both the row filter and CheckEditTaskCD depend on it. Edits to an existing row are saved
''' from the Validating handlers, which update the bound DataRow, run UpdateDatabase and record
''' history. The New button switches between clearing the boxes and registering a row, using its own
''' label as the mode. The main form stays hidden while this form is open.
''' </summary>
Public Class frmInfoTask
    ''' <summary>
    ''' Main form passed to the constructor; hidden on load and shown again when this form closes.
    ''' </summary>
    Private frm As frmMain

    Public Sub New(ByVal f As frmMain)
        InitializeComponent()
        frm = f
    End Sub

#Region "フォームイベント処理"
    Private Sub frmInfoTask_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Hidden here and restored in FormClosed, so only one of the two forms is visible at a
        ' time.
        frm.Hide()
        Me.Text = My.Application.Info.ProductName & " - 作業情報"
        '最小サイズを設定する
        Me.MinimumSize = New Size(700, 600)
        'dgvViewの設定
        SetdgvView()
        ' An empty table leaves no current row, so the edit boxes start cleared and the button
        ' starts in register mode.
        If dgvView.CurrentRow Is Nothing Then
            SettpEditNew()
        End If
        'cbCategoryの設定
        cbCategory.Items.Add("入庫作業")
        cbCategory.Items.Add("出庫作業")
        ' Setting index 0 raises SelectedIndexChanged, which applies the first row filter; before
        ' this the grid shows every row.
        cbCategory.SelectedIndex = 0
    End Sub

    Private Sub frmInfoTask_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frm.Show()
        ' Disposed explicitly once the main form is visible again.
        Me.Dispose()
    End Sub

#End Region

#Region "コントロールイベント処理"
    Private Sub cbCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCategory.SelectedIndexChanged
        ' Index 0 or 1 becomes the required leading digit of 作業CD in the filter.
        dgvViewRowFilter()
    End Sub

    Private Sub txtSearch_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchTaskCD.Enter, txtSearchTaskName.Enter
        Dim txt As TextBox = DirectCast(sender, TextBox)
        ' Selecting the whole text on entry lets typing replace the previous search term.
        txt.Select(0, txt.Text.Length)
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchTaskCD.TextChanged, txtSearchTaskName.TextChanged
        ' The filter is rebuilt from both search boxes on every keystroke.
        dgvViewRowFilter()
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Each assignment raises TextChanged, so the filter is rebuilt twice; after the second,
        ' only the category condition is left.
        txtSearchTaskCD.Text = ""
        txtSearchTaskName.Text = ""
    End Sub

    Private Sub txtEdit_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEditTaskCD.Enter, txtEditTaskName.Enter
        Dim txt As TextBox = DirectCast(sender, TextBox)
        txt.Select(0, txt.Text.Length)
    End Sub

    Private Sub txtEditTaskCD_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEditTaskCD.Validating
        'トリムchange処理の前に行う
        txtEditTaskCD.Text = txtEditTaskCD.Text.Trim
        ' No current row means new-entry mode, where the code is checked only when the register
        ' button is pressed. An unchanged value writes nothing. A failed check cancels validation
        ' so focus stays in the box.
        If dgvView.CurrentRow Is Nothing Then
        ElseIf txtEditTaskCD.Text = Convert.ToString(dgvView.CurrentRow.Cells("作業CD").Value) Then
            '値の変更が無いとき
        ElseIf CheckEditTaskCD() Then
            e.Cancel = True
        Else
            'dgvView編集中の行のテキスト値変更時
            Dim dt As DataTable = DirectCast(dgvView.DataSource, DataTable)
            ' The row is found by 作業ID in the whole table, because grid row positions follow the
            ' filtered view and not dt.Rows.
            Dim dr() As DataRow = dt.Select("作業ID = " & Convert.ToString(dgvView.CurrentRow.Cells("作業ID").Value))
            ' The table row is changed first because UpdateDatabase builds its statement from this
            ' row's values. Until EndEdit the row stays in the filtered view, so the current row
            ' that UpdateDatabase looks up is still this one.
            dr(0).BeginEdit()
            dr(0)("作業CD") = SetTableValue(txtEditTaskCD.Text)
            dr(0)("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            dr(0)("ユーザーID") = strUserID
            ' ユーザーCD is kept only in the table for display; UpdateDatabase writes ユーザーID to the
            ' database.
            dr(0)("ユーザーCD") = GetCDfromID("ユーザー", strUserID)
            'statusを更新中にする
            ResettspbInfo(ssStatus, "更新中...", 2)
            ' The progress value is raised once before and once after the database write.
            tspbInfo.Value += 1
            'DBを更新
            UpdateDatabase()
            dr(0).EndEdit()
            tspbInfo.Value += 1
            '履歴マスタを更新
            InsertMasterHistoryDB("作業マスタ", CInt(dr(0)("作業ID")), CInt(GetIDfromName("作業", "変更")), "作業CD", CStr(dr(0)("作業CD")))
            'status完了にする
            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

    Private Sub txtEditTaskName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEditTaskName.Validating
        'トリムchange処理の前に行う
        txtEditTaskName.Text = txtEditTaskName.Text.Trim
        ' Same flow as the code box: skip if no row or no change, cancel on a failed check,
        ' otherwise update the row and the database, then write history.
        If dgvView.CurrentRow Is Nothing Then
        ElseIf txtEditTaskName.Text = Convert.ToString(dgvView.CurrentRow.Cells("作業名").Value) Then
            '値の変更が無いとき
        ElseIf CheckEditTaskName() Then
            e.Cancel = True
        Else
            'dgvView編集中の行のテキスト値変更時
            Dim dt As DataTable = DirectCast(dgvView.DataSource, DataTable)
            Dim dr() As DataRow = dt.Select("作業ID = " & Convert.ToString(dgvView.CurrentRow.Cells("作業ID").Value))
            dr(0).BeginEdit()
            dr(0)("作業名") = SetTableValue(txtEditTaskName.Text)
            dr(0)("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            dr(0)("ユーザーID") = strUserID
            dr(0)("ユーザーCD") = GetCDfromID("ユーザー", strUserID)
            'statusを更新中にする
            ResettspbInfo(ssStatus, "更新中...", 2)
            tspbInfo.Value += 1
            'DBを更新
            UpdateDatabase()
            dr(0).EndEdit()
            tspbInfo.Value += 1
            '履歴マスタを更新
            InsertMasterHistoryDB("作業マスタ", CInt(dr(0)("作業ID")), CInt(GetIDfromName("作業", "変更")), "作業名", CStr(dr(0)("作業名")))
            'status完了にする
            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' The button label doubles as the mode flag: "新規作成" clears the boxes, and any other label
        ' means register.
        If btnNew.Text = "新規作成(&N)" Then
            '新規のための初期化
            dgvView.CurrentCell = Nothing
            SettpEditNew()
            txtEditTaskCD.Select()
        ElseIf CheckEditTaskCD() OrElse CheckEditTaskName() Then
        Else
            'データテーブルに行追加
            Dim dt As DataTable = DirectCast(dgvView.DataSource, DataTable)
            Dim dr As DataRow = dt.NewRow()
            dr("作業CD") = SetTableValue(txtEditTaskCD.Text)
            dr("作業名") = SetTableValue(txtEditTaskName.Text)
            dr("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            dr("ユーザーID") = strUserID
            dr("ユーザーCD") = GetCDfromID("ユーザー", strUserID)
            ' Must be added before InsertDatabase, which reads the last row of dt.Rows.
            dt.Rows.Add(dr)
            'statusを更新中にする
            ResettspbInfo(ssStatus, "更新中...", 2)
            tspbInfo.Value += 1
            'DBに追加
            InsertDatabase()
            tspbInfo.Value += 1
            '履歴マスタを更新
            InsertMasterHistoryDB("作業マスタ", CInt(dr("作業ID")), CInt(GetIDfromName("作業", "追加")), "", "")
            '追加した行にカレントセルを移動
            For Each row As DataGridViewRow In dgvView.Rows
                If row.Cells("作業ID").Value <> dr("作業ID") Then
                Else
                    dgvView.CurrentCell = row.Cells("作業CD")
                    Exit For
                End If
            Next
            MessageBox.Show("登録しました。", "新規作成", MessageBoxButtons.OK)
            'status完了にする
            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim dlg As New dlgImport(Me)
        dlg.ShowDialog(Me)
        ' SetdgvView binds a freshly loaded table whose view has no filter, so the filter must be
        ' reapplied.
        SetdgvView()
        dgvViewRowFilter()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        'FileNameを作業情報yymmdd.xls（作成日時）とする
        Dim FileName As String = Text.Replace(My.Application.Info.ProductName & " - ", "") & Now.ToString("yyMMdd") & ".xls"
        If Not FileExport(dgvView, FileName) Then
        Else
            MessageBox.Show("デスクトップにExcelファイル " & FileName & " を出力しました。", "エクスポート")
        End If
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        dgvView.SubTitle = cbCategory.Text
        ' dgvPrint is shared state read by the preview dialog and Print; the subtitle carries the
        ' category name onto the output.
        dgvPrint = dgvView
        Dim dlg As New dlgPreview
        ' The dialog is disposed whether or not it was shown.
        If CheckPrinter() Then dlg.ShowDialog()
        dlg.Dispose()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        dgvView.SubTitle = cbCategory.Text
        dgvPrint = dgvView
        Print()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub dgvView_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvView.CurrentCellChanged
        ' Changes raised before the grid is bound are ignored.
        If dgvView.DataSource Is Nothing Then
        Else
            txtEditTaskCD.Enabled = True
            txtEditTaskName.Enabled = True
            ' Clears the boxes and sets the register label; when a row is current, both are
            ' overwritten just below.
            SettpEditNew()
            If dgvView.CurrentRow Is Nothing Then
            Else
                txtEditTaskCD.Text = Convert.ToString(dgvView.CurrentRow.Cells("作業CD").Value)
                txtEditTaskName.Text = Convert.ToString(dgvView.CurrentRow.Cells("作業名").Value)
                btnNew.Text = "新規作成(&N)"
                '基本データは更新不可とする
                txtEditTaskCD.Enabled = Convert.ToBoolean(dgvView.CurrentRow.Cells("作業ID").Value >= 10)
                txtEditTaskName.Enabled = Convert.ToBoolean(dgvView.CurrentRow.Cells("作業ID").Value >= 10)
            End If
        End If
    End Sub
#End Region

#Region "プロシージャ"
    ''' <summary>
    ''' Returns True when the code is invalid, after showing the reason and focusing the box.
    ''' </summary>
    Private Function CheckEditTaskCD() As Boolean
        If txtEditTaskCD.Text = "" Then
            MessageBox.Show("作業CDは必須入力項目です。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditTaskCD.Select()
            Return True
        ElseIf IsInteger(txtEditTaskCD.Text) = False Or txtEditTaskCD.Text.Length <> 4 Then
            MessageBox.Show("作業CDは4桁の半角数字で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditTaskCD.Select()
            Return True
        ElseIf txtEditTaskCD.Text.Substring(0, 1) <> cbCategory.SelectedIndex.ToString Then
            MessageBox.Show(cbCategory.Text & " に関する作業CDは、" & cbCategory.SelectedIndex.ToString & " から始まる必要があります。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditTaskCD.Select()
            Return True
        Else
            'データテーブルを生成
            Dim dt As DataTable = DirectCast(dgvView.DataSource, DataTable)
            ' dt.Select searches every table row, including filtered-out ones, so a code used in
            ' the other category or hidden by a search still counts as a duplicate.
            Dim dr() As DataRow = dt.Select("作業CD = '" & txtEditTaskCD.Text & "'")
            If dr.Count <> 0 Then
                MessageBox.Show("入力された作業CDは既に登録されています。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtEditTaskCD.Select()
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Private Function CheckEditTaskName() As Boolean
        If txtEditTaskName.Text = "" Then
            MessageBox.Show("作業名は必須入力項目です。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditTaskName.Select()
            Return True
        ElseIf txtEditTaskName.Text.Length > 255 Then
            MessageBox.Show("作業名は255文字以内で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditTaskName.Select()
            Return True
        ElseIf txtEditTaskName.Text.Contains("'") Then
            MessageBox.Show("シングルクォーテーション（'）は入力はできません。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditTaskName.Select()
            Return True
        Else
            'データテーブルを生成
            Dim dt As DataTable = DirectCast(dgvView.DataSource, DataTable)
            Dim dr() As DataRow = dt.Select("作業名 = '" & txtEditTaskName.Text & "'")
            If dr.Count <> 0 Then
                MessageBox.Show("入力された作業名は既に登録されています。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtEditTaskName.Select()
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Private Sub SetdgvView()
        Dim dt As DataTable = GetTable("作業情報")
        ' Binding a new table replaces the previous one and its view's filter.
        dgvView.DataSource = dt
        '列幅の設定
        For columnNumber As Integer = 0 To dgvView.Columns.Count - 1
            SetdgvViewColumn(dgvView.Columns(columnNumber))
            ' Makes the first visible column of row 0 current. After that CurrentCell is no longer
            ' Nothing, so later columns leave it alone.
            If dgvView.Rows.Count <> 0 AndAlso dgvView.CurrentCell Is Nothing AndAlso dgvView.Columns(columnNumber).Visible Then
                dgvView.CurrentCell = dgvView.Rows(0).Cells(columnNumber)
            End If
        Next
    End Sub

    Private Sub SettpEditNew()
        txtEditTaskCD.Text = ""
        txtEditTaskName.Text = ""
        btnNew.Text = "登録(&E)"
    End Sub

    Private Sub dgvViewRowFilter()
        Dim dt As DataTable = DirectCast(dgvView.DataSource, DataTable)
        ' The category condition is always present, so RowFilter is never empty and each search
        ' term is joined with AND. Example: category 0 and code search "12" give "SUBSTRING(作業CD,
        ' 1, 1) = 0 AND … LIKE '%12%'".
        Dim RowFilter As String = "SUBSTRING(作業CD, 1, 1) = " & cbCategory.SelectedIndex.ToString
        If txtSearchTaskCD.Text <> "" Then
            If RowFilter <> "" Then
                RowFilter += " AND "
            End If
            ' The label text is used as the column name in the filter expression.
            RowFilter += lblSearchTaskCD.Text & " LIKE '%" & EscapeLikeValue(txtSearchTaskCD.Text) & "%'"
        End If
        If txtSearchTaskName.Text <> "" Then
            If RowFilter <> "" Then
                RowFilter += " AND "
            End If
            RowFilter += lblSearchTaskName.Text & " LIKE '%" & EscapeLikeValue(txtSearchTaskName.Text) & "%'"
        End If
        dt.DefaultView.RowFilter = RowFilter
    End Sub

    'LIKE条件に埋め込む文字列をエスケープする
    Private Function EscapeLikeValue(ByVal value As String) As String
        ' Wraps [, ], * and % in brackets so they match literally and doubles quotes; for example,
        ' 5%' becomes 5[%]''.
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

    Private Sub UpdateDatabase()
        ' Does nothing without a bound table or a current row.
        If dgvView.DataSource Is Nothing Then
        ElseIf dgvView.CurrentRow Is Nothing Then
        Else
            'dgvView編集中の行に相当するデータテーブルの行を取得
            Dim dt As DataTable = DirectCast(dgvView.DataSource, DataTable)
            Dim dr() As DataRow = dt.Select("作業ID = " & Convert.ToString(dgvView.CurrentRow.Cells("作業ID").Value))
            ' Using closes the connection and disposes the command even if ExecuteNonQuery throws.
            Using cn As New OleDb.OleDbConnection(Provider), _
                cm As OleDb.OleDbCommand = cn.CreateCommand
                Dim strSQL As String
                '更新するテーブルを選択
                strSQL = "UPDATE 作業マスタ SET "
                'メンバーを追加
                strSQL += "作業CD = " & GetDataString(GetstrValue(dr(0)("作業CD")), dt.Columns("作業CD").DataType) & ", "
                ' Each value passes through GetstrValue and then GetDataString with the table
                ' column's type, which produces the literal for the SQL text.
                strSQL += "作業名 = " & GetDataString(GetstrValue(dr(0)("作業名")), dt.Columns("作業名").DataType) & ", "
                strSQL += "登録日時 = " & GetDataString(GetstrValue(dr(0)("登録日時")), dt.Columns("登録日時").DataType) & ", "
                strSQL += "ユーザーID = " & GetDataString(GetstrValue(dr(0)("ユーザーID")), dt.Columns("ユーザーID").DataType)
                ' Only the row whose 作業ID matches the current grid row is updated.
                strSQL += " WHERE 作業ID = " & GetDataString(GetstrValue(dr(0)("作業ID")), dt.Columns("作業ID").DataType)
                cn.Open()
                cm.CommandText = strSQL
                cm.ExecuteNonQuery()
                cn.Close()
            End Using
        End If
    End Sub

    Private Sub InsertDatabase()
        Dim dt As DataTable = DirectCast(dgvView.DataSource, DataTable)
        ' Relies on the caller having just added the new row, so the last row is the new one.
        Dim dr As DataRow = dt.Rows(dt.Rows.Count - 1)
        Using cn As New OleDb.OleDbConnection(Provider), _
            cm As OleDb.OleDbCommand = cn.CreateCommand
            Dim strColumn() As String = {"作業CD", "作業名", "登録日時", "ユーザーID"}
            Dim objValue() As Object = {dr("作業CD"), dr("作業名"), dr("登録日時"), dr("ユーザーID")}
            ' Column types are given in the same order as strColumn and objValue for
            ' SetInsertCommandText.
            Dim tpColumn() As Type = {GetType(String), GetType(String), GetType(System.DateTime), GetType(Integer)}
            cm.CommandText = SetInsertCommandText("作業マスタ", strColumn, objValue, tpColumn)
            '新しいConnectionをOpen
            cn.Open()
            cm.ExecuteNonQuery()
            ' The identity is read while the connection that ran the INSERT is still open, and is
            ' stored in the row so the caller can use it.
            dr("作業ID") = GetIdentity(cn)
            cn.Close()
        End Using
    End Sub
#End Region

End Class
