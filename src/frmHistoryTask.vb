' Shows completed work records from a transaction table in a grid, lets the user narrow them by
' typing into five search boxes, and hands the grid to export, preview and print helpers. The
' constructor stores the main form, which Load hides and FormClosed shows again, so the two forms
' take turns on screen. Load fills the grid once through SetdgvView. Each later keystroke rebuilds
' a row filter on that same DataTable's default view rather than querying again.
Imports System.Data.OleDb

Public Class frmHistoryTask
    ''' <summary>
    ''' Main form passed in by the caller; it must not be Nothing, because Load and FormClosed both
    ''' call it.
    ''' </summary>
    Private frm As frmMain

    Public Sub New(ByVal f As frmMain)
        InitializeComponent()
        frm = f
    End Sub

    '========================================================イベントプロシージャ
    Private Sub frmHistoryTask_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
                                    Handles Me.Load
        frm.Hide()
        Text = My.Application.Info.ProductName & " - " & "作業履歴"
        MinimumSize = New Size(700, 600)
        Me.SetdgvView()
    End Sub
    Private Sub frmHistoryTask_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) _
                                          Handles Me.FormClosed
        frm.Show()
        Me.Dispose()
    End Sub
    Private Sub txtSearch_Enter(ByVal sender As Object, ByVal e As EventArgs) _
                                Handles txtSearchGoodsCD.Enter, txtSearchGoodsName.Enter, _
                                txtSearchTaskCD.Enter, txtSearchTaskName.Enter, _
                                txtSearchUserCD.Enter
        Dim tb As TextBox = DirectCast(sender, TextBox)
        ' Selecting all the existing text on entry lets new typing replace the previous search
        ' term.
        tb.Select(0, tb.Text.Length)
    End Sub
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
                                      Handles txtSearchGoodsCD.TextChanged, _
                                      txtSearchGoodsName.TextChanged, _
                                      txtSearchTaskCD.TextChanged, _
                                      txtSearchTaskName.TextChanged, _
                                      txtSearchUserCD.TextChanged
        ' Relies on DataSource being the DataTable bound in SetdgvView; the cast fails if the grid
        ' is bound to anything else.
        Dim dt As DataTable = CType(Me.dgvView.DataSource, DataTable)
        Dim filterString As String = ""
        If txtSearchGoodsCD.Text <> "" Then
            ' The column name comes from the label's text, so each label must match a grid column
            ' name exactly. For example, typing A'1 gives the clause "<label> LIKE '%A''1%'".
            filterString &= lblSearchGoodsCD.Text & " LIKE '%" & EscapeLikeValue(txtSearchGoodsCD.Text) & "%'"
        End If
        If txtSearchGoodsName.Text <> "" Then
            If filterString <> "" Then
                filterString &= " AND "
            End If
            filterString &= lblSearchGoodsName.Text & " LIKE '%" & EscapeLikeValue(txtSearchGoodsName.Text) & "%'"
        End If

        If txtSearchTaskCD.Text <> "" Then
            If filterString <> "" Then
                filterString &= " AND "
            End If
            filterString &= lblSearchTaskCD.Text & " LIKE '%" & EscapeLikeValue(txtSearchTaskCD.Text) & "%'"
        End If
        If txtSearchTaskName.Text <> "" Then
            If filterString <> "" Then
                filterString &= " AND "
            End If
            filterString &= lblSearchTaskName.Text & " LIKE '%" & EscapeLikeValue(txtSearchTaskName.Text) & "%'"
        End If

        If txtSearchUserCD.Text <> "" Then
            If filterString <> "" Then
                filterString &= " AND "
            End If
            filterString &= lblSearchUserCD.Text & " LIKE '%" & EscapeLikeValue(txtSearchUserCD.Text) & "%'"
        End If

        ' When every box is blank the filter is an empty string, which shows all rows again.
        dt.DefaultView.RowFilter = filterString
    End Sub
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) _
                               Handles btnClear.Click
        ' Each assignment raises TextChanged and rebuilds the filter, so after the last one the
        ' filter is empty.
        txtSearchGoodsCD.Text = ""
        txtSearchGoodsName.Text = ""
        txtSearchTaskCD.Text = ""
        txtSearchTaskName.Text = ""
        txtSearchUserCD.Text = ""
    End Sub
    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As EventArgs) _
                                Handles btnExport.Click
        ' The file name is the form title without the product prefix, followed by a six-digit
        ' year, month and day and ".xls", for example 作業履歴 plus those digits.
        Dim fname As String = Text.Replace(My.Application.Info.ProductName & " - ", "") & DateAndTime.Now.ToString("yyMMdd") & ".xls"
        ' A False result ends here without any message from this form.
        If SQLModule.FileExport(Me.dgvView, fname) = False Then
            Exit Sub
        Else
            MessageBox.Show("デスクトップにExcelファイル " & fname & " を出力しました。", "エクスポート")
        End If
    End Sub
    Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As EventArgs) _
                                 Handles btnPreview.Click
        ' The grid is stored in the PrintModule field before the preview dialog is shown.
        PrintModule.dgvPrint = dgvView
        Dim dialog As New dlgPreview()
        ' The preview dialog opens only when CheckPrinter returns True.
        If CheckPrinter() = True Then dialog.ShowDialog()
    End Sub
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) _
                               Handles btnPrint.Click
        ' The grid is stored in PrintModule.dgvPrint before Print is called.
        PrintModule.dgvPrint = dgvView
        Print()
    End Sub
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    '========================================================プライベートメソッド
    Private Sub SetdgvView()
        ' Fill opens and closes the connection itself. The DataTable stays bound to the grid after
        ' the Using block disposes of the connection, command and adapter.
        Using cn As New OleDbConnection(Provider), cmd As OleDbCommand = cn.CreateCommand(), _
            da As New OleDbDataAdapter(cmd)
            Dim dt As New DataTable
            ' Only completed rows are loaded, newest first.
            cmd.CommandText = "SELECT * FROM トランザクション WHERE 作業完了 = True " & _
                                "ORDER BY 作業日時 DESC"
            da.Fill(dt)
            Me.dgvView.DataSource = dt

            ' Every column goes through SetdgvViewColumn. The current cell lands on the first
            ' visible column of row 0, because once CurrentCell is set the condition fails for
            ' later columns. For example, if column 0 is hidden, column 1 receives it.
            For i As Integer = 0 To Me.dgvView.Columns.Count - 1
                SetdgvViewColumn(dgvView.Columns(i))
                If Me.dgvView.Rows.Count <> 0 AndAlso _
                   Me.dgvView.CurrentCell Is Nothing AndAlso _
                   Me.dgvView.Columns(i).Visible = True Then
                    Me.dgvView.CurrentCell = Me.dgvView.Rows(0).Cells(i)
                End If
            Next i
        End Using
    End Sub
    ''' <summary>
    ''' Makes user text literal inside a DataView LIKE pattern. Brackets, * and % are each wrapped
    ''' in brackets, and a single quote is doubled so it stays inside the quoted literal. For
    ''' example, 50% becomes 50[%].
    ''' </summary>
    Private Function EscapeLikeValue(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder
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

End Class
