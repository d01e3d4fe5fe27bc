<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManegerShelf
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManegerShelf))
        Me.tspbInfo = New System.Windows.Forms.ToolStripProgressBar
        Me.txtSearchGoodsName = New System.Windows.Forms.TextBox
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnPreview = New System.Windows.Forms.Button
        Me.lblEditShelfCD = New System.Windows.Forms.Label
        Me.lblSearchGoodsName = New System.Windows.Forms.Label
        Me.tpOther = New System.Windows.Forms.TabPage
        Me.btnExport = New System.Windows.Forms.Button
        Me.btnImport = New System.Windows.Forms.Button
        Me.txtSearchGoodsCD = New System.Windows.Forms.TextBox
        Me.pnlExit = New System.Windows.Forms.Panel
        Me.btnExit = New System.Windows.Forms.Button
        Me.lblSearchGoodsCD = New System.Windows.Forms.Label
        Me.lblSearchShelfName = New System.Windows.Forms.Label
        Me.txtSearchManegerCD = New System.Windows.Forms.TextBox
        Me.lblSearchManegerCD = New System.Windows.Forms.Label
        Me.tcView = New System.Windows.Forms.TabControl
        Me.tpSearch = New System.Windows.Forms.TabPage
        Me.pnlClear = New System.Windows.Forms.Panel
        Me.btnClear = New System.Windows.Forms.Button
        Me.txtSearchShelfName = New System.Windows.Forms.TextBox
        Me.txtSearchShelfCD = New System.Windows.Forms.TextBox
        Me.lblSearchShelfCD = New System.Windows.Forms.Label
        Me.tpEdit = New System.Windows.Forms.TabPage
        Me.cbEditShelfName = New System.Windows.Forms.ComboBox
        Me.lblEditShelfName = New System.Windows.Forms.Label
        Me.cbEditShelfCD = New System.Windows.Forms.ComboBox
        Me.pnlView = New System.Windows.Forms.Panel
        Me.ssStatus = New System.Windows.Forms.StatusStrip
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.dgvView = New 在庫マネージャー.DataGridViewEX
        Me.tpOther.SuspendLayout()
        Me.pnlExit.SuspendLayout()
        Me.tcView.SuspendLayout()
        Me.tpSearch.SuspendLayout()
        Me.pnlClear.SuspendLayout()
        Me.tpEdit.SuspendLayout()
        Me.pnlView.SuspendLayout()
        Me.ssStatus.SuspendLayout()
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tspbInfo
        '
        Me.tspbInfo.Name = "tspbInfo"
        Me.tspbInfo.Size = New System.Drawing.Size(100, 16)
        '
        'txtSearchGoodsName
        '
        Me.txtSearchGoodsName.Location = New System.Drawing.Point(8, 112)
        Me.txtSearchGoodsName.Name = "txtSearchGoodsName"
        Me.txtSearchGoodsName.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchGoodsName.TabIndex = 6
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
        'lblEditShelfCD
        '
        Me.lblEditShelfCD.AutoSize = True
        Me.lblEditShelfCD.Location = New System.Drawing.Point(8, 16)
        Me.lblEditShelfCD.Name = "lblEditShelfCD"
        Me.lblEditShelfCD.Size = New System.Drawing.Size(43, 12)
        Me.lblEditShelfCD.TabIndex = 1
        Me.lblEditShelfCD.Text = "棚CD *"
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
        'tpOther
        '
        Me.tpOther.Controls.Add(Me.btnPrint)
        Me.tpOther.Controls.Add(Me.btnPreview)
        Me.tpOther.Controls.Add(Me.btnExport)
        Me.tpOther.Controls.Add(Me.btnImport)
        Me.tpOther.Location = New System.Drawing.Point(4, 21)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(168, 276)
        Me.tpOther.TabIndex = 2
        Me.tpOther.Text = "その他"
        Me.tpOther.UseVisualStyleBackColor = True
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
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(8, 16)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(152, 24)
        Me.btnImport.TabIndex = 1
        Me.btnImport.Text = "インポート(&I)"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'txtSearchGoodsCD
        '
        Me.txtSearchGoodsCD.Location = New System.Drawing.Point(8, 72)
        Me.txtSearchGoodsCD.Name = "txtSearchGoodsCD"
        Me.txtSearchGoodsCD.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchGoodsCD.TabIndex = 4
        '
        'pnlExit
        '
        Me.pnlExit.Controls.Add(Me.btnExit)
        Me.pnlExit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlExit.Location = New System.Drawing.Point(16, 317)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Size = New System.Drawing.Size(176, 53)
        Me.pnlExit.TabIndex = 3
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(0, 16)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(176, 25)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "終了(&X)"
        Me.btnExit.UseVisualStyleBackColor = True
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
        'lblSearchShelfName
        '
        Me.lblSearchShelfName.AutoSize = True
        Me.lblSearchShelfName.Location = New System.Drawing.Point(8, 176)
        Me.lblSearchShelfName.Name = "lblSearchShelfName"
        Me.lblSearchShelfName.Size = New System.Drawing.Size(29, 12)
        Me.lblSearchShelfName.TabIndex = 9
        Me.lblSearchShelfName.Text = "棚名"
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
        'tcView
        '
        Me.tcView.Controls.Add(Me.tpSearch)
        Me.tcView.Controls.Add(Me.tpEdit)
        Me.tcView.Controls.Add(Me.tpOther)
        Me.tcView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcView.Location = New System.Drawing.Point(16, 16)
        Me.tcView.Name = "tcView"
        Me.tcView.SelectedIndex = 0
        Me.tcView.Size = New System.Drawing.Size(176, 301)
        Me.tcView.TabIndex = 2
        '
        'tpSearch
        '
        Me.tpSearch.Controls.Add(Me.pnlClear)
        Me.tpSearch.Controls.Add(Me.txtSearchShelfName)
        Me.tpSearch.Controls.Add(Me.txtSearchShelfCD)
        Me.tpSearch.Controls.Add(Me.txtSearchGoodsName)
        Me.tpSearch.Controls.Add(Me.lblSearchGoodsName)
        Me.tpSearch.Controls.Add(Me.txtSearchGoodsCD)
        Me.tpSearch.Controls.Add(Me.lblSearchGoodsCD)
        Me.tpSearch.Controls.Add(Me.txtSearchManegerCD)
        Me.tpSearch.Controls.Add(Me.lblSearchManegerCD)
        Me.tpSearch.Controls.Add(Me.lblSearchShelfName)
        Me.tpSearch.Controls.Add(Me.lblSearchShelfCD)
        Me.tpSearch.Location = New System.Drawing.Point(4, 21)
        Me.tpSearch.Name = "tpSearch"
        Me.tpSearch.Size = New System.Drawing.Size(168, 276)
        Me.tpSearch.TabIndex = 0
        Me.tpSearch.Text = "検索"
        Me.tpSearch.UseVisualStyleBackColor = True
        '
        'pnlClear
        '
        Me.pnlClear.Controls.Add(Me.btnClear)
        Me.pnlClear.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlClear.Location = New System.Drawing.Point(0, 223)
        Me.pnlClear.Name = "pnlClear"
        Me.pnlClear.Size = New System.Drawing.Size(168, 53)
        Me.pnlClear.TabIndex = 11
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(8, 16)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(152, 24)
        Me.btnClear.TabIndex = 12
        Me.btnClear.Text = "検索条件のクリア(&C)"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'txtSearchShelfName
        '
        Me.txtSearchShelfName.Location = New System.Drawing.Point(8, 192)
        Me.txtSearchShelfName.Name = "txtSearchShelfName"
        Me.txtSearchShelfName.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchShelfName.TabIndex = 10
        '
        'txtSearchShelfCD
        '
        Me.txtSearchShelfCD.Location = New System.Drawing.Point(8, 152)
        Me.txtSearchShelfCD.Name = "txtSearchShelfCD"
        Me.txtSearchShelfCD.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchShelfCD.TabIndex = 8
        '
        'lblSearchShelfCD
        '
        Me.lblSearchShelfCD.AutoSize = True
        Me.lblSearchShelfCD.Location = New System.Drawing.Point(8, 136)
        Me.lblSearchShelfCD.Name = "lblSearchShelfCD"
        Me.lblSearchShelfCD.Size = New System.Drawing.Size(33, 12)
        Me.lblSearchShelfCD.TabIndex = 7
        Me.lblSearchShelfCD.Text = "棚CD"
        '
        'tpEdit
        '
        Me.tpEdit.Controls.Add(Me.cbEditShelfName)
        Me.tpEdit.Controls.Add(Me.lblEditShelfName)
        Me.tpEdit.Controls.Add(Me.cbEditShelfCD)
        Me.tpEdit.Controls.Add(Me.lblEditShelfCD)
        Me.tpEdit.Location = New System.Drawing.Point(4, 21)
        Me.tpEdit.Name = "tpEdit"
        Me.tpEdit.Size = New System.Drawing.Size(168, 276)
        Me.tpEdit.TabIndex = 1
        Me.tpEdit.Text = "編集"
        Me.tpEdit.UseVisualStyleBackColor = True
        '
        'cbEditShelfName
        '
        Me.cbEditShelfName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEditShelfName.FormattingEnabled = True
        Me.cbEditShelfName.Location = New System.Drawing.Point(8, 72)
        Me.cbEditShelfName.Name = "cbEditShelfName"
        Me.cbEditShelfName.Size = New System.Drawing.Size(152, 20)
        Me.cbEditShelfName.TabIndex = 4
        '
        'lblEditShelfName
        '
        Me.lblEditShelfName.AutoSize = True
        Me.lblEditShelfName.Location = New System.Drawing.Point(8, 56)
        Me.lblEditShelfName.Name = "lblEditShelfName"
        Me.lblEditShelfName.Size = New System.Drawing.Size(39, 12)
        Me.lblEditShelfName.TabIndex = 3
        Me.lblEditShelfName.Text = "棚名 *"
        '
        'cbEditShelfCD
        '
        Me.cbEditShelfCD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEditShelfCD.FormattingEnabled = True
        Me.cbEditShelfCD.Location = New System.Drawing.Point(8, 32)
        Me.cbEditShelfCD.Name = "cbEditShelfCD"
        Me.cbEditShelfCD.Size = New System.Drawing.Size(152, 20)
        Me.cbEditShelfCD.TabIndex = 2
        '
        'pnlView
        '
        Me.pnlView.Controls.Add(Me.tcView)
        Me.pnlView.Controls.Add(Me.pnlExit)
        Me.pnlView.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlView.Location = New System.Drawing.Point(0, 0)
        Me.pnlView.Name = "pnlView"
        Me.pnlView.Padding = New System.Windows.Forms.Padding(16, 16, 16, 0)
        Me.pnlView.Size = New System.Drawing.Size(208, 370)
        Me.pnlView.TabIndex = 1
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspbInfo, Me.tsslblInfo})
        Me.ssStatus.Location = New System.Drawing.Point(0, 370)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(592, 22)
        Me.ssStatus.TabIndex = 6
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
        Me.dgvView.Size = New System.Drawing.Size(384, 370)
        Me.dgvView.TabIndex = 5
        '
        'frmManegerShelf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 392)
        Me.Controls.Add(Me.dgvView)
        Me.Controls.Add(Me.pnlView)
        Me.Controls.Add(Me.ssStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmManegerShelf"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tpOther.ResumeLayout(False)
        Me.pnlExit.ResumeLayout(False)
        Me.tcView.ResumeLayout(False)
        Me.tpSearch.ResumeLayout(False)
        Me.tpSearch.PerformLayout()
        Me.pnlClear.ResumeLayout(False)
        Me.tpEdit.ResumeLayout(False)
        Me.tpEdit.PerformLayout()
        Me.pnlView.ResumeLayout(False)
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tspbInfo As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents txtSearchGoodsName As System.Windows.Forms.TextBox
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents lblEditShelfCD As System.Windows.Forms.Label
    Friend WithEvents lblSearchGoodsName As System.Windows.Forms.Label
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents txtSearchGoodsCD As System.Windows.Forms.TextBox
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lblSearchGoodsCD As System.Windows.Forms.Label
    Friend WithEvents lblSearchShelfName As System.Windows.Forms.Label
    Friend WithEvents txtSearchManegerCD As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchManegerCD As System.Windows.Forms.Label
    Friend WithEvents tcView As System.Windows.Forms.TabControl
    Friend WithEvents tpSearch As System.Windows.Forms.TabPage
    Friend WithEvents lblSearchShelfCD As System.Windows.Forms.Label
    Friend WithEvents tpEdit As System.Windows.Forms.TabPage
    Friend WithEvents pnlView As System.Windows.Forms.Panel
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslblInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents dgvView As 在庫マネージャー.DataGridViewEX
    Friend WithEvents cbEditShelfCD As System.Windows.Forms.ComboBox
    Friend WithEvents cbEditShelfName As System.Windows.Forms.ComboBox
    Friend WithEvents lblEditShelfName As System.Windows.Forms.Label
    Friend WithEvents txtSearchShelfName As System.Windows.Forms.TextBox
    Friend WithEvents txtSearchShelfCD As System.Windows.Forms.TextBox
    Friend WithEvents pnlClear As System.Windows.Forms.Panel
    Friend WithEvents btnClear As System.Windows.Forms.Button
End Class
