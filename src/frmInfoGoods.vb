' Maintains the goods master for the owner chosen in cbOwnerName. SetdgvView loads the table,
' SetTableRowFilter narrows it to that owner and the search boxes, and dgvView_CurrentCellChanged
' copies the selected row into the edit boxes. Each edit box saves when it is left: the value is
' checked, written to the DataRow, sent by UpdateDatabase and logged with InsertMasterHistoryDB.
' btnNew registers a new row through InsertDatabase, whose new 商品ID keys the history, task and
' inventory inserts. The caption of btnNew is the mode flag, and the main form stays hidden while
' this form is open.
Option Explicit On

Imports System.Data.OleDb

Public Class frmInfoGoods

    ''' <summary>
    ''' Main form from the constructor; hidden on load and shown again when this form closes.
    ''' </summary>
    Private frm As frmMain

#Region "フォームの呼び出し元設定"

    Public Sub New(ByVal f As frmMain)
        ' この呼び出しは、Windows フォーム デザイナで必要です。 
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        frm = f
    End Sub

#End Region

#Region "フォームロードメソッド"

    ''' <summary>
    ''' The grid is loaded before the owner combo box is bound, so a SelectedValueChanged raised by
    ''' the binding finds dgvView.DataSource set and SetTableRowFilter can filter at once.
    ''' </summary>
    Private Sub frmInfoGoods_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' フォームの設定
        frm.Hide()

        ' btnExport strips the "ProductName - " prefix from this title again to build its file
        ' name.
        Me.Text = My.Application.Info.ProductName & " - 商品情報"
        Me.MinimumSize = New Size(700, 600)

        SetdgvView()

        ' 荷主
        SQLModule.SetComboboxBinding(cbOwnerName, "荷主", False)
    End Sub

#End Region

#Region "フォームクローズメソッド"

    ''' <summary>
    ''' Every way of closing ends here, so the main form is always restored before this form is
    ''' disposed.
    ''' </summary>
    Private Sub frmInfoGoods_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        frm.Show()
        Me.Dispose()
    End Sub

#End Region

#Region "荷主設定"

    ' 荷主CD文字列選択
    Private Sub txtOwnerCD_Enter( _
             ByVal sender As System.Object, _
             ByVal e As System.EventArgs _
         ) Handles txtOwnerCD.Enter

        ' Selecting the whole code on entry lets typing replace it instead of appending.
        txtOwnerCD.Select(0, txtOwnerCD.Text.Length)
    End Sub

    ' 荷主CDテキスト変更
    Private Sub txtOwnerCD_TextChanged( _
             ByVal sender As Object, _
             ByVal e As System.EventArgs _
         ) Handles txtOwnerCD.TextChanged

        ' Looks up the owner by the typed code; row is Nothing when no owner has that code.
        Dim row() As String = _
            SQLModule.GetIDfromCD("荷主", txtOwnerCD.Text)

        ' With no matching owner, -1 is set as the value; when SelectedValue ends up Nothing,
        ' SetTableRowFilter falls back to the 荷主ID = -1 condition.
        If row Is Nothing Then
            cbOwnerName.SelectedValue = -1

        Else
            ' The first element of the array is used as the owner ID, the same kind of value the
            ' combo box holds.
            cbOwnerName.SelectedValue = CInt(row(0))
        End If
    End Sub

    ' 荷主名選択変更
    Private Sub cbOwnerName_SelectedValueChanged( _
             ByVal sender As Object, _
             ByVal e As System.EventArgs _
         ) Handles cbOwnerName.SelectedValueChanged

        ' Skips events raised while the combo box has no data source.
        If cbOwnerName.DataSource Is Nothing Then
            Exit Sub
        End If

        ' テーブルフィルタ設定
        SetTableRowFilter()

        ' The filter above has already run, so a cleared owner still narrows the grid to 荷主ID = -1
        ' before this exit.
        If cbOwnerName.SelectedValue Is Nothing Then
            Exit Sub
        End If

        ' Writing the code back raises txtOwnerCD_TextChanged, which looks the same owner up again
        ' from the code.
        txtOwnerCD.Text = SQLModule.GetCDfromID( _
                              "荷主", CStr(cbOwnerName.SelectedValue))

        ' When the filtered grid has no current row, for example an owner without goods, the edit
        ' panel switches to new-entry mode so the next btnNew click registers.
        If dgvView.CurrentRow Is Nothing Then
            SettpEditNew()
        End If
    End Sub

#End Region

#Region "検索機能"

    ' 検索テキスト文字列選択
    Private Sub txtSearch_Enter( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
        ) Handles _
            txtSearchManegerCD.Enter, _
            txtSearchGoodsCD.Enter, _
            txtSearchGoodsName.Enter

        ' One handler serves the three search boxes; sender is the box that received focus.
        Dim search As TextBox _
            = CType(sender, TextBox)

        search.Select(0, search.Text.Length)
    End Sub

    ' 検索条件テキスト変更
    Private Sub txtSearch_TextChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs _
        ) Handles _
            txtSearchManegerCD.TextChanged, _
            txtSearchGoodsCD.TextChanged, _
            txtSearchGoodsName.TextChanged

        ' テーブルフィルタ設定
        SetTableRowFilter()
    End Sub

    ' 検索条件クリアボタンクリック
    Private Sub btnClear_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
        ) Handles btnClear.Click

        ' Each assignment raises txtSearch_TextChanged, so the filter is rebuilt three times and
        ' ends with only the owner condition.
        txtSearchManegerCD.Text = ""
        txtSearchGoodsCD.Text = ""
        txtSearchGoodsName.Text = ""
    End Sub

#End Region

#Region "新規作成機能"

    ' 編集文字列選択
    Private Sub txtEdit_Enter( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
        ) Handles _
            txtEditManegerCD.Enter, _
            txtEditGoodsCD.Enter, _
            txtEditGoodsName.Enter, _
            txtEditWeight.Enter, _
            txtEditVolume.Enter

        ' One handler serves all five edit boxes; sender is the box that received focus.
        Dim edit As TextBox = _
            CType(sender, TextBox)

        edit.Select(0, edit.Text.Length)
    End Sub

    ''' <summary>
    ''' Saves 管理CD as soon as the box is left. In new-entry mode (no current row) the trimmed text
    ''' is only kept for btnNew; otherwise an unchanged value is ignored and a valid new one is
    ''' written to the row, the database and the history.
    ''' </summary>
    Private Sub txtEditManegerCD_Validating( _
             ByVal sender As Object, _
             ByVal e As System.ComponentModel.CancelEventArgs _
         ) Handles txtEditManegerCD.Validating

        txtEditManegerCD.Text = txtEditManegerCD.Text.Trim

        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        ' Convert.ToString turns a DBNull cell into "", so an empty box against a null cell counts
        ' as unchanged and nothing is written.
        If txtEditManegerCD.Text _
            = Convert.ToString(dgvView.CurrentRow.Cells("管理CD").Value) Then

            Exit Sub
        End If

        ' The check shows its own message and returns True on error; e.Cancel keeps focus in the
        ' box until the value is fixed.
        If CheckEditManegerCD() Then
            e.Cancel = True
            Exit Sub
        End If

        Dim dt As DataTable = _
            CType(dgvView.DataSource, DataTable)

        ' The DataRow is found through 商品ID because grid rows under a filter do not line up with
        ' table row indexes; dgr(0) relies on exactly one row having that ID.
        Dim dgr() As DataRow = _
            dt.Select("商品ID = " & _
                        Convert.ToString(dgvView.CurrentRow.Cells("商品ID").Value) _
                        )

        ' Until EndEdit the row stays in the filtered view, so UpdateDatabase still finds it as the
        ' current row.
        dgr(0).BeginEdit()
        dgr(0).Item("管理CD") = SetTableValue( _
                                    txtEditManegerCD.Text _
                                )

        ' Time and user are stamped on the row first, because UpdateDatabase reads 登録日時 and ユーザーID
        ' from this row.
        dgr(0).Item("登録日時") = _
            Now.ToString("yyyy/MM/dd HH:mm:ss")
        dgr(0).Item("ユーザーID") = strUserID    ' ユーザーID
        ' The user's code is looked up from strUserID so the row's display column matches the
        ' stored ID.
        dgr(0).Item("ユーザーCD") = SQLModule.GetCDfromID("ユーザー", strUserID)

        ' Two progress steps follow, matching the count passed here.
        ResettspbInfo(ssStatus, "更新中...", 2)

        tspbInfo.Value += 1
        ' データベースを更新
        UpdateDatabase()
        dgr(0).EndEdit()

        ' History is written only after the database update, with the column name and the new
        ' value under the work type found by the name "変更".
        tspbInfo.Value += 1
        ' 変更履歴をデータベースに追加
        SQLModule.InsertMasterHistoryDB( _
            "商品マスタ", CType(dgr(0).Item("商品ID"), Integer), _
            CType(SQLModule.GetIDfromName("作業", "変更"), Integer), _
            "管理CD", CType(dgr(0).Item("管理CD"), String) _
        )


        ' Clears the status text once the save is done.
        ResettspbInfo(ssStatus, "", 1)
    End Sub

    ''' <summary>
    ''' Same save sequence as txtEditManegerCD_Validating, for 商品CD; an empty code passes
    ''' CheckEditGoodsCD here, and if the row then holds an empty string, GetParameterValue sends it
    ''' as NULL.
    ''' </summary>
    Private Sub txtEditGoodsCD_Validating( _
             ByVal sender As Object, _
             ByVal e As System.ComponentModel.CancelEventArgs _
         ) Handles txtEditGoodsCD.Validating

        txtEditGoodsCD.Text = txtEditGoodsCD.Text.Trim

        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If txtEditGoodsCD.Text _
            = Convert.ToString(dgvView.CurrentRow.Cells("商品CD").Value) Then

            Exit Sub
        End If

        If CheckEditGoodsCD() Then
            e.Cancel = True
            Exit Sub
        End If

        Dim dt As DataTable = _
            CType(dgvView.DataSource, DataTable)

        Dim dgr() As DataRow = _
            dt.Select("商品ID = " & _
                        Convert.ToString(dgvView.CurrentRow.Cells("商品ID").Value) _
                        )

        dgr(0).BeginEdit()
        dgr(0).Item("商品CD") = SetTableValue( _
                                    txtEditGoodsCD.Text _
                                )

        dgr(0).Item("登録日時") = _
            Now.ToString("yyyy/MM/dd HH:mm:ss")
        dgr(0).Item("ユーザーID") = strUserID    ' ユーザーID
        dgr(0).Item("ユーザーCD") = SQLModule.GetCDfromID("ユーザー", strUserID)

        ResettspbInfo(ssStatus, "更新中...", 2)

        tspbInfo.Value += 1
        ' データベースを更新
        UpdateDatabase()
        dgr(0).EndEdit()

        tspbInfo.Value += 1
        ' 変更履歴をデータベースに追加
        SQLModule.InsertMasterHistoryDB( _
            "商品マスタ", CType(dgr(0).Item("商品ID"), Integer), _
            CType(SQLModule.GetIDfromName("作業", "変更"), Integer), _
            "商品CD", Convert.ToString(dgr(0).Item("商品CD")) _
        )


        ResettspbInfo(ssStatus, "", 1)
    End Sub

    ''' <summary>
    ''' Same save sequence for 商品名; CheckEditGoodsName also rejects a name that any row of the table
    ''' already uses.
    ''' </summary>
    Private Sub txtEditGoodsName_Validating( _
             ByVal sender As Object, _
             ByVal e As System.ComponentModel.CancelEventArgs _
         ) Handles txtEditGoodsName.Validating

        txtEditGoodsName.Text = txtEditGoodsName.Text.Trim

        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If txtEditGoodsName.Text _
            = Convert.ToString(dgvView.CurrentRow.Cells("商品名").Value) Then

            Exit Sub
        End If

        If CheckEditGoodsName() Then
            e.Cancel = True
            Exit Sub
        End If

        Dim dt As DataTable = _
            CType(dgvView.DataSource, DataTable)

        Dim dgr() As DataRow = _
            dt.Select("商品ID = " & _
                        Convert.ToString(dgvView.CurrentRow.Cells("商品ID").Value) _
                        )

        dgr(0).BeginEdit()
        dgr(0).Item("商品名") = SetTableValue( _
                                    txtEditGoodsName.Text _
                                )

        dgr(0).Item("登録日時") = _
            Now.ToString("yyyy/MM/dd HH:mm:ss")
        dgr(0).Item("ユーザーID") = strUserID    ' ユーザーID
        dgr(0).Item("ユーザーCD") = SQLModule.GetCDfromID("ユーザー", strUserID)

        ResettspbInfo(ssStatus, "更新中...", 2)

        tspbInfo.Value += 1
        ' データベースを更新
        UpdateDatabase()
        dgr(0).EndEdit()

        tspbInfo.Value += 1
        ' 変更履歴をデータベースに追加
        SQLModule.InsertMasterHistoryDB( _
            "商品マスタ", CType(dgr(0).Item("商品ID"), Integer), _
            CType(SQLModule.GetIDfromName("作業", "変更"), Integer), _
            "商品名", CType(dgr(0).Item("商品名"), String) _
        )


        ResettspbInfo(ssStatus, "", 1)
    End Sub

    ''' <summary>
    ''' Same save sequence for 重量; an empty box is allowed and any other text must pass IsFloat.
    ''' </summary>
    Private Sub txtEditWeight_Validating( _
             ByVal sender As Object, _
             ByVal e As System.ComponentModel.CancelEventArgs _
         ) Handles txtEditWeight.Validating

        txtEditWeight.Text = txtEditWeight.Text.Trim

        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        ' The comparison is textual: if the cell holds 1.5 its text is "1.5", so typing 1.50
        ' counts as a change and is saved.
        If txtEditWeight.Text _
            = Convert.ToString(dgvView.CurrentRow.Cells("重量").Value) Then

            Exit Sub
        End If

        If CheckEditWeight() Then
            e.Cancel = True
            Exit Sub
        End If

        Dim dt As DataTable = _
            CType(dgvView.DataSource, DataTable)

        Dim dgr() As DataRow = _
            dt.Select("商品ID = " & _
                        Convert.ToString(dgvView.CurrentRow.Cells("商品ID").Value) _
                        )

        dgr(0).Item("重量") = SetTableValue( _
                                    txtEditWeight.Text _
                                )

        dgr(0).Item("登録日時") = _
            Now.ToString("yyyy/MM/dd HH:mm:ss")
        dgr(0).Item("ユーザーID") = strUserID    ' ユーザーID
        dgr(0).Item("ユーザーCD") = SQLModule.GetCDfromID("ユーザー", strUserID)

        ResettspbInfo(ssStatus, "更新中...", 2)

        tspbInfo.Value += 1
        ' データベースを更新
        UpdateDatabase()

        tspbInfo.Value += 1
        ' 変更履歴をデータベースに追加
        SQLModule.InsertMasterHistoryDB( _
            "商品マスタ", CType(dgr(0).Item("商品ID"), Integer), _
            CType(SQLModule.GetIDfromName("作業", "変更"), Integer), _
            "重量", Convert.ToString(dgr(0).Item("重量")) _
        )


        ResettspbInfo(ssStatus, "", 1)
    End Sub

    ''' <summary>
    ''' Same save sequence for 才数, with the same textual comparison and IsFloat check as 重量.
    ''' </summary>
    Private Sub txtEditVolume_Validating( _
             ByVal sender As Object, _
             ByVal e As System.ComponentModel.CancelEventArgs _
         ) Handles txtEditVolume.Validating

        txtEditVolume.Text = txtEditVolume.Text.Trim

        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        If txtEditVolume.Text _
            = Convert.ToString(dgvView.CurrentRow.Cells("才数").Value) Then

            Exit Sub
        End If

        If CheckEditVolume() Then
            e.Cancel = True
            Exit Sub
        End If

        Dim dt As DataTable = _
            CType(dgvView.DataSource, DataTable)

        Dim dgr() As DataRow = _
            dt.Select("商品ID = " & _
                        Convert.ToString( _
                            dgvView.CurrentRow.Cells("商品ID").Value _
                        ) _
                    )

        dgr(0).Item("才数") = SetTableValue( _
                                    txtEditVolume.Text _
                                )

        dgr(0).Item("登録日時") = _
            Now.ToString("yyyy/MM/dd HH:mm:ss")
        dgr(0).Item("ユーザーID") = strUserID    ' ユーザーID
        dgr(0).Item("ユーザーCD") = SQLModule.GetCDfromID("ユーザー", strUserID)

        ResettspbInfo(ssStatus, "更新中...", 2)

        tspbInfo.Value += 1
        ' データベースを更新
        UpdateDatabase()

        tspbInfo.Value += 1
        ' 変更履歴をデータベースに追加
        SQLModule.InsertMasterHistoryDB( _
            "商品マスタ", CType(dgr(0).Item("商品ID"), Integer), _
            CType(SQLModule.GetIDfromName("作業", "変更"), Integer), _
            "才数", Convert.ToString(dgr(0).Item("才数")) _
        )


        ResettspbInfo(ssStatus, "", 1)
    End Sub

    ' 新規作成モードボタンクリック
    Private Sub btnNew_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
        ) Handles btnNew.Click

        ' The caption is the mode flag: "新規作成(&N)" while a grid row is shown, "登録(&E)" in
        ' new-entry mode, as set by dgvView_CurrentCellChanged and SettpEditNew.
        If btnNew.Text = "新規作成(&N)" Then
            ' 新規作成モードボタンクリック時の処理

            dgvView.CurrentCell = Nothing

            ' 項目設定
            SettpEditNew()
            ' Clearing CurrentCell raises dgvView_CurrentCellChanged, which already runs
            ' SettpEditNew; focus then goes to the first edit box.
            txtEditManegerCD.Select()

        Else
            ' 新規登録ボタンクリック時の処理

            If cbOwnerName.SelectedValue Is Nothing Then
                ' An owner is required because the new row's 荷主ID comes from the combo box.
                MessageBox.Show( _
                    "荷主が設定されていません。", "登録エラー", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error _
                )

                cbOwnerName.Select()
                Exit Sub
            End If

            ' 入力チェック
            If CheckEditGoodsCD() Then Exit Sub
            ' The checks run in order and stop at the first failure, each leaving focus in the
            ' offending box.
            If CheckEditGoodsName() Then Exit Sub
            If CheckEditWeight() Then Exit Sub
            If CheckEditVolume() Then Exit Sub

            ' An empty goods code triggers an offer of automatic numbering, with Cancel as the
            ' default button.
            If txtEditGoodsCD.Text = "" Then

                ' The message shows AutoGoodsCD padded to five digits after G, so 42 appears as
                ' G00042; the code actually stored comes from GetGoodsCD.
                If MessageBox.Show( _
                    "商品CDが未入力のため、" & _
                    "商品CDを自動採番し、 G" & _
                    Settings.Instance.AutoGoodsCD.ToString("00000") & _
                    " と設定します。", "自動採番", _
                    MessageBoxButtons.OKCancel, MessageBoxIcon.Information, _
                    MessageBoxDefaultButton.Button2 _
                ) = Windows.Forms.DialogResult.Cancel Then

                    ' Cancel returns to the code box so the user can type a code instead.
                    txtEditGoodsCD.Select()
                    Exit Sub

                Else
                    ' 商品CD自動採番
                    txtEditGoodsCD.Text = SQLModule.GetGoodsCD()
                End If
            End If

            ' 新規行作成
            Dim dt As DataTable = _
                CType(dgvView.DataSource, DataTable)

            ' NewRow gives the table's columns; 商品ID stays unset until InsertDatabase writes back
            ' the generated ID.
            Dim dgr As DataRow = _
                dt.NewRow

            ' 項目の設定
            dgr.Item("管理CD") = SetTableValue(txtEditManegerCD.Text)
            dgr.Item("商品CD") = SetTableValue(txtEditGoodsCD.Text)
            dgr.Item("商品名") = SetTableValue(txtEditGoodsName.Text)
            dgr.Item("重量") = SetTableValue(txtEditWeight.Text)
            dgr.Item("才数") = SetTableValue(txtEditVolume.Text)
            ' The owner is taken from the combo box, not from any text box.
            dgr.Item("荷主ID") = SetTableValue( _
                                    cbOwnerName.SelectedValue _
                                 )
            ' 登録日時を自動送信
            dgr.Item("登録日時") = _
                Now.ToString("yyyy/MM/dd HH:mm:ss")
            dgr.Item("ユーザーID") = strUserID    ' ユーザーID
            dgr.Item("ユーザーCD") = SQLModule.GetCDfromID("ユーザー", strUserID)

            ' テーブルに追加
            dt.Rows.Add(dgr)


            ' The row is added to the table before this point, and InsertDatabase takes the last
            ' row of dt.Rows as the one to insert; six progress steps follow, matching the count
            ' 6.
            ResettspbInfo(ssStatus, "更新中...", 6)

            tspbInfo.Value += 1

            ' データベースに追加
            InsertDatabase()

            ' dgr now holds the 商品ID read back by InsertDatabase, and every insert below is keyed
            ' on it.
            tspbInfo.Value += 1

            ' 変更履歴をデータベースに追加
            SQLModule.InsertMasterHistoryDB( _
                "商品マスタ", CType(dgr.Item("商品ID"), Integer), _
                CType(SQLModule.GetIDfromName("作業", "追加"), Integer), _
                "", "" _
           )

            ' Creates the task management record for the new goods, then its history entry.
            tspbInfo.Value += 1

            ' 作業管理DBに追加
            SQLModule.InsertManegerTaskDB(Convert.ToString(dgr.Item("商品ID")))

            tspbInfo.Value += 1
            ' 作業管理DB用変更履歴に追加
            SQLModule.InsertMasterHistoryDB( _
                "作業管理DB", CType(dgr.Item("商品ID"), Integer), _
                CType(SQLModule.GetIDfromName("作業", "追加"), Integer), _
                "", "" _
           )

            ' Creates the inventory record for the new goods, then its history entry.
            tspbInfo.Value += 1
            ' 在庫管理DBに追加
            SQLModule.InsertManegerInventoryDB(Convert.ToString(dgr.Item("商品ID")))

            tspbInfo.Value += 1
            ' 在庫管理DB用変更履歴に追加
            SQLModule.InsertMasterHistoryDB( _
                "在庫管理DB", CType(dgr.Item("商品ID"), Integer), _
                CType(SQLModule.GetIDfromName("作業", "追加"), Integer), _
                "", "" _
           )

            ' Searches the grid rows, which contain only rows passing the filter, for the new
            ' 商品ID. Setting CurrentCell raises dgvView_CurrentCellChanged, which refills the edit
            ' boxes and restores the "新規作成(&N)" caption; if the row is not visible, nothing is
            ' selected.
            Dim dgvr As DataGridViewRow

            ' 直前に追加された行を選択状態にする
            For Each dgvr In dgvView.Rows

                ' Compares the cell value with the row item as objects, stepping past every row
                ' whose ID differs.
                If dgvr.Cells("商品ID").Value <> dgr.Item("商品ID") Then

                    Continue For

                Else
                    dgvView.CurrentCell = dgvr.Cells("管理CD")

                    Exit For
                End If
            Next

            MessageBox.Show( _
                "登録しました。", "新規作成", _
                MessageBoxButtons.OK _
            )


            ' Clears the status text after all six steps.
            ResettspbInfo(ssStatus, "", 1)
        End If
    End Sub

#End Region

#Region "インポート・エクスポート機能"

    ' インポートボタンクリックイベントハンドラ
    Private Sub btnImport_Click( _
             ByVal sender As Object, _
             ByVal e As System.EventArgs _
         ) Handles btnImport.Click

        ' インポートダイアログを作成
        Dim dlgI As New dlgImport(Me)

        ' インポートダイアログを表示
        dlgI.ShowDialog(Me)

        ' データグリッドビューを再描画
        SetdgvView()
        ' SetdgvView binds a newly loaded DataTable whose view has no filter, so the owner and
        ' search filter must be applied again.
        SetTableRowFilter()
    End Sub

    ' エクスポートボタンクリックイベントハンドラ
    Private Sub btnExport_Click( _
             ByVal sender As Object, _
             ByVal e As System.EventArgs _
         ) Handles btnExport.Click

        ' 出力ファイル名を設定
        Dim strFileName As String _
            = Me.Text.Replace(My.Application.Info.ProductName & " - ", "") & _
                Now.ToString("yyMMdd") & ".xls"

        ' エクスポート失敗の場合は処理を抜ける
        If Not SQLModule.FileExport(dgvView, strFileName) Then Exit Sub

        ' The file name is the title without its "ProductName - " prefix plus the date as yyMMdd,
        ' giving "商品情報", six digits and ".xls"; a False from FileExport skips this message.
        MessageBox.Show( _
            "デスクトップにExcelファイル " & _
              strFileName & _
              " を出力しました。", _
              "エクスポート" _
        )
    End Sub

#End Region

#Region "印刷機能"

    ' 印刷プレビューボタンクリックイベントハンドラ
    Private Sub btnPreview_Click( _
             ByVal sender As Object, _
             ByVal e As System.EventArgs _
         ) Handles btnPreview.Click

        ' サブタイトル表示
        dgvView.SubTitle = cbOwnerName.Text

        ' The grid reaches the preview through dgvPrint; SubTitle is set on the same grid object
        ' first.
        dgvPrint = dgvView

        ' 印刷プレビュー用フォームを表示
        Dim dlgP As New dlgPreview

        ' The preview is shown only when CheckPrinter returns True, and the dialog is disposed
        ' either way.
        If CheckPrinter() Then
            dlgP.ShowDialog()
        End If
        dlgP.Dispose()
    End Sub

    ' 印刷ボタンクリックイベントハンドラ
    Private Sub btnPrint_Click( _
             ByVal sender As Object, _
             ByVal e As System.EventArgs _
         ) Handles btnPrint.Click

        ' サブタイトル表示
        dgvView.SubTitle = cbOwnerName.Text

        ' Hands the grid over through dgvPrint before printing, as the preview does.
        dgvPrint = dgvView

        PrintModule.Print()
    End Sub

#End Region

#Region "終了ボタンクリック"

    Private Sub btnExit_Click( _
                 ByVal sender As System.Object, _
                 ByVal e As System.EventArgs _
         ) Handles btnExit.Click

        Me.Close()
    End Sub

#End Region

#Region "データグリッドクリック"

    ''' <summary>
    ''' Every change of the current cell clears the edit panel and then refills it from the new row,
    ''' if there is one.
    ''' </summary>
    Private Sub dgvView_CurrentCellChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs _
        ) Handles dgvView.CurrentCellChanged

        ' Skips events raised before a data source is bound.
        If dgvView.DataSource Is Nothing Then
            Exit Sub
        End If

        ' Clearing first means a removed selection leaves the panel empty in new-entry mode.
        SettpEditNew()

        If dgvView.CurrentRow Is Nothing Then
            Exit Sub
        End If

        ' Convert.ToString turns DBNull cells into "", so null columns show as empty boxes.
        txtEditManegerCD.Text = _
            Convert.ToString(dgvView.CurrentRow.Cells("管理CD").Value)
        txtEditGoodsCD.Text = _
            Convert.ToString(dgvView.CurrentRow.Cells("商品CD").Value)
        txtEditGoodsName.Text = _
            Convert.ToString(dgvView.CurrentRow.Cells("商品名").Value)
        txtEditWeight.Text = _
            Convert.ToString(dgvView.CurrentRow.Cells("重量").Value)
        txtEditVolume.Text = _
            Convert.ToString(dgvView.CurrentRow.Cells("才数").Value)

        ' Undoes the "登録(&E)" caption set by SettpEditNew, since a row is now shown.
        btnNew.Text = "新規作成(&N)"
    End Sub

#End Region

#Region "新規登録——入力チェック"

    ' 管理CDバリデート
    Private Function CheckEditManegerCD() As Boolean
        ' Returns True on the first failure after showing a message and focusing the box; callers
        ' treat True as "stop".
        If Not IsAlphanumericChar(txtEditManegerCD.Text) Then
            MessageBox.Show( _
                "管理CDは半角英数字で入力してください。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error _
            )

            txtEditManegerCD.Select()
            Return True
        End If

        ' Text longer than 255 characters is rejected.
        If txtEditManegerCD.Text.Length > 255 Then
            MessageBox.Show( _
                "管理CDは255文字以内で入力してください。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error _
            )

            txtEditManegerCD.Select()
            Return True
        End If

        Return False
    End Function

    ' 商品CDバリデート
    Private Function CheckEditGoodsCD() As Boolean
        ' An empty code is allowed so btnNew can number it automatically; And evaluates both
        ' operands, so IsAlphanumericChar is called even for empty text.
        If txtEditGoodsCD.Text <> "" And _
            Not IsAlphanumericChar(txtEditGoodsCD.Text) Then

            MessageBox.Show( _
                "商品CDは半角英数字で入力してください。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error _
            )

            txtEditGoodsCD.Select()
            Return True
        End If

        ' At most 20 characters: a 21-character code is rejected even if it is alphanumeric.
        If txtEditGoodsCD.Text.Length > 20 Then
            MessageBox.Show( _
                "商品CDは20文字以内で入力してください。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error _
            )

            txtEditGoodsCD.Select()
            Return True
        End If

        Return False
    End Function

    ' 商品名バリデート
    Private Function CheckEditGoodsName() As Boolean
        ' 商品名 is the only field that must be filled.
        If txtEditGoodsName.Text = "" Then
            MessageBox.Show( _
                "商品名は必須入力項目です。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error _
            )

            txtEditGoodsName.Select()
            Return True
        End If

        If txtEditGoodsName.Text.Length > 255 Then
            MessageBox.Show( _
                "商品名は255文字以内で入力してください。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error _
            )

            txtEditGoodsName.Select()
            Return True
        End If

        ' Rejecting the single quote keeps the quoted literal in the dt.Select below well formed.
        If txtEditGoodsName.Text.Contains("'") Then
            MessageBox.Show( _
                "シングルクォーテーション（'）は入力はできません。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error _
            )

            txtEditGoodsName.Select()
            Return True
        End If


        ' DataTable.Select searches all rows of the table, not only those passing the view's
        ' filter, so a name used by another owner also blocks.
        Dim dt As DataTable = _
            CType(dgvView.DataSource, DataTable)

        Dim dgr() As DataRow = _
            dt.Select( _
                "商品名 = '" & txtEditGoodsName.Text & "'" _
            )

        ' When editing, an unchanged name exits the Validating handler before this check, so a row
        ' never collides with its own name.
        If dgr.Count <> 0 Then
            MessageBox.Show( _
                "入力された商品名は既に登録されています。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error _
            )

            txtEditGoodsName.Select()
            Return True
        End If

        Return False
    End Function

    ' 重量バリデート
    Private Function CheckEditWeight() As Boolean
        ' Empty is allowed; any other text must pass IsFloat.
        If txtEditWeight.Text <> "" And _
            Not IsFloat(txtEditWeight.Text) Then

            MessageBox.Show( _
                "重量は半角数字で入力してください。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error _
            )

            txtEditWeight.Select()
            Return True
        End If

        Return False
    End Function

    ' 才数バリデート
    Private Function CheckEditVolume() As Boolean
        ' Empty is allowed; any other text must pass IsFloat.
        If txtEditVolume.Text <> "" And _
            Not IsFloat(txtEditVolume.Text) Then

            MessageBox.Show( _
                "才数は半角数字で入力してください。", "入力エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error _
            )

            txtEditVolume.Select()
            Return True
        End If

        Return False
    End Function

#End Region

#Region "データグリッドの作成"

    ''' <summary>
    ''' Loads the 商品情報 table again and replaces the grid's data source on each call.
    ''' </summary>
    Private Sub SetdgvView()
        Dim dt As DataTable _
                        = SQLModule.GetTable("商品情報")

        dgvView.DataSource = dt

        ' 各列の設定
        For clm As Integer = 0 To dgvView.Columns.Count - 1
            ' The first visible column of row 0 becomes the current cell, because a DataGridView
            ' refuses a hidden cell as the current cell.
            SetdgvViewColumn(dgvView.Columns(clm))

            ' カレントセルの設定
            If dgvView.Rows.Count <> 0 AndAlso _
                dgvView.CurrentCell Is Nothing AndAlso _
                dgvView.Columns(clm).Visible Then

                dgvView.CurrentCell = _
                    dgvView.Rows(0).Cells(clm)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the RowFilter from the owner and the three search boxes and applies it to the table's
    ''' default view.
    ''' </summary>
    Private Sub SetTableRowFilter()

        If dgvView.DataSource Is Nothing Then
            Exit Sub
        End If

        Dim dt As DataTable = _
            CType(dgvView.DataSource, DataTable)

        ' With no owner selected, only rows whose 荷主ID is -1 pass.
        Dim strFilter As String = "荷主ID = -1"

        If Not cbOwnerName.SelectedValue Is Nothing Then
            strFilter = "荷主ID = " & Convert.ToString(cbOwnerName.SelectedValue)
        End If

        ' 商品検索文字設定
        If txtSearchManegerCD.Text <> "" Then
            ' strFilter always starts with the owner condition, so AND is always added; owner 3
            ' and search "A1" give "荷主ID = 3 AND <label text> LIKE '%A1%'".
            If strFilter <> "" Then strFilter &= " AND "
            ' The label text is used as the column name in the filter, so renaming a search label
            ' breaks the filter. EscapeLikeValue keeps quotes and wildcard characters of the typed
            ' text inside the LIKE literal, and the % on each side makes it a substring match.
            strFilter &= lblSearchManegerCD.Text & " LIKE '%" & _
                            EscapeLikeValue(txtSearchManegerCD.Text) & "%'"
        End If

        If txtSearchGoodsCD.Text <> "" Then
            If strFilter <> "" Then strFilter &= " AND "
            strFilter &= lblSearchGoodsCD.Text & " LIKE '%" & _
                            EscapeLikeValue(txtSearchGoodsCD.Text) & "%'"
        End If

        If txtSearchGoodsName.Text <> "" Then
            If strFilter <> "" Then strFilter &= " AND "
            strFilter &= lblSearchGoodsName.Text & " LIKE '%" & _
                            EscapeLikeValue(txtSearchGoodsName.Text) & "%'"
        End If

        ' The grid bound to the DataTable shows its DefaultView, so the filter takes effect in the
        ' grid at once.
        dt.DefaultView.RowFilter = strFilter
    End Sub

