' Shows the customer rows of the 顧客情報 table for one selected owner in a grid, with search boxes
' that narrow the rows and edit boxes that change a row or add a new one. Picking an owner, typing
' an owner code or typing in a search box rebuilds the DataTable's DefaultView.RowFilter. Moving
' the grid's current cell copies that row into the edit boxes. Each edit box saves its own field
' on Validating: it checks the value, changes the DataRow, runs an OleDb UPDATE and then logs to
' the history table. The btnNew caption holds the mode, switching between clearing the boxes for
' entry and inserting the entered row, while the main form stays hidden until this form closes.
Imports System.ComponentModel
Imports System.Data.OleDb

Public Class frmInfoCustomer

    ''' <summary>
    ''' Main form given to the constructor. Load hides it and FormClosed shows it again, so it must
    ''' not be Nothing.
    ''' </summary>
    Private frm As frmMain

    ''' <summary>
    ''' The grid is bound before the owner combo box, so when the combo box starts raising
    ''' SelectedValueChanged, SetTableRowFilter already has a bound table to filter.
    ''' </summary>
    Private Sub frmInfoCustomer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        frm.Hide()

        'フォームタイトル設定
        Me.Text = My.Application.Info.ProductName & " - 顧客情報"

        Me.MinimumSize = New Size(700, 600)

        '//DBのテーブルデータをDataGridViewに設定
        SetdgvView()

        '//DBのテーブルデータを荷主名コンボボックスにデータバインド
        SetComboboxBinding(cbOwnerName, "荷主", False)

    End Sub

    ''' <summary>
    ''' Brings the hidden main form back, then disposes this instance, so opening the screen again
    ''' needs a new frmInfoCustomer.
    ''' </summary>
    Private Sub frmInfoCustomer_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frm.Show()
        Me.Dispose()
    End Sub


    Public Sub New(ByVal f As frmMain)
        InitializeComponent()
        frm = f
    End Sub


