' Shows the terminal history table from the OleDb database in a grid and lets the user filter,
' export, preview or print it. It also hands selected rows to the main form for terminal import.
' The main form is hidden while this form is open and shown again when it closes. Every filter
' control change rebuilds one RowFilter string on the bound table's DefaultView, and user text is
' escaped first by EscapeLikeValue.
Imports System.Data.OleDb
Public Class frmHistoryTerminal
    ''' <summary>
    ''' Set only by the constructor; Load, FormClosed and the import button all use it, so it must
    ''' not be Nothing.
    ''' </summary>
    Dim frm As frmMain

    Sub New(ByVal f As frmMain)
        InitializeComponent()
        frm = f
    End Sub

#Region "フォームイベント"

    Private Sub frmHistoryTerminal_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        frm.Hide()
        Me.Text = My.Application.Info.ProductName & " - 端末履歴"
        Me.MinimumSize = New Size(700, 600)
        ' The data must be bound before the combo box is filled, because setting its SelectedIndex
        ' runs SetTableRowFilter, which does nothing while DataSource is Nothing.
        SetdgvView()
        SetcbFinishCheck()
    End Sub

    Private Sub frmHistoryTerminal_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        frm.Show()
        ' Disposed explicitly after closing, so each opening needs a new instance.
        Me.Dispose()
    End Sub

#End Region

#Region "不動コントロールイベント"

    Private Sub cbFinishCheck_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbFinishCheck.SelectedIndexChanged
        SetTableRowFilter()
    End Sub

    Private Sub txtSearch_Enter(sender As System.Object, e As System.EventArgs) Handles txtSearchTaskCD.Enter, txtSearchUserCD.Enter, txtSearchGoodsCD.Enter
        With CType(sender, TextBox)
            ' Selects all existing text on entry, so typing replaces the search term.
            .Select(0, .Text.Length)
        End With
    End Sub

    Private Sub txtSearch_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSearchTaskCD.TextChanged, txtSearchUserCD.TextChanged, txtSearchGoodsCD.TextChanged
        SetTableRowFilter()
    End Sub

    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        ' Each cleared box raises TextChanged, so the filter is rebuilt up to three times.
        Me.txtSearchTaskCD.Text = ""
        Me.txtSearchUserCD.Text = ""
        Me.txtSearchGoodsCD.Text = ""
    End Sub

#End Region

