''' <summary>
''' Imports work records from a handheld terminal over a serial port, or from a table passed to the
''' constructor, into an editable grid, and posts them to the database. An import fills the grid's
''' DataTable, merges rows that share work and product codes, and resolves codes to IDs through the
''' master tables. It then inserts each row into 端末履歴DB so the row gets a 端末履歴ID. The edit panel on
''' the right mirrors the current grid row, and its Validating handlers find that row by 端末履歴ID and
''' save changes with UpdateDatabase. The entry button matches rows to open transactions, updates
''' transactions and stock, marks the history rows complete and drops finished rows from the grid.
''' </summary>
Public Class frmWorkTerminal

#Region "Const, Enum, Struct, Etc..."
    ''' <summary>
    ''' Appended to the product name to form the window title in Load.
    ''' </summary>
    Const FORM_NAME As String = "端末データ取り込み"
#End Region

#Region "Variant..."
    ''' <summary>呼び出し元のフォーム</summary>
    Dim frm As frmMain
    ''' <summary>表示するデフォルトのデータテーブル(テスト用)</summary>
    ''' <remarks>テストの場合は、端末からの受信を行わない</remarks>
    Dim DefaultTable As DataTable
#End Region

    ''' <summary>
    ''' Serial receive object created with the form and shared by the import (Rcv), the stop button
    ''' (UsrIntFlg) and FormClosed (Close).
    ''' </summary>
    Private p As NL9728IOPort = New NL9728IOPort                    ' 端末データ受信用インスタンス

    ''' <summary>初期化・代入付きコンストラクタ</summary>
    ''' <param name="f">呼び出し元のフォーム</param>
    ''' <param name="t">表示するデフォルトのデータテーブル</param>
    Public Sub New(ByVal f As frmMain, ByVal t As DataTable)
        MyBase.New()

        ' Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        frm = f
        ' When t is not Nothing, Load clicks import at once, and the import copies rows from t
        ' instead of reading the port.
        DefaultTable = t
    End Sub