#Region " イベントプロシージャ "

    ''' <summary>
    ''' Selecting all the text on entry lets a new owner code be typed over the old one.
    ''' </summary>
    Private Sub txtOwnerCD_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOwnerCD.Enter
        With (txtOwnerCD)
            .Select(0, .Text.Length)
        End With
    End Sub

    ''' <summary>
    ''' Keeps the owner combo box in step with the typed code. When GetIDfromCD finds nothing it
    ''' returns Nothing and the combo box is given -1. SetTableRowFilter also falls back to 荷主ID =
    ''' -1 when no owner is selected, so either way the grid is filtered on -1. When several ids
    ''' come back, only the first is used.
    ''' </summary>
    Private Sub txtOwnerCD_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOwnerCD.TextChanged
        Dim ids() As String
        ids = GetIDfromCD("荷主", txtOwnerCD.Text)

        If (ids Is Nothing) Then            '//対応するCDデータがない場合
            cbOwnerName.SelectedValue = -1  '//荷主名の値を初期値-1にする
        Else                                '//対応するCDデータがある場合
            '// フィールドの値を荷主名コンボボックスの選択アイテムに設定
            cbOwnerName.SelectedValue = CInt(ids(0))
        End If
    End Sub

    ''' <summary>
    ''' The DataSource guard skips the events raised while the combo box is still being bound. The
    ''' filter is rebuilt before the null check, so clearing the owner still refilters the grid, to
    ''' -1. Writing the owner code afterwards raises txtOwnerCD_TextChanged, which looks the same
    ''' owner up again.
    ''' </summary>
    Private Sub cbOwnerName_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbOwnerName.SelectedValueChanged
        If (cbOwnerName.DataSource Is Nothing) Then     '//荷主名選択値にデータバインドされていない場合
            Exit Sub
        End If

        '//選択された値をもとに検索用dataview設定
        SetTableRowFilter()


        If (cbOwnerName.SelectedValue Is Nothing) Then '//荷主名選択値が空の場合
            Exit Sub
        End If

        '//選択された荷主IDから荷主CDを設定
        txtOwnerCD.Text = GetCDfromID("荷主", CStr(cbOwnerName.SelectedValue))


        ' An owner with no visible customers leaves the grid without a current row, so the edit
        ' boxes go into entry mode, ready for that owner's first customer.
        If (dgvView.CurrentRow Is Nothing) Then                   '//データグリッドにカレント行がない場合　
            SettpEditNew()                                  '//編集を新規作成設定
        End If

    End Sub


    ''' <summary>
    ''' One handler serves all seven search boxes; sender is cast to the box that raised the event.
    ''' </summary>
    Private Sub txtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchCustomerCD.Enter, txtSearchCustomerName.Enter, txtSearchAddress1.Enter, txtSearchAddress2.Enter, txtSearchAddress3.Enter, txtSearchTEL.Enter, txtSearchFAX.Enter
        Dim txt As TextBox = CType(sender, TextBox)
        txt.Select(0, txt.Text.Length)
    End Sub
    ''' <summary>
    ''' Any keystroke in any search box rebuilds the whole filter from every box, so the conditions
    ''' always combine with AND.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchCustomerCD.TextChanged, txtSearchCustomerName.TextChanged, txtSearchAddress1.TextChanged, txtSearchAddress2.TextChanged, txtSearchAddress3.TextChanged, txtSearchTEL.TextChanged, txtSearchFAX.TextChanged
        '//選択された値をもとに検索用dataview設定
        SetTableRowFilter()
    End Sub

    ''' <summary>
    ''' Each assignment that changes a box raises TextChanged, so the filter is rebuilt up to seven
    ''' times. The last rebuild leaves only the owner condition.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtSearchCustomerCD.Text = ""
        txtSearchCustomerName.Text = ""

        txtSearchAddress1.Text = ""
        txtSearchAddress2.Text = ""
        txtSearchAddress3.Text = ""
        txtSearchTEL.Text = ""
        txtSearchFAX.Text = ""
    End Sub

    Private Sub txtEdit_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEditCustomerCD.Enter, txtEditCustomerName.Enter, txtEditAddress1.Enter, txtEditAddress2.Enter, txtEditAddress3.Enter, txtEditTEL.Enter, txtEditFAX.Enter
        Dim txt As TextBox = CType(sender, TextBox)
        txt.Select(0, txt.Text.Length)
    End Sub

    ''' <summary>
    ''' Saves 顧客CD when focus leaves the box. It trims the text and skips the save when there is no
    ''' current row (entry mode, where btnNew saves) or when the value equals the grid cell.
    ''' Otherwise it validates, edits the DataTable row found by 顧客ID, writes to the database, ends
    ''' the edit and logs. Setting e.Cancel keeps focus in the box until the value passes.
    ''' </summary>
    Private Sub txtEditCustomerCD_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtEditCustomerCD.Validating
        Dim drs() As DataRow
        Dim dbt As DataTable

        ' The trimmed text is written back into the box, so the comparison and the stored value
        ' both use it; " 12345 " becomes "12345".
        txtEditCustomerCD.Text = txtEditCustomerCD.Text.Trim()

        If (dgvView.CurrentRow Is Nothing) Then                                                         '//カレント行がない場合
            Exit Sub
        ElseIf (txtEditCustomerCD.Text = Convert.ToString(dgvView.CurrentRow.Cells("顧客CD").Value)) Then  '//現在の値と一致する場合
            Exit Sub
        End If

        ' CheckEditCustomerCD returns True on error, and it has already shown the message and
        ' selected the box.
        If (CheckEditCustomerCD()) Then                                                                 '//チェックOKでない場合
            e.Cancel = True
            Exit Sub
        Else                                                                                            '//チェックOKの場合
            '//更新
            dbt = CType(dgvView.DataSource, DataTable)
            ' DataTable.Select searches the whole table, not only the filtered view. The id goes
            ' in without quotes, so it is compared as a number, and only the first match is
            ' edited.
            drs = dbt.Select("顧客ID = " & Convert.ToString(dgvView.CurrentRow.Cells("顧客ID").Value))
            ' Until EndEdit the row stays in the filtered view, so UpdateDatabase still finds it as the
            ' current row.
            drs(0).BeginEdit()
            drs(0).Item("顧客CD") = SetTableValue(txtEditCustomerCD.Text)

            ' The timestamp is stored as text in this fixed pattern. Each field save refreshes the
            ' stamp, user id and user code as well as the field itself.
            drs(0).Item("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            drs(0).Item("ユーザーID") = strUserID
            drs(0).Item("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

            ' The status strip is reset with the text and a count of 2, and the progress value is
            ' stepped once before and once after the database write.
            ResettspbInfo(ssStatus, "更新中...", 2)
            tspbInfo.Value += 1
            '//データベースの更新
            UpdateDatabase()
            drs(0).EndEdit()
            ' After EndEdit, the history entry gets the table name, the row's 顧客ID, the id of the
            ' 作業 row named 変更, the column name, and the new value read back from the row.
            tspbInfo.Value += 1

            '//履歴マスタへの記録
            InsertMasterHistoryDB("顧客マスタ", CType(drs(0).Item("顧客ID"), Integer), GetIDfromName("作業", "変更"), "顧客CD", CType(drs(0).Item("顧客CD"), String))

            ResettspbInfo(ssStatus, "", 1)
        End If


    End Sub


    ''' <summary>
    ''' Same save sequence as the 顧客CD handler, for 顧客名. CheckEditCustomerName rejects a name
    ''' already present anywhere in the loaded table.
    ''' </summary>
    Private Sub txtEditCustomerName_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtEditCustomerName.Validating
        Dim drs() As DataRow
        Dim dbt As DataTable

        txtEditCustomerName.Text = txtEditCustomerName.Text.Trim()

        If (dgvView.CurrentRow Is Nothing) Then                                                         '//カレント行がない場合
            Exit Sub
        ElseIf (txtEditCustomerName.Text = Convert.ToString(dgvView.CurrentRow.Cells("顧客名").Value)) Then  '//現在の値と一致する場合
            Exit Sub
        End If

        If (CheckEditCustomerName()) Then                                                                 '//チェックOKでない場合
            e.Cancel = True
            Exit Sub
        Else                                                                                            '//チェックOKの場合
            '//更新
            dbt = CType(dgvView.DataSource, DataTable)
            drs = dbt.Select("顧客ID = " & Convert.ToString(dgvView.CurrentRow.Cells("顧客ID").Value))
            ' Same BeginEdit…EndEdit bracket around UpdateDatabase as in the 顧客CD handler.
            drs(0).BeginEdit()
            drs(0).Item("顧客名") = SetTableValue(txtEditCustomerName.Text)

            drs(0).Item("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            drs(0).Item("ユーザーID") = strUserID
            drs(0).Item("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

            ResettspbInfo(ssStatus, "更新中...", 2)
            tspbInfo.Value += 1
            '//データベースの更新
            UpdateDatabase()
            drs(0).EndEdit()
            tspbInfo.Value += 1

            '//履歴マスタへの記録
            InsertMasterHistoryDB("顧客マスタ", CType(drs(0).Item("顧客ID"), Integer), GetIDfromName("作業", "変更"), "顧客名", CType(drs(0).Item("顧客名"), String))

            ResettspbInfo(ssStatus, "", 1)
        End If


    End Sub

    ''' <summary>
    ''' Saves 住所1. CheckEditAddress tests all three address boxes, not only this one, so a bad 住所2
    ''' also blocks leaving 住所1. The box passed in only decides where focus goes after the message.
    ''' </summary>
    Private Sub txtEditAddress1_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtEditAddress1.Validating
        Dim drs() As DataRow
        Dim dbt As DataTable

        txtEditAddress1.Text = txtEditAddress1.Text.Trim()

        If (dgvView.CurrentRow Is Nothing) Then                                                         '//カレント行がない場合
            Exit Sub
        ElseIf (txtEditAddress1.Text = Convert.ToString(dgvView.CurrentRow.Cells("住所1").Value)) Then  '//現在の値と一致する場合
            Exit Sub
        End If

        If (CheckEditAddress(txtEditAddress1)) Then                                                                 '//チェックOKでない場合
            e.Cancel = True
            Exit Sub
        Else                                                                                            '//チェックOKの場合
            '//更新
            dbt = CType(dgvView.DataSource, DataTable)
            drs = dbt.Select("顧客ID = " & Convert.ToString(dgvView.CurrentRow.Cells("顧客ID").Value))
            drs(0).BeginEdit()
            drs(0).Item("住所1") = SetTableValue(txtEditAddress1.Text)

            drs(0).Item("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            drs(0).Item("ユーザーID") = strUserID
            drs(0).Item("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

            ResettspbInfo(ssStatus, "更新中...", 2)

            tspbInfo.Value += 1
            '//データベースの更新
            UpdateDatabase()
            drs(0).EndEdit()
            tspbInfo.Value += 1

            '//履歴マスタへの記録
            InsertMasterHistoryDB("顧客マスタ", CType(drs(0).Item("顧客ID"), Integer), GetIDfromName("作業", "変更"), "住所1", Convert.ToString(drs(0).Item("住所1")))

            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the 住所1 handler, for 住所2 and its cell.
    ''' </summary>
    Private Sub txtEditAddress2_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtEditAddress2.Validating
        Dim drs() As DataRow
        Dim dbt As DataTable

        txtEditAddress2.Text = txtEditAddress2.Text.Trim()

        If (dgvView.CurrentRow Is Nothing) Then                                                         '//カレント行がない場合
            Exit Sub
        ElseIf (txtEditAddress2.Text = Convert.ToString(dgvView.CurrentRow.Cells("住所2").Value)) Then  '//現在の値と一致する場合
            Exit Sub
        End If

        If (CheckEditAddress(txtEditAddress2)) Then                                                                 '//チェックOKでない場合
            e.Cancel = True
            Exit Sub
        Else                                                                                            '//チェックOKの場合
            '//更新
            dbt = CType(dgvView.DataSource, DataTable)
            drs = dbt.Select("顧客ID = " & Convert.ToString(dgvView.CurrentRow.Cells("顧客ID").Value))
            drs(0).BeginEdit()
            drs(0).Item("住所2") = SetTableValue(txtEditAddress2.Text)

            drs(0).Item("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            drs(0).Item("ユーザーID") = strUserID
            drs(0).Item("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

            ResettspbInfo(ssStatus, "更新中...", 2)

            tspbInfo.Value += 1
            '//データベースの更新
            UpdateDatabase()
            drs(0).EndEdit()
            tspbInfo.Value += 1

            '//履歴マスタへの記録
            InsertMasterHistoryDB("顧客マスタ", CType(drs(0).Item("顧客ID"), Integer), GetIDfromName("作業", "変更"), "住所2", Convert.ToString(drs(0).Item("住所2")))

            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the 住所1 handler, for 住所3 and its cell.
    ''' </summary>
    Private Sub txtEditAddress3_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtEditAddress3.Validating
        Dim drs() As DataRow
        Dim dbt As DataTable

        txtEditAddress3.Text = txtEditAddress3.Text.Trim()

        If (dgvView.CurrentRow Is Nothing) Then                                                         '//カレント行がない場合
            Exit Sub
        ElseIf (txtEditAddress3.Text = Convert.ToString(dgvView.CurrentRow.Cells("住所3").Value)) Then  '//現在の値と一致する場合
            Exit Sub
        End If

        If (CheckEditAddress(txtEditAddress3)) Then                                                                 '//チェックOKでない場合
            e.Cancel = True
            Exit Sub
        Else                                                                                            '//チェックOKの場合
            '//更新
            dbt = CType(dgvView.DataSource, DataTable)
            drs = dbt.Select("顧客ID = " & Convert.ToString(dgvView.CurrentRow.Cells("顧客ID").Value))
            drs(0).BeginEdit()
            drs(0).Item("住所3") = SetTableValue(txtEditAddress3.Text)

            drs(0).Item("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            drs(0).Item("ユーザーID") = strUserID
            drs(0).Item("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

            ResettspbInfo(ssStatus, "更新中...", 2)

            tspbInfo.Value += 1
            '//データベースの更新
            UpdateDatabase()
            drs(0).EndEdit()
            tspbInfo.Value += 1

            '//履歴マスタへの記録
            InsertMasterHistoryDB("顧客マスタ", CType(drs(0).Item("顧客ID"), Integer), GetIDfromName("作業", "変更"), "住所3", Convert.ToString(drs(0).Item("住所3")))

            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

    ''' <summary>
    ''' Saves TEL. CheckEditTELFAX checks both TEL and FAX, so a bad FAX value also keeps focus
    ''' here.
    ''' </summary>
    Private Sub txtEditTEL_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtEditTEL.Validating
        Dim drs() As DataRow
        Dim dbt As DataTable

        txtEditTEL.Text = txtEditTEL.Text.Trim()

        If (dgvView.CurrentRow Is Nothing) Then                                                         '//カレント行がない場合
            Exit Sub
        ElseIf (txtEditTEL.Text = Convert.ToString(dgvView.CurrentRow.Cells("TEL").Value)) Then  '//現在の値と一致する場合
            Exit Sub
        End If

        If (CheckEditTELFAX(txtEditTEL)) Then                                                                 '//チェックOKでない場合
            e.Cancel = True
            Exit Sub
        Else                                                                                            '//チェックOKの場合
            '//更新
            dbt = CType(dgvView.DataSource, DataTable)
            drs = dbt.Select("顧客ID = " & Convert.ToString(dgvView.CurrentRow.Cells("顧客ID").Value))
            drs(0).BeginEdit()
            drs(0).Item("TEL") = SetTableValue(txtEditTEL.Text)

            drs(0).Item("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            drs(0).Item("ユーザーID") = strUserID
            drs(0).Item("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

            ResettspbInfo(ssStatus, "更新中...", 2)

            tspbInfo.Value += 1
            '//データベースの更新
            UpdateDatabase()
            drs(0).EndEdit()
            tspbInfo.Value += 1

            '//履歴マスタへの記録
            InsertMasterHistoryDB("顧客マスタ", CType(drs(0).Item("顧客ID"), Integer), GetIDfromName("作業", "変更"), "TEL", Convert.ToString(drs(0).Item("TEL")))

            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

    ''' <summary>
    ''' FAX counterpart of the TEL handler, with the same shared check.
    ''' </summary>
    Private Sub txtEditFAX_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtEditFAX.Validating
        Dim drs() As DataRow
        Dim dbt As DataTable

        txtEditFAX.Text = txtEditFAX.Text.Trim()

        If (dgvView.CurrentRow Is Nothing) Then                                                         '//カレント行がない場合
            Exit Sub
        ElseIf (txtEditFAX.Text = Convert.ToString(dgvView.CurrentRow.Cells("FAX").Value)) Then  '//現在の値と一致する場合
            Exit Sub
        End If

        If (CheckEditTELFAX(txtEditFAX)) Then                                                                 '//チェックOKでない場合
            e.Cancel = True
            Exit Sub
        Else                                                                                            '//チェックOKの場合
            '//更新
            dbt = CType(dgvView.DataSource, DataTable)
            drs = dbt.Select("顧客ID = " & Convert.ToString(dgvView.CurrentRow.Cells("顧客ID").Value))
            drs(0).BeginEdit()
            drs(0).Item("FAX") = SetTableValue(txtEditFAX.Text)

            drs(0).Item("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            drs(0).Item("ユーザーID") = strUserID
            drs(0).Item("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

            ResettspbInfo(ssStatus, "更新中...", 2)

            tspbInfo.Value += 1
            '//データベースの更新
            UpdateDatabase()
            drs(0).EndEdit()
            tspbInfo.Value += 1

            '//履歴マスタへの記録
            InsertMasterHistoryDB("顧客マスタ", CType(drs(0).Item("顧客ID"), Integer), GetIDfromName("作業", "変更"), "FAX", Convert.ToString(drs(0).Item("FAX")))

            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

    ''' <summary>
    ''' The button caption is the mode flag. With "新規作成(&amp;N)", a click clears the current cell,
    ''' empties the boxes, switches the caption to "登録(&amp;E)" and focuses the code box. With any
    ''' other caption, a click validates the boxes and inserts a new row.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        Dim dbt As DataTable
        Dim dtrNew As DataRow

        If (btnNew.Text = "新規作成(&N)") Then         '//ボタンのテキストが「新規作成」の場合
            ' Clearing the current cell raises CurrentCellChanged, which also calls SettpEditNew.
            ' The explicit call below still covers the case where no cell was current, so no event
            ' fires.
            dgvView.CurrentCell = Nothing               '//データグリッドのカレントセルをなしに設定
            SettpEditNew()                              '//編集を新規作成設定
            txtEditCustomerCD.Select()
            Exit Sub
        End If

        '//入力エラーチェック
        If (cbOwnerName.SelectedValue Is Nothing) Then
            ' Checks run top to bottom: owner, then 顧客CD and 顧客名 (OrElse, so at most one message),
            ' then addresses, then TEL/FAX. A failing check has already shown its message, and its
            ' empty branch ends the click with the boxes unchanged.
            MessageBox.Show("荷主が設定されていません。", "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbOwnerName.Select()
            Exit Sub
        ElseIf (CheckEditCustomerCD() OrElse CheckEditCustomerName()) Then
        ElseIf (CheckEditAddress(txtEditAddress1)) Then
        ElseIf (CheckEditTELFAX(txtEditTEL)) Then
        Else
            '//入力OKの場合
            '//データグリッドに新規行追加
            dbt = CType(dgvView.DataSource, DataTable)
            ' NewRow gives a detached row with the table's columns. 顧客ID is left unset here and is
            ' filled in from the database after the INSERT.
            dtrNew = dbt.NewRow           '//新規行作成

            '//フィールドに値設定
            dtrNew("顧客CD") = SetTableValue(txtEditCustomerCD.Text)
            dtrNew("顧客名") = SetTableValue(txtEditCustomerName.Text)

            dtrNew("住所1") = SetTableValue(txtEditAddress1.Text)
            dtrNew("住所2") = SetTableValue(txtEditAddress2.Text)
            dtrNew("住所3") = SetTableValue(txtEditAddress3.Text)

            dtrNew("TEL") = SetTableValue(txtEditTEL.Text)
            dtrNew("FAX") = SetTableValue(txtEditFAX.Text)

            ' 荷主ID comes from the combo box, so the new row belongs to the owner currently shown
            ' and passes the owner part of the filter.
            dtrNew("荷主ID") = cbOwnerName.SelectedValue

            dtrNew("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            dtrNew("ユーザーID") = strUserID
            dtrNew("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

            ' Rows.Add appends the row, and InsertDatabase takes the last row of dbt.Rows, so
            ' nothing may be added between these two steps.
            dbt.Rows.Add(dtrNew)

            '//データベースの更新
            ResettspbInfo(ssStatus, "更新中...", 2)

            tspbInfo.Value += 1
            ' InsertDatabase also writes the new 顧客ID into dtrNew. The history entry and the
            ' search loop below both rely on it.
            InsertDatabase()
            tspbInfo.Value += 1

            '//履歴マスタへの記録
            InsertMasterHistoryDB("顧客マスタ", CType(dtrNew.Item("顧客ID"), Integer), GetIDfromName("作業", "追加"), "", "")

            ' Finds the new row in the grid by 顧客ID and makes its 顧客CD cell current. That raises
            ' CurrentCellChanged, which refills the edit boxes and restores the 新規作成 caption. If
            ' search filters hide the row, no cell moves, so the caption stays 登録 and the entered
            ' text remains.
            Dim dgvr As DataGridViewRow
            For Each dgvr In dgvView.Rows
                If (dgvr.Cells("顧客ID").Value <> dtrNew("顧客ID")) Then
                    '//顧客ID列の値が新規追加された顧客IDの値ではない場合
                    Continue For
                End If

                dgvView.CurrentCell = dgvr.Cells("顧客CD")

                ' Only the first matching row is used.
                Exit For
            Next

            '//登録完了メッセージを表示
            MessageBox.Show("登録しました。", "新規作成", MessageBoxButtons.OK)

            ' Clears the status text once the confirmation message has been dismissed.
            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

    ''' <summary>
    ''' The import dialog gets this form as its argument. Afterwards the table is reloaded, and
    ''' because the new DataTable's DefaultView starts without a filter, SetTableRowFilter applies
    ''' the owner and search conditions again.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim dialog As New dlgImport(Me)

        dialog.ShowDialog(Me)

        '//DBのテーブルデータをDataGridViewに設定
        SetdgvView()
        SetTableRowFilter()
    End Sub

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim strFileName As String

        ' The name is the form title without the product prefix, plus a yyMMdd stamp and ".xls".
        ' With the title set in Load, this gives 顧客情報 followed by six digits.
        strFileName = Me.Text.Replace(My.Application.Info.ProductName & " - ", "") & Now.ToString("yyMMdd") & ".xls"

        ' When FileExport returns False, the click ends without the completion message.
        If (FileExport(dgvView, strFileName) = False) Then
            Exit Sub
        End If

        MessageBox.Show("デスクトップにExcelファイル " & strFileName & " を出力しました。", "エクスポート")
    End Sub

    ''' <summary>
    ''' dgvPrint is a shared variable read by the preview dialog, and the subtitle carries the owner
    ''' name shown in the combo box. The dialog is disposed whether or not CheckPrinter let it show.
    ''' </summary>
    Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        dgvView.SubTitle = cbOwnerName.Text
        dgvPrint = dgvView

        Dim dialog As New dlgPreview

        If (CheckPrinter()) Then
            dialog.ShowDialog()
        End If
        dialog.Dispose()
    End Sub

    ''' <summary>
    ''' Same subtitle and dgvPrint setup as the preview, then PrintModule.Print is called without a
    ''' CheckPrinter call here.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        dgvView.SubTitle = cbOwnerName.Text
        dgvPrint = dgvView

        PrintModule.Print()
    End Sub

    ''' <summary>
    ''' Close raises FormClosed, which shows the main form and disposes this one.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each current-cell move copies the row into the edit boxes. SettpEditNew first blanks them
    ''' and sets the 登録 caption, and a current row then refills them and restores 新規作成, so a 登録
    ''' caption means no row is current. Filling the boxes saves nothing: they save only on
    ''' Validating, and each handler skips values equal to the cell.
    ''' </summary>
    Private Sub dgvView_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvView.CurrentCellChanged
        If (dgvView.DataSource Is Nothing) Then    '//データグリッドにデータバインドされていない場合
            Exit Sub
        End If


        SettpEditNew()                      '//編集を新規作成設定

        If (dgvView.CurrentRow Is Nothing) Then     '//データグリッドにカレント行がない場合
            Exit Sub
        End If

        txtEditCustomerCD.Text = Convert.ToString(dgvView.CurrentRow.Cells("顧客CD").Value)
        txtEditCustomerName.Text = Convert.ToString(dgvView.CurrentRow.Cells("顧客名").Value)

        txtEditAddress1.Text = Convert.ToString(dgvView.CurrentRow.Cells("住所1").Value)
        txtEditAddress2.Text = Convert.ToString(dgvView.CurrentRow.Cells("住所2").Value)
        txtEditAddress3.Text = Convert.ToString(dgvView.CurrentRow.Cells("住所3").Value)

        txtEditTEL.Text = Convert.ToString(dgvView.CurrentRow.Cells("TEL").Value)
        txtEditFAX.Text = Convert.ToString(dgvView.CurrentRow.Cells("FAX").Value)

        btnNew.Text = "新規作成(&N)"                     '//編集登録ボタンのテキストを「新規作成」に設定

    End Sub

#End Region


#Region " 入力チェック "

    ''' <summary>
    ''' Returns True when 顧客CD is invalid, after showing a message and selecting the box, and False
    ''' when it passes. The value must be non-empty, pass IsInteger, be exactly five characters long
    ''' and not already exist in the table. For example, "00123" passes the format check and "1234"
    ''' fails on length.
    ''' </summary>
    Private Function CheckEditCustomerCD() As Boolean
        Dim drs() As DataRow, dbt As DataTable

        If (txtEditCustomerCD.Text = "") Then
            MessageBox.Show("顧客CDは必須入力項目です。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditCustomerCD.Select()

            Return True                             '//入力エラーありのフラグを返す
        End If

        ' Or evaluates both tests. Length counts characters, so leading zeros count towards the
        ' five.
        If ((IsInteger(txtEditCustomerCD.Text) = False) Or (txtEditCustomerCD.Text.Length <> 5)) Then
            MessageBox.Show("顧客CDは5桁の半角数字で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditCustomerCD.Select()

            Return True                             '//入力エラーありのフラグを返す
        End If

        ' Select checks every row of the loaded table, not only the filtered view, so a code used
        ' under another owner also counts as taken. Because the Validating handlers return early
        ' when the value equals the current cell, a row never matches its own code here.
        dbt = CType(dgvView.DataSource, DataTable)      '//編集するデータグリッドからDataTable取得
        '//入力された顧客CDの値が既に登録されているかを判定
        drs = dbt.Select("顧客CD = " & "'" & txtEditCustomerCD.Text & "'")

        If (drs.Count() <> 0) Then            '//未登録でない場合
            MessageBox.Show("入力された顧客CDは既に登録されています。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditCustomerCD.Select()

            Return True                             '//入力エラーありのフラグを返す
        End If

        Return False

    End Function
    ''' <summary>
    ''' Same True-means-error convention. 顧客名 must be non-empty, at most 255 characters, contain no
    ''' single quote and not already exist in the table.
    ''' </summary>
    Private Function CheckEditCustomerName() As Boolean
        Dim drs() As DataRow, dbt As DataTable

        If (txtEditCustomerName.Text = "") Then
            MessageBox.Show("顧客名は必須入力項目です。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditCustomerName.Select()

            Return True                             '//入力エラーありのフラグを返す
        End If

        If (txtEditCustomerName.Text.Length > 255) Then
            MessageBox.Show("顧客名は255文字以内で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditCustomerName.Select()

            Return True                             '//入力エラーありのフラグを返す
        End If

        ' The quote test comes before the Select below, which places the name inside a quoted
        ' literal.
        If (txtEditCustomerName.Text.Contains("'")) Then
            MessageBox.Show("シングルクォーテーション（'）は入力はできません。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditCustomerName.Select()

            Return True                             '//入力エラーありのフラグを返す
        End If

        dbt = CType(dgvView.DataSource, DataTable)      '//編集するデータグリッドからDataTable取得
        '//入力された顧客名の値が既に登録されているかを判定
        drs = dbt.Select("顧客名 = " & "'" & txtEditCustomerName.Text & "'")

        If (drs.Count() <> 0) Then            '//未登録でない場合
            MessageBox.Show("入力された顧客名は既に登録されています。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditCustomerName.Select()

            Return True                             '//入力エラーありのフラグを返す
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns True on error. Each of the three address boxes must be at most 255 characters and
    ''' contain no single quote, and empty boxes pass. The parameter is used only to choose which
    ''' box gets focus.
    ''' </summary>
    Private Function CheckEditAddress(ByVal txtEditAddress As TextBox) As Boolean
        If (txtEditAddress1.Text.Length > 255) Or (txtEditAddress2.Text.Length > 255) Or (txtEditAddress3.Text.Length > 255) Then
            MessageBox.Show("住所はそれぞれ255文字以内で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditAddress.Select()

            Return True                             '//入力エラーありのフラグを返す
        End If

        If (txtEditAddress1.Text.Contains("'")) Or (txtEditAddress2.Text.Contains("'")) Or (txtEditAddress3.Text.Contains("'")) Then
            MessageBox.Show("シングルクォーテーション（'）は入力はできません。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditAddress.Select()

            Return True                             '//入力エラーありのフラグを返す
        End If

        Return False

    End Function

    ''' <summary>
    ''' Same pattern for both TEL and FAX: at most 15 characters and no single quote, so a
    ''' 16-character number fails, while empty values pass.
    ''' </summary>
    Private Function CheckEditTELFAX(ByVal txtEditTELFAX As TextBox) As Boolean
        If (txtEditTEL.Text.Length > 15) Or (txtEditFAX.Text.Length > 15) Then
            MessageBox.Show("TELおよびFAXは15文字以内で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditTELFAX.Select()

            Return True                             '//入力エラーありのフラグを返す
        End If

        If (txtEditTEL.Text.Contains("'")) Or (txtEditFAX.Text.Contains("'")) Then
            MessageBox.Show("シングルクォーテーション（'）は入力はできません。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditTELFAX.Select()

            Return True                             '//入力エラーありのフラグを返す
        End If

        Return False
    End Function

#End Region


#Region " ユーザープロシージャ "

    ''' <summary>
    ''' Loads 顧客情報 through GetTable and binds it, then passes each column through SetdgvViewColumn.
    ''' Binding a new table drops any RowFilter set on the previous one.
    ''' </summary>
    Private Sub SetdgvView()
        Dim i As Integer, dbt As DataTable

        dbt = GetTable("顧客情報")
        dgvView.DataSource = dbt

        ' Once there are rows and no current cell, the first visible column of row 0 becomes
        ' current, since a hidden cell cannot be made current. If columns 0 and 1 are hidden, cell
        ' 2 is chosen, and later columns skip the test because CurrentCell is then set.
        For i = 0 To dgvView.Columns.Count() - 1
            SetdgvViewColumn(dgvView.Columns(i))

            '//CurrentCellがない場合(DB初期接続時) で 1つ目以降の各列が非表示列でない場合
            If (dgvView.Rows.Count <> 0) AndAlso (dgvView.CurrentCell Is Nothing) AndAlso (dgvView.Columns(i).Visible) Then
                dgvView.CurrentCell = dgvView.Rows(0).Cells(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the RowFilter for the table's DefaultView, which is what the bound grid shows. It
    ''' starts from the owner condition and appends one LIKE term for each non-empty search box.
    ''' Column names come from the search labels' Text, so each label must read exactly as its
    ''' column. For example, owner 3 with code text "12" gives "荷主ID = 3 AND &lt;code label&gt; LIKE
    ''' '%12%'".
    ''' </summary>
    Private Sub SetTableRowFilter()
        Dim dbt As DataTable, strFilter As String

        If (dgvView.DataSource Is Nothing) Then    '//データグリッドにデータバインドされていない場合
            Exit Sub
        End If


        dbt = CType(dgvView.DataSource, DataTable)

        ' -1 is used when no owner is selected, so the grid shows no rows until an owner is
        ' chosen.
        strFilter = "荷主ID = -1"

        If (cbOwnerName.SelectedValue Is Nothing = False) Then
            strFilter = "荷主ID = " & Convert.ToString(cbOwnerName.SelectedValue)
        End If

        If (txtSearchCustomerCD.Text <> "") Then
            ' strFilter already holds the owner condition, so this test always adds " AND ".
            If (strFilter <> "") Then strFilter &= " AND "

            strFilter &= lblSearchCustomerCD.Text & " LIKE '%" & EscapeFilterValue(txtSearchCustomerCD.Text) & "%'"
        End If

        If (txtSearchCustomerName.Text <> "") Then
            If (strFilter <> "") Then strFilter &= " AND "

            strFilter &= lblSearchCustomerName.Text & " LIKE '%" & EscapeFilterValue(txtSearchCustomerName.Text) & "%'"
        End If

        If (txtSearchAddress1.Text <> "") Then
            If (strFilter <> "") Then strFilter &= " AND "

            strFilter &= lblSearchAddress1.Text & " LIKE '%" & EscapeFilterValue(txtSearchAddress1.Text) & "%'"
        End If

        If (txtSearchAddress2.Text <> "") Then
            If (strFilter <> "") Then strFilter &= " AND "

            strFilter &= lblSearchAddress2.Text & " LIKE '%" & EscapeFilterValue(txtSearchAddress2.Text) & "%'"
        End If

        If (txtSearchAddress3.Text <> "") Then
            If (strFilter <> "") Then strFilter &= " AND "

            strFilter &= lblSearchAddress3.Text & " LIKE '%" & EscapeFilterValue(txtSearchAddress3.Text) & "%'"
        End If

        If (txtSearchTEL.Text <> "") Then
            If (strFilter <> "") Then strFilter &= " AND "

            strFilter &= lblSearchTEL.Text & " LIKE '%" & EscapeFilterValue(txtSearchTEL.Text) & "%'"
        End If

        If (txtSearchFAX.Text <> "") Then
            If (strFilter <> "") Then strFilter &= " AND "

            strFilter &= lblSearchFAX.Text & " LIKE '%" & EscapeFilterValue(txtSearchFAX.Text) & "%'"
        End If

        ' Rows outside the new filter drop out of the grid at once.
        dbt.DefaultView.RowFilter = strFilter

    End Sub

    '//RowFilterのLIKE条件に使う値の特殊文字をエスケープ
    Private Function EscapeFilterValue(ByVal strValue As String) As String
        ' Wraps *, %, [ and ] in brackets so LIKE matches them literally, and doubles a single
        ' quote so it stays inside the quoted literal. For example, "5%[a]" becomes "5[%][[]a[]]"
        ' and "a'b" becomes "a''b".
        Dim sb As New System.Text.StringBuilder()

        For Each ch As Char In strValue
            Select Case ch
                Case "*"c, "%"c, "["c, "]"c
                    sb.Append("[").Append(ch).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(ch)
            End Select
        Next

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Puts the form into entry mode: the seven edit boxes are emptied and the caption becomes 登録.
    ''' The grid selection is not touched.
    ''' </summary>
    Private Sub SettpEditNew()

        txtEditCustomerCD.Text = ""
        txtEditCustomerName.Text = ""

        txtEditAddress1.Text = ""
        txtEditAddress2.Text = ""
        txtEditAddress3.Text = ""

        txtEditTEL.Text = ""
        txtEditFAX.Text = ""

        btnNew.Text = "登録(&E)"                     '//編集登録ボタンのテキストを「登録」に設定

    End Sub

    ''' <summary>
    ''' Writes the current grid row back with a single parameterized UPDATE keyed on 顧客ID, and does
    ''' nothing when the grid is unbound or has no current row. OleDb binds each ? by position and
    ''' ignores parameter names, so the AddWithValue calls must follow the SET order exactly.
    ''' </summary>
    Private Sub UpdateDatabase()
        Dim drs() As DataRow, dbt As DataTable, strQuery As String

        If (dgvView.DataSource Is Nothing) Then     '//データグリッドがデータバインドされていない場合
            Exit Sub
        End If

        If (dgvView.CurrentRow Is Nothing) Then     '//データグリッドにカレント行がない場合
            Exit Sub
        End If

        dbt = CType(dgvView.DataSource, DataTable)
        ' The row is located through the grid's current row, which is why callers run this before
        ' EndEdit, while the row is still current.
        drs = dbt.Select("顧客ID = " & Convert.ToString(dgvView.CurrentRow.Cells("顧客ID").Value))

        ' Using closes the connection and disposes the command even when ExecuteNonQuery throws.
        Using dcn As New OleDbConnection(Provider), dcm As OleDbCommand = dcn.CreateCommand()
            strQuery = "UPDATE 顧客マスタ SET "
            strQuery &= "顧客CD = ?, "
            strQuery &= "顧客名 = ?, "

            strQuery &= "住所1 = ?, "
            strQuery &= "住所2 = ?, "
            strQuery &= "住所3 = ?, "

            strQuery &= "TEL = ?, "
            strQuery &= "FAX = ?, "

            strQuery &= "荷主ID = ?, "

            strQuery &= "登録日時 = ?, "
            strQuery &= "ユーザーID = ?"


            strQuery &= " WHERE 顧客ID = ?"

            dcm.Parameters.AddWithValue("@顧客CD", ToParameterValue(drs(0).Item("顧客CD")))
            dcm.Parameters.AddWithValue("@顧客名", ToParameterValue(drs(0).Item("顧客名")))

            dcm.Parameters.AddWithValue("@住所1", ToParameterValue(drs(0).Item("住所1")))
            dcm.Parameters.AddWithValue("@住所2", ToParameterValue(drs(0).Item("住所2")))
            dcm.Parameters.AddWithValue("@住所3", ToParameterValue(drs(0).Item("住所3")))

            dcm.Parameters.AddWithValue("@TEL", ToParameterValue(drs(0).Item("TEL")))
            dcm.Parameters.AddWithValue("@FAX", ToParameterValue(drs(0).Item("FAX")))

            ' 荷主ID is taken from the combo box, not from the row.
            dcm.Parameters.AddWithValue("@荷主ID", ToParameterValue(cbOwnerName.SelectedValue))

            dcm.Parameters.AddWithValue("@登録日時", ToParameterValue(drs(0).Item("登録日時")))
            dcm.Parameters.AddWithValue("@ユーザーID", ToParameterValue(drs(0).Item("ユーザーID")))

            ' The last parameter fills the WHERE placeholder, so it must stay after all the SET
            ' values.
            dcm.Parameters.AddWithValue("@顧客ID", ToParameterValue(drs(0).Item("顧客ID")))
            dcn.Open()
            dcm.CommandText = strQuery
            dcm.ExecuteNonQuery()
            dcn.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Maps Nothing to DBNull.Value so that a missing value reaches the database as NULL. Values
    ''' that are already DBNull pass through unchanged.
    ''' </summary>
    Private Function ToParameterValue(ByVal objValue As Object) As Object
        If (objValue Is Nothing) Then
            Return DBNull.Value
        End If

        Return objValue
    End Function

    ''' <summary>
    ''' Inserts the table's last row. The three arrays are parallel: the column name, value and type
    ''' at each index belong together. For example, index 7 is 荷主ID, with the combo box value and
    ''' type Integer. SetInsertCommandText is given all three arrays.
    ''' </summary>
    Private Sub InsertDatabase()
        Dim dtr As DataRow, dbt As DataTable

        dbt = CType(dgvView.DataSource, DataTable)
        ' Relies on the caller having just appended the new row with Rows.Add.
        dtr = dbt.Rows(dbt.Rows.Count - 1)               '//現在追加された行を現在の行に設定

        Using dcn As New OleDbConnection(Provider), dcm As OleDbCommand = dcn.CreateCommand()
            Dim strFields() As String = {"顧客CD", "顧客名", "住所1", "住所2", "住所3", "TEL", "FAX",
                                         "荷主ID",
                                         "登録日時", "ユーザーID"}

            Dim objValues() As Object = {dtr.Item("顧客CD"), dtr.Item("顧客名"), dtr.Item("住所1"), dtr.Item("住所2"), dtr.Item("住所3"),
                                         dtr.Item("TEL"), dtr.Item("FAX"),
                                         cbOwnerName.SelectedValue,
                                         dtr.Item("登録日時"), dtr.Item("ユーザーID")}

            Dim typValues() As Type = {GetType(String), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String),
                                         GetType(Integer),
                                         GetType(Date), GetType(Integer)}

            dcm.CommandText = SetInsertCommandText("顧客マスタ", strFields, objValues, typValues)

            dcn.Open()
            dcm.ExecuteNonQuery()
            ' GetIdentity is called on the same open connection straight after the insert and
            ' before Close, and its result becomes the row's 顧客ID for the caller.
            dtr.Item("顧客ID") = GetIdentity(dcn)
            dcn.Close()
        End Using

    End Sub

#End Region

End Class
