''' <summary>
''' Shows the master-history table in a grid, newest first, and hides the main form passed to the
''' constructor until this form closes. The four search boxes share one change handler, which joins
''' each non-empty box into an AND of LIKE conditions on the table's default view. Each condition
''' takes its column name from the matching label's text, and its value is escaped so quotes and
''' wildcard characters match literally. Clearing the boxes fires that same handler and removes the
''' filter. Preview and print point the shared dgvPrint at this grid before use.
''' </summary>
Public Class frmHistoryMaster
    Dim frm As frmMain

    Public Sub New(ByVal f As frmMain)
        InitializeComponent()

        frm = f
    End Sub
    Private Sub frmHistoryMaster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The main form stays hidden until FormClosed shows it again, so the reference from the
        ' constructor must not be Nothing.
        frm.Hide()

        Me.Text = My.Application.Info.ProductName & " - マスタ履歴"
        Me.MinimumSize = New System.Drawing.Size(700, 600)

        SetdgvView()
    End Sub

    Private Sub frmHistoryMaster_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frm.Show()
        Me.Dispose()
    End Sub

    Private Sub txtSearch_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchTargetDB.Enter, txtSearchTargetID.Enter, txtSearchTaskName.Enter, txtSearchTargetField.Enter
        With (CType(sender, TextBox))
            ' Selects all text on entry so typing replaces the previous search term.
            .Select(0, .Text.Length)
        End With
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchTargetDB.TextChanged, txtSearchTargetID.TextChanged, txtSearchTaskName.TextChanged, txtSearchTargetField.TextChanged
        Dim dt As DataTable
        Dim filter As String

        ' The cast relies on SetdgvView having bound a DataTable during Load.
        dt = CType(dgvView.DataSource, DataTable)
        filter = ""

        ' An empty box adds nothing. With labels X and Y, the entries "ab" and "1'2" give "X LIKE
        ' '%ab%' AND Y LIKE '%1''2%'". When every box is empty, the filter is "" and all rows
        ' show.
        If txtSearchTargetDB.Text <> "" Then
            filter &= lblSearchTargetDB.Text & " LIKE '%" & EscapeFilterValue(txtSearchTargetDB.Text) & "%'"
        End If

        If txtSearchTargetID.Text <> "" Then
            If filter <> "" Then filter &= " AND "
            filter &= lblSearchTargetID.Text & " LIKE '%" & EscapeFilterValue(txtSearchTargetID.Text) & "%'"
        End If

        If txtSearchTaskName.Text <> "" Then
            If filter <> "" Then filter &= " AND "
            filter &= lblSearchTaskName.Text & " LIKE '%" & EscapeFilterValue(txtSearchTaskName.Text) & "%'"
        End If

        If txtSearchTargetField.Text <> "" Then
            If filter <> "" Then filter &= " AND "
            filter &= lblSearchTargetField.Text & " LIKE '%" & EscapeFilterValue(txtSearchTargetField.Text) & "%'"
        End If

        ' Filtering the default view hides rows in the bound grid without querying the database
        ' again.
        dt.DefaultView.RowFilter = filter
    End Sub

    ''' <summary>
    ''' Turns "5%'" into "5[%]''". Brackets make *, % and brackets literal inside a LIKE pattern,
    ''' and a doubled quote stays inside the string literal.
    ''' </summary>
    Private Function EscapeFilterValue(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder

        For Each ch As Char In value
            Select Case ch
                Case "'"c
                    sb.Append("''")
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(ch).Append("]")
                Case Else
                    sb.Append(ch)
            End Select
        Next

        Return sb.ToString()
    End Function

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtSearchTargetDB.Text = ""
        txtSearchTargetID.Text = ""
        txtSearchTaskName.Text = ""
        txtSearchTargetField.Text = ""
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim filename As String

        ' Builds the name from the form title without the product-name prefix, then the current
        ' date as yyMMdd, then ".xls".
        filename = (Me.Text.Replace(My.Application.Info.ProductName & " - ", "") & Now.ToString("yyMMdd")) & ".xls"

        ' Returns without a message when FileExport reports False.
        If Not (FileExport(dgvView, filename)) Then Exit Sub
        MessageBox.Show("デスクトップにExcelファイル " & filename & " を出力しました。", "エクスポート")
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        dgvPrint = dgvView

        Dim dlgPreview As New dlgPreview

        ' The preview dialog opens only when CheckPrinter returns True.
        If CheckPrinter() = True Then dlgPreview.ShowDialog()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        dgvPrint = dgvView

        Print()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#Region "※フォーム固有"
    Private Sub SetdgvView()
        Using cn As New OleDb.OleDbConnection(Provider)
            Using cmd As OleDb.OleDbCommand = cn.CreateCommand
                Using da As New OleDb.OleDbDataAdapter(cmd)
                    Dim dt As New DataTable
                    cmd.CommandText = "SELECT * FROM マスタ履歴 ORDER BY 登録日時 DESC"
                    da.Fill(dt)
                    dgvView.DataSource = dt

                    For i As Integer = 0 To dgvView.Columns.Count - 1
                        SetdgvViewColumn(dgvView.Columns(i))
                        ' Runs after SetdgvViewColumn, so the visibility test uses the column's
                        ' final setting. Only the first visible column of the first row becomes
                        ' current. With no rows, no cell is selected.
                        If dgvView.Rows.Count <> 0 AndAlso dgvView.CurrentCell Is Nothing AndAlso dgvView.Columns(i).Visible Then
                            dgvView.CurrentCell = dgvView.Rows(0).Cells(i)
                        End If
                    Next
                End Using
            End Using
        End Using
    End Sub
#End Region

End Class
