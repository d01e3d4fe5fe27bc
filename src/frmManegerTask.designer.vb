<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManegerTask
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManegerTask))
        Me.tspbInfo = New System.Windows.Forms.ToolStripProgressBar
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
        Me.tpOther = New System.Windows.Forms.TabPage
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnPreview = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.pnlOwner = New System.Windows.Forms.Panel
        Me.txtOwnerCD = New System.Windows.Forms.TextBox
        Me.lblOwner = New System.Windows.Forms.Label
        Me.cbOwnerName = New System.Windows.Forms.ComboBox
        Me.pnlExit = New System.Windows.Forms.Panel
        Me.btnExit = New System.Windows.Forms.Button
        Me.ssStatus = New System.Windows.Forms.StatusStrip
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.dgvView = New 在庫マネージャー.DataGridViewEX
        Me.pnlView.SuspendLayout()
        Me.tcView.SuspendLayout()
        Me.tpSearch.SuspendLayout()
        Me.pnlClear.SuspendLayout()
        Me.tpOther.SuspendLayout()
        Me.pnlOwner.SuspendLayout()
        Me.pnlExit.SuspendLayout()
        Me.ssStatus.SuspendLayout()
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tspbInfo
        '
        Me.tspbInfo.Name = "tspbInfo"
        Me.tspbInfo.Size = New System.Drawing.Size(100, 16)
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
        Me.pnlView.Size = New System.Drawing.Size(208, 399)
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
        Me.tcView.Size = New System.Drawing.Size(176, 240)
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
        Me.tpSearch.Size = New System.Drawing.Size(168, 215)
        Me.tpSearch.TabIndex = 0
        Me.tpSearch.Text = "検索"
        Me.tpSearch.UseVisualStyleBackColor = True
        '
        'pnlClear
        '
        Me.pnlClear.Controls.Add(Me.btnClear)
        Me.pnlClear.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlClear.Location = New System.Drawing.Point(0, 162)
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
        Me.tpEdit.Location = New System.Drawing.Point(4, 21)
        Me.tpEdit.Name = "tpEdit"
        Me.tpEdit.Size = New System.Drawing.Size(168, 215)
        Me.tpEdit.TabIndex = 1
        Me.tpEdit.Text = "編集"
        Me.tpEdit.UseVisualStyleBackColor = True
        '
        'tpOther
        '
        Me.tpOther.Controls.Add(Me.btnPrint)
        Me.tpOther.Controls.Add(Me.btnPreview)
        Me.tpOther.Controls.Add(Me.btnExport)
        Me.tpOther.Location = New System.Drawing.Point(4, 21)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(168, 215)
        Me.tpOther.TabIndex = 2
        Me.tpOther.Text = "その他"
        Me.tpOther.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(8, 96)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(152, 24)
        Me.btnPrint.TabIndex = 3
        Me.btnPrint.Text = "印刷(&P)"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(8, 64)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(152, 24)
        Me.btnPreview.TabIndex = 2
        Me.btnPreview.Text = "印刷プレビュー(&V)"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(8, 16)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(152, 24)
        Me.btnExport.TabIndex = 1
        Me.btnExport.Text = "エクスポート(&E)"
        Me.btnExport.UseVisualStyleBackColor = True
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
        Me.pnlExit.Controls.Add(Me.btnExit)
        Me.pnlExit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlExit.Location = New System.Drawing.Point(16, 344)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Size = New System.Drawing.Size(176, 55)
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
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspbInfo, Me.tsslblInfo})
        Me.ssStatus.Location = New System.Drawing.Point(0, 399)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(592, 22)
        Me.ssStatus.TabIndex = 7
        Me.ssStatus.Text = "StatusStrip1"
        '
        'tsslblInfo
        '
        Me.tsslblInfo.Name = "tsslblInfo"
        Me.tsslblInfo.Size = New System.Drawing.Size(0, 17)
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
        Me.dgvView.Size = New System.Drawing.Size(384, 399)
        Me.dgvView.TabIndex = 6
        '
        'frmManegerTask
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 421)
        Me.Controls.Add(Me.dgvView)
        Me.Controls.Add(Me.pnlView)
        Me.Controls.Add(Me.ssStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmManegerTask"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlView.ResumeLayout(False)
        Me.tcView.ResumeLayout(False)
        Me.tpSearch.ResumeLayout(False)
        Me.tpSearch.PerformLayout()
        Me.pnlClear.ResumeLayout(False)
        Me.tpOther.ResumeLayout(False)
        Me.pnlOwner.ResumeLayout(False)
        Me.pnlOwner.PerformLayout()
        Me.pnlExit.ResumeLayout(False)
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tspbInfo As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents pnlView As System.Windows.Forms.Panel
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslblInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tcView As System.Windows.Forms.TabControl
    Friend WithEvents tpSearch As System.Windows.Forms.TabPage
    Friend WithEvents txtSearchGoodsName As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchGoodsName As System.Windows.Forms.Label
    Friend WithEvents txtSearchGoodsCD As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchGoodsCD As System.Windows.Forms.Label
    Friend WithEvents txtSearchManegerCD As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchManegerCD As System.Windows.Forms.Label
    Friend WithEvents tpEdit As System.Windows.Forms.TabPage
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents pnlOwner As System.Windows.Forms.Panel
    Friend WithEvents cbOwnerName As System.Windows.Forms.ComboBox
    Friend WithEvents dgvView As 在庫マネージャー.DataGridViewEX
    Friend WithEvents pnlClear As System.Windows.Forms.Panel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents txtOwnerCD As System.Windows.Forms.TextBox
End Class
