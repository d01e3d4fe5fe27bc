' Maintains the shelf master table through a grid bound to a DataTable, with two search boxes that
' filter the grid and two edit boxes that change or create rows. Changing a selected row happens
' in the edit boxes' Validating handlers: each one writes to the DataRow, runs an UPDATE through
' UpdateDatabase and logs a history entry. Creating a row happens in btnNew_Click, and the
' button's caption is the mode flag: clicking "新規作成" clears the edit area, and clicking "登録"
' validates the input, appends a row and calls InsertDatabase. The caller form is hidden while
' this form is open and shown again when it closes.
Imports System.Data.OleDb

Public Class frmInfoShelf

#Region "初期化"
    '呼び出し元のフォームインスタンス
    Private frm As frmMain

    ''' <summary>
    ''' The caller form is kept so that Load can hide it and FormClosed can show it again, so it
    ''' must not be Nothing.
    ''' </summary>
    Public Sub New(ByVal f As frmMain)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        frm = f

    End Sub


    ''' <summary>
    ''' SetdgvView makes a cell current when rows exist, and that fires dgvView_CurrentCellChanged,
    ''' which fills the edit boxes. Only an empty table leaves no current row, and then the edit
    ''' area starts in register mode.
    ''' </summary>
    Private Sub frmInfoShelf_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '呼び出し元のフォームを非表示
        frm.Hide()

        ' btnExport_Click strips this prefix from the title to build the export file name, so the
        ' two must stay in step.
        Me.Text = My.Application.Info.ProductName & " - 棚情報"

        '最小ウィンドウサイズの設定
        Me.MinimumSize = New Size(700, 600)

        'データグリッドビューの設定
        SetdgvView()

        '編集用パラメータの初期化
        If Not dgvView.CurrentRow Is Nothing Then
        Else
            SettpEditNew()
        End If
    End Sub

    ''' <summary>
    ''' The form disposes itself after the caller is shown again.
    ''' </summary>
    Private Sub frmInfoShelf_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '呼び出し元のフォームの再表示
        frm.Show()
        Me.Dispose()
    End Sub

    Private Sub txtSearch_Enter(sender As Object, e As EventArgs) Handles txtSearchShelfCD.Enter, txtSearchShelfName.Enter
        '入力項目が選択された時、すべて選択状態にする
        Dim txt As System.Windows.Forms.TextBox = sender
        txt.Select(0, txt.Text.Length)
    End Sub

    ''' <summary>
    ''' Each non-empty box adds one LIKE condition, and the two are joined with AND. With both boxes
    ''' empty the filter is "", which shows every row. The filter is set on the DefaultView, the
    ''' view the grid displays for a bound DataTable.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchShelfCD.TextChanged, txtSearchShelfName.TextChanged

        ' The table is read from the grid each time, so the call from btnImport_Click after a
        ' reload filters the new table.
        Dim dtView As DataTable = dgvView.DataSource
        Dim strFilter As String = ""

        If Not txtSearchShelfCD.Text = "" Then
            ' The column name comes from the label text, so the label must keep matching the
            ' DataTable column. EscapeLikeValue keeps quotes and wildcard characters inside the
            ' LIKE literal as typed.
            strFilter &= lblSearchShelfCD.Text & " LIKE '%" & EscapeLikeValue(txtSearchShelfCD.Text) & "%'"
        End If

        If Not txtSearchShelfName.Text = "" Then
            If Not strFilter = "" Then strFilter &= " AND "
            strFilter &= lblSearchShelfName.Text & " LIKE '%" & EscapeLikeValue(txtSearchShelfName.Text) & "%'"
        End If

        dtView.DefaultView.RowFilter = strFilter

    End Sub

    ''' <summary>
    ''' Clearing the boxes raises TextChanged, which removes the filter.
    ''' </summary>
    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        'すべてのテキストボックスをクリア
        txtSearchShelfCD.Text = ""
        txtSearchShelfName.Text = ""
    End Sub

    Private Sub txtEdit_Enter(sender As Object, e As EventArgs) Handles txtEditShelfCD.Enter, txtEditShelfName.Enter
        '入力項目が選択された時、すべて選択状態にする
        Dim txt As System.Windows.Forms.TextBox = sender
        txt.Select(0, txt.Text.Length)
    End Sub

    ''' <summary>
    ''' Commits a changed shelf code as soon as the box loses focus. Setting e.Cancel on a failed
    ''' check keeps the focus in the box. With no current row (register mode), checking is left to
    ''' btnNew_Click.
    ''' </summary>
    Private Sub txtEditShelfCD_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEditShelfCD.Validating

        txtEditShelfCD.Text = txtEditShelfCD.Text.Trim

        '選択中レコードが無い場合は処理を行わない
        If dgvView.CurrentRow Is Nothing Then Exit Sub

        ' An unchanged code must skip the check, or the duplicate test in CheckEditShelfCD would
        ' find the row itself and reject it.
        If txtEditShelfCD.Text = Convert.ToString(dgvView.CurrentRow.Cells("棚CD").Value) Then
            Exit Sub
        End If

        If CheckEditShelfCD() Then
            e.Cancel = True
        Else
            Dim DtTable As DataTable = dgvView.DataSource
            ' The row is looked up by its numeric ID in the whole table, with the value unquoted
            ' in the expression.
            Dim drArr() As DataRow = DtTable.Select("棚ID = " & Convert.ToString(dgvView.CurrentRow.Cells("棚ID").Value))
            ' The row is updated first because UpdateDatabase reads the values it writes from this
            ' row. Until EndEdit the row stays in the filtered view, so UpdateDatabase still finds it
            ' as the current row.
            drArr(0).BeginEdit()
            drArr(0)("棚CD") = SetTableValue(txtEditShelfCD.Text)
            drArr(0)("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            drArr(0)("ユーザーID") = strUserID
            drArr(0)("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

            '更新処理開始
            ResettspbInfo(ssStatus, "更新中...", 2)

            tspbInfo.Value += 1
            UpdateDatabase()
            drArr(0).EndEdit()

            tspbInfo.Value += 1
            ' The history entry records the changed field name and its new value.
            InsertMasterHistoryDB("棚マスタ", drArr(0)("棚ID"), GetIDfromName("作業", "変更"), "棚CD", drArr(0)("棚CD"))

            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the shelf-code handler, applied to the shelf name.
    ''' </summary>
    Private Sub txtEditShelfName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEditShelfName.Validating

        txtEditShelfName.Text = txtEditShelfName.Text.Trim

        '選択中レコードが無い場合は処理を行わない
        If dgvView.CurrentRow Is Nothing Then Exit Sub

        ' An unchanged name skips the duplicate check, which would otherwise match the row itself.
        If txtEditShelfName.Text = Convert.ToString(dgvView.CurrentRow.Cells("棚名").Value) Then
            Exit Sub
        End If

        If CheckEditShelfName() Then
            e.Cancel = True
        Else
            Dim DtTable As DataTable = dgvView.DataSource
            Dim drArr() As DataRow = DtTable.Select("棚ID = " & Convert.ToString(dgvView.CurrentRow.Cells("棚ID").Value))
            drArr(0).BeginEdit()
            drArr(0)("棚名") = SetTableValue(txtEditShelfName.Text)
            drArr(0)("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            drArr(0)("ユーザーID") = strUserID
            drArr(0)("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

            '更新処理開始
            ResettspbInfo(ssStatus, "更新中...", 2)

            tspbInfo.Value += 1
            UpdateDatabase()
            drArr(0).EndEdit()

            tspbInfo.Value += 1
            InsertMasterHistoryDB("棚マスタ", drArr(0)("棚ID"), GetIDfromName("作業", "変更"), "棚名", drArr(0)("棚名"))

            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

    ''' <summary>
    ''' The button caption decides the action. Clearing CurrentCell raises CurrentCellChanged, which
    ''' empties the edit boxes and leaves no current row, so the Validating handlers will not update
    ''' anything while a new entry is typed.
    ''' </summary>
    Private Sub btnNew_Click(sender As System.Object, e As System.EventArgs) Handles btnNew.Click
        If btnNew.Text = "新規作成(&N)" Then
            dgvView.CurrentCell = Nothing
            SettpEditNew()
            txtEditShelfCD.Select()
        Else
            ' OrElse stops at the first failing check, so only one error message appears.
            If CheckEditShelfCD() OrElse CheckEditShelfName() Then Exit Sub

            Dim DtTable As DataTable = dgvView.DataSource
            Dim dr As DataRow = DtTable.NewRow
            dr("棚CD") = SetTableValue(txtEditShelfCD.Text)
            dr("棚名") = SetTableValue(txtEditShelfName.Text)
            dr("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            dr("ユーザーID") = strUserID
            dr("ユーザーCD") = GetCDfromID("ユーザー", strUserID)
            ' The row must be added before InsertDatabase, because it reads the table's last row,
            ' and Rows.Add appends. The row has no 棚ID until InsertDatabase stores the generated
            ' one.
            DtTable.Rows.Add(dr)

            '更新処理開始
            ResettspbInfo(ssStatus, "更新中...", 2)

            tspbInfo.Value += 1
            InsertDatabase()

            tspbInfo.Value += 1
            ' dr("棚ID") now holds the ID written back by InsertDatabase.
            InsertMasterHistoryDB("棚マスタ", dr("棚ID"), GetIDfromName("作業", "追加"), "", "")

            ' Selecting the new row raises CurrentCellChanged, which refills the edit boxes and
            ' sets the caption back to "新規作成". If the search filter hides the new row, no grid row
            ' matches and nothing is selected.
            For Each dgvRow As DataGridViewRow In dgvView.Rows
                If dgvRow.Cells("棚ID").Value <> dr("棚ID") Then
                    Continue For
                Else
                    dgvView.CurrentCell = dgvRow.Cells("棚CD")
                    Exit For
                End If
            Next dgvRow

            MessageBox.Show("登録しました。", "新規作成", MessageBoxButtons.OK)

            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

    ''' <summary>
    ''' After the dialog closes, the grid is rebound to a freshly loaded table.
    ''' </summary>
    Private Sub btnImport_Click(sender As System.Object, e As System.EventArgs) Handles btnImport.Click
        Dim dlg As New dlgImport(Me)
        dlg.ShowDialog(Me)
        ' The grid is reloaded so that imported rows appear, and the search filter is set again.
        SetdgvView()
        txtSearch_TextChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub btnExport_Click(sender As System.Object, e As System.EventArgs) Handles btnExport.Click

        ' The name is the title without the product prefix ("棚情報") followed by a six-digit yyMMdd
        ' stamp and ".xls".
        Dim fn As String = Me.Text.Replace(My.Application.Info.ProductName & " - ", "") & Now.ToString("yyMMdd") & ".xls"
        ' If FileExport returns False, no completion message is shown.
        If Not FileExport(dgvView, fn) Then Exit Sub

        MessageBox.Show("デスクトップにExcelファイル " & fn & " を出力しました。", "エクスポート")

    End Sub

    Private Sub btnPreview_Click(sender As System.Object, e As System.EventArgs) Handles btnPreview.Click
        ' dgvPrint is a shared variable that the preview dialog and Print work from, so it must be
        ' set first.
        dgvPrint = dgvView

        Dim dlg As New dlgPreview
        ' The dialog is shown only when CheckPrinter passes, but it is disposed in both cases.
        If CheckPrinter() Then dlg.ShowDialog()
        dlg.Dispose()
    End Sub

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        dgvPrint = dgvView

        Print()
    End Sub
#End Region

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The edit boxes are cleared first, so a move to no row leaves them empty in register mode. A
    ''' move to a row fills them and restores the "新規作成" caption.
    ''' </summary>
    Private Sub dgvView_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvView.CurrentCellChanged
        ' This skips events raised before any table is bound.
        If dgvView.DataSource Is Nothing Then Exit Sub
        SettpEditNew()

        '選択中レコードが無い場合は処理を行わない
        If dgvView.CurrentRow Is Nothing Then Exit Sub

        '帳票フィールドの値をEditコントロールにセット
        txtEditShelfCD.Text = Convert.ToString(dgvView.CurrentRow.Cells("棚CD").Value)
        txtEditShelfName.Text = Convert.ToString(dgvView.CurrentRow.Cells("棚名").Value)

        btnNew.Text = "新規作成(&N)"

    End Sub

    ''' <summary>
    ''' Returns True when the input is invalid, after showing a message and focusing the box. The
    ''' rules are: required, exactly 5 characters, alphanumeric, and not already present.
    ''' </summary>
    Private Function CheckEditShelfCD() As Boolean
        Dim DtTable As DataTable
        Dim drArr() As DataRow

        If txtEditShelfCD.Text = "" Then
            MessageBox.Show("棚CDは必須入力項目です。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditShelfCD.Select()
            Return True
        End If

        ' Or evaluates both tests. For example, "AB12" has length 4 and is rejected.
        If Not IsAlphanumericChar(txtEditShelfCD.Text) Or Not txtEditShelfCD.Text.Length = 5 Then
            MessageBox.Show("棚CDは5桁の半角英数字で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditShelfCD.Select()
            Return True
        End If

        DtTable = dgvView.DataSource
        ' DataTable.Select searches every row, including rows hidden by the search filter, so
        ' duplicates are caught even when they are not visible.
        drArr = DtTable.Select("棚CD = '" & txtEditShelfCD.Text & "'")
        If Not drArr.Count = 0 Then
            MessageBox.Show("入力された棚CDは既に登録されています。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditShelfCD.Select()
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns True on invalid input, like CheckEditShelfCD. The rules are: required, at most 255
    ''' characters, no single quote, and not already present.
    ''' </summary>
    Private Function CheckEditShelfName() As Boolean
        Dim DtTable As DataTable
        Dim drArr() As DataRow

        If txtEditShelfName.Text = "" Then
            MessageBox.Show("棚名は必須入力項目です。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditShelfName.Select()
            Return True
        End If

        If txtEditShelfName.Text.Length > 255 Then
            MessageBox.Show("棚名は255文字以内で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditShelfName.Select()
            Return True
        End If

        ' The name is placed inside quotes in the Select expression below, so a single quote would
        ' break that expression.
        If txtEditShelfName.Text.Contains("'") Then
            MessageBox.Show("シングルクォーテーション（'）は入力はできません。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditShelfName.Select()
            Return True
        End If

        DtTable = dgvView.DataSource
        drArr = DtTable.Select("棚名 = '" & txtEditShelfName.Text & "'")
        If Not drArr.Count = 0 Then
            MessageBox.Show("入力された棚名は既に登録されています。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditShelfName.Select()

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' SetdgvViewColumn is applied before the Visible test, so the first cell made current lies in
    ''' a column that stays visible. Once a cell is current, later columns are left alone.
    ''' </summary>
    Private Sub SetdgvView()
        Dim DtTable As DataTable = GetTable("棚情報")
        dgvView.DataSource = DtTable

        For i As Integer = 0 To dgvView.Columns.Count - 1
            SetdgvViewColumn(dgvView.Columns.Item(i))
            If (dgvView.Rows.Count <> 0) AndAlso (dgvView.CurrentCell Is Nothing) AndAlso (dgvView.Columns(i).Visible) Then
                dgvView.CurrentCell = dgvView.Rows(0).Cells(i)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Setting the caption to "登録" puts btnNew_Click into register mode.
    ''' </summary>
    Private Sub SettpEditNew()
        txtEditShelfCD.Text = ""
        txtEditShelfName.Text = ""
        btnNew.Text = "登録(&E)"
    End Sub

    ''' <summary>
    ''' Writes the current row's values to the database, matched by 棚ID. It does nothing when no
    ''' table is bound or no row is current.
    ''' </summary>
    Private Sub UpdateDatabase()
        '選択中レコードが無い場合は処理を行わない
        If dgvView.DataSource Is Nothing Then Exit Sub
        If dgvView.CurrentRow Is Nothing Then Exit Sub

        Dim DtTable As DataTable = dgvView.DataSource
        Dim drArr() As DataRow = DtTable.Select("棚ID = " & Convert.ToString(dgvView.CurrentRow.Cells("棚ID").Value))

        Using con As New OleDbConnection(Provider)
            Using com As OleDbCommand = con.CreateCommand

                'UPDATE SQL文の生成
                Dim strSQL As String = "UPDATE 棚マスタ SET "
                strSQL &= "棚CD = ?, "
                strSQL &= "棚名 = ?, "
                strSQL &= "登録日時 = ?, "
                strSQL &= "ユーザーID = ?"
                strSQL &= " WHERE 棚ID = ?"

                ' OleDb binds "?" placeholders by position, so this array must list the columns in
                ' the same order as the SET clause, with 棚ID last for the WHERE clause.
                For Each strCol As String In New String() {"棚CD", "棚名", "登録日時", "ユーザーID", "棚ID"}
                    com.Parameters.AddWithValue("@" & strCol, drArr(0)(strCol))
                Next strCol

                con.Open()
                com.CommandText = strSQL
                com.ExecuteNonQuery()
                con.Close()
            End Using

        End Using

    End Sub

    ''' <summary>
    ''' Inserts the table's last row, which btnNew_Click has just appended. The row's ID is not
    ''' sent, because the database generates it.
    ''' </summary>
    Private Sub InsertDatabase()
        Dim DtTable As DataTable = dgvView.DataSource
        Dim dr As DataRow = DtTable.Rows(DtTable.Rows.Count - 1)

        Using con As New OleDbConnection(Provider)
            Using com As OleDbCommand = con.CreateCommand

                'INSERT SQL文の生成
                Dim strColumn() As String = {"棚CD", "棚名", "登録日時", "ユーザーID"}
                Dim objValue() As Object = {dr("棚CD"), dr("棚名"), dr("登録日時"), dr("ユーザーID")}

                ' The placeholders bind in the order of strColumn, which matches objValue index by
                ' index.
                com.CommandText = "INSERT INTO 棚マスタ (" & String.Join(", ", strColumn) & ") VALUES (?, ?, ?, ?)"
                For i As Integer = 0 To strColumn.Length - 1
                    com.Parameters.AddWithValue("@" & strColumn(i), objValue(i))
                Next i

                con.Open()
                com.ExecuteNonQuery()
                ' GetIdentity is called on the same connection that ran the insert, before it is
                ' closed. The value is stored in the row so the grid and the history entry can use
                ' it.
                dr("棚ID") = GetIdentity(con)
                con.Close()
            End Using

        End Using
    End Sub
End Class
