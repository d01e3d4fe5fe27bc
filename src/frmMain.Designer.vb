<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pnlExit = New System.Windows.Forms.Panel
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.pnlLogin = New System.Windows.Forms.Panel
        Me.btnLogin = New System.Windows.Forms.Button
        Me.lblInfo3 = New System.Windows.Forms.Label
        Me.lblInfo2 = New System.Windows.Forms.Label
        Me.lblInfo1 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.lblUserName = New System.Windows.Forms.Label
        Me.tcMain = New System.Windows.Forms.TabControl
        Me.tpWork = New System.Windows.Forms.TabPage
        Me.btnWorkOutEntry = New System.Windows.Forms.Button
        Me.btnWorkCondition = New System.Windows.Forms.Button
        Me.btnWorkTakeCase = New System.Windows.Forms.Button
        Me.btnWorkTerminal = New System.Windows.Forms.Button
        Me.tpBaseInfo = New System.Windows.Forms.TabPage
        Me.btnInfoTask = New System.Windows.Forms.Button
        Me.btnInfoUser = New System.Windows.Forms.Button
        Me.btnInfoCustomer = New System.Windows.Forms.Button
        Me.btnInfoOwner = New System.Windows.Forms.Button
        Me.btnInfoShelf = New System.Windows.Forms.Button
        Me.btnInfoGoods = New System.Windows.Forms.Button
        Me.tpManeger = New System.Windows.Forms.TabPage
        Me.btnManegerTask = New System.Windows.Forms.Button
        Me.btnManegerInventory = New System.Windows.Forms.Button
        Me.btnManagerShelf = New System.Windows.Forms.Button
        Me.btnManegerCase = New System.Windows.Forms.Button
        Me.tpHistory = New System.Windows.Forms.TabPage
        Me.btnHistoryOut = New System.Windows.Forms.Button
        Me.btnHistoryLogin = New System.Windows.Forms.Button
        Me.btnHistoryTerminal = New System.Windows.Forms.Button
        Me.btnHistoryInfo = New System.Windows.Forms.Button
        Me.btnHistoryTask = New System.Windows.Forms.Button
        Me.tpOther = New System.Windows.Forms.TabPage
        Me.btnResetSetupFile = New System.Windows.Forms.Button
        Me.btnChangePassword = New System.Windows.Forms.Button
        Me.btnChangeUser = New System.Windows.Forms.Button
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.btnAbout = New System.Windows.Forms.Button
        Me.btnSetup = New System.Windows.Forms.Button
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlExit.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnlLogin.SuspendLayout()
        Me.tcMain.SuspendLayout()
        Me.tpWork.SuspendLayout()
        Me.tpBaseInfo.SuspendLayout()
        Me.tpManeger.SuspendLayout()
        Me.tpHistory.SuspendLayout()
        Me.tpOther.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlExit
        '
        Me.pnlExit.Controls.Add(Me.btnHelp)
        Me.pnlExit.Controls.Add(Me.btnExit)
        Me.pnlExit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlExit.Location = New System.Drawing.Point(0, 327)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Size = New System.Drawing.Size(607, 41)
        Me.pnlExit.TabIndex = 3
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(392, 0)
        Me.btnHelp.Margin = New System.Windows.Forms.Padding(8)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(96, 25)
        Me.btnHelp.TabIndex = 1
        Me.btnHelp.Text = "ヘルプ(&H)..."
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(496, 0)
        Me.btnExit.Margin = New System.Windows.Forms.Padding(8)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(96, 25)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "終了(&X)"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Padding = New System.Windows.Forms.Padding(15)
        Me.pnlTitle.Size = New System.Drawing.Size(607, 72)
        Me.pnlTitle.TabIndex = 5
        '
        'lblTitle
        '
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("MS UI Gothic", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(15, 15)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(577, 42)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "{0}.{1:00}"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlLogin
        '
        Me.pnlLogin.Controls.Add(Me.btnLogin)
        Me.pnlLogin.Controls.Add(Me.lblInfo3)
        Me.pnlLogin.Controls.Add(Me.lblInfo2)
        Me.pnlLogin.Controls.Add(Me.lblInfo1)
        Me.pnlLogin.Controls.Add(Me.txtPassword)
        Me.pnlLogin.Controls.Add(Me.lblPassword)
        Me.pnlLogin.Controls.Add(Me.txtUserName)
        Me.pnlLogin.Controls.Add(Me.lblUserName)
        Me.pnlLogin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLogin.Location = New System.Drawing.Point(0, 72)
        Me.pnlLogin.Name = "pnlLogin"
        Me.pnlLogin.Size = New System.Drawing.Size(607, 255)
        Me.pnlLogin.TabIndex = 1
        '
        'btnLogin
        '
        Me.btnLogin.Location = New System.Drawing.Point(128, 112)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(344, 24)
        Me.btnLogin.TabIndex = 27
        Me.btnLogin.Text = "ログイン"
        Me.btnLogin.UseVisualStyleBackColor = True
        '
        'lblInfo3
        '
        Me.lblInfo3.AutoSize = True
        Me.lblInfo3.Location = New System.Drawing.Point(96, 208)
        Me.lblInfo3.Name = "lblInfo3"
        Me.lblInfo3.Size = New System.Drawing.Size(228, 12)
        Me.lblInfo3.TabIndex = 26
        Me.lblInfo3.Text = "* 開発元につきましてはヘルプでご確認ください。"
        '
        'lblInfo2
        '
        Me.lblInfo2.AutoSize = True
        Me.lblInfo2.Location = New System.Drawing.Point(96, 184)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Size = New System.Drawing.Size(391, 12)
        Me.lblInfo2.TabIndex = 25
        Me.lblInfo2.Text = "* 管理責任者がパスワードを忘れてしまった場合は開発元に問い合わせてください。"
        '
        'lblInfo1
        '
        Me.lblInfo1.AutoSize = True
        Me.lblInfo1.Location = New System.Drawing.Point(96, 160)
        Me.lblInfo1.Name = "lblInfo1"
        Me.lblInfo1.Size = New System.Drawing.Size(409, 12)
        Me.lblInfo1.TabIndex = 24
        Me.lblInfo1.Text = "* パスワードを忘れてしまった場合、このシステムの管理責任者に問い合わせてください。"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(232, 72)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(240, 19)
        Me.txtPassword.TabIndex = 2
        '
        'lblPassword
        '
        Me.lblPassword.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPassword.Location = New System.Drawing.Point(128, 73)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(96, 16)
        Me.lblPassword.TabIndex = 23
        Me.lblPassword.Text = "パスワード"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(232, 39)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(240, 19)
        Me.txtUserName.TabIndex = 1
        '
        'lblUserName
        '
        Me.lblUserName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUserName.Location = New System.Drawing.Point(128, 40)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(96, 16)
        Me.lblUserName.TabIndex = 21
        Me.lblUserName.Text = "ユーザー名" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblUserName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tpWork)
        Me.tcMain.Controls.Add(Me.tpBaseInfo)
        Me.tcMain.Controls.Add(Me.tpManeger)
        Me.tcMain.Controls.Add(Me.tpHistory)
        Me.tcMain.Controls.Add(Me.tpOther)
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.Location = New System.Drawing.Point(15, 15)
        Me.tcMain.Multiline = True
        Me.tcMain.Name = "tcMain"
        Me.tcMain.Padding = New System.Drawing.Point(10, 6)
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(577, 225)
        Me.tcMain.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tcMain.TabIndex = 1
        '
        'tpWork
        '
        Me.tpWork.Controls.Add(Me.btnWorkOutEntry)
        Me.tpWork.Controls.Add(Me.btnWorkCondition)
        Me.tpWork.Controls.Add(Me.btnWorkTakeCase)
        Me.tpWork.Controls.Add(Me.btnWorkTerminal)
        Me.tpWork.Location = New System.Drawing.Point(4, 27)
        Me.tpWork.Name = "tpWork"
        Me.tpWork.Size = New System.Drawing.Size(569, 194)
        Me.tpWork.TabIndex = 4
        Me.tpWork.Text = "作業メニュー"
        Me.tpWork.UseVisualStyleBackColor = True
        '
        'btnWorkOutEntry
        '
        Me.btnWorkOutEntry.Location = New System.Drawing.Point(384, 24)
        Me.btnWorkOutEntry.Name = "btnWorkOutEntry"
        Me.btnWorkOutEntry.Size = New System.Drawing.Size(168, 32)
        Me.btnWorkOutEntry.TabIndex = 3
        Me.btnWorkOutEntry.Text = "出庫登録(&O)"
        Me.btnWorkOutEntry.UseVisualStyleBackColor = True
        '
        'btnWorkCondition
        '
        Me.btnWorkCondition.Location = New System.Drawing.Point(200, 24)
        Me.btnWorkCondition.Name = "btnWorkCondition"
        Me.btnWorkCondition.Size = New System.Drawing.Size(168, 32)
        Me.btnWorkCondition.TabIndex = 2
        Me.btnWorkCondition.Text = "作業状況(&W)"
        Me.btnWorkCondition.UseVisualStyleBackColor = True
        '
        'btnWorkTakeCase
        '
        Me.btnWorkTakeCase.Location = New System.Drawing.Point(16, 72)
        Me.btnWorkTakeCase.Name = "btnWorkTakeCase"
        Me.btnWorkTakeCase.Size = New System.Drawing.Size(168, 32)
        Me.btnWorkTakeCase.TabIndex = 4
        Me.btnWorkTakeCase.Text = "ケース解体＆生成(&C)"
        Me.btnWorkTakeCase.UseVisualStyleBackColor = True
        '
        'btnWorkTerminal
        '
        Me.btnWorkTerminal.Location = New System.Drawing.Point(16, 24)
        Me.btnWorkTerminal.Name = "btnWorkTerminal"
        Me.btnWorkTerminal.Size = New System.Drawing.Size(168, 32)
        Me.btnWorkTerminal.TabIndex = 1
        Me.btnWorkTerminal.Text = "端末データ取り込み(&T)"
        Me.btnWorkTerminal.UseVisualStyleBackColor = True
        '
        'tpBaseInfo
        '
        Me.tpBaseInfo.Controls.Add(Me.btnInfoTask)
        Me.tpBaseInfo.Controls.Add(Me.btnInfoUser)
        Me.tpBaseInfo.Controls.Add(Me.btnInfoCustomer)
        Me.tpBaseInfo.Controls.Add(Me.btnInfoOwner)
        Me.tpBaseInfo.Controls.Add(Me.btnInfoShelf)
        Me.tpBaseInfo.Controls.Add(Me.btnInfoGoods)
        Me.tpBaseInfo.Location = New System.Drawing.Point(4, 27)
        Me.tpBaseInfo.Name = "tpBaseInfo"
        Me.tpBaseInfo.Size = New System.Drawing.Size(569, 194)
        Me.tpBaseInfo.TabIndex = 0
        Me.tpBaseInfo.Text = "基本情報メニュー"
        Me.tpBaseInfo.UseVisualStyleBackColor = True
        '
        'btnInfoTask
        '
        Me.btnInfoTask.Location = New System.Drawing.Point(200, 72)
        Me.btnInfoTask.Name = "btnInfoTask"
        Me.btnInfoTask.Size = New System.Drawing.Size(168, 32)
        Me.btnInfoTask.TabIndex = 5
        Me.btnInfoTask.Text = "作業情報(&T)"
        Me.btnInfoTask.UseVisualStyleBackColor = True
        '
        'btnInfoUser
        '
        Me.btnInfoUser.Location = New System.Drawing.Point(384, 72)
        Me.btnInfoUser.Name = "btnInfoUser"
        Me.btnInfoUser.Size = New System.Drawing.Size(168, 32)
        Me.btnInfoUser.TabIndex = 6
        Me.btnInfoUser.Text = "ユーザー情報(&U)"
        Me.btnInfoUser.UseVisualStyleBackColor = True
        '
        'btnInfoCustomer
        '
        Me.btnInfoCustomer.Location = New System.Drawing.Point(16, 72)
        Me.btnInfoCustomer.Name = "btnInfoCustomer"
        Me.btnInfoCustomer.Size = New System.Drawing.Size(168, 32)
        Me.btnInfoCustomer.TabIndex = 4
        Me.btnInfoCustomer.Text = "顧客情報(&C)"
        Me.btnInfoCustomer.UseVisualStyleBackColor = True
        '
        'btnInfoOwner
        '
        Me.btnInfoOwner.Location = New System.Drawing.Point(384, 24)
        Me.btnInfoOwner.Name = "btnInfoOwner"
        Me.btnInfoOwner.Size = New System.Drawing.Size(168, 32)
        Me.btnInfoOwner.TabIndex = 3
        Me.btnInfoOwner.Text = "荷主情報(&O)"
        Me.btnInfoOwner.UseVisualStyleBackColor = True
        '
        'btnInfoShelf
        '
        Me.btnInfoShelf.Location = New System.Drawing.Point(200, 24)
        Me.btnInfoShelf.Name = "btnInfoShelf"
        Me.btnInfoShelf.Size = New System.Drawing.Size(168, 32)
        Me.btnInfoShelf.TabIndex = 2
        Me.btnInfoShelf.Text = "棚情報(&S)"
        Me.btnInfoShelf.UseVisualStyleBackColor = True
        '
        'btnInfoGoods
        '
        Me.btnInfoGoods.Location = New System.Drawing.Point(16, 24)
        Me.btnInfoGoods.Name = "btnInfoGoods"
        Me.btnInfoGoods.Size = New System.Drawing.Size(168, 32)
        Me.btnInfoGoods.TabIndex = 1
        Me.btnInfoGoods.Text = "商品情報(&G)"
        Me.btnInfoGoods.UseVisualStyleBackColor = True
        '
        'tpManeger
        '
        Me.tpManeger.Controls.Add(Me.btnManegerTask)
        Me.tpManeger.Controls.Add(Me.btnManegerInventory)
        Me.tpManeger.Controls.Add(Me.btnManagerShelf)
        Me.tpManeger.Controls.Add(Me.btnManegerCase)
        Me.tpManeger.Location = New System.Drawing.Point(4, 27)
        Me.tpManeger.Name = "tpManeger"
        Me.tpManeger.Size = New System.Drawing.Size(569, 194)
        Me.tpManeger.TabIndex = 2
        Me.tpManeger.Text = "管理メニュー"
        Me.tpManeger.UseVisualStyleBackColor = True
        '
        'btnManegerTask
        '
        Me.btnManegerTask.Location = New System.Drawing.Point(384, 24)
        Me.btnManegerTask.Name = "btnManegerTask"
        Me.btnManegerTask.Size = New System.Drawing.Size(168, 32)
        Me.btnManegerTask.TabIndex = 3
        Me.btnManegerTask.Text = "作業管理(&T)"
        Me.btnManegerTask.UseVisualStyleBackColor = True
        '
        'btnManegerInventory
        '
        Me.btnManegerInventory.Location = New System.Drawing.Point(16, 72)
        Me.btnManegerInventory.Name = "btnManegerInventory"
        Me.btnManegerInventory.Size = New System.Drawing.Size(168, 32)
        Me.btnManegerInventory.TabIndex = 4
        Me.btnManegerInventory.Text = "在庫管理(&I)"
        Me.btnManegerInventory.UseVisualStyleBackColor = True
        '
        'btnManagerShelf
        '
        Me.btnManagerShelf.Location = New System.Drawing.Point(16, 24)
        Me.btnManagerShelf.Name = "btnManagerShelf"
        Me.btnManagerShelf.Size = New System.Drawing.Size(168, 32)
        Me.btnManagerShelf.TabIndex = 1
        Me.btnManagerShelf.Text = "棚管理(&S)"
        Me.btnManagerShelf.UseVisualStyleBackColor = True
        '
        'btnManegerCase
        '
        Me.btnManegerCase.Location = New System.Drawing.Point(200, 24)
        Me.btnManegerCase.Name = "btnManegerCase"
        Me.btnManegerCase.Size = New System.Drawing.Size(168, 32)
        Me.btnManegerCase.TabIndex = 2
        Me.btnManegerCase.Text = "ケース管理(&C)"
        Me.btnManegerCase.UseVisualStyleBackColor = True
        '
        'tpHistory
        '
        Me.tpHistory.Controls.Add(Me.btnHistoryOut)
        Me.tpHistory.Controls.Add(Me.btnHistoryLogin)
        Me.tpHistory.Controls.Add(Me.btnHistoryTerminal)
        Me.tpHistory.Controls.Add(Me.btnHistoryInfo)
        Me.tpHistory.Controls.Add(Me.btnHistoryTask)
        Me.tpHistory.Location = New System.Drawing.Point(4, 27)
        Me.tpHistory.Name = "tpHistory"
        Me.tpHistory.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHistory.Size = New System.Drawing.Size(569, 194)
        Me.tpHistory.TabIndex = 5
        Me.tpHistory.Text = "履歴メニュー"
        Me.tpHistory.UseVisualStyleBackColor = True
        '
        'btnHistoryOut
        '
        Me.btnHistoryOut.Location = New System.Drawing.Point(200, 72)
        Me.btnHistoryOut.Name = "btnHistoryOut"
        Me.btnHistoryOut.Size = New System.Drawing.Size(168, 32)
        Me.btnHistoryOut.TabIndex = 5
        Me.btnHistoryOut.Text = "出庫登録履歴(&O)"
        Me.btnHistoryOut.UseVisualStyleBackColor = True
        '
        'btnHistoryLogin
        '
        Me.btnHistoryLogin.Location = New System.Drawing.Point(384, 24)
        Me.btnHistoryLogin.Name = "btnHistoryLogin"
        Me.btnHistoryLogin.Size = New System.Drawing.Size(168, 32)
        Me.btnHistoryLogin.TabIndex = 3
        Me.btnHistoryLogin.Text = "ログイン履歴(&L)"
        Me.btnHistoryLogin.UseVisualStyleBackColor = True
        '
        'btnHistoryTerminal
        '
        Me.btnHistoryTerminal.Location = New System.Drawing.Point(16, 72)
        Me.btnHistoryTerminal.Name = "btnHistoryTerminal"
        Me.btnHistoryTerminal.Size = New System.Drawing.Size(168, 32)
        Me.btnHistoryTerminal.TabIndex = 4
        Me.btnHistoryTerminal.Text = "端末履歴(&T)"
        Me.btnHistoryTerminal.UseVisualStyleBackColor = True
        '
        'btnHistoryInfo
        '
        Me.btnHistoryInfo.Location = New System.Drawing.Point(200, 24)
        Me.btnHistoryInfo.Name = "btnHistoryInfo"
        Me.btnHistoryInfo.Size = New System.Drawing.Size(168, 32)
        Me.btnHistoryInfo.TabIndex = 2
        Me.btnHistoryInfo.Text = "マスタ履歴(&M)"
        Me.btnHistoryInfo.UseVisualStyleBackColor = True
        '
        'btnHistoryTask
        '
        Me.btnHistoryTask.Location = New System.Drawing.Point(16, 24)
        Me.btnHistoryTask.Name = "btnHistoryTask"
        Me.btnHistoryTask.Size = New System.Drawing.Size(168, 32)
        Me.btnHistoryTask.TabIndex = 1
        Me.btnHistoryTask.Text = "作業履歴(&W)"
        Me.btnHistoryTask.UseVisualStyleBackColor = True
        '
        'tpOther
        '
        Me.tpOther.Controls.Add(Me.btnResetSetupFile)
        Me.tpOther.Controls.Add(Me.btnChangePassword)
        Me.tpOther.Controls.Add(Me.btnChangeUser)
        Me.tpOther.Controls.Add(Me.btnUpdate)
        Me.tpOther.Controls.Add(Me.btnAbout)
        Me.tpOther.Controls.Add(Me.btnSetup)
        Me.tpOther.Location = New System.Drawing.Point(4, 27)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(569, 194)
        Me.tpOther.TabIndex = 1
        Me.tpOther.Text = "その他メニュー"
        Me.tpOther.UseVisualStyleBackColor = True
        '
        'btnResetSetupFile
        '
        Me.btnResetSetupFile.Location = New System.Drawing.Point(384, 72)
        Me.btnResetSetupFile.Name = "btnResetSetupFile"
        Me.btnResetSetupFile.Size = New System.Drawing.Size(168, 32)
        Me.btnResetSetupFile.TabIndex = 6
        Me.btnResetSetupFile.Text = "設定ファイル初期化(&R)"
        Me.btnResetSetupFile.UseVisualStyleBackColor = True
        '
        'btnChangePassword
        '
        Me.btnChangePassword.Location = New System.Drawing.Point(200, 72)
        Me.btnChangePassword.Name = "btnChangePassword"
        Me.btnChangePassword.Size = New System.Drawing.Size(168, 32)
        Me.btnChangePassword.TabIndex = 5
        Me.btnChangePassword.Text = "パスワード変更(&P)"
        Me.btnChangePassword.UseVisualStyleBackColor = True
        '
        'btnChangeUser
        '
        Me.btnChangeUser.Location = New System.Drawing.Point(16, 72)
        Me.btnChangeUser.Name = "btnChangeUser"
        Me.btnChangeUser.Size = New System.Drawing.Size(168, 32)
        Me.btnChangeUser.TabIndex = 4
        Me.btnChangeUser.Text = "ユーザーの切り替え(&C)"
        Me.btnChangeUser.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(384, 24)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(168, 32)
        Me.btnUpdate.TabIndex = 3
        Me.btnUpdate.Text = "アップデート(&U)"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(200, 24)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(168, 32)
        Me.btnAbout.TabIndex = 2
        Me.btnAbout.Text = "バージョン情報(&A)"
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'btnSetup
        '
        Me.btnSetup.Location = New System.Drawing.Point(16, 24)
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Size = New System.Drawing.Size(168, 32)
        Me.btnSetup.TabIndex = 1
        Me.btnSetup.Text = "設定(&S)"
        Me.btnSetup.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.tcMain)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 72)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Padding = New System.Windows.Forms.Padding(15)
        Me.pnlMain.Size = New System.Drawing.Size(607, 255)
        Me.pnlMain.TabIndex = 2
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(607, 368)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlLogin)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.pnlExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlExit.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlLogin.ResumeLayout(False)
        Me.pnlLogin.PerformLayout()
        Me.tcMain.ResumeLayout(False)
        Me.tpWork.ResumeLayout(False)
        Me.tpBaseInfo.ResumeLayout(False)
        Me.tpManeger.ResumeLayout(False)
        Me.tpHistory.ResumeLayout(False)
        Me.tpOther.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlLogin As System.Windows.Forms.Panel
    Friend WithEvents btnLogin As System.Windows.Forms.Button
    Friend WithEvents lblInfo3 As System.Windows.Forms.Label
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents lblInfo1 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents tpWork As System.Windows.Forms.TabPage
    Friend WithEvents btnWorkOutEntry As System.Windows.Forms.Button
    Friend WithEvents btnWorkCondition As System.Windows.Forms.Button
    Friend WithEvents btnWorkTakeCase As System.Windows.Forms.Button
    Friend WithEvents btnWorkTerminal As System.Windows.Forms.Button
    Friend WithEvents tpBaseInfo As System.Windows.Forms.TabPage
    Friend WithEvents btnInfoTask As System.Windows.Forms.Button
    Friend WithEvents btnInfoUser As System.Windows.Forms.Button
    Friend WithEvents btnInfoCustomer As System.Windows.Forms.Button
    Friend WithEvents btnInfoOwner As System.Windows.Forms.Button
    Friend WithEvents btnInfoShelf As System.Windows.Forms.Button
    Friend WithEvents btnInfoGoods As System.Windows.Forms.Button
    Friend WithEvents tpManeger As System.Windows.Forms.TabPage
    Friend WithEvents btnManegerTask As System.Windows.Forms.Button
    Friend WithEvents btnManegerInventory As System.Windows.Forms.Button
    Friend WithEvents btnManagerShelf As System.Windows.Forms.Button
    Friend WithEvents btnManegerCase As System.Windows.Forms.Button
    Friend WithEvents tpHistory As System.Windows.Forms.TabPage
    Friend WithEvents btnHistoryTerminal As System.Windows.Forms.Button
    Friend WithEvents btnHistoryInfo As System.Windows.Forms.Button
    Friend WithEvents btnHistoryTask As System.Windows.Forms.Button
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents btnResetSetupFile As System.Windows.Forms.Button
    Friend WithEvents btnChangePassword As System.Windows.Forms.Button
    Friend WithEvents btnChangeUser As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents btnSetup As System.Windows.Forms.Button
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents btnHistoryLogin As System.Windows.Forms.Button
    Friend WithEvents btnHistoryOut As System.Windows.Forms.Button

End Class
