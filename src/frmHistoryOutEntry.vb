' Lists the records of the 出庫履歴 table, newest first, and lets the user narrow them, export,
' preview or print them, or send selected rows back to the main form for outbound entry. The whole
' table is loaded once. After that, every search box and the completion combo rebuild a RowFilter
' on that table's DefaultView instead of querying again. The main form is hidden while this form
' is open and shown again when it closes. Selected rows are copied into a same-schema table and
' handed to the main form through its HistoryTable property.
Option Explicit On

Public Class frmHistoryOutEntry
    ''' <summary>
    ''' Main form passed in by the constructor; it is hidden, restored and given the selected rows
    ''' by this form.
    ''' </summary>
    Private frm As frmMain

    Public Sub New(ByVal f As frmMain)
        InitializeComponent()
        frm = f
    End Sub

    Private Sub frmHistoryOutEntry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        frm.Hide()
        Me.Text = My.Application.Info.ProductName & " - 出庫登録履歴"
        Me.MinimumSize = New Size(700, 600)
        ' The grid must be loaded before the combo is filled, because setting SelectedIndex raises
        ' SelectedIndexChanged, and SetTableRowFilter exits early while DataSource is Nothing.
        SetdgvView()
        SetcbFinishCheck()
    End Sub

    Private Sub frmHistoryOutEntry_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frm.Show()
        ' Disposes this form right after the main form is shown again, so each opening needs a new
        ' instance.
        Me.Dispose()
    End Sub

    Private Sub cbFinishCheck_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbFinishCheck.SelectedIndexChanged
        SetTableRowFilter()
    End Sub

    Private Sub txtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchCustomerCD.Enter, txtSearchCustomerName.Enter, txtSearchGoodsCD.Enter, txtSearchGoodsName.Enter
        Dim control As TextBox
        control = DirectCast(sender, TextBox)
        ' Selects the whole text on focus so the user's next typing replaces the old search term.
        control.Select(0, control.Text.Length)
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchCustomerCD.TextChanged, txtSearchCustomerName.TextChanged, txtSearchGoodsCD.TextChanged, txtSearchGoodsName.TextChanged
        SetTableRowFilter()
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Each assignment raises TextChanged, so the filter is rebuilt up to four times; the
        ' completion combo is left as it is.
        txtSearchCustomerCD.Text = ""
        txtSearchCustomerName.Text = ""
        txtSearchGoodsCD.Text = ""
        txtSearchGoodsName.Text = ""
    End Sub

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim fileName As String
        ' The name is the window title with the product-name prefix removed, then a six-digit
        ' yyMMdd stamp and ".xls".
        fileName = Me.Text.Replace(My.Application.Info.ProductName & " - ", "") & Now.ToString("yyMMdd") & ".xls"

        ' When the export reports False, the method returns without showing a message.
        If SQLModule.FileExport(dgvView, fileName) = False Then
            Exit Sub
        End If

        MessageBox.Show("デスクトップにExcelファイル " & fileName & " を出力しました。", "エクスポート")

    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        ' The subtitle comes from the combo text: "作業完了のみ表示" becomes "作業完了", and "すべて表示" becomes
        ' "すべて".
        dgvView.SubTitle = cbFinishCheck.Text.Replace("表示", "").Replace("のみ", "")
        dgvPrint = dgvView
        Using dlg As New dlgPreview

            ' The printer check runs after the dialog is created; leaving inside the Using block
            ' still disposes it.
            If PrintModule.CheckPrinter = False Then Exit Sub
            dlg.ShowDialog()
        End Using
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        dgvView.SubTitle = cbFinishCheck.Text.Replace("表示", "").Replace("のみ", "")
        dgvPrint = dgvView
        PrintModule.Print()
    End Sub

    Private Sub btnOutEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutEntry.Click
        Dim dt, tmp As DataTable
        Dim row() As DataRow
        Dim n As DataGridViewRow

        '未選択
        If dgvView.SelectedRows.Count = 0 Then
            MessageBox.Show("出庫登録を行うデータを選択してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '出庫登録する項目の確認
        If MessageBox.Show("選択した " & dgvView.SelectedRows.Count.ToString & " 件の項目を出庫登録します。", "出庫登録", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        'チェック
        tmp = DirectCast(dgvView.DataSource, DataTable)
        ' Shows the warning at most once: rows not yet complete are skipped, Cancel at the first
        ' completed row aborts, and OK ends the check.
        For Each n In dgvView.SelectedRows
            ' Finds the row in the underlying table by 出庫履歴ID without quotes, so the ID must
            ' format as a number, and a match is expected at row(0).
            row = tmp.Select("出庫履歴ID = " & n.Cells("出庫履歴ID").Value.ToString)
            If Not row(0)("完了") Then Continue For

            If MessageBox.Show("選択した項目には出庫登録が完了したデータが含まれています。処理を継続してよろしいですか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                Exit For
            End If
        Next

        '請求登録をするレコードの一覧作成
        dt = tmp.Clone()
        ' Copies the selected rows into a clone with the same columns; their order follows
        ' SelectedRows, not the grid display.
        For Each n In dgvView.SelectedRows
            row = tmp.Select("出庫履歴ID = " & n.Cells("出庫履歴ID").Value.ToString)
            ' ItemArray builds a new row in dt, because a DataRow can belong to only one table.
            dt.Rows.Add(row(0).ItemArray)
        Next

        ' The table is set before closing; closing shows the main form again, and only then are
        ' its work tab and button triggered.
        frm.HistoryTable = dt
        Me.Close()
        frm.tcMain.SelectedTab = frm.tpWork
        frm.btnWorkOutEntry.PerformClick()

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#Region "テーブル"

    Private Sub SetdgvView()

        ' Fill opens and closes the connection itself, and the Using blocks release the command,
        ' adapter and connection.
        Using cn As New OleDb.OleDbConnection(Provider)
            Using cmd As OleDb.OleDbCommand = cn.CreateCommand()
                Using da As New OleDb.OleDbDataAdapter(cmd)
                    '結果格納用のDataTableオブジェクトの作成
                    Dim dt As New DataTable()

                    '実行するコマンドテキスト
                    cmd.CommandText = "SELECT * FROM 出庫履歴 ORDER BY 登録日時 DESC"

                    '実行してResultSetを取得
                    da.Fill(dt)

                    '取得した内容をDataGridViewに表示する
                    dgvView.DataSource = dt
                    For i As Integer = 0 To dgvView.Columns.Count - 1
                        SetdgvViewColumn(dgvView.Columns(i))
                        If dgvView.Rows.Count <> 0 Then
                            ' Makes the first visible column of row 0 the current cell, since a
                            ' hidden column cannot hold the current cell.
                            If dgvView.CurrentCell Is Nothing AndAlso dgvView.Columns(i).Visible Then
                                dgvView.CurrentCell = dgvView.Rows(0).Cells(i)
                            End If
                        End If
                    Next
                End Using
            End Using
        End Using
        ' Multiple selection lets one outbound entry cover several history rows.
        dgvView.MultiSelect = True
    End Sub

    Private Sub SetcbFinishCheck()
        cbFinishCheck.Items.Add("すべて表示")
        cbFinishCheck.Items.Add("作業完了のみ表示")
        cbFinishCheck.Items.Add("作業未完了のみ表示")
        cbFinishCheck.SelectedIndex = 0
    End Sub

    'データグリッドビューの検索とか
    Private Sub SetTableRowFilter()
        Dim dt As DataTable
        Dim filter As String
        Dim st As String()

        '未実行チェック
        If dgvView.DataSource Is Nothing Then Exit Sub

        'テーブル用意
        dt = DirectCast(dgvView.DataSource, DataTable)
        filter = ""

        'ビュー処理（作業完了状態）
        Select Case cbFinishCheck.SelectedIndex
            ' Index 0 adds no completion condition, so every row passes this part.
            Case 1
                filter = "完了 = True"
            Case 2
                filter = "完了 = False"
        End Select

        '入力文字列
        If txtSearchCustomerCD.Text <> "" Then
            If filter <> "" Then filter &= " AND "
            ' The column name is taken from the label's text, so each label must match a column
            ' name, for example "完了 = True AND <label> LIKE '%abc%'".
            st = {filter, lblSearchCustomerCD.Text, " LIKE '%", EscapeLikeValue(txtSearchCustomerCD.Text), "%'"}
            filter = String.Concat(st)
        End If

        If txtSearchCustomerName.Text <> "" Then
            If filter <> "" Then filter &= " AND "
            st = {filter, lblSearchCustomerName.Text, " LIKE '%", EscapeLikeValue(txtSearchCustomerName.Text), "%'"}
            filter = String.Concat(st)
        End If

        If txtSearchGoodsCD.Text <> "" Then
            If filter <> "" Then filter &= " AND "
            st = {filter, lblSearchGoodsCD.Text, " LIKE '%", EscapeLikeValue(txtSearchGoodsCD.Text), "%'"}
            filter = String.Concat(st)
        End If

        If txtSearchGoodsName.Text <> "" Then
            If filter <> "" Then filter &= " AND "
            st = {filter, lblSearchGoodsName.Text, " LIKE '%", EscapeLikeValue(txtSearchGoodsName.Text), "%'"}
            filter = String.Concat(st)
        End If

        ' An empty filter shows every row.
        dt.DefaultView.RowFilter = filter
    End Sub

    'LIKE 条件用に入力文字列をエスケープ
    Private Function EscapeLikeValue(ByVal value As String) As String
        ' In DataColumn expressions, brackets make [, ], * and % match literally, and a doubled
        ' quote keeps the string literal closed; for example, "50%'s" becomes "50[%]''s".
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
#End Region

End Class
