' Lets the user assign shelves to goods: it loads the 棚管理 query into a grid, filters it live from
' five search boxes, and saves shelf changes to 棚管理DB. Selecting a grid row fills two linked shelf
' combo boxes. When a combo loses focus with a different shelf, the matching DataRow is changed in
' memory and then inserted or updated, followed by a history record. The grid's DataTable is the
' one copy that searching, editing, inserting and updating all read. The calling main form stays
' hidden while this form is open.
Imports System.Data
Imports System.Data.OleDb

Public Class frmManegerShelf

#Region "コンストラクタ"
    ''' <summary>
    ''' Keeps the caller so Load can hide it and FormClosed can show it again; a Nothing caller
    ''' makes Load throw at frm.Hide.
    ''' </summary>
    Sub New(ByVal f As frmMain)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.frm = f

    End Sub
#End Region

#Region "メンバー"
    Private frm As frmMain

#End Region

#Region "フォームイベント"
    Private Sub frmManegerShelf_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' 呼び出し元の画面を隠す
        frm.Hide()

        ' タイトル設定
        Me.Text = My.Application.Info.ProductName + " - 棚管理"

        ' 最小サイズを設定
        Me.MinimumSize = New Size(700, 600)

        '入力値制限
        SetComboboxBinding(cbEditShelfCD, "棚", True)
        ' The combos are bound before SetdgvView runs, because selecting the first cell raises
        ' CurrentCellChanged, which sets their SelectedValue to that row's 棚ID.
        SetComboboxBinding(cbEditShelfName, "棚", False)

        '画面表示処理
        SetdgvView()

    End Sub

    ''' <summary>
    ''' The caller is shown again before this form is disposed, so closing never leaves both forms
    ''' hidden.
    ''' </summary>
    Private Sub frmManegerShelf_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        '呼び出し元の画面を表示
        frm.Show()

        '破棄
        Me.Dispose()

    End Sub
#End Region

