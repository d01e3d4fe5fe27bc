Imports System.IO.Compression

''' <summary>メインウィンドウの仕事 (ログイン、ユーザー切替、パスワード、設定ファイル、バージョン、アップデート、ヘルプ、各画面)</summary>
Public Class MainTests
    ''' <summary>
    ''' Scalar returns the COUNT(*) result as an object. CInt turns it into a number, so the history
    ''' checks can compare counts taken before and after an action.
    ''' </summary>
    Private Shared Function Count(ByVal sql As String) As Integer
        Return CInt(Scalar(sql))
    End Function

    ''' <summary>テスト用のユーザーを SQL で作る (値はパラメータ)</summary>
    Private Shared Sub AddUser(ByVal cd As String, ByVal name As String, ByVal password As String)
        ' Takes everything after "Data Source=" (12 characters) in the connection string and swaps
        ' \ for /. For example, "...;Data Source=C:\d\Data.mdb" gives "C:/d/Data.mdb". The path
        ' must be the last part of Provider, because nothing after it is cut off.
        Dim path As String = MainModule.Provider.Substring(MainModule.Provider.IndexOf("Data Source=") + 12).Replace("\", "/")
        ' The user is written straight into ユーザーマスタ over its own SQLite connection, with a fixed
        ' literal for the registration time.
        Using cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & path), _
              cm As New Mono.Data.Sqlite.SqliteCommand("INSERT INTO ユーザーマスタ (ユーザーCD, ユーザー名, パスワード, 登録日時) VALUES (?, ?, ?, '2001-01-01 00:00:00')", cn)
            ' The three ? placeholders are positional, so the values are added in column order:
            ' code, name, password.
            For Each v As String In {cd, name, password}
                cm.Parameters.Add(New Mono.Data.Sqlite.SqliteParameter With {.Value = v})
            Next
            cn.Open()
            cm.ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub LoginWritesHistoryAndWrongPasswordIsRefused()
        Run(Sub()
                ' After App.Main the administrator is logged in; the history queries show the
                ' administrator as user ID 1, so strUserID is "1".
                Dim main As frmMain = App.Main()
                Assert.Equal("1", strUserID)
                ' The history table keeps rows from earlier tests. The counts are therefore taken
                ' first, and later checks look only at the change.
                Dim logins As Integer = Count("SELECT COUNT(*) FROM ログイン履歴 WHERE 作業名 = 'ログイン' AND ユーザーID = 1")
                Dim logouts As Integer = Count("SELECT COUNT(*) FROM ログイン履歴 WHERE 作業名 = 'ログアウト' AND ユーザーID = 1")
                Assert.True(logins >= 1)
                ' Changing user logs out: strUserID is cleared and exactly one logout row is added
                ' for user 1.
                Handler(main, "btnChangeUser_Click")
                Assert.Equal("", strUserID)
                Assert.Equal(logouts + 1, Count("SELECT COUNT(*) FROM ログイン履歴 WHERE 作業名 = 'ログアウト' AND ユーザーID = 1"))
                ' Answering returns the texts shown while the action runs. A wrong password must
                ' give the login error and leave nobody logged in.
                Dim seen = Answering(Sub() Login("管理者", "wrong"))
                Assert.Contains("ログインエラー:ユーザー名およびパスワードが正しくありません。", seen)
                Assert.Equal("", strUserID)
                ' 空の欄、ない名前と空のパスワードも同じく断る
                Assert.Equal({"ログインエラー:ユーザー名およびパスワードが正しくありません。"}, Answering(Sub() Login("", "")))
                Assert.Equal({"ログインエラー:ユーザー名およびパスワードが正しくありません。"}, Answering(Sub() Login("いない人", "")))
                Assert.Equal("", strUserID)
                ' Logging back in as the administrator adds one login row on top of the count
                ' taken at the start.
                Login("管理者", AdminPassword)
                Assert.Equal("1", strUserID)
                Assert.Equal(logins + 1, Count("SELECT COUNT(*) FROM ログイン履歴 WHERE 作業名 = 'ログイン' AND ユーザーID = 1"))
            End Sub)
    End Sub

    <Fact>
    Public Sub PasswordChangeNeedsCurrentPasswordAndIsRefusedForAdmin()
        Run(Sub()
                Dim main As frmMain = App.Main()
                ' The administrator's password cannot be changed, and the click gives only this
                ' error.
                Assert.Equal({"エラー:ユーザー名 管理者 のパスワードは変更できません。"}, Answering(Sub() Handler(main, "btnChangePassword_Click")))
                ' Codes 88501 and 88502 keep this file's two test users apart. The names are used
                ' again later to look the users up.
                AddUser("88501", "メイン試験者", "old1")
                Handler(main, "btnChangeUser_Click")
                Login("メイン試験者", "old1")
                ' ダイアログに三度入れる: 現在のパスワード違い、再入力の不一致、正しい変更
                Dim fill As Action(Of Form) = Sub(f)
                                                  Dim d As dlgPassword = CType(f, dlgPassword)
                                                  d.BeginInvoke(New Action(Sub()
                                                                               For Each p As String() In {({"wrong", "new1", "new1"}), ({"old1", "new1", "new2"}), ({"old1", "new1", "new1"})}
                                                                                   d.txtPassword1.Text = p(0) : d.txtPassword2.Text = p(1) : d.txtPassword3.Text = p(2)
                                                                                   d.btnOK.PerformClick()
                                                                               Next
                                                                           End Sub))
                                              End Sub
                ' The expected list starts with the dialog itself, its caption paired with empty
                ' text, then one message per attempt. Nothing is posted after the third,
                ' successful attempt.
                Dim seen = Answering(Sub() Handler(main, "btnChangePassword_Click"), fill)
                Assert.Equal({"在庫マネージャー - パスワード変更:", "入力エラー:現在のパスワードが正しくありません。", _
                              "入力エラー:新しいパスワードと再入力したパスワードが一致しません。", "変更完了:パスワードを変更しました。"}, seen)
                ' The new password is read back from the column as stored.
                Assert.Equal("new1", Scalar("SELECT パスワード FROM ユーザーマスタ WHERE ユーザー名 = 'メイン試験者'"))
                Handler(main, "btnChangeUser_Click")
                ' After the change, the old password is refused with a single message.
                Assert.Single(Answering(Sub() Login("メイン試験者", "old1")))
                Login("メイン試験者", "new1")
                ' strUserID holds the user's ID as text, so the database value is converted before
                ' comparing.
                Assert.Equal(Convert.ToString(Scalar("SELECT ユーザーID FROM ユーザーマスタ WHERE ユーザー名 = 'メイン試験者'")), strUserID)
                ' Switching back to the administrator leaves the session as the other tests expect
                ' it.
                Handler(main, "btnChangeUser_Click")
                Login("管理者", AdminPassword)
            End Sub)
    End Sub

    <Fact>
    Public Sub DefaultUserNameIsShownAtNextStartFromTheDataFolders()
        Run(Sub()
                Dim main As frmMain = App.Main()
                AddUser("88502", "既定名試験者", "pw")
                Handler(main, "btnChangeUser_Click")
                Login("既定名試験者", "pw")
                ' A second main window is created and only its Load handler is run, which fills
                ' the user-name box as a fresh start would.
                Dim m2 As New frmMain
                Handler(m2, "frmMain_Load")
                ' PrintModule.pdDocument is shared and outlives m2, so one PrintPage subscription
                ' is removed here. The closing-screen test does the same after its second window.
                RemoveHandler PrintModule.pdDocument.PrintPage, AddressOf PrintModule.pdDocument_PrintPage
                ' The text is read before Dispose and asserted only after the administrator is
                ' logged in again. A failed assert therefore does not leave the test user logged
                ' in.
                Dim shown As String = m2.txtUserName.Text
                m2.Dispose()
                Login("管理者", AdminPassword)
                Assert.Equal("既定名試験者", shown)
                ' 設定ファイルは AppData\<会社名>\<製品名>、データは Documents\在庫マネージャー\Data.mdb (Mono でも入れ子のフォルダー)
                Dim appData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                ' The settings file sits two folders deep under the user's roaming application
                ' data folder.
                Assert.True(File.Exists(Path.Combine(appData, "在庫マネージャー開発", "在庫マネージャー", "Settings.config")))
                Dim db As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "在庫マネージャー", "Data.mdb")
                Assert.True(File.Exists(db))
                ' Path.Combine joins with / on Mono, while Provider keeps a \ before the file
                ' name, so only that last separator is switched. For example,
                ' "/h/Documents/在庫マネージャー/Data.mdb" becomes "/h/Documents/在庫マネージャー\Data.mdb".
                Assert.EndsWith("Data Source=" & db.Replace("/Data.mdb", "\Data.mdb"), Provider)
            End Sub)
    End Sub

    <Fact>
    Public Sub SettingsResetWritesAFreshFileAndReportsAMissingOne()
        Run(Sub()
                Dim main As frmMain = App.Main()
                ' The current settings object is kept so the Finally block can restore it and
                ' rewrite the file for the tests that follow.
                Dim saved As Settings = Settings.Instance
                Try
                    ' With the file gone, the reset button reports it as missing and shows nothing
                    ' else.
                    File.Delete(Settings.GetSettingPath)
                    Assert.Equal({"エラー:在庫マネージャーの設定ファイルが見つかりませんでした。"}, Answering(Sub() Handler(main, "btnResetSetupFile_Click")))
                    ' Writing the settings back gives the reset a file to replace. Ok answers its
                    ' confirmation.
                    Settings.SaveToBinaryFile()
                    Dim seen = Answering(Sub() Handler(main, "btnResetSetupFile_Click"), Ok)
                    Assert.Equal({"初期化確認:在庫マネージャーの設定ファイルを初期化します。よろしいですか？", "初期化完了:在庫マネージャーの設定ファイルを初期化しました。"}, seen)
                    ' After reloading, the default user name is empty and the instance is a new
                    ' object, so the file really was rewritten.
                    Settings.LoadFromBinaryFile()
                    Assert.Equal("", Settings.Instance.DefaultUserName)
                    Assert.NotSame(saved, Settings.Instance)
                Finally
                    ' This runs even when an assert fails, so the saved default user name survives
                    ' for later tests.
                    Settings.Instance = saved
                    Settings.SaveToBinaryFile()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Run(Sub()
                Dim version As String = ""
                ' The callback reads the about dialog's version label and closes the dialog with
                ' OK. The only text recorded is the dialog's caption.
                Dim seen = Answering(Sub() Handler(App.Main(), "btnAbout_Click"), Sub(f)
                                                                                    version = CType(f, dlgAbout).lblVersion.Text
                                                                                    CType(f, dlgAbout).btnOK.PerformClick()
                                                                                End Sub)
                Assert.Equal({"在庫マネージャー のバージョン情報:"}, seen)
                Assert.Equal("バージョン 1.0.0.0", version)
            End Sub)
    End Sub

    <Fact>
    Public Sub ZipOpenExtractsAZipAndSkipsEntriesOutsideTheFolder()
        Run(Sub()
                ' A GUID in "N" format (32 hex digits, no hyphens) gives each run its own temp
                ' folder.
                Dim dir As String = Path.Combine(Path.GetTempPath(), "zipopen" & Guid.NewGuid().ToString("N"))
                Dim target As String = Path.Combine(dir, "update")
                Directory.CreateDirectory(target)
                Dim zip As String = Path.Combine(dir, "IMUpdate.zip")
                ' VB array bounds are inclusive, so big holds 20001 bytes. The values cycle from 0
                ' to 250, so a byte-for-byte compare catches data written in the wrong place.
                Dim big(20000) As Byte
                For i As Integer = 0 To big.Length - 1
                    big(i) = CByte(i Mod 251)
                Next
                ' The archive holds a large file, an explicit directory entry with a file inside
                ' it, and an entry whose name climbs one level above the target folder.
                Using a As New ZipArchive(File.Create(zip), ZipArchiveMode.Create)
                    Using s As Stream = a.CreateEntry("IMUpdate.exe").Open()
                        s.Write(big, 0, big.Length)
                    End Using
                    a.CreateEntry("doc/")
                    Using w As New StreamWriter(a.CreateEntry("doc/readme.txt").Open())
                        w.Write("更新")
                    End Using
                    Using w As New StreamWriter(a.CreateEntry("../outside.txt").Open())
                        w.Write("x")
                    End Using
                End Using
                ' btnUpdate_Click と同じく、展開先は末尾に \ の付いたフォルダー
                ZipOpen(zip, target & "\")
                ' The large entry must come out complete, and the nested entry must land in a
                ' created doc subfolder.
                Assert.Equal(big, File.ReadAllBytes(Path.Combine(target, "IMUpdate.exe")))
                Assert.Equal("更新", File.ReadAllText(Path.Combine(target, "doc", "readme.txt")))
                ' "../outside.txt" would resolve to dir itself, so its absence shows that entries
                ' leading out of the target are skipped.
                Assert.False(File.Exists(Path.Combine(dir, "outside.txt")))
                ' The temp folder is removed only when every assert has passed.
                Directory.Delete(dir, True)
            End Sub)
    End Sub

    <Fact>
    Public Sub HelpErrorIsShownInAMessageBox()
        Run(Sub()
                ' この環境にはヘルプのページを開くプログラムがないため、Process.Start のエラーが表示される
                Assert.Equal({":Cannot find the specified file"}, Answering(Sub() Handler(App.Main(), "btnHelp_Click")))
            End Sub)
    End Sub

    <Fact>
    Public Sub EachScreenButtonOpensItsScreen()
        Run(Sub()
                Dim main As frmMain = App.Main()
                Dim buttons() As String = {"btnWorkTerminal", "btnWorkCondition", "btnWorkOutEntry", "btnWorkTakeCase", _
                                           "btnInfoGoods", "btnInfoShelf", "btnInfoOwner", "btnInfoCustomer", "btnInfoTask", "btnInfoUser", _
                                           "btnManegerCase", "btnManegerTask", "btnManagerShelf", "btnManegerInventory", _
                                           "btnHistoryTask", "btnHistoryMaster", "btnHistoryTerminal", "btnHistoryLogin", "btnHistoryOut"}
                Dim screens() As Type = {GetType(frmWorkTerminal), GetType(frmWorkCondition), GetType(frmWorkOutEntry), GetType(frmWorkTakeCase), _
                                         GetType(frmInfoGoods), GetType(frmInfoShelf), GetType(frmInfoOwner), GetType(frmInfoCustomer), GetType(frmInfoTask), GetType(frmInfoUser), _
                                         GetType(frmManegerCase), GetType(frmManegerTask), GetType(frmManegerShelf), GetType(frmManegerInventory), _
                                         GetType(frmHistoryTask), GetType(frmHistoryMaster), GetType(frmHistoryTerminal), GetType(frmHistoryLogin), GetType(frmHistoryOutEntry)}
                ' メインウィンドウはテストでは表示されない (最初の表示でライセンスの確認が開く) ため、隠れることは確かめられない
                For i As Integer = 0 To buttons.Length - 1
                    ' The open forms are listed before each click, so the form that the click
                    ' opens is found as the difference.
                    Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
                    Dim seen = Answering(Sub() Handler(main, buttons(i) & "_Click"))
                    ' Single fails if the click opened no form or more than one.
                    Dim opened As Form = Application.OpenForms.Cast(Of Form).Except(before).Single()
                    ' buttons and screens are paired by index, so both lists must keep the same
                    ' order and length (19 each). The assert message names the button and any
                    ' texts shown.
                    Assert.True(opened.GetType() Is screens(i) AndAlso opened.Visible AndAlso seen.Count = 0, buttons(i) & " " & String.Join("/", seen))
                    ' Disposing the screen keeps it out of the next iteration's difference.
                    opened.Dispose()
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub ClosingAScreenShowsTheMainWindowAgainBehindTheLicenceCheck()
        Run(Sub()
                ' This is the baseline of the administrator's logouts, since the history table
                ' keeps rows from other tests.
                Dim logouts As Integer = Count("SELECT COUNT(*) FROM ログイン履歴 WHERE 作業名 = 'ログアウト' AND ユーザーID = 1")
                ' 別のメインウィンドウ (最初の Show で Load とライセンスの確認が起きる)。確認ではログインしてからキャンセルする
                Dim m2 As New frmMain
                ' The history screen is opened from m2, which has never been shown. Exiting the
                ' screen is therefore what shows m2 for the first time.
                Handler(m2, "btnHistoryLogin_Click")
                Dim screen As frmHistoryLogin = Application.OpenForms.OfType(Of frmHistoryLogin).Single()
                ' When the licence dialog appears, the callback logs the administrator into m2
                ' through its own button and then cancels the dialog.
                Dim cancel As Action(Of Form) = Sub(f)
                                                    m2.txtUserName.Text = "管理者"
                                                    m2.txtPassword.Text = AdminPassword
                                                    Handler(m2, "btnLogin_Click")
                                                    CType(f, dlgLicenceKey).btnCancel.PerformClick()
                                                End Sub
                ' The only text recorded is the licence dialog's caption.
                Dim seen = Answering(Sub() Handler(screen, "btnExit_Click"), cancel)
                RemoveHandler PrintModule.pdDocument.PrintPage, AddressOf PrintModule.pdDocument_PrintPage
                Assert.Equal({"ライセンスキー:"}, seen)
                ' Cancelling the licence check closes m2, and the history screen is disposed as
                ' well.
                Assert.True(screen.IsDisposed AndAlso m2.IsDisposed)
                ' キャンセルでメインウィンドウが閉じ、FormClosed がログアウトを記録する
                Assert.Equal(logouts + 1, Count("SELECT COUNT(*) FROM ログイン履歴 WHERE 作業名 = 'ログアウト' AND ユーザーID = 1"))
                ' The login made inside the callback leaves the administrator as the current user.
                Assert.Equal("1", strUserID)
            End Sub)
    End Sub
End Class
