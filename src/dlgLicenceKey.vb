''' <summary>
''' Asks for a licence key and closes with OK only when KeyCheck accepts it under kind "U". Closes
''' started by the user are cancelled until one of the two buttons sets EndFlag.
''' </summary>
Public Class dlgLicenceKey
    ' 終了フラグ
    Private EndFlag As Boolean = False

    Private Sub dlgLicenceKey_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' OK/キャンセルボタンが押された場合のみフォームを閉じる
        If e.CloseReason = CloseReason.UserClosing And EndFlag = False Then e.Cancel = True
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' 入力されたキーを確認
        If KeyCheck("U", txtKey.Text.Trim) = False Then
            MessageBox.Show("ライセンスキーが正しくありません。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtKey.Select()
            Return
        End If
        ' This must be set before Close, or the FormClosing handler would cancel this close.
        EndFlag = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        EndFlag = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