#Region "操作ボタンイベント"

    Private Sub btnExport_Click(sender As System.Object, e As System.EventArgs) Handles btnExport.Click
        ' The name is the title without the product prefix plus a six-digit year-month-day stamp
        ' and ".xls".
        Dim strFileName As String = Me.Text.Replace(My.Application.Info.ProductName & " - ", "") & Now.ToString("yyMMdd") & ".xls"
        If Not SQLModule.FileExport(dgvView, strFileName) Then Exit Sub
        MessageBox.Show("デスクトップにExcelファイル " & strFileName & " を出力しました。", "エクスポート")
    End Sub

    Private Sub btnPreview_Click(sender As System.Object, e As System.EventArgs) Handles btnPreview.Click
        ' Strips "表示" and "のみ" from the combo text, so "作業完了のみ表示" becomes the subtitle "作業完了".
        dgvView.SubTitle = cbFinishCheck.Text.Replace("表示", "").Replace("のみ", "")
        dgvPrint = dgvView
        Using dp As dlgPreview = New dlgPreview()
            ' The printer check runs after the dialog is created; when it fails, the Using block
            ' still disposes the dialog.
            If Not CheckPrinter() Then Exit Sub
            dp.ShowDialog()
        End Using
    End Sub

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        dgvView.SubTitle = cbFinishCheck.Text.Replace("表示", "").Replace("のみ", "")
        dgvPrint = dgvView
        Print()
    End Sub

    Private Sub btnTerminalImport_Click(sender As System.Object, e As System.EventArgs) Handles btnTerminalImport.Click
        If dgvView.SelectedRows.Count = 0 Then
            MessageBox.Show("端末処理を行うデータを選択してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If MessageBox.Show("選択した " & dgvView.SelectedRows.Count.ToString & " 件の項目を端末データとして取り込みます。", "端末取り込み", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim dtb As DataTable = dgvView.DataSource
        Dim dr() As DataRow

        For Each r As DataGridViewRow In dgvView.SelectedRows
            ' The row is found by its 端末履歴ID in the underlying table because the grid shows the
            ' filtered view. dr(0) assumes the ID matches a row.
            dr = dtb.Select("端末履歴ID = " & r.Cells("端末履歴ID").Value.ToString)
            ' Rows not yet completed are skipped. The first completed row asks for confirmation
            ' once, and Exit For stops any further prompts.
            If Not dr(0)("完了") Then Continue For
            If MessageBox.Show("選択した項目には端末データとして取り込まれたデータが含まれています。処理を継続してよろしいですか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Exit For
        Next

        Dim dtbImport As DataTable
        ' Clone copies only the schema, so dtbImport starts empty with the same columns.
        dtbImport = dtb.Clone
        For Each r As DataGridViewRow In dgvView.SelectedRows
            dr = dtb.Select("端末履歴ID = " & r.Cells("端末履歴ID").Value.ToString)
            dtbImport.Rows.Add(dr(0).ItemArray)
        Next

        dtbImport.DefaultView.Sort = "作業日時, 端末履歴ID"
        ' ToTable makes the sort order permanent, by 作業日時 and then ID, in the table given to the
        ' main form.
        frm.HistoryTable = dtbImport.DefaultView.ToTable
        ' Closing runs FormClosed, which shows the main form before its tab is switched and its
        ' terminal button is clicked.
        Me.Close()
        frm.tcMain.SelectedTab = frm.tpWork
        frm.btnWorkTerminal.PerformClick()
    End Sub

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#End Region

#Region "その他ルーチン"

    '    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '概要：dgvViewのデータ設定処理
    '   （初期処理）
    '引数：なし
    '戻値：なし
    '    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub SetdgvView()
        Using cnn = New OleDbConnection(Provider)
            Using com = cnn.CreateCommand
                Using adp = New OleDbDataAdapter(com)
                    Dim dtb As New DataTable

                    ' Newest registrations come first.
                    com.CommandText = "SELECT * FROM 端末履歴DB ORDER BY 登録日時 DESC"
                    adp.Fill(dtb)

                    dgvView.DataSource = dtb

                    'カラム設定
                    For i = 0 To dgvView.Columns.Count - 1
                        SetdgvViewColumn(dgvView.Columns(i))

                        '隠しカラム対策
                        If dgvView.Rows.Count <> 0 AndAlso dgvView.CurrentCell Is Nothing AndAlso dgvView.Columns(i).Visible = True Then
                            dgvView.CurrentCell = dgvView.Rows(0).Cells(i)
                        End If
                    Next
                End Using
            End Using
        End Using

        dgvView.MultiSelect = True
    End Sub

    Private Sub SetcbFinishCheck()
        cbFinishCheck.Items.Add("すべて表示")
        cbFinishCheck.Items.Add("作業完了のみ表示")
        cbFinishCheck.Items.Add("作業未完了のみ表示")
        ' Setting the index raises SelectedIndexChanged, which applies the initial empty filter.
        cbFinishCheck.SelectedIndex = 0
    End Sub

    Private Sub SetTableRowFilter()
        If dgvView.DataSource Is Nothing Then Exit Sub

        Dim dtbView As DataTable = dgvView.DataSource
        Dim strFilter As String = ""

        ' Index 0 ("すべて表示") adds no completion condition.
        If cbFinishCheck.SelectedIndex = 1 Then
            strFilter = "完了 = True"
        ElseIf cbFinishCheck.SelectedIndex = 2 Then
            strFilter = "完了 = False"
        End If

        If txtSearchTaskCD.Text <> "" Then
            If strFilter <> "" Then strFilter &= " AND "
            ' The column name comes from the label text, so the label must match a column of
            ' 端末履歴DB.
            strFilter &= lblSearchTaskCD.Text & " LIKE '%" & EscapeLikeValue(txtSearchTaskCD.Text) & "%'"
        End If

        If txtSearchUserCD.Text <> "" Then
            If strFilter <> "" Then strFilter &= " AND "
            strFilter &= lblSearchUserCD.Text & " LIKE '%" & EscapeLikeValue(txtSearchUserCD.Text) & "%'"
        End If

        If txtSearchGoodsCD.Text <> "" Then
            If strFilter <> "" Then strFilter &= " AND "
            strFilter &= lblSearchGoodsCD.Text & " LIKE '%" & EscapeLikeValue(txtSearchGoodsCD.Text) & "%'"
        End If

        ' An empty string removes any filter and shows all rows.
        dtbView.DefaultView.RowFilter = strFilter
    End Sub

    'フィルタ式のLIKE用に特殊文字をエスケープする
    Private Function EscapeLikeValue(ByVal s As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each ch As Char In s
            Select Case ch
                ' Wildcard and bracket characters are wrapped in brackets, so "A%1" becomes
                ' "A[%]1" and matches literally.
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(ch).Append("]")
                Case "'"c
                    ' A single quote is doubled so it cannot end the quoted LIKE pattern; "O'K"
                    ' becomes "O''K".
                    sb.Append("''")
                Case Else
                    sb.Append(ch)
            End Select
        Next
        Return sb.ToString
    End Function

#End Region

End Class
