<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoCustomer
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "

    '書式設定されたフォームは、コンポーネントの一覧を掃除する dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。  
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。  
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。  
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfoCustomer))
        Me.ssStatus = New System.Windows.Forms.StatusStrip()
        Me.tspbInfo = New System.Windows.Forms.ToolStripProgressBar()
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlView = New System.Windows.Forms.Panel()
        Me.tcView = New System.Windows.Forms.TabControl()
        Me.tpSearch = New System.Windows.Forms.TabPage()
        Me.pnlClear = New System.Windows.Forms.Panel()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.txtSearchFAX = New System.Windows.Forms.TextBox()
        Me.lblSearchFAX = New System.Windows.Forms.Label()
        Me.txtSearchTEL = New System.Windows.Forms.TextBox()
        Me.lblSearchTEL = New System.Windows.Forms.Label()
        Me.txtSearchAddress3 = New System.Windows.Forms.TextBox()
        Me.lblSearchAddress3 = New System.Windows.Forms.Label()
        Me.txtSearchAddress2 = New System.Windows.Forms.TextBox()
        Me.lblSearchAddress2 = New System.Windows.Forms.Label()
        Me.txtSearchAddress1 = New System.Windows.Forms.TextBox()
        Me.lblSearchAddress1 = New System.Windows.Forms.Label()
        Me.txtSearchCustomerName = New System.Windows.Forms.TextBox()
        Me.lblSearchCustomerName = New System.Windows.Forms.Label()
        Me.txtSearchCustomerCD = New System.Windows.Forms.TextBox()
        Me.lblSearchCustomerCD = New System.Windows.Forms.Label()
        Me.tpEdit = New System.Windows.Forms.TabPage()
        Me.pnlNew = New System.Windows.Forms.Panel()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.txtEditFAX = New System.Windows.Forms.TextBox()
        Me.lblEditFAX = New System.Windows.Forms.Label()
        Me.txtEditTEL = New System.Windows.Forms.TextBox()
        Me.lblEditTEL = New System.Windows.Forms.Label()
        Me.txtEditAddress3 = New System.Windows.Forms.TextBox()
        Me.lblEditAddress3 = New System.Windows.Forms.Label()
        Me.txtEditAddress2 = New System.Windows.Forms.TextBox()
        Me.lblEditAddress2 = New System.Windows.Forms.Label()
        Me.txtEditAddress1 = New System.Windows.Forms.TextBox()
        Me.lblEditAddress1 = New System.Windows.Forms.Label()
        Me.txtEditCustomerName = New System.Windows.Forms.TextBox()
        Me.lblEditCustomerName = New System.Windows.Forms.Label()
        Me.txtEditCustomerCD = New System.Windows.Forms.TextBox()
        Me.lblEditCustomerCD = New System.Windows.Forms.Label()
        Me.tpOther = New System.Windows.Forms.TabPage()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.pnlOwner = New System.Windows.Forms.Panel()
        Me.txtOwnerCD = New System.Windows.Forms.TextBox()
        Me.lblOwner = New System.Windows.Forms.Label()
        Me.cbOwnerName = New System.Windows.Forms.ComboBox()
        Me.pnlExit = New System.Windows.Forms.Panel()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.dgvView = New 在庫マネージャー.DataGridViewEX()
        Me.ssStatus.SuspendLayout()
        Me.pnlView.SuspendLayout()
        Me.tcView.SuspendLayout()
        Me.tpSearch.SuspendLayout()
        Me.pnlClear.SuspendLayout()
        Me.tpEdit.SuspendLayout()
        Me.pnlNew.SuspendLayout()
        Me.tpOther.SuspendLayout()
        Me.pnlOwner.SuspendLayout()
        Me.pnlExit.SuspendLayout()
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspbInfo, Me.tsslblInfo})
        Me.ssStatus.Location = New System.Drawing.Point(0, 434)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(592, 22)
        Me.ssStatus.TabIndex = 46
        Me.ssStatus.Text = "StatusStrip1"
        '
        'tspbInfo
        '
        Me.tspbInfo.Name = "tspbInfo"
        Me.tspbInfo.Size = New System.Drawing.Size(100, 16)
        '
        'tsslblInfo
        '
        Me.tsslblInfo.Name = "tsslblInfo"
        Me.tsslblInfo.Size = New System.Drawing.Size(0, 17)
        '
        'pnlView
        '
        Me.pnlView.Controls.Add(Me.tcView)
        Me.pnlView.Controls.Add(Me.pnlOwner)
        Me.pnlView.Controls.Add(Me.pnlExit)
        Me.pnlView.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlView.Location = New System.Drawing.Point(0, 0)
        Me.pnlView.Name = "pnlView"
        Me.pnlView.Padding = New System.Windows.Forms.Padding(16, 16, 16, 0)
        Me.pnlView.Size = New System.Drawing.Size(208, 434)
        Me.pnlView.TabIndex = 1
        '
        'tcView
        '
        Me.tcView.Controls.Add(Me.tpSearch)
        Me.tcView.Controls.Add(Me.tpEdit)
        Me.tcView.Controls.Add(Me.tpOther)
        Me.tcView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcView.Location = New System.Drawing.Point(16, 104)
        Me.tcView.Name = "tcView"
        Me.tcView.SelectedIndex = 0
        Me.tcView.Size = New System.Drawing.Size(176, 277)
        Me.tcView.TabIndex = 6
        '
        'tpSearch
        '
        Me.tpSearch.Controls.Add(Me.pnlClear)
        Me.tpSearch.Controls.Add(Me.txtSearchFAX)
        Me.tpSearch.Controls.Add(Me.lblSearchFAX)
        Me.tpSearch.Controls.Add(Me.txtSearchTEL)
        Me.tpSearch.Controls.Add(Me.lblSearchTEL)
        Me.tpSearch.Controls.Add(Me.txtSearchAddress3)
        Me.tpSearch.Controls.Add(Me.lblSearchAddress3)
        Me.tpSearch.Controls.Add(Me.txtSearchAddress2)
        Me.tpSearch.Controls.Add(Me.lblSearchAddress2)
        Me.tpSearch.Controls.Add(Me.txtSearchAddress1)
        Me.tpSearch.Controls.Add(Me.lblSearchAddress1)
        Me.tpSearch.Controls.Add(Me.txtSearchCustomerName)
        Me.tpSearch.Controls.Add(Me.lblSearchCustomerName)
        Me.tpSearch.Controls.Add(Me.txtSearchCustomerCD)
        Me.tpSearch.Controls.Add(Me.lblSearchCustomerCD)
        Me.tpSearch.Location = New System.Drawing.Point(4, 21)
        Me.tpSearch.Name = "tpSearch"
        Me.tpSearch.Size = New System.Drawing.Size(168, 364)
        Me.tpSearch.TabIndex = 0
        Me.tpSearch.Text = "検索"
        Me.tpSearch.UseVisualStyleBackColor = True
        '
        'pnlClear
        '
        Me.pnlClear.Controls.Add(Me.btnClear)
        Me.pnlClear.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlClear.Location = New System.Drawing.Point(0, 311)
        Me.pnlClear.Name = "pnlClear"
        Me.pnlClear.Size = New System.Drawing.Size(168, 53)
        Me.pnlClear.TabIndex = 21
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(8, 16)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(152, 24)
        Me.btnClear.TabIndex = 22
        Me.btnClear.Text = "検索条件のクリア(&C)"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'txtSearchFAX
        '
        Me.txtSearchFAX.Location = New System.Drawing.Point(8, 272)
        Me.txtSearchFAX.Name = "txtSearchFAX"
        Me.txtSearchFAX.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchFAX.TabIndex = 20
        '
        'lblSearchFAX
        '
        Me.lblSearchFAX.AutoSize = True
        Me.lblSearchFAX.Location = New System.Drawing.Point(8, 256)
        Me.lblSearchFAX.Name = "lblSearchFAX"
        Me.lblSearchFAX.Size = New System.Drawing.Size(27, 12)
        Me.lblSearchFAX.TabIndex = 19
        Me.lblSearchFAX.Text = "FAX"
        '
        'txtSearchTEL
        '
        Me.txtSearchTEL.Location = New System.Drawing.Point(8, 232)
        Me.txtSearchTEL.Name = "txtSearchTEL"
        Me.txtSearchTEL.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchTEL.TabIndex = 18
        '
        'lblSearchTEL
        '
        Me.lblSearchTEL.AutoSize = True
        Me.lblSearchTEL.Location = New System.Drawing.Point(8, 216)
        Me.lblSearchTEL.Name = "lblSearchTEL"
        Me.lblSearchTEL.Size = New System.Drawing.Size(25, 12)
        Me.lblSearchTEL.TabIndex = 17
        Me.lblSearchTEL.Text = "TEL"
        '
        'txtSearchAddress3
        '
        Me.txtSearchAddress3.Location = New System.Drawing.Point(8, 192)
        Me.txtSearchAddress3.Name = "txtSearchAddress3"
        Me.txtSearchAddress3.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchAddress3.TabIndex = 16
        '
        'lblSearchAddress3
        '
        Me.lblSearchAddress3.AutoSize = True
        Me.lblSearchAddress3.Location = New System.Drawing.Point(8, 176)
        Me.lblSearchAddress3.Name = "lblSearchAddress3"
        Me.lblSearchAddress3.Size = New System.Drawing.Size(35, 12)
        Me.lblSearchAddress3.TabIndex = 15
        Me.lblSearchAddress3.Text = "住所3"
        '
        'txtSearchAddress2
        '
        Me.txtSearchAddress2.Location = New System.Drawing.Point(8, 152)
        Me.txtSearchAddress2.Name = "txtSearchAddress2"
        Me.txtSearchAddress2.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchAddress2.TabIndex = 14
        '
        'lblSearchAddress2
        '
        Me.lblSearchAddress2.AutoSize = True
        Me.lblSearchAddress2.Location = New System.Drawing.Point(8, 136)
        Me.lblSearchAddress2.Name = "lblSearchAddress2"
        Me.lblSearchAddress2.Size = New System.Drawing.Size(35, 12)
        Me.lblSearchAddress2.TabIndex = 13
        Me.lblSearchAddress2.Text = "住所2"
        '
        'txtSearchAddress1
        '
        Me.txtSearchAddress1.Location = New System.Drawing.Point(8, 112)
        Me.txtSearchAddress1.Name = "txtSearchAddress1"
        Me.txtSearchAddress1.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchAddress1.TabIndex = 12
        '
        'lblSearchAddress1
        '
        Me.lblSearchAddress1.AutoSize = True
        Me.lblSearchAddress1.Location = New System.Drawing.Point(8, 96)
        Me.lblSearchAddress1.Name = "lblSearchAddress1"
        Me.lblSearchAddress1.Size = New System.Drawing.Size(35, 12)
        Me.lblSearchAddress1.TabIndex = 11
        Me.lblSearchAddress1.Text = "住所1"
        '
        'txtSearchCustomerName
        '
        Me.txtSearchCustomerName.Location = New System.Drawing.Point(8, 72)
        Me.txtSearchCustomerName.Name = "txtSearchCustomerName"
        Me.txtSearchCustomerName.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchCustomerName.TabIndex = 10
        '
        'lblSearchCustomerName
        '
        Me.lblSearchCustomerName.AutoSize = True
        Me.lblSearchCustomerName.Location = New System.Drawing.Point(8, 56)
        Me.lblSearchCustomerName.Name = "lblSearchCustomerName"
        Me.lblSearchCustomerName.Size = New System.Drawing.Size(41, 12)
        Me.lblSearchCustomerName.TabIndex = 9
        Me.lblSearchCustomerName.Text = "顧客名"
        '
        'txtSearchCustomerCD
        '
        Me.txtSearchCustomerCD.Location = New System.Drawing.Point(8, 32)
        Me.txtSearchCustomerCD.Name = "txtSearchCustomerCD"
        Me.txtSearchCustomerCD.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchCustomerCD.TabIndex = 8
        '
        'lblSearchCustomerCD
        '
        Me.lblSearchCustomerCD.AutoSize = True
        Me.lblSearchCustomerCD.Location = New System.Drawing.Point(8, 16)
        Me.lblSearchCustomerCD.Name = "lblSearchCustomerCD"
        Me.lblSearchCustomerCD.Size = New System.Drawing.Size(45, 12)
        Me.lblSearchCustomerCD.TabIndex = 7
        Me.lblSearchCustomerCD.Text = "顧客CD"
        '
        'tpEdit
        '
        Me.tpEdit.Controls.Add(Me.pnlNew)
        Me.tpEdit.Controls.Add(Me.txtEditFAX)
        Me.tpEdit.Controls.Add(Me.lblEditFAX)
        Me.tpEdit.Controls.Add(Me.txtEditTEL)
        Me.tpEdit.Controls.Add(Me.lblEditTEL)
        Me.tpEdit.Controls.Add(Me.txtEditAddress3)
        Me.tpEdit.Controls.Add(Me.lblEditAddress3)
        Me.tpEdit.Controls.Add(Me.txtEditAddress2)
        Me.tpEdit.Controls.Add(Me.lblEditAddress2)
        Me.tpEdit.Controls.Add(Me.txtEditAddress1)
        Me.tpEdit.Controls.Add(Me.lblEditAddress1)
        Me.tpEdit.Controls.Add(Me.txtEditCustomerName)
        Me.tpEdit.Controls.Add(Me.lblEditCustomerName)
        Me.tpEdit.Controls.Add(Me.txtEditCustomerCD)
        Me.tpEdit.Controls.Add(Me.lblEditCustomerCD)
        Me.tpEdit.Location = New System.Drawing.Point(4, 21)
        Me.tpEdit.Name = "tpEdit"
        Me.tpEdit.Size = New System.Drawing.Size(168, 364)
        Me.tpEdit.TabIndex = 1
        Me.tpEdit.Text = "編集"
        Me.tpEdit.UseVisualStyleBackColor = True
        '
        'pnlNew
        '
        Me.pnlNew.Controls.Add(Me.btnNew)
        Me.pnlNew.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNew.Location = New System.Drawing.Point(0, 311)
        Me.pnlNew.Name = "pnlNew"
        Me.pnlNew.Size = New System.Drawing.Size(168, 53)
        Me.pnlNew.TabIndex = 37
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(8, 16)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(152, 24)
        Me.btnNew.TabIndex = 38
        Me.btnNew.Text = "登録(&E)"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'txtEditFAX
        '
        Me.txtEditFAX.Location = New System.Drawing.Point(8, 272)
        Me.txtEditFAX.Name = "txtEditFAX"
        Me.txtEditFAX.Size = New System.Drawing.Size(152, 19)
        Me.txtEditFAX.TabIndex = 36
        '
        'lblEditFAX
        '
        Me.lblEditFAX.AutoSize = True
        Me.lblEditFAX.Location = New System.Drawing.Point(8, 256)
        Me.lblEditFAX.Name = "lblEditFAX"
        Me.lblEditFAX.Size = New System.Drawing.Size(27, 12)
        Me.lblEditFAX.TabIndex = 35
        Me.lblEditFAX.Text = "FAX"
        '
        'txtEditTEL
        '
        Me.txtEditTEL.Location = New System.Drawing.Point(8, 232)
        Me.txtEditTEL.Name = "txtEditTEL"
        Me.txtEditTEL.Size = New System.Drawing.Size(152, 19)
        Me.txtEditTEL.TabIndex = 34
        '
        'lblEditTEL
        '
        Me.lblEditTEL.AutoSize = True
        Me.lblEditTEL.Location = New System.Drawing.Point(8, 216)
        Me.lblEditTEL.Name = "lblEditTEL"
        Me.lblEditTEL.Size = New System.Drawing.Size(25, 12)
        Me.lblEditTEL.TabIndex = 33
        Me.lblEditTEL.Text = "TEL"
        '
        'txtEditAddress3
        '
        Me.txtEditAddress3.Location = New System.Drawing.Point(8, 192)
        Me.txtEditAddress3.Name = "txtEditAddress3"
        Me.txtEditAddress3.Size = New System.Drawing.Size(152, 19)
        Me.txtEditAddress3.TabIndex = 32
        '
        'lblEditAddress3
        '
        Me.lblEditAddress3.AutoSize = True
        Me.lblEditAddress3.Location = New System.Drawing.Point(8, 176)
        Me.lblEditAddress3.Name = "lblEditAddress3"
        Me.lblEditAddress3.Size = New System.Drawing.Size(35, 12)
        Me.lblEditAddress3.TabIndex = 31
        Me.lblEditAddress3.Text = "住所3"
        '
        'txtEditAddress2
        '
        Me.txtEditAddress2.Location = New System.Drawing.Point(8, 152)
        Me.txtEditAddress2.Name = "txtEditAddress2"
        Me.txtEditAddress2.Size = New System.Drawing.Size(152, 19)
        Me.txtEditAddress2.TabIndex = 30
        '
        'lblEditAddress2
        '
        Me.lblEditAddress2.AutoSize = True
        Me.lblEditAddress2.Location = New System.Drawing.Point(8, 136)
        Me.lblEditAddress2.Name = "lblEditAddress2"
        Me.lblEditAddress2.Size = New System.Drawing.Size(35, 12)
        Me.lblEditAddress2.TabIndex = 29
        Me.lblEditAddress2.Text = "住所2"
        '
        'txtEditAddress1
        '
        Me.txtEditAddress1.Location = New System.Drawing.Point(8, 112)
        Me.txtEditAddress1.Name = "txtEditAddress1"
        Me.txtEditAddress1.Size = New System.Drawing.Size(152, 19)
        Me.txtEditAddress1.TabIndex = 28
        '
        'lblEditAddress1
        '
        Me.lblEditAddress1.AutoSize = True
        Me.lblEditAddress1.Location = New System.Drawing.Point(8, 96)
        Me.lblEditAddress1.Name = "lblEditAddress1"
        Me.lblEditAddress1.Size = New System.Drawing.Size(35, 12)
        Me.lblEditAddress1.TabIndex = 27
        Me.lblEditAddress1.Text = "住所1"
        '
        'txtEditCustomerName
        '
        Me.txtEditCustomerName.Location = New System.Drawing.Point(8, 72)
        Me.txtEditCustomerName.Name = "txtEditCustomerName"
        Me.txtEditCustomerName.Size = New System.Drawing.Size(152, 19)
        Me.txtEditCustomerName.TabIndex = 26
        '
        'lblEditCustomerName
        '
        Me.lblEditCustomerName.AutoSize = True
        Me.lblEditCustomerName.Location = New System.Drawing.Point(8, 56)
        Me.lblEditCustomerName.Name = "lblEditCustomerName"
        Me.lblEditCustomerName.Size = New System.Drawing.Size(51, 12)
        Me.lblEditCustomerName.TabIndex = 25
        Me.lblEditCustomerName.Text = "顧客名 *"
        '
        'txtEditCustomerCD
        '
        Me.txtEditCustomerCD.Location = New System.Drawing.Point(8, 32)
        Me.txtEditCustomerCD.Name = "txtEditCustomerCD"
        Me.txtEditCustomerCD.Size = New System.Drawing.Size(152, 19)
        Me.txtEditCustomerCD.TabIndex = 24
        '
        'lblEditCustomerCD
        '
        Me.lblEditCustomerCD.AutoSize = True
        Me.lblEditCustomerCD.Location = New System.Drawing.Point(8, 16)
        Me.lblEditCustomerCD.Name = "lblEditCustomerCD"
        Me.lblEditCustomerCD.Size = New System.Drawing.Size(55, 12)
        Me.lblEditCustomerCD.TabIndex = 23
        Me.lblEditCustomerCD.Text = "顧客CD *"
        '
        'tpOther
        '
        Me.tpOther.Controls.Add(Me.btnPrint)
        Me.tpOther.Controls.Add(Me.btnPreview)
        Me.tpOther.Controls.Add(Me.btnExport)
        Me.tpOther.Controls.Add(Me.btnImport)
        Me.tpOther.Location = New System.Drawing.Point(4, 21)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(168, 252)
        Me.tpOther.TabIndex = 2
        Me.tpOther.Text = "その他"
        Me.tpOther.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(8, 128)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(152, 24)
        Me.btnPrint.TabIndex = 42
        Me.btnPrint.Text = "印刷(&P)"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(8, 96)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(152, 24)
        Me.btnPreview.TabIndex = 41
        Me.btnPreview.Text = "印刷プレビュー(&V)"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(8, 48)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(152, 24)
        Me.btnExport.TabIndex = 30
        Me.btnExport.Text = "エクスポート(&E)"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(8, 16)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(152, 24)
        Me.btnImport.TabIndex = 39
        Me.btnImport.Text = "インポート(&I)"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'pnlOwner
        '
        Me.pnlOwner.Controls.Add(Me.txtOwnerCD)
        Me.pnlOwner.Controls.Add(Me.lblOwner)
        Me.pnlOwner.Controls.Add(Me.cbOwnerName)
        Me.pnlOwner.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOwner.Location = New System.Drawing.Point(16, 16)
        Me.pnlOwner.Name = "pnlOwner"
        Me.pnlOwner.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlOwner.Size = New System.Drawing.Size(176, 88)
        Me.pnlOwner.TabIndex = 2
        '
        'txtOwnerCD
        '
        Me.txtOwnerCD.Location = New System.Drawing.Point(0, 24)
        Me.txtOwnerCD.Name = "txtOwnerCD"
        Me.txtOwnerCD.Size = New System.Drawing.Size(176, 19)
        Me.txtOwnerCD.TabIndex = 4
        '
        'lblOwner
        '
        Me.lblOwner.AutoSize = True
        Me.lblOwner.Location = New System.Drawing.Point(0, 8)
        Me.lblOwner.Name = "lblOwner"
        Me.lblOwner.Size = New System.Drawing.Size(29, 12)
        Me.lblOwner.TabIndex = 3
        Me.lblOwner.Text = "荷主"
        '
        'cbOwnerName
        '
        Me.cbOwnerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbOwnerName.FormattingEnabled = True
        Me.cbOwnerName.Location = New System.Drawing.Point(0, 48)
        Me.cbOwnerName.Name = "cbOwnerName"
        Me.cbOwnerName.Size = New System.Drawing.Size(176, 20)
        Me.cbOwnerName.TabIndex = 5
        '
        'pnlExit
        '
        Me.pnlExit.Controls.Add(Me.btnExit)
        Me.pnlExit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlExit.Location = New System.Drawing.Point(16, 381)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Size = New System.Drawing.Size(176, 53)
        Me.pnlExit.TabIndex = 43
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(0, 16)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(176, 25)
        Me.btnExit.TabIndex = 44
        Me.btnExit.Text = "終了(&X)"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'dgvView
        '
        Me.dgvView.AllowUserToAddRows = False
        Me.dgvView.AllowUserToDeleteRows = False
        Me.dgvView.AllowUserToResizeRows = False
        Me.dgvView.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.dgvView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvView.Location = New System.Drawing.Point(208, 0)
        Me.dgvView.MultiSelect = False
        Me.dgvView.Name = "dgvView"
        Me.dgvView.ReadOnly = True
        Me.dgvView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvView.RowTemplate.Height = 21
        Me.dgvView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvView.ShowCellToolTips = False
        Me.dgvView.ShowEditingIcon = False
        Me.dgvView.Size = New System.Drawing.Size(384, 434)
        Me.dgvView.TabIndex = 45
        '
        'frmInfoCustomer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 456)
        Me.Controls.Add(Me.dgvView)
        Me.Controls.Add(Me.pnlView)
        Me.Controls.Add(Me.ssStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInfoCustomer"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.pnlView.ResumeLayout(False)
        Me.tcView.ResumeLayout(False)
        Me.tpSearch.ResumeLayout(False)
        Me.tpSearch.PerformLayout()
        Me.pnlClear.ResumeLayout(False)
        Me.tpEdit.ResumeLayout(False)
        Me.tpEdit.PerformLayout()
        Me.pnlNew.ResumeLayout(False)
        Me.tpOther.ResumeLayout(False)
        Me.pnlOwner.ResumeLayout(False)
        Me.pnlOwner.PerformLayout()
        Me.pnlExit.ResumeLayout(False)
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tspbInfo As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tsslblInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlView As System.Windows.Forms.Panel
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents dgvView As 在庫マネージャー.DataGridViewEX
    Friend WithEvents pnlOwner As System.Windows.Forms.Panel
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents cbOwnerName As System.Windows.Forms.ComboBox
    Friend WithEvents tcView As System.Windows.Forms.TabControl
    Friend WithEvents tpSearch As System.Windows.Forms.TabPage
    Friend WithEvents pnlClear As System.Windows.Forms.Panel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents txtSearchFAX As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchFAX As System.Windows.Forms.Label
    Friend WithEvents txtSearchTEL As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchTEL As System.Windows.Forms.Label
    Friend WithEvents txtSearchAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchAddress3 As System.Windows.Forms.Label
    Friend WithEvents txtSearchAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchAddress2 As System.Windows.Forms.Label
    Friend WithEvents txtSearchAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchAddress1 As System.Windows.Forms.Label
    Friend WithEvents txtSearchCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchCustomerName As System.Windows.Forms.Label
    Friend WithEvents txtSearchCustomerCD As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchCustomerCD As System.Windows.Forms.Label
    Friend WithEvents tpEdit As System.Windows.Forms.TabPage
    Friend WithEvents pnlNew As System.Windows.Forms.Panel
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents txtEditFAX As System.Windows.Forms.TextBox
    Friend WithEvents lblEditFAX As System.Windows.Forms.Label
    Friend WithEvents txtEditTEL As System.Windows.Forms.TextBox
    Friend WithEvents lblEditTEL As System.Windows.Forms.Label
    Friend WithEvents txtEditAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents lblEditAddress3 As System.Windows.Forms.Label
    Friend WithEvents txtEditAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents lblEditAddress2 As System.Windows.Forms.Label
    Friend WithEvents txtEditAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents lblEditAddress1 As System.Windows.Forms.Label
    Friend WithEvents txtEditCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents lblEditCustomerName As System.Windows.Forms.Label
    Friend WithEvents txtEditCustomerCD As System.Windows.Forms.TextBox
    Friend WithEvents lblEditCustomerCD As System.Windows.Forms.Label
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents txtOwnerCD As System.Windows.Forms.TextBox

#End Region

End Class
