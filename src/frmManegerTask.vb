' Manages which warehouse tasks apply to each product, shown as a grid with one checkbox column
' per task. SetdgvView builds the grid from an Access crosstab query, SettpEdit then creates one
' checkbox per task column, and SetcbOwner binds the owner list that drives the row filter.
' Toggling a checkbox, or clicking a task column header, changes the bound DataRow in memory,
' renumbers its task order with SetTaskNumbering, rewrites that product's rows through
' UpdateDatabase and logs a history entry.
Imports System.Data.OleDb

Public Class frmManegerTask
    ''' <summary>
    ''' Main form, hidden while this form is open and shown again when it closes.
    ''' </summary>
    Private frm As frmMain

    Public Sub New(ByVal f As frmMain)
        InitializeComponent()
        Me.frm = f
    End Sub

    Private Sub frmManegerTask_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frm.Hide()
        Me.Text = My.Application.Info.ProductName & " - 作業管理"
        Me.MinimumSize = New Size(700, 600)
        ' SettpEdit reads the task columns that SetdgvView creates, so it must run second.
        ' SetcbOwner runs last so that any owner-selection event finds the grid already bound.
        SetdgvView()
        SettpEdit()
        SetcbOwner()
    End Sub

    Private Sub frmManegerTask_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        frm.Show()
        Me.Dispose()
    End Sub

    Private Sub txtOwnerCD_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOwnerCD.Enter
        Me.txtOwnerCD.Select(0, Me.txtOwnerCD.Text.Length)
    End Sub

    Private Sub txtOwnerCD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOwnerCD.TextChanged
        ' The owner code box and the owner combo keep each other in sync. Each side writes the
        ' other only on a real change, because assigning an equal value raises no further change
        ' event. A code that matches no owner assigns -1.
        Dim Primary() As String = SQLModule.GetIDfromCD("荷主", Me.txtOwnerCD.Text)

        If Primary Is Nothing Then
            Me.cbOwnerName.SelectedValue = -1
        Else
            Me.cbOwnerName.SelectedValue = CInt(Primary(0))
        End If
    End Sub

    Private Sub cbOwnerName_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOwnerName.SelectedValueChanged
        ' Skips events raised before SetcbOwner binds the owner table.
        If Me.cbOwnerName.DataSource Is Nothing Then Exit Sub

        SetTableRowFilter()

        ' The filter above is applied even when no owner is selected. Only the write-back of the
        ' code is skipped.
        If Me.cbOwnerName.SelectedValue Is Nothing Then Exit Sub
        Me.txtOwnerCD.Text = SQLModule.GetCDfromID("荷主", CStr(Me.cbOwnerName.SelectedValue))
    End Sub

    Private Sub txtSearch_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchGoodsCD.Enter, txtSearchGoodsName.Enter, txtSearchManegerCD.Enter
        Dim txt As TextBox = CType(sender, TextBox)

        txt.Select(0, txt.Text.Length)
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchGoodsCD.TextChanged, txtSearchGoodsName.TextChanged, txtSearchManegerCD.TextChanged
        SetTableRowFilter()
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Me.txtSearchManegerCD.Text = ""
        Me.txtSearchGoodsCD.Text = ""
        Me.txtSearchGoodsName.Text = ""
    End Sub

    ''' <summary>
    ''' Wired by AddHandler in SettpEdit. By the time Click fires, the CheckBox has already toggled
    ''' itself, so chk.Checked holds the new state.
    ''' </summary>
    Private Sub chkEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.dgvView.DataSource Is Nothing Then Exit Sub
        If Me.dgvView.CurrentRow Is Nothing Then Exit Sub

        Dim chk As CheckBox = CType(sender, CheckBox)

        If Me.cbOwnerName.SelectedValue Is Nothing Then
            MessageBox.Show("荷主が設定されていません。", "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.cbOwnerName.Select()
            Exit Sub
        End If

        ' These four tasks are fixed, so the toggle is undone in either direction before the
        ' message is shown.
        If chk.Text = "入庫" Or chk.Text = "棚入れ" Or chk.Text = "ピッキング" Or chk.Text = "出庫" Then
            chk.Checked = Not chk.Checked
            MessageBox.Show(chk.Text & " のチェックをはずすことはできません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The task ID is also the pivot column name, so it indexes the DataRow directly.
        Dim strTaskID As String = GetTaskIDfromName(chk.Text)
        Dim dtView As DataTable = CType(Me.dgvView.DataSource, DataTable)
        ' Searches the whole table rather than the filtered view, and edits the first row with
        ' this product ID.
        Dim rowView() As DataRow = dtView.Select("商品ID = " & Convert.ToString(Me.dgvView.CurrentRow.Cells("商品ID").Value))

        If chk.Checked = True Then
            ' 1 only marks the task as present. SetTaskNumbering then replaces it with the task's
            ' sequence position.
            rowView(0)(strTaskID) = 1
        Else
            rowView(0)(strTaskID) = DBNull.Value
        End If

        SetTaskNumbering(rowView(0))
        rowView(0)("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
        rowView(0)("ユーザーID") = MainModule.strUserID
        rowView(0)("ユーザーCD") = SQLModule.GetCDfromID("ユーザー", MainModule.strUserID)

        ' The progress bar maximum is 2, matching the two steps below.
        MainModule.ResettspbInfo(Me.ssStatus, "更新中...", 2)

        Me.tspbInfo.Value += 1
        UpdateDatabase(rowView(0))

        Me.tspbInfo.Value += 1
        ' Logs the task name with the new state as "True" or "False".
        SQLModule.InsertMasterHistoryDB("作業管理DB", CInt(rowView(0)("商品ID")), CInt(SQLModule.GetIDfromName("作業", "変更")), chk.Text, chk.Checked.ToString)

        MainModule.ResettspbInfo(Me.ssStatus, "", 1)
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        'メニューエクスポート
        Dim strFileName As String = Me.Text.Replace(My.Application.Info.ProductName & " - ", "") & Now.ToString("yyMMdd") & ".xls"

        ' The name is the window title without the product-name prefix, plus a yyMMdd stamp and
        ' .xls. A False result means no file was written, so no message is shown.
        If SQLModule.FileExport(Me.dgvView, strFileName) = False Then Exit Sub

        MessageBox.Show("デスクトップにExcelファイル " & strFileName & " を出力しました。", "エクスポート")
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        ' The owner name is printed as a subtitle. PrintModule reads the grid from its shared
        ' dgvPrint field, so that field must be set first.
        Me.dgvView.SubTitle = Me.cbOwnerName.Text
        PrintModule.dgvPrint = Me.dgvView

        Using dlg As New dlgPreview
            If PrintModule.CheckPrinter() = False Then Exit Sub
            dlg.ShowDialog()
        End Using
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Me.dgvView.SubTitle = Me.cbOwnerName.Text
        PrintModule.dgvPrint = Me.dgvView

        PrintModule.Print()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        'システム終了
        Me.Close()
    End Sub

    ''' <summary>
    ''' Mirrors the current row into the checkboxes on tpEdit by matching each checkbox's text to a
    ''' column header. A DBNull cell clears the checkbox and any other value checks it. tpEdit is
    ''' expected to hold only the checkboxes added by SettpEdit.
    ''' </summary>
    Private Sub dgvView_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvView.CurrentCellChanged
        If Me.dgvView.DataSource Is Nothing Then Exit Sub
        If Me.dgvView.CurrentRow Is Nothing Then Exit Sub

        For Each ctlTab As Control In Me.tpEdit.Controls
            Dim chk As CheckBox = CType(ctlTab, CheckBox)

            For Each col As DataGridViewColumn In Me.dgvView.Columns
                If col.HeaderText <> chk.Text Then
                    Continue For
                Else
                    If Me.dgvView.CurrentRow.Cells(col.Index).Value Is DBNull.Value Then
                        chk.Checked = False
                    Else
                        chk.Checked = True
                    End If
                    Exit For
                End If
            Next col
        Next ctlTab
    End Sub

    ''' <summary>
    ''' Adds or removes one task for every displayed product at once. Only non-fixed task columns
    ''' react to the click.
    ''' </summary>
    Private Sub dgvView_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvView.ColumnHeaderMouseClick
        'ヘッダークリック
        If Me.dgvView.Rows.Count = 0 Then Exit Sub

        '作業列ではない場合はリターン
        If Me.dgvView.Columns(e.ColumnIndex).Name <> "作業" Then Exit Sub

        '作業名がおかしい場合はリターン
        If Me.dgvView.Columns(e.ColumnIndex).HeaderText = "入庫" Or Me.dgvView.Columns(e.ColumnIndex).HeaderText = "棚入れ" Or Me.dgvView.Columns(e.ColumnIndex).HeaderText = "ピッキング" Or Me.dgvView.Columns(e.ColumnIndex).HeaderText = "出庫" Then Exit Sub

        Dim dtView As DataTable = CType(Me.dgvView.DataSource, DataTable)
        Dim strField As String = Me.dgvView.Columns(e.ColumnIndex).DataPropertyName
        ' Counts the selected owner's rows that lack this task, ignoring the search boxes. If at
        ' least one lacks it, the action is "add". If none lacks it, every row already has the
        ' task, so the action becomes "remove".
        Dim rowView() As DataRow = dtView.Select("荷主ID = " & Convert.ToString(Me.cbOwnerName.SelectedValue) & " AND [" & strField & "] IS NULL")
        Dim strMessage As String = "表示されている全ての商品に対し、この作業を追加します。よろしいですか？"

        If rowView.Length = 0 Then strMessage = strMessage.Replace("追加", "削除")

        '仮更新メッセージ
        If MessageBox.Show(Me.dgvView.Columns(e.ColumnIndex).HeaderText & " 列がクリックされました。" & vbCrLf & strMessage, "更新確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Using cnDB As New OleDbConnection(MainModule.Provider)
            Using cmDB As OleDbCommand = cnDB.CreateCommand

                ' The progress maximum is the number of displayed rows, one step per row.
                MainModule.ResettspbInfo(Me.ssStatus, "更新中...", Me.dgvView.Rows.Count)

                'データベースを接続する
                cnDB.Open()

                '更新をかける
                Dim dgvTarget As DataGridViewRow

                ' dgvView.Rows holds only the rows left by the current RowFilter, so only
                ' displayed products are changed.
                For Each dgvTarget In Me.dgvView.Rows
                    Me.tspbInfo.Value += 1

                    rowView = dtView.Select("商品ID = " & Convert.ToString(dgvTarget.Cells("商品ID").Value))

                    ' The add/remove decision is carried by whether the confirmation text still
                    ' contains 追加.
                    If strMessage.Contains("追加") Then
                        rowView(0)(strField) = 1
                    Else
                        rowView(0)(strField) = DBNull.Value
                    End If

                    ' Each row gets the same treatment as a single checkbox click: renumber,
                    ' stamp, rewrite, log.
                    SetTaskNumbering(rowView(0))
                    rowView(0)("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
                    rowView(0)("ユーザーID") = MainModule.strUserID
                    rowView(0)("ユーザーCD") = SQLModule.GetCDfromID("ユーザー", MainModule.strUserID)

                    UpdateDatabase(rowView(0))
                    SQLModule.InsertMasterHistoryDB("作業管理DB", CInt(rowView(0)("商品ID")), CInt(SQLModule.GetIDfromName("作業", "変更")), Me.dgvView.Columns(e.ColumnIndex).HeaderText, CStr(strMessage.Contains("追加")))
                Next dgvTarget

                'データベースを閉じる
                cnDB.Close()

                strMessage = "表示されている全ての商品に " & Me.dgvView.Columns(e.ColumnIndex).HeaderText & " を追加しました。"
                ' The completion wording is chosen from the first row's cell after the update. A
                ' DBNull value there switches the wording to removal.
                If Me.dgvView.Rows(0).Cells(e.ColumnIndex).Value Is DBNull.Value Then strMessage = strMessage.Replace("追加", "削除")

                MessageBox.Show(strMessage, "更新完了")

                MainModule.ResettspbInfo(Me.ssStatus, "", 1)

            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Builds the grid in two queries. The first reads the tasks whose 作業CD starts with 0 or 1 (an
    ''' Access character range), ordered by 作業CD. The second is a TRANSFORM…PIVOT crosstab that
    ''' returns one row per product group and one column per task ID. Each pivot cell holds the
    ''' summed 順序, or Null where the product lacks that task.
    ''' </summary>
    Private Sub SetdgvView()
        Me.dgvView.Columns.Clear()
        Dim dtView As New DataTable

        Using cnDB As New OleDbConnection(MainModule.Provider)
            Using cmDB As OleDbCommand = cnDB.CreateCommand
                Using daDB As New OleDbDataAdapter(cmDB)
                    '使われている作業を取得する
                    cmDB.CommandText = "SELECT * FROM 作業マスタ WHERE 作業CD LIKE '[0-1]%' ORDER BY 作業CD"
                    daDB.Fill(dtView)

                    'SQL文の記述
                    Dim strSQL As String = "TRANSFORM SUM(作業管理.順序) SELECT 作業管理.商品ID, 作業管理.管理CD, 作業管理.商品CD, 作業管理.商品名, 作業管理.荷主ID, 作業管理.登録日時, 作業管理.ユーザーID, 作業管理.ユーザーCD FROM 作業管理"
                    ' The IN list fixes the pivot columns and their order to the task-master
                    ' order. For task IDs 1, 2 and 5, the crosstab adds columns named "1", "2" and
                    ' "5" after the eight grouped fields.
                    strSQL &= " GROUP BY 作業管理.商品ID, 作業管理.管理CD, 作業管理.商品CD, 作業管理.商品名, 作業管理.荷主ID, 作業管理.登録日時, 作業管理.ユーザーID, 作業管理.ユーザーCD ORDER BY 作業管理.商品ID" & _
                              " PIVOT 作業管理.作業ID IN ("

                    '順番で列を作成するために(ダミー)配列を宣言しておく
                    Dim strText() As String = New String(dtView.Rows.Count - 1) {}

                    'TRANSFORMの行列を作成する
                    For i As Integer = 0 To dtView.Rows.Count - 1
                        If i <> 0 Then strSQL &= ", "
                        strSQL &= Convert.ToString(dtView.Rows(i).Item("作業ID"))

                        ' strText holds the task names parallel to the IN list, so pivot position
                        ' k gets header strText(k).
                        strText(i) = Convert.ToString(dtView.Rows(i).Item("作業名"))
                    Next i

                    cmDB.CommandText = strSQL & ")"

                    dtView = New DataTable
                    daDB.Fill(dtView)

                    Me.dgvView.Columns.Clear()
                    ' Every column from the one named "1" onward is treated as a pivot column. For
                    ' example, if "1" sits at index 8, table column 10 takes its header from
                    ' strText(2).
                    Dim intLastColIndex As Integer = dtView.Columns.IndexOf("1")

                    '作業部分が設定されているので可変の列をつくる
                    For i As Integer = intLastColIndex To dtView.Columns.Count - 1
                        ' The checkbox columns are added before DataSource is set. Binding then
                        ' generates the remaining eight columns after them, so task columns come
                        ' first in Index order. SetTaskNumbering depends on that order. Every task
                        ' column shares the Name 作業, which the other methods use to find them.
                        Dim dgvc As New DataGridViewCheckBoxColumn

                        dgvc.Name = "作業"
                        dgvc.HeaderText = strText(i - dtView.Columns.IndexOf("1"))
                        dgvc.DataPropertyName = dtView.Columns(i).ColumnName
                        dgvc.TrueValue = 1
                        dgvc.FalseValue = DBNull.Value

                        Me.dgvView.Columns.Add(dgvc)
                    Next i

                    Me.dgvView.DataSource = dtView

                    For Each dgvc As DataGridViewColumn In Me.dgvView.Columns
                        '並び替えのため一旦デフォルト場所に列を配置
                        dgvc.DisplayIndex = dgvc.Index
                    Next dgvc

                    ' Moves the task columns to sit between the product fields and the stamp
                    ' fields. With three tasks, 登録日時 is index 8, the tasks get display positions 8
                    ' to 10, and the three stamp columns get 11 to 13.
                    Dim displayIndex As Integer = Me.dgvView.Columns("登録日時").Index

                    For Each dgvc As DataGridViewColumn In Me.dgvView.Columns
                        'TRANSFORMで作成されたカラムを登録日時の前に移動
                        If dgvc.Name <> "作業" Then Continue For

                        dgvc.DisplayIndex = displayIndex
                        displayIndex += 1
                    Next dgvc

                    Me.dgvView.Columns("登録日時").DisplayIndex = displayIndex
                    Me.dgvView.Columns("ユーザーID").DisplayIndex = displayIndex + 1
                    Me.dgvView.Columns("ユーザーCD").DisplayIndex = displayIndex + 2

                    'DataGridView設定
                    For colIndex As Integer = 0 To Me.dgvView.Columns.Count - 1
                        MainModule.SetdgvViewColumn(Me.dgvView.Columns(colIndex))

                        ' Makes the first visible cell of row 0 current, so that CurrentRow exists
                        ' for the checkbox sync and the update guards.
                        If Me.dgvView.Rows.Count <> 0 And Me.dgvView.CurrentCell Is Nothing And Me.dgvView.Columns(colIndex).Visible = True Then Me.dgvView.CurrentCell = Me.dgvView.Rows(0).Cells(colIndex)
                    Next colIndex
                End Using
            End Using
        End Using
    End Sub

    Private Sub SetcbOwner()
        Using cnDB As New OleDbConnection(MainModule.Provider)
            Using cmDB As OleDbCommand = cnDB.CreateCommand
                Using daDB As New OleDbDataAdapter(cmDB)
                    Dim dtOwner As New DataTable

                    '荷主一覧を取得する
                    cmDB.CommandText = "SELECT * FROM 荷主情報 ORDER BY 荷主ID"
                    daDB.Fill(dtOwner)

                    'コンボボックスにデータテーブルをセット
                    Me.cbOwnerName.ValueMember = "荷主ID"
                    Me.cbOwnerName.DisplayMember = "荷主名"
                    Me.cbOwnerName.DataSource = dtOwner
                End Using
            End Using
        End Using
    End Sub

    Private Sub SettpEdit()
        'チェックボックスの高さ初期値
        Dim intHeight As Integer = 16

        ' One checkbox per task column, in column order, stacked 24 pixels apart from y=16. The
        ' third checkbox sits at y=64.
        For Each col As DataGridViewColumn In Me.dgvView.Columns
            If col.Name <> "作業" Then Continue For

            'チェックボックスの作成
            Dim chk As New CheckBox

            chk.Text = col.HeaderText
            chk.Location = New Point(8, intHeight)
            intHeight += 24
            chk.Parent = Me.tpEdit
            AddHandler chk.Click, AddressOf chkEdit_Click
        Next col
    End Sub

    Private Sub SetTableRowFilter()
        If Me.dgvView.DataSource Is Nothing Then Exit Sub

        '荷主の選択とテキストの入力によるフィルタ
        Dim dtView As DataTable = CType(Me.dgvView.DataSource, DataTable)
        ' Falls back to an owner ID of -1 when nothing is selected.
        Dim strFilter As String = Me.cbOwnerName.ValueMember & " = -1"

        If Not Me.cbOwnerName.SelectedValue Is Nothing Then strFilter = Me.cbOwnerName.ValueMember & " = " & Me.cbOwnerName.SelectedValue.ToString

        dtView.DefaultView.RowFilter = strFilter

        ' Each non-empty search box adds a substring LIKE clause with AND. An example result is
        ' "荷主ID = 3 AND <label text> LIKE '%abc%'".
        If Me.txtSearchManegerCD.Text <> "" Then
            If strFilter <> "" Then strFilter &= " AND "
            ' The label texts are used as the filter column names, so each label must match a
            ' column of the pivot table. EscapeLikeValue makes quotes, brackets and wildcards
            ' match literally.
            strFilter &= Me.lblSearchManegerCD.Text & " LIKE '%" & MainModule.EscapeLikeValue(Me.txtSearchManegerCD.Text) & "%'"
        End If

        If Me.txtSearchGoodsCD.Text <> "" Then
            If strFilter <> "" Then strFilter &= " AND "
            strFilter &= Me.lblSearchGoodsCD.Text & " LIKE '%" & MainModule.EscapeLikeValue(Me.txtSearchGoodsCD.Text) & "%'"
        End If

        If Me.txtSearchGoodsName.Text <> "" Then
            If strFilter <> "" Then strFilter &= " AND "
            strFilter &= Me.lblSearchGoodsName.Text & " LIKE '%" & MainModule.EscapeLikeValue(Me.txtSearchGoodsName.Text) & "%'"
        End If

        ' Applying the filter to DefaultView changes which rows the bound grid shows.
        dtView.DefaultView.RowFilter = strFilter
    End Sub

    ''' <summary>
    ''' Replaces all of a product's rows in 作業管理DB. It deletes them, then inserts one row for each
    ''' task column whose value in Row is not DBNull, taking 順序 from that value. A product with no
    ''' tasks checked ends up with no rows.
    ''' </summary>
    Private Sub UpdateDatabase(ByVal Row As DataRow)
        ' Returns without writing when the grid has no current row, even though Row is passed in.
        If Me.dgvView.DataSource Is Nothing Then Exit Sub
        If Me.dgvView.CurrentRow Is Nothing Then Exit Sub

        Dim dtView As DataTable = CType(Me.dgvView.DataSource, DataTable)

        Using cnDB As New OleDbConnection(MainModule.Provider)
            Using cmDB As OleDbCommand = cnDB.CreateCommand

                'データベースを接続する
                cnDB.Open()

                Dim strSQL As String = "DELETE FROM 作業管理DB WHERE 商品ID = " & Convert.ToString(Row("商品ID"))

                cmDB.CommandText = strSQL
                cmDB.ExecuteNonQuery()

                '可変の列の作成
                For Each col As DataGridViewColumn In Me.dgvView.Columns
                    If col.Name <> "作業" Then Continue For

                    ' The header text is turned back into a task ID, which names both the DataRow
                    ' column and the 作業ID value.
                    Dim strField As String = GetTaskIDfromName(col.HeaderText)
                    Dim strNumber As String 'このフィールドの順番

                    If Row(strField) Is DBNull.Value Then
                        '何もしない
                        Continue For
                    Else
                        strNumber = CStr(Row(strField))
                    End If

                    strSQL = "INSERT INTO 作業管理DB (商品ID, 作業ID, 順序, 登録日時, ユーザーID) VALUES ("
                    ' GetDataString formats each value by the DataTable column's type before it is
                    ' concatenated into the INSERT.
                    strSQL &= MainModule.GetDataString(MainModule.GetstrValue(Row("商品ID")), dtView.Columns("商品ID").DataType) & ", "
                    strSQL &= strField & ", " & strNumber & ", "
                    strSQL &= MainModule.GetDataString(MainModule.GetstrValue(Row("登録日時")), dtView.Columns("登録日時").DataType) & ", "
                    strSQL &= MainModule.GetDataString(MainModule.GetstrValue(Row("ユーザーID")), dtView.Columns("ユーザーID").DataType) & ")"

                    cmDB.CommandText = strSQL
                    cmDB.ExecuteNonQuery()
                Next col

                'データベースを閉じる
                cnDB.Close()
            End Using
        End Using
    End Sub

    Private Function GetTaskIDfromName(ByVal strTaskName As String) As String
        Dim strTaskID As String

        Using cnDB As New OleDbConnection(MainModule.Provider)
            Using cmDB As OleDbCommand = cnDB.CreateCommand
                cnDB.Open()

                ' The name is passed as an OLE DB positional parameter. Null becomes "".
                cmDB.CommandText = "SELECT 作業ID FROM 作業マスタ WHERE 作業名 = ?"
                cmDB.Parameters.AddWithValue("作業名", If(strTaskName, ""))
                ' Returns "" when no task has this name, since Convert.ToString turns Nothing into
                ' an empty string. If names repeat, only the first value returned is used.
                strTaskID = Convert.ToString(cmDB.ExecuteScalar)
                cnDB.Close()
            End Using
        End Using

        Return strTaskID
    End Function

    ''' <summary>
    ''' Renumbers the present tasks 1..n in column Index order, which is 作業CD order. For example,
    ''' with tasks A, B, C and D where B is DBNull, A gets 1, C gets 2 and D gets 3.
    ''' </summary>
    Private Sub SetTaskNumbering(ByVal Row As DataRow)
        Dim intCount As Integer = 1

        For Each col As DataGridViewColumn In Me.dgvView.Columns
            If col.Name <> "作業" OrElse Row(col.DataPropertyName) Is DBNull.Value Then Continue For

            Row(col.DataPropertyName) = intCount
            intCount += 1
        Next col
    End Sub

End Class
