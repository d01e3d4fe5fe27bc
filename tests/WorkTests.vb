Imports System.ComponentModel
Imports System.Reflection

''' <summary>作業 screens: 出庫登録, 端末データ取り込み, 作業状況, ケース解体＆生成</summary>
Public Class WorkTests
    ''' <summary>
    ''' Shared counter behind NextNo; because it only ever grows, each helper call gets a fresh
    ''' number, so the codes and names it builds do not clash with rows made by earlier tests.
    ''' </summary>
    Private Shared Seq As Integer = 0

    ''' <summary>
    ''' Increments the counter and pads it to three digits, so the seventh call returns "007"; past
    ''' 999 the result simply grows to four digits.
    ''' </summary>
    Private Shared Function NextNo() As String
        Seq += 1
        Return Seq.ToString("000")
    End Function

    ''' <summary>行を追加し、その ID を返す</summary>
    Private Shared Function Ins(table As String, cols As String, vals As String) As Integer
        App.Main()
        ' Every insert also fills 登録日時 with a fixed timestamp and ユーザーID with 1, so callers list
        ' only their own columns; last_insert_rowid() in the same batch returns the new row's key.
        Return CInt(Scalar("INSERT INTO " & table & " (" & cols & ", 登録日時, ユーザーID) VALUES (" & vals & ", '2020-01-02 10:00:00', 1); SELECT last_insert_rowid()"))
    End Function

    Private Shared Function Owner() As Integer
        Dim n = NextNo()
        ' The owner code is "88" plus the sequence number, so the third call gives "88003" and the
        ' name "W8荷主003".
        Return Ins("荷主マスタ", "荷主CD, 荷主名", "'88" & n & "', 'W8荷主" & n & "'")
    End Function

    ''' <summary>顧客を作り、顧客CD を返す</summary>
    Private Shared Function Customer(o As Integer) As String
        Dim n = NextNo()
        Ins("顧客マスタ", "顧客CD, 顧客名, 荷主ID", "'87" & n & "', 'W8顧客" & n & "', " & o)
        ' The code is rebuilt from n rather than read back; tests later strip the "87" prefix with
        ' Substring(2) to recover n and predict the customer name.
        Return "87" & n
    End Function

    ''' <summary>作業者を作り、ユーザーCD を返す</summary>
    Private Shared Function Worker() As String
        Dim n = NextNo()
        App.Main()
        ' Inserted directly instead of through Ins because this insert supplies no 登録日時 or ユーザーID
        ' and needs no returned key; callers look the key up later with UserID.
        Scalar("INSERT INTO ユーザーマスタ (ユーザーCD, ユーザー名, パスワード) VALUES ('86" & n & "', 'W8作業者" & n & "', 'pw')")
        Return "86" & n
    End Function

    Private Shared Function UserID(cd As String) As Integer
        Return CInt(Scalar("SELECT ユーザーID FROM ユーザーマスタ WHERE ユーザーCD = '" & cd & "'"))
    End Function

    ''' <summary>商品を商品画面のように作る (作業管理DB・在庫管理DB)。商品ID を返す</summary>
    Private Shared Function Goods(o As Integer, stock As Integer, Optional cd As String = Nothing, Optional shelf As Boolean = True) As Integer
        Dim n = NextNo()
        ' With no cd, the goods code is "W8G" & n & "0", for example "W8G0050", which is seven
        ' characters long; passing cd lets two goods share one code, or gives a shorter code.
        Dim id = Ins("商品マスタ", "管理CD, 商品CD, 商品名, 荷主ID", "'M" & n & "', '" & If(cd, "W8G" & n & "0") & "', 'W8商品" & n & "', " & o)
        InsertManegerTaskDB(id.ToString)
        InsertManegerInventoryDB(id.ToString)
        ' The stock row is created by InsertManegerInventoryDB on the line above, so it must exist
        ' before this UPDATE sets its count.
        Scalar("UPDATE 在庫管理DB SET 在庫数 = " & stock & " WHERE 商品ID = " & id)
        ' The inner Ins creates a shelf named "W8棚" & n, and its key becomes the 棚ID of the link
        ' row; with shelf False the goods have no shelf link, so ShelfName would find nothing for
        ' them.
        If shelf Then Ins("棚管理DB", "棚ID, 商品ID", Ins("棚マスタ", "棚CD, 棚名", "'S" & n & "', 'W8棚" & n & "'") & ", " & id)
        Return id
    End Function

    Private Shared Function GoodsCD(g As Integer) As String
        Return CStr(Scalar("SELECT 商品CD FROM 商品マスタ WHERE 商品ID = " & g))
    End Function

    Private Shared Function ShelfName(g As Integer) As String
        ' Reads from the 棚管理 view, not the 棚管理DB table, so the name comes out joined to the goods.
        Return CStr(Scalar("SELECT 棚名 FROM 棚管理 WHERE 商品ID = " & g))
    End Function

    Private Shared Function Stocks(ParamArray ids() As Integer) As Integer()
        ' Returns one count per id in argument order, which lets tests compare against an array
        ' literal such as {1, 16, 7, 1}.
        Return ids.Select(Function(i) CInt(Scalar("SELECT 在庫数 FROM 在庫管理DB WHERE 商品ID = " & i))).ToArray()
    End Function

    ''' <summary>sender を渡してフォームの検証ハンドラーを呼ぶ</summary>
    Private Shared Sub Validate(f As Form, name As String, sender As Control)
        Dim e As New CancelEventArgs
        ' The handlers are private instance methods, so they are found by reflection and called
        ' with the same (sender, e) pair a real Validating event would pass.
        f.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {sender, e})
        ' A cancelled event means the form rejected the input, so each edit in the tests must be
        ' accepted for the later database checks to mean anything.
        Assert.False(e.Cancel)
    End Sub

    Private Shared Function Click(f As Form, name As String, ParamArray answers() As Action(Of Form)) As List(Of String)
        ' Returns the messages collected while the click runs; each answer in answers is handed a
        ' form that the click opens.
        Return Answering(Sub() Handler(f, name), answers)
    End Function

    Private Const Posted As String = "登録完了:データベースに登録しました。"

    Private Shared Function OutEntry(c As String) As frmWorkOutEntry
        Dim f As New frmWorkOutEntry(App.Main(), Nothing)
        f.Show()
        f.txtCustomerCD.Text = c
        Return f
    End Function

    ''' <summary>出庫登録に一行を追加する</summary>
    Private Shared Function AddLine(f As frmWorkOutEntry, g As Integer, n As Integer) As List(Of String)
        ' When the button still shows its "new" caption, the first click only switches the form
        ' into entry mode; the second click, made after the goods and count are set, registers the
        ' line.
        If f.btnNew.Text = "新規作成(&N)" Then Handler(f, "btnNew_Click")
        f.cbEditGoodsCD.SelectedValue = g
        f.txtEditCount.Text = n.ToString
        Return Click(f, "btnNew_Click")
    End Function

    ''' <summary>端末履歴DB の行 (作業CD, 商品CD, 数量; 取り込み済み) を、端末履歴からのように frmMain.HistoryTable で取り込む</summary>
    Private Shared Function Reimport(w As String, lines(,) As Object, ParamArray answers() As Action(Of Form)) As frmWorkTerminal
        Dim ids As New List(Of Integer)
        For i = 0 To lines.GetUpperBound(0)
            ' Each row is stored already marked complete (完了 = 1), so the screen must create
            ' fresh, uncompleted rows rather than reuse these ones.
            ids.Add(Ins("端末履歴DB", "作業CD, 機器ID, 作業者CD, 作業日時, 商品CD, 数量, 完了", "'" & lines(i, 0) & "', 1, '" & w & "', '2020-01-02 10:00:00', '" & lines(i, 1) & "', " & lines(i, 2) & ", 1"))
        Next
        Dim main = App.Main()
        ' Restricting HistoryTable to the ids just inserted keeps rows from other tests out of the
        ' import.
        main.HistoryTable = GetTable("端末履歴DB WHERE 端末履歴ID IN (" & String.Join(",", ids) & ")")
        ' Only the last message is checked, because dialogs answered during the import may add
        ' messages before the completion notice.
        Assert.StartsWith("取り込み完了:", Answering(Sub() Handler(main, "btnWorkTerminal_Click"), answers).Last())
        ' Takes the newest open frmWorkTerminal, which is the one the import just opened.
        Return Application.OpenForms.OfType(Of frmWorkTerminal).Last()
    End Function

    Private Shared Function Rows(grid As DataGridView) As DataTable
        Return DirectCast(grid.DataSource, DataTable)
    End Function

    ''' <summary>選択ダイアログ (dlgSelectObject) の 2 行目を選んで OK</summary>
    Private Shared Sub PickSecond(d As Form)
        Dim dlg = DirectCast(d, dlgSelectObject)
        ' Index 1 is the second row; setting CurrentCell chooses it before the OK handler reads
        ' the selection.
        dlg.dgvView.CurrentCell = dlg.dgvView.Rows(1).Cells("商品CD")
        Handler(dlg, "btnOK_Click")
    End Sub

    <Fact>
    Public Sub OutEntryCustomerChoiceFiltersLinesAndGoods()
        Run(Sub()
            Dim o1 = Owner(), o2 = Owner()
            Dim c1 = Customer(o1), c2 = Customer(o2)
            Dim g1 = Goods(o1, 10), g2 = Goods(o2, 10)
            Dim f = OutEntry(c1)
            AddLine(f, g1, 1)
            ' Typing the second customer's code must swap the lines and the goods list to that
            ' customer's owner.
            f.txtCustomerCD.Text = c2
            Assert.Equal("W8顧客" & c2.Substring(2), f.cbCustomerName.Text)
            Assert.Equal(0, f.dgvView.Rows.Count)
            Dim list = DirectCast(f.cbEditGoodsCD.DataSource, DataTable).DefaultView
            ' The list view holds only g2, the single goods of the second owner, so g1 of the
            ' first owner is filtered out.
            Assert.Equal(1, list.Count)
            Assert.Equal(g2, list(0)("商品ID"))
            ' Choosing the customer by name must write the code back and bring the first
            ' customer's line back into the grid.
            f.cbCustomerName.SelectedValue = CInt(Scalar("SELECT 顧客ID FROM 顧客マスタ WHERE 顧客CD = '" & c1 & "'"))
            Assert.Equal(c1, f.txtCustomerCD.Text)
            Assert.Equal(1, f.dgvView.Rows.Count)
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub OutEntryAddLine()
        Run(Sub()
            Dim o = Owner()
            Dim g = Goods(o, 10)
            Dim f = OutEntry(Customer(o))
            f.cbEditGoodsName.SelectedValue = g
            f.txtEditCount.Text = "3"
            Assert.Equal({"新規作成:登録しました。"}, Click(f, "btnNew_Click"))
            ' The Long literal 3L matches the integer type the query returns; a plain Integer 3
            ' would not compare as equal.
            Assert.Equal(3L, Scalar("SELECT 数量 FROM 出庫履歴DB WHERE 完了 = 0 AND 商品ID = " & g))
            Assert.Equal(GoodsCD(g), f.dgvView.Rows(0).Cells("商品CD").Value)
            ' The shelf column is the shelf name followed by characters 1 to 5 of the goods code,
            ' so for "W8G0050" it is the shelf name followed by "8G005".
            Assert.Equal(ShelfName(g) & GoodsCD(g).Substring(1, 5), f.dgvView.Rows(0).Cells("棚名").Value)
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub OutEntryChangeGoodsAndCount()
        Run(Sub()
            Dim o = Owner()
            ' g2 の商品CD は 6 文字に満たない (棚番は付かない)
            Dim g1 = Goods(o, 10), g2 = Goods(o, 10, "Q" & NextNo())
            Dim f = OutEntry(Customer(o))
            AddLine(f, g1, 2)
            ' Keeps the key of the line so the database row can be checked after the goods and
            ' count are changed.
            Dim id = f.dgvView.CurrentRow.Cells("出庫履歴ID").Value
            f.cbEditGoodsCD.SelectedValue = g2
            Validate(f, "cbEditGoods_Validating", f.cbEditGoodsCD)
            f.txtEditCount.Text = "7"
            Validate(f, "txtEditCount_Validating", f.txtEditCount)
            ' Both edits go straight to the stored line once their Validating handlers run,
            ' without another click.
            Assert.Equal(g2 & ",7", Scalar("SELECT 商品ID || ',' || 数量 FROM 出庫履歴DB WHERE 出庫履歴ID = " & id))
            Assert.Equal(ShelfName(g2), f.dgvView.Rows(0).Cells("棚名").Value)
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub OutEntryDeleteOneAndAll()
        Run(Sub()
            Dim o = Owner()
            Dim g = Goods(o, 10)
            Dim f = OutEntry(Customer(o))
            AddLine(f, g, 1)
            AddLine(f, g, 2)
            AddLine(f, g, 3)
            ' Ok answers the prompt raised by the delete; only the current line goes, leaving two
            ' of the three.
            Click(f, "btnDelete_Click", Ok)
            Assert.Equal(2, f.dgvView.Rows.Count)
            Click(f, "btnAllDelete_Click", Ok)
            ' Mono の DataGridView は現在行より前の行の削除を取りこぼすことがあるため、表で確かめる
            Assert.Equal(0, Rows(f.dgvView).Rows.Count)
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub OutEntryPostOpensOutboundTransactions()
        Run(Sub()
            Dim o = Owner()
            Dim g1 = Goods(o, 10), g2 = Goods(o, 10)
            Dim f = OutEntry(Customer(o))
            AddLine(f, g1, 3)
            AddLine(f, g2, 4)
            ' Posting shows exactly one message and clears the grid.
            Assert.Equal({Posted}, Click(f, "btnOutEntry_Click"))
            Assert.Equal(0, f.dgvView.Rows.Count)
            Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM 出庫履歴DB WHERE 完了 = 0 AND 商品ID IN (" & g1 & "," & g2 & ")"))
            ' 出庫作業 (作業CD 1…) ごとに未完了のトランザクション、行ごとに一つの処理No
            Assert.Equal("ピッキング:3,出庫:3", Scalar("SELECT group_concat(作業名 || ':' || 数量) FROM トランザクション WHERE 作業完了 = 0 AND 商品ID = " & g1))
            Assert.Equal(1L, Scalar("SELECT COUNT(DISTINCT 処理No) FROM トランザクションDB WHERE 商品ID = " & g2))
            ' Stock stays at 10 for both goods, because posting only opens transactions and does
            ' not move stock.
            Assert.Equal({10, 10}, Stocks(g1, g2))
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub OutEntryStockCheckCountsOpenOutbound()
        Run(Sub()
            Dim o = Owner()
            Dim g = Goods(o, 5)
            ' An open transaction of 3 already exists for g, whose stock is 5, so a new line of 3
            ' is refused and a line of 2 goes through; the stock check therefore counts the open
            ' outbound quantity as well as the stock.
            InsertTransactionDB("W8" & NextNo(), g, 4, 3)
            Dim f = OutEntry(Customer(o))
            AddLine(f, g, 3)
            Dim seen = Click(f, "btnOutEntry_Click")
            Assert.Equal(2, seen.Count)
            Assert.StartsWith("登録エラー:顧客 W8顧客", seen(0))
            Assert.StartsWith("登録未完了:", seen(1))
            ' The refused line stays in the table as uncompleted, so it can be edited and posted
            ' again.
            Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM 出庫履歴DB WHERE 完了 = 0 AND 商品ID = " & g))
            f.dgvView.CurrentCell = f.dgvView.Rows(0).Cells("商品CD")
            f.txtEditCount.Text = "2"
            Validate(f, "txtEditCount_Validating", f.txtEditCount)
            Click(f, "btnOutEntry_Click")
            Assert.Equal(0, f.dgvView.Rows.Count)
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub OutEntryReissueFromHistory()
        Run(Sub()
            Dim o = Owner()
            Dim c = Customer(o)
            Dim g = Goods(o, 10)
            ' A completed (完了 = 1) outbound line of 4 stands in as an earlier entry to reissue.
            Dim old = Ins("出庫履歴DB", "顧客ID, 商品ID, 数量, 完了", Scalar("SELECT 顧客ID FROM 顧客マスタ WHERE 顧客CD = '" & c & "'") & ", " & g & ", 4, 1")
            Dim main = App.Main()
            ' Selecting that row in the main window before the button is clicked makes the new
            ' form start from it.
            main.HistoryTable = GetTable("出庫履歴 WHERE 出庫履歴ID = " & old)
            Handler(main, "btnWorkOutEntry_Click")
            Dim f = Application.OpenForms.OfType(Of frmWorkOutEntry).Last()
            f.txtCustomerCD.Text = c
            Dim id = CInt(f.dgvView.Rows(0).Cells("出庫履歴ID").Value)
            ' Reissuing makes a new line with its own key, not the completed one reopened.
            Assert.NotEqual(old, id)
            Assert.Equal(False, Scalar("SELECT 完了 FROM 出庫履歴DB WHERE 出庫履歴ID = " & id))
            Click(f, "btnOutEntry_Click")
            ' Posting completes the new line and opens an outbound transaction with the same
            ' quantity of 4.
            Assert.Equal(True, Scalar("SELECT 完了 FROM 出庫履歴DB WHERE 出庫履歴ID = " & id))
            Assert.Equal(4L, Scalar("SELECT 数量 FROM トランザクション WHERE 作業名 = '出庫' AND 商品ID = " & g))
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub TerminalReimportAnalysesLines()
        Run(Sub()
            Dim o = Owner()
            Dim w = Worker()
            Dim cd = "W8D" & NextNo() & "0"
            ' g2 and g3 share the code cd, so importing the second line needs the selection
            ' dialog; PickSecond chooses the second row, which is g3.
            Dim g1 = Goods(o, 0), g2 = Goods(o, 0, cd), g3 = Goods(o, 0, cd)
            ' 二つの商品にある商品CD は選択ダイアログで選ぶ
            Dim f = Reimport(w, {{"0001", GoodsCD(g1), 5}, {"1002", cd, 2}}, AddressOf PickSecond)
            Dim t = Rows(f.dgvView)
            ' Work code 0001 is read as 入庫; the worker code becomes its user key, and the shelf
            ' column is built as in OutEntryAddLine.
            Assert.Equal("入庫|" & UserID(w) & "|" & g1 & "|" & ShelfName(g1) & GoodsCD(g1).Substring(1, 5), String.Join("|", t.Rows(0)("作業名"), t.Rows(0)("作業者ID"), t.Rows(0)("商品ID"), t.Rows(0)("棚名")))
            Assert.Equal("出庫|" & g3, t.Rows(1)("作業名") & "|" & t.Rows(1)("商品ID"))
            ' Import alone leaves the copied rows uncompleted; only posting completes them.
            Assert.Equal(2L, Scalar("SELECT COUNT(*) FROM 端末履歴DB WHERE 完了 = 0 AND 端末履歴ID IN (" & t.Rows(0)("端末履歴ID") & "," & t.Rows(1)("端末履歴ID") & ")"))
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub TerminalEditLine()
        Run(Sub()
            Dim o = Owner()
            Dim w2 = Worker()
            Dim g1 = Goods(o, 0), g2 = Goods(o, 0)
            ' The line is imported under one fresh worker, then edited to w2, so the check shows
            ' that the worker field changed.
            Dim f = Reimport(Worker(), {{"0001", GoodsCD(g1), 5}})
            Dim id = f.dgvView.CurrentRow.Cells("端末履歴ID").Value
            ' Task 2 is written back as 作業CD "0002", and the grid shows it as 棚入れ.
            f.cbEditTaskCD.SelectedValue = 2
            Validate(f, "cbEditTask_Validating", f.cbEditTaskCD)
            f.cbEditUserCD.SelectedValue = UserID(w2)
            Validate(f, "cbEditUserCD_Validating", f.cbEditUserCD)
            f.cbEditGoodsCD.SelectedValue = g2
            Validate(f, "cbEditGoods_Validating", f.cbEditGoodsCD)
            f.txtEditCount.Text = "8"
            Validate(f, "txtEditCount_Validating", f.txtEditCount)
            Assert.Equal("0002|" & w2 & "|" & GoodsCD(g2) & "|8", Scalar("SELECT 作業CD || '|' || 作業者CD || '|' || 商品CD || '|' || 数量 FROM 端末履歴DB WHERE 端末履歴ID = " & id))
            Assert.Equal("棚入れ", f.dgvView.CurrentRow.Cells("作業名").Value)
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub TerminalAddLineByHand()
        Run(Sub()
            Dim w = Worker()
            ' The goods have no shelf link, so a line can be added by hand without any shelf.
            Dim g = Goods(Owner(), 0, shelf:=False)
            Dim f As New frmWorkTerminal(App.Main(), Nothing)
            f.Show()
            f.cbEditTaskCD.SelectedValue = 1
            f.cbEditUserCD.SelectedValue = UserID(w)
            f.cbEditGoodsCD.SelectedValue = g
            f.txtEditCount.Text = "6"
            Assert.Equal({"新規作成:登録しました。"}, Click(f, "btnNew_Click"))
            Assert.Equal(1, f.dgvView.Rows.Count)
            ' A line entered by hand is stored as uncompleted (完了 = 0), like imported lines.
            Assert.Equal("0001|" & w & "|6|0", Scalar("SELECT 作業CD || '|' || 作業者CD || '|' || 数量 || '|' || 完了 FROM 端末履歴DB WHERE 商品CD = '" & GoodsCD(g) & "'"))
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub TerminalDeleteOneAndAll()
        Run(Sub()
            Dim cd = GoodsCD(Goods(Owner(), 0))
            Dim f = Reimport(Worker(), {{"0001", cd, 1}, {"0002", cd, 1}, {"1002", cd, 1}})
            Click(f, "btnDelete_Click", Ok)
            Assert.Equal(2, f.dgvView.Rows.Count)
            Click(f, "btnAllDelete_Click", Ok)
            Assert.Equal(0, f.dgvView.Rows.Count)
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub TerminalPostInboundShelvingOutbound()
        Run(Sub()
            Dim g = Goods(Owner(), 10)
            InsertTransactionDB("W8" & NextNo(), g, 4, 3)
            Dim f = Reimport(Worker(), {{"0001", GoodsCD(g), 5}, {"0002", GoodsCD(g), 5}, {"1002", GoodsCD(g), 3}})
            ' The keys are captured before posting, because a successful post empties the grid.
            Dim ids = String.Join(",", Rows(f.dgvView).Rows.Cast(Of DataRow).Select(Function(r) r("端末履歴ID")))
            Assert.Equal({Posted}, Click(f, "btnEntry_Click"))
            Assert.Equal(0, f.dgvView.Rows.Count)
            ' Stock goes from 10 to 12, which matches the inbound 5 added and the outbound 3
            ' taken, with shelving leaving the count unchanged.
            Assert.Equal({12}, Stocks(g))
            Assert.Equal("入庫:5:1,棚入れ:5:1,出庫:3:1", Scalar("SELECT group_concat(作業名 || ':' || 数量 || ':' || 作業完了) FROM (SELECT * FROM トランザクション WHERE 商品ID = " & g & " ORDER BY 作業ID)"))
            ' All three terminal rows are marked complete, so the sum of 完了 is 3.
            Assert.Equal(3L, Scalar("SELECT SUM(完了) FROM 端末履歴DB WHERE 端末履歴ID IN (" & ids & ")"))
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub TerminalQuantityDiffersAsksWhichToKeep()
        Run(Sub()
            Dim g = Goods(Owner(), 10)
            Dim no = "W8" & NextNo()
            ' Two open transactions share the processing number no, so the scanned line conflicts
            ' with the quantity recorded there and the dialog asks which one to keep.
            InsertTransactionDB(no, g, 3, 4)
            InsertTransactionDB(no, g, 4, 4)
            Dim f = Reimport(Worker(), {{"1001", GoodsCD(g), 3}, {"1002", GoodsCD(g), 3}})
            ' 取り込んだ数量 3 を採る: 同じ処理No の未完了の処理も 3 になる
            Dim scanned As Action(Of Form) = Sub(d)
                DirectCast(d, dlgSelectCountWork).rbSelectCountWork2.Checked = True
                Handler(d, "btnOK_Click")
            End Sub
            Assert.Equal({"選択:", Posted}, Click(f, "btnEntry_Click", scanned))
            Assert.Equal("3,3", Scalar("SELECT group_concat(数量) FROM トランザクションDB WHERE 作業完了 = 1 AND 処理No = '" & no & "'"))
            ' Stock falls from 10 to 7, one outbound of the chosen 3.
            Assert.Equal({7}, Stocks(g))
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub TerminalEntryRules()
        Run(Sub()
            Dim g = Goods(Owner(), 10)
            ' 商品CD が未登録の行は 登録 で報告され、何も登録されない
            Dim f = Reimport(Worker(), {{"0001", GoodsCD(g), 5}, {"0002", "W8NONE00", 1}})
            Assert.Equal({"エラー:2 行目 - 商品CD W8NONE00 はデータベースに登録されていません。"}, Click(f, "btnEntry_Click"))
            ' With one bad line, nothing is posted, not even the valid first line.
            Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM トランザクションDB WHERE 商品ID = " & g))
            ' 未完了の処理がない行は残る
            f.dgvView.CurrentCell = f.dgvView.Rows(1).Cells("作業CD")
            ' Deleting the unregistered line leaves a single line, which is then changed to
            ' shelving, for which no open transaction exists.
            Click(f, "btnDelete_Click", Ok)
            f.dgvView.CurrentCell = f.dgvView.Rows(0).Cells("作業CD")
            f.cbEditTaskCD.SelectedValue = 2
            Validate(f, "cbEditTask_Validating", f.cbEditTaskCD)
            Dim seen = Click(f, "btnEntry_Click")
            Assert.Equal(2, seen.Count)
            Assert.StartsWith("エラー:商品名 W8商品", seen(0))
            Assert.StartsWith("登録未完了:", seen(1))
            ' The failed line is kept in the grid.
            Assert.Equal(1, f.dgvView.Rows.Count)
            ' 同じ商品・作業の未完了の処理が複数あれば選ぶ
            InsertTransactionDB("W8" & NextNo(), g, 2, 5)
            Dim second = InsertTransactionDB("W8" & NextNo(), g, 2, 5)
            ' Two matching open transactions bring up the selection dialog; PickSecond completes
            ' the second one.
            Assert.Equal(Posted, Click(f, "btnEntry_Click", AddressOf PickSecond).Last())
            Assert.Equal(True, Scalar("SELECT 作業完了 FROM トランザクションDB WHERE トランザクションID = " & second))
            ' Stock rises from 10 to 15 once the line of 5 is posted.
            Assert.Equal({15}, Stocks(g))
            f.Dispose()
        End Sub)
    End Sub

    ''' <summary>
    ''' Binding flags for the private instance members of the port class, reached by reflection.
    ''' </summary>
    Private Const Hidden = BindingFlags.Instance Or BindingFlags.NonPublic

    ''' <summary>読んだ chunk を端末受信のヘッダー受信に渡し、ブロック数を返す。seen はその間のメッセージ
    ''' (シリアル通信の DLL はここにないため、次の送受信はエラーのメッセージになる)</summary>
    Private Shared Function ReceiveHed(p As NL9728IOPort, chunk() As Byte, ByRef seen As List(Of String)) As Integer
        ' Loads the private read buffer and its length the way a read from the port would.
        p.GetType().GetField("comReadBuf", Hidden).SetValue(p, chunk)
        p.GetType().GetField("ComReadLen", Hidden).SetValue(p, CLng(chunk.Length))
        p.GetType().GetField("BlkIndex", Hidden).SetValue(p, 0) ' ReceiveMain と同じく
        ' ReceiveHed takes a ByRef argument; reflection writes the new value back into args, so
        ' args(0) holds the block count after the call.
        Dim args() As Object = {0}
        seen = Answering(Sub() p.GetType().GetMethod("ReceiveHed", Hidden).Invoke(p, args))
        Return CInt(args(0))
    End Function

    <Fact>
    Public Sub TerminalReceivesHeader()
        Run(Sub()
            Dim p As New NL9728IOPort
            Dim seen As List(Of String) = Nothing
            ' 順序番号の確認に外れた SOH のあとのヘッダーも読む (ブロック数 0x012C = 300)
            Assert.Equal(300, ReceiveHed(p, {1, 5, 5, 1, 0, &HFF, 0, 0, 0, 0, &H2C, 1, 0, &H2D}, seen))
            ' 同じインスタンスの二度目の受信で途中までのヘッダーは、ACK も NAK もせずに続きを読む
            ReceiveHed(p, {1, 0, &HFF, &H2C, 1}, seen)
            ' Single requires the second receive to raise exactly one message.
            Assert.Contains("予期しないエラー(受信)", seen.Single())
        End Sub)
    End Sub

    <Fact>
    Public Sub TerminalRecordAcrossBlocks()
        Dim p As New NL9728IOPort
        Dim dt As New DataTable
        ' dt is passed to GetDT before any block is parsed.
        p.GetType().GetMethod("GetDT", Hidden).Invoke(p, {dt})
        ' データ ブロックの本文は 8 バイト目から、最後の 1 バイトは本文の外
        For Each s In {"1,0001,2020/01/02", ",10:00:00,G0001,0001,5" & vbCr}
            ' Eight leading zero bytes fill the space before the body, and the trailing byte 3 is
            ' the extra byte outside the body.
            Dim block = New Byte(7) {}.Concat(System.Text.Encoding.ASCII.GetBytes(s)).Concat({CByte(3)}).ToArray()
            p.GetType().GetMethod("PuttoCel", Hidden).Invoke(p, {block, block.Length, dt})
        Next
        ' The two blocks must yield exactly one row, because the record only ends at the vbCr in
        ' the second block.
        Assert.Equal("1|0001|2020/01/02|10:00:00|G0001|0001|5", String.Join("|", dt.Rows.Cast(Of DataRow).Single().ItemArray))
    End Sub

    <Fact>
    Public Sub ConditionListsOpenTransactions()
        Run(Sub()
            Dim g = Goods(Owner(), 10)
            Dim no = "W8" & NextNo()
            Dim open = InsertTransactionDB(no, g, 3, 2)
            ' The second transaction under the same number is updated to completed, so the screen
            ' must list only the first one.
            UpdateTransactionDB(2, InsertTransactionDB(no, g, 4, 2), 1, True)
            Dim f As New frmWorkCondition(App.Main())
            f.Show()
            Dim shown = f.dgvView.Rows.Cast(Of DataGridViewRow).Where(Function(r) CStr(r.Cells("処理No").Value) = no).ToList()
            Assert.Equal(1, shown.Count)
            Assert.Equal(open, shown(0).Cells("トランザクションID").Value)
            f.Dispose()
        End Sub)
    End Sub

    ''' <summary>ケース ids(0) (在庫 2; ids(1) 6 個・ids(2) 2 個入り) と ids(3) (在庫 1; ids(1) 4 個入り) の荷主の画面</summary>
    Private Shared Function CaseScreen(ByRef ids() As Integer, Optional stock1 As Integer = 10) As frmWorkTakeCase
        Dim o = Owner()
        ids = {Goods(o, 2), Goods(o, stock1), Goods(o, 5), Goods(o, 1)}
        ' Each triple is (case index, contents index, quantity), so ids(0) holds six of ids(1) and
        ' two of ids(2), and ids(3) holds four of ids(1).
        For Each k In {New Integer() {0, 1, 6}, New Integer() {0, 2, 2}, New Integer() {3, 1, 4}}
            Ins("ケース管理DB", "商品ID, 対象商品ID, 数量", ids(k(0)) & ", " & ids(k(1)) & ", " & k(2))
        Next
        Dim f As New frmWorkTakeCase(App.Main())
        f.Show()
        ' Entering the owner code loads that owner's cases into the screen.
        f.txtOwnerCD.Text = CStr(Scalar("SELECT 荷主CD FROM 荷主マスタ WHERE 荷主ID = " & o))
        Return f
    End Function

    Private Shared Function CaseTransactions(kind As String, ids() As Integer) As Object
        Return Scalar("SELECT group_concat(数量) FROM トランザクション WHERE 作業完了 = 1 AND 作業名 = '" & kind & "' AND 商品ID IN (" & String.Join(",", ids) & ")")
    End Function

    <Fact>
    Public Sub TakeCaseListsCasesByOwnerAndSearch()
        Run(Sub()
            Dim ids() As Integer = Nothing
            Dim f = CaseScreen(ids)
            ' The owner has two cases, ids(0) is selected first, and dgvView2 lists its two kinds
            ' of contents.
            Assert.Equal(2, f.dgvView1.Rows.Count)
            Assert.Equal(ids(0), f.dgvView1.CurrentRow.Cells("商品ID").Value)
            Assert.Equal(2, f.dgvView2.Rows.Count)
            f.txtSearchGoodsName.Text = "存在しない"
            Assert.Equal(0, f.dgvView1.Rows.Count)
            ' The brackets and percent sign in the search text still match nothing.
            f.txtSearchGoodsName.Text = "存在しない[%"
            Assert.Equal(0, f.dgvView1.Rows.Count)
            Handler(f, "btnClear_Click")
            f.txtSearchGoodsCD.Text = GoodsCD(ids(3))
            ' Searching by the code of ids(3) leaves one case with one kind of contents.
            Assert.Equal(1, f.dgvView1.Rows.Count)
            Assert.Equal(1, f.dgvView2.Rows.Count)
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub TakeCaseBreak()
        Run(Sub()
            Dim ids() As Integer = Nothing
            Dim f = CaseScreen(ids)
            Assert.Equal("解体完了:ケースを解体し、在庫数を変更しました。", Click(f, "btnTakeCase_Click", Ok).Last())
            ' Breaking one ids(0) case takes its stock from 2 to 1 and adds 6 to ids(1) (10 to 16)
            ' and 2 to ids(2) (5 to 7).
            Assert.Equal({1, 16, 7, 1}, Stocks(ids))
            Assert.Equal("-1,6,2", CaseTransactions("ケース解体", ids))
            ' The three transactions of one break share a single processing number.
            Assert.Equal(1L, Scalar("SELECT COUNT(DISTINCT 処理No) FROM トランザクションDB WHERE 商品ID IN (" & String.Join(",", ids) & ")"))
            ' The grid shows the new case stock of 1 without being reopened.
            Assert.Equal(1, f.dgvView1.CurrentRow.Cells("在庫数").Value)
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub TakeCaseBuild()
        Run(Sub()
            Dim ids() As Integer = Nothing
            Dim f = CaseScreen(ids)
            Assert.Equal("解体完了:ケースを生成し、在庫数を変更しました。", Click(f, "btnMakeCase_Click", Ok).Last())
            ' Building one ids(0) case raises it from 2 to 3 and takes 6 from ids(1) (10 to 4) and
            ' 2 from ids(2) (5 to 3).
            Assert.Equal({3, 4, 3, 1}, Stocks(ids))
            Assert.Equal("1,-6,-2", CaseTransactions("ケース生成", ids))
            ' 二つのケースに入る中身は、選んだケースの数量で記録する
            f.dgvView1.CurrentCell = f.dgvView1.Rows(1).Cells("商品CD")
            Click(f, "btnMakeCase_Click", Ok)
            ' Building one ids(3) case takes 4 from ids(1), leaving 0, and raises ids(3) from 1 to
            ' 2.
            Assert.Equal({3, 0, 3, 2}, Stocks(ids))
            Assert.Equal("1,-6,-2,1,-4", CaseTransactions("ケース生成", ids))
            f.Dispose()
        End Sub)
    End Sub

    <Fact>
    Public Sub TakeCaseRules()
        Run(Sub()
            Dim ids() As Integer = Nothing
            Dim f = CaseScreen(ids, 5)
            ' 中身が一つでも足りなければ生成しない
            Dim seen = Click(f, "btnMakeCase_Click")
            Assert.Equal(1, seen.Count)
            ' With ids(1) at 5, the ids(0) build needs 6, so it is refused; the message names the
            ' first contents row.
            Assert.Equal("解体エラー:" & f.dgvView2.Rows(0).Cells("商品名").Value & " の在庫がありません。", seen(0))
            ' 二つのケースに入る中身は、選んだケースの数量で記録する
            f.dgvView1.CurrentCell = f.dgvView1.Rows(1).Cells("商品CD")
            Click(f, "btnTakeCase_Click", Ok)
            ' Breaking one ids(3) case adds 4 to ids(1), from 5 to 9, and leaves ids(3) at 0.
            Assert.Equal({2, 9, 5, 0}, Stocks(ids))
            Assert.Equal("-1,4", CaseTransactions("ケース解体", ids))
            ' 在庫のないケースは解体しない
            Assert.Equal(1, Click(f, "btnTakeCase_Click").Count)
            Assert.Equal({0}, Stocks(ids(3)))
            ' 解体・生成で変わった中身の在庫数は、別のケースの行にも入る
            f.dgvView1.CurrentCell = f.dgvView1.Rows(0).Cells("商品CD")
            Assert.Equal("解体完了:ケースを生成し、在庫数を変更しました。", Click(f, "btnMakeCase_Click", Ok).Last())
            ' The build now succeeds: ids(1) goes from 9 to 3 and ids(0) from 2 to 3.
            Assert.Equal({3, 3, 3, 0}, Stocks(ids))
            f.dgvView1.CurrentCell = f.dgvView1.Rows(1).Cells("商品CD")
            ' The ids(3) build needs 4 of ids(1), but only 3 remain, so the changed count has
            ' reached this row.
            Assert.EndsWith(" の在庫がありません。", Click(f, "btnMakeCase_Click").Single())
            f.Dispose()
        End Sub)
    End Sub
End Class
