Imports System.ComponentModel
Imports System.Reflection
Imports Mono.Data.Sqlite

''' <summary>管理DB の画面の仕事 (ケース管理、作業管理、棚管理、在庫管理)</summary>
Public Class ManegerTests
    ''' <summary>
    ''' This is the shared counter behind NextNo. It is never reset, so each call within a run gives
    ''' a new number.
    ''' </summary>
    Private Shared Serial As Integer = 0
    ''' <summary>
    ''' This closes every INSERT's VALUES list with the registration time and user ID 1. Each
    ''' statement using it must therefore end its column list with 登録日時, ユーザーID and leave its VALUES
    ''' parenthesis open.
    ''' </summary>
    Private Const At As String = "'2020-01-01 00:00:00', 1)"

    ' ---- 下準備: 荷主・商品・棚は SQL で作る。商品には商品情報の画面と同じく作業管理DB・在庫管理DB の行を付ける ----

    ''' <summary>SQL を実行し、挿入した行の ID を返す</summary>
    Private Shared Function Exec(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        ' Exec calls App.Main itself, so helpers can build data before a test opens any screen. It
        ' then reads Provider the same way AddUser does in the main tests.
        App.Main()
        Dim path As String = MainModule.Provider.Substring(MainModule.Provider.IndexOf("Data Source=") + 12).Replace("\", "/")
        Using cn As New SqliteConnection("Data Source=" & path)
            Using cm As New SqliteCommand(sql, cn)
                ' The values bind in order to the positional ? placeholders in sql.
                For Each v As Object In values
                    cm.Parameters.Add(New SqliteParameter With {.Value = v})
                Next
                cn.Open()
                cm.ExecuteNonQuery()
                ' last_insert_rowid is read on the same connection right after the statement.
                ' After an UPDATE or DELETE, whose result callers ignore, this fresh connection
                ' has made no insert, so it returns 0.
                cm.CommandText = "SELECT last_insert_rowid()"
                ' The ID query has no placeholders, so the bound values are cleared first.
                cm.Parameters.Clear()
                Return CInt(cm.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>テストごとに違う番号 (コードと名前を他のテストと分ける)</summary>
    Private Shared Function NextNo() As String
        ' The number is three digits with leading zeros; for example, the seventh call gives
        ' "007".
        Serial += 1
        Return Serial.ToString("000")
    End Function

    Private Shared Function NewOwner(ByVal cd As String) As Integer
        ' The shipper code doubles as the name suffix, so "71007" gets the name "荷主71007". The new
        ' 荷主ID is returned.
        Return Exec("INSERT INTO 荷主マスタ (荷主CD, 荷主名, 登録日時, ユーザーID) VALUES (?, ?, " & At, cd, "荷主" & cd)
    End Function

    ''' <summary>管理CD M+name、商品CD G+name、商品名 商品+name の商品</summary>
    Private Shared Function NewGoods(ByVal name As String, ByVal owner As Integer, Optional ByVal count As Integer = 0, Optional ByVal weight As Single = 1, Optional ByVal size As Single = 1) As Integer
        ' For the name "C007", this writes 管理CD "MC007", 商品CD "GC007" and 商品名 "商品C007", with
        ' weight and size per unit.
        Dim id As Integer = Exec("INSERT INTO 商品マスタ (管理CD, 商品CD, 商品名, 重量, 才数, 荷主ID, 登録日時, ユーザーID) VALUES (?, ?, ?, ?, ?, ?, " & At, _
                                 "M" & name, "G" & name, "商品" & name, weight, size, owner)
        ' The task and inventory rows are made by the application's own SQLModule, given the new
        ' ID as text.
        SQLModule.InsertManegerTaskDB(CStr(id))
        SQLModule.InsertManegerInventoryDB(CStr(id))
        ' The stock count can be set only after the inventory row from the call above exists.
        Exec("UPDATE 在庫管理DB SET 在庫数 = ? WHERE 商品ID = ?", count, id)
        Return id
    End Function

    ''' <summary>
    ''' Creates a shelf named "棚" plus cd and links each given goods ID to it with one 棚管理DB row.
    ''' With no goods, the shelf stays empty.
    ''' </summary>
    Private Shared Function NewShelf(ByVal cd As String, ByVal ParamArray goods() As Integer) As Integer
        Dim id As Integer = Exec("INSERT INTO 棚マスタ (棚CD, 棚名, 登録日時, ユーザーID) VALUES (?, ?, " & At, cd, "棚" & cd)
        For Each g As Integer In goods
            Exec("INSERT INTO 棚管理DB (棚ID, 商品ID, 登録日時, ユーザーID) VALUES (?, ?, " & At, id, g)
        Next
        Return id
    End Function

    Private Shared Function NewContent(ByVal box As Integer, ByVal goods As Integer, ByVal count As Integer) As Integer
        ' Adds one case-content row saying that goods box contains count pieces of goods, and
        ' returns its ケース管理ID.
        Return Exec("INSERT INTO ケース管理DB (商品ID, 対象商品ID, 数量, 登録日時, ユーザーID) VALUES (?, ?, ?, " & At, box, goods, count)
    End Function

    ''' <summary>マスタ履歴の行数 (field を指定すると 対象フィールド と 値 も比べる)</summary>
    Private Shared Function History(ByVal db As String, ByVal id As Integer, ByVal operation As String, Optional ByVal field As String = Nothing, Optional ByVal value As Object = Nothing) As Integer
        ' 対象ID is compared as quoted text. When field is given, value goes through
        ' Convert.ToString, so 9 matches "9" and True matches "True".
        Dim sql As String = "SELECT COUNT(*) FROM マスタ履歴 WHERE 対象DB = '" & db & "' AND 対象ID = '" & id & "' AND 作業名 = '" & operation & "'"
        If field IsNot Nothing Then sql &= " AND 対象フィールド = '" & field & "' AND 値 = '" & Convert.ToString(value) & "'"
        Return CInt(Scalar(sql))
    End Function

    ' ---- 画面の操作 ----

    ''' <summary>sender を指定してハンドラーを呼ぶ</summary>
    Private Shared Sub Raise(ByVal form As Form, ByVal name As String, ByVal sender As Object, ByVal e As EventArgs)
        ' Invokes the non-public handler by name with the given sender. This serves handlers that
        ' act on whichever control raised them, such as a Validating handler shared by a code
        ' combo and a name combo.
        form.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {sender, e})
    End Sub

    ''' <summary>column の値が value の行をクリックする</summary>
    Private Shared Sub SelectRow(ByVal dgv As DataGridView, ByVal column As String, ByVal value As Object)
        ' Cells and value are compared as strings, so an Integer ID matches whatever type the grid
        ' stores. First throws if no row matches.
        Dim row As DataGridViewRow = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) Convert.ToString(r.Cells(column).Value) = Convert.ToString(value))
        ' The current cell goes on the first visible column, because DataGridView refuses a
        ' current cell in a hidden column. This also makes the row current.
        dgv.CurrentCell = row.Cells(dgv.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
    End Sub

    Private Shared Function Values(ByVal dgv As DataGridView, ByVal column As String) As List(Of String)
        ' Returns one string per grid row, in display order, for comparing against expected ID or
        ' text lists.
        Return dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(column).Value)).ToList()
    End Function

    ' ==== ケース管理 ====

    Private Shared Function OpenCase(ByVal ownerCD As String, ByVal box As Integer) As frmManegerCase
        ' The form is shown before the shipper code is typed, so the code filters a loaded grid.
        ' The case goods row is then selected so that dgvView2 lists its contents.
        Dim f As New frmManegerCase(App.Main())
        f.Show()
        f.txtOwnerCD.Text = ownerCD
        SelectRow(f.dgvView1, "商品ID", box)
        Return f
    End Function

    <Fact>
    Public Sub CaseShipperChoiceShowsItsGoodsAndTheCaseContents()
        Run(Sub()
                ' Two numbers give two shippers. Each area of this file puts its own prefix before
                ' the number: 71 for cases, 72 for tasks, 73 for shelves and 74 for inventory.
                Dim no1 As String = NextNo(), no2 As String = NextNo()
                Dim owner1 As Integer = NewOwner("71" & no1), owner2 As Integer = NewOwner("71" & no2)
                Dim box As Integer = NewGoods("C" & no1, owner1), part As Integer = NewGoods("P" & no1, owner1)
                Dim other As Integer = NewGoods("O" & no2, owner2)
                NewContent(box, part, 6)
                Using f As frmManegerCase = OpenCase("71" & no1, box)
                    ' Typing the code selects the matching shipper in the name combo.
                    Assert.Equal(owner1, CInt(f.cbOwnerName.SelectedValue))
                    ' The upper grid lists all the shipper's goods, and the lower grid the
                    ' contents of the selected box.
                    Assert.Equal({CStr(box), CStr(part)}, Values(f.dgvView1, "商品ID"))
                    Assert.Equal({CStr(part)}, Values(f.dgvView2, "対象商品ID"))
                    Assert.Equal({"6"}, Values(f.dgvView2, "数量"))
                    ' A name search narrows the upper grid to the matching goods.
                    f.txtSearchGoodsName1.Text = "商品P" & no1
                    Assert.Equal({CStr(part)}, Values(f.dgvView1, "商品ID"))
                    Handler(f, "btnClear_Click")
                    ' Choosing a shipper by name writes its code back into the code box and
                    ' reloads the goods.
                    f.cbOwnerName.SelectedValue = owner2
                    Assert.Equal("71" & no2, f.txtOwnerCD.Text)
                    Assert.Equal({CStr(other)}, Values(f.dgvView1, "商品ID"))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CaseAddContentsWritesRowsAndHistory()
        Run(Sub()
                Dim no As String = NextNo()
                Dim owner As Integer = NewOwner("71" & no)
                Dim box As Integer = NewGoods("C" & no, owner), a As Integer = NewGoods("A" & no, owner), b As Integer = NewGoods("B" & no, owner)
                Using f As frmManegerCase = OpenCase("71" & no, box)
                    Dim seen As New List(Of String)
                    ' The third entry repeats goods a, which must be refused.
                    For Each content In {({a, 3}), ({b, 2}), ({a, 1})}
                        ' While btnNew reads 新規作成(&N), a click only opens input. It is therefore
                        ' clicked once before the fields are filled, and the click after filling
                        ' registers.
                        If f.btnNew.Text = "新規作成(&N)" Then Handler(f, "btnNew_Click")
                        f.cbEditGoodsCD.SelectedValue = content(0)
                        f.txtEditCount.Text = CStr(content(1))
                        seen.AddRange(Answering(Sub() Handler(f, "btnNew_Click")))
                    Next
                    ' 同じ商品は二度登録できない
                    Assert.Equal({"新規作成:登録しました。", "新規作成:登録しました。", "選択エラー:選択された商品は既に登録されています。"}, seen)
                    Assert.Equal({CStr(a), CStr(b)}, Values(f.dgvView2, "対象商品ID"))
                    ' Scalar returns SQLite integers as Long, hence 2L. Only two rows exist, so
                    ' the duplicate wrote nothing.
                    Assert.Equal(2L, Scalar("SELECT COUNT(*) FROM ケース管理DB WHERE 商品ID = " & box))
                    ' The row is found by box, content goods and count, and exactly one 追加 history
                    ' row must point at it.
                    Assert.Equal(1, History("ケース管理DB", CInt(Scalar("SELECT ケース管理ID FROM ケース管理DB WHERE 商品ID = " & box & " AND 対象商品ID = " & b & " AND 数量 = 2")), "追加"))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CaseChangeContentGoodsAndCountWritesHistory()
        Run(Sub()
                Dim no As String = NextNo()
                Dim owner As Integer = NewOwner("71" & no)
                Dim box As Integer = NewGoods("C" & no, owner), a As Integer = NewGoods("A" & no, owner), b As Integer = NewGoods("B" & no, owner)
                Dim id As Integer = NewContent(box, a, 6)
                Using f As frmManegerCase = OpenCase("71" & no, box)
                    ' Selecting the content row loads its goods into the edit combos.
                    SelectRow(f.dgvView2, "ケース管理ID", id)
                    Assert.Equal(a, CInt(f.cbEditGoodsName.SelectedValue))
                    f.txtEditCount.Text = "9"
                    ' Each edit is written when its Validating handler runs, so the handler is
                    ' raised with the edited control as sender. The count is changed first, then
                    ' the goods.
                    Raise(f, "txtEditCount_Validating", f.txtEditCount, New CancelEventArgs)
                    f.cbEditGoodsName.SelectedValue = b
                    Raise(f, "cbEditGoods_Validating", f.cbEditGoodsName, New CancelEventArgs)
                    ' Both columns are joined in SQL, for example "12 9", so the row is checked in
                    ' one compare.
                    Assert.Equal(b & " 9", Scalar("SELECT 対象商品ID || ' ' || 数量 FROM ケース管理DB WHERE ケース管理ID = " & id))
                    ' The lower grid is refreshed with the new goods' name and 管理CD.
                    Assert.Equal({"商品B" & no, "MB" & no}, {Values(f.dgvView2, "商品名").Single(), Values(f.dgvView2, "管理CD").Single()})
                    ' There is one 変更 history row per field, each holding the new value.
                    Assert.Equal({1, 1}, {History("ケース管理DB", id, "変更", "数量", 9), History("ケース管理DB", id, "変更", "対象商品ID", b)})
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CaseDeleteOneAndDeleteAllWriteHistory()
        Run(Sub()
                Dim no As String = NextNo()
                Dim owner As Integer = NewOwner("71" & no)
                Dim box As Integer = NewGoods("C" & no, owner)
                ' Adds three contents, one piece each of new goods A, B and D. The list holds
                ' their ケース管理ID values in that order.
                Dim ids As List(Of Integer) = {"A", "B", "D"}.Select(Function(p) NewContent(box, NewGoods(p & no, owner), 1)).ToList()
                Using f As frmManegerCase = OpenCase("71" & no, box)
                    SelectRow(f.dgvView2, "ケース管理ID", ids(0))
                    ' The two Ok answers cover the confirmation and the message after it. The
                    ' confirmation names the box and the content goods.
                    Dim seen = Answering(Sub() Handler(f, "btnDelete_Click"), Ok, Ok)
                    Assert.Equal("削除確認:商品C" & no & " に関連付けられた商品 商品A" & no & " を削除します。", seen(0))
                    ' Deleting all of the box's contents also takes a confirmation and a result
                    ' message.
                    Answering(Sub() Handler(f, "btnAllDelete_Click"), Ok, Ok)
                    ' Mono の DataGridView は最後の行を消しても Rows に 1 行残すので、表の行で確かめる
                    Assert.Equal(0, DirectCast(f.dgvView2.DataSource, DataTable).DefaultView.Count)
                    ' No content row is left for the box, and each of the three IDs has exactly
                    ' one 削除 history row.
                    Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM ケース管理DB WHERE 商品ID = " & box))
                    Assert.True(ids.All(Function(i) History("ケース管理DB", i, "削除") = 1))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CaseButtonsDoNothingForShipperWithoutCaseGoods()
        Run(Sub()
                Dim no1 As String = NextNo(), no2 As String = NextNo()
                Dim owner As Integer = NewOwner("71" & no1)
                NewOwner("71" & no2)
                Dim box As Integer = NewGoods("C" & no1, owner), b As Integer = NewGoods("B" & no1, owner)
                NewContent(box, NewGoods("A" & no1, owner), 1)
                Using f As frmManegerCase = OpenCase("71" & no1, box)
                    ' Switching to a shipper with no goods empties the upper grid, so no box is
                    ' current and btnNew shows its register caption.
                    f.txtOwnerCD.Text = "71" & no2
                    Assert.Null(f.dgvView1.CurrentRow)
                    Assert.Equal("登録(&E)", f.btnNew.Text)
                    f.cbEditGoodsCD.SelectedValue = b
                    f.txtEditCount.Text = "1"
                    ' With no box selected, none of the three buttons shows a message, and the one
                    ' existing content row stays.
                    For Each button As String In {"btnNew_Click", "btnDelete_Click", "btnAllDelete_Click"}
                        Assert.Empty(Answering(Sub() Handler(f, button)))
                    Next
                    Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM ケース管理DB WHERE 商品ID = " & box))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CaseSearchTakesQuotesBracketsAndWildcardsLiterally()
        Run(Sub()
                Dim no As String = NextNo()
                Dim owner As Integer = NewOwner("71" & no)
                ' The box name holds a quote, and the content name holds a quote, brackets and the
                ' wildcards % and *. A plain P goods is added as a near match.
                Dim box As Integer = NewGoods("C'" & no, owner), part As Integer = NewGoods("P'[%*]" & no, owner)
                NewContent(box, part, 1)
                NewContent(box, NewGoods("P" & no, owner), 1)
                Using f As frmManegerCase = OpenCase("71" & no, box)
                    ' Searching for "C'" must find the box and nothing else.
                    f.txtSearchGoodsName1.Text = "C'"
                    Assert.Equal({CStr(box)}, Values(f.dgvView1, "商品ID"))
                    ' Searching the content grid for "P'[%*" finds only the goods whose name
                    ' contains these characters as text, and not the plain P goods.
                    f.txtSearchGoodsName2.Text = "P'[%*"
                    Assert.Equal({CStr(part)}, Values(f.dgvView2, "対象商品ID"))
                End Using
            End Sub)
    End Sub

    ' ==== 作業管理 ====

    ''' <summary>倉庫作業 (作業CD 0xxx) を足す (ほかのテストの商品に付かないよう DropTask で消す)</summary>
    Private Shared Function NewTask(ByVal name As String) As Integer
        ' All test tasks share CD 0770. The number in the name keeps the checkbox captions
        ' distinct for TaskBox.
        Return Exec("INSERT INTO 作業マスタ (作業CD, 作業名, 登録日時, ユーザーID) VALUES ('0770', ?, " & At, name)
    End Function

    Private Shared Sub DropTask(ByVal id As Integer)
        ' Task rows that refer to the task are deleted first, then the master row.
        Exec("DELETE FROM 作業管理DB WHERE 作業ID = ?", id)
        Exec("DELETE FROM 作業マスタ WHERE 作業ID = ?", id)
    End Sub

    Private Shared Function OpenTask(ByVal ownerCD As String) As frmManegerTask
        Dim f As New frmManegerTask(App.Main())
        f.Show()
        f.txtOwnerCD.Text = ownerCD
        Return f
    End Function

    Private Shared Function TaskBox(ByVal f As frmManegerTask, ByVal name As String) As CheckBox
        ' Single throws when no checkbox, or more than one, has this caption.
        Return f.tpEdit.Controls.OfType(Of CheckBox).Single(Function(c) c.Text = name)
    End Function

    Private Shared Function HeaderClick(ByVal f As frmManegerTask, ByVal name As String) As DataGridViewCellMouseEventArgs
        Dim col As Integer = f.dgvView.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.HeaderText = name).Index
        ' Row index -1 makes the event a click on the header of the column whose header text is
        ' name.
        Return New DataGridViewCellMouseEventArgs(col, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Function

    ''' <summary>
    ''' These are the fixed tasks in the form Tasks returns: each name followed by its order number.
    ''' </summary>
    Private Const FourTasks As String = "入庫1 棚入れ2 ピッキング3 出庫4"

    ''' <summary>4 つの倉庫作業の間に棚入れの次の作業 name が入ったとき</summary>
    Private Shared Function FiveTasks(ByVal name As String) As String
        ' A task placed after shelving takes order 3 and moves picking and shipping to 4 and 5.
        Return "入庫1 棚入れ2 " & name & "3 ピッキング4 出庫5"
    End Function

    ''' <summary>商品の作業を順序の順に「作業名順序」で並べる</summary>
    Private Shared Function Tasks(ByVal goods As Integer) As String
        ' Joins name and order per row from 作業管理, sorted by order, for example "入庫1 棚入れ2 ピッキング3
        ' 出庫4".
        Return Convert.ToString(Scalar("SELECT group_concat(作業名 || 順序, ' ') FROM (SELECT 作業名, 順序 FROM 作業管理 WHERE 商品ID = " & goods & " ORDER BY 順序)"))
    End Function

    <Fact>
    Public Sub TaskGridIsCrosstabFilteredByShipperAndSearch()
        Run(Sub()
                Dim no1 As String = NextNo(), no2 As String = NextNo()
                Dim owner1 As Integer = NewOwner("72" & no1), owner2 As Integer = NewOwner("72" & no2)
                Dim g1 As Integer = NewGoods("T" & no1, owner1), g2 As Integer = NewGoods("U" & no1, owner1), g3 As Integer = NewGoods("V" & no2, owner2)
                Using f As frmManegerTask = OpenTask("72" & no1)
                    ' The first four columns named 作業 are the fixed warehouse tasks, each headed
                    ' by its task name.
                    Dim taskCols = f.dgvView.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Name = "作業").Take(4).ToList()
                    Assert.Equal({"入庫", "棚入れ", "ピッキング", "出庫"}, taskCols.Select(Function(c) c.HeaderText))
                    Assert.Equal({CStr(g1), CStr(g2)}, Values(f.dgvView, "商品ID"))
                    ' Each task cell of the first row holds that task's order number.
                    Assert.Equal({"1", "2", "3", "4"}, taskCols.Select(Function(c) Convert.ToString(f.dgvView.Rows(0).Cells(c.Index).Value)))
                    ' The edit tab's checkboxes follow the current row, whose goods has shipping.
                    Assert.True(TaskBox(f, "出庫").Checked)
                    f.txtSearchGoodsName.Text = "商品U"
                    Assert.Equal({CStr(g2)}, Values(f.dgvView, "商品ID"))
                    Handler(f, "btnClear_Click")
                    f.cbOwnerName.SelectedValue = owner2
                    Assert.Equal("72" & no2, f.txtOwnerCD.Text)
                    Assert.Equal({CStr(g3)}, Values(f.dgvView, "商品ID"))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub TaskTickAndClearForCurrentGoodsRenumbersWithHistory()
        Run(Sub()
                Dim no As String = NextNo()
                Dim g As Integer = NewGoods("T" & no, NewOwner("72" & no))
                Dim task As Integer = NewTask("検品" & no)
                ' The form is not opened in Using, because the Finally below must dispose it and
                ' drop the task even when an assert fails.
                Dim f As frmManegerTask = OpenTask("72" & no)
                Try
                    SelectRow(f.dgvView, "商品ID", g)
                    Dim chk As CheckBox = TaskBox(f, "検品" & no)
                    Assert.False(chk.Checked)
                    ' The checkbox is changed in code, so the click handler is raised by hand, and
                    ' it reads the new Checked value.
                    chk.Checked = True
                    Raise(f, "chkEdit_Click", chk, EventArgs.Empty)
                    ' Ticking the box adds the task for the current goods and renumbers the order.
                    Assert.Equal(FiveTasks("検品" & no), Tasks(g))
                    chk.Checked = False
                    Raise(f, "chkEdit_Click", chk, EventArgs.Empty)
                    ' Clearing the box removes the task and restores the four fixed tasks.
                    Assert.Equal(FourTasks, Tasks(g))
                    ' The history stores the tick state as text: one 変更 row for True and one for
                    ' False.
                    Assert.Equal({1, 1}, {History("作業管理DB", g, "変更", "検品" & no, "True"), History("作業管理DB", g, "変更", "検品" & no, "False")})
                Finally
                    f.Dispose()
                    DropTask(task)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub TaskHeaderClickSetsAndClearsTaskForListedGoods()
        Run(Sub()
                Dim no As String = NextNo()
                Dim owner As Integer = NewOwner("72" & no)
                Dim g1 As Integer = NewGoods("T" & no, owner), g2 As Integer = NewGoods("U" & no, owner)
                Dim task As Integer = NewTask("検品" & no)
                Dim f As frmManegerTask = OpenTask("72" & no)
                Try
                    ' A header click asks first and then reports. Both are answered with Ok, and
                    ' seen(1) is the report.
                    Dim seen = Answering(Sub() Handler(f, "dgvView_ColumnHeaderMouseClick", HeaderClick(f, "検品" & no)), Ok, Ok)
                    Assert.Equal("更新完了:表示されている全ての商品に 検品" & no & " を追加しました。", seen(1))
                    Assert.Equal({FiveTasks("検品" & no), FiveTasks("検品" & no)}, {Tasks(g1), Tasks(g2)})
                    ' Clicking the same header again removes the task from all listed goods.
                    seen = Answering(Sub() Handler(f, "dgvView_ColumnHeaderMouseClick", HeaderClick(f, "検品" & no)), Ok, Ok)
                    Assert.Equal("更新完了:表示されている全ての商品に 検品" & no & " を削除しました。", seen(1))
                    Assert.Equal(FourTasks, Tasks(g2))
                    Assert.Equal({1, 1}, {History("作業管理DB", g1, "変更", "検品" & no, "True"), History("作業管理DB", g1, "変更", "検品" & no, "False")})
                Finally
                    f.Dispose()
                    DropTask(task)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub TaskFixedWarehouseTasksCannotBeCleared()
        Run(Sub()
                Dim no As String = NextNo()
                Dim g As Integer = NewGoods("T" & no, NewOwner("72" & no))
                Using f As frmManegerTask = OpenTask("72" & no)
                    SelectRow(f.dgvView, "商品ID", g)
                    Dim chk As CheckBox = TaskBox(f, "出庫")
                    ' Unchecking the shipping box and raising the click shows an error and ticks
                    ' the box again.
                    chk.Checked = False
                    Assert.Equal({"エラー:出庫 のチェックをはずすことはできません。"}, Answering(Sub() Raise(f, "chkEdit_Click", chk, EventArgs.Empty)))
                    Assert.True(chk.Checked)
                    ' A header click on a fixed task asks nothing and changes nothing.
                    Assert.Empty(Answering(Sub() Handler(f, "dgvView_ColumnHeaderMouseClick", HeaderClick(f, "入庫"))))
                    Assert.Equal(FourTasks, Tasks(g))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub TaskSearchTakesBracketsAndWildcardsLiterally()
        Run(Sub()
                Dim no As String = NextNo()
                Dim owner As Integer = NewOwner("72" & no)
                ' A name with brackets and wildcards sits next to a goods whose name has only the
                ' digit and the number.
                Dim g As Integer = NewGoods("[5%*]" & no, owner)
                NewGoods("5" & no, owner)
                Using f As frmManegerTask = OpenTask("72" & no)
                    ' The search finds only the bracketed name, so the characters are not treated
                    ' as a pattern.
                    f.txtSearchGoodsName.Text = "[5%*"
                    Assert.Equal({CStr(g)}, Values(f.dgvView, "商品ID"))
                End Using
            End Sub)
    End Sub

    ' ==== 棚管理 ====

    <Fact>
    Public Sub ShelfListIncludesGoodsWithoutShelfAndSearches()
        Run(Sub()
                ' no takes a form like "S7007". The owner code drops the S7, giving "73007", and
                ' the goods codes start with "GS7007".
                Dim no As String = "S7" & NextNo()
                Dim owner As Integer = NewOwner("73" & no.Substring(2))
                Dim g1 As Integer = NewGoods(no & "H", owner), g2 As Integer = NewGoods(no & "J", owner)
                NewShelf(no, g1)
                Using f As New frmManegerShelf(App.Main())
                    f.Show()
                    f.txtSearchGoodsCD.Text = "G" & no
                    ' Goods without a shelf are listed too, with an empty shelf code.
                    Assert.Equal({CStr(g1), CStr(g2)}, Values(f.dgvView, "商品ID"))
                    Assert.Equal({no, ""}, Values(f.dgvView, "棚CD"))
                    ' The 管理CD search leaves only the unshelved goods J.
                    f.txtSearchManegerCD.Text = "M" & no & "J"
                    Assert.Equal({CStr(g2)}, Values(f.dgvView, "商品ID"))
                    Handler(f, "btnClear_Click")
                    ' The shelf code and shelf name filters together leave only the goods on that
                    ' shelf.
                    f.txtSearchShelfCD.Text = no
                    f.txtSearchShelfName.Text = "棚" & no
                    Assert.Equal({"商品" & no & "H"}, Values(f.dgvView, "商品名"))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ShelfAssignByCodeAndChangeByNameWithHistory()
        Run(Sub()
                Dim no As String = NextNo()
                Dim g As Integer = NewGoods("H" & no, NewOwner("73" & no))
                Dim s1 As Integer = NewShelf("Q7" & no), s2 As Integer = NewShelf("R7" & no)
                Using f As New frmManegerShelf(App.Main())
                    f.Show()
                    f.txtSearchGoodsName.Text = "商品H" & no
                    SelectRow(f.dgvView, "商品ID", g)
                    ' Picking a shelf by code and raising Validating with the code combo as sender
                    ' creates the assignment and one 追加 history row.
                    f.cbEditShelfCD.SelectedValue = s1
                    Raise(f, "cbEditShelf_Validating", f.cbEditShelfCD, New CancelEventArgs)
                    Dim id As Integer = CInt(Scalar("SELECT 棚管理ID FROM 棚管理DB WHERE 商品ID = " & g & " AND 棚ID = " & s1))
                    Assert.Equal(1, History("棚管理DB", id, "追加"))
                    ' Picking another shelf through the name combo changes the same 棚管理DB row. Its
                    ' ID stays, and a 変更 history row records the new 棚ID.
                    f.cbEditShelfName.SelectedValue = s2
                    Raise(f, "cbEditShelf_Validating", f.cbEditShelfName, New CancelEventArgs)
                    ' CLng is needed because Scalar returns SQLite integers as Long.
                    Assert.Equal(CLng(s2), Scalar("SELECT 棚ID FROM 棚管理DB WHERE 商品ID = " & g))
                    Assert.Equal(1, History("棚管理DB", id, "変更", "棚ID", s2))
                    Assert.Equal({"棚R7" & no}, Values(f.dgvView, "棚名"))
                End Using
            End Sub)
    End Sub

    ' ==== 在庫管理 ====

    Private Shared Function OpenInventory(ByVal ownerCD As String, ByVal goods As Integer) As frmManegerInventory
        ' The grid starts in shipper view, so txtTargetCD takes a shipper code. The goods row is
        ' then selected so the edit box shows its stock.
        Dim f As New frmManegerInventory(App.Main())
        f.Show()
        f.txtTargetCD.Text = ownerCD
        SelectRow(f.dgvView, "商品ID", goods)
        Return f
    End Function

    <Fact>
    Public Sub InventoryByShipperOrShelfWithTotalsAndSearch()
        Run(Sub()
                Dim no As String = NextNo()
                Dim owner As Integer = NewOwner("74" & no)
                ' Goods a has 4 in stock, with 2.5 and 0.5 per unit. Goods b has 3 in stock, with
                ' 1.5 and 1 per unit.
                Dim a As Integer = NewGoods("A" & no, owner, 4, 2.5, 0.5), b As Integer = NewGoods("B" & no, owner, 3, 1.5, 1)
                NewShelf("Q7" & no, a)
                Using f As frmManegerInventory = OpenInventory("74" & no, a)
                    Assert.Equal({CStr(a), CStr(b)}, Values(f.dgvView, "商品ID"))
                    ' The totals are stock times the unit value: for a, 4 × 2.5 = 10 and 4 × 0.5 =
                    ' 2; for b, 3 × 1 = 3. b's total weight of 3 × 1.5 = 4.5 is shown as "5".
                    Assert.Equal({"10", "5"}, Values(f.dgvView, "総重量"))
                    Assert.Equal({"2", "3"}, Values(f.dgvView, "総才数"))
                    ' The count box sums the stock of the listed goods: 4 + 3 = 7.
                    Assert.Equal("7", f.txtCountInfo.Text)
                    ' In shipper view, the shelf column is visible and the shipper column is
                    ' hidden.
                    Assert.Equal({True, False}, {f.dgvView.Columns("棚名").Visible, f.dgvView.Columns("荷主名").Visible})
                    f.txtSearchGoodsName.Text = "商品B"
                    Assert.Equal({CStr(b)}, Values(f.dgvView, "商品ID"))
                    Handler(f, "btnClear_Click")
                    ' Index 1 switches to shelf view, which relabels the target and shows the
                    ' shipper column.
                    f.cbViewSelect.SelectedIndex = 1
                    Assert.Equal("棚", f.lblTarget.Text)
                    Assert.True(f.dgvView.Columns("荷主名").Visible)
                    ' Only a is on shelf Q7, so the grid and the count box drop to a alone.
                    f.txtTargetCD.Text = "Q7" & no
                    Assert.Equal({CStr(a)}, Values(f.dgvView, "商品ID"))
                    Assert.Equal("4", f.txtCountInfo.Text)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub InventoryCorrectionWritesStockAndFinishedTransaction()
        Run(Sub()
                Dim no As String = NextNo()
                Dim g As Integer = NewGoods("A" & no, NewOwner("74" & no), 10)
                Using f As frmManegerInventory = OpenInventory("74" & no, g)
                    ' Selecting the row loaded its stock into the edit box.
                    Assert.Equal("10", f.txtEditCount.Text)
                    f.txtEditCount.Text = "7"
                    Dim e As New CancelEventArgs
                    ' Changing the stock asks once, and Ok lets the change through.
                    Assert.Equal({"在庫数:在庫数が変更されました。データベースを更新します。"}, Answering(Sub() Raise(f, "txtEditCount_Validating", f.txtEditCount, e), Ok))
                    Assert.Equal(7L, Scalar("SELECT 在庫数 FROM 在庫管理DB WHERE 商品ID = " & g))
                    Assert.Equal("7", f.txtCountInfo.Text)
                    ' The correction is recorded as a finished transaction of 7 - 10 = -3 pieces
                    ' by user 1, with a time set.
                    Dim workNo As String = Convert.ToString(Scalar("SELECT 処理No FROM トランザクション WHERE 商品ID = " & g & " AND 作業名 = '在庫修正' AND 数量 = -3 AND 作業完了 = 1 AND 作業者ID = 1 AND 作業日時 IS NOT NULL"))
                    ' The work number is W followed by five digits.
                    Assert.Matches("^W[0-9]{5}$", workNo)
                    ' Exactly one row in トランザクションDB carries that work number.
                    Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM トランザクションDB WHERE 処理No = '" & workNo & "'"))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub InventoryCorrectionCancelledOrInvalidLeavesStock()
        Run(Sub()
                Dim no As String = NextNo()
                Dim g As Integer = NewGoods("A" & no, NewOwner("74" & no), 10)
                Using f As frmManegerInventory = OpenInventory("74" & no, g)
                    f.txtEditCount.Text = "7"
                    Dim e As New CancelEventArgs
                    ' Answering Cancel to the question cancels validation and puts the old stock
                    ' back in the box.
                    Answering(Sub() Raise(f, "txtEditCount_Validating", f.txtEditCount, e), Cancel)
                    Assert.True(e.Cancel)
                    Assert.Equal("10", f.txtEditCount.Text)
                    f.txtEditCount.Text = "abc"
                    e = New CancelEventArgs
                    ' Non-numeric input is answered twice with Ok. The second message is the input
                    ' error, and validation stays cancelled.
                    Assert.Equal("入力エラー:在庫数は半角数字で入力してください。", Answering(Sub() Raise(f, "txtEditCount_Validating", f.txtEditCount, e), Ok, Ok)(1))
                    Assert.True(e.Cancel)
                    ' Neither attempt changed the stock or wrote a transaction.
                    Assert.Equal(10L, Scalar("SELECT 在庫数 FROM 在庫管理DB WHERE 商品ID = " & g))
                    Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM トランザクションDB WHERE 商品ID = " & g))
                End Using
            End Sub)
    End Sub
End Class
