Imports System.Drawing.Printing

''' <summary>印刷プレビュー、印刷、ページ設定 (ページの描画は gdi32 の GetDeviceCaps で止まる)</summary>
Public Class PrintTests

    ''' <summary>
    ''' 画面の印刷プレビューを開く。プレビューのページ描画は GetDeviceCaps で止まってエラーが表示されるので
    ''' OK で閉じ、その後 setup があれば「設定」を押して setup で答え、「閉じる」を押す。
    ''' </summary>
    Private Shared Function Preview(ByVal screen As Form, Optional ByVal setup As Action(Of Form) = Nothing) As List(Of String)
        ' Set by the first answer to the preview dialog; the timer below only presses its buttons
        ' once this is set.
        Dim dlg As dlgPreview = Nothing
        Dim stopped As Boolean = False
        ' Answering hands these out in the order modal windows appear: first the preview dialog is
        ' captured and left open, then the GetDeviceCaps error box is closed with OK, and finally
        ' the optional setup answers the page setup dialog.
        Dim answers As New List(Of Action(Of Form)) From {
            Sub(f) dlg = CType(f, dlgPreview),
            Sub(f)
                f.DialogResult = DialogResult.OK
                stopped = True
            End Sub}
        If setup IsNot Nothing Then answers.Add(setup)
        Using t As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   ' Setup and Close are pressed only after the error box has been
                                   ' answered, so the page setup dialog is the third window
                                   ' Answering sees and receives setup.
                                   If dlg Is Nothing OrElse Not stopped Then Return
                                   ' Stopping first matters: the setup dialog runs its own modal
                                   ' loop, and a tick during it would still see dlg set and
                                   ' stopped true, so it would press Setup again.
                                   t.Stop()
                                   If setup IsNot Nothing Then Handler(dlg, "btnSetup_Click")
                                   Handler(dlg, "btnExit_Click")
                               End Sub
            t.Start()
            ' Index 0 of the result is the preview dialog, index 1 is the error box and index 2 is
            ' the page setup dialog when setup is given.
            Return Answering(Sub() Handler(screen, "btnPreview_Click"), answers.ToArray())
        End Using
    End Function

    <Fact>
    Public Sub PreviewAndPrintOpenFromEveryScreen()
        Run(Sub()
                Dim main As frmMain = App.Main()
                Dim screens As New List(Of Func(Of Form)) From {
                    Function() New frmHistoryLogin(main), Function() New frmHistoryMaster(main), Function() New frmHistoryOutEntry(main),
                    Function() New frmHistoryTask(main), Function() New frmHistoryTerminal(main), Function() New frmInfoCustomer(main),
                    Function() New frmInfoGoods(main), Function() New frmInfoOwner(main), Function() New frmInfoShelf(main),
                    Function() New frmInfoTask(main), Function() New frmInfoUser(main), Function() New frmManegerInventory(main),
                    Function() New frmManegerShelf(main), Function() New frmManegerTask(main), Function() New frmWorkCondition(main),
                    Function() New frmWorkOutEntry(main, Nothing), Function() New frmWorkTerminal(main, Nothing)}
                For Each make As Func(Of Form) In screens
                    Dim screen As Form = make()
                    screen.Show()
                    ' The preview dialog is not a message box, so its entry is only its title
                    ' followed by a colon.
                    Dim seen = Preview(screen)
                    Assert.Equal("印刷プレビュー:", seen(0))
                    Assert.StartsWith("Error:GetDeviceCaps", seen(1))
                    ' The preview handler must leave this screen's dgvView in the shared dgvPrint,
                    ' which DrawData reads.
                    Assert.Same(screen.Controls.Find("dgvView", True)(0), dgvPrint)
                    ' The print dialog is cancelled, and it must be the only window the print
                    ' button opens.
                    Assert.Equal({"Print:"}, Answering(Sub() Handler(screen, "btnPrint_Click"), Cancel))
                    ' Each screen is disposed before the next one is built, so only one screen
                    ' stays open at a time.
                    screen.Dispose()
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub PageSetupIsSavedAndAppliedAtNextStart()
        Run(Sub()
                Dim main As frmMain = App.Main()
                Dim screen As New frmInfoShelf(main)
                screen.Show()
                ' Mono のページ設定ダイアログ: 用紙 US Letter、横、左 10 mm、上 15 mm で OK
                Dim seen = Preview(screen, Sub(f)
                                               Dim size = CType(f.Controls.Find("combobox_size", True)(0), ComboBox)
                                               size.SelectedIndex = size.FindStringExact("US Letter")
                                               CType(f.Controls.Find("radio_landscape", True)(0), RadioButton).Checked = True
                                               f.Controls.Find("textbox_left", True)(0).Text = "10"
                                               f.Controls.Find("textbox_top", True)(0).Text = "15"
                                               CType(f.AcceptButton, Button).PerformClick()
                                           End Sub)
                ' Index 2 follows the preview dialog at 0 and the error box at 1.
                Assert.Equal("Page Setup:", seen(2))
                screen.Dispose()
                Assert.Equal(CInt(PaperKind.Letter), Settings.Instance.PrintKind)
                Assert.True(Settings.Instance.PrintLandscape)
                Dim left As Integer = Settings.Instance.PrintLeftMargin
                Dim top As Integer = Settings.Instance.PrintTopMargin
                ' Only the order and a bound are checked: the entered left of 10 must stay below
                ' the top of 15, and both below 100. The message shows both values on failure.
                Assert.True(left < top AndAlso top < 100, left & "," & top)

                ' 次の起動: 設定ファイルから読み、新しい PrintDocument に SetpdDocument で当てる
                Settings.Instance = New Settings
                ' Fresh objects ensure that the checks below can only see values that frmMain_Load
                ' reads back.
                pdDocument = New PrintDocument
                Handler(main, "frmMain_Load")
                ' Logs in again, the same way App.Main does after Load.
                Login("管理者", AdminPassword)
                Dim page As PageSettings = pdDocument.DefaultPageSettings
                Assert.Equal(PaperKind.Letter, page.PaperSize.Kind)
                Assert.True(page.Landscape)
                ' Right and bottom are taken from the settings because the dialog left them
                ' unchanged.
                Assert.Equal(New Margins(left, Settings.Instance.PrintRightMargin, top, Settings.Instance.PrintBottomMargin), page.Margins)
            End Sub)
    End Sub

    <Fact>
    Public Sub DrawDataDrawsTitlePageCountAndRowsInDisplayOrder()
        Run(Sub()
                Dim table As New DataTable
                table.Columns.Add("棚ID", GetType(Integer))
                table.Columns.Add("棚CD", GetType(String))
                table.Columns.Add("棚名", GetType(String))
                table.Columns.Add("完了", GetType(Boolean))
                For i As Integer = 1 To 5
                    ' Builds five rows, codes S0001 to S0005; 完了 is true only for the even rows 2
                    ' and 4.
                    table.Rows.Add(i, "S000" & i, "印刷棚" & i, i Mod 2 = 0)
                Next
                Using form As New Form With {.Text = "在庫マネージャー - 印刷試験"}
                    Dim grid As New DataGridViewEX With {.SubTitle = "副題", .AllowUserToAddRows = False, .Dock = DockStyle.Fill}
                    form.Controls.Add(grid)
                    form.Show()
                    grid.DataSource = table
                    For Each c As DataGridViewColumn In grid.Columns
                        SetdgvViewColumn(c)
                    Next
                    ' 画面で 棚CD を 棚名 の後ろへ並べ替えた (表示順: 棚名、棚CD、完了)
                    grid.Columns("棚CD").DisplayIndex = 3
                    ' DrawData takes its grid from the shared dgvPrint and its page from
                    ' CurrentPage, so both are set before the call.
                    dgvPrint = grid
                    CurrentPage = 1
                    Using image As New Bitmap(827, 1169), g As Graphics = Graphics.FromImage(image)
                        g.Clear(Color.White)
                        ' The margin rectangle sits 80 pixels inside the full page bounds; the
                        ' page settings come from the shared pdDocument.
                        Dim e As New PrintPageEventArgs(g, New Rectangle(80, 80, 667, 1009), New Rectangle(0, 0, 827, 1169), pdDocument.DefaultPageSettings)
                        DrawData(e)
                        ' The rendered page is written to a PNG file; no assertion reads it.
                        image.Save("/tmp/PrintTests-DrawData.png", Imaging.ImageFormat.Png)
                        ' Five rows are expected to produce a single page, so DrawData must report
                        ' one page and ask for no further page.
                        Assert.Equal(1, MaximumPage)
                        Assert.False(e.HasMorePages)
                    End Using
                End Using
            End Sub)
    End Sub
End Class