#Region "フォーム イベント"
    ''' <summary>フォームロード時処理</summary>
    ''' <remarks>フォーム初期設定</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub frmWorkTerminal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' メインフォームを隠す
        frm.Hide()

        Me.Text = My.Application.Info.ProductName + " - " + FORM_NAME
        ' Keeps the grid and edit panel from shrinking below 700 by 600 pixels.
        Me.MinimumSize = New Size(700, 600)

        ' コンボボックスの値をデータベースからセット
        SetComboboxBinding(cbEditTaskCD, "作業", True)
        ' Code and name boxes are bound in pairs to the same master table. The third argument is
        ' True for the code boxes and False for the name boxes, and the SelectedValueChanged
        ' handlers keep each pair on the same value.
        SetComboboxBinding(cbEditTaskName, "作業", False)
        SetComboboxBinding(cbEditUserCD, "ユーザー", True)
        SetComboboxBinding(cbEditGoodsCD, "商品", True)
        SetComboboxBinding(cbEditGoodsName, "商品", False)

        ' dgvViewのセット
        SetdgvView()

        ' dgvViewのデータが新規にされている場合
        If dgvView.CurrentRow Is Nothing Then SettpEditNew()

        ' COMポート名 のセット
        SetcbPortName()

        ' インポートボタンのセット
        SetImportButton(True)

        ' 登録ボタンのセット
        SetEntryButton(False)

        ' これは開発用の処理・・・通常は実行されない・・・
        If DefaultTable IsNot Nothing Then btnImport.PerformClick()

    End Sub

    ''' <summary>フォームクローズ時処理</summary>
    ''' <remarks>トリガーアクションキャンセル可</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub frmWorkTerminal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The grid is bound in SetdgvView to the DataTable that holds the unposted rows, so this
        ' cast reaches them.
        Dim dt As DataTable = CType(dgvView.DataSource, DataTable)

        ' The prompt appears only when rows remain. Entry removes completed rows, so any row left
        ' here has not been posted. Cancel sets e.Cancel and keeps the form open with its rows; OK
        ' lets the close go ahead.
        If dt.Rows.Count <> 0 Then
            If MessageBox.Show("登録が完了していないデータが存在します。" + _
                               "このデータを削除しますか？", _
                               "削除確認", _
                               MessageBoxButtons.OKCancel, _
                               MessageBoxIcon.Information, _
                               MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then
                e.Cancel = True
            Else

            End If
        Else

        End If

    End Sub

    ''' <summary>フォームクローズ後処理</summary>
    ''' <remarks>フォームが消える直前に処理</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub frmWorkTerminal_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' 端末データ受信部分のリソース解放
        If p IsNot Nothing Then p.Close()

        ' プロファイル更新
        Settings.Instance.PortName = cbPortName.Text
        ' プロパティファイルに書き込む
        Settings.SaveToBinaryFile()

        ' メインフォームを表示する
        frm.Show()

        ' 使用したリソースは解放する
        Me.Dispose()

    End Sub

#Region "作業状況ボタンのフォーム イベント"
    ''' <remarks>処理に対応する作業状況を表示</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub btnWorkCondition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWorkCondition.Click
        ' 自フォームを閉じて、呼び出し元のフォームの「作業状況ボタン」を呼び出す
        Me.Close()

        ' メインフォームのセットアップ
        frm.btnWorkCondition.PerformClick()
    End Sub

    ''' <summary>終了ボタンイベント</summary>
    ''' <remarks>フォームクローズ処理へ転送</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        ' Close raises FormClosing, so the unposted-rows prompt applies here too.
        Me.Close()
    End Sub

#End Region

#Region "通信 イベント"

#Region "インポート ボタン イベント"

    ''' <summary>通信インボートボタンイベント処理</summary>
    ''' <remarks>端末データをdbに変換・登録処理へ転送</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        ' This is the same bound table as in FormClosing, holding rows from an earlier import or
        ' from manual entry.
        Dim dt As DataTable = CType(dgvView.DataSource, DataTable)

        ' dt のデータ受信済のデータがある場合
        If dt.Rows.Count <> 0 Then
            ' Cancel aborts the import and leaves the rows alone. OK clears them from the grid
            ' only; their 端末履歴DB rows written earlier are not touched here.
            If MessageBox.Show("登録が完了していないデータが存在します。" + _
                               "このデータを削除しますか？", _
                               "削除確認", _
                               MessageBoxButtons.OKCancel, _
                               MessageBoxIcon.Information, _
                               MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then Exit Sub
            dt.Rows.Clear()
        End If

        ' インポートの実行中はインポートボタンを無効にする
        SetImportButton(False)

        ' The Finally block re-enables import and clears the progress bar on every exit from this
        ' block, including the Exit Sub after a failed receive and any exception.
        Try
            ' ============================================================
            ' 受信用のデータテーブル
            ' ============================================================
            Dim R As DataTable = New DataTable()
            ' 端末から受信する場合
            If DefaultTable Is Nothing Then

                ' ===== COMポートが開けなかったら =====
                If Not p.Rcv(cbPortName.Text, R) Then
                    ' Rcv returned False, and nothing has been added to dt at this point.
                    MessageBox.Show("端末データの受信に失敗しました。", "受信ラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    ' コンポートを閉じる ボタン処理可 に
                    SetImportButton(True)

                    Exit Sub
                End If

                ' The progress maximum equals the received row count, with one step per row in the
                ' loop below.
                ResettspbInfo(ssStatus, "データ受信中...", R.Rows.Count)

                ' Terminal fields are renamed into the grid layout. 棚番 becomes 作業CD, 担当CD becomes
                ' 作業者CD, 品番 becomes 商品CD, and 年月日 and 時刻 joined by a space become 作業日時. IDs and
                ' names stay empty until the analysis pass.
                For Each InRow As DataRow In R.Rows
                    tspbInfo.Value += 1
                    Dim NewRow As DataRow = dt.NewRow()

                    NewRow.Item("作業CD") = SetTableValue(Convert.ToString(InRow.Item("棚番")))
                    NewRow.Item("機器ID") = SetTableValue(Convert.ToInt32(InRow.Item("機器ID")))
                    NewRow.Item("作業者CD") = SetTableValue(Convert.ToString(InRow.Item("担当CD")))
                    NewRow.Item("作業日時") = SetTableValue(Convert.ToString(InRow.Item("年月日")) + " " + Convert.ToString(InRow.Item("時刻")))
                    NewRow.Item("商品CD") = SetTableValue(Convert.ToString(InRow.Item("品番")))
                    NewRow.Item("数量") = SetTableValue(InRow.Item("数量"))
                    ' Every imported row starts unposted.
                    NewRow.Item("完了") = False

                    ' dtにデータを追加
                    dt.Rows.Add(NewRow)
                Next

                ' The maximum is twice the row count because the merge loop and the zero-removal
                ' loop below each step once per row.
                ResettspbInfo(ssStatus, "データ整理中...", dt.Rows.Count * 2)

                ' 数量ゼロの処理を削除し、その他の同一内容のデータがあった場合にかき集める
                For i As Integer = dt.Rows.Count - 1 To 0 Step -1
                    tspbInfo.Value += 1

                    ' Rows zeroed by an earlier merge are skipped as both target and source.
                    ' Example with rows [A/X 3, B/Y 2, A/X 5] as 作業CD/商品CD and 数量: i=2 collects
                    ' row 0, giving A/X 8 and leaving row 0 at 0. i=1 meets only the zeroed row 0,
                    ' and i=0 is already zero. The zero pass then leaves [B/Y 2, A/X 8].
                    If dt.Rows(i).Item("数量") = 0 Then Continue For
                    ' The inner scan runs downward from the outer row, so the highest-index row of
                    ' each 作業CD/商品CD group survives. It keeps its own 機器ID, 作業者CD and 作業日時. Only
                    ' quantities are combined, and 作業者CD plays no part in the match.
                    For j As Integer = i - 1 To 0 Step -1
                        If dt.Rows(j).Item("数量") = 0 Then Continue For

                        ' 作業CD、商品CDが同じであれば数量をかき集める
                        If dt.Rows(i).Item("作業CD") = dt.Rows(j).Item("作業CD") And _
                           dt.Rows(i).Item("商品CD") = dt.Rows(j).Item("商品CD") Then

                            ' 数量をかき集めて、先に処理したデータの数量は ゼロ にする
                            dt.Rows(i).Item("数量") += dt.Rows(j).Item("数量")
                            ' Zeroing marks the source row for removal in the loop below. Rows
                            ' received with quantity 0 are removed the same way.
                            dt.Rows(j).Item("数量") = 0

                        End If
                    Next j
                Next i

                ' 数量にゼロが残っている行を削除する
                For i As Integer = dt.Rows.Count - 1 To 0 Step -1
                    ' This pass steps once per row, matching the second half of the progress
                    ' maximum.
                    tspbInfo.Value += 1

                    ' The loop runs backwards so that deleting a newly added row, which takes it
                    ' out of the collection, does not shift the rows still to be checked.
                    If dt.Rows(i).Item("数量") = 0 Then dt.Rows(i).Delete()
                Next i

                ' テストの場合
            Else

                ' Test rows are copied with no merge, no zero filtering and no progress steps. A
                ' re-imported line is not posted yet, so 完了 starts False.
                For Each InRow As DataRow In DefaultTable.Rows
                    Dim NewRow As DataRow = dt.NewRow()

                    NewRow.Item("作業CD") = InRow.Item("作業CD")
                    NewRow.Item("機器ID") = InRow.Item("機器ID")
                    NewRow.Item("作業者CD") = InRow.Item("作業者CD")
                    NewRow.Item("作業日時") = InRow.Item("作業日時")
                    NewRow.Item("商品CD") = InRow.Item("商品CD")
                    NewRow.Item("数量") = InRow.Item("数量")
                    NewRow.Item("完了") = False

                    ' dtにデータを追加
                    dt.Rows.Add(NewRow)

                Next

            End If

            ' The analysis pass covers rows from either source, one progress step per row.
            ResettspbInfo(ssStatus, "データ解析中...", dt.Rows.Count)

            ' Each row's codes are resolved to IDs and names through the master tables. The row is
            ' then inserted into 端末履歴DB, which gives it the 端末履歴ID that later edits use to find
            ' it.
            For Each Row As DataRow In dt.Rows
                tspbInfo.Value += 1
                Dim Temp() As String

                ' 本来、作業CDは6桁の数字である必要がある
                ' うち、上位二桁は棚もしくは商品を表す
                ' しかし、先頭が0でも1でもない場合、棚番ではない
                ' その数字は単なる作業名であるため、作業CDとして処理する

                ' 作業CD で作業テーブルを検索
                Temp = GetIDfromCD("作業", CType(Row.Item("作業CD"), String))

                ' 作業CDの先頭が0でも1でもない場合、作業として扱わない
                If Not Convert.ToString(Row.Item("作業CD")).Substring(0, 1) = "0" And _
                   Not Convert.ToString(Row.Item("作業CD")).Substring(0, 1) = "1" Then
                    ' A 作業CD whose first character is neither 0 nor 1 keeps no 作業ID or 作業名 even
                    ' when the lookup found it, so the entry button later rejects the row. A
                    ' missing or empty 作業CD raises an exception here or in the lookup above, and
                    ' the Catch block ends the import.
                    Temp = Nothing

                End If

                ' Only the first returned ID is used for the work lookup. The product lookup below
                ' asks the user when several products match.
                If Temp IsNot Nothing Then Row.Item("作業ID") = SetTableValue(Temp(0))
                If Temp IsNot Nothing Then Row.Item("作業名") = SetTableValue(GetNamefromID("作業", Temp(0)))

                '作業者CD が入力されている場合
                If Not Row.Item("作業者CD") Is DBNull.Value Then

                    ' 作業者CD で ユーザー テーブルを検索
                    Temp = GetIDfromCD("ユーザー", Row.Item("作業者CD"))
                    ' A worker code with no match leaves 作業者ID empty, and the entry button reports
                    ' such rows.
                    If Temp IsNot Nothing Then Row.Item("作業者ID") = SetTableValue(Temp(0))
                End If

                ' 商品CD で 商品テーブル を検索
                Temp = GetIDfromCD("商品", Row.Item("商品CD"))

                ' 商品が見つからなかった場合
                If Temp Is Nothing Then
                    ' An unknown product code clears the ID and name, and the shelf step below is
                    ' then skipped.
                    Row.Item("商品ID") = DBNull.Value
                    Row.Item("商品名") = DBNull.Value

                    ' 商品が一つに特定できた場合
                ElseIf Temp.Length = 1 Then
                    ' With exactly one match, the name is looked up from the ID just stored.
                    Row.Item("商品ID") = SetTableValue(Temp(0))
                    Row.Item("商品名") = SetTableValue(GetNamefromID("商品", CType(Row.Item("商品ID"), String)))

                    ' 複数の商品があった場合
                Else
                    Dim dgt As DataTable = New DataTable
                    ' Several products share this code. All 商品情報 rows with it are shown, and the
                    ' user's pick supplies the ID and name.
                    Dim d As dlgSelectObject = New dlgSelectObject(GetGoodsTable(CType(Row.Item("商品CD"), String)), "商品CD " & Row.Item("商品CD") & " は複数登録されています。", "商品")
                    d.ShowDialog()
                    Row.Item("商品ID") = d.SelectRow.Item("商品ID")
                    Row.Item("商品名") = d.SelectRow.Item("商品名")
                    d.Dispose()

                End If
                ' 商品CD で 商品テーブル を検索

                If Row.Item("商品ID") IsNot DBNull.Value Then
                    ' The shelf ID comes from the product. The shelf label is the shelf's name
                    ' followed by GetShelfNumber of the product code.
                    Row.Item("棚ID") = SetTableValue(GetShelfID(CType(Row.Item("商品ID"), Integer)))
                    Row.Item("棚名") = GetNamefromID("棚", Convert.ToString(Row.Item("棚ID"))) & GetShelfNumber(Convert.ToString(Row.Item("商品CD")))

                End If

                ' データベースへ登録
                InsertDatabase(Row)

            Next

            ' Reached only when every row was resolved and inserted without an exception. Posting
            ' waits for the entry button.
            MessageBox.Show("端末データの取り込みに成功しました。" + vbNewLine + _
                            "内容を確認し、登録ボタンを押してください。", "取り込み完了")

            ' 登録ボタンのセット
            SetEntryButton(True)

        Catch ex As Exception
            ' Rows inserted into 端末履歴DB before the failure stay in the database and in the grid;
            ' only the entry button is locked.
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' 登録ボタンをロック
            SetEntryButton(False)

        Finally
            ' コンポートを閉じる ボタン処理可 に
            SetImportButton(True)
            ' Clears the status text and progress after success and failure alike.
            ResettspbInfo(ssStatus, "", 0)
        End Try

        ' dgvView に行がある場合
        If dgvView.Rows.Count <> 0 Then

            ' 一番目の行にカレントセルを設定
            dgvView.CurrentCell = Nothing
            ' Setting the current cell to Nothing first makes the change event fire even when row
            ' 0 was already current, so the edit panel is refilled from the new data.
            dgvView.CurrentCell = dgvView.Rows(0).Cells("作業CD")
        End If

    End Sub
#End Region

    ''' <summary>中止ボタンイベント</summary>
    ''' <remarks>インポート ボタンの処理を中断する</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click

        ' インポート用User割り込みフラグをセットし、呼び出し元でそれを検知する
        p.UsrIntFlg = 1

        ' Sets only the port object's flag and swaps the buttons back; no rows are touched.
        SetImportButton(True)

    End Sub

    ''' <summary>登録ボタンイベント</summary>
    ''' <remarks>データグリッドビュー内のデータをデータベースへ登録する</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub btnEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEntry.Click

        ' Posting runs in two passes. The first checks every row; the second matches each row to
        ' the database.
        Dim dt As DataTable = CType(dgvView.DataSource, DataTable)

        ResettspbInfo(ssStatus, "データ確認中...", dt.Rows.Count)

        For Each Row As DataRow In dt.Rows

            If Row.Item("作業ID") Is DBNull.Value Then
                ' IndexOf plus one gives the 1-based row number shown to the user, so the third
                ' table row is reported as 3 行目.
                Dim dgRowIndex As Integer = dt.Rows.IndexOf(Row) + 1
                MessageBox.Show(dgRowIndex.ToString + " 行目 - 作業CD " & Row.Item("作業CD") & " はデータベースに登録されていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf Row.Item("作業者CD") Is DBNull.Value Then
                Dim dgRowIndex As Integer = dt.Rows.IndexOf(Row) + 1
                MessageBox.Show(dgRowIndex.ToString + " 行目 - 作業者CDが入力されていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf Row.Item("作業者ID") Is DBNull.Value Then
                Dim dgRowIndex As Integer = dt.Rows.IndexOf(Row) + 1
                MessageBox.Show(dgRowIndex.ToString + " 行目 - 作業者CD " & Row.Item("作業者CD") & " はデータベースに登録されていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf Row.Item("商品ID") Is DBNull.Value Then
                Dim dgRowIndex As Integer = dt.Rows.IndexOf(Row) + 1
                MessageBox.Show(dgRowIndex.ToString + " 行目 - 商品CD " & Row.Item("商品CD") & " はデータベースに登録されていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else

                ' A row with all four IDs passes on. Any failing row falls through to the Exit Sub
                ' below, so one bad row stops the whole posting before anything is written.
                Continue For
            End If

            ResettspbInfo(ssStatus, "", 0)
            Exit Sub
        Next Row

        ' From here each row is handled on its own. A row that cannot be matched is skipped and
        ' stays in the grid.
        ResettspbInfo(ssStatus, "登録中...", dt.Rows.Count)

        For Each Row As DataRow In dt.Rows

            ' An 入庫 row starts a new process. A work number is issued, and one transaction is
            ' inserted for each task that GetManegerTaskDB lists for the product, except tasks
            ' whose 作業CD starts with 1.
            If Row.Item("作業名") = "入庫" Then

                ' 処理番号を発行
                Dim strWorkNumber As String = SQLModule.GetWorkNo
                ' データテーブル：作業CD
                Dim dtTask As DataTable = GetManegerTaskDB(Convert.ToString(Row.Item("商品ID")))

                ' Every transaction inserted for this row shares strWorkNumber and takes the row's
                ' product ID and quantity.
                For Each rowTask As DataRow In dtTask.Rows
                    ' 作業CD　1 は処理しない
                    If Convert.ToString(rowTask.Item("作業CD")).Substring(0, 1) = "1" Then Continue For
                    ' データベースの登録： トランザクション追加
                    Dim intTransactionID As Integer = InsertTransactionDB( _
                                                                           strWorkNumber, _
                                                                           CType(Row.Item("商品ID"), Integer), _
                                                                           CType(rowTask.Item("作業ID"), Integer), _
                                                                           CType(Row.Item("数量"), Integer))

                    ' データベースの登録： 入力 -> 完了
                    If rowTask.Item("作業ID") = 1 Then
                        ' The task with 作業ID 1 is completed at once with the row's quantity and
                        ' strUserID. The other tasks are only inserted here.
                        UpdateTransactionDB(CType(Row.Item("数量"), Integer), _
                                                    intTransactionID, _
                                                 Convert.ToInt32(strUserID), _
                                                 True)

                    End If

                Next rowTask

                ' 登録済みフラグセット
                Row.Item("完了") = True

            Else
                ' データベース：トランザクションから 商品ID と 作業ID から行を取得
                Dim TargetRow As DataRow
                ' The loop repeats only when CheckCount has set TargetRow to Nothing through its
                ' ByRef parameter, which happens when the user asks to choose again. No match, or
                ' a refused quantity, jumps to CONTINUE_FOR and leaves 完了 False, so the row
                ' remains.
                Do
                    TargetRow = GetTargetRow(CType(Row.Item("商品ID"), String), _
                                             CType(Row.Item("作業ID"), String))
                    ' 対象の行が特定できない場合
                    If TargetRow Is Nothing Then GoTo CONTINUE_FOR

                    ' 指定された数量が未完了項目と異なる場合、個数の確認が必要
                    If Not CheckCount(TargetRow, Row) Then GoTo CONTINUE_FOR
                Loop While TargetRow Is Nothing
                ' テーブル端末履歴DB,商品移動履歴DB,在庫管理DB
                UpdateTransactionDB(CType(Row.Item("数量"), Integer), _
                                    CType(TargetRow.Item("トランザクションID"), Integer), _
                                    Convert.ToInt32(strUserID), _
                                    True)

                ' 棚入れ / 出庫 完了
                If Row.Item("作業名") = "棚入れ" Or Row.Item("作業名") = "出庫" Then
                    ' 未終了の作業をチェック
                    CheckWorkFinished(TargetRow)

                    ' 棚入れの結果を反映させる
                    UpdateInventoryDatabase(Row)
                End If

                '   完了を反映
                Row.Item("完了") = True
            End If

            ' Only rows posted in this pass get 完了 set in 端末履歴DB. Skipped rows reach the label
            ' directly.
            If Row.Item("完了") Then UpdateWorkFinished(Row)

' Jump target for rows that could not be matched. It sits just before Next, so the loop moves on
' to the next row.
CONTINUE_FOR:
        Next Row

        ' 完了した行を消す
        For i As Integer = dt.Rows.Count - 1 To 0 Step -1
            ' Completed rows are removed backwards so that deletions do not shift unchecked
            ' indexes. The rows left behind are the ones that failed.
            If dt.Rows(i).Item("完了") Then dt.Rows(i).Delete()
        Next i

        ' An empty table means every row was posted.
        If dt.Rows.Count = 0 Then
            MessageBox.Show("データベースに登録しました。", "登録完了")
        Else
            MessageBox.Show("データベースに登録できなかった処理が残りました。" + _
                            "内容を確認し、再度登録を行ってください。", _
                            "登録未完了", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        ResettspbInfo(ssStatus, "", 0)
    End Sub

    ''' <summary>テキストボックスエンター処理</summary>
    ''' <remarks>1文字目に選択</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub txtEdit_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEditCount.Enter

        ' Selecting the whole count on entry lets a typed number replace the old one.
        Dim txt As TextBox = CType(sender, TextBox)
        txt.Select(0, txt.Text.Length)

    End Sub

    ''' <summary>作業CDコンボボックス値変更時処理</summary>
    ''' <remarks>作業名コンボボックス同期</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub cbEditTaskCD_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEditTaskCD.SelectedValueChanged

        ' SelectedValue is Nothing while the boxes are cleared or bound, and skipping that case
        ' stops the pair from clearing each other. Both boxes hold 作業 IDs as values, so copying
        ' SelectedValue selects the matching name.
        If cbEditTaskCD.SelectedValue Is Nothing Then Exit Sub
        ' 商品の作業名を変更されたセルの作業名としてセットする
        cbEditTaskName.SelectedValue = cbEditTaskCD.SelectedValue

    End Sub


    ''' <summary>作業名コンボボックス値変更時処理</summary>
    ''' <remarks>作業CDコンボボックス同期</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub cbEditTaskName_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEditTaskName.SelectedValueChanged

        ' This is the mirror of the code-box handler and has the same Nothing guard.
        If cbEditTaskName.SelectedValue Is Nothing Then Exit Sub
        ' 商品の作業名を変更されたセルの作業名としてセットする
        cbEditTaskCD.SelectedValue = cbEditTaskName.SelectedValue

    End Sub
    ''' <summary>作業コンボボックス更新時処理</summary>
    ''' <remarks>エラーを検出しデータベースへ転送</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub cbEditTask_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cbEditTaskName.Validating, cbEditTaskCD.Validating

        ' データグリットビューが「Nothing」でない：かつ、
        ' 編集セルの作業CDと選択されたデータグリッドビューの作業CDが
        ' 一致していない場合
        If dgvView.CurrentRow Is Nothing Then
        ElseIf cbEditTaskCD.Text = Convert.ToString(dgvView.CurrentRow.Cells("作業CD").Value) Then
        Else
            ' Reached only when a grid row is current and the code box text differs from that
            ' row's 作業CD. The comparison uses the code box whichever of the two boxes raised the
            ' event.
            Dim cb As ComboBox = CType(sender, ComboBox)

            ' データベースへ更新
            ' 作業が選択されているか？
            If CheckEditTask(cb) Then
                ' 選択されていない場合
                e.Cancel = True
            Else
                ' 選択されている場合
                Dim dt As DataTable = CType(dgvView.DataSource, DataTable)
                ' The table row is found by 端末履歴ID rather than by grid position. Temp(0) takes the
                ' first match.
                Dim Temp() As DataRow = dt.Select("端末履歴ID = " + Convert.ToString(dgvView.CurrentRow.Cells("端末履歴ID").Value))

                ' ID, code and name go into the table first. UpdateDatabase then reads the current
                ' grid row's ID to find this same row and saves its codes.
                Temp(0).Item("作業ID") = SetTableValue(cbEditTaskCD.SelectedValue)
                Temp(0).Item("作業CD") = SetTableValue(cbEditTaskCD.Text)
                Temp(0).Item("作業名") = SetTableValue(GetNamefromID("作業", CType(Temp(0).Item("作業ID"), String)))

                ' A one-step progress bar shows the single update and is reset with an empty label
                ' afterwards.
                ResettspbInfo(ssStatus, "更新中...", 1)
                tspbInfo.Value += 1
                UpdateDatabase()
                ResettspbInfo(ssStatus, "", 1)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Follows the pattern of the work handler. When the box text differs from the current row's
    ''' 作業者CD, a missing selection cancels leaving the box; otherwise the row's worker ID and code
    ''' are updated and saved.
    ''' </summary>
    Private Sub cbEditUserCD_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cbEditUserCD.Validating

        ' データグリットビューが「Nothing」でない：かつ、
        ' 編集セルの作業者CDと選択されたデータグリッドビューの作業者CDが
        ' 一致していない場合
        If dgvView.CurrentRow Is Nothing Then
        ElseIf cbEditUserCD.Text = Convert.ToString(dgvView.CurrentRow.Cells("作業者CD").Value) Then
        Else

            ' データベースへ更新
            ' 作業者が選択されているか？
            If CheckEditUserCD() Then
                ' 選択されていない場合
                e.Cancel = True
            Else
                ' 選択されている場合
                Dim dt As DataTable = CType(dgvView.DataSource, DataTable)
                Dim Temp() As DataRow = dt.Select("端末履歴ID = " + Convert.ToString(dgvView.CurrentRow.Cells("端末履歴ID").Value))

                ' The grid keeps no worker name, so only the ID and code change.
                Temp(0).Item("作業者ID") = SetTableValue(cbEditUserCD.SelectedValue)
                Temp(0).Item("作業者CD") = SetTableValue(cbEditUserCD.Text)

                ResettspbInfo(ssStatus, "更新中...", 1)
                tspbInfo.Value += 1
                UpdateDatabase()
                ResettspbInfo(ssStatus, "", 1)

            End If
        End If

    End Sub

    ''' <summary>商品コンボボックス値変更時処理</summary>
    ''' <remarks>商品名コンボボックス同期</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub cbEditGoodsCD_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEditGoodsCD.SelectedValueChanged

        ' Both product boxes hold 商品 IDs as values, so this selects the matching name.
        If cbEditGoodsCD.SelectedValue Is Nothing Then Exit Sub

        ' 商品の商品名を変更されたセルの商品名としてセットする
        cbEditGoodsName.SelectedValue = cbEditGoodsCD.SelectedValue

    End Sub
    ''' <summary>商品名コンボボックス値変更時処理</summary>
    ''' <remarks>商品CDコンボボックス同期</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub cbEditGoodsName_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEditGoodsName.SelectedValueChanged

        ' This is the mirror of the code-box handler, with the same Nothing guard.
        If cbEditGoodsName.SelectedValue Is Nothing Then Exit Sub

        ' 商品の商品名を変更されたセルの商品名としてセットする
        cbEditGoodsCD.SelectedValue = cbEditGoodsName.SelectedValue

    End Sub
    ''' <summary>商品コンボボックス更新時処理</summary>
    ''' <remarks>エラーを検出しデータベースへ転送</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub cbEditGoods_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cbEditGoodsName.Validating, cbEditGoodsCD.Validating

        ' データグリットビューが「Nothing」でない：かつ、
        ' 編集セルの商品名と選択されたデータグリッドビューの商品名が
        ' 一致していない場合
        If dgvView.CurrentRow Is Nothing Then
        ElseIf cbEditGoodsName.Text = Convert.ToString(dgvView.CurrentRow.Cells("商品名").Value) Then
        Else
            ' The comparison here is between the product name text and the row's 商品名, not the
            ' code.
            Dim cb As ComboBox = CType(sender, ComboBox)

            ' データベースへ更新
            ' 商品が選択されているか？
            If CheckEditGoods(cb) Then
                ' 選択されていない場合
                e.Cancel = True
            Else
                ' 選択されている場合
                Dim dt As DataTable = CType(dgvView.DataSource, DataTable)
                Dim Temp() As DataRow = dt.Select("端末履歴ID = " + Convert.ToString(dgvView.CurrentRow.Cells("端末履歴ID").Value))

                ' A new product also means a new shelf, so 棚ID and 棚名 are recomputed as in the
                ' import.
                Temp(0).Item("商品ID") = SetTableValue(cbEditGoodsCD.SelectedValue)
                Temp(0).Item("商品CD") = SetTableValue(cbEditGoodsCD.Text)
                Temp(0).Item("商品名") = SetTableValue(GetNamefromID("商品", CType(Temp(0).Item("商品ID"), String)))

                Temp(0).Item("棚ID") = SetTableValue(GetShelfID(CType(Temp(0).Item("商品ID"), Integer)))
                Dim strGoodsCD As String = Convert.ToString(Temp(0).Item("商品CD"))
                Temp(0).Item("棚名") = GetNamefromID("棚", Convert.ToString(Temp(0).Item("棚ID"))) + GetShelfNumber(Convert.ToString(Temp(0).Item("商品CD")))

                ' This is the same one-step progress display used by the other edit handlers.
                ResettspbInfo(ssStatus, "更新中...", 1)
                tspbInfo.Value += 1
                UpdateDatabase()
                ResettspbInfo(ssStatus, "", 1)
            End If
        End If

    End Sub

    ''' <summary>数量テキストボックス更新時処理</summary>
    ''' <remarks>エラーを検出しデータベースへ転送</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub txtEditCount_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEditCount.Validating

        ' Trimming first means the count is compared and checked without surrounding spaces.
        txtEditCount.Text = txtEditCount.Text.Trim()

        ' データグリットビューが「Nothing」でない：かつ、
        ' 編集セルの数量と選択されたデータグリッドビューの数量が
        ' 一致していない場合
        If dgvView.CurrentRow Is Nothing Then
        ElseIf txtEditCount.Text = Convert.ToString(dgvView.CurrentRow.Cells("数量").Value) Then
        Else

            ' データベースへ更新
            ' 数量が半角数字か？
            If CheckEditCount() Then
                '数量が不正
                e.Cancel = True
            Else
                '数量が正しい
                txtEditCount.Text = Convert.ToInt32(txtEditCount.Text).ToString()
                ' The text has just been rewritten through Convert.ToInt32, so an entry of 007 is
                ' stored and shown as 7.
                Dim dt As DataTable = CType(dgvView.DataSource, DataTable)
                Dim Temp() As DataRow = dt.Select("端末履歴ID = " + Convert.ToString(dgvView.CurrentRow.Cells("端末履歴ID").Value))


                ' The text goes into the Integer 数量 column.
                Temp(0).Item("数量") = SetTableValue(txtEditCount.Text)

                ResettspbInfo(ssStatus, "更新中...", 1)
                tspbInfo.Value += 1
                UpdateDatabase()
                ResettspbInfo(ssStatus, "", 1)
            End If
        End If

    End Sub
#Region "編集ボタンのフォーム イベント"

    ''' <summary>新規作成ボタンイベント</summary>
    ''' <remarks>新規データ生成またはデータリストを新規に上書き</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

        ' 新規-登録の切り替え時
        ' 新規作成ボタンのテキストが「新規作成」の場合
        If btnNew.Text = "新規作成(&N)" Then

            ' 編集部分を新規にし、全て入力(入力項目をクリア)する
            dgvView.CurrentCell = Nothing
            ' The button text doubles as the mode flag. In 新規作成 mode the panel is cleared, and
            ' SettpEditNew switches the text to 登録 so that the next click registers.
            SettpEditNew()
            cbEditTaskCD.Select()

        Else

            ' 新規-登録の登録時
            ' 作業CDのエラーチェック ｜ 作業者CD のエラーチェック ｜ 商品CD のエラーチェック ｜ 数量のエラーチェック
            If CheckEditTask(cbEditTaskCD) OrElse CheckEditUserCD() OrElse CheckEditGoods(cbEditGoodsCD) OrElse CheckEditCount() Then Exit Sub

            ' The checks above run with OrElse, so only the first failing field reports and takes
            ' focus; each check returns True on failure.
            Dim dt As DataTable = CType(dgvView.DataSource, DataTable)
            Dim NewRow As DataRow = dt.NewRow()

            NewRow.Item("作業ID") = SetTableValue(cbEditTaskCD.SelectedValue)
            NewRow.Item("作業CD") = SetTableValue(cbEditTaskCD.Text)
            NewRow.Item("作業名") = SetTableValue(GetNamefromID("作業", NewRow.Item("作業ID")))
            ' Rows entered by hand have no terminal, so 機器ID is empty and 作業日時 is the current
            ' time.
            NewRow.Item("機器ID") = DBNull.Value
            NewRow.Item("作業者ID") = SetTableValue(cbEditUserCD.SelectedValue)
            NewRow.Item("作業者CD") = SetTableValue(cbEditUserCD.Text)
            NewRow.Item("作業日時") = Now.ToString("yyyy/MM/dd HH:mm:ss")
            NewRow.Item("商品ID") = SetTableValue(cbEditGoodsCD.SelectedValue)
            NewRow.Item("商品CD") = SetTableValue(cbEditGoodsCD.Text)
            NewRow.Item("商品名") = SetTableValue(GetNamefromID("商品", NewRow.Item("商品ID")))
            NewRow.Item("数量") = SetTableValue(txtEditCount.Text)

            ' Shelf fields are derived the same way as during import.
            NewRow.Item("棚ID") = SetTableValue(GetShelfID(CType(NewRow.Item("商品ID"), Integer)))
            NewRow.Item("棚名") = GetNamefromID("棚", Convert.ToString(NewRow.Item("棚ID"))) + GetShelfNumber(Convert.ToString(NewRow.Item("商品CD")))
            NewRow.Item("完了") = False

            ' データテーブルに行を追記
            dt.Rows.Add(NewRow)

            ' Shows a single progress step while the new row is inserted.
            ResettspbInfo(ssStatus, "更新中...", 1)
            tspbInfo.Value += 1

            '端末履歴テーブルにデータを追加
            InsertDatabase(NewRow)

            '追加した行まで移動
            For Each tmpRow As DataGridViewRow In dgvView.Rows
                ' InsertDatabase has set the new 端末履歴ID. The grid row that carries it is found and
                ' made current, which fires CurrentCellChanged and returns the button to 新規作成.
                If tmpRow.Cells("端末履歴ID").Value <> NewRow.Item("端末履歴ID") Then
                    Continue For
                Else
                    dgvView.CurrentCell = tmpRow.Cells("作業CD")
                    Exit For
                End If
            Next

            MessageBox.Show("登録しました。", "新規作成", MessageBoxButtons.OK)
            ResettspbInfo(ssStatus, "", 1)
        End If
        ' 新規-登録の登録時

    End Sub

    ''' <summary>削除ボタンイベント処理</summary>
    ''' <remarks>データグリッドビュー内のデータを削除</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' With no current row there is nothing to delete. The prompt's default button is Cancel.
        If dgvView.CurrentRow Is Nothing Then Exit Sub
        If MessageBox.Show("一覧の選択しているデータを削除します。", "削除確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then Exit Sub

        Dim dt As DataTable = CType(dgvView.DataSource, DataTable)
        ' Only the in-memory row is removed; no database statement for its 端末履歴DB row is issued
        ' here.
        Dim Temp() As DataRow = dt.Select("端末履歴ID = " + Convert.ToString(dgvView.CurrentRow.Cells("端末履歴ID").Value))

        dt.Rows.Remove(Temp(0))

    End Sub

    ''' <summary>全ての削除ボタンイベント処理</summary>
    ''' <remarks>データグリッドビュー内のデータを全て削除</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub btnAllDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllDelete.Click

        If MessageBox.Show("一覧のデータをすべて削除します。", "削除確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then Exit Sub

        Dim dt As DataTable = CType(dgvView.DataSource, DataTable)
        ' Clears every row from the table without any database statement.
        dt.Rows.Clear()
    End Sub


#End Region

    ''' <summary>印刷プレビュー処理</summary>
    ''' <remarks>データグリッドビュー内のデータの印刷プレビューを表示する</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        ' dgvPrint is assigned before the preview dialog opens, so the print routines work from
        ' this grid.
        dgvPrint = dgvView

        Dim d As dlgPreview = New dlgPreview

        ' The preview opens only when CheckPrinter returns True.
        If CheckPrinter() Then d.ShowDialog()

    End Sub

    ''' <summary>印刷処理</summary>
    ''' <remarks>データグリッドビュー内のデータを印刷する</remarks>
    ''' <param name="sender">イベント発生源</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' The grid is handed over through dgvPrint the same way as for the preview.
        dgvPrint = dgvView

        Print()

    End Sub

#End Region

#End Region

    ''' <summary>dgvViewのカーソル変更時</summary>
    ''' <remarks>データグリッドビューのカーソル変更時に右の編集コントロールに入力値を反映させる</remarks>
    ''' <param name="sender">イベントの発生源</param>
    ''' <param name="e">イベントに関連付けられている「EventArgs」型のオブジェクト</param>
    Private Sub dgvView_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvView.CurrentCellChanged
        ' まだdgvViewが初期化されていない場合 このイベントを無効にする
        If dgvView.DataSource Is Nothing Then Exit Sub

        ' 編集セルを新規にする
        SettpEditNew()
        ' The panel is cleared first, so with no current row it stays empty and in register mode.
        If dgvView.CurrentRow Is Nothing Then Exit Sub

        ' 選択されたデータグリッドビューのセルを編集セルにセットする
        cbEditTaskCD.SelectedValue = dgvView.CurrentRow.Cells("作業ID").Value
        ' Both boxes of each pair get the row's ID. The grid stores IDs, while the boxes display
        ' codes or names.
        cbEditTaskName.SelectedValue = dgvView.CurrentRow.Cells("作業ID").Value
        cbEditUserCD.SelectedValue = dgvView.CurrentRow.Cells("作業者ID").Value
        cbEditGoodsCD.SelectedValue = dgvView.CurrentRow.Cells("商品ID").Value
        cbEditGoodsName.SelectedValue = dgvView.CurrentRow.Cells("商品ID").Value
        ' The count is shown as text so that txtEditCount_Validating can compare it with the grid
        ' value.
        txtEditCount.Text = Convert.ToString(dgvView.CurrentRow.Cells("数量").Value)

        ' Switching back from 登録 makes the next click start a new entry rather than register.
        btnNew.Text = "新規作成(&N)"

    End Sub

    ''' <summary>作業Chk</summary>
    ''' <remarks>SelectedValueの存在をチェック</remarks>
    ''' <param name="cb">検証されるコントロール</param>
    Private Function CheckEditTask(ByVal cb As ComboBox) As Boolean
        ' SelectedValueの存在をチェック
        If cb.SelectedValue Is Nothing Then
            ' Returns True on failure, the reverse of a usual check. The message is shown and
            ' focus moves back to the box.
            MessageBox.Show("作業を選択してください。", "選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cb.Select()
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>作業者Chk</summary>
    ''' <remarks>SelectedValueの存在をチェック</remarks>
    Private Function CheckEditUserCD() As Boolean
        ' SelectedValueの存在をチェック
        If cbEditUserCD.SelectedValue Is Nothing Then
            ' True means no worker is selected, matching the convention of the other checks.
            MessageBox.Show("作業者を選択してください。", "選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbEditUserCD.Select()
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>商品Chk</summary>
    ''' <remarks>SelectedValueの存在をチェック</remarks>
    ''' <param name="cb">検証されるコントロール</param>
    Private Function CheckEditGoods(ByVal cb As ComboBox) As Boolean

        ' SelectedValueの存在をチェック
        If cb.SelectedValue Is Nothing Then
            ' True means no product is selected; cb tells which of the two product boxes gets
            ' focus.
            MessageBox.Show("商品を選択してください。", "選択エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cb.Select()
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>数量Chk</summary>
    ''' <remarks>数量が半角数字か？</remarks>
    Private Function CheckEditCount() As Boolean

        ' [編集.数量]が空：又は、
        ' [編集.数量]が数値でない場合
        If txtEditCount.Text = "" Then
            ' Empty text and non-integer text get separate messages. Both return True and move
            ' focus to the count box.
            MessageBox.Show("数量は必須入力項目です。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditCount.Select()
            Return True
        ElseIf Not IsInteger(txtEditCount.Text) Then
            MessageBox.Show("数量は半角数字で入力してください。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEditCount.Select()
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>dgvViewの初期設定</summary>
    ''' <remarks>dgvView</remarks>
    Private Sub SetdgvView()

        ' The order of the columns here sets the grid's column order. 作業日時 is a Date column, so
        ' strings assigned to it are converted on assignment.
        Dim dt As DataTable = New DataTable()

        ' 端末履歴ID is filled from the database after each insert and is the key that the edit
        ' handlers and UpdateDatabase search by.
        dt.Columns.Add("端末履歴ID", GetType(Integer))
        dt.Columns.Add("作業ID", GetType(Integer))
        dt.Columns.Add("作業CD", GetType(String))
        dt.Columns.Add("作業名", GetType(String))
        dt.Columns.Add("機器ID", GetType(Integer))
        dt.Columns.Add("作業者ID", GetType(Integer))
        dt.Columns.Add("作業者CD", GetType(String))
        dt.Columns.Add("作業日時", GetType(Date))
        dt.Columns.Add("商品ID", GetType(Integer))
        dt.Columns.Add("商品CD", GetType(String))
        dt.Columns.Add("商品名", GetType(String))
        dt.Columns.Add("数量", GetType(Integer))
        dt.Columns.Add("棚ID", GetType(Integer))
        dt.Columns.Add("棚名", GetType(String))
        dt.Columns.Add("完了", GetType(Boolean))

        ' Binding the table makes it the DataSource that every other method casts back to
        ' DataTable.
        dgvView.DataSource = dt

        Dim i As Integer
        For i = 0 To dgvView.Columns.Count - 1

            ' Each column is styled by SetdgvViewColumn. The first visible cell of row 0 becomes
            ' current if rows exist and nothing is current yet.
            SetdgvViewColumn(dgvView.Columns(i))

            ' 1行目＆dgv現ポインタ空＆
            ' i番目のカラムのVisible = On ならば
            If dgvView.Rows.Count <> 0 And dgvView.CurrentCell Is Nothing And dgvView.Columns(i).Visible Then
                ' dgv現ポインタ = 1行目のi番目(Visible = On)
                dgvView.CurrentCell = dgvView.Rows(0).Cells(i)
            End If
        Next

        ' Set after the loop, so it overrides anything SetdgvViewColumn did to this column's
        ' visibility.
        dgvView.Columns("完了").Visible = False

    End Sub

    ''' <summary>通信ポートComboBox</summary>
    ''' <remarks>ConfigFileで設定があればそのポート名。なければ一番目のポート名を表示</remarks>
    Private Sub SetcbPortName()
        ' Lists the serial ports present on this machine; with none, the box stays empty.
        Dim ports() As String = IO.Ports.SerialPort.GetPortNames
        Dim port As String

        For Each port In ports
            cbPortName.Items.Add(port)
        Next port

        ' A saved port name, if any, replaces the first-port default. FormClosed writes the box
        ' text back to the settings.
        If cbPortName.Items.Count <> 0 Then cbPortName.SelectedIndex = 0

        ' 通信ポート名が設定されていたら取り出して表示
        If Not Settings.Instance.PortName = "" Then cbPortName.Text = Settings.Instance.PortName


    End Sub

    ''' <summary>Importボタン処理可</summary>
    ''' <remarks>取り込みボタンと中止ボタンの有効・無効を切り替える</remarks>
    Private Sub SetImportButton(ByVal Flag As Boolean)
        ' Import and stop are never enabled at the same time.
        btnImport.Enabled = Flag
        btnStop.Enabled = Not Flag

    End Sub

    ''' <summary>Entryボタン処理</summary>
    ''' <remarks>Entryボタン処理</remarks>
    Private Sub SetEntryButton(ByVal Flag As Boolean)
        'グリッド全削除
        btnAllDelete.Enabled = Flag

        ' Posting and clearing all rows are enabled and disabled together.
        btnEntry.Enabled = Flag

    End Sub

    ''' <summary>編集欄の初期化</summary>
    ''' <remarks>編集欄を新規入力の状態にする</remarks>
    Private Sub SettpEditNew()
        ' Each combo box gets -1 as its selected value, the count is emptied and the button shows
        ' 登録, so the next click registers the panel's contents.
        cbEditTaskCD.SelectedValue = -1
        cbEditTaskName.SelectedValue = -1
        cbEditUserCD.SelectedValue = -1
        cbEditGoodsCD.SelectedValue = -1
        cbEditGoodsName.SelectedValue = -1
        txtEditCount.Text = ""

        btnNew.Text = "登録(&E)"

    End Sub

#Region "商品情報 テーブル"
    ''' <summary>商品情報テーブル</summary>
    ''' <remarks>一件の商品が特定できない時実行</remarks>
    ''' <param name="strGoodsCD">商品CD</param>
    Private Function GetGoodsTable(ByVal strGoodsCD As String) As DataTable

        ' Using disposes the connection, command and adapter. Fill opens and closes the connection
        ' itself.
        Using cn As New OleDb.OleDbConnection(Provider), _
            cm As OleDb.OleDbCommand = cn.CreateCommand(), _
            da As New OleDb.OleDbDataAdapter(cm)
            Dim dgT As DataTable = New DataTable()
            cm.CommandText = "SELECT * FROM 商品情報 WHERE 商品CD = ?"
            ' A Nothing code is sent as an empty string to the single positional parameter.
            cm.Parameters.AddWithValue("@商品CD", If(strGoodsCD, ""))
            da.Fill(dgT)

            Return dgT

        End Using

    End Function
#End Region

#Region "トランザクション テーブル"

    ''' <summary>トランザクション テーブル 行 取得</summary>
    ''' <param name="strGoodsID">商品ID</param>
    ''' <param name="strTaskID">作業ID</param>
    Private Function GetTargetRow(ByVal strGoodsID As String, _
                                  ByVal strTaskID As String) As DataRow
        ' The selected row is held here only in the case where several candidates exist.
        Dim TargetRow As DataRow

        Dim strMessage As String
        Dim d As dlgSelectObject

        ' テーブル：トランザクション取得
        Dim dT As DataTable = GetTransactionDB(strGoodsID, strTaskID)

        ' 行が見つからない場合
        If dT.Rows.Count = 0 Then
            ' No open transaction exists for this product and task. The user is told, and Nothing
            ' is returned, which makes the caller skip the row.
            MessageBox.Show("商品名 " + GetNamefromID("商品", strGoodsID) + " , 作業名 " + _
                            GetNamefromID("作業", strTaskID) + " の未完了の処理が見つかりませんでした。", "エラー", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Function GetTargetRow の 返却値
            Return Nothing

            ' 行が１つに定まる場合
        ElseIf dT.Rows.Count = 1 Then
            ' Function GetTargetRow の 返却値
            Return dT.Rows(0)

        Else
            ' 複数見つかった場合
            ' ０行目 商品名 = Rows(0).Item("商品名") ｜ ０行目 作業名 = Rows(0).Item("作業名")
            strMessage = "商品名 " & dT.Rows(0).Item("商品名") & ", 作業名 " & dT.Rows(0).Item("作業名") & " に対するデータが " & _
                         dT.Rows.Count.ToString & " 件見つかりました。"
            ' dT -> Table = ダイアログに渡すデータテーブル ｜ strMessage -> Header = ダイアログ上部に表示するメッセージ
            d = New dlgSelectObject(dT, strMessage, "トランザクション")
            ' Several candidates are shown under the first row's product and task names, and the
            ' row the user selects is returned.
            d.ShowDialog()
            TargetRow = d.SelectRow
            d.Dispose()

            Return TargetRow

        End If

    End Function

    ''' <summary>数量チェック</summary>
    ''' <remarks>ダイアログ上で数量の変更処理を行う</remarks>
    ''' <param name="TargetRow">テーブル： 未完了のトランザクションの行</param>
    ''' <param name="Row">データグリッドビューの入力行</param>
    Private Function CheckCount(ByRef TargetRow As DataRow, ByRef Row As DataRow) As Boolean
        ' Returns False only when the quantities differ, the user takes neither of them, and then
        ' declines to choose again.
        Dim RetVal As Integer

        ' トランザクションと端末履歴の数量が異なる場合
        If TargetRow.Item("数量") <> Row.Item("数量") Then
            ' 商品名, 作業名 は トランザクション と 商品情報　から取得
            Dim d As dlgSelectCountWork = New dlgSelectCountWork(CType(Row.Item("商品名"), String), CType(Row.Item("作業名"), String), _
                                                                 CType(TargetRow.Item("数量"), Integer), CType(Row.Item("数量"), Integer))
            ' The dialog offers the transaction's quantity and the terminal quantity. Example:
            ' transaction 10, terminal 8. Choice 0 sets the grid row to 10, choice 1 sets the
            ' transaction to 8, and any other choice asks whether to choose again.
            d.ShowDialog()
            RetVal = CType(d.SelectIndex, Integer)
            d.Dispose()

            ' トランザクションの数量を採用する場合
            If RetVal = 0 Then
                Row.Item("数量") = TargetRow.Item("数量")

                ' 現在の端末履歴の数量を採用する場合
            ElseIf RetVal = 1 Then
                TargetRow.Item("数量") = Row.Item("数量")

                ' トランザクションDBの数量を更新する
                Using cn As New OleDb.OleDbConnection(Provider), _
                      cm As OleDb.OleDbCommand = cn.CreateCommand()
                    ' Every unfinished row with the same 処理No gets the new quantity, not only the
                    ' selected transaction.
                    cm.CommandText = "UPDATE トランザクションDB SET 数量 = ?" & _
                                     " WHERE 処理No = ?" & _
                                     " AND 作業完了 = FALSE"
                    ' Parameters are added in the order of the ? markers: quantity, then process
                    ' number.
                    cm.Parameters.AddWithValue("@数量", Row.Item("数量"))
                    cm.Parameters.AddWithValue("@処理No", TargetRow.Item("処理No"))
                    cn.Open()
                    cm.ExecuteNonQuery()
                    cn.Close()
                End Using

                ' 両方採用しない場合
            Else
                ' 警告

                If MessageBox.Show("処理をキャンセルしました。再度、対象となる処理を確認しますか？", "選択", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.No Then Return False
                ' Clearing the ByRef TargetRow while returning True sends the caller's Do loop
                ' round to pick the transaction again.
                TargetRow = Nothing
            End If
            ' トランザクションと端末履歴の数量が異なる場合
        End If
        Return True
    End Function
#End Region

    ''' <summary>
    ''' 作業完了時に未完了の作業を全て表示する
    ''' </summary>
    Private Sub CheckWorkFinished(ByVal TargetRow As DataRow)
        ' Lists, in a warning, every still-open task that shares the transaction's 処理No, sorted by
        ' 作業CD. Nothing is shown when none is open.
        Using cn As New OleDb.OleDbConnection(Provider), _
              cm As OleDb.OleDbCommand = cn.CreateCommand, _
              da As New OleDb.OleDbDataAdapter(cm)
            Dim dt As DataTable = New DataTable
            Dim s As String
            cm.CommandText = "SELECT * FROM トランザクション WHERE 処理No = ? AND 作業完了 = FALSE ORDER BY 処理No, 作業CD"
            cm.Parameters.AddWithValue("@処理No", TargetRow.Item("処理No"))

            da.Fill(dt)

            If dt.Rows.Count <> 0 Then
                ' The header names the product and task just posted, taken from the target
                ' transaction row.
                s = "商品名 " & TargetRow.Item("商品名") & " の " & TargetRow.Item("作業名") & " を行いましたが、以下の処理が完了しておりません。" & vbNewLine & vbNewLine
                For Each Row As DataRow In dt.Rows
                    s &= Row.Item("作業名") & vbNewLine
                Next
                s += vbNewLine + "処理が完了していない作業につきましては作業状況にてご確認ください。"
                MessageBox.Show(s, "作業未完了", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Using
    End Sub

#Region "テストテーブル作成"
    ''' <summary>テスト テーブル作成</summary>
    ''' <remarks> テスト用</remarks>
    Private Function GetTestTable() As DataTable
        ' Builds a one-row table in the terminal's layout, with the same fields the receive path
        ' reads: 機器ID, 担当CD, 年月日, 時刻, 品番, 棚番 and 数量.
        Dim dgT As DataTable = New DataTable()

        dgT.Columns.Add("機器ID", GetType(Integer))
        dgT.Columns.Add("担当CD", GetType(String))
        dgT.Columns.Add("年月日", GetType(String))
        dgT.Columns.Add("時刻", GetType(String))
        dgT.Columns.Add("品番", GetType(String))
        dgT.Columns.Add("棚番", GetType(String))
        dgT.Columns.Add("数量", GetType(Integer))

        dgT.Rows.Add(1, "0000", Now.AddMinutes(-10).ToString("yyyy/MM/dd"), _
                     Now.ToString("HH:mm:ss"), "G00001", "0000", 10)

        Return dgT

    End Function
#End Region

    ''' <summary>データベース更新処理</summary>
    ''' <remarks>dgvViewの選択行の値で端末履歴DBを更新する</remarks>
    Private Sub UpdateDatabase()

        ' まだdgvViewが初期化されていない場合は処理をしない
        If dgvView.DataSource Is Nothing Then Exit Sub

        ' データグリットビューが「Nothing」ならば処理をしない
        If dgvView.CurrentRow Is Nothing Then Exit Sub

        ' The current grid row's 端末履歴ID locates its table row. Only that row's codes and quantity
        ' are sent, because IDs and names are not part of this update.
        Dim dt As DataTable = CType(dgvView.DataSource, DataTable)
        Dim Temp() As DataRow = dt.Select("端末履歴ID = " + Convert.ToString(dgvView.CurrentRow.Cells("端末履歴ID").Value))

        Using cn As OleDb.OleDbConnection = New OleDb.OleDbConnection(Provider), _
            cm As OleDb.OleDbCommand = cn.CreateCommand()

            Dim dtNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss")
            Dim strSQL As String = "UPDATE 端末履歴DB SET "

            strSQL += "作業CD = ?, "
            strSQL += "作業者CD = ?, "
            strSQL += "商品CD = ?, "
            strSQL += "数量 = ?, "
            strSQL += "登録日時 = #" + dtNow + "#, "
            ' 端末履歴DB holds codes rather than IDs. The three code columns, the quantity, the time
            ' and the user are written here.
            strSQL += "ユーザーID = " + strUserID
            strSQL += " WHERE 端末履歴ID = ?"

            cn.Open()
            cm.CommandText = strSQL
            ' OleDb binds ? markers by position, so these five parameters must stay in marker
            ' order. 登録日時 and ユーザーID are inlined in the SQL and take no position.
            cm.Parameters.AddWithValue("@作業CD", Temp(0).Item("作業CD"))
            cm.Parameters.AddWithValue("@作業者CD", Temp(0).Item("作業者CD"))
            cm.Parameters.AddWithValue("@商品CD", Temp(0).Item("商品CD"))
            cm.Parameters.AddWithValue("@数量", Temp(0).Item("数量"))
            cm.Parameters.AddWithValue("@端末履歴ID", Temp(0).Item("端末履歴ID"))
            cm.ExecuteNonQuery()
            cn.Close()

        End Using

    End Sub


    ''' <summary>インサート実行（編集データテーブル（ひとつ）追加）</summary>
    ''' <remarks>一行の値を端末履歴DBへ登録し、採番された端末履歴IDを行にセットする</remarks>
    ''' <param name="Row">テーブルの行 一行 = New 行, 既に編集データテーブルの行が存在する場合は 「Rows(n), n :行番号」で代入</param>
    Private Sub InsertDatabase(ByVal Row As DataRow)


        Using cn As OleDb.OleDbConnection = New OleDb.OleDbConnection(Provider), _
            cm As OleDb.OleDbCommand = cn.CreateCommand()

            ' 端末履歴DBへデータを追加
            Dim dtNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss")
            ' The three arrays are parallel: index i gives a column, its value and the type it is
            ' converted to. A column added to one must be added to all three at the same index.
            Dim dbColumns As String() = New String() {"作業CD", "機器ID", "作業者CD", _
                                                       "作業日時", "商品CD", "数量", "完了", _
                                                       "登録日時", "ユーザーID"}
            Dim values() As Object = New Object() {Row.Item("作業CD"), _
                                                   Row.Item("機器ID"), _
                                                   Row.Item("作業者CD"), _
                                                   Row.Item("作業日時"), _
                                                   Row.Item("商品CD"), _
                                                   Row.Item("数量"), _
                                                   Row.Item("完了"), _
                                                   dtNow, _
                                                   strUserID}
            Dim types() As Type = New Type() {GetType(String), _
                                              GetType(Integer), _
                                              GetType(String), _
                                              GetType(DateTime), _
                                              GetType(String), _
                                              GetType(Integer), _
                                              GetType(Boolean), _
                                              GetType(DateTime), _
                                              GetType(Integer)}

            Dim placeholders(dbColumns.Length - 1) As String
            For i As Integer = 0 To dbColumns.Length - 1
                placeholders(i) = "?"
                Dim v As Object = values(i)
                ' Nothing and DBNull both go in as DBNull, and any other value is converted. For
                ' example, a 数量 of "5" becomes 5 and the dtNow string becomes a DateTime. A value
                ' that cannot be converted throws, which during import ends in the Catch block.
                If v Is Nothing OrElse v Is DBNull.Value Then
                    v = DBNull.Value
                Else
                    v = Convert.ChangeType(v, types(i))
                End If
                cm.Parameters.AddWithValue("@" & dbColumns(i), v)
            Next i

            ' One ? per column, joined in the same order as the parameters.
            cm.CommandText = "INSERT INTO 端末履歴DB (" & String.Join(", ", dbColumns) & _
                             ") VALUES (" & String.Join(", ", placeholders) & ")"
            cn.Open()
            ' GetIdentity reads the new ID on the same open connection straight after the insert
            ' and before Close. This keys the row for UpdateDatabase and UpdateWorkFinished.
            cm.ExecuteNonQuery()
            ' オートナンバーの値を取得
            Row.Item("端末履歴ID") = GetIdentity(cn)
            cn.Close()
        End Using


    End Sub

#Region "作業完了"

    ''' <summary>作業完了フラグをONにする</summary>
    ''' <remarks>作業完了フラグをONにする</remarks>
    Private Sub UpdateWorkFinished(ByVal Row As DataRow)

        ' Marks one history row complete and stamps the time and user, keyed by the row's 端末履歴ID.
        Using cn As OleDb.OleDbConnection = New OleDb.OleDbConnection(Provider), _
              cm As OleDb.OleDbCommand = cn.CreateCommand()
            Dim dtNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss")

            cn.Open()
            cm.CommandText = "UPDATE 端末履歴DB SET 完了 = True, 登録日時 = #" & dtNow & _
                             "#, ユーザーID = " & strUserID & _
                             " WHERE 端末履歴ID = " & Convert.ToString(Row.Item("端末履歴ID"))


            cm.ExecuteNonQuery()
            cn.Close()
        End Using
    End Sub
 
#End Region

#Region "在庫テーブル"

    ''' <summary>在庫テーブル更新</summary>
    ''' <remarks>在庫テーブル更新</remarks>
    Private Sub UpdateInventoryDatabase(ByVal Row As DataRow)

        Using cn As OleDb.OleDbConnection = New OleDb.OleDbConnection(Provider), _
              cm As OleDb.OleDbCommand = cn.CreateCommand()

            cn.Open()

            Dim intCount As Integer
            ' Reads the current stock for the product. If no stock row exists, ExecuteScalar
            ' returns Nothing, which becomes 0, and the UPDATE below then matches no row.
            cm.CommandText = "SELECT 在庫数 FROM 在庫管理DB WHERE 商品ID = " & Convert.ToString(Row.Item("商品ID"))
            intCount = cm.ExecuteScalar()

            ' Only 棚入れ and 出庫 rows reach here. 棚入れ adds the quantity and 出庫 subtracts it; stock 20
            ' with quantity 5 gives 25 or 15.
            If Row.Item("作業名") = "棚入れ" Then
                intCount += Row.Item("数量")
            Else
                intCount -= Row.Item("数量")
            End If

            Dim dtNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss")

            ' The new count is written back together with the time and strUserID, on the
            ' connection opened for the read.
            cm.CommandText = "UPDATE 在庫管理DB SET 在庫数 = " & intCount.ToString & _
                             ", 登録日時 = #" & dtNow & _
                             "#, ユーザーID = " & strUserID & _
                             " WHERE 商品ID = " & Convert.ToString(Row.Item("商品ID"))


            cm.ExecuteNonQuery()
            cn.Close()

        End Using

    End Sub

#End Region

End Class
