' Provides a screen for breaking a case product into its components and for building a case back
' from them, keeping stock counts in step in the grids and in 在庫管理DB. dgvView1 lists case products
' filtered by owner and search text, and dgvView2 lists the component rows of the case selected in
' dgvView1. Taking a case apart lowers the case stock by one and adds each component's 数量 to that
' component's stock. Building a case reverses this, after first checking that every component has
' enough stock. Each change writes the new count through UpdateDatabase and records transaction
' rows that share one work number.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Imports System
Imports System.Data
Imports System.Data.OleDb
Public Class frmWorkTakeCase
    ''' <summary>
    ''' The main form, hidden while this screen is open and shown again when it closes.
    ''' </summary>
    Dim frm As frmMain

#Region "初期処理"

    Public Sub New(ByVal f As frmMain)


        InitializeComponent()
        frm = f
    End Sub

    Private Sub frmWorkTakeCase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        frm.Hide()
        Me.Text = My.Application.Info.ProductName & " - " & "ケース解体＆生成"
        Me.MinimumSize = New Size(700, 600)

        ' Splits the view area into two equal panes.
        Me.scView.SplitterDistance = Me.scView.Height / 2

        ' dgvView2 is loaded first because dgvView1_CurrentCellChanged needs dgvView2's
        ' DataSource, and setting dgvView1's current cell during its setup raises that event.
        SetdgvView2()
        SetdgvView1()

        SetComboboxBinding(Me.cbOwnerName, "荷主", False)


    End Sub

#End Region

#Region "フォーム処理"
    Private Sub frmWorkTakeCase_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.frm.Show()

        ' オブジェクトを破棄します。
        Me.Dispose()
    End Sub
#End Region


#Region "スイッチ"


    Private Sub txtOwnerCD_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOwnerCD.Enter
        Me.txtOwnerCD.Select(0, Me.txtOwnerCD.Text.Length)

    End Sub

    Private Sub txtOwnerCD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOwnerCD.TextChanged
        Dim strBuff() As String
        ' A Nothing result means no owner has this code. Otherwise element 0 holds the owner ID
        ' that the combo box uses as its value.
        strBuff = GetIDfromCD("荷主", Me.txtOwnerCD.Text)
        If strBuff Is Nothing Then
            ' -1 is the same no-owner value that SetTableRowFilter1 filters on when no owner is
            ' selected.
            Me.cbOwnerName.SelectedValue = -1


        Else
            Me.cbOwnerName.SelectedValue = CInt(strBuff(0))

        End If
    End Sub


    ''' <summary>
    ''' Together with txtOwnerCD_TextChanged, keeps the owner code box and the owner combo box in
    ''' step, each one updating the other.
    ''' </summary>
    Private Sub cbOwnerName_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOwnerName.SelectedValueChanged

        If Me.cbOwnerName.DataSource Is Nothing Then
            Exit Sub
        End If

        ' The filter is applied before the Nothing check, so clearing the owner still refilters
        ' the list and falls back to 荷主ID = -1.
        SetTableRowFilter1()

        If Me.cbOwnerName.SelectedValue Is Nothing Then
            Exit Sub
        End If
        Me.txtOwnerCD.Text = GetCDfromID("荷主", Me.cbOwnerName.SelectedValue)

    End Sub

    Private Sub txtSearch_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchGoodsName.Enter, txtSearchManegerCD.Enter, txtSearchGoodsCD.Enter
        Dim txtBuff As TextBox
        txtBuff = CType(sender, TextBox)
        ' Selects the whole text on entry, so typing replaces the old search term.
        txtBuff.Select(0, txtBuff.Text.Length)
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchGoodsName.TextChanged, txtSearchManegerCD.TextChanged, txtSearchGoodsCD.TextChanged
        SetTableRowFilter1()
    End Sub

#End Region

#Region "ボタン"
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Me.txtSearchManegerCD.Text = ""
        Me.txtSearchGoodsCD.Text = ""
        Me.txtSearchGoodsName.Text = ""


    End Sub

    ''' <summary>
    ''' Takes one case apart: it checks the selection, owner and stock, shows a preview, and waits
    ''' for confirmation. It then updates the case row and each component row in memory and in the
    ''' database, logging a transaction for each row under one work number.
    ''' </summary>
    Private Sub btnTakeCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTakeCase.Click
        Dim strMessage, strGoodsName, strWorkNo As String
        Dim intID As Integer

        Dim datBuff() As DataRow
        Dim dtBuff As DataTable
        Dim drBuff2 As DataGridViewRow

        If Me.dgvView1.CurrentRow Is Nothing Then
            Exit Sub
        ElseIf Me.cbOwnerName.SelectedValue Is Nothing Then
            MessageBox.Show("荷主が設定されていません。", "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.cbOwnerName.Select()
            Exit Sub
        End If


        strGoodsName = Me.dgvView1.CurrentRow.Cells("商品名").Value

        ' A case stock of zero or less cannot be taken apart, since the case count would drop
        ' below zero.
        If Me.dgvView1.CurrentRow.Cells("在庫数").Value <= 0 Then
            MessageBox.Show(strGoodsName & " の在庫がありません。", "解体エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If


        strMessage = strGoodsName & " を解体します。変更後の在庫数は以下の通りとなります。" & vbNewLine & vbNewLine

        ' Preview example: a case at 5 shows "5 → 4", and a component at 10 with 数量 12 shows "10 →
        ' 22".
        strMessage = strMessage & strGoodsName & "　　　" _
            & Me.dgvView1.CurrentRow.Cells("在庫数").Value & " → " _
            & Me.dgvView1.CurrentRow.Cells("在庫数").Value - 1 & vbNewLine

        ' dgvView2 shows only rows passing its RowFilter, so this loop covers only the components
        ' of the selected case.
        For Each drBuff2 In Me.dgvView2.Rows
            strMessage = strMessage & drBuff2.Cells("商品名").Value & "　　　" & _
                drBuff2.Cells("在庫数").Value & " → " & _
                drBuff2.Cells("在庫数").Value + drBuff2.Cells("数量").Value & vbNewLine

        Next

        'ケースの解体を実行するか
        If MessageBox.Show(strMessage, "解体確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Cancel Then

            Exit Sub
        End If

        dtBuff = CType(Me.dgvView1.DataSource, DataTable)

        ' DataTable.Select searches the underlying table and ignores the grid's RowFilter, so the
        ' row is found even if the view filters change. Element 0 is the row that gets changed.
        datBuff = dtBuff.Select("商品ID = " & Me.dgvView1.CurrentRow.Cells("商品ID").Value)
        datBuff(0)("在庫数") = datBuff(0)("在庫数") - 1

        ' The bar's step count is one plus the number of component rows: one increment below for
        ' the case and one per component in the loop.
        ResettspbInfo(Me.ssStatus, "更新中...", Me.dgvView2.Rows.Count + 1)

        Me.tspbInfo.Value += 1

        ' UpdateDatabase stores the new absolute count, not a change, so the in-memory value must
        ' be updated first.
        UpdateDatabase(datBuff(0)("商品ID"), datBuff(0)("在庫数"))

        ' One work number links the case transaction with all of its component transactions.
        strWorkNo = GetWorkNo()

        ' The case transaction quantity is -1, because one case leaves stock.
        intID = InsertTransactionDB(strWorkNo, datBuff(0)("商品ID"), GetIDfromName("作業", "ケース解体"), -1)

        UpdateTransactionDB(-1, intID, strUserID, True)


        dtBuff = CType(Me.dgvView2.DataSource, DataTable)

        Dim drBuff As DataGridViewRow
        For Each drBuff In Me.dgvView2.Rows
            Me.tspbInfo.Value += 1

            ' Select also finds the component's rows of other cases, so 数量 is read from drBuff.
            datBuff = dtBuff.Select("対象商品ID = " & drBuff.Cells("対象商品ID").Value)
            datBuff(0)("在庫数") = datBuff(0)("在庫数") + drBuff.Cells("数量").Value
            ' Copies the new total to every matching row, so a component shared by several cases
            ' shows the same stock under each of them. For example, 10 plus 12 gives 22 in all of
            ' those rows.
            For Each drSame As DataRow In datBuff
                drSame("在庫数") = datBuff(0)("在庫数")
            Next


            UpdateDatabase(datBuff(0)("対象商品ID"), datBuff(0)("在庫数"))

            ' Component transactions use a positive 数量, because those items enter stock.
            intID = InsertTransactionDB(strWorkNo, datBuff(0)("対象商品ID"), GetIDfromName("作業", "ケース解体"), drBuff.Cells("数量").Value)


            UpdateTransactionDB(drBuff.Cells("数量").Value, intID, strUserID, True)

        Next

        MessageBox.Show("ケースを解体し、在庫数を変更しました。", "解体完了")

        ' Clears the status text and resets the bar once all rows are written.
        ResettspbInfo(Me.ssStatus, "", 1)

    End Sub

    ''' <summary>
    ''' Builds one case from its components, the reverse of btnTakeCase_Click. The case stock rises
    ''' by one and each component falls by its 数量.
    ''' </summary>
    Private Sub btnMakeCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMakeCase.Click
        Dim strMessage, strGoodsName, strWorkNo As String
        Dim intID As Integer

        Dim datBuff() As DataRow
        Dim dtBuff As DataTable
        Dim drBuff2 As DataGridViewRow

        If Me.dgvView1.CurrentRow Is Nothing Then
            Exit Sub
        ElseIf Me.cbOwnerName.SelectedValue Is Nothing Then
            MessageBox.Show("荷主が設定されていません。", "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.cbOwnerName.Select()
            Exit Sub
        End If


        ' Checks every component before anything is changed. For example, stock 5 with 数量 6 stops
        ' the whole operation, so no partial update is ever written.
        For Each drBuff2 In Me.dgvView2.Rows

            If drBuff2.Cells("在庫数").Value >= drBuff2.Cells("数量").Value Then
                Continue For
            End If
            MessageBox.Show(drBuff2.Cells("商品名").Value & " の在庫がありません。", "解体エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        Next

        strGoodsName = Me.dgvView1.CurrentRow.Cells("商品名").Value

        strMessage = strGoodsName & " を生成します。変更後の在庫数は以下の通りとなります。" & vbNewLine & vbNewLine

        strMessage = strMessage & Me.dgvView1.CurrentRow.Cells("商品名").Value & "　　　" & _
            Me.dgvView1.CurrentRow.Cells("在庫数").Value & " → " & _
            Me.dgvView1.CurrentRow.Cells("在庫数").Value + 1 & vbNewLine

        For Each drBuff2 In Me.dgvView2.Rows
            ' Preview example: a component at 10 with 数量 4 shows "10 → 6".
            strMessage = strMessage & drBuff2.Cells("商品名").Value & "　　　" & _
                drBuff2.Cells("在庫数").Value & " → " & _
                drBuff2.Cells("在庫数").Value - drBuff2.Cells("数量").Value & vbNewLine

        Next

        'ケースの生成を実行するか
        If MessageBox.Show(strMessage, "生成確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Cancel Then

            Exit Sub
        End If

        dtBuff = CType(Me.dgvView1.DataSource, DataTable)

        datBuff = dtBuff.Select("商品ID = " & Me.dgvView1.CurrentRow.Cells("商品ID").Value)
        datBuff(0)("在庫数") = datBuff(0)("在庫数") + 1

        ResettspbInfo(Me.ssStatus, "更新中...", Me.dgvView2.Rows.Count + 1)

        Me.tspbInfo.Value += 1

        UpdateDatabase(datBuff(0)("商品ID"), datBuff(0)("在庫数"))

        strWorkNo = GetWorkNo()

        ' The case transaction quantity is +1, and the component transactions below use the
        ' negated 数量.
        intID = InsertTransactionDB(strWorkNo, datBuff(0)("商品ID"), GetIDfromName("作業", "ケース生成"), 1)

        UpdateTransactionDB(1, intID, strUserID, True)


        dtBuff = CType(Me.dgvView2.DataSource, DataTable)

        Dim drBuff As DataGridViewRow
        For Each drBuff In Me.dgvView2.Rows
            Me.tspbInfo.Value += 1

            datBuff = dtBuff.Select("対象商品ID = " & drBuff.Cells("対象商品ID").Value)
            ' Subtracts the component's 数量 and then copies the result to every matching row, as in
            ' the take-apart loop.
            datBuff(0)("在庫数") = datBuff(0)("在庫数") - drBuff.Cells("数量").Value
            For Each drSame As DataRow In datBuff
                drSame("在庫数") = datBuff(0)("在庫数")
            Next


            UpdateDatabase(datBuff(0)("対象商品ID"), datBuff(0)("在庫数"))

            intID = InsertTransactionDB(strWorkNo, datBuff(0)("対象商品ID"), GetIDfromName("作業", "ケース生成"), drBuff.Cells("数量").Value * -1)


            UpdateTransactionDB(drBuff.Cells("数量").Value * -1, intID, strUserID, True)

        Next

        MessageBox.Show("ケースを生成し、在庫数を変更しました。", "解体完了")

        ResettspbInfo(Me.ssStatus, "", 1)
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region

#Region "セルチェンジ"
    ''' <summary>
    ''' Limits dgvView2 to the component rows for the selected owner and the current case's 商品ID, so
    ''' both buttons act on the case the user is looking at.
    ''' </summary>
    Private Sub dgvView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvView1.CurrentCellChanged
        Dim dtBuff As DataTable

        If Me.cbOwnerName.DataSource Is Nothing Then
            Exit Sub
        End If

        If Me.dgvView1.DataSource Is Nothing Then
            Exit Sub
        ElseIf Me.dgvView1.CurrentRow Is Nothing Then
            Exit Sub
        ElseIf Me.dgvView2.DataSource Is Nothing Then
            Exit Sub
        End If
        dtBuff = CType(Me.dgvView2.DataSource, DataTable)
        dtBuff.DefaultView.RowFilter = "荷主ID = " & Me.cbOwnerName.SelectedValue & " AND " & "商品ID = " & Me.dgvView1.CurrentRow.Cells("商品ID").Value
    End Sub

#End Region

#Region "データグリッドビュー設定"

#Region "dgvView1"

    ''' <summary>
    ''' ケース解体＆生成1のビューをdgvView1に設定する
    ''' </summary>
    Private Sub SetdgvView1()

        Dim dgvcl As DataGridViewColumn
        Dim dt As DataTable
        Dim cn As New OleDbConnection(Provider)
        Dim cm As OleDbCommand
        Dim da As OleDbDataAdapter
        Dim i As Integer

        Try
            cm = cn.CreateCommand
            da = New OleDbDataAdapter(cm)
            dt = New DataTable
            cm.CommandText = "SELECT * FROM ケース解体＆生成1"
            ' Fill opens and closes the connection itself, so no explicit Open is needed here.
            da.Fill(dt)
            Me.dgvView1.DataSource = dt

            ' SetdgvViewColumn runs before the Visible check, so the first column that is still
            ' visible after setup becomes the current cell of row 0.
            For i = 0 To dgvView1.Columns.Count - 1

                dgvcl = Me.dgvView1.Columns(i)
                SetdgvViewColumn(dgvcl)


                If Me.dgvView1.Rows.Count <> 0 AndAlso Me.dgvView1.CurrentCell Is Nothing AndAlso Me.dgvView1.Columns(i).Visible Then
                    Me.dgvView1.CurrentCell = Me.dgvView1.Rows(0).Cells(i)
                End If
            Next

        Finally
            ' The Nothing checks cover an exception thrown before da or cm is assigned.
            If Not da Is Nothing Then da.Dispose()
            If Not cm Is Nothing Then cm.Dispose()
            If Not cn Is Nothing Then cn.Dispose()
        End Try
    End Sub

#End Region

#Region "dgvView2"

    ''' <summary>
    ''' ケース解体＆生成2のビューをdgvView2に設定する
    ''' </summary>
    Private Sub SetdgvView2()

        Dim dgvcl As DataGridViewColumn
        Dim dt As DataTable
        Dim cn As New OleDbConnection(Provider)
        Dim cm As OleDbCommand
        Dim da As OleDbDataAdapter
        Dim i As Integer

        Try
            cm = cn.CreateCommand
            da = New OleDbDataAdapter(cm)
            dt = New DataTable
            cm.CommandText = "SELECT * FROM ケース解体＆生成2"
            da.Fill(dt)
            ' The grid binds to the table's DefaultView, which is what dgvView1_CurrentCellChanged
            ' filters.
            Me.dgvView2.DataSource = dt

            For i = 0 To dgvView2.Columns.Count - 1

                dgvcl = Me.dgvView2.Columns(i)
                SetdgvViewColumn(dgvcl)


                If Me.dgvView2.Rows.Count <> 0 AndAlso Me.dgvView2.CurrentCell Is Nothing AndAlso Me.dgvView2.Columns(i).Visible Then
                    Me.dgvView2.CurrentCell = Me.dgvView2.Rows(0).Cells(i)
                End If
            Next

        Finally
            If Not da Is Nothing Then da.Dispose()
            If Not cm Is Nothing Then cm.Dispose()
            If Not cn Is Nothing Then cn.Dispose()
        End Try

    End Sub

#End Region


#End Region

#Region "テーブルフィルター"
    ''' <summary>
    ''' Rebuilds dgvView1's RowFilter from the owner and the three search boxes, joined with AND.
    ''' For example, owner 3 with goods code "AB" gives "荷主ID = 3 AND &lt;label of goods code&gt;
    ''' LIKE '%AB%'".
    ''' </summary>
    Private Sub SetTableRowFilter1()
        Dim strFilter As String
        Dim dtBuff As DataTable

        If Me.dgvView1.DataSource Is Nothing Then
            Exit Sub
        End If

        dtBuff = CType(Me.dgvView1.DataSource, DataTable)

        ' An owner condition is always present, so strFilter is never empty and each later
        ' condition is joined with AND.
        strFilter = "荷主ID = -1"

        If Not Me.cbOwnerName.SelectedValue Is Nothing Then
            strFilter = "荷主ID = " & Me.cbOwnerName.SelectedValue
        End If

        If Me.txtSearchManegerCD.Text <> "" Then
            If strFilter <> "" Then strFilter = strFilter & " AND "
            ' The label text serves as the column name, so the label must match a column of the
            ' case view. EscapeLikeValue makes the text match literally in the filter string.
            strFilter = strFilter & Me.lblSearchManegerCD.Text & " LIKE '%" & EscapeLikeValue(Me.txtSearchManegerCD.Text) & "%'"
        End If

        If Me.txtSearchGoodsCD.Text <> "" Then
            If strFilter <> "" Then strFilter = strFilter & " AND "
            strFilter = strFilter & Me.lblSearchGoodsCD.Text & " LIKE '%" & EscapeLikeValue(Me.txtSearchGoodsCD.Text) & "%'"
        End If
        If Me.txtSearchGoodsName.Text <> "" Then
            If strFilter <> "" Then strFilter = strFilter & " AND "
            strFilter = strFilter & Me.lblSearchGoodsName.Text & " LIKE '%" & EscapeLikeValue(Me.txtSearchGoodsName.Text) & "%'"
        End If

        dtBuff.DefaultView.RowFilter = strFilter

    End Sub

#End Region

#Region "データベースの更新"

    ''' <summary>
    ''' Overwrites 在庫数 with intCount for the row whose 商品ID is intID. It also stamps 登録日時 with the
    ''' current time and ユーザーID with strUserID. All values are formatted through GetDataString by
    ''' type.
    ''' </summary>
    Private Sub UpdateDatabase(ByVal intID As Integer, ByVal intCount As Integer)
        Dim cn As OleDbConnection
        Dim cm As OleDbCommand
        Dim strSQL As String, updString As String
        Dim dtm As Date


        ' Nothing is written when dgvView2 has no data, and the caller is not told.
        If Me.dgvView2.DataSource Is Nothing Then
            Exit Sub
        End If

        cn = New OleDbConnection(Provider)

        Try

            cm = cn.CreateCommand
            ' ExecuteNonQuery needs an open connection, unlike DataAdapter.Fill, which opens one
            ' itself.
            cn.Open()

            dtm = Now
            ' The time is formatted as year/month/day and 24-hour time before being passed to
            ' GetDataString as a Date value.
            updString = dtm.ToString("yyyy/MM/dd HH:mm:ss")

            strSQL = "UPDATE 在庫管理DB SET "
            strSQL = strSQL & "在庫数 = " & GetDataString(GetstrValue(intCount), GetType(Integer)) & ", "
            strSQL = strSQL & "登録日時 = " & GetDataString(updString, GetType(Date)) & ", "
            strSQL = strSQL & "ユーザーID = " & GetDataString(strUserID, GetType(Integer))

            strSQL = strSQL & " WHERE 商品ID = " & GetDataString(GetstrValue(intID), GetType(Integer))

            cm.CommandText = strSQL
            cm.ExecuteNonQuery()

            cn.Close()

        Finally
            ' cm can still be Nothing here if CreateCommand threw.
            If Not cm Is Nothing Then cm.Dispose()
            If Not cn Is Nothing Then cn.Dispose()
        End Try
    End Sub

#End Region


End Class
