''' <summary>メインウィンドウの仕事 (ログイン、ユーザー切替、パスワード、設定ファイル、バージョン、アップデート)</summary>
Public Class MainTests
    <Fact>
    Public Sub LoginWritesHistoryAndWrongPasswordIsRefused()
        Run(Sub()
                Dim main As frmMain = App.Main()
                Assert.Equal("1", strUserID)
                Dim logins As Integer = CInt(Scalar("SELECT COUNT(*) FROM ログイン履歴 WHERE 作業名 = 'ログイン' AND ユーザーID = 1"))
                Assert.True(logins >= 1)
                Handler(main, "btnChangeUser_Click")
                Assert.Equal("", strUserID)
                Dim seen = Answering(Sub() Login("管理者", "wrong"))
                Assert.Contains("ログインエラー:ユーザー名およびパスワードが正しくありません。", seen)
                Assert.Equal("", strUserID)
                Login("管理者", AdminPassword)
                Assert.Equal("1", strUserID)
                Assert.Equal(logins + 1, CInt(Scalar("SELECT COUNT(*) FROM ログイン履歴 WHERE 作業名 = 'ログイン' AND ユーザーID = 1")))
            End Sub)
    End Sub
End Class
