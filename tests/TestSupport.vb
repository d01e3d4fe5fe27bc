Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' テストはすべて一つのスレッドでプログラムのフォームを動かす。メインウィンドウは既定のインスタンスを
''' Load し、管理者でログインしたもの (ライセンス確認の Shown は通らない)。
''' </summary>
Friend Module App
    ''' <summary>
    ''' Password used by Main and by the tests to log in as 管理者.
    ''' </summary>
    Public Const AdminPassword As String = "admin"
    ''' <summary>
    ''' Actions queued by Run; the single UI thread runs them one at a time, in order.
    ''' </summary>
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private UiThread As Thread
    Private _Main As frmMain

    ''' <summary>body を UI スレッドで実行する</summary>
    Public Sub Run(ByVal body As Action)
        ' There is no locking here; the assembly attribute above turns off test parallelization,
        ' so Run is never called from two tests at once.
        If UiThread Is Nothing Then
            UiThread = New Thread(Sub()
                                      ' Blocks while the queue is empty. Nothing ever completes
                                      ' adding, so the loop lasts as long as the process.
                                      For Each a As Action In Work.GetConsumingEnumerable()
                                          a()
                                      Next
                                  End Sub)
            UiThread.IsBackground = True
            ' Windows Forms and modal dialogs need a single-threaded apartment; IsBackground keeps
            ' this thread from holding the process open.
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.Start()
        End If
        Dim err As Exception = Nothing
        Using done As New ManualResetEventSlim
            Work.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             ' The error is only kept here and rethrown on the test thread after
                             ' done is set.
                             err = ex
                         Finally
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        ' Exceptions from Handler arrive wrapped by MethodInfo.Invoke, so the inner one is
        ' rethrown; Capture keeps its original stack trace.
        If err IsNot Nothing Then ExceptionDispatchInfo.Capture(If(TypeOf err Is TargetInvocationException, err.InnerException, err)).Throw()
    End Sub

    ''' <summary>プログラムのメインウィンドウ (Load 済み、管理者でログイン済み)</summary>
    Public Function Main() As frmMain
        ' Built once per process; every later test gets the same logged-in window.
        If _Main Is Nothing Then
            ' テストホストは別のフォルダーから起動するため、ビルドした Data.mdb を Documents に置いておく
            Dim dbDir As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "在庫マネージャー")
            Directory.CreateDirectory(dbDir)
            ' Overwrites the copy, so each run starts from the built database.
            File.Copy(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data.mdb"), System.IO.Path.Combine(dbDir, "Data.mdb"), True)
            _Main = 在庫マネージャー.My.MyProject.Forms.frmMain
            ' Load is invoked directly by reflection, so the Shown handler never runs.
            Handler(_Main, "frmMain_Load")
            Login("管理者", AdminPassword)
        End If
        Return _Main
    End Function

    Public Sub Login(ByVal name As String, ByVal password As String)
        ' Writes to _Main, so Main must have been called first.
        _Main.txtUserName.Text = name
        _Main.txtPassword.Text = password
        Handler(_Main, "btnLogin_Click")
    End Sub

    ''' <summary>フォームのイベントハンドラーを呼ぶ</summary>
    Public Sub Handler(ByVal target As Object, ByVal name As String, Optional ByVal e As EventArgs = Nothing)
        ' Looks the method up by name only; it is invoked with the target itself as sender.
        Dim m As MethodInfo = target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Assert.NotNull(m)
        m.Invoke(target, {target, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>SQL の結果の最初の値 (テストの確認用)</summary>
    Public Function Scalar(ByVal sql As String) As Object
        ' Takes everything after the 12-character "Data Source=" and swaps backslashes for
        ' slashes, so "…Data Source=C:\d\Data.mdb" gives "C:/d/Data.mdb".
        Dim path As String = MainModule.Provider.Substring(MainModule.Provider.IndexOf("Data Source=") + 12).Replace("\", "/")
        Using cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & path)
            Using cm As New Mono.Data.Sqlite.SqliteCommand(sql, cn)
                cn.Open()
                Return cm.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' body の間に開いたモーダルウィンドウ (メッセージボックス、ダイアログ) に順に answers で答え、
    ''' それぞれのタイトルと本文を返す。答えが尽きたメッセージボックスは OK で閉じる。
    ''' </summary>
    Public Function Answering(ByVal body As Action, ByVal ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        ' Remembers answered windows so a window still open on a later tick is not recorded or
        ' answered twice.
        Dim handled As New HashSet(Of Form)
        Dim queue As New Queue(Of Action(Of Form))(answers)
        Using t As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   ' Takes a snapshot, because answering closes forms and changes
                                   ' OpenForms.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If Not f.Modal OrElse Not f.Visible OrElse handled.Contains(f) Then Continue For
                                       handled.Add(f)
                                       ' Records the title and message text; windows without
                                       ' message text give "title:".
                                       seen.Add(f.Text & ":" & MessageText(f))
                                       If queue.Count > 0 Then
                                           queue.Dequeue()(f)
                                       Else
                                           ' Extra windows beyond the answers are closed with OK
                                           ' and do not fail the test.
                                           f.DialogResult = DialogResult.OK
                                       End If
                                   Next
                               End Sub
            t.Start()
            ' Runs on the UI thread; the timer only ticks while a modal loop inside body pumps
            ' messages.
            body()
            t.Stop()
        End Using
        ' Leftover answers mean fewer windows opened than expected; the message lists the ones
        ' that did open.
        Assert.True(queue.Count = 0, "答えられなかったウィンドウ: " & String.Join(" / ", seen))
        Return seen
    End Function

    Public ReadOnly Ok As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK
    Public ReadOnly Cancel As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Cancel
    Public ReadOnly Yes As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes
    Public ReadOnly No As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.No

    Private Function MessageText(ByVal f As Form) As String
        ' Reads the non-public msgbox_text field; forms without it yield an empty string.
        Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        Return If(field Is Nothing, "", Convert.ToString(field.GetValue(f)))
    End Function
End Module
