Imports NPOI.HSSF.UserModel

''' <summary>CSV インポート (dlgImport、Jet Text の代わり) と Excel エクスポート (FileExport、Jet Excel の代わり)</summary>
Public Class ImportExportTests

    ''' <summary>
    ''' 画面のインポートボタンを押し、ファイルを開くダイアログに Shift_JIS で書いた CSV を指定し、
    ''' 一覧が表示されたら取込ボタンを押す。more はその後に開くウィンドウへの答え。
    ''' </summary>
    Private Shared Function Import(ByVal screen As Form, ByVal csv As String, ByVal ParamArray more() As Action(Of Form)) As List(Of String)
        ' The import dialog reference stays Nothing until the first answer records it. The timer
        ' below waits on it, so the first two answers must stay in this order: capture the dialog,
        ' then pick the file. The caller's answers come after them.
        Dim dlg As dlgImport = Nothing
        ' The first answer keeps the import window open and only records it. That window is the
        ' "インポート - ...:" entry at the head of every expected list. The second answer fills in the
        ' open-file dialog.
        Dim answers As New List(Of Action(Of Form)) From {Sub(f) dlg = CType(f, dlgImport), Pick("data.csv", csv)}
        answers.AddRange(more)
        ' The second click is driven by polling every 50 ms. The import dialog's grid only gets a
        ' DataSource after the picked CSV has been read. Pressing its import button once the grid
        ' is filled imitates a user who waits for the preview.
        Using t As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   ' Ticks do nothing until the dialog has been captured and its
                                   ' preview grid has been bound.
                                   If dlg Is Nothing OrElse dlg.dgvView.DataSource Is Nothing Then Return
                                   ' The timer is stopped before the click. A later tick could
                                   ' otherwise press the import button again while the first
                                   ' import is still showing its windows.
                                   t.Stop()
                                   Handler(dlg, "btnImport_Click")
                               End Sub
            t.Start()
            ' Leaving the Using block disposes the timer, so polling ends even when no preview
            ' ever appeared.
            Return Answering(Sub() Handler(screen, "btnImport_Click"), answers.ToArray())
        End Using
    End Function

    ''' <summary>csv を Shift_JIS で name に書き、Mono のファイルダイアログでファイル名の欄に入力して「開く」</summary>
    Private Shared Function Pick(ByVal name As String, ByVal csv As String) As Action(Of Form)
        ' Each call writes into its own GUID-named folder, so several picks in one test cannot
        ' overwrite each other. The file keeps exactly the name passed in, which matters where the
        ' name itself is being checked (棚データ.csv below).
        Dim dir As String = Path.Combine(Path.GetTempPath(), "imp" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim file As String = Path.Combine(dir, name)
        ' The file is written when Pick is called, while the answer list is being built. It
        ' therefore exists before the file dialog opens.
        System.IO.File.WriteAllText(file, csv, Text.Encoding.GetEncoding("Shift_JIS"))
        Return Sub(f)
                   ' The file-name box is found by shape: it is the first combo box with DropDown
                   ' style. The full path is typed into it, so no folder navigation is needed. The
                   ' dialog's AcceptButton then acts as its 開く button.
                   f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    ''' <summary>dlgSelectObject の一覧を「列1|列2」で rows に写して閉じる</summary>
    Private Shared Function ListInto(ByVal rows As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   ' Only the first two cells are joined. For the auto-code list a row reads
                   ' 商品名|商品CD, and for the error list it reads like "1行目|荷主CD は必須入力項目です。".
                   For Each r As DataGridViewRow In CType(f, dlgSelectObject).dgvView.Rows
                       rows.Add(r.Cells(0).Value & "|" & r.Cells(1).Value)
                   Next
                   ' Setting DialogResult closes the modal list, and the import code that opened
                   ' it then carries on.
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    Private Shared Function GridHas(ByVal grid As DataGridView, ByVal column As String, ByVal value As String) As Boolean
        ' Convert.ToString turns Nothing and DBNull cells into "", so an empty cell never matches
        ' a non-empty value.
        Return grid.Rows.Cast(Of DataGridViewRow).Any(Function(r) Convert.ToString(r.Cells(column).Value) = value)
    End Function

    <Fact>
    Public Sub GoodsCsvIsImportedWithHistoryAndShown()
        Run(Sub()
                App.Main()
                Scalar("INSERT INTO 荷主マスタ (荷主CD, 荷主名) VALUES ('49001', '取込荷主')")
                Scalar("INSERT INTO 荷主マスタ (荷主CD, 荷主名) VALUES ('49002', '他の荷主')")
                ' A second owner with its own goods gives the list a row that must stay filtered
                ' out after the import.
                Scalar("INSERT INTO 商品マスタ (商品CD, 商品名, 荷主ID) SELECT 'G49002', '他の荷主の商品', 荷主ID FROM 荷主マスタ WHERE 荷主CD = '49002'")
                Dim ownerID As Long = CLng(Scalar("SELECT 荷主ID FROM 荷主マスタ WHERE 荷主CD = '49001'"))
                Dim screen As New frmInfoGoods(App.Main())
                screen.Show()
                ' Selecting the owner filters the screen to that owner. The CSV's sixth column
                ' names the same owner code, 49001.
                screen.cbOwnerName.SelectedValue = CInt(ownerID)
                Dim codes As New List(Of String)
                ' Row one quotes a name containing a comma, which checks that quoted CSV fields
                ' are kept whole. Row two leaves 商品CD, weight and volume empty. The closing CRLF
                ' ends the last record.
                Dim seen = Import(screen, "M49001,G49001,""取込商品,甲"",1.5,2,49001" & vbCrLf & "M49002,,取込商品乙,,,49001" & vbCrLf, ListInto(codes))
                ' Three windows open in this order: the import dialog, the file dialog, and the
                ' list of auto-numbered codes that ListInto answers.
                Assert.Equal({"インポート - 商品情報:", "ファイルを開く:", "選択:"}, seen)
                ' 商品CD が空の行には自動の商品CD が付き、その一覧が表示される
                Assert.Single(codes)
                ' Only the row without a code gets a generated one: G plus five digits, for
                ' example G00012.
                Assert.Matches("^取込商品乙\|G\d{5}$", codes(0))

                Dim id As Long = CLng(Scalar("SELECT 商品ID FROM 商品マスタ WHERE 商品名 = '取込商品,甲'"))
                Assert.Equal(ownerID, CLng(Scalar("SELECT 荷主ID FROM 商品マスタ WHERE 商品ID = " & id)))
                Assert.Equal(1.5, CDbl(Scalar("SELECT 重量 FROM 商品マスタ WHERE 商品ID = " & id)))
                Assert.Equal(codes(0).Split("|"c)(1), Scalar("SELECT 商品CD FROM 商品マスタ WHERE 商品名 = '取込商品乙'"))
                ' One added goods row writes three 追加 history rows, one each for 商品マスタ, its 作業管理DB
                ' rows and its 在庫管理DB row.
                Assert.Equal(3L, Scalar("SELECT COUNT(*) FROM マスタ履歴 WHERE 対象ID = " & id & " AND 作業名 = '追加' AND 対象DB IN ('商品マスタ', '作業管理DB', '在庫管理DB')"))
                Assert.Equal(0L, Scalar("SELECT 在庫数 FROM 在庫管理DB WHERE 商品ID = " & id))
                Assert.True(CLng(Scalar("SELECT COUNT(*) FROM 作業管理DB WHERE 商品ID = " & id)) > 0)
                Assert.True(GridHas(screen.dgvView, "商品名", "取込商品,甲") AndAlso GridHas(screen.dgvView, "商品名", "取込商品乙"))
                ' 取り込み後も一覧は選んだ荷主の商品だけ
                Assert.All(screen.dgvView.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.Equal(ownerID, CLng(r.Cells("荷主ID").Value)))
                screen.Dispose()
            End Sub)
    End Sub

    <Fact>
    Public Sub ImportCancelOrBadFileNameLeavesTheScreenOpenAndFiltered()
        Run(Sub()
                Dim screen As New frmInfoTask(App.Main())
                screen.Show()
                Dim count As Long = CLng(Scalar("SELECT COUNT(*) FROM 作業マスタ"))
                ' On the first click, Sub(f) Return leaves the import dialog as it is and Cancel
                ' closes the file dialog. No error window follows.
                Assert.Equal({"インポート - 作業情報:", "ファイルを開く:"}, Answering(Sub() Handler(screen, "btnImport_Click"), Sub(f) Return, Cancel))
                ' A file name that is not half-width alphanumeric is refused after the pick, with
                ' an インポートエラー window. The row count checked below shows nothing was written.
                Assert.Equal({"インポート - 作業情報:", "ファイルを開く:", "インポートエラー:インポートするファイルは、ファイル名が半角英数字である必要があります。"},
                             Answering(Sub() Handler(screen, "btnImport_Click"), Sub(f) Return, Pick("棚データ.csv", "0301,取込作業" & vbCrLf)))
                Assert.False(screen.IsDisposed)
                Assert.Equal(count, Scalar("SELECT COUNT(*) FROM 作業マスタ"))
                ' 一覧は 入庫作業 の絞り込みのまま
                Assert.All(screen.dgvView.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.StartsWith("0", CStr(r.Cells("作業CD").Value)))
                screen.Dispose()
            End Sub)
    End Sub

    <Fact>
    Public Sub ShelfCsvReplacesTheShelfAndHistoryNamesTheShelfRow()
        Run(Sub()
                App.Main()
                Scalar("INSERT INTO 棚マスタ (棚CD, 棚名) VALUES ('4S001', '取込棚')")
                Scalar("INSERT INTO 商品マスタ (商品CD, 商品名) VALUES ('G4S001', '棚取込商品甲')")
                Scalar("INSERT INTO 商品マスタ (商品CD, 商品名) VALUES ('G4S002', '棚取込商品乙')")
                ' The shelf starts with one 棚管理 row for goods 甲. Its ID, held in old, is the row
                ' the import must delete.
                Scalar("INSERT INTO 棚管理DB (棚ID, 商品ID) SELECT 棚ID, 商品ID FROM 棚マスタ, 商品マスタ WHERE 棚CD = '4S001' AND 商品名 = '棚取込商品甲'")
                Dim old As Long = CLng(Scalar("SELECT MAX(棚管理ID) FROM 棚管理DB"))
                ' Delete history is counted before the import, so rows written earlier do not
                ' affect the check.
                Dim deletes As Long = CLng(Scalar("SELECT COUNT(*) FROM マスタ履歴 WHERE 対象DB = '棚管理DB' AND 作業名 = '削除'"))
                Dim screen As New frmManegerShelf(App.Main())
                screen.Show()
                ' The file lists two goods for shelf 4S001. The import replaces the shelf's
                ' existing contents with these two rows.
                Assert.Contains("インポート完了:2 件の棚管理をインポートしました。", Import(screen, "4S001,棚取込商品甲" & vbCrLf & "4S001,棚取込商品乙" & vbCrLf))
                ' 削除の履歴は消した棚管理の行を指し、棚のなかった商品には書かない
                Assert.Equal(deletes + 1, Scalar("SELECT COUNT(*) FROM マスタ履歴 WHERE 対象DB = '棚管理DB' AND 作業名 = '削除'"))
                Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM マスタ履歴 WHERE 対象DB = '棚管理DB' AND 作業名 = '削除' AND 対象ID = " & old))
                ' 消した行の ID は新しい行に使わない
                Assert.Equal(2L, Scalar("SELECT COUNT(*) FROM 棚管理 WHERE 棚CD = '4S001' AND 棚管理ID > " & old))
                ' ファイル内の重複で止まる取り込みは、登録済みの棚を消さない
                Dim errors As New List(Of String)
                ' The same shelf and goods pair appears twice. The import stops with an error
                ' list, answered by ListInto, and the two rows from the previous import must still
                ' be there.
                Import(screen, "4S001,棚取込商品甲" & vbCrLf & "4S001,棚取込商品甲" & vbCrLf, ListInto(errors))
                Assert.NotEmpty(errors)
                Assert.Equal(2L, Scalar("SELECT COUNT(*) FROM 棚管理 WHERE 棚CD = '4S001' AND 棚管理ID > " & old))
                screen.Dispose()
            End Sub)
    End Sub

    <Fact>
    Public Sub OutEntryCsvIsImportedIntoHistoryAndList()
        Run(Sub()
                Scalar("INSERT INTO 荷主マスタ (荷主CD, 荷主名) VALUES ('49101', '取込出庫荷主')")
                Scalar("INSERT INTO 顧客マスタ (顧客CD, 顧客名, 荷主ID) SELECT '49101', '取込出庫顧客', 荷主ID FROM 荷主マスタ WHERE 荷主CD = '49101'")
                Scalar("INSERT INTO 商品マスタ (商品CD, 商品名, 荷主ID) SELECT 'G49101', '取込出庫商品', 荷主ID FROM 荷主マスタ WHERE 荷主CD = '49101'")
                Dim customerID As Long = CLng(Scalar("SELECT 顧客ID FROM 顧客マスタ WHERE 顧客CD = '49101'"))
                Dim goodsID As Long = CLng(Scalar("SELECT 商品ID FROM 商品マスタ WHERE 商品名 = '取込出庫商品'"))
                ' The second constructor argument is passed as Nothing.
                Dim screen As New frmWorkOutEntry(App.Main(), Nothing)
                screen.Show()
                ' Columns are customer code, goods name and quantity. The customer and the goods
                ' belong to the same owner.
                Dim seen = Import(screen, "49101,取込出庫商品,7" & vbCrLf)
                Assert.Contains("インポート完了:1 件の出庫登録をインポートしました。", seen)
                ' The imported line is stored in 出庫履歴DB with 完了 = 0 and the quantity taken from
                ' the file.
                Assert.Equal(7L, Scalar("SELECT 数量 FROM 出庫履歴DB WHERE 完了 = 0 AND 顧客ID = " & customerID & " AND 商品ID = " & goodsID))
                ' 顧客を選ぶと取り込んだ行が一覧に出る
                screen.cbCustomerName.SelectedValue = CInt(customerID)
                ' After the customer is selected, the list shows the single imported line.
                Assert.Equal(1, screen.dgvView.Rows.Count)
                Assert.Equal("取込出庫商品", screen.dgvView.Rows(0).Cells("商品名").Value)
                Assert.Equal(7, screen.dgvView.Rows(0).Cells("数量").Value)
                screen.Dispose()
            End Sub)
    End Sub

    <Fact>
    Public Sub UserCsvIsImportedAndEmptyRequiredCellIsListed()
        Run(Sub()
                ' ユーザーID は自動採番 (取り込む利用者の ID に操作者の ID を入れない)
                Dim users As New frmInfoUser(App.Main())
                users.Show()
                ' Columns are user code, user name and password. The user ID is not in the file
                ' and is assigned by the database.
                Dim seen = Import(users, "4901,取込利用者,pw4901" & vbCrLf)
                Assert.Contains("インポート完了:1 件のユーザー情報をインポートしました。", seen)
                Dim userID As Object = Scalar("SELECT ユーザーID FROM ユーザーマスタ WHERE ユーザー名 = '取込利用者' AND ユーザーCD = '4901' AND パスワード = 'pw4901'")
                Assert.NotNull(userID)
                ' A single history row is written for the new user, keyed by its generated ID.
                Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM マスタ履歴DB WHERE 対象DB = 'ユーザーマスタ' AND 対象ID = " & userID))
                Assert.True(GridHas(users.dgvView, "ユーザー名", "取込利用者"))
                users.Dispose()

                ' 必須の荷主CD が空の行はエラー一覧に出て、何も登録されない
                Dim customers As New frmInfoCustomer(App.Main())
                customers.Show()
                Dim errors As New List(Of String)
                ' The third of eight columns, 荷主CD, is empty.
                seen = Import(customers, "49102,取込顧客空,,,,,," & vbCrLf, ListInto(errors))
                ' The last window is the error list, so no completion message was shown.
                Assert.Equal("選択:", seen.Last())
                Assert.Contains("1行目|荷主CD は必須入力項目です。", errors)
                Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM 顧客マスタ WHERE 顧客CD = '49102'"))
                customers.Dispose()
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportWritesHeaderAndEveryGridRow()
        Run(Sub()
                ' The export writes to the desktop folder, which may not exist on a test machine,
                ' so it is created first.
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
                Scalar("INSERT INTO 棚マスタ (棚CD, 棚名) VALUES ('4E001', '出力棚')")
                Dim screen As New frmInfoShelf(App.Main())
                screen.Show()
                ' The expected file name is 棚情報, then today's date as yyMMdd, then .xls.
                Dim name As String = "棚情報" & Now.ToString("yyMMdd") & ".xls"
                Dim seen = Answering(Sub() Handler(screen, "btnExport_Click"))
                Assert.Equal("エクスポート:デスクトップにExcelファイル " & name & " を出力しました。", seen.Last())

                ' Only visible grid columns are exported, in grid order, so hidden ID columns are
                ' left out of the sheet.
                Dim columns = screen.dgvView.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).ToList()
                Using fs As New FileStream(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), name), FileMode.Open, FileAccess.Read)
                    Dim sheet = New HSSFWorkbook(fs).GetSheet("Sheet1")
                    ' Row 0 of Sheet1 holds the header texts.
                    Assert.Equal(columns.Select(Function(c) c.HeaderText), sheet.GetRow(0).Cells.Select(Function(c) c.StringCellValue))
                    ' LastRowNum is zero-based and row 0 is the header. Three grid rows therefore
                    ' fill sheet rows 1 to 3, and LastRowNum is 3.
                    Assert.Equal(screen.dgvView.Rows.Count, sheet.LastRowNum)
                    For i As Integer = 0 To screen.dgvView.Rows.Count - 1
                        Dim row As DataGridViewRow = screen.dgvView.Rows(i)
                        ' Each sheet cell must equal the grid cell's FormattedValue as text. The
                        ' sheet column is found from the column's position in the visible list,
                        ' not from its grid Index, because hidden columns shift that Index.
                        Assert.Equal(columns.Select(Function(c) Convert.ToString(row.Cells(c.Index).FormattedValue)),
                                     columns.Select(Function(c) sheet.GetRow(i + 1).GetCell(columns.IndexOf(c)).StringCellValue))
                    Next
                    Assert.True(GridHas(screen.dgvView, "棚名", "出力棚"))
                End Using
                screen.Dispose()
            End Sub)
    End Sub
End Class
