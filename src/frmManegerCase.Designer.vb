<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManegerCase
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

    'メモ: 次のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManegerCase))
        Me.tspbInfo = New System.Windows.Forms.ToolStripProgressBar()
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssStatus = New System.Windows.Forms.StatusStrip()
        Me.pnlView = New System.Windows.Forms.Panel()
        Me.tcView = New System.Windows.Forms.TabControl()
        Me.tpSearch = New System.Windows.Forms.TabPage()
        Me.txtSearchGoodsName2 = New System.Windows.Forms.TextBox()
        Me.lblSearchGoodsName2 = New System.Windows.Forms.Label()
        Me.txtSearchGoodsCD2 = New System.Windows.Forms.TextBox()
        Me.lblSearchGoodsCD2 = New System.Windows.Forms.Label()
        Me.txtSearchManegerCD2 = New System.Windows.Forms.TextBox()
        Me.lblSearchManegerCD2 = New System.Windows.Forms.Label()
        Me.pnlClear = New System.Windows.Forms.Panel()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.txtSearchGoodsName1 = New System.Windows.Forms.TextBox()
        Me.lblSearchGoodsName1 = New System.Windows.Forms.Label()
        Me.txtSearchGoodsCD1 = New System.Windows.Forms.TextBox()
        Me.lblSearchGoodsCD1 = New System.Windows.Forms.Label()
        Me.txtSearchManegerCD1 = New System.Windows.Forms.TextBox()
        Me.lblSearchManegerCD1 = New System.Windows.Forms.Label()
        Me.tpEdit = New System.Windows.Forms.TabPage()
        Me.cbEditGoodsName = New System.Windows.Forms.ComboBox()
        Me.lblEditGoodsName = New System.Windows.Forms.Label()
        Me.cbEditGoodsCD = New System.Windows.Forms.ComboBox()
        Me.pnlNew = New System.Windows.Forms.Panel()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.txtEditCount = New System.Windows.Forms.TextBox()
        Me.lblEditCount = New System.Windows.Forms.Label()
        Me.lblEditGoodsCD = New System.Windows.Forms.Label()
        Me.tpOther = New System.Windows.Forms.TabPage()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnAllDelete = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.pnlOwner = New System.Windows.Forms.Panel()
        Me.txtOwnerCD = New System.Windows.Forms.TextBox()
        Me.lblOwner = New System.Windows.Forms.Label()
        Me.cbOwnerName = New System.Windows.Forms.ComboBox()
        Me.pnlExit = New System.Windows.Forms.Panel()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.scView = New System.Windows.Forms.SplitContainer()
        Me.dgvView1 = New 在庫マネージャー.DataGridViewEX()
        Me.dgvView2 = New 在庫マネージャー.DataGridViewEX()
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
        Me.scView.Panel1.SuspendLayout()
        Me.scView.Panel2.SuspendLayout()
        Me.scView.SuspendLayout()
        CType(Me.dgvView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspbInfo, Me.tsslblInfo})
        Me.ssStatus.Location = New System.Drawing.Point(0, 411)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(592, 22)
        Me.ssStatus.TabIndex = 12
        Me.ssStatus.Text = "StatusStrip1"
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
        Me.pnlView.Size = New System.Drawing.Size(208, 411)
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
        Me.tcView.Size = New System.Drawing.Size(176, 254)
        Me.tcView.TabIndex = 6
        '
        'tpSearch
        '
        Me.tpSearch.Controls.Add(Me.txtSearchGoodsName2)
        Me.tpSearch.Controls.Add(Me.lblSearchGoodsName2)
        Me.tpSearch.Controls.Add(Me.txtSearchGoodsCD2)
        Me.tpSearch.Controls.Add(Me.lblSearchGoodsCD2)
        Me.tpSearch.Controls.Add(Me.txtSearchManegerCD2)
        Me.tpSearch.Controls.Add(Me.lblSearchManegerCD2)
        Me.tpSearch.Controls.Add(Me.pnlClear)
        Me.tpSearch.Controls.Add(Me.txtSearchGoodsName1)
        Me.tpSearch.Controls.Add(Me.lblSearchGoodsName1)
        Me.tpSearch.Controls.Add(Me.txtSearchGoodsCD1)
        Me.tpSearch.Controls.Add(Me.lblSearchGoodsCD1)
        Me.tpSearch.Controls.Add(Me.txtSearchManegerCD1)
        Me.tpSearch.Controls.Add(Me.lblSearchManegerCD1)
        Me.tpSearch.Location = New System.Drawing.Point(4, 21)
        Me.tpSearch.Name = "tpSearch"
        Me.tpSearch.Size = New System.Drawing.Size(168, 344)
        Me.tpSearch.TabIndex = 0
        Me.tpSearch.Text = "検索"
        Me.tpSearch.UseVisualStyleBackColor = True
        '
        'txtSearchGoodsName2
        '
        Me.txtSearchGoodsName2.Location = New System.Drawing.Point(8, 256)
        Me.txtSearchGoodsName2.Name = "txtSearchGoodsName2"
        Me.txtSearchGoodsName2.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchGoodsName2.TabIndex = 12
        '
        'lblSearchGoodsName2
        '
        Me.lblSearchGoodsName2.AutoSize = True
        Me.lblSearchGoodsName2.Location = New System.Drawing.Point(8, 240)
        Me.lblSearchGoodsName2.Name = "lblSearchGoodsName2"
        Me.lblSearchGoodsName2.Size = New System.Drawing.Size(41, 12)
        Me.lblSearchGoodsName2.TabIndex = 11
        Me.lblSearchGoodsName2.Text = "商品名"
        '
        'txtSearchGoodsCD2
        '
        Me.txtSearchGoodsCD2.Location = New System.Drawing.Point(8, 216)
        Me.txtSearchGoodsCD2.Name = "txtSearchGoodsCD2"
        Me.txtSearchGoodsCD2.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchGoodsCD2.TabIndex = 10
        '
        'lblSearchGoodsCD2
        '
        Me.lblSearchGoodsCD2.AutoSize = True
        Me.lblSearchGoodsCD2.Location = New System.Drawing.Point(8, 200)
        Me.lblSearchGoodsCD2.Name = "lblSearchGoodsCD2"
        Me.lblSearchGoodsCD2.Size = New System.Drawing.Size(45, 12)
        Me.lblSearchGoodsCD2.TabIndex = 9
        Me.lblSearchGoodsCD2.Text = "商品CD"
        '
        'txtSearchManegerCD2
        '
        Me.txtSearchManegerCD2.Location = New System.Drawing.Point(8, 176)
        Me.txtSearchManegerCD2.Name = "txtSearchManegerCD2"
        Me.txtSearchManegerCD2.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchManegerCD2.TabIndex = 8
        '
        'lblSearchManegerCD2
        '
        Me.lblSearchManegerCD2.AutoSize = True
        Me.lblSearchManegerCD2.Location = New System.Drawing.Point(8, 160)
        Me.lblSearchManegerCD2.Name = "lblSearchManegerCD2"
        Me.lblSearchManegerCD2.Size = New System.Drawing.Size(45, 12)
        Me.lblSearchManegerCD2.TabIndex = 7
        Me.lblSearchManegerCD2.Text = "管理CD"
        '
        'pnlClear
        '
        Me.pnlClear.Controls.Add(Me.btnClear)
        Me.pnlClear.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlClear.Location = New System.Drawing.Point(0, 291)
        Me.pnlClear.Name = "pnlClear"
        Me.pnlClear.Size = New System.Drawing.Size(168, 53)
        Me.pnlClear.TabIndex = 13
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(8, 16)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(152, 24)
        Me.btnClear.TabIndex = 14
        Me.btnClear.Text = "検索条件のクリア(&C)"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'txtSearchGoodsName1
        '
        Me.txtSearchGoodsName1.Location = New System.Drawing.Point(8, 112)
        Me.txtSearchGoodsName1.Name = "txtSearchGoodsName1"
        Me.txtSearchGoodsName1.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchGoodsName1.TabIndex = 6
        '
        'lblSearchGoodsName1
        '
        Me.lblSearchGoodsName1.AutoSize = True
        Me.lblSearchGoodsName1.Location = New System.Drawing.Point(8, 96)
        Me.lblSearchGoodsName1.Name = "lblSearchGoodsName1"
        Me.lblSearchGoodsName1.Size = New System.Drawing.Size(41, 12)
        Me.lblSearchGoodsName1.TabIndex = 5
        Me.lblSearchGoodsName1.Text = "商品名"
        '
        'txtSearchGoodsCD1
        '
        Me.txtSearchGoodsCD1.Location = New System.Drawing.Point(8, 72)
        Me.txtSearchGoodsCD1.Name = "txtSearchGoodsCD1"
        Me.txtSearchGoodsCD1.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchGoodsCD1.TabIndex = 4
        '
        'lblSearchGoodsCD1
        '
        Me.lblSearchGoodsCD1.AutoSize = True
        Me.lblSearchGoodsCD1.Location = New System.Drawing.Point(8, 56)
        Me.lblSearchGoodsCD1.Name = "lblSearchGoodsCD1"
        Me.lblSearchGoodsCD1.Size = New System.Drawing.Size(45, 12)
        Me.lblSearchGoodsCD1.TabIndex = 3
        Me.lblSearchGoodsCD1.Text = "商品CD"
        '
        'txtSearchManegerCD1
        '
        Me.txtSearchManegerCD1.Location = New System.Drawing.Point(8, 32)
        Me.txtSearchManegerCD1.Name = "txtSearchManegerCD1"
        Me.txtSearchManegerCD1.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchManegerCD1.TabIndex = 2
        '
        'lblSearchManegerCD1
        '
        Me.lblSearchManegerCD1.AutoSize = True
        Me.lblSearchManegerCD1.Location = New System.Drawing.Point(8, 16)
        Me.lblSearchManegerCD1.Name = "lblSearchManegerCD1"
        Me.lblSearchManegerCD1.Size = New System.Drawing.Size(45, 12)
        Me.lblSearchManegerCD1.TabIndex = 1
        Me.lblSearchManegerCD1.Text = "管理CD"
        '
        'tpEdit
        '
        Me.tpEdit.Controls.Add(Me.cbEditGoodsName)
        Me.tpEdit.Controls.Add(Me.lblEditGoodsName)
        Me.tpEdit.Controls.Add(Me.cbEditGoodsCD)
        Me.tpEdit.Controls.Add(Me.pnlNew)
        Me.tpEdit.Controls.Add(Me.txtEditCount)
        Me.tpEdit.Controls.Add(Me.lblEditCount)
        Me.tpEdit.Controls.Add(Me.lblEditGoodsCD)
        Me.tpEdit.Location = New System.Drawing.Point(4, 21)
        Me.tpEdit.Name = "tpEdit"
        Me.tpEdit.Size = New System.Drawing.Size(168, 229)
        Me.tpEdit.TabIndex = 1
        Me.tpEdit.Text = "編集"
        Me.tpEdit.UseVisualStyleBackColor = True
        '
        'cbEditGoodsName
        '
        Me.cbEditGoodsName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEditGoodsName.FormattingEnabled = True
        Me.cbEditGoodsName.Location = New System.Drawing.Point(8, 72)
        Me.cbEditGoodsName.Name = "cbEditGoodsName"
        Me.cbEditGoodsName.Size = New System.Drawing.Size(152, 20)
        Me.cbEditGoodsName.TabIndex = 4
        '
        'lblEditGoodsName
        '
        Me.lblEditGoodsName.AutoSize = True
        Me.lblEditGoodsName.Location = New System.Drawing.Point(8, 56)
        Me.lblEditGoodsName.Name = "lblEditGoodsName"
        Me.lblEditGoodsName.Size = New System.Drawing.Size(51, 12)
        Me.lblEditGoodsName.TabIndex = 3
        Me.lblEditGoodsName.Text = "商品名 *"
        '
        'cbEditGoodsCD
        '
        Me.cbEditGoodsCD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEditGoodsCD.FormattingEnabled = True
        Me.cbEditGoodsCD.Location = New System.Drawing.Point(8, 32)
        Me.cbEditGoodsCD.Name = "cbEditGoodsCD"
        Me.cbEditGoodsCD.Size = New System.Drawing.Size(152, 20)
        Me.cbEditGoodsCD.TabIndex = 2
        '
        'pnlNew
        '
        Me.pnlNew.Controls.Add(Me.btnNew)
        Me.pnlNew.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNew.Location = New System.Drawing.Point(0, 176)
        Me.pnlNew.Name = "pnlNew"
        Me.pnlNew.Size = New System.Drawing.Size(168, 53)
        Me.pnlNew.TabIndex = 7
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(8, 16)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(152, 24)
        Me.btnNew.TabIndex = 8
        Me.btnNew.Text = "登録(&E)"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'txtEditCount
        '
        Me.txtEditCount.Location = New System.Drawing.Point(8, 112)
        Me.txtEditCount.Name = "txtEditCount"
        Me.txtEditCount.Size = New System.Drawing.Size(152, 19)
        Me.txtEditCount.TabIndex = 6
        '
        'lblEditCount
        '
        Me.lblEditCount.AutoSize = True
        Me.lblEditCount.Location = New System.Drawing.Point(8, 96)
        Me.lblEditCount.Name = "lblEditCount"
        Me.lblEditCount.Size = New System.Drawing.Size(39, 12)
        Me.lblEditCount.TabIndex = 5
        Me.lblEditCount.Text = "数量 *"
        '
        'lblEditGoodsCD
        '
        Me.lblEditGoodsCD.AutoSize = True
        Me.lblEditGoodsCD.Location = New System.Drawing.Point(8, 16)
        Me.lblEditGoodsCD.Name = "lblEditGoodsCD"
        Me.lblEditGoodsCD.Size = New System.Drawing.Size(55, 12)
        Me.lblEditGoodsCD.TabIndex = 1
        Me.lblEditGoodsCD.Text = "商品CD *"
        '
        'tpOther
        '
        Me.tpOther.Controls.Add(Me.btnDelete)
        Me.tpOther.Controls.Add(Me.btnAllDelete)
        Me.tpOther.Controls.Add(Me.btnExport)
        Me.tpOther.Controls.Add(Me.btnImport)
        Me.tpOther.Location = New System.Drawing.Point(4, 21)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(168, 229)
        Me.tpOther.TabIndex = 2
        Me.tpOther.Text = "その他"
        Me.tpOther.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(8, 16)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(152, 26)
        Me.btnDelete.TabIndex = 1
        Me.btnDelete.Text = "削除(&D)"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnAllDelete
        '
        Me.btnAllDelete.Location = New System.Drawing.Point(8, 48)
        Me.btnAllDelete.Name = "btnAllDelete"
        Me.btnAllDelete.Size = New System.Drawing.Size(152, 26)
        Me.btnAllDelete.TabIndex = 2
        Me.btnAllDelete.Text = "すべて削除(&A)"
        Me.btnAllDelete.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(8, 128)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(152, 24)
        Me.btnExport.TabIndex = 4
        Me.btnExport.Text = "エクスポート(&E)"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(8, 96)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(152, 24)
        Me.btnImport.TabIndex = 3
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
        Me.pnlExit.Location = New System.Drawing.Point(16, 358)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Size = New System.Drawing.Size(176, 53)
        Me.pnlExit.TabIndex = 7
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(0, 16)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(176, 25)
        Me.btnExit.TabIndex = 8
        Me.btnExit.Text = "終了(&X)"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'scView
        '
        Me.scView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scView.Location = New System.Drawing.Point(208, 0)
        Me.scView.Name = "scView"
        Me.scView.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scView.Panel1
        '
        Me.scView.Panel1.Controls.Add(Me.dgvView1)
        '
        'scView.Panel2
        '
        Me.scView.Panel2.Controls.Add(Me.dgvView2)
        Me.scView.Size = New System.Drawing.Size(384, 411)
        Me.scView.SplitterDistance = 76
        Me.scView.TabIndex = 9
        '
        'dgvView1
        '
        Me.dgvView1.AllowUserToAddRows = False
        Me.dgvView1.AllowUserToDeleteRows = False
        Me.dgvView1.AllowUserToResizeRows = False
        Me.dgvView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.dgvView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvView1.Location = New System.Drawing.Point(0, 0)
        Me.dgvView1.MultiSelect = False
        Me.dgvView1.Name = "dgvView1"
        Me.dgvView1.ReadOnly = True
        Me.dgvView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvView1.RowTemplate.Height = 21
        Me.dgvView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvView1.ShowCellToolTips = False
        Me.dgvView1.ShowEditingIcon = False
        Me.dgvView1.Size = New System.Drawing.Size(384, 76)
        Me.dgvView1.TabIndex = 10
        '
        'dgvView2
        '
        Me.dgvView2.AllowUserToAddRows = False
        Me.dgvView2.AllowUserToDeleteRows = False
        Me.dgvView2.AllowUserToResizeRows = False
        Me.dgvView2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.dgvView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvView2.Location = New System.Drawing.Point(0, 0)
        Me.dgvView2.MultiSelect = False
        Me.dgvView2.Name = "dgvView2"
        Me.dgvView2.ReadOnly = True
        Me.dgvView2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvView2.RowTemplate.Height = 21
        Me.dgvView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvView2.ShowCellToolTips = False
        Me.dgvView2.ShowEditingIcon = False
        Me.dgvView2.Size = New System.Drawing.Size(384, 331)
        Me.dgvView2.TabIndex = 11
        '
        'frmManegerCase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 433)
        Me.Controls.Add(Me.scView)
        Me.Controls.Add(Me.pnlView)
        Me.Controls.Add(Me.ssStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmManegerCase"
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
        Me.scView.Panel1.ResumeLayout(False)
        Me.scView.Panel2.ResumeLayout(False)
        Me.scView.ResumeLayout(False)
        CType(Me.dgvView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tspbInfo As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tsslblInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents pnlView As System.Windows.Forms.Panel
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents dgvView1 As 在庫マネージャー.DataGridViewEX
    Friend WithEvents tcView As System.Windows.Forms.TabControl
    Friend WithEvents tpSearch As System.Windows.Forms.TabPage
    Friend WithEvents pnlClear As System.Windows.Forms.Panel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents txtSearchGoodsName1 As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchGoodsName1 As System.Windows.Forms.Label
    Friend WithEvents txtSearchGoodsCD1 As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchGoodsCD1 As System.Windows.Forms.Label
    Friend WithEvents txtSearchManegerCD1 As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchManegerCD1 As System.Windows.Forms.Label
    Friend WithEvents tpEdit As System.Windows.Forms.TabPage
    Friend WithEvents cbEditGoodsName As System.Windows.Forms.ComboBox
    Friend WithEvents lblEditGoodsName As System.Windows.Forms.Label
    Friend WithEvents cbEditGoodsCD As System.Windows.Forms.ComboBox
    Friend WithEvents pnlNew As System.Windows.Forms.Panel
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents txtEditCount As System.Windows.Forms.TextBox
    Friend WithEvents lblEditCount As System.Windows.Forms.Label
    Friend WithEvents lblEditGoodsCD As System.Windows.Forms.Label
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents pnlOwner As System.Windows.Forms.Panel
    Friend WithEvents txtOwnerCD As System.Windows.Forms.TextBox
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents cbOwnerName As System.Windows.Forms.ComboBox
    Friend WithEvents scView As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvView2 As 在庫マネージャー.DataGridViewEX
    Friend WithEvents txtSearchGoodsName2 As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchGoodsName2 As System.Windows.Forms.Label
    Friend WithEvents txtSearchGoodsCD2 As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchGoodsCD2 As System.Windows.Forms.Label
    Friend WithEvents txtSearchManegerCD2 As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchManegerCD2 As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnAllDelete As System.Windows.Forms.Button
End Class