#Region "インプットフォーカスイベント"
    ''' <summary>
    ''' Selects the whole text on focus, so typing replaces the previous search term.
    ''' </summary>
    Private Sub txtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchManegerCD.Enter, txtSearchGoodsCD.Enter, txtSearchGoodsName.Enter

        Dim txtBox As TextBox = CType(sender, TextBox)

        txtBox.Select(0, txtBox.Text.Length)

    End Sub
#End Region

#Region "検索処理"
    ''' <summary>
    ''' Builds a DataView RowFilter from every non-empty box, taking the column name from the
    ''' matching label's Text, so each label must spell its column exactly. Terms are substring LIKE
    ''' matches joined by AND. For example, goods CD "A1" and shelf name "B" give "&lt;label&gt;
    ''' LIKE '%A1%' AND &lt;label&gt; LIKE '%B%'". When all boxes are empty the filter is empty and
    ''' every row shows.
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchManegerCD.TextChanged, txtSearchGoodsCD.TextChanged, txtSearchGoodsName.TextChanged, txtSearchShelfCD.TextChanged, txtSearchShelfName.TextChanged

        'DataTableからビューの読み込み
        Dim dtView As DataTable = dgvView.DataSource
        Dim StrSQLcmd As String = ""


        If txtSearchManegerCD.Text <> "" Then
            StrSQLcmd &= lblSearchManegerCD.Text & " LIKE '%" & EscapeFilterValue(txtSearchManegerCD.Text) & "%'"
        End If

        If txtSearchGoodsCD.Text <> "" Then
            ' " AND " is added only when an earlier term already exists, so the filter never
            ' starts with a joiner.
            If StrSQLcmd <> "" Then StrSQLcmd &= " AND "
            StrSQLcmd &= lblSearchGoodsCD.Text & " LIKE '%" & EscapeFilterValue(txtSearchGoodsCD.Text) & "%'"
        End If

        If txtSearchGoodsName.Text <> "" Then
            If StrSQLcmd <> "" Then StrSQLcmd &= " AND "
            StrSQLcmd &= lblSearchGoodsName.Text & " LIKE '%" & EscapeFilterValue(txtSearchGoodsName.Text) & "%'"
        End If

        If txtSearchShelfCD.Text <> "" Then
            If StrSQLcmd <> "" Then StrSQLcmd &= " AND "
            StrSQLcmd &= lblSearchShelfCD.Text & " LIKE '%" & EscapeFilterValue(txtSearchShelfCD.Text) & "%'"
        End If

        If txtSearchShelfName.Text <> "" Then
            If StrSQLcmd <> "" Then StrSQLcmd &= " AND "
            StrSQLcmd &= lblSearchShelfName.Text & " LIKE '%" & EscapeFilterValue(txtSearchShelfName.Text) & "%'"
        End If

        dtView.DefaultView.RowFilter = StrSQLcmd

    End Sub

    ' RowFilter の LIKE 句で使えるように特殊文字をエスケープする
    Private Function EscapeFilterValue(ByVal value As String) As String

        ' A quote is doubled so it cannot end the filter's string literal, and *, %, [ and ] are
        ' bracketed so they match literally; "50%'s" becomes "50[%]''s".
        Dim sb As New System.Text.StringBuilder

        For Each ch As Char In value
            Select Case ch
                Case "'"c
                    sb.Append("''")
                Case "*"c, "%"c, "["c, "]"c
                    sb.Append("[").Append(ch).Append("]")
                Case Else
                    sb.Append(ch)
            End Select
        Next

        Return sb.ToString()

    End Function

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        ' Each assignment raises TextChanged, so the filter is rebuilt after every box is cleared,
        ' ending with an empty filter.
        txtSearchManegerCD.Text = ""
        txtSearchGoodsCD.Text = ""
        txtSearchGoodsName.Text = ""

        txtSearchShelfCD.Text = ""
        txtSearchShelfName.Text = ""


    End Sub
#End Region

#Region "編集入力処理"
    Private Sub cbEditShelfCD_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEditShelfCD.SelectedValueChanged

        ' A cleared selection is not copied across, so resetting one combo does not overwrite the
        ' other.
        If cbEditShelfCD.SelectedValue Is Nothing Then
            Exit Sub
        End If

        cbEditShelfName.SelectedValue = cbEditShelfCD.SelectedValue

    End Sub

    Private Sub cbEditShelfName_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEditShelfName.SelectedValueChanged

        If cbEditShelfName.SelectedValue Is Nothing Then
            Exit Sub
        End If

        cbEditShelfCD.SelectedValue = cbEditShelfName.SelectedValue

    End Sub

    ''' <summary>
    ''' Runs when either shelf combo loses focus. It writes nothing if no row is current or if the
    ''' CD text still equals the row's stored 棚CD.
    ''' </summary>
    Private Sub cbEditShelf_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cbEditShelfCD.Validating, cbEditShelfName.Validating

        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        ElseIf cbEditShelfCD.Text = Convert.ToString(dgvView.CurrentRow.Cells("棚CD").Value) Then
            Exit Sub
        End If

        Dim cb As ComboBox = CType(sender, ComboBox)

        Dim dt As DataTable = dgvView.DataSource
        ' The row is looked up by 商品ID in the table rather than taken from the grid, since the
        ' grid shows a filtered view; only the first match is used.
        Dim dr() As DataRow = dt.Select("商品ID = " & Convert.ToString(dgvView.CurrentRow.Cells("商品ID").Value))

        dr(0)("棚ID") = SetTableValue(cbEditShelfCD.SelectedValue)
        dr(0)("棚CD") = SetTableValue(cbEditShelfCD.Text)

        ' The name comes from the ID just stored, not from the name combo's text.
        dr(0)("棚名") = GetNamefromID("棚", CType(dr(0)("棚ID"), String))
        dr(0)("登録日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
        dr(0)("ユーザーID") = strUserID
        dr(0)("ユーザーCD") = GetCDfromID("ユーザー", strUserID)

        ' A row with no 棚管理ID has never been saved, so it is inserted. InsertDatabase writes the
        ' new ID into the row, and the history call after it uses that ID.
        If dr(0)("棚管理ID") Is DBNull.Value = True Then
            ' The progress bar is set to two steps and advanced after the database write and again
            ' before the history record.
            ResettspbInfo(ssStatus, "更新中...", 2)
            tspbInfo.Value += 1
            InsertDatabase()
            tspbInfo.Value += 1
            InsertMasterHistoryDB("棚管理DB", dr(0)("棚管理ID"), GetIDfromName("作業", "追加"), "", "")
            ResettspbInfo(ssStatus, "", 1)
        Else
            ResettspbInfo(ssStatus, "更新中...", 2)
            tspbInfo.Value += 1
            UpdateDatabase()
            tspbInfo.Value += 1
            ' Change history records the field name 棚ID with its new value; insert history leaves
            ' both blank.
            InsertMasterHistoryDB("棚管理DB", dr(0)("棚管理ID"), GetIDfromName("作業", "変更"), "棚ID", dr(0)("棚ID"))
            ResettspbInfo(ssStatus, "", 1)
        End If


    End Sub
#End Region

#Region "インポート・エクスポート処理"
    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImport.Click

        Dim dlg As New dlgImport(Me)

        dlg.ShowDialog(Me)

        ' The grid is reloaded after the dialog closes so that imported rows appear, and the
        ' search boxes' filter is applied to the new table.
        SetdgvView()
        txtSearch_TextChanged(sender, e)


    End Sub

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click

        'エクスポート実行
        Dim strFilename As String
        ' The name is the title without the product-name prefix, plus a yyMMdd stamp and ".xls".
        ' When FileExport returns False, no message is shown.
        strFilename = Me.Text.Replace(My.Application.Info.ProductName + " - ", "") & Now.ToString("yyMMdd") & ".xls"
        If FileExport(dgvView, strFilename) = False Then Exit Sub
        MessageBox.Show("デスクトップにExcelファイル " & strFilename & " を出力しました。", "エクスポート")


    End Sub
#End Region

#Region "印刷・印刷プレビュー"
    Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreview.Click

        '印刷対象をDataGridViewに設定
        dgvPrint = dgvView

        'プレビューダイアログ生成
        Using PrintPreview As New dlgPreview

            'プリンターチェック
            If CheckPrinter() = False Then Exit Sub

            ' 印刷プレビューダイアログを表示する
            PrintPreview.ShowDialog()
        End Using


    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        '印刷対象をDataGridViewに設定
        dgvPrint = dgvView

        '印刷実行
        Print()

    End Sub
#End Region

#Region "終了処理"
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()

    End Sub
#End Region

#Region "dgvView_表示処理"
    Private Sub dgvView_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvView.CurrentCellChanged

        ' During binding the grid can fire this before a DataSource exists.
        If dgvView.DataSource Is Nothing Then

            Exit Sub

        End If

        ' Both combos are cleared first, so a row without a shelf does not keep the previous row's
        ' selection.
        cbEditShelfCD.SelectedValue = -1
        cbEditShelfName.SelectedValue = -1

        If dgvView.CurrentRow Is Nothing Then

            Exit Sub

        End If

        cbEditShelfCD.SelectedValue = dgvView.CurrentRow.Cells("棚ID").Value
        cbEditShelfName.SelectedValue = dgvView.CurrentRow.Cells("棚ID").Value

    End Sub
#End Region

#Region "画面表示処理"
    Private Sub SetdgvView()


        ' Fill opens and closes the connection itself, so no explicit Open is needed here.
        Using cn As New OleDbConnection(Provider)
            Using cmd As OleDbCommand = cn.CreateCommand

                Using da As New OleDbDataAdapter(cmd)
                    Dim dt As New DataTable

                    '読み込み
                    cmd.CommandText = "SELECT * FROM 棚管理"
                    da.Fill(dt)

                    dgvView.DataSource = dt

                    ' Each column gets its display settings. The first visible column of row 0
                    ' becomes the current cell, and this happens once, because CurrentCell is no
                    ' longer Nothing afterwards.
                    For cnt As Integer = 0 To dgvView.Columns.Count - 1

                        'カラムの表示設定
                        SetdgvViewColumn(dgvView.Columns(cnt))

                        '先頭行を選択
                        If dgvView.Rows.Count <> 0 _
                        AndAlso dgvView.CurrentCell Is Nothing _
                        AndAlso dgvView.Columns(cnt).Visible = True Then

                            dgvView.CurrentCell = dgvView.Rows(0).Cells(cnt)

                        End If

                    Next
                End Using
            End Using
        End Using

    End Sub
#End Region

#Region "DB操作処理"
    ''' <summary>
    ''' Rebuilds the whole UPDATE from the current row, formatting each value with GetDataString by
    ''' its column's DataType, and targets the record by 棚管理ID.
    ''' </summary>
    Private Sub UpdateDatabase()


        If dgvView.DataSource Is Nothing Then
            Exit Sub
        ElseIf dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        Dim dt As DataTable = dgvView.DataSource
        Dim dr() As DataRow = dt.Select("商品ID = " & Convert.ToString(dgvView.CurrentRow.Cells("商品ID").Value))

        '接続文字列によるコネクションの作成
        Using cn As New OleDbConnection(Provider)
            Using cmd As Data.OleDb.OleDbCommand = cn.CreateCommand

                'クエリーの設定
                Dim strSQLcmd As String = "UPDATE 棚管理DB SET "
                ' Each SET clause ends with ", " except the last, which comes before WHERE.
                strSQLcmd &= "棚ID = " & GetDataString(GetstrValue(dr(0)("棚ID")), dt.Columns("棚ID").DataType) & ", "
                strSQLcmd &= "商品ID = " & GetDataString(GetstrValue(dr(0)("商品ID")), dt.Columns("商品ID").DataType) & ", "
                strSQLcmd &= "登録日時 = " & GetDataString(GetstrValue(dr(0)("登録日時")), dt.Columns("登録日時").DataType) & ", "
                strSQLcmd &= "ユーザーID = " & GetDataString(GetstrValue(dr(0)("ユーザーID")), dt.Columns("ユーザーID").DataType)
                strSQLcmd &= " WHERE 棚管理ID = " & GetDataString(GetstrValue(dr(0)("棚管理ID")), dt.Columns("棚管理ID").DataType)

                '接続・クエリーの発行・切断
                cn.Open()
                cmd.CommandText = strSQLcmd
                cmd.ExecuteNonQuery()
                cn.Close()
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Has no guard of its own and relies on the Validating handler having checked the current row.
    ''' </summary>
    Private Sub InsertDatabase()

        Dim dt As DataTable = dgvView.DataSource
        Dim dr() As DataRow = dt.Select("商品ID = " & Convert.ToString(dgvView.CurrentRow.Cells("商品ID").Value))

        '接続文字列によるコネクションの作成
        Using cn As New OleDbConnection(Provider)
            Using cmd As OleDbCommand = cn.CreateCommand

                'クエリーの設定
                Dim strColumns() As String = {"棚ID", "商品ID", "登録日時", "ユーザーID"}
                Dim objValue() As Object = {dr(0)("棚ID"), dr(0)("商品ID"), dr(0)("登録日時"), dr(0)("ユーザーID")}
                ' The SQL types are fixed here instead of being read from the table's columns.
                Dim objType() As Type = {GetType(Integer), GetType(Integer), GetType(Date), GetType(Integer)}
                cmd.CommandText = SetInsertCommandText("棚管理DB", strColumns, objValue, objType)

                '接続・クエリーの発行・切断
                cn.Open()
                cmd.ExecuteNonQuery()
                ' The identity is read on the same open connection before Close, so it belongs to
                ' this insert.
                dr(0)("棚管理ID") = GetIdentity(cn)
                cn.Close()

            End Using
        End Using

    End Sub
#End Region

End Class
