''' <summary>Access データベースの代わり (SQLite) を SQLModule から使う: Jet の SQL の変換と値の型</summary>
Public Class DatabaseTests
    <Fact>
    Public Sub AutoNumbersFollowTheLargestMatchingCode()
        Run(Sub()
                App.Main()
                ' Mixes a numeric G code, a G code with a letter in its number part, and an X
                ' code. The assertions expect only G99000 to count, giving G99001.
                Scalar("INSERT INTO 商品マスタ (商品CD, 商品名) VALUES ('G99000', 'DB自動1'), ('G9900X', 'DB自動2'), ('X00900', 'DB自動3')")
                ' W9 is shorter than W99990 but must not decide the result; the next work number
                ' is expected from 99990, that is W99991.
                Scalar("INSERT INTO トランザクションDB (処理No, 作業完了) VALUES ('W99990', 1), ('W9', 1)")
                SetAutoGoodsCD()
                SetAutoWorkNo()
                Assert.Equal("G99001", GetGoodsCD())
                Assert.Equal("W99991", GetWorkNo())
                ' After GetGoodsCD hands out G99001, the stored counter is expected to have moved
                ' on to 99002.
                Assert.Equal(99002, Settings.Instance.AutoGoodsCD)
            End Sub)
    End Sub

    <Fact>
    Public Sub TransactionIsFoundOpenThenFinished()
        Run(Sub()
                App.Main()
                Scalar("INSERT INTO 商品マスタ (商品CD, 商品名) VALUES ('DB001', 'DBトランザクション商品')")
                Dim goodsID As String = GetIDfromName("商品", "DBトランザクション商品")
                Dim id As Integer = InsertTransactionDB("W77777", CInt(goodsID), 1, 5)
                ' The returned key must equal the newest トランザクションID, so the insert has to report
                ' the key of the row it just made.
                Assert.Equal(id, CInt(Scalar("SELECT MAX(トランザクションID) FROM トランザクションDB")))
                Dim open As DataTable = GetTransactionDB(goodsID, "1")
                Assert.Equal(1, open.Rows.Count)
                Assert.Equal(id, open.Rows(0)("トランザクションID"))
                ' Expects the SQLite declared types to arrive as Integer and Boolean, which is how
                ' JetSql.GetColumnType maps them.
                Assert.Equal(GetType(Integer), open.Columns("数量").DataType)
                Assert.Equal(GetType(Boolean), open.Columns("作業完了").DataType)
                Assert.True(IsDBNull(open.Rows(0)("作業者ID")))

                UpdateTransactionDB(5, id, 1, True)
                Assert.Equal(0, GetTransactionDB(goodsID, "1").Rows.Count)
                Dim done As DataTable = GetTable("トランザクション WHERE トランザクションID = " & id)
                Assert.True(CBool(done.Rows(0)("作業完了")))
                Assert.InRange(CDate(done.Rows(0)("作業日時")), Now.AddMinutes(-1), Now.AddMinutes(1))
                Assert.Equal("00000", done.Rows(0)("作業者CD"))
                ' 未完了に戻すと作業日時・作業者は空になる
                UpdateTransactionDB(4, id, 1, False)
                Dim reopened As DataTable = GetTransactionDB(goodsID, "1")
                Assert.Equal(4, reopened.Rows(0)("数量"))
                Assert.True(IsDBNull(reopened.Rows(0)("作業日時")) AndAlso IsDBNull(reopened.Rows(0)("作業者ID")))
            End Sub)
    End Sub

    <Fact>
    Public Sub HistoryKeepsTextAndTypesForTheScreens()
        Run(Sub()
                App.Main()
                ' The value contains # and a single quote, both of which JetSql.Translate rewrites
                ' inside SQL text; the assertion below expects the value back unchanged.
                InsertMasterHistoryDB("商品マスタ", 4321, CInt(GetIDfromName("作業", "変更")), "商品名", "#1# 'x'")
                Dim dt As DataTable = GetTable("マスタ履歴")
                ' 対象ID has to be a String column, because the DataView LIKE filter below applies
                ' to that column.
                Assert.Equal(GetType(String), dt.Columns("対象ID").DataType)
                Assert.Equal(GetType(DateTime), dt.Columns("登録日時").DataType)
                Dim dv As New DataView(dt, "対象ID LIKE '%4321%'", "", DataViewRowState.CurrentRows)
                Assert.Equal(1, dv.Count)
                Assert.Equal("#1# 'x'", dv(0)("値"))
                Assert.Equal("変更", dv(0)("作業名"))
            End Sub)
    End Sub
End Class
