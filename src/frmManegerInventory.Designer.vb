<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManegerInventory
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManegerInventory))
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
        Me.tpEdit = New System.Windows.Forms.TabPage
        Me.txtEditCount = New System.Windows.Forms.TextBox
        Me.lblEditCount = New System.Windows.Forms.Label
        Me.tpOther = New System.Windows.Forms.TabPage
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnPreview = New System.Windows.Forms.Button
        Me.pnlTarget = New System.Windows.Forms.Panel
        Me.txtTargetCD = New System.Windows.Forms.TextBox
        Me.lblCountInfo = New System.Windows.Forms.Label
        Me.txtCountInfo = New System.Windows.Forms.TextBox
        Me.lblTarget = New System.Windows.Forms.Label
        Me.lblViewSelect = New System.Windows.Forms.Label
        Me.cbViewSelect = New System.Windows.Forms.ComboBox
        Me.cbTargetName = New System.Windows.Forms.ComboBox
        Me.pnlExit = New System.Windows.Forms.Panel
        Me.btnExit = New System.Windows.Forms.Button
        Me.dgvView = New 在庫マネージャー.DataGridViewEX
        Me.btnExport = New System.Windows.Forms.Button
        Me.ssStatus.SuspendLayout()
        Me.pnlView.SuspendLayout()
        Me.tcView.SuspendLayout()
        Me.tpSearch.SuspendLayout()
        Me.pnlClear.SuspendLayout()
        Me.tpEdit.SuspendLayout()
        Me.tpOther.SuspendLayout()
        Me.pnlTarget.SuspendLayout()
        Me.pnlExit.SuspendLayout()
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspbInfo, Me.tsslblInfo})
        Me.ssStatus.Location = New System.Drawing.Point(0, 454)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(592, 22)
        Me.ssStatus.TabIndex = 7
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
        Me.pnlView.Controls.Add(Me.pnlTarget)
        Me.pnlView.Controls.Add(Me.pnlExit)
        Me.pnlView.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlView.Location = New System.Drawing.Point(0, 0)
        Me.pnlView.Name = "pnlView"
        Me.pnlView.Padding = New System.Windows.Forms.Padding(16, 16, 16, 0)
        Me.pnlView.Size = New System.Drawing.Size(208, 454)
        Me.pnlView.TabIndex = 1
        '
        'tcView
        '
        Me.tcView.Controls.Add(Me.tpSearch)
        Me.tcView.Controls.Add(Me.tpEdit)
        Me.tcView.Controls.Add(Me.tpOther)
        Me.tcView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcView.Location = New System.Drawing.Point(16, 184)
        Me.tcView.Name = "tcView"
        Me.tcView.SelectedIndex = 0
        Me.tcView.Size = New System.Drawing.Size(176, 216)
        Me.tcView.TabIndex = 3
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
        Me.tpSearch.Size = New System.Drawing.Size(168, 191)
        Me.tpSearch.TabIndex = 0
        Me.tpSearch.Text = "検索"
        Me.tpSearch.UseVisualStyleBackColor = True
        '
        'pnlClear
        '
        Me.pnlClear.Controls.Add(Me.btnClear)
        Me.pnlClear.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlClear.Location = New System.Drawing.Point(0, 138)
        Me.pnlClear.Name = "pnlClear"
        Me.pnlClear.Size = New System.Drawing.Size(168, 53)
        Me.pnlClear.TabIndex = 7
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(8, 16)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(152, 24)
        Me.btnClear.TabIndex = 8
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
        'tpEdit
        '
        Me.tpEdit.Controls.Add(Me.txtEditCount)
        Me.tpEdit.Controls.Add(Me.lblEditCount)
        Me.tpEdit.Location = New System.Drawing.Point(4, 21)
        Me.tpEdit.Name = "tpEdit"
        Me.tpEdit.Size = New System.Drawing.Size(168, 191)
        Me.tpEdit.TabIndex = 1
        Me.tpEdit.Text = "編集"
        Me.tpEdit.UseVisualStyleBackColor = True
        '
        'txtEditCount
        '
        Me.txtEditCount.Location = New System.Drawing.Point(8, 32)
        Me.txtEditCount.Name = "txtEditCount"
        Me.txtEditCount.Size = New System.Drawing.Size(152, 19)
        Me.txtEditCount.TabIndex = 2
        '
        'lblEditCount
        '
        Me.lblEditCount.AutoSize = True
        Me.lblEditCount.Location = New System.Drawing.Point(8, 16)
        Me.lblEditCount.Name = "lblEditCount"
        Me.lblEditCount.Size = New System.Drawing.Size(51, 12)
        Me.lblEditCount.TabIndex = 1
        Me.lblEditCount.Text = "在庫数 *"
        '
        'tpOther
        '
        Me.tpOther.Controls.Add(Me.btnExport)
        Me.tpOther.Controls.Add(Me.btnImport)
        Me.tpOther.Controls.Add(Me.btnPrint)
        Me.tpOther.Controls.Add(Me.btnPreview)
        Me.tpOther.Location = New System.Drawing.Point(4, 21)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(168, 191)
        Me.tpOther.TabIndex = 2
        Me.tpOther.Text = "その他"
        Me.tpOther.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(8, 16)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(152, 24)
        Me.btnImport.TabIndex = 1
        Me.btnImport.Text = "インポート(&I)"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(8, 128)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(152, 24)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "印刷(&P)"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(8, 96)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(152, 24)
        Me.btnPreview.TabIndex = 3
        Me.btnPreview.Text = "印刷プレビュー(&V)"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'pnlTarget
        '
        Me.pnlTarget.Controls.Add(Me.txtTargetCD)
        Me.pnlTarget.Controls.Add(Me.lblCountInfo)
        Me.pnlTarget.Controls.Add(Me.txtCountInfo)
        Me.pnlTarget.Controls.Add(Me.lblTarget)
        Me.pnlTarget.Controls.Add(Me.lblViewSelect)
        Me.pnlTarget.Controls.Add(Me.cbViewSelect)
        Me.pnlTarget.Controls.Add(Me.cbTargetName)
        Me.pnlTarget.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTarget.Location = New System.Drawing.Point(16, 16)
        Me.pnlTarget.Name = "pnlTarget"
        Me.pnlTarget.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlTarget.Size = New System.Drawing.Size(176, 168)
        Me.pnlTarget.TabIndex = 2
        '
        'txtTargetCD
        '
        Me.txtTargetCD.Location = New System.Drawing.Point(0, 64)
        Me.txtTargetCD.Name = "txtTargetCD"
        Me.txtTargetCD.Size = New System.Drawing.Size(176, 19)
        Me.txtTargetCD.TabIndex = 3
        '
        'lblCountInfo
        '
        Me.lblCountInfo.AutoSize = True
        Me.lblCountInfo.Location = New System.Drawing.Point(0, 112)
        Me.lblCountInfo.Name = "lblCountInfo"
        Me.lblCountInfo.Size = New System.Drawing.Size(53, 12)
        Me.lblCountInfo.TabIndex = 5
        Me.lblCountInfo.Text = "総在庫数"
        '
        'txtCountInfo
        '
        Me.txtCountInfo.BackColor = System.Drawing.Color.White
        Me.txtCountInfo.Location = New System.Drawing.Point(0, 128)
        Me.txtCountInfo.Name = "txtCountInfo"
        Me.txtCountInfo.ReadOnly = True
        Me.txtCountInfo.Size = New System.Drawing.Size(176, 19)
        Me.txtCountInfo.TabIndex = 6
        Me.txtCountInfo.TabStop = False
        Me.txtCountInfo.Text = "0"
        Me.txtCountInfo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTarget
        '
        Me.lblTarget.AutoSize = True
        Me.lblTarget.Location = New System.Drawing.Point(0, 48)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Size = New System.Drawing.Size(0, 12)
        Me.lblTarget.TabIndex = 6
        '
        'lblViewSelect
        '
        Me.lblViewSelect.AutoSize = True
        Me.lblViewSelect.Location = New System.Drawing.Point(0, 8)
        Me.lblViewSelect.Name = "lblViewSelect"
        Me.lblViewSelect.Size = New System.Drawing.Size(29, 12)
        Me.lblViewSelect.TabIndex = 1
        Me.lblViewSelect.Text = "表示"
        '
        'cbViewSelect
        '
        Me.cbViewSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbViewSelect.FormattingEnabled = True
        Me.cbViewSelect.Location = New System.Drawing.Point(0, 24)
        Me.cbViewSelect.Name = "cbViewSelect"
        Me.cbViewSelect.Size = New System.Drawing.Size(176, 20)
        Me.cbViewSelect.TabIndex = 2
        '
        'cbTargetName
        '
        Me.cbTargetName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTargetName.FormattingEnabled = True
        Me.cbTargetName.Location = New System.Drawing.Point(0, 88)
        Me.cbTargetName.Name = "cbTargetName"
        Me.cbTargetName.Size = New System.Drawing.Size(176, 20)
        Me.cbTargetName.TabIndex = 4
        '
        'pnlExit
        '
        Me.pnlExit.Controls.Add(Me.btnExit)
        Me.pnlExit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlExit.Location = New System.Drawing.Point(16, 400)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlExit.Size = New System.Drawing.Size(176, 54)
        Me.pnlExit.TabIndex = 4
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(0, 16)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(176, 25)
        Me.btnExit.TabIndex = 5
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
        Me.dgvView.Size = New System.Drawing.Size(384, 454)
        Me.dgvView.TabIndex = 6
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(8, 48)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(152, 24)
        Me.btnExport.TabIndex = 2
        Me.btnExport.Text = "エクスポート(&E)"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'frmManegerInventory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 476)
        Me.Controls.Add(Me.dgvView)
        Me.Controls.Add(Me.pnlView)
        Me.Controls.Add(Me.ssStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmManegerInventory"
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
        Me.tpOther.ResumeLayout(False)
        Me.pnlTarget.ResumeLayout(False)
        Me.pnlTarget.PerformLayout()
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
    Friend WithEvents pnlTarget As System.Windows.Forms.Panel
    Friend WithEvents tcView As System.Windows.Forms.TabControl
    Friend WithEvents tpEdit As System.Windows.Forms.TabPage
    Friend WithEvents txtEditCount As System.Windows.Forms.TextBox
    Friend WithEvents lblEditCount As System.Windows.Forms.Label
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents cbTargetName As System.Windows.Forms.ComboBox
    Friend WithEvents tpSearch As System.Windows.Forms.TabPage
    Friend WithEvents txtSearchGoodsName As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchGoodsName As System.Windows.Forms.Label
    Friend WithEvents txtSearchGoodsCD As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchGoodsCD As System.Windows.Forms.Label
    Friend WithEvents txtSearchManegerCD As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchManegerCD As System.Windows.Forms.Label
    Friend WithEvents cbViewSelect As System.Windows.Forms.ComboBox
    Friend WithEvents dgvView As 在庫マネージャー.DataGridViewEX
    Friend WithEvents pnlClear As System.Windows.Forms.Panel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents txtCountInfo As System.Windows.Forms.TextBox
    Friend WithEvents lblTarget As System.Windows.Forms.Label
    Friend WithEvents lblViewSelect As System.Windows.Forms.Label
    Friend WithEvents lblCountInfo As System.Windows.Forms.Label
    Friend WithEvents txtTargetCD As System.Windows.Forms.TextBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
End Class
