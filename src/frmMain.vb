Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' Main window of the inventory application: on load it prepares the per-user settings file and a
''' private copy of the Access database, builds the global connection string, and shows either a
''' login panel or the main menu panel. A successful login stores the user's ID in the shared
''' strUserID and writes a history record. Logging out, switching user and closing the form also
''' write history records. Menu buttons open the other forms, passing this form in. The HistoryTable
''' property holds a DataTable that the work-terminal and outbound-entry buttons hand to the next
''' form they open and then clear.
''' </summary>
Public Class frmMain
#Region "倉庫番定数宣言"
    ' パスワードを設定します
    Private Const DBPASSWORD As String = "password"
#End Region

#Region "倉庫番変数宣言"
    '作業端末貼付データ
    Private _HistoryTable As DataTable
#End Region

#Region "倉庫番フォーム"
    ''' <summary>
    ''' Chooses between the login panel and the main panel on load and on user change; nothing shown
    ''' here changes it, so it stays True and login is always required.
    ''' </summary>
    Private LoginViewFlag As Boolean = True

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'データベースファイルの場所を定めます
        strDataPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.CompanyName & "\" & Application.ProductName)
        'データフォルダがない場合は作成します
        If Directory.Exists(strDataPath) = False Then Directory.CreateDirectory(strDataPath)

        '設定ファイルを作成します
        If File.Exists(Settings.GetSettingPath) = False Then Settings.SaveToBinaryFile()
        ' The ID is read from the in-memory instance before the file is loaded, so the comparison
        ' below tests the saved file's ID against the instance that existed beforehand. A mismatch
        ' discards the saved settings and rewrites them from a fresh Settings.
        Dim intID As Integer = Settings.Instance.SoftwareID
        '設定ファイルをロードします
        Settings.LoadFromBinaryFile()
        'ソフトウェアIDが異なる場合
        If intID <> Settings.Instance.SoftwareID Then
            '設定ファイルを削除します
            File.Delete(Settings.GetSettingPath)
            '初期化します
            Settings.Instance = New Settings

            '設定ファイルを作成します
            Settings.SaveToBinaryFile()
        End If

        ' The working database lives in the user's Personal folder, and the copy shipped beside
        ' the executable is only a template.
        Dim strDBPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), My.Application.Info.ProductName)
        ' Copying only when the file is absent means an existing database with user data is never
        ' overwritten by a later install.
        If File.Exists(strDBPath & "\Data.mdb") = False Then
            ' File.Copy does not create missing folders, so the target folder must exist before
            ' the copy.
            If Directory.Exists(strDBPath) = False Then
                Directory.CreateDirectory(strDBPath)
            End If
            File.Copy(Application.StartupPath & "\Data.mdb", strDBPath & "\Data.mdb")
        End If

        'データベースへの接続文字列を定めます
        Provider = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Jet OLEDB:database Password=" & DBPASSWORD & ";" & "Data Source=" & strDBPath & "\Data.mdb"

        Text = My.Application.Info.ProductName
        ' The designer text of lblTitle is the format template for the version numbers. For
        ' example, a template of "{0}.{1}" and version 2.3 yields "<Description> Ver.2.3". Running
        ' this a second time would use the already formatted text as the template.
        lblTitle.Text = My.Application.Info.Description & " Ver." & String.Format(lblTitle.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)

        SetAutoGoodsCD()
        SetAutoWorkNo()

        PrintModule.SetpdDocument()

        pnlLogin.Visible = LoginViewFlag

        pnlMain.Visible = Not LoginViewFlag

        ' The saved default user name is filled in, and focus moves to the password box when a
        ' name is present so the user only has to type the password.
        If LoginViewFlag = True Then
            strUserID = ""
            txtUserName.Text = Settings.Instance.DefaultUserName
            txtUserName.Select()
            If txtUserName.Text <> "" Then
                txtPassword.Select()
            End If
        End If
    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' When KeyCheck fails, a licence dialog is shown modally. Cancel closes the main form, and
        ' the dialog is disposed on either path.
        If KeyCheck("U") = False Then
            Dim frm As New dlgLicenceKey
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Me.Close()
            End If
            frm.Dispose()
        End If
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' An empty strUserID means nobody is logged in, so a logout record is written only after a
        ' successful login. Convert.ToInt32 throws if either ID string is not numeric.
        If strUserID <> "" Then
            InsertLoginHistoryDB(Convert.ToInt32(GetIDfromName("作業", "ログアウト")), Convert.ToInt32(strUserID))
        End If
    End Sub

    Private Sub txtUserName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserName.Enter
        ' Selecting the whole entry on focus lets the user overwrite the previous value by typing.
        txtUserName.Select(0, txtUserName.Text.Length)
    End Sub
    Private Sub txtPassword_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.Enter
        txtPassword.Select(0, txtPassword.Text.Length)
    End Sub
    Private Sub txtUserName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtUserName.Validating
        ' Trimming here means the name used for the password and ID lookups carries no surrounding
        ' spaces.
        txtUserName.Text = txtUserName.Text.Trim
    End Sub

    Private Sub btnLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        Dim strPassword As String = GetPasswordfromName(txtUserName.Text)
        ' The name must also resolve to a user ID, so the login fails for an unknown name even
        ' when the password box matches whatever GetPasswordfromName returns for that name.
        If txtPassword.Text <> strPassword OrElse GetIDfromName("ユーザー", txtUserName.Text) = "" Then
            System.Windows.Forms.MessageBox.Show("ユーザー名およびパスワードが正しくありません。", "ログインエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Focus goes to the password box, or to the name box if the name is blank.
            txtPassword.Select()
            If txtUserName.Text = "" Then
                txtUserName.Select()
            End If
            Exit Sub
        End If
        ' The ID is stored before the history insert below, which converts it to an integer.
        strUserID = GetIDfromName("ユーザー", txtUserName.Text)
        ' The accepted name is saved so that the next start and a user change can prefill it.
        Settings.Instance.DefaultUserName = txtUserName.Text
        Settings.SaveToBinaryFile()

        InsertLoginHistoryDB(Convert.ToInt32(GetIDfromName("作業", "ログイン")), Convert.ToInt32(strUserID))

        pnlMain.Visible = True
        pnlLogin.Visible = False
        tcMain.Select()
    End Sub

#Region "作業DB"
    Private Sub btnWorkTerminal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWorkTerminal.Click
        ' The current HistoryTable is handed to the new form and then cleared, so the same data
        ' reaches only one form. The next click passes Nothing unless something sets the property
        ' again.
        Dim frm As New frmWorkTerminal(Me, HistoryTable)
        frm.Show()
        HistoryTable = Nothing
    End Sub

    Private Sub btnWorkCondition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWorkCondition.Click
        Dim frm As New frmWorkCondition(Me)
        frm.Show()
    End Sub

    Private Sub btnWorkOutEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWorkOutEntry.Click
        ' Uses the same hand-over pattern as the work-terminal button: pass the table, then clear
        ' it.
        Dim frm As New frmWorkOutEntry(Me, HistoryTable)
        frm.Show()
        HistoryTable = Nothing
    End Sub

    Private Sub btnWorkTakeCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWorkTakeCase.Click
        Dim frm As New frmWorkTakeCase(Me)
        frm.Show()
    End Sub
#End Region

#Region "基本情報DB"
    ''' <summary>
    ''' Like the other menu buttons, this opens a modeless form and passes this form to its
    ''' constructor.
    ''' </summary>
    Private Sub btnInfoGoods_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfoGoods.Click
        Dim frm As New frmInfoGoods(Me)
        frm.Show()
    End Sub

    Private Sub btnInfoShelf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfoShelf.Click
        Dim frm As New frmInfoShelf(Me)
        frm.Show()
    End Sub

    Private Sub btnInfoOwner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfoOwner.Click
        Dim frm As New frmInfoOwner(Me)
        frm.Show()
    End Sub

    Private Sub btnInfoCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfoCustomer.Click
        Dim frm As New frmInfoCustomer(Me)
        frm.Show()
    End Sub

    Private Sub btnInfoTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfoTask.Click
        Dim frm As New frmInfoTask(Me)
        frm.Show()
    End Sub

    Private Sub btnInfoUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfoUser.Click
        Dim frm As New frmInfoUser(Me)
        frm.Show()
    End Sub
#End Region

#Region "管理DB"
    Private Sub btnManegerCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManegerCase.Click
        Dim frm As New frmManegerCase(Me)
        frm.Show()
    End Sub

    Private Sub btnManegerTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManegerTask.Click
        Dim frm As New frmManegerTask(Me)
        frm.Show()
    End Sub
    Private Sub btnManagerShelf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManagerShelf.Click
        Dim frm As New frmManegerShelf(Me)
        frm.Show()
    End Sub

    Private Sub btnManegerInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManegerInventory.Click
        Dim frm As New frmManegerInventory(Me)
        frm.Show()
    End Sub
#End Region

#Region "履歴DB"
    Private Sub btnHistoryTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistoryTask.Click
        Dim frm As New frmHistoryTask(Me)
        frm.Show()
    End Sub

    ''' <summary>
    ''' This handler is wired to btnHistoryInfo.Click despite its name.
    ''' </summary>
    Private Sub btnHistoryMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistoryInfo.Click
        Dim frm As New frmHistoryMaster(Me)
        frm.Show()
    End Sub

    Private Sub btnHistoryTerminal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistoryTerminal.Click
        Dim frm As New frmHistoryTerminal(Me)
        frm.Show()
    End Sub

    Private Sub btnHistoryLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistoryLogin.Click
        Dim frm As New frmHistoryLogin(Me)
        frm.Show()
    End Sub
    Private Sub btnHistoryOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistoryOut.Click
        Dim frm As New frmHistoryOutEntry(Me)
        frm.Show()
    End Sub
