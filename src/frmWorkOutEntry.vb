' Builds a working list of outbound entries in an in-memory DataTable bound to dgvView and mirrors
' each add or edit into 出庫履歴DB as it happens. Rows come from the table passed to the constructor,
' from the import dialog, or from the edit panel. Choosing a customer filters the grid to that
' customer and the goods combos to the customer's owner. Validating handlers write edits of the
' selected row back to the database, and the out-entry button checks stock, writes transaction
' records and marks rows finished. The main form stays hidden while this form is open.
Imports System.Data.OleDb

Public Class frmWorkOutEntry
    ''' <summary>
    ''' Main form; Load hides it.
    ''' </summary>
    Dim frm As frmMain
    ''' <summary>
    ''' Rows to preload on Load; Nothing means the list starts empty.
    ''' </summary>
    Dim DefaultTable As DataTable

    ''' <summary>
    ''' Both values must be set here because Load reads them, and Load runs only after the form is
    ''' shown.
    ''' </summary>
    Public Sub New(ByVal f As frmMain, ByVal t As DataTable)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        frm = f
        DefaultTable = t
    End Sub

#Region " フォームイベント "
    ''' <summary>フォーム ロード</summary>
    Private Sub frmWorkOutEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' FormClosed shows the main form again, so the two forms are never visible together.
        Me.frm.Hide()
        Me.Text = My.Application.Info.ProductName & " - 出庫登録"
        Me.MinimumSize = New Size(700, 600)

        ' Must run first: it creates and binds the DataTable that the preload loop below adds rows
        ' to.
        Call SetdgvView()

        ' The combos are bound before any rows exist; cbCustomer_SelectedValueChanged exits while
        ' cbCustomerName has no DataSource.
        Call SetComboboxBinding(Me.cbEditGoodsCD, "商品", True)
        Call SetComboboxBinding(Me.cbEditGoodsName, "商品", False)
        Call SetComboboxBinding(Me.cbCustomerName, "顧客", False)

        Dim Datas As DataTable
        Dim NewRow, Rw As DataRow

        Datas = DirectCast(Me.dgvView.DataSource, DataTable)

        If DefaultTable IsNot Nothing Then
            'ステータスバーの設定
            Call ResettspbInfo(Me.ssStatus, "更新中...", DefaultTable.Rows.Count)
            For Each Rw In DefaultTable.Rows
                'ステータスバーの更新
                Me.tspbInfo.Value += 1

                NewRow = Datas.NewRow
                NewRow.Item("出庫履歴ID") = Rw.Item("出庫履歴ID")
                NewRow.Item("顧客ID") = Rw.Item("顧客ID")
                NewRow.Item("商品ID") = Rw.Item("商品ID")
                NewRow.Item("管理CD") = Rw.Item("管理CD")
                NewRow.Item("商品CD") = Rw.Item("商品CD")
                NewRow.Item("商品名") = Rw.Item("商品名")
                NewRow.Item("数量") = Rw.Item("数量")

                ' The shelf ID comes from the goods ID, and the shelf name joins that shelf's name
                ' with the number GetShelfNumber derives from the goods CD.
                NewRow.Item("棚ID") = SetTableValue(GetShelfID(CInt(NewRow.Item("商品ID"))))
                NewRow.Item("棚名") = GetNamefromID("棚", Convert.ToString(NewRow.Item("棚ID"))) & GetShelfNumber(Convert.ToString(NewRow.Item("商品CD")))
                ' Only rows whose 完了 is False are processed by btnOutEntry_Click, and only rows it
                ' sets True are dropped afterwards.
                NewRow.Item("完了") = False
                ' The row is added to the table before the insert runs, so the ID written back
                ' appears in the grid.
                Datas.Rows.Add(NewRow)

                ' NewRow is passed so that it receives the new 出庫履歴ID.
                Call InsertOutEntryHistoryDB(NewRow)
            Next
            ' Clears the status text and sets the bar maximum back to 1.
            Call ResettspbInfo(Me.ssStatus, "", 1)
        End If
    End Sub

    ''' <summary>フォームを閉じようとしたとき</summary>
    Private Sub frmWorkOutEntry_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Table As DataTable

        ' Counting a copy with an empty filter leaves the grid's own view filter alone and counts
        ' rows of every customer, not just those shown.
        Table = DirectCast(Me.dgvView.DataSource, DataTable).Copy
        Table.DefaultView.RowFilter = ""

        ' An empty list means nothing is pending, so the close goes ahead without asking.
        If Table.Rows.Count = 0 Then
            Exit Sub
        End If

        ' The default button is Cancel. OK lets the close continue, and Cancel keeps the form
        ' open; the list itself is not changed here.
        If MessageBox.Show("登録が完了していないデータが存在します。このデータを削除しますか？", _
                        "削除確認", _
                        MessageBoxButtons.OKCancel, _
                        MessageBoxIcon.Information, _
                        MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then

            e.Cancel = True
        End If
    End Sub

    ''' <summary>フォームを閉じた後</summary>
    Private Sub frmWorkOutEntry_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Reshows the main form hidden on Load, then releases this form.
        frmMain.Show()
        Me.Dispose()
    End Sub
#End Region

#Region " コントロールイベント "
    Private Sub txtCustomerCD_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomerCD.Enter
        ' Selecting all the text on entry makes typing replace the whole code.
        Me.txtCustomerCD.Select(0, Me.txtCustomerCD.Text.Length)
    End Sub

    Private Sub txtCustomerCD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCustomerCD.TextChanged
        Dim ID() As String

        ' GetIDfromCD returns Nothing when no customer matches; -1 then clears the selection,
        ' which in turn refilters the grid through cbCustomer_SelectedValueChanged.
        ID = GetIDfromCD("顧客", Me.txtCustomerCD.Text)
        If ID Is Nothing Then
            Me.cbCustomerName.SelectedValue = -1
        Else
            Me.cbCustomerName.SelectedValue = CInt(ID(0))
        End If
    End Sub

    ''' <summary>荷主変更</summary>
    Private Sub cbCustomer_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCustomerName.SelectedValueChanged
        Dim strExpression As String
        Dim Table As DataTable

        ' Exits while the combo is still being bound during Load.
        If cbCustomerName.DataSource Is Nothing Then
            Exit Sub
        End If

        '一覧の設定
        Call SetTableRowFilter()

        ' The grid filter is applied even with no customer; SetTableRowFilter then filters on -1.
        If cbCustomerName.SelectedValue Is Nothing Then Exit Sub

        '出庫依頼顧客CD
        Me.txtCustomerCD.Text = GetCDfromID("顧客", CStr(cbCustomerName.SelectedValue))

        '編集部分の設定
        strExpression = "荷主ID = " & GetOwnerID(CInt(cbCustomerName.SelectedValue))
        ' Both goods combos get the same owner filter. For example, if the customer's 荷主ID is 3,
        ' only goods with 荷主ID = 3 remain selectable.
        Table = DirectCast(cbEditGoodsCD.DataSource, DataTable)
        Table.DefaultView.RowFilter = strExpression

        Table = DirectCast(Me.cbEditGoodsName.DataSource, DataTable)
        Table.DefaultView.RowFilter = strExpression

        ' With no selected row, the panel is cleared and put into new-entry mode.
        If Me.dgvView.CurrentRow Is Nothing Then
            Call SettpEditNew()
        End If
    End Sub

    Private Sub txtEdit_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEditCount.Enter
        Dim txtEdit As TextBox

        txtEdit = DirectCast(sender, TextBox)
        txtEdit.Select(0, txtEdit.Text.Length)
    End Sub

    ''' <summary>
    ''' Keeps the name combo on the same goods as the code combo; a Nothing value is ignored so a
    ''' cleared list does not wipe the other combo.
    ''' </summary>
    Private Sub cbEditGoodsCD_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEditGoodsCD.SelectedValueChanged
        If cbEditGoodsCD.SelectedValue Is Nothing Then
            Exit Sub
        End If

        Me.cbEditGoodsName.SelectedValue = cbEditGoodsCD.SelectedValue
    End Sub

    ''' <summary>
    ''' Mirror of the handler above, keeping the code combo in step with the name combo.
    ''' </summary>
    Private Sub cbEditGoodsName_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEditGoodsName.SelectedValueChanged
        If cbEditGoodsName.SelectedValue Is Nothing Then
            Exit Sub
        End If

        Me.cbEditGoodsCD.SelectedValue = Me.cbEditGoodsName.SelectedValue

    End Sub
    ''' <summary>対象商品変更 - 検証</summary>
    Private Sub cbEditGoods_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cbEditGoodsCD.Validating, cbEditGoodsName.Validating
        ' Handles both goods combos; it writes back only when an existing row is selected, and new
        ' entries are checked in btnNew_Click instead.
        Dim cb As ComboBox
        Dim Rows() As DataRow
        Dim Table As DataTable

        If Me.dgvView.CurrentRow Is Nothing Then Exit Sub

        If cbCustomerName.SelectedValue Is Nothing Then
            MessageBox.Show("顧客が設定されていません。", "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbCustomerName.Select()
            Exit Sub
        End If

        ' An unchanged goods name means no edit, so nothing is written.
        If cbEditGoodsName.Text = Convert.ToString(Me.dgvView.CurrentRow.Cells("商品名").Value) Then Exit Sub

        cb = DirectCast(sender, ComboBox)
        ' CheckEditGoods returns True on error; cancelling keeps the focus in the combo.
        If CheckEditGoods(cb) Then
            e.Cancel = True
            Exit Sub
        End If

        Table = DirectCast(Me.dgvView.DataSource, DataTable)
        ' The row is located by 出庫履歴ID rather than by grid position, because the grid shows a
        ' filtered view of the table.
        Rows = Table.Select("出庫履歴ID = " & Convert.ToString(Me.dgvView.CurrentRow.Cells("出庫履歴ID").Value))
        ' Every field that depends on the goods is derived again, including the management CD and
        ' the shelf, so the row stays consistent.
        Rows(0).Item("商品ID") = SetTableValue(cbEditGoodsCD.SelectedValue)
        Rows(0).Item("管理CD") = GetManegerCD(CStr(Rows(0).Item("商品ID")))
        Rows(0).Item("商品CD") = SetTableValue(cbEditGoodsCD.Text)
        Rows(0).Item("商品名") = SetTableValue(cbEditGoodsName.Text)
        Rows(0).Item("棚ID") = SetTableValue(GetShelfID(CInt(Rows(0).Item("商品ID"))))
        Rows(0).Item("棚名") = GetNamefromID("棚", Convert.ToString(Rows(0).Item("棚ID"))) & GetShelfNumber(Convert.ToString(Rows(0).Item("商品CD")))

        'ステータスバーの更新
        Call ResettspbInfo(Me.ssStatus, "更新中...", 1)
        Me.tspbInfo.Value += 1

        ' UpdateDatabase finds the same current row by its ID and writes its goods and count.
        Call UpdateDatabase()
        Call ResettspbInfo(Me.ssStatus, "", 1)
    End Sub

    ''' <summary>数量 - 検証</summary>
    Private Sub txtEditCount_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEditCount.Validating
        Dim Rows() As DataRow
        Dim Table As DataTable

        ' Trimming first means both the unchanged check and the validation see the trimmed text.
        txtEditCount.Text = txtEditCount.Text.Trim()
        If Me.dgvView.CurrentRow Is Nothing Then Exit Sub

        If cbCustomerName.SelectedValue Is Nothing Then
            MessageBox.Show("顧客が設定されていません。", "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbCustomerName.Select()
            Exit Sub
        End If

        ' Compares against the grid's current value, so leaving the box without a change writes
        ' nothing.
        If Me.txtEditCount.Text = Convert.ToString(Me.dgvView.CurrentRow.Cells("数量").Value) Then Exit Sub

        If CheckEditCount() Then
            e.Cancel = True
            Exit Sub
        End If
        ' The round trip normalises the digits; for example, "0012" becomes "12" before it is
        ' stored.
        txtEditCount.Text = Convert.ToInt32(txtEditCount.Text.Trim).ToString 'トリム後の型変換をしないと桁数が多い場合エラー

        Table = DirectCast(Me.dgvView.DataSource, DataTable)
        Rows = Table.Select("出庫履歴ID = " & Convert.ToString(Me.dgvView.CurrentRow.Cells("出庫履歴ID").Value))
        Rows(0).Item("数量") = SetTableValue(Me.txtEditCount.Text)

        'ステータスバーの更新
        Call ResettspbInfo(Me.ssStatus, "更新中...", 1)
        Me.tspbInfo.Value += 1
        Call UpdateDatabase()
        Call ResettspbInfo(Me.ssStatus, "", 1)
    End Sub


    ''' <summary>新規作成ボタン - クリック</summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim NewRow As DataRow
        Dim Table As DataTable

        ' The button caption holds the mode. "新規作成(&N)" switches to new-entry mode, and
        ' SettpEditNew changes the caption so the next click registers.
        If Me.btnNew.Text = "新規作成(&N)" Then
            '新規登録モードへの移行
            Me.dgvView.CurrentCell = Nothing
            Call SettpEditNew()
            Me.cbEditGoodsCD.Select()
        Else
            If Me.cbCustomerName.SelectedValue Is Nothing Then
                MessageBox.Show("顧客が設定されていません。", "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.cbCustomerName.Select()
                Exit Sub
            End If

            ' Or evaluates both checks, so the goods and count errors can each show a message on
            ' the same click.
            If CheckEditGoods(Me.cbEditGoodsCD) Or CheckEditCount() Then Exit Sub
            Table = DirectCast(Me.dgvView.DataSource, DataTable)

            NewRow = Table.NewRow

            ' The customer comes from the combo, so the new row matches the grid filter and is
            ' visible.
            NewRow.Item("顧客ID") = SetTableValue(Me.cbCustomerName.SelectedValue)
            NewRow.Item("商品ID") = SetTableValue(Me.cbEditGoodsCD.SelectedValue)
            NewRow.Item("管理CD") = GetManegerCD(CStr(NewRow.Item("商品ID")))
            NewRow.Item("商品CD") = SetTableValue(Me.cbEditGoodsCD.Text)
            NewRow.Item("商品名") = SetTableValue(Me.cbEditGoodsName.Text)
            NewRow.Item("数量") = SetTableValue(Me.txtEditCount.Text)

            NewRow.Item("棚ID") = SetTableValue(GetShelfID(CInt(NewRow.Item("商品ID"))))
            NewRow.Item("棚名") = GetNamefromID("棚", Convert.ToString(NewRow.Item("棚ID"))) & GetShelfNumber(Convert.ToString(NewRow.Item("商品CD")))

            NewRow.Item("完了") = False
            Table.Rows.Add(NewRow)

            'ステータスバーの更新
            Call ResettspbInfo(Me.ssStatus, "更新中...", 1)
            Me.tspbInfo.Value += 1
            ' The insert assigns the new row's 出庫履歴ID, which the loop below relies on.
            Call InsertOutEntryHistoryDB(NewRow)

            Dim dgRow As DataGridViewRow

            ' Making the new row current raises CurrentCellChanged, which loads it into the panel
            ' and restores the new-creation caption.
            For Each dgRow In Me.dgvView.Rows
                If dgRow.Cells("出庫履歴ID").Value <> NewRow.Item("出庫履歴ID") Then Continue For
                Me.dgvView.CurrentCell = dgRow.Cells("商品CD")
                Exit For
            Next
            MessageBox.Show("登録しました。", "新規作成", MessageBoxButtons.OK)

            Call ResettspbInfo(Me.ssStatus, "", 1)

        End If
    End Sub

    ''' <summary>削除ボタン - クリック</summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim Rows() As DataRow
        Dim Table As DataTable

        ' Only the in-memory row is removed; this handler issues no database statement.
        If Me.dgvView.CurrentRow Is Nothing Then Exit Sub
        If MessageBox.Show("一覧の選択しているデータを削除します。", _
                        "削除確認", _
                        MessageBoxButtons.OKCancel, _
                        MessageBoxIcon.Information, _
                        MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then

            Exit Sub
        End If

        Table = DirectCast(Me.dgvView.DataSource, DataTable)
        Rows = Table.Select("出庫履歴ID = " & Convert.ToString(Me.dgvView.CurrentRow.Cells("出庫履歴ID").Value))
        Table.Rows.Remove(Rows(0))
    End Sub

    ''' <summary>すべて削除ボタン - クリック</summary>
    Private Sub btnAllDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllDelete.Click
        Dim Table As DataTable
        Dim Rows() As DataRow
        Dim Row As DataRow


        ' Requires a customer because the rows to remove are picked by 顧客ID.
        If Me.cbCustomerName.SelectedValue Is Nothing Then Exit Sub

        If MessageBox.Show("顧客 " & Me.cbCustomerName.Text & " に登録された一覧のデータをすべて削除します。", _
                        "削除確認", _
                        MessageBoxButtons.OKCancel, _
                        MessageBoxIcon.Information, _
                        MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then

            Exit Sub
        End If

        Table = DirectCast(Me.dgvView.DataSource, DataTable)
        ' Select returns a separate array, so removing rows inside the loop does not disturb the
        ' iteration.
        Rows = Table.Select("顧客ID = " & Convert.ToString(Me.cbCustomerName.SelectedValue))
        For Each Row In Rows
            Table.Rows.Remove(Row)
        Next
    End Sub

    ''' <summary>インポート ボタン - クリック</summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim dlg As dlgImport
        ' The dialog receives the current table, and whatever its Table property holds afterwards
        ' becomes the grid's data, whatever the dialog result.
        dlg = New dlgImport(Me, DirectCast(Me.dgvView.DataSource, DataTable))

        dlg.ShowDialog(Me)

        Me.dgvView.DataSource = dlg.Table
    End Sub

    ''' <summary>プレビュー ボタン - クリック</summary>
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        Dim Dlg As dlgPreview

        ' The customer name becomes the print subtitle, and dgvPrint is the grid reference the
        ' preview and print code read.
        Me.dgvView.SubTitle = Me.cbCustomerName.Text
        dgvPrint = Me.dgvView
        Dlg = New dlgPreview

        ' The preview opens only when CheckPrinter succeeds; the dialog is disposed either way.
        If CheckPrinter() Then Call Dlg.ShowDialog()
        Dlg.Dispose()

    End Sub

    ''' <summary>印刷 ボタン - クリック</summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' Same setup as the preview, then prints directly.
        Me.dgvView.SubTitle = Me.cbCustomerName.Text
        dgvPrint = Me.dgvView

        Call Print()
    End Sub


    ''' <summary>出庫登録ボタン - クリック</summary>
    Private Sub btnOutEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutEntry.Click
        If Me.dgvView.Rows.Count = 0 Then Exit Sub  'クリックチェック用に残すように変更

        Dim Table As DataTable
        Dim TaskTable As DataTable
        Dim Row, Rw As DataRow
        Dim strWorkNo As String
        Dim i As Integer


        ' Walks the table's Rows, not the filtered view, so rows of every customer are processed
        ' in one click.
        Table = DirectCast(Me.dgvView.DataSource, DataTable)
        'ステータスバーの設定
        Call ResettspbInfo(Me.ssStatus, "登録中...", Table.Rows.Count)
        For Each Row In Table.Rows
            Me.tspbInfo.Value += 1

            ' A row that fails the stock check keeps 完了 False and stays in the list for another
            ' attempt.
            If Not CheckInventoryCount(CInt(Row.Item("商品ID")), CInt(Row.Item("数量"))) Then
                MessageBox.Show("顧客 " & _
                                        GetNamefromID("顧客", Convert.ToString(Row.Item("顧客ID"))) & _
                                        " に対する商品 " & _
                                        Row.Item("商品名") & _
                                        " は、現在出庫作業が完了していないデータも含め、在庫数が足りません。", _
                                    "登録エラー", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Error)
                Continue For
            End If

            ' One work number per row, shared by all of that row's transaction records.
            strWorkNo = GetWorkNo()

            ' One transaction is written for each task of the goods' management, all with the
            ' row's quantity.
            TaskTable = GetManegerTaskDB(Convert.ToString(Row.Item("商品ID")))
            For Each Rw In TaskTable.Rows
                '入庫作業は出庫後に行わないと在庫数が合わなくなるため除外
                If Convert.ToString(Rw.Item("作業CD")).Substring(0, 1) = "0" Then Continue For

                InsertTransactionDB(strWorkNo, _
                                    CInt(Row.Item("商品ID")), _
                                    CInt(Rw.Item("作業ID")), _
                                    CInt(Row.Item("数量")))

            Next
            ' Marked in memory so the cleanup loop below can drop the row, then marked in the
            ' database.
            Row.Item("完了") = True

            Call UpdateWorkFinished(Row)
        Next

        ' Runs backwards because Delete removes newly added rows from the collection at once,
        ' which would shift later indices in a forward loop.
        For i = Table.Rows.Count - 1 To 0 Step -1
            If CBool(Table.Rows(i).Item("完了")) Then Table.Rows(i).Delete()
        Next
        ' An empty table means every row was registered; anything left failed the stock check.
        If Table.Rows.Count = 0 Then
            MessageBox.Show("データベースに登録しました。", "登録完了")
        Else
            MessageBox.Show("データベースに登録できなかった処理が残りました。内容を確認し、再度登録を行ってください。", "登録未完了", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Call ResettspbInfo(Me.ssStatus, "", 0)
    End Sub


    ''' <summary>終了ボタン - クリック</summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub dgvView_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvView.CurrentCellChanged
        ' Ignores cell changes raised before SetdgvView binds the table.
        If Me.dgvView.DataSource Is Nothing Then Exit Sub

        ' Clears the panel first, so with no current row it is left empty in new-entry mode.
        Call SettpEditNew()
        If Me.dgvView.CurrentRow Is Nothing Then Exit Sub

        Me.cbEditGoodsCD.SelectedValue = Me.dgvView.CurrentRow.Cells("商品ID").Value
        Me.cbEditGoodsName.SelectedValue = Me.dgvView.CurrentRow.Cells("商品ID").Value

        Me.txtEditCount.Text = Convert.ToString(Me.dgvView.CurrentRow.Cells("数量").Value)
        ' Replaces the caption SettpEditNew set, so the next click of btnNew enters new-entry mode
        ' instead of registering.
        Me.btnNew.Text = "新規作成(&N)"
    End Sub
#End Region

#Region " プライベート関数・手続き "
    ''' <summary>
    ''' Returns True on error, and falls through to False when a goods item is selected.
    ''' </summary>
    Private Function CheckEditGoods(ByVal cb As ComboBox) As Boolean
        '未選択の場合エラー
        If cb.SelectedValue Is Nothing Then
            MessageBox.Show("商品を選択してください。", "選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cb.Select()

            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns True on error: an empty count or a value IsInteger rejects. Otherwise it returns
    ''' False.
    ''' </summary>
    Private Function CheckEditCount() As Boolean
        '未記入の場合エラー()
        If Me.txtEditCount.Text = "" Then
            MessageBox.Show("数量は必須入力項目です。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtEditCount.Select()

            Return True

            '数量が半角数字でない場合エラー
        ElseIf Not IsInteger(Me.txtEditCount.Text) Then
            MessageBox.Show("数量は半角数字で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtEditCount.Select()

            Return True
        End If
    End Function
    Private Sub SetdgvView()
        Dim Table As DataTable
        Dim i As Integer

        'DataTable
        Table = New DataTable
        ' Column names must match those used by the preload, edit and registration code and by the
        ' Select filters.
        Table.Columns.Add("出庫履歴ID", GetType(Integer))
        Table.Columns.Add("顧客ID", GetType(Integer))
        Table.Columns.Add("商品ID", GetType(Integer))
        Table.Columns.Add("管理CD", GetType(String))
        Table.Columns.Add("商品CD", GetType(String))
        Table.Columns.Add("商品名", GetType(String))
        Table.Columns.Add("数量", GetType(Integer))
        Table.Columns.Add("棚ID", GetType(Integer))
        Table.Columns.Add("棚名", GetType(String))
        Table.Columns.Add("完了", GetType(Boolean))

        'データグリッドビュー
        Me.dgvView.DataSource = Table

        ' SetdgvViewColumn formats each generated column; the first visible cell becomes current
        ' only if rows already exist.
        For i = 0 To Me.dgvView.Columns.Count - 1
            Call SetdgvViewColumn(Me.dgvView.Columns(i))
            If Me.dgvView.Rows.Count <> 0 And Me.dgvView.CurrentCell Is Nothing Then
                If Me.dgvView.Columns(i).Visible Then Me.dgvView.CurrentCell = Me.dgvView.Rows(0).Cells(i)
            End If
        Next i

        ' 完了 is an internal processing flag and is hidden from the user.
        Me.dgvView.Columns("完了").Visible = False
    End Sub

    Private Sub SetTableRowFilter()
        Dim strExpression As String
        Dim Table As DataTable

        If Me.dgvView.DataSource Is Nothing Then Exit Sub

        Table = DirectCast(Me.dgvView.DataSource, DataTable)
        ' The filter column is the combo's ValueMember, which must also be a grid column. For
        ' example, with ValueMember 顧客ID and value 5 the filter is "顧客ID = 5"; with no selection
        ' it uses -1.
        strExpression = Me.cbCustomerName.ValueMember & " = -1"
        If Me.cbCustomerName.SelectedValue IsNot Nothing Then
            strExpression = Me.cbCustomerName.ValueMember & " = " & _
                            Me.cbCustomerName.SelectedValue.ToString
        End If
        Table.DefaultView.RowFilter = strExpression
    End Sub

    Private Sub SettpEditNew()
        ' A value of -1 clears the selection in both goods combos.
        Me.cbEditGoodsCD.SelectedValue = -1
        Me.cbEditGoodsName.SelectedValue = -1

        Me.txtEditCount.Text = ""

        ' Switches btnNew into register mode.
        Me.btnNew.Text = "登録(&E)"
    End Sub

#Region " データベース発行処理 "
    ''' <summary>
    ''' This writes 商品ID, 数量, 登録日時 and ユーザーID for the grid's current row, found by 出庫履歴ID.
    ''' </summary>
    Private Sub UpdateDatabase()
        Dim Row() As DataRow
        Dim Table As DataTable
        Dim Connection As OleDbConnection
        Dim Command As OleDbCommand
        Dim strSql, strNow As String
        Dim DtNow As DateTime

        If Me.dgvView.DataSource Is Nothing Then Exit Sub
        If Me.dgvView.CurrentRow Is Nothing Then Exit Sub

        Table = DirectCast(Me.dgvView.DataSource, DataTable)
        ' The current row is found by ID, as in the Validating handlers.
        Row = Table.Select("出庫履歴ID = " & Convert.ToString(Me.dgvView.CurrentRow.Cells("出庫履歴ID").Value))
        Connection = New OleDbConnection(Provider)
        Using (Connection)
            Command = Connection.CreateCommand
            Using (Command)

                DtNow = Now()
                ' The timestamp is written as a #...# date literal in the SQL text.
                strNow = DtNow.ToString("yyyy/MM/dd HH:mm:ss")
                strSql = "UPDATE 出庫履歴DB SET "
                strSql += "商品ID = " & _
                            GetDataString(GetstrValue(Row(0).Item("商品ID")), Table.Columns("商品ID").DataType) & _
                            ", "
                strSql += "数量 = ?, "
                ' OleDb parameters are bound by position to each ?, so the name is only a label;
                ' there is one ? here.
                Command.Parameters.AddWithValue("@数量", Row(0).Item("数量"))
                strSql += "登録日時 = #" & strNow & "#, "
                strSql += "ユーザーID = " & strUserID
                strSql += " WHERE 出庫履歴ID = " & _
                            GetDataString(GetstrValue(Row(0).Item("出庫履歴ID")), Table.Columns("出庫履歴ID").DataType)

                Connection.Open()
                Command.CommandText = strSql
                Command.ExecuteNonQuery()
                Connection.Close()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Sets 完了 to True and stamps the time and user for this row's history record after its
    ''' transactions are written.
    ''' </summary>
    Private Sub UpdateWorkFinished(ByVal Row As DataRow)
        Dim Connection As OleDbConnection
        Dim Command As OleDbCommand

        Dim strNow As String

        Connection = New OleDbConnection(Provider)
        Using (Connection)
            Command = Connection.CreateCommand
            Using (Command)

                strNow = Now.ToString("yyyy/MM/dd HH:mm:ss")

                Connection.Open()
                Command.CommandText = "UPDATE 出庫履歴DB SET 完了 = True, 登録日時 = #" & _
                strNow & "#, ユーザーID = " & strUserID & _
                " WHERE 出庫履歴ID = " & Convert.ToString(Row.Item("出庫履歴ID"))
                Command.ExecuteNonQuery()
                Connection.Close()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the customer's 荷主ID as text for use in the goods filter expression; Convert.ToString
    ''' turns a missing result into an empty string.
    ''' </summary>
    Private Function GetOwnerID(ByVal intID As Integer) As String
        Dim Connection As OleDbConnection
        Dim Command As OleDbCommand
        Dim strOwnerID As String

        Connection = New OleDbConnection(Provider)
        Using (Connection)
            Command = Connection.CreateCommand
            Using (Command)

                Connection.Open()
                Command.CommandText = "SELECT 荷主ID FROM 顧客マスタ WHERE 顧客ID = " & _
                                        intID.ToString

                strOwnerID = Convert.ToString(Command.ExecuteScalar)
                Connection.Close()
            End Using
        End Using

        Return strOwnerID
    End Function
#End Region

#Region " 在庫数チェック "
    ''' <summary>
    ''' Returns True when the current stock covers the requested count plus the quantities already
    ''' recorded for the 出庫 work on this goods.
    ''' </summary>
    Private Function CheckInventoryCount(ByVal intGoodsID As Integer, ByVal intCount As Integer) As Boolean
        Dim Table As DataTable
        Dim Connection As OleDbConnection
        Dim Command As OleDbCommand
        Dim Row As DataRow
        Dim intInventoryCount As Integer


        ' These are the existing transactions of the 出庫 work for this goods, the ones that still
        ' draw on the stock.
        Table = GetTransactionDB(intGoodsID.ToString, GetIDfromName("作業", "出庫"))
        ' Starts from the requested count so the sum below is the total demand.
        intInventoryCount = intCount
        For Each Row In Table.Rows
            intInventoryCount += Row.Item("数量")
        Next

        Connection = New OleDbConnection(Provider)
        Using (Connection)
            Command = Connection.CreateCommand
            Using (Command)

                Connection.Open()
                Command.CommandText = "SELECT 在庫数 FROM 在庫管理DB WHERE 商品ID = " & intGoodsID.ToString

                ' Remaining stock is stock minus demand. For example, with stock 10, recorded 4
                ' and request 5, the result is 1 and the check passes; a request of 7 gives -1 and
                ' it fails.
                intInventoryCount = Command.ExecuteScalar - intInventoryCount
                Connection.Close()
            End Using
        End Using


        '在庫数以下か否かを返す
        Return (intInventoryCount >= 0)
    End Function
#End Region
#End Region

End Class
