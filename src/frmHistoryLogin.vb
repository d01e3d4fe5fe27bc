' Shows the login history table in a grid while the main form is hidden, and shows the main form
' again when this form closes. On load, every history row is read through OleDb, newest first,
' into a DataTable that is bound to the grid. The two search boxes then narrow that table's
' default view with a LIKE filter. Export, preview and print all work from the grid. Preview and
' print first assign the grid to the shared dgvPrint.
Imports System.Data.OleDb

Public Class frmHistoryLogin

    '(frmMainで生成)
    Private frm As frmMain

    'コンストラクタ
    Public Sub New(ByVal f As frmMain)
        ' The main form is kept so Load can hide it and FormClosed can show it again, so f must
        ' not be Nothing.
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        frm = f
    End Sub

    'ロード
    Private Sub frmHistoryLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'frmMainを消す
        frm.Hide()

        'ウィンドウ最小幅設定
        Text = My.Application.Info.ProductName & " - ログイン履歴"
        MinimumSize = New Size(700, 600)

        'dgvViewセット
        SetdgvView()
    End Sub

    'クローズ
    Private Sub frmHistoryLogin_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        'frmMainを見せる
        frm.Show()

        '破棄
        Dispose()
    End Sub

    '検索キー
    Private Sub txtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchUserCD.Enter, txtSearchUserName.Enter
        '取得したコントロールをTextBoxにキャスト
        Dim txtSearch As TextBox = DirectCast(sender, TextBox)

        '文字選択
        txtSearch.Select(0, txtSearch.Text.Length)
    End Sub
    ''' <summary>
    ''' Both boxes share this handler, and each change rebuilds the whole filter from both texts. An
    ''' empty box drops its condition, and two empty boxes give "", which clears the filter. The
    ''' label texts serve as the column names. For example, CD "A1" with an empty name gives "&lt;CD
    ''' label&gt; LIKE '%A1%'".
    ''' </summary>
    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchUserCD.TextChanged, txtSearchUserName.TextChanged
        '検索フィルタセレクト
        Dim dt As DataTable = CType(dgvView.DataSource, DataTable)
        Dim s As String = ""

        'ユーザーCDの検索
        If txtSearchUserCD.Text <> "" Then
            s &= lblSearchUserCD.Text & " LIKE '%" & EscapeFilter(txtSearchUserCD.Text) & "%'"
        End If

        'ユーザー名の検索
        If txtSearchUserName.Text <> "" Then
            ' The AND joiner is added only when a CD condition is already present.
            If s <> "" Then
                s &= " AND "
            End If
            s &= lblSearchUserName.Text & " LIKE '%" & EscapeFilter(txtSearchUserName.Text) & "%'"
        End If

        '検索
        dt.DefaultView.RowFilter = s


    End Sub

    'フィルタ文字列のエスケープ
    Private Function EscapeFilter(ByVal value As String) As String
        ' The characters * % [ ] are wrapped in brackets so they match literally inside a
        ' RowFilter LIKE. A single quote is doubled so it cannot end the string literal. For
        ' example, a%b' becomes a[%]b''.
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

    '検索条件のクリア
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtSearchUserCD.Text = ""
        txtSearchUserName.Text = ""
    End Sub

    '印刷関連
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        'ファイル名の設定
        Dim fn As String = Me.Text.Replace(My.Application.Info.ProductName & " - ", "") _
            & Now.ToString("yyMMdd") & ".xls"

        'ファイルエクスポート
        If FileExport(dgvView, fn) = False Then
            ' If FileExport returns False, the success message is skipped.
            Exit Sub
        End If

        'メッセージボックス
        MessageBox.Show("デスクトップにExcelファイル " & fn & " を出力しました。", "エクスポート")
    End Sub
    ''' <summary>
    ''' The grid is put into dgvPrint so the preview dialog can read it.
    ''' </summary>
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        '印刷データセット
        dgvPrint = dgvView

        Dim dlg As New dlgPreview

        'プリンタ確認
        If CheckPrinter() = False Then
            ' The dialog is created first, but it is shown only if the printer check passes.
            Exit Sub
        End If

        'ダイアログ
        dlg.ShowDialog()
    End Sub
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        '印刷データセット
        dgvPrint = dgvView

        '印刷
        Print()
    End Sub

    '終了
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Close()
    End Sub

    '初期値設定
    Private Sub SetdgvView()
        ' The connection, command and adapter are disposed after Fill, while the filled DataTable
        ' stays bound to the grid.
        Using cn As New OleDbConnection(Provider)
            Using cm As OleDbCommand = cn.CreateCommand
                Using da As New OleDbDataAdapter(cm)
                    Dim dt As New DataTable

                    '全ログイン履歴
                    cm.CommandText = "SELECT * FROM ログイン履歴 ORDER BY 日時 DESC"

                    'dgvViewセット
                    da.Fill(dt)
                    dgvView.DataSource = dt

                    Dim i As Integer
                    For i = 0 To dgvView.Columns.Count - 1
                        '共通ビュー設定
                        SetdgvViewColumn(dgvView.Columns(i))

                        '初期セル選択
                        If dgvView.Rows.Count <> 0 Then
                            ' Once CurrentCell is set, this test fails for all later columns, so
                            ' the first visible column of row 0 becomes the selected cell.
                            If dgvView.CurrentCell Is Nothing _
                            AndAlso dgvView.Columns(i).Visible = True Then
                                dgvView.CurrentCell = dgvView.Rows(0).Cells(i)
                            End If
                        End If
                    Next
                End Using
            End Using
        End Using
    End Sub
End Class
