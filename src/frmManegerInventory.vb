''' <summary>
''' Maintains stock counts in a grid, loaded from the 商品在庫数 view and filtered by either shipper or
''' shelf. The 表示 combo picks the grouping, which rebinds the target combo, and the code box and
''' target combo keep each other in sync. Both of them and the search boxes feed SetTableRowFilter,
''' which rebuilds the table's DefaultView.RowFilter. Editing 在庫数 commits through the Validating
''' handler, which updates the bound row, writes 在庫管理DB, records a history entry and refreshes the
''' sum. The main form passed to the constructor is hidden on load, and the main form is shown again
''' on close.
''' </summary>
Public Class frmManegerInventory

#Region " フィールド "
    Private frm As frmMain
#End Region


#Region " コンストラクタ "
    Public Sub New(ByVal f As frmMain)

        ' このメソッド呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        frm = f

    End Sub
#End Region


#Region " メイン処理 "

    ''' <summary>
    ''' SetdgvView must run before SetcbViewSelect, because setting SelectedIndex raises
    ''' SelectedIndexChanged, which needs the 荷主名 and 棚名 grid columns and a bound DataSource.
    ''' </summary>
    Private Sub frmManegerInventory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        frm.Hide()
        Me.Text = My.Application.Info.ProductName & " - 在庫管理"
        Me.MinimumSize = New Size(700, 600)
        SetdgvView()
        SetcbViewSelect()
        Me.btnImport.Enabled = False

    End Sub

    Private Sub frmManegerInventory_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        frmMain.Show()
        Me.Dispose()

    End Sub

    Private Sub cbViewSelect_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbViewSelect.SelectedIndexChanged

        '表示コンボボックスの選択値に応じて荷主コンボボックスを設定
        Dim strTarget As String = Me.cbViewSelect.Text.Replace("別表示", "")
        Me.lblTarget.Text = strTarget
        Me.txtTargetCD.Text = ""
        SetComboboxBinding(Me.cbTargetName, strTarget, False)

        '表示コンボボックスの選択値に応じてグリッドの表示列を設定
        Me.dgvView.Columns("荷主名").Visible = Convert.ToBoolean(Me.cbViewSelect.SelectedIndex)
        Me.dgvView.Columns("棚名").Visible = Not Convert.ToBoolean(Me.cbViewSelect.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Selects the whole code on entry so that typing replaces it.
    ''' </summary>
    Private Sub txtTargetCD_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTargetCD.Enter

        Me.txtTargetCD.Select(0, Me.txtTargetCD.Text.Length)

    End Sub

    ''' <summary>
    ''' This handler and cbTargetName_SelectedValueChanged feed each other. A code that isn't found
    ''' sets SelectedValue to -1, and a found one selects the first matching ID.
    ''' </summary>
    Private Sub txtTargetCD_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTargetCD.TextChanged

        '荷主コンボボックスの値を設定
        Dim strID() As String = GetIDfromCD(Me.cbViewSelect.Text.Replace("別表示", ""), Me.txtTargetCD.Text)
        If strID Is Nothing Then
            Me.cbTargetName.SelectedValue = -1
        Else
            Me.cbTargetName.SelectedValue = CInt(strID(0))
        End If

    End Sub

    Private Sub cbTargetName_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTargetName.SelectedValueChanged

        ' Skips events raised before the combo has a data source.
        If Me.cbTargetName.DataSource Is Nothing Then
            Exit Sub
        End If
        ' The filter is rebuilt even when nothing is selected, so the grid then falls back to the
        ' -1 comparison in SetTableRowFilter.
        SetTableRowFilter()
        If Me.cbTargetName.SelectedValue Is Nothing Then
            Exit Sub
        End If

        '荷主CDを設定
        Me.txtTargetCD.Text = GetCDfromID(Me.cbViewSelect.Text.Replace("別表示", ""), Me.cbTargetName.SelectedValue)

        '在庫数を設定
        SetCountInfo(Me.cbViewSelect.Text.Replace("別表示", ""))

    End Sub

    Private Sub txtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchManegerCD.Enter, txtSearchGoodsCD.Enter, _
                                                                                            txtSearchGoodsName.Enter

        Dim textCtr As TextBox = DirectCast(sender, TextBox)
        textCtr.Select(0, textCtr.Text.Length)

    End Sub

    ''' <summary>
    ''' All three search boxes share this handler, so every keystroke reapplies the combined filter.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchManegerCD.TextChanged, txtSearchGoodsCD.TextChanged, _
                                                                                                   txtSearchGoodsName.TextChanged

        '検索条件からDataView.RowFilterを設定
        SetTableRowFilter()

    End Sub

    ''' <summary>
    ''' Clearing each box raises TextChanged, which re-filters the grid.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        Me.txtSearchManegerCD.Text = ""
        Me.txtSearchGoodsCD.Text = ""
        Me.txtSearchGoodsName.Text = ""

    End Sub

    Private Sub txtEdit_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEditCount.Enter

        Dim textCtr As TextBox = DirectCast(sender, TextBox)
        textCtr.Select(0, textCtr.Text.Length)

    End Sub

    ''' <summary>
    ''' Runs when focus leaves the count box. An unchanged value, or no current row, exits without
    ''' touching the database.
    ''' </summary>
    Private Sub txtEditCount_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEditCount.Validating

        Me.txtEditCount.Text = Me.txtEditCount.Text.Trim()
        '編集項目の値に変更が発生していない場合、処理終了
        If Me.dgvView.CurrentRow Is Nothing Then Exit Sub
        If Me.txtEditCount.Text = Convert.ToString(Me.dgvView.CurrentRow.Cells("在庫数").Value) Then
            Exit Sub
        End If

        ' Button2 makes Cancel the default. Cancel restores the grid value and sets e.Cancel, so
        ' focus stays in the box.
        If MessageBox.Show("在庫数が変更されました。データベースを更新します。", "在庫数", _
                            MessageBoxButtons.OKCancel, MessageBoxIcon.Information, _
                            MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then

            Me.txtEditCount.Text = Convert.ToString(Me.dgvView.CurrentRow.Cells("在庫数").Value)
            Me.txtEditCount.Select()
            e.Cancel = True

        Else
            '整合性チェック
            If CheckEditCount() Then
                e.Cancel = True
                Exit Sub
            End If

            '整数型に変換
            Me.txtEditCount.Text = Convert.ToInt32(Me.txtEditCount.Text.Trim()).ToString()

            '編集した行を格納
            Dim stockDataTable As DataTable = DirectCast(Me.dgvView.DataSource, DataTable)
            Dim stockRows() As DataRow = stockDataTable.Select( _
                    "在庫管理ID = " & Convert.ToString(Me.dgvView.CurrentRow.Cells("在庫管理ID").Value))
            ' The difference is new minus old. For example, an old count of 10 with 7 typed gives
            ' -3, which is recorded as the history quantity.
            Dim intCountDif As Integer = Convert.ToInt32(Me.txtEditCount.Text) - stockRows(0).Item("在庫数")

            '在庫数を更新
            stockRows(0).Item("在庫数") = Convert.ToInt32(Me.txtEditCount.Text)

            '画面と履歴を更新
            Call ResettspbInfo(Me.ssStatus, "更新中...", 2)
            Me.tspbInfo.Value += 1
            Call UpdateDatabase()
            Me.tspbInfo.Value += 1
            ' The returned history ID is passed straight to UpdateTransactionDB with the same
            ' difference and the current user.
            Dim intID As Integer = InsertTransactionDB(GetWorkNo(), stockRows(0).Item("商品ID"), _
                                                    GetIDfromName("作業", "在庫修正"), intCountDif)
            UpdateTransactionDB(intCountDif, intID, Convert.ToInt32(strUserID), True)
            Call ResettspbInfo(Me.ssStatus, "", 1)
            SetCountInfo(Me.cbViewSelect.Text.Replace("別表示", ""))
        End If

    End Sub

    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImport.Click


    End Sub

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click

        ' Strips the product prefix from the title, leaving 在庫管理, then appends a yyMMdd date and
        ' ".xls".
        Dim strFileName As String = Me.Text.Replace(My.Application.Info.ProductName & " - ", "") & Now.ToString("yyMMdd") & ".xls"
        '出力できない場合、処理終了
        If FileExport(Me.dgvView, strFileName) = False Then
            Exit Sub
        End If

        MessageBox.Show("デスクトップにExcelファイル " & strFileName & " を出力しました。", "エクスポート")

    End Sub

    ''' <summary>
    ''' Preview and print both work on the shared dgvPrint grid, with the selected target name as
    ''' its subtitle. The dialog opens only when CheckPrinter returns True.
    ''' </summary>
    Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        Me.dgvView.SubTitle = Me.cbTargetName.Text
        dgvPrint = Me.dgvView
        Using dlg As New dlgPreview
            If CheckPrinter() Then dlg.ShowDialog()
        End Using
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Me.dgvView.SubTitle = Me.cbTargetName.Text
        dgvPrint = Me.dgvView
        Print()

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Keeps the edit box in step with the current row. The box is cleared first, so it stays empty
    ''' when no row is current.
    ''' </summary>
    Private Sub dgvView_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvView.CurrentCellChanged

        If Me.dgvView.DataSource Is Nothing Then
            Exit Sub
        End If

        '行が存在しない場合、項目設定処理終了
        Me.txtEditCount.Text = ""
        If Me.dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        '編集項目の値を設定
        Me.txtEditCount.Text = Convert.ToString(Me.dgvView.CurrentRow.Cells("在庫数").Value)

    End Sub

#End Region


#Region " サブルーチン "

    ''' <summary>
    ''' The result is inverted: True means invalid. An empty entry and a non-integer entry each show
    ''' their own message and return focus to the box.
    ''' </summary>
    Private Function CheckEditCount() As Boolean

        Dim blnErrorFlag As Boolean = False

        If Me.txtEditCount.Text = "" Then
            MessageBox.Show("在庫数は必須入力項目です。", "入力エラー", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtEditCount.Select()
            blnErrorFlag = True
            Return blnErrorFlag
        ElseIf Not IsInteger(Me.txtEditCount.Text) Then
            MessageBox.Show("在庫数は半角数字で入力してください。", "入力エラー", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtEditCount.Select()
            blnErrorFlag = True
            Return blnErrorFlag
        End If

        Return blnErrorFlag

    End Function

    ''' <summary>
    ''' Loads the whole view in one query. Fill opens and closes the connection itself. Two integer
    ''' columns, 総重量 and 総才数, are then computed from the stored columns.
    ''' </summary>
    Private Sub SetdgvView()

        '商品在庫数ビューのデータテーブルを作成
        Using oleDBcn As New System.Data.OleDb.OleDbConnection(Provider)
            Using cmd As System.Data.OleDb.OleDbCommand = oleDBcn.CreateCommand()
                Using da As New System.Data.OleDb.OleDbDataAdapter(cmd)

                    Dim BasedataTable As New DataTable
                    Dim triCol As DataColumn
                    cmd.CommandText = "SELECT * FROM 商品在庫数"
                    da.Fill(BasedataTable)

                    '総重量列の追加とダウンキャストに対する入力誤差修正
                    triCol = New DataColumn("総重量", GetType(Int32))
                    ' Weight times the integer count. If the product's text contains a decimal
                    ' point, 0.5 is added before it is stored as Int32. For example, 1.5 × 3 = 4.5
                    ' contains '.', so 5.0 is stored as 5.
                    triCol.Expression = "IIF(CONVERT(重量 * CONVERT(在庫数, System.Int32), System.String) LIKE '*.*', 重量 * " & _
                                        "CONVERT(在庫数, System.Int32) + 0.5, 重量 * CONVERT(在庫数, System.Int32))"
                    BasedataTable.Columns.Add(triCol)
                    '総才数列の追加とダウンキャストに対する入力誤差修正
                    triCol = New DataColumn("総才数", GetType(Int32))
                    triCol.Expression = "IIF(CONVERT(才数 * CONVERT(在庫数, System.Int32), System.String) LIKE '*.*', 才数 * " & _
                                        "CONVERT(在庫数, System.Int32) + 0.5, 才数 * CONVERT(在庫数, System.Int32))"
                    BasedataTable.Columns.Add(triCol)
                    'データソースのバインド
                    Me.dgvView.DataSource = BasedataTable
                    Me.dgvView.Columns("重量").Visible = False
                    Me.dgvView.Columns("才数").Visible = False

                    '列表示順の設定
                    Dim index As Integer = Me.dgvView.Columns("在庫数").DisplayIndex
                    ' The two totals take 在庫数's old position, and 在庫数 and the following columns
                    ' shift right after them.
                    Me.dgvView.Columns("総重量").DisplayIndex = index
                    Me.dgvView.Columns("総才数").DisplayIndex = index + 1
                    Me.dgvView.Columns("在庫数").DisplayIndex = index + 2
                    Me.dgvView.Columns("登録日時").DisplayIndex = index + 3
                    Me.dgvView.Columns("ユーザーID").DisplayIndex = index + 4
                    Me.dgvView.Columns("ユーザーCD").DisplayIndex = index + 5

                    '列幅と列ヘッダーテキストの設定
                    For intColIndex As Integer = 0 To Me.dgvView.Columns.Count - 1
                        SetdgvViewColumn(Me.dgvView.Columns(intColIndex))

                        '列幅設定によってセットされた選択セルが非表示になっている場合、先頭行のセルへ移動
                        If Me.dgvView.Rows.Count <> 0 And Me.dgvView.CurrentCell Is Nothing And Me.dgvView.Columns(intColIndex).Visible = True Then
                            Me.dgvView.CurrentCell = Me.dgvView.Rows(0).Cells(intColIndex)
                        End If
                    Next

                End Using
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' The item order matters: index 0 is the shipper view and index 1 the shelf view, as used for
    ''' column visibility.
    ''' </summary>
    Private Sub SetcbViewSelect()

        Me.cbViewSelect.Items.Add("荷主別表示")
        Me.cbViewSelect.Items.Add("棚別表示")
        Me.cbViewSelect.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Combines the target ID with LIKE tests on the columns named by the search labels' text. For
    ''' example, an ID of 3 and a goods code "A1" give "&lt;ValueMember&gt; = 3 AND &lt;label&gt;
    ''' LIKE '%A1%'".
    ''' </summary>
    Private Sub SetTableRowFilter()

        If Me.dgvView.DataSource Is Nothing Then
            Exit Sub
        End If

        Dim TableView As DataTable = DirectCast(Me.dgvView.DataSource, DataTable)
        ' With no selected value the filter compares the ID against -1.
        Dim strRowFilter As String = Me.cbTargetName.ValueMember & " = -1"
        If Me.cbTargetName.SelectedValue IsNot Nothing Then
            strRowFilter = Me.cbTargetName.ValueMember & " = " & Me.cbTargetName.SelectedValue.ToString()
        End If
        If Me.txtSearchManegerCD.Text <> "" Then
            If strRowFilter <> "" Then strRowFilter &= " AND "
            strRowFilter = strRowFilter & Me.lblSearchManegerCD.Text & " LIKE '%" & _
                           EscapeLikeValue(Me.txtSearchManegerCD.Text) & "%'"
        End If
        If Me.txtSearchGoodsCD.Text <> "" Then
            If strRowFilter <> "" Then strRowFilter &= " AND "
            strRowFilter = strRowFilter & Me.lblSearchGoodsCD.Text & " LIKE '%" & _
                           EscapeLikeValue(Me.txtSearchGoodsCD.Text) & "%'"
        End If
        If Me.txtSearchGoodsName.Text <> "" Then
            If strRowFilter <> "" Then strRowFilter &= " AND "
            strRowFilter = strRowFilter & Me.lblSearchGoodsName.Text & " LIKE '%" & _
                           EscapeLikeValue(Me.txtSearchGoodsName.Text) & "%'"
        End If
        TableView.DefaultView.RowFilter = strRowFilter

    End Sub

    ''' <summary>
    ''' Brackets wrap the wildcard characters so they match literally, and a quote is doubled for
    ''' the string literal. For example, "50%" becomes "50[%]" and "a'b" becomes "a''b".
    ''' </summary>
    Private Function EscapeLikeValue(ByVal value As String) As String

        'RowFilterのLIKE条件で特殊な意味を持つ文字をエスケープ
        Dim sb As New System.Text.StringBuilder
        For Each ch As Char In value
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
    ''' Sums 在庫数 for the selected target, with the prefix forming a column name such as 荷主ID. A NULL
    ''' sum from no matching rows becomes "" through Convert.ToString.
    ''' </summary>
    Private Sub SetCountInfo(ByVal strTarget As String)

        If Me.cbTargetName.SelectedValue Is Nothing Then
            Exit Sub
        End If
        Using oleDBcn As New System.Data.OleDb.OleDbConnection(Provider)
            Using cmd As System.Data.OleDb.OleDbCommand = oleDBcn.CreateCommand()
                Using da As New System.Data.OleDb.OleDbDataAdapter(cmd)
                    oleDBcn.Open()
                    ' The ID value is passed as a parameter, but the column name is built from the
                    ' combo text.
                    cmd.CommandText = "SELECT SUM(在庫数) FROM 商品在庫数 WHERE " & strTarget & "ID = ?"
                    cmd.Parameters.AddWithValue("?", Me.cbTargetName.SelectedValue)
                    Me.txtCountInfo.Text = Convert.ToString(cmd.ExecuteScalar())
                    oleDBcn.Close()
                End Using
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Writes the current row's count, the current time and the user ID to 在庫管理DB. The row is
    ''' looked up by 在庫管理ID in the full table, not the filtered view.
    ''' </summary>
    Private Sub UpdateDatabase()

        If Me.dgvView.DataSource Is Nothing Then
            Exit Sub
        End If

        If Me.dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        '在庫数を更新
        Dim TableView As DataTable = DirectCast(Me.dgvView.DataSource, DataTable)
        Dim stockRows() As DataRow = TableView.Select( _
                "在庫管理ID = " & Convert.ToString(Me.dgvView.CurrentRow.Cells("在庫管理ID").Value))

        Using oleDBcn As New System.Data.OleDb.OleDbConnection(Provider)
            Using cmd As System.Data.OleDb.OleDbCommand = oleDBcn.CreateCommand()

                'Updateクエリの作成
                Dim strUpdate As String = "UPDATE 在庫管理DB SET "
                strUpdate = strUpdate & "在庫数 = ?, "
                strUpdate = strUpdate & "登録日時 = ?, ユーザーID = ?"
                strUpdate = strUpdate & " WHERE 在庫管理ID = ?"
                ' OLE DB binds "?" markers by position, so the parameters must be added in this
                ' order: count, timestamp, user, ID.
                cmd.Parameters.AddWithValue("?", stockRows(0).Item("在庫数"))
                ' The type is set explicitly to OleDbType.Date rather than inferred from the
                ' DateTime.
                cmd.Parameters.Add("?", System.Data.OleDb.OleDbType.Date).Value = Now
                cmd.Parameters.AddWithValue("?", Convert.ToInt32(strUserID))
                cmd.Parameters.AddWithValue("?", stockRows(0).Item("在庫管理ID"))
                oleDBcn.Open()
                cmd.CommandText = strUpdate
                cmd.ExecuteNonQuery()
                oleDBcn.Close()

            End Using
        End Using

    End Sub

#End Region

End Class
