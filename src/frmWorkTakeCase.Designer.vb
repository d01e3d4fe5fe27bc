<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWorkTakeCase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWorkTakeCase))
        Me.ssStatus = New System.Windows.Forms.StatusStrip
        Me.tspbInfo = New System.Windows.Forms.ToolStripProgressBar
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.pnlView = New System.Windows.Forms.Panel
        Me.tcView = New System.Windows.Forms.TabControl
        Me.tpSearch = New System.Windows.Forms.TabPage
        Me.pnlClear = New System.Windows.Forms.Panel
        Me.btnClear = New System.Windows.Forms.Button
        Me.txtSearchGoodsName = New System.Windows.Forms.TextBox
        Me.lblSearchGoodsName = New System.Windows.Forms.Label
        Me.txtSearchGoodsCD = New System.Windows.Forms.TextBox
        Me.lblSearchGoodsCD = New System.Windows.Forms.Label
        Me.txtSearchManegerCD = New System.Windows.Forms.TextBox
        Me.lblSearchManegerCD = New System.Windows.Forms.Label
        Me.pnlOwner = New System.Windows.Forms.Panel
        Me.txtOwnerCD = New System.Windows.Forms.TextBox
        Me.lblOwner = New System.Windows.Forms.Label
        Me.cbOwnerName = New System.Windows.Forms.ComboBox
        Me.pnlExit = New System.Windows.Forms.Panel
        Me.btnMakeCase = New System.Windows.Forms.Button
        Me.btnTakeCase = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.scView = New System.Windows.Forms.SplitContainer
        Me.dgvView1 = New 在庫マネージャー.DataGridViewEX
        Me.dgvView2 = New 在庫マネージャー.DataGridViewEX
        Me.ssStatus.SuspendLayout()
        Me.pnlView.SuspendLayout()
        Me.tcView.SuspendLayout()
        Me.tpSearch.SuspendLayout()
        Me.pnlClear.SuspendLayout()
        Me.pnlOwner.SuspendLayout()
        Me.pnlExit.SuspendLayout()
        Me.scView.Panel1.SuspendLayout()
        Me.scView.Panel2.SuspendLayout()
        Me.scView.SuspendLayout()
        CType(Me.dgvView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspbInfo, Me.tsslblInfo})
        Me.ssStatus.Location = New System.Drawing.Point(0, 456)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(592, 22)
        Me.ssStatus.TabIndex = 3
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
        Me.pnlView.Size = New System.Drawing.Size(208, 456)
        Me.pnlView.TabIndex = 1
        '
        'tcView
        '
        Me.tcView.Controls.Add(Me.tpSearch)
        Me.tcView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcView.Location = New System.Drawing.Point(16, 104)
        Me.tcView.Name = "tcView"
        Me.tcView.SelectedIndex = 0
        Me.tcView.Size = New System.Drawing.Size(176, 219)
        Me.tcView.TabIndex = 2
        '
        'tpSearch
        '
        Me.tpSearch.Controls.Add(Me.pnlClear)
        Me.tpSearch.Controls.Add(Me.txtSearchGoodsName)
        Me.tpSearch.Controls.Add(Me.lblSearchGoodsName)
        Me.tpSearch.Controls.Add(Me.txtSearchGoodsCD)
        Me.tpSearch.Controls.Add(Me.lblSearchGoodsCD)
        Me.tpSearch.Controls.Add(Me.txtSearchManegerCD)
        Me.tpSearch.Controls.Add(Me.lblSearchManegerCD)
        Me.tpSearch.Location = New System.Drawing.Point(4, 21)
        Me.tpSearch.Name = "tpSearch"
        Me.tpSearch.Size = New System.Drawing.Size(168, 194)
        Me.tpSearch.TabIndex = 0
        Me.tpSearch.Text = "検索"
        Me.tpSearch.UseVisualStyleBackColor = True
        '
        'pnlClear
        '
        Me.pnlClear.Controls.Add(Me.btnClear)
        Me.pnlClear.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlClear.Location = New System.Drawing.Point(0, 141)
        Me.pnlClear.Name = "pnlClear"
        Me.pnlClear.Size = New System.Drawing.Size(168, 53)
        Me.pnlClear.TabIndex = 7
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(8, 16)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(152, 24)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Text = "検索条件のクリア(&C)"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'txtSearchGoodsName
        '
        Me.txtSearchGoodsName.Location = New System.Drawing.Point(8, 112)
        Me.txtSearchGoodsName.Name = "txtSearchGoodsName"
        Me.txtSearchGoodsName.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchGoodsName.TabIndex = 6
        '
        'lblSearchGoodsName
        '
        Me.lblSearchGoodsName.AutoSize = True
        Me.lblSearchGoodsName.Location = New System.Drawing.Point(8, 96)
        Me.lblSearchGoodsName.Name = "lblSearchGoodsName"
        Me.lblSearchGoodsName.Size = New System.Drawing.Size(41, 12)
        Me.lblSearchGoodsName.TabIndex = 5
        Me.lblSearchGoodsName.Text = "商品名"
        '
        'txtSearchGoodsCD
        '
        Me.txtSearchGoodsCD.Location = New System.Drawing.Point(8, 72)
        Me.txtSearchGoodsCD.Name = "txtSearchGoodsCD"
        Me.txtSearchGoodsCD.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchGoodsCD.TabIndex = 4
        '
        'lblSearchGoodsCD
        '
        Me.lblSearchGoodsCD.AutoSize = True
        Me.lblSearchGoodsCD.Location = New System.Drawing.Point(8, 56)
        Me.lblSearchGoodsCD.Name = "lblSearchGoodsCD"
        Me.lblSearchGoodsCD.Size = New System.Drawing.Size(45, 12)
        Me.lblSearchGoodsCD.TabIndex = 3
        Me.lblSearchGoodsCD.Text = "商品CD"
        '
        'txtSearchManegerCD
        '
        Me.txtSearchManegerCD.Location = New System.Drawing.Point(8, 32)
        Me.txtSearchManegerCD.Name = "txtSearchManegerCD"
        Me.txtSearchManegerCD.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchManegerCD.TabIndex = 2
        '
        'lblSearchManegerCD
        '
        Me.lblSearchManegerCD.AutoSize = True
        Me.lblSearchManegerCD.Location = New System.Drawing.Point(8, 16)
        Me.lblSearchManegerCD.Name = "lblSearchManegerCD"
        Me.lblSearchManegerCD.Size = New System.Drawing.Size(45, 12)
        Me.lblSearchManegerCD.TabIndex = 1
        Me.lblSearchManegerCD.Text = "管理CD"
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
        Me.pnlOwner.TabIndex = 1
        '
        'txtOwnerCD
        '
        Me.txtOwnerCD.Location = New System.Drawing.Point(0, 24)
        Me.txtOwnerCD.Name = "txtOwnerCD"
        Me.txtOwnerCD.Size = New System.Drawing.Size(176, 19)
        Me.txtOwnerCD.TabIndex = 2
        '
        'lblOwner
        '
        Me.lblOwner.AutoSize = True
        Me.lblOwner.Location = New System.Drawing.Point(0, 8)
        Me.lblOwner.Name = "lblOwner"
        Me.lblOwner.Size = New System.Drawing.Size(29, 12)
        Me.lblOwner.TabIndex = 1
        Me.lblOwner.Text = "荷主"
        '
        'cbOwnerName
        '
        Me.cbOwnerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbOwnerName.FormattingEnabled = True
        Me.cbOwnerName.Location = New System.Drawing.Point(0, 48)
        Me.cbOwnerName.Name = "cbOwnerName"
        Me.cbOwnerName.Size = New System.Drawing.Size(176, 20)
        Me.cbOwnerName.TabIndex = 3
        '
        'pnlExit
        '
        Me.pnlExit.Controls.Add(Me.btnMakeCase)
        Me.pnlExit.Controls.Add(Me.btnTakeCase)
        Me.pnlExit.Controls.Add(Me.btnExit)
        Me.pnlExit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlExit.Location = New System.Drawing.Point(16, 323)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Size = New System.Drawing.Size(176, 133)
        Me.pnlExit.TabIndex = 3
        '
        'btnMakeCase
        '
        Me.btnMakeCase.Location = New System.Drawing.Point(0, 48)
        Me.btnMakeCase.Name = "btnMakeCase"
        Me.btnMakeCase.Size = New System.Drawing.Size(176, 25)
        Me.btnMakeCase.TabIndex = 2
        Me.btnMakeCase.Text = "ケース生成(&M)"
        Me.btnMakeCase.UseVisualStyleBackColor = True
        '
        'btnTakeCase
        '
        Me.btnTakeCase.Location = New System.Drawing.Point(0, 16)
        Me.btnTakeCase.Name = "btnTakeCase"
        Me.btnTakeCase.Size = New System.Drawing.Size(176, 25)
        Me.btnTakeCase.TabIndex = 1
        Me.btnTakeCase.Text = "ケース解体(&T)"
        Me.btnTakeCase.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(0, 88)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(176, 25)
        Me.btnExit.TabIndex = 3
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
        Me.scView.Size = New System.Drawing.Size(384, 456)
        Me.scView.SplitterDistance = 84
        Me.scView.TabIndex = 2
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
        Me.dgvView1.Size = New System.Drawing.Size(384, 84)
        Me.dgvView1.TabIndex = 1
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
        Me.dgvView2.Size = New System.Drawing.Size(384, 368)
        Me.dgvView2.TabIndex = 2
        '
        'frmWorkTakeCase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 478)
        Me.Controls.Add(Me.scView)
        Me.Controls.Add(Me.pnlView)
        Me.Controls.Add(Me.ssStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWorkTakeCase"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.pnlView.ResumeLayout(False)
        Me.tcView.ResumeLayout(False)
        Me.tpSearch.ResumeLayout(False)
        Me.tpSearch.PerformLayout()
        Me.pnlClear.ResumeLayout(False)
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
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tspbInfo As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tsslblInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlView As System.Windows.Forms.Panel
    Friend WithEvents tcView As System.Windows.Forms.TabControl
    Friend WithEvents tpSearch As System.Windows.Forms.TabPage
    Friend WithEvents pnlClear As System.Windows.Forms.Panel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents txtSearchGoodsName As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchGoodsName As System.Windows.Forms.Label
    Friend WithEvents txtSearchGoodsCD As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchGoodsCD As System.Windows.Forms.Label
    Friend WithEvents txtSearchManegerCD As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchManegerCD As System.Windows.Forms.Label
    Friend WithEvents pnlOwner As System.Windows.Forms.Panel
    Friend WithEvents txtOwnerCD As System.Windows.Forms.TextBox
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents cbOwnerName As System.Windows.Forms.ComboBox
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents scView As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvView1 As 在庫マネージャー.DataGridViewEX
    Friend WithEvents dgvView2 As 在庫マネージャー.DataGridViewEX
    Friend WithEvents btnMakeCase As System.Windows.Forms.Button
    Friend WithEvents btnTakeCase As System.Windows.Forms.Button
End Class
