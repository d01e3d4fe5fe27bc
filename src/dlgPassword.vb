''' <summary>
''' Lets the user identified by strUserID change their password. OK compares the typed current
''' password with the stored one, checks that the two new entries match, then writes the new
''' password and a fresh registration time to the user master table. EndFlag links the button
''' handlers to FormClosing: each button sets it before calling Close, and until then any
''' user-initiated close is cancelled.
''' </summary>
Public Class dlgPassword
    ' 終了フラグ
    Private EndFlag As Boolean = False

    ''' <summary>
    ''' Closes for other reasons, such as Windows shutdown, are not blocked here.
    ''' </summary>
    Private Sub dlgPassword_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' OK/キャンセルボタンが押された場合のみフォームを閉じる
        If e.CloseReason = CloseReason.UserClosing And EndFlag = False Then e.Cancel = True
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim strPassword As String   ' 現在のパスワード

        ' 現在のパスワードを取得
        strPassword = GetPasswordfromName(GetNamefromID("ユーザー", strUserID))

        ' The current password is checked before the new pair, and each failure returns with focus
        ' on the box to retype, whose Enter handler selects its text.
        If txtPassword1.Text <> strPassword Then
            ' 現在のパスワードに誤りがある場合はメッセージを表示して終了
            MessageBox.Show("現在のパスワードが正しくありません。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtPassword1.Select()
            Return
        ElseIf txtPassword2.Text <> txtPassword3.Text Then
            ' 新しいパスワードと再入力したパスワードが一致しない場合はメッセージを表示して終了
            MessageBox.Show("新しいパスワードと再入力したパスワードが一致しません。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtPassword2.Select()
            Return
        End If

        ' 新しいパスワードをデータベースに書き込む
        Using ccnDB As New OleDb.OleDbConnection(Provider)
            Using cmdDB As OleDb.OleDbCommand = ccnDB.CreateCommand
                With cmdDB
                    ' 登録日時を再記録
                    Dim dtNow As Date = Now
                    Dim strNow As String = dtNow.ToString("yyyy/MM/dd HH:mm:ss")

                    ' OLE DB parameters bind by position, so the named value added below fills the
                    ' one ? placeholder, while the timestamp sits inside #…# date delimiters.
                    .CommandText = "UPDATE ユーザーマスタ SET パスワード = ?, " & _
                                    "登録日時 = #" & strNow & "# " & _
                                    "WHERE ユーザーID = " & strUserID
                    .Parameters.AddWithValue("パスワード", txtPassword2.Text)
                    ccnDB.Open()
                    .ExecuteNonQuery()
                    ccnDB.Close()
                End With
            End Using
        End Using

        ' 完了メッセージを表示して終了
        MessageBox.Show("パスワードを変更しました。", "変更完了")
        ' This must be set before Close, or FormClosing would cancel the close.
        EndFlag = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        EndFlag = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtPassword_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
         Handles txtPassword1.Enter, txtPassword2.Enter, txtPassword3.Enter
        ' テキストボックスにフォーカスが来たときに文字列をすべて選択状態にする
        Dim txtNow As TextBox = CType(sender, TextBox)
        txtNow.Select(0, txtNow.Text.Length)
    End Sub
End Class
