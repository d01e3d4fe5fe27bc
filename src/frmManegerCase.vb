' Lets the user maintain which goods belong inside each case product, and in what quantity, for a
' chosen owner. The upper grid (dgvView1) lists goods from 商品情報 filtered by owner and search text.
' The lower grid (dgvView2) lists rows of ケース管理 for the selected case product. Edit controls below
' both grids add, change or remove those rows. Every change updates the in-memory DataTable,
' writes ケース管理DB through OleDb, and records a history entry through InsertMasterHistoryDB. The
' main form is hidden while this form is open and shown again when it closes.
Imports System.Data.OleDb
Public Class frmManegerCase
    ''' <summary>
    ''' Main form passed in by the caller; it is hidden on load and shown again on close.
    ''' </summary>
    Private frm As frmMain
    Public Sub New(ByVal f As frmMain)
        InitializeComponent()

        frm = f
    End Sub

    Private Sub frmManegerCase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Paired with frm.Show() in FormClosed, so the main form is out of view only while this
        ' form is open.
        frm.Hide()

        Me.Text = My.Application.Info.ProductName & " - ケース管理"

        Me.MinimumSize = New Size(700, 600)
        ' Both edit combos are bound to the same goods list, one showing codes and one showing
        ' names; their SelectedValueChanged handlers keep them on the same item.
        SetComboboxBinding(cbEditGoodsCD, "商品", True)
        SetComboboxBinding(cbEditGoodsName, "商品", False)
        ' Splits the view area evenly between the two grids at the initial form height.
        scView.SplitterDistance = scView.Height / 2

        ' dgvView2 is loaded before dgvView1 because setting dgvView1's current cell raises
        ' dgvView1_CurrentCellChanged, which exits while dgvView2 has no DataSource.
        SetdgvView2()
        SetdgvView1()
        ' The owner combo is bound last; the grid handlers exit while cbOwnerName.DataSource is
        ' Nothing, so nothing is filtered until both grids are loaded.
        SetComboboxBinding(cbOwnerName, "荷主", False)

        ' 準備中
        btnImport.Enabled = False
        btnExport.Enabled = False
    End Sub
    Private Sub frmManegerCase_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Shows the main form that Load hid, before this form is disposed.
        frm.Show()

        Me.Dispose()
    End Sub
    Private Sub txtOwnerCD_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOwnerCD.Enter
        '選択状態にする
        txtOwnerCD.Select(0, txtOwnerCD.Text.Length)
    End Sub
    Private Sub txtOwnerCD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOwnerCD.TextChanged
        ' Resolves the typed owner code to an ID; a result of Nothing means no owner has that
        ' code.
        Dim strRsl() As String = GetIDfromCD("荷主", txtOwnerCD.Text)

        If strRsl Is Nothing Then
            ' Clears the owner selection when the code does not match, which in turn filters
            ' dgvView1 down to rows whose 荷主ID is -1.
            cbOwnerName.SelectedValue = -1
            Exit Sub
        End If

        ' Only the first element of the lookup result is used as the owner ID, and it must be
        ' numeric for CInt.
        cbOwnerName.SelectedValue = CInt(strRsl(0))
    End Sub
    ''' <summary>
    ''' Keeps the owner code box and the owner combo in step and refilters dgvView1 each time the
    ''' owner changes; txtOwnerCD_TextChanged drives this handler in the other direction.
    ''' </summary>
    Private Sub cbOwnerName_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOwnerName.SelectedValueChanged
        If (cbOwnerName.DataSource Is Nothing) = True Then
            ' 処理を終了する
            Exit Sub
        End If

        ' フィルターをセットする
        SetTableRowFilter1()

        ' 選択された値がない場合
        If (cbOwnerName.SelectedValue Is Nothing) = True Then
            Exit Sub
        End If

        ' 選択された値を取得してセットする
        txtOwnerCD.Text = GetCDfromID("荷主", cbOwnerName.SelectedValue)

        ' When the new owner has no matching goods, the lower pane is put into register mode
        ' because no case product is selected.
        If dgvView1.CurrentRow Is Nothing Then
            SettpEditNew()
        End If
    End Sub
    Private Sub txtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtSearchManegerCD1.Enter, txtSearchGoodsCD1.Enter, txtSearchGoodsName1.Enter, _
        txtSearchManegerCD2.Enter, txtSearchGoodsCD2.Enter, txtSearchGoodsName2.Enter
        Dim txtSearch As TextBox = DirectCast(sender, TextBox)
        ' 全選択する
        txtSearch.Select(0, txtSearch.Text.Length)
    End Sub
    ''' <summary>
    ''' Any change to the three upper search boxes rebuilds the dgvView1 filter immediately.
    ''' </summary>
    Private Sub txtSearch1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtSearchManegerCD1.TextChanged, txtSearchGoodsCD1.TextChanged, _
        txtSearchGoodsName1.TextChanged
        ' フィルターをセットする
        SetTableRowFilter1()
    End Sub
    ''' <summary>
    ''' Any change to the three lower search boxes rebuilds the dgvView2 filter immediately.
    ''' </summary>
    Private Sub txtSearch2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtSearchManegerCD2.TextChanged, txtSearchGoodsCD2.TextChanged, _
        txtSearchGoodsName2.TextChanged
        ' フィルターをセットする
        SetTableRowFilter2()
    End Sub
    ''' <summary>
    ''' Clearing the boxes raises their TextChanged handlers, so both grid filters are rebuilt with
    ''' no search terms.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtSearchManegerCD1.Text = ""
        txtSearchGoodsCD1.Text = ""
        txtSearchGoodsName1.Text = ""

        txtSearchManegerCD2.Text = ""
        txtSearchGoodsCD2.Text = ""
        txtSearchGoodsName2.Text = ""
    End Sub
    Private Sub txtEdit_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtEditCount.Enter
        Dim txtEdit As TextBox = DirectCast(sender, TextBox)
        ' 全選択する
        txtEdit.Select(0, txtEdit.Text.Length)
    End Sub
    ''' <summary>
    ''' Copies the code combo's selected ID into the name combo; a Nothing value, which occurs while
    ''' the list is rebound or filtered, is ignored.
    ''' </summary>
    Private Sub cbEditGoodsCD_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cbEditGoodsCD.SelectedValueChanged
        If cbEditGoodsCD.SelectedValue Is Nothing = True Then
            Exit Sub
        End If

        cbEditGoodsName.SelectedValue = cbEditGoodsCD.SelectedValue
    End Sub
    ''' <summary>
    ''' Mirror of the handler above, so a choice made in either combo selects the same goods in the
    ''' other.
    ''' </summary>
    Private Sub cbEditGoodsName_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cbEditGoodsName.SelectedValueChanged
        If cbEditGoodsName.SelectedValue Is Nothing = True Then
            Exit Sub
        End If

        cbEditGoodsCD.SelectedValue = cbEditGoodsName.SelectedValue
    End Sub
    ''' <summary>
    ''' Changes the target goods of the selected case row when focus leaves either goods combo.
    ''' Setting e.Cancel keeps focus in the combo until a valid, non-duplicate goods item is chosen.
    ''' It does nothing in register mode, where dgvView2 has no current row.
    ''' </summary>
    Private Sub cbEditGoods_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles cbEditGoodsName.Validating, cbEditGoodsCD.Validating
        Dim cb As ComboBox

        ' With no current row, btnNew registers a new row instead, so validation is left to
        ' btnNew_Click.
        If dgvView2.CurrentRow Is Nothing = True Then
            Exit Sub
        End If

        ' 元の値と等しい場合は処理を終了する
        If (cbEditGoodsName.Text = Convert.ToString(dgvView2.CurrentRow.Cells("商品名").Value)) _
            Then
            ' Comparing by displayed name skips the database write when the user tabs through
            ' without changing the goods.
            Exit Sub
        End If

        ' The sender is passed on so that the error check focuses whichever of the two combos
        ' raised the event.
        cb = DirectCast(sender, ComboBox)

        ' エラーがある場合
        If CheckEditGoods(cb) = True Then
            ' イベントをキャンセルする
            e.Cancel = True
            Exit Sub
        End If

        Dim drRows() As DataRow
        Dim dt As DataTable
        dt = DirectCast(dgvView2.DataSource, DataTable)

        ' DataTable.Select searches the whole table regardless of the grid's RowFilter; ケース管理ID
        ' identifies one row, so drRows(0) is that row, e.g. "ケース管理ID = 15".
        drRows = dt.Select("ケース管理ID = " & _
                Convert.ToString(dgvView2.CurrentRow.Cells("ケース管理ID").Value))

        ' Only 対象商品ID is written to the database; 管理CD, 商品CD and 商品名 are derived from it and
        ' refreshed here so that the grid shows the new goods.
        drRows(0)("対象商品ID") = SetTableValue(cbEditGoodsCD.SelectedValue)
        drRows(0)("管理CD") = SetTableValue(GetManegerCD(Convert.ToString(drRows(0)("対象商品ID"))))
        drRows(0)("商品CD") = SetTableValue(cbEditGoodsCD.Text)
        drRows(0)("商品名") = SetTableValue(GetNamefromID("商品", drRows(0)("対象商品ID")))

        ' Stamps the row with the edit time and the current user; UpdateDatabase writes 登録日時 and
        ' ユーザーID from these values.
        drRows(0)("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
        drRows(0)("ユーザーID") = strUserID
        drRows(0)("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

        ' The step count of 2 matches the two tspbInfo increments that follow.
        ResettspbInfo(ssStatus, "更新中...", 2)
        tspbInfo.Value += 1

        ' データベースを更新する
        UpdateDatabase()
        ' 履歴テーブルにデータを挿入する
        tspbInfo.Value += 1
        ' Records the change as a "変更" entry naming the changed field and its new value.
        InsertMasterHistoryDB("ケース管理DB", drRows(0)("ケース管理ID"), GetIDfromName("作業", "変更"), _
            "対象商品ID", drRows(0)("対象商品ID"))

        ResettspbInfo(ssStatus, "", 1)
    End Sub
    ''' <summary>
    ''' Saves a changed quantity for the selected case row when focus leaves the box. The text is
    ''' trimmed first, and after validation it is rewritten through Convert.ToInt32, so " 007 " is
    ''' stored and shown as "7". Setting e.Cancel holds focus in the box until a non-empty integer
    ''' is entered.
    ''' </summary>
    Private Sub txtEditCount_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles txtEditCount.Validating
        Dim drRows() As DataRow
        Dim dt As DataTable

        txtEditCount.Text = txtEditCount.Text.Trim

        If dgvView2.CurrentRow Is Nothing = True Then
            Exit Sub
        End If

        ' 元の値と等しい場合
        If txtEditCount.Text = _
            Convert.ToString(dgvView2.CurrentRow.Cells("数量").Value) _
            Then
            Exit Sub
        End If

        ' エラーがある場合
        If CheckEditCount() = True Then
            ' イベントをキャンセルする
            e.Cancel = True
            Exit Sub
        End If

        ' 変更内容が正しい値の場合
        txtEditCount.Text = Convert.ToInt32(txtEditCount.Text).ToString

        dt = DirectCast(dgvView2.DataSource, DataTable)

        drRows = dt.Select("ケース管理ID = " & _
                Convert.ToString(dgvView2.CurrentRow.Cells("ケース管理ID").Value))

        ' The quantity is stored as the normalized text; the history entry below records the same
        ' value.
        drRows(0)("数量") = SetTableValue(txtEditCount.Text)

        drRows(0)("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
        drRows(0)("ユーザーID") = strUserID
        drRows(0)("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

        ResettspbInfo(ssStatus, "更新中...", 2)
        tspbInfo.Value += 1

        ' データベースを更新する
        UpdateDatabase()
        ' 履歴テーブルにデータを挿入する
        tspbInfo.Value += 1
        ' Records the quantity change as a "変更" entry with the new value.
        InsertMasterHistoryDB("ケース管理DB", drRows(0)("ケース管理ID"), _
            GetIDfromName("作業", "変更"), "数量", drRows(0)("数量"))

        ResettspbInfo(ssStatus, "", 1)
    End Sub
    ''' <summary>
    ''' Does two jobs depending on its caption. "新規作成" clears the edit controls and switches to
    ''' register mode. "登録" validates the controls and inserts a new ケース管理 row under the selected
    ''' owner and case product. After a row is registered and selected, dgvView2_CurrentCellChanged
    ''' sets the caption back to "新規作成".
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim dtView2 As DataTable
        Dim drNew As DataRow

        ' 新規作成の場合
        If btnNew.Text = "新規作成(&N)" Then
            ' Clearing the current cell raises dgvView2_CurrentCellChanged. With no current row
            ' that handler leaves the button in "登録" mode.
            dgvView2.CurrentCell = Nothing
            SettpEditNew()

            cbEditGoodsCD.Select()
            Exit Sub
        End If

        ' 荷主が選択されていない場合
        If cbOwnerName.SelectedValue Is Nothing = True Then
            MessageBox.Show("荷主が設定されていません。", "登録エラー", MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
            cbOwnerName.Select()
            Exit Sub
        End If

        ' ケース商品が選択されていない場合
        If dgvView1.CurrentRow Is Nothing = True Then
            Exit Sub
        End If

        ' エラーがある場合
        If CheckEditGoods(cbEditGoodsCD) = True OrElse _
            CheckEditCount() = True Then
            Exit Sub
        End If

        dtView2 = DirectCast(dgvView2.DataSource, DataTable)
        drNew = dtView2.NewRow

        ' The case product comes from the upper grid's current row; the target goods and quantity
        ' come from the edit controls.
        drNew("商品ID") = dgvView1.CurrentRow.Cells("商品ID").Value
        drNew("対象商品ID") = SetTableValue(cbEditGoodsCD.SelectedValue)
        drNew("管理CD") = SetTableValue(GetManegerCD(Convert.ToString(drNew("対象商品ID"))))
        drNew("商品CD") = SetTableValue(cbEditGoodsCD.Text)
        drNew("商品名") = SetTableValue(GetNamefromID("商品", drNew("対象商品ID")))
        drNew("荷主ID") = cbOwnerName.SelectedValue
        drNew("数量") = SetTableValue(txtEditCount.Text)
        drNew("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
        drNew("ユーザーID") = strUserID
        drNew("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

        ' The row must be added before InsertDatabase is called, because InsertDatabase takes the
        ' last row of the table as the one to insert.
        dtView2.Rows.Add(drNew)

        ResettspbInfo(ssStatus, "更新中...", 2)
        tspbInfo.Value += 1

        ' データベースに挿入する
        InsertDatabase()
        ' 履歴テーブルにデータを挿入する
        tspbInfo.Value += 1
        InsertMasterHistoryDB("ケース管理DB", drNew("ケース管理ID"), GetIDfromName("作業", "追加"), "", "")

        ' Finds the new row in the filtered grid and makes it current, which loads it into the
        ' edit controls. If the search boxes hide the row, no row matches and the selection is
        ' left as it is.
        For Each dgvRow As DataGridViewRow In dgvView2.Rows
            If dgvRow.Cells("ケース管理ID").Value <> drNew("ケース管理ID") Then
                Continue For
            End If

            ' 選択セルを新規管理CDにする
            dgvView2.CurrentCell = dgvRow.Cells("管理CD")
            Exit For
        Next

        ' This confirmation appears only after both the insert and the history entry have run.
        MessageBox.Show("登録しました。", "新規作成", MessageBoxButtons.OK)

        ResettspbInfo(ssStatus, "", 1)
    End Sub
    ''' <summary>
    ''' Deletes the selected case row after confirmation. The database delete and the history entry
    ''' run before the DataRow is removed, because both read its ケース管理ID.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim drRows() As DataRow
        Dim dt As DataTable

        If dgvView2.CurrentRow Is Nothing = True OrElse dgvView1.CurrentRow Is Nothing = True Then
            Exit Sub
        End If

        ' Button2 (Cancel) is the default button, so pressing Enter does not delete.
        If MessageBox.Show(dgvView1.CurrentRow.Cells("商品名").Value & " に関連付けられた商品 " & _
                dgvView2.CurrentRow.Cells("商品名").Value & " を削除します。", "削除確認", _
                MessageBoxButtons.OKCancel, MessageBoxIcon.Information, _
                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        dt = DirectCast(dgvView2.DataSource, DataTable)

        drRows = dt.Select("ケース管理ID = " & _
                Convert.ToString(dgvView2.CurrentRow.Cells("ケース管理ID").Value))

        ResettspbInfo(ssStatus, "更新中...", 2)

        ' データベースから該当行を削除する
        tspbInfo.Value += 1
        ' The key is read from drRows(0) while the row is still in the table; after dt.Rows.Remove
        ' the row can no longer be read.
        DeleteDatabase(drRows(0)("ケース管理ID"))
        ' マスター履歴テーブルにデータを挿入する
        tspbInfo.Value += 1
        InsertMasterHistoryDB("ケース管理DB", drRows(0)("ケース管理ID"), GetIDfromName("作業", "削除"), "", "")

        ' データセットから該当行を削除する
        dt.Rows.Remove(drRows(0))

        MessageBox.Show("削除しました。", "削除完了", MessageBoxButtons.OK)

        ResettspbInfo(ssStatus, "", 1)
    End Sub
    ''' <summary>
    ''' Deletes every ケース管理 row whose 商品ID is the selected case product, one row at a time, each
    ''' with its own database delete and history entry.
    ''' </summary>
    Private Sub btnAllDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllDelete.Click
        Dim drRows() As DataRow
        Dim dt As DataTable
        Dim i As Integer

        ' This needs a current row in both grids, so it does nothing when no case product is
        ' selected or no goods are shown for it.
        If dgvView2.CurrentRow Is Nothing = True OrElse dgvView1.CurrentRow Is Nothing = True Then
            Exit Sub
        End If

        If MessageBox.Show(dgvView1.CurrentRow.Cells("商品名").Value & _
                " に関連付けられたすべての商品を削除します。", "削除確認", _
                MessageBoxButtons.OKCancel, MessageBoxIcon.Information, _
                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        dt = DirectCast(dgvView2.DataSource, DataTable)

        ' DataTable.Select ignores the grid's RowFilter, so this picks every row in the loaded
        ' table with this 商品ID, whatever the owner or search text.
        drRows = dt.Select("商品ID = " & _
                Convert.ToString(dgvView1.CurrentRow.Cells("商品ID").Value))

        ' The progress maximum is the number of rows, matching one increment per loop pass; for
        ' example, 3 rows give three steps.
        ResettspbInfo(ssStatus, "更新中...", drRows.Count)

        ' データベースから該当行を削除する
        For i = 0 To drRows.Count - 1
            tspbInfo.Value += 1

            ' drRows is a separate array, so removing rows from dt inside the loop does not shift
            ' the indexes being iterated.
            DeleteDatabase(drRows(i)("ケース管理ID"))
            ' マスター履歴テーブルにデータを挿入する
            InsertMasterHistoryDB("ケース管理DB", drRows(i)("ケース管理ID"), GetIDfromName("作業", "削除"), "", "")

            ' データセットから該当行を削除する
            dt.Rows.Remove(drRows(i))
        Next
        MessageBox.Show("削除しました。", "削除完了", MessageBoxButtons.OK)

        ResettspbInfo(ssStatus, "", 1)
    End Sub
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

    End Sub
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    '**********************************************************************************
    '	機能		:dgvView1_CurrentCellChangedイベントハンドラ
    '**********************************************************************************
    Private Sub dgvView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvView1.CurrentCellChanged
        ' During Load the grids are filled before the owner combo is bound, so these guards stop
        ' the handler until all three sources exist.
        If (cbOwnerName.DataSource Is Nothing) = True Then
            ' 処理を終了する
            Exit Sub
        End If
        If (dgvView1.DataSource Is Nothing) = True Then
            Exit Sub
        End If
        If (dgvView1.CurrentRow Is Nothing) = True Then
            Exit Sub
        End If
        If (dgvView2.DataSource Is Nothing) = True Then
            Exit Sub
        End If

        ' cbEditGoods フィルターをセット
        SetcbEditGoodsRowFilter()
        ' tpEdit セットアップ
        SettpEditNew()

        ' Shows only the lower-grid rows that belong to the newly selected case product.
        SetTableRowFilter2()
    End Sub
    '**********************************************************************************
    '	機能		:dgvView2_CurrentCellChangedイベントハンドラ
    '
    '	履歴		:
    '	2010/07/08	荷主の有無に関わらず更新するように変更した
    '**********************************************************************************
    Private Sub dgvView2_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvView2.CurrentCellChanged
        ' SettpEditNew runs before the current-row check, so losing the selection always leaves
        ' the edit pane cleared and in "登録" mode.
        If (dgvView2.DataSource Is Nothing) = True Then
            Exit Sub
        End If

        ' tpEdit を更新
        SettpEditNew()

        If (dgvView2.CurrentRow Is Nothing) = True Then
            Exit Sub
        End If

        ' 選択されている行の値を編集テキストに反映させる
        cbEditGoodsCD.SelectedValue = dgvView2.CurrentRow.Cells("対象商品ID").Value
        txtEditCount.Text = Convert.ToString(dgvView2.CurrentRow.Cells("数量").Value)
        ' ボタンを新規ボタンに戻す
        btnNew.Text = "新規作成(&N)"

    End Sub
    ''' <summary>
    ''' Returns True when the goods choice is invalid, after showing a message and focusing cb. It
    ''' is invalid when nothing is selected, or when the goods already appear as 対象商品ID in any
    ''' loaded ケース管理 row.
    ''' </summary>
    Private Function CheckEditGoods(ByVal cb As ComboBox) As Boolean
        ' 選択された商品のIDがない場合
        If cb.SelectedValue Is Nothing = True Then
            MessageBox.Show("商品を選択してください。", "選択エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            cb.Select()

            Return True
        End If

        Dim drRows() As DataRow
        Dim dt As DataTable
        Dim intCount As Integer
        dt = DirectCast(dgvView2.DataSource, DataTable)

        ' The duplicate check reads cbEditGoodsCD even when cb is the name combo; the mirror
        ' handlers keep both combos on the same value.
        drRows = dt.Select("対象商品ID = " & Convert.ToString(cbEditGoodsCD.SelectedValue))

        ' セットされている行がある場合
        intCount = drRows.Count
        ' Any match counts, because Select searches all rows in the table, not only the rows
        ' visible for this owner and case product.
        If intCount <> 0 Then
            MessageBox.Show("選択された商品は既に登録されています。", "選択エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            cb.Select()

            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Returns True after showing a message when the quantity is empty or IsInteger rejects it. A
    ''' False result is what lets txtEditCount_Validating call Convert.ToInt32 on the text.
    ''' </summary>
    Private Function CheckEditCount() As Boolean
        ' ---------------------------------------------------------------------------
        ' データが入力されていない場合
        ' ---------------------------------------------------------------------------
        If txtEditCount.Text = "" Then
            MessageBox.Show("数量は必須入力項目です。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditCount.Select()

            Return True
        End If

        ' ---------------------------------------------------------------------------
        ' 半角数字ではない場合
        ' ---------------------------------------------------------------------------
        If IsInteger(txtEditCount.Text) = False Then
            MessageBox.Show("数量は半角数字で入力してください。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditCount.Select()

            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Loads 商品情報 into dgvView1 and makes the first visible cell of the first row current. The
    ''' adapter opens and closes the connection itself during Fill.
    ''' </summary>
    Private Sub SetdgvView1()
        Using dbConn As New OleDbConnection(Provider)
            Using dbComm As OleDbCommand = dbConn.CreateCommand()
                Using adapter As New OleDbDataAdapter(dbComm)
                    Dim dt As DataTable

                    dt = New DataTable()

                    dbComm.CommandText = "SELECT * FROM 商品情報"
                    adapter.Fill(dt)
                    dgvView1.DataSource = dt

                    Dim i As Integer
                    For i = 0 To dgvView1.Columns.Count - 1
                        Call SetdgvViewColumn(dgvView1.Columns(i))

                        ' The current cell is set only once: on the first visible column, when
                        ' there are rows and no cell is current yet.
                        If dgvView1.Rows.Count = 0 OrElse dgvView1.CurrentCell Is Nothing = False _
                            OrElse dgvView1.Columns(i).Visible = False Then
                            Continue For
                        End If

                        ' 初期セルを設定
                        dgvView1.CurrentCell = dgvView1.Rows(0).Cells(i)
                    Next

                    ' These four columns are hidden after the loop, so they stay loaded in the
                    ' table but are not shown.
                    dgvView1.Columns("重量").Visible = False
                    dgvView1.Columns("才数").Visible = False
                    dgvView1.Columns("登録日時").Visible = False
                    dgvView1.Columns("ユーザーCD").Visible = False

                End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Loads ケース管理 into dgvView2 the same way as SetdgvView1, without hiding any columns. Writes go
    ''' to ケース管理DB, not to this source.
    ''' </summary>
    Private Sub SetdgvView2()
        Using dbConn As New OleDbConnection(Provider)
            Using dbComm As OleDbCommand = dbConn.CreateCommand()
                Using adapter As New OleDbDataAdapter(dbComm)
                    Dim dt As DataTable

                    dt = New DataTable()

                    dbComm.CommandText = "SELECT * FROM ケース管理"
                    adapter.Fill(dt)
                    dgvView2.DataSource = dt

                    Dim i As Integer
                    For i = 0 To dgvView2.Columns.Count - 1
                        Call SetdgvViewColumn(dgvView2.Columns(i))

                        If dgvView2.Rows.Count = 0 OrElse dgvView2.CurrentCell Is Nothing = False _
                            OrElse dgvView2.Columns(i).Visible = False Then
                            Continue For
                        End If

                        ' 初期セルを設定
                        dgvView2.CurrentCell = dgvView2.Rows(0).Cells(i)
                    Next
                End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Builds the RowFilter for dgvView1 from the owner and the upper search boxes. Each search
    ''' label's text is used as the column name in the filter. For example, owner 3 and goods code
    ''' "A1" give "荷主ID = 3 AND &lt;label&gt; LIKE '%A1%'".
    ''' </summary>
    Private Sub SetTableRowFilter1()
        Dim dt As DataTable
        Dim strFilter As String

        If (dgvView1.DataSource Is Nothing) = True Then
            ' 処理を終了する
            Exit Sub
        End If

        dt = DirectCast(dgvView1.DataSource, DataTable)

        ' With no owner selected the filter still applies, so dgvView1 shows only rows whose 荷主ID
        ' is -1.
        strFilter = "荷主ID = -1"

        If (cbOwnerName.SelectedValue Is Nothing) = False Then
            strFilter = "荷主ID = " & Convert.ToString(cbOwnerName.SelectedValue)
        End If

        ' Search text is passed through EscapeLikeValue before it is placed between the LIKE
        ' wildcards.
        If (txtSearchManegerCD1.Text = "") = False Then
            strFilter &= " AND " & lblSearchManegerCD1.Text & " LIKE '%" & _
                EscapeLikeValue(txtSearchManegerCD1.Text) & "%'"
        End If
        If (txtSearchGoodsCD1.Text = "") = False Then
            If (strFilter = "") = False Then
                strFilter &= " AND "
            End If
            strFilter &= lblSearchGoodsCD1.Text & " LIKE '%" & EscapeLikeValue(txtSearchGoodsCD1.Text) & "%'"
        End If
        If (txtSearchGoodsName1.Text = "") = False Then
            If (strFilter = "") = False Then
                strFilter &= " AND "
            End If
            strFilter &= lblSearchGoodsName1.Text & " LIKE '%" & EscapeLikeValue(txtSearchGoodsName1.Text) & "%'"
        End If

        dt.DefaultView.RowFilter = strFilter
    End Sub
    ''' <summary>
    ''' Builds the RowFilter for dgvView2: rows for the selected owner and the current case product,
    ''' narrowed by the lower search boxes.
    ''' </summary>
    Private Sub SetTableRowFilter2()
        Dim dt As DataTable
        Dim strFilter As String

        If (dgvView2.DataSource Is Nothing) = True Then
            Exit Sub
        End If
        If (dgvView1.DataSource Is Nothing) = True Then
            Exit Sub
        End If
        If (dgvView1.CurrentRow Is Nothing) = True Then
            Exit Sub
        End If

        dt = DirectCast(dgvView2.DataSource, DataTable)

        ' Both IDs are inserted as bare numbers, e.g. "荷主ID = 3 AND 商品ID = 42".
        strFilter = "荷主ID = " & Convert.ToString(cbOwnerName.SelectedValue) & " AND 商品ID = " & _
            Convert.ToString(dgvView1.CurrentRow.Cells("商品ID").Value)

        If (txtSearchManegerCD2.Text = "") = False Then
            If (strFilter = "") = False Then
                strFilter &= " AND "
            End If
            strFilter &= lblSearchManegerCD2.Text & " LIKE '%" & _
                EscapeLikeValue(txtSearchManegerCD2.Text) & "%'"
        End If
        If (txtSearchGoodsCD2.Text = "") = False Then
            If (strFilter = "") = False Then
                strFilter &= " AND "
            End If
            strFilter &= lblSearchGoodsCD2.Text & " LIKE '%" & EscapeLikeValue(txtSearchGoodsCD2.Text) & "%'"
        End If
        If (txtSearchGoodsName2.Text = "") = False Then
            If (strFilter = "") = False Then
                strFilter &= " AND "
            End If
            strFilter &= lblSearchGoodsName2.Text & " LIKE '%" & EscapeLikeValue(txtSearchGoodsName2.Text) & "%'"
        End If

        dt.DefaultView.RowFilter = strFilter
    End Sub
    ''' <summary>
    ''' Filters both goods combo tables so that they exclude the current case product's 商品ID. The
    ''' caller must ensure dgvView1.CurrentRow is not Nothing.
    ''' </summary>
    Private Sub SetcbEditGoodsRowFilter()
        Dim dt As DataTable

        If (cbEditGoodsCD.DataSource Is Nothing) = True Then
            Exit Sub
        End If
        If (cbEditGoodsName.DataSource Is Nothing) = True Then
            Exit Sub
        End If

        dt = DirectCast(cbEditGoodsCD.DataSource, DataTable)
        dt.DefaultView.RowFilter = "商品ID <> " & _
            Convert.ToString(dgvView1.CurrentRow.Cells("商品ID").Value)
        dt = DirectCast(cbEditGoodsName.DataSource, DataTable)
        dt.DefaultView.RowFilter = "商品ID <> " & _
            Convert.ToString(dgvView1.CurrentRow.Cells("商品ID").Value)
    End Sub
    ''' <summary>
    ''' Clears the goods combos and the quantity, and switches btnNew to "登録", the register action.
    ''' </summary>
    Private Sub SettpEditNew()
        ' プロパティを初期化する
        cbEditGoodsCD.SelectedValue = -1
        cbEditGoodsName.SelectedValue = -1
        txtEditCount.Text = ""

        btnNew.Text = "登録(&E)"
    End Sub
    '**********************************************************************************
    '	機能		:データベースの値を更新する
    '**********************************************************************************
    Private Sub UpdateDatabase()
        ' Writes the editable columns of dgvView2's current row back to ケース管理DB, keyed by ケース管理ID.
        ' Values are formatted by GetDataString according to each column's DataType. The derived
        ' columns 管理CD, 商品CD, 商品名 and ユーザーCD are not written.
        Dim drRows() As DataRow
        Dim dt As DataTable
        Dim strSQL As String

        If (dgvView2.DataSource Is Nothing) = True Then
            Exit Sub
        End If
        If (dgvView2.CurrentRow Is Nothing) = True Then
            Exit Sub
        End If

        dt = DirectCast(dgvView2.DataSource, DataTable)

        ' 選択行を取得する
        drRows = dt.Select("ケース管理ID = " & _
            Convert.ToString(dgvView2.CurrentRow.Cells("ケース管理ID").Value))

        Using dbConn As New OleDbConnection(Provider)
            Using dbComm As OleDbCommand = dbConn.CreateCommand()

                ' The statement is built as text from the row values; 商品ID is written as well,
                ' though the callers shown change only 対象商品ID or 数量.
                strSQL = "UPDATE ケース管理DB SET "
                strSQL &= "商品ID = " & _
                    GetDataString(GetstrValue(drRows(0)("商品ID")), dt.Columns("商品ID").DataType) & ", "
                strSQL &= "対象商品ID = " & _
                    GetDataString(GetstrValue(drRows(0)("対象商品ID")), _
                    dt.Columns("対象商品ID").DataType) & ", "
                strSQL &= "数量 = " & GetDataString(GetstrValue(drRows(0)("数量")), dt.Columns("数量").DataType) & ", "
                strSQL &= "登録日時 = " & GetDataString(GetstrValue(drRows(0)("登録日時")), _
                    dt.Columns("登録日時").DataType) & ", "
                strSQL &= "ユーザーID = " & GetDataString(GetstrValue(drRows(0)("ユーザーID")), _
                    dt.Columns("ユーザーID").DataType)

                strSQL &= " WHERE ケース管理ID = " & _
                    GetDataString(GetstrValue(drRows(0)("ケース管理ID")), dt.Columns("ケース管理ID").DataType)

                ' The connection is opened only after the statement is complete, and is closed
                ' right after the single ExecuteNonQuery.
                dbConn.Open()

                dbComm.CommandText = strSQL

                dbComm.ExecuteNonQuery()
                dbConn.Close()

            End Using
        End Using
    End Sub
    '**********************************************************************************
    '	機能		:データベースに値を挿入する
    '**********************************************************************************
    Private Sub InsertDatabase()
        ' Inserts the last row of dgvView2's table into ケース管理DB and writes the generated key back
        ' into that row. btnNew_Click adds the row immediately before calling this.
        Dim dt As DataTable
        Dim drNew As DataRow
        Dim strColumns(), strSQL As String
        Dim objRows() As Object
        Dim typeColumns() As Type

        dt = DirectCast(dgvView2.DataSource, DataTable)

        ' 追加したばかりのデータを取得する
        drNew = dt.Rows(dt.Rows.Count - 1)

        Using dbConn As New OleDbConnection(Provider)
            Using dbComm As OleDbCommand = dbConn.CreateCommand()
                ' The three arrays are matched by position: column name, value and declared type
                ' for each of the five columns inserted.
                strColumns = {"商品ID", "対象商品ID", "数量", "登録日時", _
                    "ユーザーID"}
                objRows = {drNew("商品ID"), drNew("対象商品ID"), drNew("数量"), drNew("登録日時"), drNew("ユーザーID")}
                typeColumns = {GetType(Integer), GetType(Integer), GetType(Integer), GetType(DateTime), GetType(Integer)}

                strSQL = SetInsertCommandText("ケース管理DB", strColumns, objRows, typeColumns)

                dbComm.CommandText = strSQL

                dbConn.Open()
                dbComm.ExecuteNonQuery()

                ' 挿入した行のIDを取得する
                drNew("ケース管理ID") = GetIdentity(dbConn)

                dbConn.Close()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Deletes one ケース管理DB row by key. Callers pass the row's ケース管理ID, which is converted to String
    ''' for this parameter.
    ''' </summary>
    Private Sub DeleteDatabase(ByVal strID As String)
        Using dbConn As New OleDbConnection(Provider)
            Using dbComm As OleDbCommand = dbConn.CreateCommand()
                ' The key is described to SetDeleteCommandText as an Integer column.
                dbComm.CommandText = SetDeleteCommandText("ケース管理DB", "ケース管理ID", _
                    strID, GetType(Integer))

                dbConn.Open()
                dbComm.ExecuteNonQuery()
                dbConn.Close()
            End Using
        End Using
    End Sub
End Class
