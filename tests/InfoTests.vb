Imports System.ComponentModel

''' <summary>基本情報DBの 6 画面 (商品・棚・荷主・顧客・作業・ユーザー情報) の仕事</summary>
Public Class InfoTests

    ''' <summary>欄に text を入れて離れる (Validating)。出たメッセージと、止められたら "Cancel" を返す</summary>
    Private Shared Function Leave(f As Form, box As TextBox, text As String) As List(Of String)
        ' The text is set first, and then the box's Validating handler is raised by name (box.Name
        ' & "_Validating"). The same CancelEventArgs is passed, so its Cancel flag can be read
        ' afterwards.
        box.Text = text
        Dim e As New CancelEventArgs
        Dim seen As List(Of String) = Answering(Sub() Handler(f, box.Name & "_Validating", e))
        ' "Cancel" is appended after any messages, so callers compare one list such as
        ' {"入力エラー:...", "Cancel"}.
        If e.Cancel Then seen.Add("Cancel")
        Return seen
    End Function

    ''' <summary>新規作成モードにする (行が選ばれていれば 新規作成 ボタンを押す)</summary>
    Private Shared Sub NewMode(f As Form, btnNew As Button)
        ' btnNew shows 新規作成(&N) while a row is selected and 登録(&E) in new mode. One click switches
        ' to new mode, and the assert fails if the screen is in neither state.
        If btnNew.Text = "新規作成(&N)" Then Handler(f, "btnNew_Click")
        Assert.Equal("登録(&E)", btnNew.Text)
    End Sub

    ''' <summary>登録 ボタンを押し、出たメッセージを返す</summary>
    Private Shared Function Register(f As Form, ParamArray answers() As Action(Of Form)) As List(Of String)
        ' Register presses the same btnNew_Click that NewMode uses. In new mode that button
        ' registers the entered row.
        Return Answering(Sub() Handler(f, "btnNew_Click"), answers)
    End Function

    Private Shared Sub SelectRow(g As DataGridView, column As String, value As String)
        ' Selecting a row means setting CurrentCell. First throws when no row has the value, so
        ' the row must be inside the current filter.
        g.CurrentCell = g.Rows.Cast(Of DataGridViewRow).First(Function(r) Convert.ToString(r.Cells(column).Value) = value).Cells(column)
    End Sub

    ''' <summary>マスタ履歴DB の行 (作業名:対象フィールド=値 を古い順に)</summary>
    Private Shared Function History(db As String, id As Object) As String
        ' Each history row becomes 作業名:対象フィールド=値. The operation name comes from 作業マスタ through
        ' 操作ID, and NULL parts become empty. An add with no field gives "追加:=", and an edit gives
        ' "変更:荷主名=荷主テストA改". Rows are sorted by マスタ履歴ID in the subquery before group_concat joins
        ' them with commas.
        Return Convert.ToString(Scalar("SELECT group_concat(x, ',') FROM (SELECT t.作業名 || ':' || IFNULL(h.対象フィールド, '') || '=' || IFNULL(h.値, '') AS x " &
                                       "FROM マスタ履歴DB h JOIN 作業マスタ t ON t.作業ID = h.操作ID WHERE h.対象DB = '" & db & "' AND h.対象ID = " & Convert.ToString(id) & " ORDER BY h.マスタ履歴ID)"))
    End Function

    ''' <summary>1 行の列の値を | でつなぐ (NULL は空)</summary>
    Private Shared Function Fields(table As String, columns As String, where As String) As String
        ' For "荷主CD,荷主名" this builds SELECT IFNULL(荷主CD, '') || '|' || IFNULL(荷主名, ''), giving
        ' "86103|荷主テストA改". Because the list is split on commas, an item may be an expression such
        ' as date(登録日時) only if it has no comma inside.
        Return Convert.ToString(Scalar("SELECT " & String.Join(" || '|' || ", columns.Split(","c).Select(Function(c) "IFNULL(" & c & ", '')")) & " FROM " & table & " WHERE " & where))
    End Function

    Private Shared Function Owner(cd As String, name As String) As Integer
        ' The owner row is inserted directly with a fixed old 登録日時 and ユーザーID 1. Its generated ID
        ' is then read back by code.
        Scalar("INSERT INTO 荷主マスタ (荷主CD, 荷主名, 登録日時, ユーザーID) VALUES ('" & cd & "', '" & name & "', '2000-01-01 00:00:00', 1)")
        Return CInt(Scalar("SELECT 荷主ID FROM 荷主マスタ WHERE 荷主CD = '" & cd & "'"))
    End Function

    <Fact>
    Public Sub OwnerAddEditSearchAndHistory()
        Run(Sub()
                Using f As New frmInfoOwner(App.Main())
                    f.Show()
                    ' Before any search, the grid shows every row of 荷主情報.
                    Assert.Equal(Scalar("SELECT COUNT(*) FROM 荷主情報"), CLng(f.dgvView.Rows.Count))
                    Assert.False(f.dgvView.Columns("荷主ID").Visible OrElse f.dgvView.Columns("ユーザーID").Visible)
                    NewMode(f, f.btnNew)
                    f.txtEditOwnerCD.Text = "86101" : f.txtEditOwnerName.Text = "荷主テストA"
                    Assert.Equal({"新規作成:登録しました。"}, Register(f))
                    NewMode(f, f.btnNew)
                    f.txtEditOwnerCD.Text = "86102" : f.txtEditOwnerName.Text = "荷主テストB"
                    Register(f)
                    ' After registering, the edit boxes still show the row just added.
                    Assert.Equal("86102", f.txtEditOwnerCD.Text)
                    Dim id As Object = Scalar("SELECT 荷主ID FROM 荷主マスタ WHERE 荷主CD = '86101'")
                    ' Resetting 登録日時 and ユーザーID lets the check further down show that an edit
                    ' stamps both again, with today's date and user 1.
                    Scalar("UPDATE 荷主マスタ SET 登録日時 = '2000-01-01 00:00:00', ユーザーID = NULL WHERE 荷主ID = " & id.ToString())
                    SelectRow(f.dgvView, "荷主CD", "86101")
                    ' Leaving a changed box saves that one field at once, without any message. The
                    ' order of leaves sets the order of the 変更 history rows, name before code
                    ' here.
                    Assert.Empty(Leave(f, f.txtEditOwnerName, "荷主テストA改"))
                    Assert.Empty(Leave(f, f.txtEditOwnerCD, "86103"))
                    Assert.Equal("86103|荷主テストA改|" & Today.ToString("yyyy-MM-dd") & "|1", Fields("荷主マスタ", "荷主CD,荷主名,date(登録日時),ユーザーID", "荷主ID = " & id.ToString()))
                    Assert.Equal("追加:=,変更:荷主名=荷主テストA改,変更:荷主CD=86103", History("荷主マスタ", id))
                    ' Typing in the search box refilters at once. "8610" keeps 86102 and the
                    ' renamed 86103.
                    f.txtSearchOwnerCD.Text = "8610"
                    Assert.Equal(2, f.dgvView.Rows.Count)
                    ' The two search boxes combine, leaving only the 改 row.
                    f.txtSearchOwnerName.Text = "改"
                    Assert.Equal(1, f.dgvView.Rows.Count)
                    Handler(f, "btnClear_Click")
                    ' At least two rows are expected because rows from other tests may also be
                    ' listed.
                    Assert.True(f.dgvView.Rows.Count >= 2)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ShelfAddEditSearchAndHistory()
        Run(Sub()
                Using f As New frmInfoShelf(App.Main())
                    f.Show()
                    NewMode(f, f.btnNew)
                    f.txtEditShelfCD.Text = "T6A01" : f.txtEditShelfName.Text = "棚テストA"
                    Assert.Equal({"新規作成:登録しました。"}, Register(f))
                    NewMode(f, f.btnNew)
                    f.txtEditShelfCD.Text = "T6A02" : f.txtEditShelfName.Text = "棚テストB"
                    Register(f)
                    Dim id As Object = Scalar("SELECT 棚ID FROM 棚マスタ WHERE 棚CD = 'T6A01'")
                    SelectRow(f.dgvView, "棚CD", "T6A01")
                    ' The code is changed before the name here, so the history below lists 棚CD
                    ' first.
                    Assert.Empty(Leave(f, f.txtEditShelfCD, "T6A03"))
                    Assert.Empty(Leave(f, f.txtEditShelfName, "棚テストA改"))
                    Assert.Equal("T6A03|棚テストA改|1", Fields("棚マスタ", "棚CD,棚名,ユーザーID", "棚ID = " & id.ToString()))
                    Assert.Equal("追加:=,変更:棚CD=T6A03,変更:棚名=棚テストA改", History("棚マスタ", id))
                    f.txtSearchShelfCD.Text = "T6A0"
                    Assert.Equal(2, f.dgvView.Rows.Count)
                    f.txtSearchShelfName.Text = "改"
                    Assert.Equal(1, f.dgvView.Rows.Count)
                End Using
            End Sub)
    End Sub

    ''' <summary>検索欄の % [ * は文字として探す (荷主・棚・商品)</summary>
    <Fact>
    Public Sub SearchBoxesTakeWildcardCharactersAsText()
        Run(Sub()
                Dim main As frmMain = App.Main()
                ' Every name contains %, [ and *, which are pattern characters in SQL LIKE and
                ' GLOB. Searches must treat them as plain text.
                Dim id As Integer = Owner("86801", "荷主1%[*]")
                Scalar("INSERT INTO 棚マスタ (棚CD, 棚名) VALUES ('T6D01', '棚1%[*]')")
                Scalar("INSERT INTO 商品マスタ (管理CD, 商品CD, 商品名, 荷主ID) VALUES ('M6D', 'GT6D', '商品1%[*]', " & id & ")")
                Using o As New frmInfoOwner(main), s As New frmInfoShelf(main), g As New frmInfoGoods(main)
                    o.Show() : s.Show() : g.Show()
                    ' The goods screen is first filtered to the owner that holds the test goods.
                    g.txtOwnerCD.Text = "86801"
                    ' Each tuple holds a search box, its grid, and the expected row count. Name
                    ' boxes expect 1 and code boxes expect 0, both for "1%[*]" and for "[": only
                    ' the names contain those characters.
                    For Each t In {Tuple.Create(o.txtSearchOwnerCD, o.dgvView, 0), Tuple.Create(o.txtSearchOwnerName, o.dgvView, 1),
                                   Tuple.Create(s.txtSearchShelfCD, s.dgvView, 0), Tuple.Create(s.txtSearchShelfName, s.dgvView, 1),
                                   Tuple.Create(g.txtSearchManegerCD, g.dgvView, 0), Tuple.Create(g.txtSearchGoodsCD, g.dgvView, 0),
                                   Tuple.Create(g.txtSearchGoodsName, g.dgvView, 1)}
                        For Each text As String In {"1%[*]", "["}
                            t.Item1.Text = text
                            Assert.Equal(t.Item3, t.Item2.Rows.Count)
                        Next
                        ' The box is emptied before the next tuple, so filters do not pile up
                        ' across boxes.
                        t.Item1.Text = ""
                    Next
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub GoodsAddWithAutoCodeTasksAndInventoryThenEditEachField()
        Run(Sub()
                Dim main As frmMain = App.Main()
                Dim ownerA As Integer = Owner("86201", "商品テスト荷主A")
                Owner("86202", "商品テスト荷主B")
                Using f As New frmInfoGoods(main)
                    f.Show()
                    ' Typing the owner code selects that owner in the combo box. A new owner has
                    ' no goods yet.
                    f.txtOwnerCD.Text = "86201"
                    Assert.Equal(ownerA, f.cbOwnerName.SelectedValue)
                    Assert.Equal(0, f.dgvView.Rows.Count)
                    NewMode(f, f.btnNew)
                    ' The expected code is G plus AutoGoodsCD padded to five digits, for example
                    ' 42 gives G00042. It is read before registering.
                    Dim auto As String = "G" & Settings.Instance.AutoGoodsCD.ToString("00000")
                    f.txtEditManegerCD.Text = "M6A" : f.txtEditGoodsName.Text = "商品テストA" : f.txtEditWeight.Text = "1.5" : f.txtEditVolume.Text = "2"
                    ' With 商品CD empty, an auto-numbering notice comes first and is answered with
                    ' Ok. Its text has a space before the code.
                    Assert.Equal({"自動採番:商品CDが未入力のため、商品CDを自動採番し、 " & auto & " と設定します。", "新規作成:登録しました。"}, Register(f, Ok))
                    Dim id As Object = Scalar("SELECT 商品ID FROM 商品マスタ WHERE 商品名 = '商品テストA'")
                    ' A volume typed as "2" reads back as 2.0, so it is stored as a real number.
                    Assert.Equal("M6A|" & auto & "|1.5|2.0|" & ownerA & "|1", Fields("商品マスタ", "管理CD,商品CD,重量,才数,荷主ID,ユーザーID", "商品ID = " & id.ToString()))
                    ' The new goods gets one 作業管理DB row for each task whose 作業CD starts with 0 or
                    ' 1.
                    Assert.Equal(Scalar("SELECT COUNT(*) FROM 作業マスタ WHERE 作業CD GLOB '[01]*'"), Scalar("SELECT COUNT(*) FROM 作業管理DB WHERE 商品ID = " & id.ToString()))
                    Assert.Equal(0L, Scalar("SELECT 在庫数 FROM 在庫管理DB WHERE 商品ID = " & id.ToString()))
                    ' Both history rows are keyed by the goods ID, not by the ID of the 作業管理DB or
                    ' 在庫管理DB row.
                    Assert.Equal("追加:=", History("作業管理DB", id))
                    Assert.Equal("追加:=", History("在庫管理DB", id))
                    NewMode(f, f.btnNew)
                    f.txtEditManegerCD.Text = "M6B" : f.txtEditGoodsCD.Text = "GT6B" : f.txtEditGoodsName.Text = "商品テストB"
                    Assert.Equal({"新規作成:登録しました。"}, Register(f))
                    Assert.Equal(2, f.dgvView.Rows.Count)
                    SelectRow(f.dgvView, "商品名", "商品テストA")
                    Assert.Empty(Leave(f, f.txtEditManegerCD, "M6C"))
                    ' Clearing 商品CD while editing shows no auto-numbering notice. The code simply
                    ' becomes empty.
                    Assert.Empty(Leave(f, f.txtEditGoodsCD, ""))
                    Assert.Empty(Leave(f, f.txtEditGoodsName, "商品テストA改"))
                    Assert.Empty(Leave(f, f.txtEditWeight, ""))
                    Assert.Empty(Leave(f, f.txtEditVolume, "3.25"))
                    Assert.Equal("M6C||商品テストA改||3.25", Fields("商品マスタ", "管理CD,商品CD,商品名,重量,才数", "商品ID = " & id.ToString()))
                    ' A cleared field logs a 変更 row whose value is empty.
                    Assert.Equal("追加:=,変更:管理CD=M6C,変更:商品CD=,変更:商品名=商品テストA改,変更:重量=,変更:才数=3.25", History("商品マスタ", id))
                    f.txtSearchGoodsName.Text = "改"
                    Assert.Equal(1, f.dgvView.Rows.Count)
                    f.txtSearchGoodsName.Text = ""
                    ' The two code boxes combine. M6 matches M6B and M6C, but GT6 matches only
                    ' GT6B because goods A's code was cleared, so one row remains.
                    f.txtSearchManegerCD.Text = "M6"
                    f.txtSearchGoodsCD.Text = "GT6"
                    Assert.Equal(1, f.dgvView.Rows.Count)
                    Handler(f, "btnClear_Click")
                    ' Clear empties the search boxes but keeps the owner filter, so both goods of
                    ' owner A return.
                    Assert.Equal(2, f.dgvView.Rows.Count)
                    ' Choosing owner B by name fills in the owner code box. Owner B has no goods.
                    f.cbOwnerName.SelectedIndex = f.cbOwnerName.FindStringExact("商品テスト荷主B")
                    Assert.Equal("86202", f.txtOwnerCD.Text)
                    Assert.Equal(0, f.dgvView.Rows.Count)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CustomerAddEditClearOptionalFieldsAndFilter()
        Run(Sub()
                Dim main As frmMain = App.Main()
                Dim ownerA As Integer = Owner("86401", "顧客テスト荷主A")
                Owner("86402", "顧客テスト荷主B")
                Using f As New frmInfoCustomer(main)
                    f.Show()
                    f.txtOwnerCD.Text = "86401"
                    Assert.Equal(0, f.dgvView.Rows.Count)
                    NewMode(f, f.btnNew)
                    f.txtEditCustomerCD.Text = "86411" : f.txtEditCustomerName.Text = "顧客テストA"
                    f.txtEditAddress1.Text = "東京都" : f.txtEditAddress2.Text = "千代田区" : f.txtEditAddress3.Text = "1-1"
                    f.txtEditTEL.Text = "03-0000-0000" : f.txtEditFAX.Text = "03-0000-0001"
                    Assert.Equal({"新規作成:登録しました。"}, Register(f))
                    NewMode(f, f.btnNew)
                    f.txtEditCustomerCD.Text = "86412" : f.txtEditCustomerName.Text = "顧客テストB"
                    Register(f)
                    Dim id As Object = Scalar("SELECT 顧客ID FROM 顧客マスタ WHERE 顧客CD = '86411'")
                    ' The optional fields are saved as typed, and 荷主ID comes from the owner
                    ' selected on the screen.
                    Assert.Equal("東京都|千代田区|1-1|03-0000-0000|03-0000-0001|" & ownerA, Fields("顧客マスタ", "住所1,住所2,住所3,TEL,FAX,荷主ID", "顧客ID = " & id.ToString()))
                    SelectRow(f.dgvView, "顧客CD", "86411")
                    Assert.Empty(Leave(f, f.txtEditCustomerCD, "86413"))
                    Assert.Empty(Leave(f, f.txtEditCustomerName, "顧客テストA改"))
                    ' Each optional box is cleared and left in turn. Each clear saves on its own
                    ' and logs its own 変更 row.
                    For Each box As TextBox In {f.txtEditAddress1, f.txtEditAddress2, f.txtEditAddress3, f.txtEditTEL, f.txtEditFAX}
                        Assert.Empty(Leave(f, box, ""))
                    Next
                    Assert.Equal("86413|顧客テストA改|||||", Fields("顧客マスタ", "顧客CD,顧客名,住所1,住所2,住所3,TEL,FAX", "顧客ID = " & id.ToString()))
                    Assert.Equal("追加:=,変更:顧客CD=86413,変更:顧客名=顧客テストA改,変更:住所1=,変更:住所2=,変更:住所3=,変更:TEL=,変更:FAX=", History("顧客マスタ", id))
                    Assert.Equal(2, f.dgvView.Rows.Count)
                    f.txtSearchCustomerName.Text = "改"
                    Assert.Equal(1, f.dgvView.Rows.Count)
                    ' After Clear, "8641" matches 86412 and 86413.
                    Handler(f, "btnClear_Click")
                    f.txtSearchCustomerCD.Text = "8641"
                    Assert.Equal(2, f.dgvView.Rows.Count)
                    ' Changing the owner code switches the list to owner B, who has no customers.
                    f.txtOwnerCD.Text = "86402"
                    Assert.Equal(0, f.dgvView.Rows.Count)
                End Using
            End Sub)
    End Sub

    ''' <summary>検索で絞った行を、絞り込みから外れる値に直しても、その行に保存される</summary>
    <Fact>
    Public Sub EditThatLeavesTheSearchIsSavedToItsRow()
        Run(Sub()
                Dim main As frmMain = App.Main()
                Scalar("INSERT INTO 作業マスタ (作業CD, 作業名, ユーザーID) VALUES ('0981', '作業テストF', 1)")
                Try
                    Using f As New frmInfoTask(main)
                        f.Show()
                        ' Once the code changes to 0982, the row no longer matches this search.
                        ' The save must still reach the row that was selected.
                        f.txtSearchTaskCD.Text = "0981"
                        SelectRow(f.dgvView, "作業CD", "0981")
                        Assert.Empty(Leave(f, f.txtEditTaskCD, "0982"))
                        Assert.Equal("作業テストF", Scalar("SELECT 作業名 FROM 作業マスタ WHERE 作業CD = '0982'"))
                    End Using
                Finally
                    ' The test task is deleted even if an assert fails, so goods added by later
                    ' tests do not get it.
                    Scalar("DELETE FROM 作業マスタ WHERE 作業名 LIKE '作業テスト%'")
                End Try
                Dim id As Integer = Owner("86811", "荷主テストF")
                Scalar("INSERT INTO 棚マスタ (棚CD, 棚名) VALUES ('T6F01', '棚テストF')")
                Scalar("INSERT INTO 顧客マスタ (顧客CD, 顧客名, 荷主ID) VALUES ('86812', '顧客テストF', " & id & ")")
                Scalar("INSERT INTO 商品マスタ (商品CD, 商品名, 荷主ID) VALUES ('GT6F', '商品テストF', " & id & ")")
                Using o As New frmInfoOwner(main), s As New frmInfoShelf(main), c As New frmInfoCustomer(main), g As New frmInfoGoods(main)
                    o.Show() : s.Show() : c.Show() : g.Show()
                    c.txtOwnerCD.Text = "86811" : g.txtOwnerCD.Text = "86811"
                    ' Every search filters on テストF. Renaming to テストG moves each row out of its
                    ' filter at the moment it is saved.
                    o.txtSearchOwnerName.Text = "テストF" : s.txtSearchShelfName.Text = "テストF"
                    c.txtSearchCustomerName.Text = "テストF" : g.txtSearchGoodsName.Text = "テストF"
                    Assert.Empty(Leave(o, o.txtEditOwnerName, "荷主テストG"))
                    Assert.Empty(Leave(s, s.txtEditShelfName, "棚テストG"))
                    Assert.Empty(Leave(c, c.txtEditCustomerName, "顧客テストG"))
                    Assert.Empty(Leave(g, g.txtEditGoodsName, "商品テストG"))
                    ' One query reads the code of each renamed row. All four must be the seeded
                    ' codes, which shows each rename reached the row it started from.
                    Assert.Equal("86811|T6F01|86812|GT6F", Convert.ToString(Scalar("SELECT (SELECT 荷主CD FROM 荷主マスタ WHERE 荷主名 = '荷主テストG') || '|' || (SELECT 棚CD FROM 棚マスタ WHERE 棚名 = '棚テストG') || '|' || " &
                                                               "(SELECT 顧客CD FROM 顧客マスタ WHERE 顧客名 = '顧客テストG') || '|' || (SELECT 商品CD FROM 商品マスタ WHERE 商品名 = '商品テストG')")))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub TaskAddPerCategoryEditAndBaseRowsLocked()
        Run(Sub()
                Try
                    Using f As New frmInfoTask(App.Main())
                        f.Show()
                        ' The category combo starts on 入庫作業, and that list shows only codes
                        ' starting with 0.
                        Assert.Equal("入庫作業", f.cbCategory.Text)
                        Assert.True(f.dgvView.Rows.Cast(Of DataGridViewRow).All(Function(r) CStr(r.Cells("作業CD").Value).StartsWith("0")))
                        SelectRow(f.dgvView, "作業CD", "0001")
                        ' The base task 0001 is locked: its code box is disabled.
                        Assert.False(f.txtEditTaskCD.Enabled)
                        NewMode(f, f.btnNew)
                        f.txtEditTaskCD.Text = "0961" : f.txtEditTaskName.Text = "作業テストA"
                        Assert.Equal({"新規作成:登録しました。"}, Register(f))
                        ' Index 1 is the category whose codes start with 1.
                        f.cbCategory.SelectedIndex = 1
                        Assert.True(f.dgvView.Rows.Cast(Of DataGridViewRow).All(Function(r) CStr(r.Cells("作業CD").Value).StartsWith("1")))
                        NewMode(f, f.btnNew)
                        f.txtEditTaskCD.Text = "1961" : f.txtEditTaskName.Text = "作業テストB"
                        Register(f)
                        Dim id As Object = Scalar("SELECT 作業ID FROM 作業マスタ WHERE 作業CD = '1961'")
                        ' The task just registered is editable, unlike base row 0001.
                        Assert.True(f.txtEditTaskName.Enabled)
                        Assert.Empty(Leave(f, f.txtEditTaskName, "作業テストB改"))
                        Assert.Empty(Leave(f, f.txtEditTaskCD, "1962"))
                        Assert.Equal("1962|作業テストB改|1", Fields("作業マスタ", "作業CD,作業名,ユーザーID", "作業ID = " & id.ToString()))
                        Assert.Equal("追加:=,変更:作業名=作業テストB改,変更:作業CD=1962", History("作業マスタ", id))
                        f.txtSearchTaskName.Text = "作業テスト"
                        ' The name search finds only B in this category. Adding code 0961, which
                        ' belongs to category 0, leaves nothing.
                        Assert.Equal(1, f.dgvView.Rows.Count)
                        f.txtSearchTaskCD.Text = "0961"
                        Assert.Equal(0, f.dgvView.Rows.Count)
                    End Using
                Finally
                    ' 入出庫の作業はすべての新しい商品に付くので、他のテストのために消しておく
                    Scalar("DELETE FROM 作業マスタ WHERE 作業名 LIKE '作業テスト%'")
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub UserAddEditAndAdministratorLocked()
        Run(Sub()
                Using f As New frmInfoUser(App.Main())
                    f.Show()
                    ' User ID 1 is locked: its code, name and password boxes are all disabled.
                    SelectRow(f.dgvView, "ユーザーID", "1")
                    Assert.False(f.txtEditUserCD.Enabled OrElse f.txtEditUserName.Enabled OrElse f.txtEditPassword.Enabled)
                    NewMode(f, f.btnNew)
                    Assert.True(f.txtEditUserCD.Enabled)
                    f.txtEditUserCD.Text = "86501" : f.txtEditUserName.Text = "ユーザーテストA" : f.txtEditPassword.Text = "pass1"
                    Assert.Equal({"新規作成:登録しました。"}, Register(f))
                    NewMode(f, f.btnNew)
                    f.txtEditUserCD.Text = "86502" : f.txtEditUserName.Text = "ユーザーテストB" : f.txtEditPassword.Text = "pass2"
                    Register(f)
                    Dim id As Object = Scalar("SELECT ユーザーID FROM ユーザーマスタ WHERE ユーザーCD = '86501'")
                    SelectRow(f.dgvView, "ユーザーCD", "86501")
                    Assert.True(f.txtEditPassword.Enabled)
                    Assert.Empty(Leave(f, f.txtEditUserCD, "86503"))
                    Assert.Empty(Leave(f, f.txtEditUserName, "ユーザーテストA改"))
                    Assert.Empty(Leave(f, f.txtEditPassword, "pass3"))
                    Assert.Equal("86503|ユーザーテストA改|pass3", Fields("ユーザーマスタ", "ユーザーCD,ユーザー名,パスワード", "ユーザーID = " & id.ToString()))
                    ' 履歴にパスワードの値は残さない
                    Assert.Equal("追加:=,変更:ユーザーCD=86503,変更:ユーザー名=ユーザーテストA改,変更:パスワード=", History("ユーザーマスタ", id))
                    f.txtSearchUserCD.Text = "8650"
                    Assert.Equal(2, f.dgvView.Rows.Count)
                    f.txtSearchUserName.Text = "A改"
                    Assert.Equal(1, f.dgvView.Rows.Count)
                    ' 絞り込みから外れる変更も、その行に書く
                    Assert.Empty(Leave(f, f.txtEditUserName, "ユーザーテストC"))
                    Assert.Equal("86503|ユーザーテストC", Fields("ユーザーマスタ", "ユーザーCD,ユーザー名", "ユーザーID = " & id.ToString()))
                End Using
            End Sub)
    End Sub

    ''' <summary>必須・桁数・数字・重複のチェックが、そのメッセージで登録を断り、DB に書かない</summary>
    <Fact>
    Public Sub CodeChecksRefuseWithTheirMessages()
        Run(Sub()
                Dim main As frmMain = App.Main()
                Using o As New frmInfoOwner(main)
                    o.Show()
                    NewMode(o, o.btnNew)
                    o.txtEditOwnerCD.Text = "86601" : o.txtEditOwnerName.Text = "チェック荷主"
                    Register(o)
                    NewMode(o, o.btnNew)
                    ' Each tuple pairs a code with the message that refuses it: empty, too short,
                    ' not all digits, already registered. Each refusal shows only that one
                    ' message.
                    For Each t In {Tuple.Create("", "荷主CDは必須入力項目です。"), Tuple.Create("8660", "荷主CDは5桁の半角数字で入力してください。"),
                                   Tuple.Create("8660a", "荷主CDは5桁の半角数字で入力してください。"), Tuple.Create("86601", "入力された荷主CDは既に登録されています。")}
                        o.txtEditOwnerCD.Text = t.Item1 : o.txtEditOwnerName.Text = "チェック荷主2"
                        Assert.Equal({"入力エラー:" & t.Item2}, Register(o))
                    Next
                    ' The name checks follow the same pattern: required first, then duplicate. The
                    ' code 86602 is never written.
                    o.txtEditOwnerCD.Text = "86602" : o.txtEditOwnerName.Text = ""
                    Assert.Equal({"入力エラー:荷主名は必須入力項目です。"}, Register(o))
                    o.txtEditOwnerName.Text = "チェック荷主"
                    Assert.Equal({"入力エラー:入力された荷主名は既に登録されています。"}, Register(o))
                    Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM 荷主マスタ WHERE 荷主CD = '86602'"))
                    SelectRow(o.dgvView, "荷主CD", "86601")
                    ' On an existing row, a bad code cancels Validating, so the box keeps focus.
                    ' The database still holds 86601.
                    Assert.Equal({"入力エラー:荷主CDは5桁の半角数字で入力してください。", "Cancel"}, Leave(o, o.txtEditOwnerCD, "123"))
                    Assert.Equal("86601", Scalar("SELECT 荷主CD FROM 荷主マスタ WHERE 荷主名 = 'チェック荷主'"))
                End Using
                Using t2 As New frmInfoTask(main)
                    t2.Show()
                    NewMode(t2, t2.btnNew)
                    t2.txtEditTaskCD.Text = "1001" : t2.txtEditTaskName.Text = "作業チェック"
                    ' A new task code must start with the digit of the selected category, 0 for
                    ' 入庫作業. The prefix is checked before duplicates.
                    Assert.Equal({"入力エラー:入庫作業 に関する作業CDは、0 から始まる必要があります。"}, Register(t2))
                    t2.txtEditTaskCD.Text = "0001"
                    Assert.Equal({"入力エラー:入力された作業CDは既に登録されています。"}, Register(t2))
                    ' 入庫 is the name of an existing task, so the name check fires even though code
                    ' 0971 is free.
                    t2.txtEditTaskCD.Text = "0971" : t2.txtEditTaskName.Text = "入庫"
                    Assert.Equal({"入力エラー:入力された作業名は既に登録されています。"}, Register(t2))
                End Using
                Using u As New frmInfoUser(main)
                    u.Show()
                    NewMode(u, u.btnNew)
                    ' 00000 is an existing user code. The next case uses a free code and fails on
                    ' a password that is not half-width alphanumeric.
                    u.txtEditUserCD.Text = "00000" : u.txtEditUserName.Text = "チェック" : u.txtEditPassword.Text = "abc"
                    Assert.Equal({"入力エラー:入力されたユーザーCDは既に登録されています。"}, Register(u))
                    u.txtEditUserCD.Text = "86601" : u.txtEditPassword.Text = "パス"
                    Assert.Equal({"入力エラー:パスワードは半角英数字で入力してください。"}, Register(u))
                End Using
            End Sub)
    End Sub

    ''' <summary>重複した名前は名前の欄に戻し、商品・顧客は荷主なし・数字でない重量・長すぎる TEL を断る</summary>
    <Fact>
    Public Sub NameAndValueChecksRefuseAndSelectTheirBox()
        Run(Sub()
                Dim main As frmMain = App.Main()
                Owner("86701", "チェック荷主C")
                Using s As New frmInfoShelf(main)
                    s.Show()
                    ' The edit tab is shown first, so focus can move into its boxes and
                    ' ActiveControl can be checked.
                    s.tcView.SelectedTab = s.tpEdit
                    NewMode(s, s.btnNew)
                    s.txtEditShelfCD.Text = "T6C01" : s.txtEditShelfName.Text = "棚チェック"
                    Register(s)
                    NewMode(s, s.btnNew)
                    s.txtEditShelfCD.Text = "T6C02" : s.txtEditShelfName.Text = "棚チェック"
                    Assert.Equal({"入力エラー:入力された棚名は既に登録されています。"}, Register(s))
                    ' A duplicate-name refusal moves focus back to the name box.
                    Assert.Same(s.txtEditShelfName, s.ActiveControl)
                    ' Shelf codes must be five half-width alphanumerics, so a four-character code
                    ' is refused.
                    s.txtEditShelfCD.Text = "T6C0"
                    Assert.Equal({"入力エラー:棚CDは5桁の半角英数字で入力してください。"}, Register(s))
                End Using
                Using c As New frmInfoCustomer(main)
                    c.Show()
                    c.tcView.SelectedTab = c.tpEdit
                    c.txtOwnerCD.Text = "86701"
                    NewMode(c, c.btnNew)
                    c.txtEditCustomerCD.Text = "86711" : c.txtEditCustomerName.Text = "顧客チェック"
                    Register(c)
                    NewMode(c, c.btnNew)
                    c.txtEditCustomerCD.Text = "86712" : c.txtEditCustomerName.Text = "顧客チェック"
                    Assert.Equal({"入力エラー:入力された顧客名は既に登録されています。"}, Register(c))
                    Assert.Same(c.txtEditCustomerName, c.ActiveControl)
                    ' The TEL value is 16 characters, one more than the 15 allowed.
                    c.txtEditCustomerName.Text = "顧客チェック2" : c.txtEditTEL.Text = "0123456789012345"
                    Assert.Equal({"入力エラー:TELおよびFAXは15文字以内で入力してください。"}, Register(c))
                End Using
                Using g As New frmInfoGoods(main)
                    g.Show()
                    g.txtOwnerCD.Text = "86701"
                    NewMode(g, g.btnNew)
                    g.txtEditGoodsName.Text = ""
                    Assert.Equal({"入力エラー:商品名は必須入力項目です。"}, Register(g))
                    g.txtEditGoodsName.Text = "商品チェック" : g.txtEditWeight.Text = "1kg"
                    Assert.Equal({"入力エラー:重量は半角数字で入力してください。"}, Register(g))
                    g.txtEditWeight.Text = "" : g.txtEditGoodsCD.Text = ""
                    ' Answering the auto-numbering notice with Cancel stops the registration. Only
                    ' that notice appears and nothing is saved.
                    Dim seen As List(Of String) = Register(g, Cancel)
                    Assert.Single(seen)
                    Assert.StartsWith("自動採番:", seen(0))
                    Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM 商品マスタ WHERE 商品名 = '商品チェック'"))
                End Using
            End Sub)
    End Sub

    ''' <summary>エクスポート・印刷のボタンがそれぞれの処理の最初のダイアログまで届く (ここではキャンセル)</summary>
    <Fact>
    Public Sub ExportButtonsReachTheirDriver()
        Run(Sub()
                Dim main As frmMain = App.Main()
                ' All six screens share the export button's first prompt. Answering it with Cancel
                ' writes no file, and Using disposes each screen before the next one opens.
                For Each f As Form In {New frmInfoGoods(main), New frmInfoShelf(main), New frmInfoOwner(main),
                                       New frmInfoCustomer(main), New frmInfoTask(main), New frmInfoUser(main)}
                    f.Show()
                    Using f
                        Assert.Equal({"エクスポート:Excelファイルをデスクトップ上に作成します。"}, Answering(Sub() Handler(f, "btnExport_Click"), Cancel))
                    End Using
                Next
            End Sub)
    End Sub
End Class
