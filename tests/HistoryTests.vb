Imports Mono.Data.Sqlite

''' <summary>履歴画面 (作業・マスタ・端末・ログイン・出庫登録履歴): 一覧、検索、完了の絞り込み、引き渡し</summary>
Public Class HistoryTests
    ''' <summary>テスト用の行を SQL で入れる (値はパラメータ)</summary>
    Private Shared Function Exec(ByVal sql As String, ByVal ParamArray values() As Object) As Long
        ' Takes everything after "Data Source=" (12 characters) in MainModule.Provider and turns
        ' backslashes into slashes. The test therefore opens the program's database file through a
        ' separate SQLite connection of its own.
        Dim path As String = MainModule.Provider.Substring(MainModule.Provider.IndexOf("Data Source=") + 12).Replace("\", "/")
        ' Appending SELECT last_insert_rowid() lets ExecuteScalar return the key of the row the
        ' INSERT just created. The values bind to the ? marks by position, in the order they are
        ' given.
        Using cn As New SqliteConnection("Data Source=" & path), cm As New SqliteCommand(sql & "; SELECT last_insert_rowid()", cn)
            For Each v As Object In values
                cm.Parameters.Add(New SqliteParameter With {.Value = v})
            Next
            cn.Open()
            Return CLng(cm.ExecuteScalar())
        End Using
    End Function

    Private Shared Function Goods(ByVal cd As String, ByVal name As String) As Long
        ' 管理CD and 商品CD both receive cd. Weight, size, date and user are fixed, so only the code
        ' and the name differ between tests.
        Return Exec("INSERT INTO 商品マスタ (管理CD, 商品CD, 商品名, 重量, 才数, 登録日時, ユーザーID) VALUES (?, ?, ?, 1, 1, '2001-01-01 00:00:00', 1)", cd, cd, name)
    End Function

    ''' <summary>検索ボックスに値を入れたときの行数 (入れたボックスはそのまま残す)</summary>
    Private Shared Function Search(ByVal grid As DataGridView, ByVal box As TextBox, ByVal value As String) As Integer
        ' The count is read straight after Text is set, so the tests expect the screen to refilter
        ' on the change itself. Because earlier boxes keep their text, each call narrows the
        ' filters left by previous calls.
        box.Text = value
        Return grid.Rows.Count
    End Function

    ''' <summary>列の値 (表示順)</summary>
    Private Shared Function Column(ByVal grid As DataGridView, ByVal name As String) As String()
        ' Cells(name) looks the column up by name, so the grid needs a column with exactly that
        ' name. Convert.ToString turns Nothing values into empty strings.
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(name).Value)).ToArray()
    End Function

    ''' <summary>
    ''' 閉じた画面が別のメインウィンドウを Show すると、その Load がログインを消し、ライセンスの確認が開く。
    ''' 管理者で入り直してから、確認をダイアログ自身のキャンセルボタンで閉じる (別のメインウィンドウは閉じる)。
    ''' </summary>
    Private Shared ReadOnly LicenceCancel As Action(Of Form) = Sub(f)
                                                                   Login("管理者", AdminPassword)
                                                                   ' The cast fails the test if the form at this point
                                                                   ' is not dlgLicenceKey. Clicking btnCancel sets
                                                                   ' EndFlag, which the dialog's FormClosing handler
                                                                   ' needs before it lets a close through.
                                                                   CType(f, dlgLicenceKey).btnCancel.PerformClick()
                                                               End Sub

    <Fact>
    Public Sub TaskHistoryListsFinishedNewestFirstAndSearches()
        Run(Sub()
                App.Main()
                Dim g As Long = Goods("HTG101", "履歴作業商品")
                ' Two finished tasks a day apart and one unfinished task that has no 作業日時; the
                ' search below expects only the two finished ones in the list.
                Exec("INSERT INTO トランザクションDB (処理No, 商品ID, 作業ID, 数量, 作業日時, 作業者ID, 機器ID, 作業完了, 登録日時, ユーザーID) VALUES ('W99901', ?, 1, 5, '2030-01-01 10:00:00', 1, 0, 1, '2030-01-01 00:00:00', 1)", g)
                Exec("INSERT INTO トランザクションDB (処理No, 商品ID, 作業ID, 数量, 作業日時, 作業者ID, 機器ID, 作業完了, 登録日時, ユーザーID) VALUES ('W99902', ?, 3, 6, '2030-01-02 10:00:00', 1, 0, 1, '2030-01-01 00:00:00', 1)", g)
                Exec("INSERT INTO トランザクションDB (処理No, 商品ID, 作業ID, 数量, 登録日時, ユーザーID) VALUES ('W99903', ?, 4, 7, '2030-01-01 00:00:00', 1)", g)
                Using f As New frmHistoryTask(App.Main())
                    f.Show()
                    ' Taken before any search, so it includes rows already in the database;
                    ' btnClear must bring the grid back to this count.
                    Dim all As Integer = f.dgvView.Rows.Count
                    Assert.Equal(2, Search(f.dgvView, f.txtSearchGoodsName, "履歴作業商品"))
                    ' W99902, dated a day later, is expected first.
                    Assert.Equal({"ピッキング", "入庫"}, Column(f.dgvView, "作業名"))
                    Assert.Equal(2, Search(f.dgvView, f.txtSearchGoodsCD, "HTG101"))
                    ' The task-code and task-name searches add to the earlier ones, so "1001" and
                    ' "ピッキング" must both pick out the same one of the two rows.
                    Assert.Equal(1, Search(f.dgvView, f.txtSearchTaskCD, "1001"))
                    Assert.Equal(1, Search(f.dgvView, f.txtSearchTaskName, "ピッキング"))
                    Assert.Equal(1, Search(f.dgvView, f.txtSearchUserCD, "00000"))
                    Assert.Equal(0, Search(f.dgvView, f.txtSearchUserCD, "ZZZ"))
                    Handler(f, "btnClear_Click")
                    ' Clear must empty every search box, otherwise the count would stay below all.
                    Assert.Equal(all, f.dgvView.Rows.Count)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub MasterHistoryListsNewestFirstAndSearchesByTextID()
        Run(Sub()
                App.Main()
                ' Both 対象ID values start with 98765, so the partial search below must find both
                ' rows; this works only while 対象ID is text, as DatabaseTests checks.
                Exec("INSERT INTO マスタ履歴DB (対象DB, 対象ID, 操作ID, 対象フィールド, 値, 登録日時, ユーザーID) VALUES ('棚マスタ', 987651, 7, '履歴欄A', 'x', '2030-01-01 00:00:00', 1)")
                Exec("INSERT INTO マスタ履歴DB (対象DB, 対象ID, 操作ID, 対象フィールド, 値, 登録日時, ユーザーID) VALUES ('棚マスタ', 987652, 8, '履歴欄B', 'y', '2030-01-02 00:00:00', 1)")
                Using f As New frmHistoryMaster(App.Main())
                    f.Show()
                    Dim all As Integer = f.dgvView.Rows.Count
                    Assert.Equal(2, Search(f.dgvView, f.txtSearchTargetID, "98765"))
                    ' The 2030-01-02 row, 履歴欄B, comes first.
                    Assert.Equal({"履歴欄B", "履歴欄A"}, Column(f.dgvView, "対象フィールド"))
                    Assert.Equal({"変更", "追加"}, Column(f.dgvView, "作業名"))
                    Assert.Equal(2, Search(f.dgvView, f.txtSearchTargetDB, "棚マスタ"))
                    Assert.Equal(1, Search(f.dgvView, f.txtSearchTaskName, "追加"))
                    Assert.Equal(1, Search(f.dgvView, f.txtSearchTargetField, "履歴欄A"))
                    ' Gives 0 because the 追加 task-name filter set two lines up is still active,
                    ' and the 履歴欄B row is 変更.
                    Assert.Equal(0, Search(f.dgvView, f.txtSearchTargetField, "履歴欄B"))
                    ' ワイルドカードと引用符は文字として探す
                    Assert.Equal(0, Search(f.dgvView, f.txtSearchTargetField, "欄*'[%"))
                    Handler(f, "btnClear_Click")
                    Assert.Equal(all, f.dgvView.Rows.Count)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub TerminalHistoryListsSplitsByFinishAndSearches()
        Run(Sub()
                App.Main()
                ' One finished row (完了 1) and one unfinished row for the same worker, a day apart.
                Exec("INSERT INTO 端末履歴DB (作業CD, 機器ID, 作業者CD, 作業日時, 商品CD, 数量, 完了, 登録日時, ユーザーID) VALUES ('0001', 0, 'HT201', '2030-01-01 09:00:00', 'HTG201', 3, 1, '2030-01-01 00:00:00', 1)")
                Exec("INSERT INTO 端末履歴DB (作業CD, 機器ID, 作業者CD, 作業日時, 商品CD, 数量, 完了, 登録日時, ユーザーID) VALUES ('0002', 0, 'HT201', '2030-01-02 09:00:00', 'HTG202', 4, 0, '2030-01-02 00:00:00', 1)")
                Using f As New frmHistoryTerminal(App.Main())
                    f.Show()
                    Dim all As Integer = f.dgvView.Rows.Count
                    Assert.Equal(2, Search(f.dgvView, f.txtSearchUserCD, "HT201"))
                    Assert.Equal({"HTG202", "HTG201"}, Column(f.dgvView, "商品CD"))
                    ' Index 1 keeps finished rows and index 2 keeps unfinished rows, with the
                    ' HT201 search still applied; index 0 shows both rows again.
                    f.cbFinishCheck.SelectedIndex = 1
                    Assert.Equal({"HTG201"}, Column(f.dgvView, "商品CD"))
                    f.cbFinishCheck.SelectedIndex = 2
                    Assert.Equal({"HTG202"}, Column(f.dgvView, "商品CD"))
                    f.cbFinishCheck.SelectedIndex = 0
                    Assert.Equal(1, Search(f.dgvView, f.txtSearchTaskCD, "0002"))
                    Assert.Equal(1, Search(f.dgvView, f.txtSearchGoodsCD, "HTG202"))
                    ' Gives 0 because the task-code filter 0002 is still set, and HTG201 has task
                    ' code 0001.
                    Assert.Equal(0, Search(f.dgvView, f.txtSearchGoodsCD, "HTG201"))
                    Handler(f, "btnClear_Click")
                    Assert.Equal(all, f.dgvView.Rows.Count)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub LoginHistoryListsNewestFirstAndSearches()
        Run(Sub()
                App.Main()
                ' Exec returns the new user's key, which links both login-history rows to this
                ' user.
                Dim u As Long = Exec("INSERT INTO ユーザーマスタ (ユーザーCD, ユーザー名, パスワード, 登録日時) VALUES ('77301', '履歴ログイン者', 'p', '2001-01-01 00:00:00')")
                Exec("INSERT INTO ログイン履歴DB (操作ID, ユーザーID, 日時) VALUES (5, ?, '2030-01-01 08:00:00')", u)
                Exec("INSERT INTO ログイン履歴DB (操作ID, ユーザーID, 日時) VALUES (6, ?, '2030-01-01 17:00:00')", u)
                Using f As New frmHistoryLogin(App.Main())
                    f.Show()
                    Dim all As Integer = f.dgvView.Rows.Count
                    Assert.Equal(2, Search(f.dgvView, f.txtSearchUserCD, "77301"))
                    ' The 17:00 row is newer, so it is expected first.
                    Assert.Equal({"ログアウト", "ログイン"}, Column(f.dgvView, "作業名"))
                    ' Part of the name is enough for a match.
                    Assert.Equal(2, Search(f.dgvView, f.txtSearchUserName, "履歴ログイン"))
                    Assert.Equal(0, Search(f.dgvView, f.txtSearchUserName, "該当なし"))
                    Handler(f, "btnClear_Click")
                    Assert.Equal(all, f.dgvView.Rows.Count)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub OutEntryHistoryListsSplitsByFinishAndSearches()
        Run(Sub()
                App.Main()
                Dim g As Long = Goods("HTG301", "履歴出庫商品")
                Dim c As Long = Exec("INSERT INTO 顧客マスタ (顧客CD, 顧客名, 登録日時, ユーザーID) VALUES ('77302', '履歴出庫顧客', '2001-01-01 00:00:00', 1)")
                ' Quantities 2 (finished) and 9 (unfinished) identify the two rows in the
                ' assertions below.
                Exec("INSERT INTO 出庫履歴DB (顧客ID, 商品ID, 数量, 完了, 登録日時, ユーザーID) VALUES (?, ?, 2, 1, '2030-01-01 00:00:00', 1)", c, g)
                Exec("INSERT INTO 出庫履歴DB (顧客ID, 商品ID, 数量, 完了, 登録日時, ユーザーID) VALUES (?, ?, 9, 0, '2030-01-02 00:00:00', 1)", c, g)
                Using f As New frmHistoryOutEntry(App.Main())
                    f.Show()
                    Dim all As Integer = f.dgvView.Rows.Count
                    Assert.Equal(2, Search(f.dgvView, f.txtSearchCustomerCD, "77302"))
                    ' Quantity 9, from the later row, comes first; the values are compared as grid
                    ' text.
                    Assert.Equal({"9", "2"}, Column(f.dgvView, "数量"))
                    f.cbFinishCheck.SelectedIndex = 1
                    Assert.Equal({"2"}, Column(f.dgvView, "数量"))
                    f.cbFinishCheck.SelectedIndex = 2
                    Assert.Equal({"9"}, Column(f.dgvView, "数量"))
                    f.cbFinishCheck.SelectedIndex = 0
                    ' Every filter here names the same customer and goods, so the count stays at 2
                    ' as the filters stack up.
                    Assert.Equal(2, Search(f.dgvView, f.txtSearchCustomerName, "履歴出庫顧客"))
                    Assert.Equal(2, Search(f.dgvView, f.txtSearchGoodsCD, "HTG301"))
                    Assert.Equal(2, Search(f.dgvView, f.txtSearchGoodsName, "履歴出庫商品"))
                    Assert.Equal(0, Search(f.dgvView, f.txtSearchGoodsName, "該当なし"))
                    Handler(f, "btnClear_Click")
                    Assert.Equal(all, f.dgvView.Rows.Count)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub TerminalHistoryHandsSelectedLinesToTerminalImport()
        Run(Sub()
                App.Main()
                Exec("INSERT INTO 端末履歴DB (作業CD, 機器ID, 作業者CD, 作業日時, 商品CD, 数量, 完了, 登録日時, ユーザーID) VALUES ('0001', 0, 'HT401', '2030-01-01 09:00:00', 'HTG401', 3, 1, '2030-01-01 00:00:00', 1)")
                ' The first row is finished and the second is not, 30 minutes apart.
                Exec("INSERT INTO 端末履歴DB (作業CD, 機器ID, 作業者CD, 作業日時, 商品CD, 数量, 完了, 登録日時, ユーザーID) VALUES ('0001', 0, 'HT401', '2030-01-01 09:30:00', 'HTG402', 4, 0, '2030-01-01 00:00:00', 1)")
                ' 閉じた画面は受け取ったメインウィンドウを Show し、その最初の表示でライセンスの確認が開くため、別のインスタンスを渡す
                Dim m2 As New frmMain
                Dim f As New frmHistoryTerminal(m2)
                f.Show()
                f.txtSearchUserCD.Text = "HT401"
                ' After the HT401 search the grid holds just the two rows inserted above, so
                ' SelectAll selects exactly those.
                f.dgvView.SelectAll()
                ' The two OK answers accept the first two prompts, and LicenceCancel closes the
                ' licence dialog opened through m2.
                Dim seen = Answering(Sub() Handler(f, "btnTerminalImport_Click"), Ok, Ok, LicenceCancel)
                RemoveHandler PrintModule.pdDocument.PrintPage, AddressOf PrintModule.pdDocument_PrintPage
                ' 取り込みの確認、完了済みの行があるための確認 (一度だけ)、閉じた画面が開いたメインウィンドウのライセンス、端末データ取り込みの結果
                Assert.Equal({"端末取り込み", "確認", "ライセンスキー", "取り込み完了"}, seen.Select(Function(s) s.Split(":"c)(0)).ToArray())
                ' Both the history screen and m2 are expected to be closed. Single then requires
                ' exactly one open frmWorkTerminal, and the Using block disposes it.
                Assert.True(f.IsDisposed AndAlso m2.IsDisposed)
                Using w As frmWorkTerminal = Application.OpenForms.OfType(Of frmWorkTerminal).Single()
                    ' 選んだ行は読み取った順 (作業日時) に渡る
                    Assert.Equal({"HTG401", "HTG402"}, Column(w.dgvView, "商品CD"))
                    ' After the hand-off, m2 is expected to no longer hold a history table.
                    Assert.Null(m2.HistoryTable)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub OutEntryHistoryHandsSelectedLinesToOutEntry()
        Run(Sub()
                App.Main()
                Dim g As Long = Goods("HTG501", "履歴引渡商品")
                Dim c As Long = Exec("INSERT INTO 顧客マスタ (顧客CD, 顧客名, 登録日時, ユーザーID) VALUES ('77501', '履歴引渡顧客', '2001-01-01 00:00:00', 1)")
                Exec("INSERT INTO 出庫履歴DB (顧客ID, 商品ID, 数量, 完了, 登録日時, ユーザーID) VALUES (?, ?, 8, 0, '2030-01-01 00:00:00', 1)", c, g)
                ' 閉じた画面は受け取ったメインウィンドウを Show し、その最初の表示でライセンスの確認が開くため、別のインスタンスを渡す
                Dim m2 As New frmMain
                Dim f As New frmHistoryOutEntry(m2)
                f.Show()
                f.txtSearchCustomerCD.Text = "77501"
                f.dgvView.SelectAll()
                Dim seen = Answering(Sub() Handler(f, "btnOutEntry_Click"), Ok, LicenceCancel)
                RemoveHandler PrintModule.pdDocument.PrintPage, AddressOf PrintModule.pdDocument_PrintPage
                ' Two prompts are expected here: the out-entry question and the licence dialog.
                Assert.Equal({"出庫登録", "ライセンスキー"}, seen.Select(Function(s) s.Split(":"c)(0)).ToArray())
                Assert.True(f.IsDisposed AndAlso m2.IsDisposed)
                Using w As frmWorkOutEntry = Application.OpenForms.OfType(Of frmWorkOutEntry).Single()
                    ' 画面の表は顧客ごとに絞り込まれるため、引き渡された行は表そのもので確かめる
                    Assert.Equal({"HTG501:8"}, CType(w.dgvView.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("商品CD") & ":" & r("数量")).ToArray())
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportAndPrintReachTheirDrivers()
        Run(Sub()
                ' Each screen is given its own App.Main() result, and each is shown, tested and
                ' disposed in turn inside the loop.
                Dim screens() As Form = {New frmHistoryTask(App.Main()), New frmHistoryMaster(App.Main()), New frmHistoryTerminal(App.Main()), _
                                         New frmHistoryLogin(App.Main()), New frmHistoryOutEntry(App.Main())}
                For Each f As Form In screens
                    f.Show()
                    ' Cancel answers the export prompt, so only the prompt text is checked.
                    Dim seen = Answering(Sub() Handler(f, "btnExport_Click"), Cancel)
                    Assert.Equal({"エクスポート:Excelファイルをデスクトップ上に作成します。"}, seen)
                    seen = Answering(Sub() Handler(f, "btnPrint_Click"), Cancel)
                    Assert.Equal({"Print:"}, seen)
                    ' Controls.Find with True also searches nested containers. The grid found must
                    ' be the very object that PrintModule.dgvPrint holds after printing.
                    Assert.Same(f.Controls.Find("dgvView", True)(0), PrintModule.dgvPrint)
                    ' 完了の選択がある画面では、その表示 (すべて表示) が印刷の副題になる
                    Assert.Equal(If(TypeOf f Is frmHistoryTerminal OrElse TypeOf f Is frmHistoryOutEntry, "すべて", ""), PrintModule.dgvPrint.SubTitle)
                    f.Dispose()
                Next
            End Sub)
    End Sub
End Class
