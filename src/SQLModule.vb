Imports System.Data.OleDb

Module SQLModule

    Public Function GetIdentity(ByVal Cn As OleDbConnection) As Integer
        'AutoNumberで採番されたIDを返す
        Dim mCm As New OleDbCommand("SELECT @@IDENTITY", Cn)
        Return CInt(mCm.ExecuteScalar())
    End Function

    ''' <summary>
    ''' Resets AutoGoodsCD from the database so that GetGoodsCD continues after the highest existing
    ''' code, then saves the setting.
    ''' </summary>
    Public Sub SetAutoGoodsCD()
        'AutoGoodsCDに最大の値を設定する
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                mCn.Open()
                ' Only codes of exactly "G" plus five digits match. Because they all have the same
                ' length, the descending text sort is also a numeric sort, and ExecuteScalar takes
                ' the first row, which is the largest code.
                mCm.CommandText = "SELECT 商品CD FROM 商品マスタ WHERE 商品CD LIKE 'G[0-9][0-9][0-9][0-9][0-9]' ORDER BY 商品CD DESC"
                ' With no matching row, ExecuteScalar returns Nothing and Convert.ToString turns
                ' it into "", which the check below treats as no codes yet.
                Dim Result As String = Convert.ToString(mCm.ExecuteScalar())
                mCn.Close()
                If Result = "" Then
                    Settings.Instance.AutoGoodsCD = 0
                Else
                    ' Drops the leading letter and continues one past the largest number, e.g.
                    ' "G00042" gives "00042", then 42, and the counter becomes 43.
                    Settings.Instance.AutoGoodsCD = Convert.ToInt32(Result.Substring(1)) + 1
                End If
                Settings.SaveToBinaryFile()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Same reset as SetAutoGoodsCD, but for AutoWorkNo, using the 処理No values of "W" plus five
    ''' digits in トランザクションDB. For example, a largest value of "W00107" sets the counter to 108, and
    ''' no match sets it to 0.
    ''' </summary>
    Public Sub SetAutoWorkNo()
        'AutoWorkNoに最大の値を設定する
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                mCn.Open()
                mCm.CommandText = "SELECT 処理No FROM トランザクションDB WHERE 処理No LIKE 'W[0-9][0-9][0-9][0-9][0-9]' ORDER BY 処理No DESC"
                Dim Result As String = Convert.ToString(mCm.ExecuteScalar())
                mCn.Close()
                If Result = "" Then
                    Settings.Instance.AutoWorkNo = 0
                Else
                    Settings.Instance.AutoWorkNo = Convert.ToInt32(Result.Substring(1)) + 1
                End If
                Settings.SaveToBinaryFile()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Hands out the current counter and then advances it, so the returned code is the value before
    ''' the increment. For example, a counter of 43 returns "G00043" and leaves 44. Saving after
    ''' each call keeps the counter across restarts.
    ''' </summary>
    Public Function GetGoodsCD() As String
        'AutoGoodsCDを採番してGおよび数字5桁を返す
        Dim strResult As String = "G" + Settings.Instance.AutoGoodsCD.ToString("00000")
        Settings.Instance.AutoGoodsCD += 1
        Settings.SaveToBinaryFile()
        Return strResult
    End Function

    ''' <summary>
    ''' Same take-then-advance scheme as GetGoodsCD, but the counter wraps. After handing out
    ''' "W99999" it goes back to 0, so the next number is "W00000".
    ''' </summary>
    Public Function GetWorkNo() As String
        '処理No(処理ID)を採番してWおよび数字5桁を返す
        Dim strResult As String = "W" + Settings.Instance.AutoWorkNo.ToString("00000")
        Settings.Instance.AutoWorkNo += 1
        If Settings.Instance.AutoWorkNo = 100000 Then
            Settings.Instance.AutoWorkNo = 0
        End If
        Settings.SaveToBinaryFile()
        Return strResult
    End Function

    ''' <summary>
    ''' Creates the task list for one goods item: one 作業管理DB row for each 作業情報 row whose 作業CD starts
    ''' with 0 or 1, in 作業CD order.
    ''' </summary>
    Public Sub InsertManegerTaskDB(ByVal strID As String)
        '作業管理DBにデータを挿入する
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                Using mDa As New OleDbDataAdapter(mCm)
                    Dim mDt As New DataTable
                    mCm.CommandText = "SELECT * FROM 作業情報 WHERE 作業CD LIKE '[0-1]%' ORDER BY 作業CD"
                    ' Fill opens and closes the connection by itself when it is closed, so the
                    ' explicit Open comes after it and serves only the inserts.
                    mDa.Fill(mDt)
                    mCn.Open()
                    ' Taken once before the loop so every inserted row gets the same 登録日時.
                    Dim mStrNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss")
                    For Each mRow As DataRow In mDt.Rows
                        Dim mStrFields() As String = {"商品ID", "作業ID", "順序", "登録日時", "ユーザーID"}
                        ' 順序 is the 1-based position in the sorted table, e.g. three matching
                        ' tasks get 1, 2 and 3. Field names, values and types are parallel arrays
                        ' that must keep the same length and order.
                        Dim mObjValues() As Object = {strID, mRow("作業ID"), mDt.Rows.IndexOf(mRow) + 1, _
                         mStrNow, strUserID}
                        Dim mMyType() As Type = _
                            {GetType(Integer), GetType(Integer), GetType(Integer), GetType(Date), GetType(Integer)}
                        ' The one command object is reused: each pass replaces its text with the
                        ' INSERT built by SetInsertCommandText from the three arrays and runs it
                        ' at once.
                        mCm.CommandText = SetInsertCommandText("作業管理DB", mStrFields, mObjValues, mMyType)
                        mCm.ExecuteNonQuery()
                    Next
                    mCn.Close()
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Adds the inventory row for a goods item with a starting 在庫数 of 0.
    ''' </summary>
    Public Sub InsertManegerInventoryDB(ByVal strID As String)
        '在庫管理DBにデータを挿入する
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                Dim mStrNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss")
                Dim mStrFields() As String = {"商品ID", "在庫数", "登録日時", "ユーザーID"}
                Dim mObjValues() As Object = {strID, 0, mStrNow, strUserID}
                Dim mMyType() As Type = _
                    {GetType(Integer), GetType(Integer), GetType(Date), GetType(Integer)}
                mCm.CommandText = SetInsertCommandText("在庫管理DB", mStrFields, mObjValues, mMyType)
                mCn.Open()
                mCm.ExecuteNonQuery()
                mCn.Close()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes one change-history record naming the table, the row, the operation, the field and the
    ''' new value as text.
    ''' </summary>
    Public Sub InsertMasterHistoryDB(ByVal strTargetDB As String, ByVal intTargetID As Integer, ByVal intTaskID As Integer, ByVal strTargetField As String, ByVal strValue As String)
        'マスタ履歴DBにデータを挿入する
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                Dim mStrNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss")
                Dim mStrFields() As String = {"対象DB", "対象ID", "操作ID", "対象フィールド", "値", "登録日時", "ユーザーID"}
                Dim mObjValues() As Object = {strTargetDB, intTargetID, intTaskID, strTargetField, strValue, mStrNow, strUserID}
                Dim mMyType() As Type = _
                    {GetType(String), GetType(Integer), GetType(Integer), GetType(String), GetType(String), GetType(Date), GetType(Integer)}
                mCm.CommandText = SetInsertCommandText("マスタ履歴DB", mStrFields, mObjValues, mMyType)
                mCn.Open()
                mCm.ExecuteNonQuery()
                mCn.Close()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The 操作ID stored is the intTaskID argument, and the user stored is intUserID rather than the
    ''' strUserID that the other inserts use.
    ''' </summary>
    Public Sub InsertLoginHistoryDB(ByVal intTaskID As Integer, ByVal intUserID As Integer)
        'ログイン履歴DBにデータを挿入する
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                Dim mStrTaskID As String = GetIDfromName("作業", "ログイン")
                Dim mStrNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss")
                Dim mStrFields() As String = {"操作ID", "ユーザーID", "日時"}
                Dim mObjValues() As Object = {intTaskID, intUserID, mStrNow}
                Dim mMyType() As Type = _
                    {GetType(Integer), GetType(Integer), GetType(Date)}
                mCm.CommandText = SetInsertCommandText("ログイン履歴DB", mStrFields, mObjValues, mMyType)
                mCn.Open()
                mCm.ExecuteNonQuery()
                mCn.Close()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Copies 顧客ID, 商品ID, 数量 and 完了 from Row into a new 出庫履歴DB record. It then writes the new
    ''' record's AutoNumber back into Row's 出庫履歴ID, so Row must have all five columns and accept the
    ''' write.
    ''' </summary>
    Public Sub InsertOutEntryHistoryDB(ByVal Row As DataRow)
        '出庫履歴DBにデータを挿入
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                Dim mStrNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss")
                Dim mStrFields() As String = {"顧客ID", "商品ID", "数量", "完了", "登録日時", "ユーザーID"}
                Dim mObjValues() As Object = {Row.Item("顧客ID"), Row.Item("商品ID"), Row.Item("数量"), Row.Item("完了"), mStrNow, strUserID}
                Dim mMyType() As Type = _
                    {GetType(Integer), GetType(Integer), GetType(Integer), GetType(Boolean), GetType(Date), GetType(Integer)}
                mCm.CommandText = SetInsertCommandText("出庫履歴DB", mStrFields, mObjValues, mMyType)
                mCn.Open()
                mCm.ExecuteNonQuery()
                ' Must run after ExecuteNonQuery and before Close, since the identity is read on
                ' this same connection.
                Row.Item("出庫履歴ID") = GetIdentity(mCn)
                mCn.Close()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Registers a pending transaction: 作業日時, 作業者ID and 機器ID stay null and 作業完了 is False. Returns
    ''' the new row's AutoNumber, read on the same connection before it closes.
    ''' </summary>
    Public Function InsertTransactionDB(ByVal strWorkNo As String, ByVal intGoodsID As Integer, ByVal intTaskID As Integer, ByVal intCount As Integer) As Integer
        'トランザクションDBにデータを挿入する
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                Dim mStrNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss")
                Dim mStrFields() As String = {"処理No", "商品ID", "作業ID", "数量", "作業日時", "作業者ID", "機器ID", "作業完了", "登録日時", "ユーザーID"}
                Dim mObjValues() As Object = {strWorkNo, intGoodsID, intTaskID, intCount, DBNull.Value, DBNull.Value, DBNull.Value, False, mStrNow, strUserID}
                Dim mMyType() As Type = _
                    {GetType(String), GetType(Integer), GetType(Integer), GetType(Integer), GetType(Date), GetType(Integer), GetType(Integer), GetType(Boolean), GetType(Date), GetType(Integer)}
                mCm.CommandText = SetInsertCommandText("トランザクションDB", mStrFields, mObjValues, mMyType)
                mCn.Open()
                mCm.ExecuteNonQuery()
                Dim mID As Integer = GetIdentity(mCn)
                mCn.Close()
                Return mID
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Rewrites 数量 and the completion fields of one transaction. The last value, intTransactionID,
    ''' sits in the same position as トランザクションID in the field list.
    ''' </summary>
    Public Sub UpdateTransactionDB(ByVal intCount As Integer, ByVal intTransactionID As Integer, ByVal intUserID As Integer, _
                                  ByVal FinishFlag As Boolean)
        'トランザクションDBを更新する
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                Dim mStrNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss")
                Dim mStrFields() As String = {"数量", "作業日時", "作業者ID", "機器ID", "作業完了", "トランザクションID"}
                Dim mObjValues() As Object = {intCount, mStrNow, intUserID, strTerminalID, FinishFlag, intTransactionID}
                ' When the work is not finished, the time, worker and terminal are cleared to null
                ' instead of stamped. This returns the row to the pending shape that
                ' InsertTransactionDB creates.
                If FinishFlag = False Then
                    mObjValues = {intCount, DBNull.Value, DBNull.Value, DBNull.Value, FinishFlag, intTransactionID}
                End If
                Dim mMyType() As Type = _
                    {GetType(Integer), GetType(Date), GetType(Integer), GetType(Integer), GetType(Boolean), GetType(Integer)}
                mCm.CommandText = SetUpdateCommandText("トランザクションDB", mStrFields, mObjValues, mMyType)
                mCn.Open()
                mCm.ExecuteNonQuery()
                mCn.Close()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the not-yet-completed rows of トランザクション for one goods item and task. An empty table
    ''' means nothing is pending.
    ''' </summary>
    Public Function GetTransactionDB(ByVal strGoodsID As String, ByVal strTaskID As String) As DataTable
        '在庫管理DBから指定idを検索してその行のデータを返す
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                Using mDa As New OleDbDataAdapter(mCm)
                    Dim mDt As New DataTable
                    mCm.CommandText = "SELECT * FROM トランザクション " & _
                                    "WHERE 商品ID = ?" & _
                                    " AND 作業ID = ?" & _
                                    " AND 作業完了 = False"
                    ' OleDb binds ? placeholders by position and ignores these names, so the
                    ' AddWithValue order must match the order of the ? marks in the text.
                    mCm.Parameters.AddWithValue("@GoodsID", strGoodsID)
                    mCm.Parameters.AddWithValue("@TaskID", strTaskID)
                    mDa.Fill(mDt)
                    Return mDt
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the task rows of one goods item sorted by 順序, the order in which InsertManegerTaskDB
    ''' numbered them.
    ''' </summary>
    Public Function GetManegerTaskDB(ByVal strGoodsID As String) As DataTable
        '作業管理DBから指定商品IDを検索してその行のデータを返す
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                Using mDa As New OleDbDataAdapter(mCm)
                    Dim mDt As New DataTable
                    mCm.CommandText = "SELECT * FROM 作業管理 WHERE 商品ID = ? ORDER BY 順序"
                    mCm.Parameters.AddWithValue("@GoodsID", strGoodsID)
                    mDa.Fill(mDt)
                    Return mDt
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns every row of the named table. The name is spliced into the SQL text as is, so it
    ''' must be an exact table name.
    ''' </summary>
    Public Function GetTable(ByVal strTableName As String) As DataTable
        'テーブルデータを返す
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                Using mDa As New OleDbDataAdapter(mCm)
                    Dim mDt As New DataTable
                    mCm.CommandText = "SELECT * FROM " & strTableName
                    mDa.Fill(mDt)
                    Return mDt
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Binds cb to a lookup table chosen by strTarget. Rows come from strTarget &amp; "情報", the
    ''' value is the strTarget &amp; "ID" column, and the shown text is the CD or the name column.
    ''' For example, "顧客" with CDFlag False reads 顧客情報 by 顧客ID and shows 顧客名. For "作業", the list is
    ''' limited to codes starting with 0 or 1, the same filter InsertManegerTaskDB uses.
    ''' </summary>
    Public Sub SetComboboxBinding(ByVal cb As ComboBox, ByVal strTarget As String, ByVal CDFlag As Boolean)
        '指定したテーブルからComboBoxの全選択肢を取り出す
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                Using mDa As New OleDbDataAdapter(mCm)
                    Dim mDt As New DataTable
                    mCm.CommandText = "SELECT * FROM " & strTarget & "情報 ORDER BY " & strTarget & "ID" 'IDの昇順にならべる
                    If strTarget = "作業" Then
                        mCm.CommandText = "SELECT * FROM 作業情報 WHERE 作業CD LIKE '[0-1]%' ORDER BY 作業CD"
                    End If
                    mDa.Fill(mDt)
                    ' Unbinding first lets ValueMember and DisplayMember be set to columns of the
                    ' new table without being checked against the old data source.
                    cb.DataSource = Nothing
                    cb.ValueMember = strTarget & "ID"
                    If CDFlag Then
                        cb.DisplayMember = strTarget & "CD"
                    Else
                        cb.DisplayMember = strTarget & "名"
                    End If
                    cb.DataSource = mDt
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Looks up strMaster &amp; "CD" in strMaster &amp; "マスタ" by ID, e.g. "商品" reads 商品CD from
    ''' 商品マスタ by 商品ID. An empty ID, no matching row or a null value all yield "", so callers cannot
    ''' tell them apart.
    ''' </summary>
    Public Function GetCDfromID(ByVal strMaster As String, ByVal strID As String) As String
        'テーブル名および指定IDを用いてテーブルをサーチしCD列の値を返す
        If strID = "" Then Return ""
        Dim mResult As String
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                mCn.Open()
                mCm.CommandText = "SELECT " & strMaster & "CD FROM " & strMaster & "マスタ WHERE " & strMaster & "ID = ?"
                mCm.Parameters.AddWithValue("@ID", strID)
                mResult = Convert.ToString(mCm.ExecuteScalar())
                mCn.Close()
            End Using
        End Using
        Return mResult
    End Function

    ''' <summary>
    ''' Same lookup and empty-result rules as GetCDfromID, but returns the strMaster &amp; "名"
    ''' column.
    ''' </summary>
    Public Function GetNamefromID(ByVal strMaster As String, ByVal strID As String) As String
        'テーブル名および指定IDを用いてテーブルをサーチし商品名列の値を返す
        If strID = "" Then Return ""
        Dim mResult As String
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                mCn.Open()
                mCm.CommandText = "SELECT " & strMaster & "名 FROM " & strMaster & "マスタ WHERE " & strMaster & "ID = ?"
                mCm.Parameters.AddWithValue("@ID", strID)
                mResult = Convert.ToString(mCm.ExecuteScalar())
                mCn.Close()
            End Using
        End Using
        Return mResult
    End Function

    ''' <summary>
    ''' Unlike the other lookups, this returns every ID that has the given CD, so duplicate codes
    ''' give several entries. An empty CD or no match gives Nothing rather than an empty array, so
    ''' callers must check for Nothing before reading the length.
    ''' </summary>
    Public Function GetIDfromCD(ByVal strMaster As String, ByVal strCD As String) As String()
        'テーブル名および指定CDを用いてテーブルをサーチしID列の値を返す
        If strCD = "" Then Return Nothing
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                Using mDa As New OleDbDataAdapter(mCm)
                    Dim mDt As New DataTable
                    mCm.CommandText = "SELECT " & strMaster & "ID FROM " & strMaster & "マスタ WHERE " & strMaster & "CD = ?"
                    mCm.Parameters.AddWithValue("@CD", strCD)
                    mDa.Fill(mDt)
                    If mDt.Rows.Count = 0 Then Return Nothing
                    Dim mID(mDt.Rows.Count - 1) As String
                    For i As Integer = 0 To mDt.Rows.Count - 1
                        [mID](i) = CStr(mDt.Rows(i)(strMaster & "ID"))
                    Next
                    Return mID '重複がある場合の処理
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the ID of the first row with that name. Without ORDER BY, which row wins among
    ''' duplicate names is not fixed by the query. An empty name or no match gives "".
    ''' </summary>
    Public Function GetIDfromName(ByVal strMaster As String, ByVal strName As String) As String
        'テーブル名および指定商品名を用いてテーブルをサーチしID列の値を返す
        If strName = "" Then Return ""
        Dim mResult As String
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                mCn.Open()
                mCm.CommandText = "SELECT " & strMaster & "ID FROM " & strMaster & "マスタ WHERE " & strMaster & "名 = ?"
                mCm.Parameters.AddWithValue("@Name", strName)
                mResult = Convert.ToString(mCm.ExecuteScalar())
                mCn.Close()
            End Using
        End Using
        Return mResult
    End Function

    ''' <summary>
    ''' Returns the stored パスワード of the first user with that name, or "" when the name is empty or
    ''' not found.
    ''' </summary>
    Public Function GetPasswordfromName(ByVal strName As String) As String
        'ユーザーマスタから名を検索してパスワードを返す
        If strName = "" Then Return ""
        Dim mResult As String
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                mCn.Open()
                mCm.CommandText = "SELECT パスワード FROM ユーザーマスタ WHERE ユーザー名 = ?"
                mCm.Parameters.AddWithValue("@Name", strName)
                mResult = Convert.ToString(mCm.ExecuteScalar())
                mCn.Close()
            End Using
        End Using
        Return mResult
    End Function

    ''' <summary>
    ''' Reads the 管理CD of one goods item from 商品マスタ, or "" when the ID is empty or not found.
    ''' </summary>
    Public Function GetManegerCD(ByVal strGoodsID As String) As String
        'テーブル名および指定IDを用いてテーブルをサーチし管理CD列の値を返す
        If strGoodsID = "" Then Return ""
        Dim mResult As String
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                mCn.Open()
                mCm.CommandText = "SELECT 管理CD FROM 商品マスタ WHERE 商品ID = ?"
                mCm.Parameters.AddWithValue("@GoodsID", strGoodsID)
                mResult = Convert.ToString(mCm.ExecuteScalar())
                mCn.Close()
            End Using
        End Using
        Return mResult
    End Function

    ''' <summary>
    ''' The Integer goods ID is appended to the SQL as text. Returns the first 棚ID for it, or ""
    ''' when there is none.
    ''' </summary>
    Public Function GetShelfID(ByVal strGoodsID As Integer) As String
        Dim mStr As String
        Using mCn As New OleDbConnection(Provider)
            Using mCm As OleDbCommand = mCn.CreateCommand()
                mCn.Open()
                mCm.CommandText = "SELECT 棚ID FROM 棚管理DB WHERE 商品ID = " & strGoodsID.ToString()
                mStr = Convert.ToString(mCm.ExecuteScalar())
                mCn.Close()
            End Using
        End Using
        Return mStr
    End Function

    ''' <summary>
    ''' Writes the visible columns and all rows of dgv to an Excel workbook on the desktop through
    ''' the Jet Excel driver. Returns True only after the export runs. Cancelling either dialog, or
    ''' a failed delete, leaves the function with the Boolean default False.
    ''' </summary>
    Public Function FileExport(ByVal dgv As DataGridView, ByVal strFileName As String) As Boolean
        'ファイル出力
        If MessageBox.Show("Excelファイルをデスクトップ上に作成します。", "エクスポート", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
            Exit Function
        End If
        Dim strFilePath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\" & strFileName
        If System.IO.File.Exists(strFilePath) Then
            If MessageBox.Show(strFileName & " は既に存在します。上書きしますか？", "上書確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
                Exit Function
            Else
                Try
                    ' The old file is deleted so the export starts from a fresh workbook at the
                    ' same path.
                    System.IO.File.Delete(strFilePath)
                Catch ex As Exception
                    MessageBox.Show(Err.Description, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Function
                End Try
            End If
        End If
        Using mCn As New OleDbConnection
            Using mCm As New OleDbCommand
                ' HDR=YES makes the first sheet row hold the column names, which is how the CREATE
                ' TABLE column list becomes the header row.
                mCn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & strFilePath & _
                                        "; Extended Properties=""Excel 8.0;HDR=YES;"""
                mCn.Open()
                mCm.Connection = mCn
                'ヘッダーを作って追加
                Dim strHeader As String = ""
                For Each dgvc As DataGridViewColumn In dgv.Columns
                    If dgvc.Visible = False Then Continue For
                    If strHeader <> "" Then strHeader = strHeader & ", "
                    ' Each visible header is bracketed and typed String, e.g. columns "ID" and
                    ' "名前" give "[ID] String, [名前] String".
                    strHeader = strHeader & "[" & dgvc.HeaderText & "] String"
                Next
                mCm.CommandText = "CREATE TABLE Sheet1 (" & strHeader & ")"
                mCm.ExecuteNonQuery()
                ' Turns the column definitions into a plain column list for the INSERT, e.g.
                ' "[ID], [名前]".
                strHeader = strHeader.Replace(" String", "")
                'データを作って追加
                For Each dgvr As DataGridViewRow In dgv.Rows
                    Dim strData As String = ""
                    ' Parameters are rebuilt for each row. Each visible cell adds one ? and one
                    ' parameter in the same column order as the header, so positional binding
                    ' lines them up.
                    mCm.Parameters.Clear()
                    For Each dgvc As DataGridViewColumn In dgv.Columns
                        If dgvc.Visible = False Then Continue For
                        If strData <> "" Then strData = strData & ", "
                        strData = strData & "?"
                        ' FormattedValue writes each cell as the text shown in the grid, so every
                        ' column is stored as a string. The names @p0, @p1 and so on only keep the
                        ' parameters distinct.
                        mCm.Parameters.AddWithValue("@p" & mCm.Parameters.Count.ToString(), Convert.ToString(dgvr.Cells(dgvc.Index).FormattedValue))
                    Next
                    mCm.CommandText = "INSERT INTO Sheet1 (" & strHeader & ") values (" & strData & ")"
                    mCm.ExecuteNonQuery()
                Next
                mCn.Close()
            End Using
        End Using
        Return True
    End Function

End Module
