' Shows the transaction rows not yet marked complete in a grid, and hides the main form while this
' form is open. Load fills the grid through SetdgvView, and closing shows the main form again.
' Preview and print both give the grid to PrintModule before acting. The work button closes this
' form and then clicks the main form's work-terminal button.
Imports System.Data.OleDb

Public Class frmWorkCondition

    ''' <summary>
    ''' Main form passed to the constructor; hidden on load and shown again when this form closes.
    ''' </summary>
    Dim frm As frmMain

    Public Sub New(ByVal f As frmMain)

        ' デザイナでこのフォームを作成した場合、この呼び出しは必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        frm = f
    End Sub

    Private Sub frmWorkCondition_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.frm.Hide()
        Me.Text = My.Application.Info.ProductName & " - 作業状況"
        Me.MinimumSize = New Size(700, 600)

        Me.SetdgvView()
    End Sub

    Private Sub frmWorkCondition_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.frm.Show()
        Dispose()
    End Sub
    Private Sub btnWork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWork.Click
        Me.Close()
        ' The main form's button is clicked only after Close has been requested for this form.
        Me.frm.btnWorkTerminal.PerformClick()
    End Sub
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        PrintModule.dgvPrint = Me.dgvView
        Using dlg As New dlgPreview
            ' The preview opens only when CheckPrinter returns True; the dialog is disposed either
            ' way.
            If PrintModule.CheckPrinter = True Then
                dlg.ShowDialog()
            End If
        End Using
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        PrintModule.dgvPrint = Me.dgvView
        PrintModule.Print()
    End Sub

    Private Sub SetdgvView()
        Using cn As New OleDbConnection(Provider)
            Using cmd As OleDbCommand = cn.CreateCommand
                Using da As New OleDbDataAdapter(cmd)
                    Dim dt As New DataTable()

                    cmd.CommandText = "SELECT * FROM トランザクション"

                    da.Fill(dt)

                    ' The filter applies to DefaultView, which the grid binds to, so dt still
                    ' holds every row.
                    dt.DefaultView.RowFilter = "作業完了 = False"

                    Me.dgvView.DataSource = dt

                    For i As Integer = 0 To Me.dgvView.Columns.Count - 1
                        SetdgvViewColumn(Me.dgvView.Columns(i))
                        ' Makes the first visible column of row 0 the current cell, once only. For
                        ' example, if column 0 is hidden, column 1 is chosen.
                        If Me.dgvView.Rows.Count <> 0 AndAlso Me.dgvView.CurrentCell Is Nothing AndAlso Me.dgvView.Columns(i).Visible Then
                            Me.dgvView.CurrentCell = Me.dgvView.Rows(0).Cells(i)
                        End If
                    Next

                    ' These columns are hidden after the loop, which overrides whatever
                    ' SetdgvViewColumn set for them.
                    Me.dgvView.Columns("作業日時").Visible = False 'カラムを非表示に設定()
                    Me.dgvView.Columns("作業者CD").Visible = False 'カラムを非表示に設定()
                End Using
            End Using
        End Using
    End Sub

End Class