#End Region

#Region "その他"
    Private Sub btnSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetup.Click

    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        ' The About dialog is modal, so Dispose runs only after it closes.
        Dim frm As New dlgAbout
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If MessageBox.Show("アップデートプログラムをダウンロードし、最新のバージョンに更新します。", "アップデート", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Try
            Dim strURL As String    ' ファイルURL
            Dim strFile As String   ' ファイル名


            ' The archive is downloaded to the temp folder, extracted there, and deleted. The
            ' executable with the same base name is then started and this form closes.
            strURL = "http://www.update-host.example/IM//IMUpdate.zip"             ' ファイルURL取得
            ' The local path is Temp\IMUpdate.zip. Replacing "zip" with "exe" later turns it into
            ' the path of the extracted program.
            strFile = My.Computer.FileSystem.SpecialDirectories.Temp & "\IMUpdate.zip"  ' ファイル名取得

            ' ファイルダウンロード (Mono の進捗ダイアログは生成時に例外となるため、進捗は表示しない)
            My.Computer.Network.DownloadFile(strURL, strFile, "", "", False, 60000, True, FileIO.UICancelOption.DoNothing)

            ZipOpen(strFile, My.Computer.FileSystem.SpecialDirectories.Temp & "\")

            ' The archive is deleted after extraction because only the extracted files are needed.
            My.Computer.FileSystem.DeleteFile(strFile)

            strFile = strFile.Replace("zip", "exe")

            ' The form closes only after Process.Start succeeds. Any failure in downloading,
            ' extracting or starting the program lands in the Catch and leaves the application
            ' open.
            Process.Start(strFile)

            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnChangePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangePassword.Click
        ' The user whose ID is "1" cannot change their password here.
        If strUserID = "1" Then
            System.Windows.Forms.MessageBox.Show("ユーザー名 管理者 のパスワードは変更できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim frm As New dlgPassword
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub btnChangeUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeUser.Click
        ' The current user is logged out in the history before strUserID is cleared. The login
        ' panel is then shown again with the default name and an empty password.
        InsertLoginHistoryDB(Convert.ToInt32(GetIDfromName("作業", "ログアウト")), Convert.ToInt32(strUserID))

        pnlLogin.Visible = LoginViewFlag
        pnlMain.Visible = Not LoginViewFlag

        If LoginViewFlag = True Then
            strUserID = ""
            txtUserName.Text = Settings.Instance.DefaultUserName
            txtPassword.Text = ""
            txtUserName.Select()
        End If
    End Sub

    ''' <summary>
    ''' Reset uses the same delete, new instance and save sequence as the software-ID mismatch in
    ''' Load.
    ''' </summary>
    Private Sub btnResetSetupFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetSetupFile.Click
        If File.Exists(Settings.GetSettingPath) = False Then
            MessageBox.Show("在庫マネージャーの設定ファイルが見つかりませんでした。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Button2 (Cancel) is the default button, so pressing Enter does not reset the settings by
        ' accident.
        If MessageBox.Show("在庫マネージャーの設定ファイルを初期化します。よろしいですか？", "初期化確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Try
            '設定ファイルを削除します
            File.Delete(Settings.GetSettingPath)
            '初期化します
            Settings.Instance = New Settings

            '設定ファイルを作成します
            Settings.SaveToBinaryFile()
            MessageBox.Show("在庫マネージャーの設定ファイルを初期化しました。", "初期化完了")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー")
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        LoadHelp()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
#End Region
#End Region

#Region "倉庫番プロパティ"

    ''' <summary>
    ''' This is the shared slot read by the work-terminal and outbound-entry buttons. Other code
    ''' sets it, and those buttons pass its value on and then reset it to Nothing.
    ''' </summary>
    Public Property HistoryTable() As System.Data.DataTable
        Get
            Return _HistoryTable
        End Get
        Set(ByVal Value As System.Data.DataTable)
            _HistoryTable = Value
        End Set
    End Property
#End Region

End Class