#End Region

#Region "新規作成モードの設定"

    ''' <summary>
    ''' Empties the edit boxes and sets the "登録(&amp;E)" caption that btnNew_Click reads as
    ''' new-entry mode.
    ''' </summary>
    Private Sub SettpEditNew()
        ' 編集情報の初期化
        txtEditManegerCD.Text = ""
        txtEditGoodsCD.Text = ""
        txtEditGoodsName.Text = ""
        txtEditWeight.Text = ""
        txtEditVolume.Text = ""

        btnNew.Text = "登録(&E)"
    End Sub

#End Region

#Region "データ書き込み"

    ' データベース更新処理
    Private Sub UpdateDatabase()
        ' Without a bound table or a current row there is nothing to update.
        If dgvView.DataSource Is Nothing Then Exit Sub
        If dgvView.CurrentRow Is Nothing Then Exit Sub

        Dim dt As DataTable = _
            CType(dgvView.DataSource, DataTable)

        ' Finds the same row the Validating handlers edited, through the current grid row's 商品ID.
        Dim dgr() As DataRow = _
            dt.Select("商品ID = " & _
                        Convert.ToString(dgvView.CurrentRow.Cells("商品ID").Value) _
                    )

        ' データベースへの接続オブジェクトを生成
        Using conn As OleDbConnection _
                        = New OleDbConnection(Provider)

            ' OleDb binds ? placeholders by position, so each AddWithValue must follow the order
            ' of its ? in strSQL; the parameter names are only labels.
            Using cmd As OleDbCommand _
                            = conn.CreateCommand

                Dim strSQL As String

                ' 更新クエリの作成
                strSQL = "UPDATE 商品マスタ SET "

                strSQL &= "管理CD = ?, "
                cmd.Parameters.AddWithValue( _
                    "管理CD", GetParameterValue(dgr(0).Item("管理CD")))

                strSQL &= "商品CD = ?, "
                cmd.Parameters.AddWithValue( _
                    "商品CD", GetParameterValue(dgr(0).Item("商品CD")))

                strSQL &= "商品名 = ?, "
                cmd.Parameters.AddWithValue( _
                    "商品名", GetParameterValue(dgr(0).Item("商品名")))

                strSQL &= "重量 = ?, "
                cmd.Parameters.AddWithValue( _
                    "重量", GetParameterValue(dgr(0).Item("重量")))

                strSQL &= "才数 = ?, "
                cmd.Parameters.AddWithValue( _
                    "才数", GetParameterValue(dgr(0).Item("才数")))

                ' 荷主ID comes from the combo box rather than the row: Nothing becomes DBNull,
                ' anything else is converted to Int32, so a selected value of 3 is sent as 3.
                Dim ownerID As Object = _
                    GetParameterValue(cbOwnerName.SelectedValue)
                If Not IsDBNull(ownerID) Then
                    ownerID = Convert.ToInt32(ownerID)
                End If

                strSQL &= "荷主ID = ?, "
                cmd.Parameters.AddWithValue("荷主ID", ownerID)

                ' 登録日時を自動送信
                strSQL &= "登録日時 = ?, "
                cmd.Parameters.AddWithValue( _
                    "登録日時", GetParameterValue(dgr(0).Item("登録日時")))

                ' ユーザーIDを自動送信
                strSQL &= "ユーザーID = ?"
                cmd.Parameters.AddWithValue( _
                    "ユーザーID", GetParameterValue(dgr(0).Item("ユーザーID")))

                ' The WHERE parameter is added last to match its place as the last ? in the text.
                strSQL &= " WHERE 商品ID = ?"
                cmd.Parameters.AddWithValue( _
                    "商品ID", GetParameterValue(dgr(0).Item("商品ID")))


                conn.Open()

                ' 更新クエリの設定
                cmd.CommandText = strSQL

                ' クエリの実行
                cmd.ExecuteNonQuery()

                conn.Close()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Maps Nothing, DBNull and "" to DBNull.Value and passes everything else unchanged, so an
    ''' empty 重量 is stored as NULL while "0" is passed on as "0".
    ''' </summary>
    Private Shared Function GetParameterValue(ByVal value As Object) As Object
        If value Is Nothing OrElse IsDBNull(value) Then Return DBNull.Value
        If TypeOf value Is String AndAlso CStr(value) = "" Then Return DBNull.Value
        Return value
    End Function

    ''' <summary>
    ''' Inserts the last row of the table, which btnNew_Click has just added, and writes the
    ''' generated ID back into it.
    ''' </summary>
    Private Sub InsertDatabase()
        Dim dt As DataTable = _
            CType(dgvView.DataSource, DataTable)

        Dim dgr As DataRow = _
            dt.Rows(dt.Rows.Count - 1)

        ' データベースへの接続オブジェクトを生成
        Using conn As OleDbConnection = _
                        New OleDbConnection(Provider)

            Using cmd As OleDbCommand = _
                            conn.CreateCommand()

                ' The three arrays are parallel: index i in each describes the same column, so
                ' index 3 is 重量 with its value and the type Single.
                Dim strFields() As String = _
                    {"管理CD", "商品CD", "商品名", "重量", "才数", _
                     "荷主ID", "登録日時", _
                     "ユーザーID"}

                ' 荷主ID is taken from the combo box here too, not from the row.
                Dim objValues() As Object = _
                    { _
                        dgr.Item("管理CD"), _
                        dgr.Item("商品CD"), _
                        dgr.Item("商品名"), _
                        dgr.Item("重量"), dgr.Item("才数"), _
                        cbOwnerName.SelectedValue, _
                        dgr.Item("登録日時"), _
                        dgr.Item("ユーザーID") _
                    }

                Dim objTypes() As Type = _
                    {GetType(String), GetType(String), GetType(String), _
                     GetType(Single), GetType(Single), _
                     GetType(Integer), GetType([DateTime]), _
                     GetType(Integer)}

                ' The command text comes from SetInsertCommandText, and no parameters are added to
                ' cmd.
                cmd.CommandText = _
                    SetInsertCommandText("商品マスタ", _
                                          strFields, _
                                          objValues, _
                                          objTypes _
                                      )

                ' The identity is read on the same open connection right after the insert, before
                ' Close; btnNew_Click relies on 商品ID being set when this returns.
                conn.Open()

                ' インサートクエリの実行
                cmd.ExecuteNonQuery()

                ' 自動採番されたIDを取得
                dgr.Item("商品ID") = SQLModule.GetIdentity(conn)

                conn.Close()
            End Using
        End Using
    End Sub

#End Region

End Class
