<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoryOutEntry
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHistoryOutEntry))
        Me.txtSearchGoodsCD = New System.Windows.Forms.TextBox
        Me.lblSearchGoodsCD = New System.Windows.Forms.Label
        Me.txtSearchCustomerName = New System.Windows.Forms.TextBox
        Me.tspbInfo = New System.Windows.Forms.ToolStripProgressBar
        Me.lblSearchCustomerName = New System.Windows.Forms.Label
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnPreview = New System.Windows.Forms.Button
        Me.pnlFinishCheck = New System.Windows.Forms.Panel
        Me.lblFinishCheck = New System.Windows.Forms.Label
        Me.cbFinishCheck = New System.Windows.Forms.ComboBox
        Me.pnlClear = New System.Windows.Forms.Panel
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnOutEntry = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.pnlExit = New System.Windows.Forms.Panel
        Me.btnExport = New System.Windows.Forms.Button
        Me.pnlView = New System.Windows.Forms.Panel
        Me.tcView = New System.Windows.Forms.TabControl
        Me.tpSearch = New System.Windows.Forms.TabPage
        Me.txtSearchGoodsName = New System.Windows.Forms.TextBox
        Me.lblSearchGoodsName = New System.Windows.Forms.Label
        Me.txtSearchCustomerCD = New System.Windows.Forms.TextBox
        Me.lblSearchCustomerCD = New System.Windows.Forms.Label
        Me.tpOther = New System.Windows.Forms.TabPage
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.ssStatus = New System.Windows.Forms.StatusStrip
        Me.dgvView = New 在庫マネージャー.DataGridViewEX
        Me.pnlFinishCheck.SuspendLayout()
        Me.pnlClear.SuspendLayout()
        Me.pnlExit.SuspendLayout()
        Me.pnlView.SuspendLayout()
        Me.tcView.SuspendLayout()
        Me.tpSearch.SuspendLayout()
        Me.tpOther.SuspendLayout()
        Me.ssStatus.SuspendLayout()
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtSearchGoodsCD
        '
        Me.txtSearchGoodsCD.Location = New System.Drawing.Point(8, 112)
        Me.txtSearchGoodsCD.Name = "txtSearchGoodsCD"
        Me.txtSearchGoodsCD.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchGoodsCD.TabIndex = 11
        '
        'lblSearchGoodsCD
        '
        Me.lblSearchGoodsCD.AutoSize = True
        Me.lblSearchGoodsCD.Location = New System.Drawing.Point(8, 96)
        Me.lblSearchGoodsCD.Name = "lblSearchGoodsCD"
        Me.lblSearchGoodsCD.Size = New System.Drawing.Size(45, 12)
        Me.lblSearchGoodsCD.TabIndex = 10
        Me.lblSearchGoodsCD.Text = "商品CD"
        '
        'txtSearchCustomerName
        '
        Me.txtSearchCustomerName.Location = New System.Drawing.Point(8, 72)
        Me.txtSearchCustomerName.Name = "txtSearchCustomerName"
        Me.txtSearchCustomerName.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchCustomerName.TabIndex = 9
        '
        'tspbInfo
        '
        Me.tspbInfo.Name = "tspbInfo"
        Me.tspbInfo.Size = New System.Drawing.Size(100, 16)
        '
        'lblSearchCustomerName
        '
        Me.lblSearchCustomerName.AutoSize = True
        Me.lblSearchCustomerName.Location = New System.Drawing.Point(8, 56)
        Me.lblSearchCustomerName.Name = "lblSearchCustomerName"
        Me.lblSearchCustomerName.Size = New System.Drawing.Size(41, 12)
        Me.lblSearchCustomerName.TabIndex = 8
        Me.lblSearchCustomerName.Text = "顧客名"
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(8, 96)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(152, 24)
        Me.btnPrint.TabIndex = 18
        Me.btnPrint.Text = "印刷(&P)"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(8, 64)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(152, 24)
        Me.btnPreview.TabIndex = 17
        Me.btnPreview.Text = "印刷プレビュー(&V)"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'pnlFinishCheck
        '
        Me.pnlFinishCheck.Controls.Add(Me.lblFinishCheck)
        Me.pnlFinishCheck.Controls.Add(Me.cbFinishCheck)
        Me.pnlFinishCheck.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFinishCheck.Location = New System.Drawing.Point(16, 16)
        Me.pnlFinishCheck.Name = "pnlFinishCheck"
        Me.pnlFinishCheck.Size = New System.Drawing.Size(176, 64)
        Me.pnlFinishCheck.TabIndex = 2
        '
        'lblFinishCheck
        '
        Me.lblFinishCheck.AutoSize = True
        Me.lblFinishCheck.Location = New System.Drawing.Point(0, 8)
        Me.lblFinishCheck.Name = "lblFinishCheck"
        Me.lblFinishCheck.Size = New System.Drawing.Size(77, 12)
        Me.lblFinishCheck.TabIndex = 3
        Me.lblFinishCheck.Text = "作業完了状態"
        '
        'cbFinishCheck
        '
        Me.cbFinishCheck.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFinishCheck.FormattingEnabled = True
        Me.cbFinishCheck.Location = New System.Drawing.Point(0, 24)
        Me.cbFinishCheck.Name = "cbFinishCheck"
        Me.cbFinishCheck.Size = New System.Drawing.Size(176, 20)
        Me.cbFinishCheck.TabIndex = 4
        '
        'pnlClear
        '
        Me.pnlClear.Controls.Add(Me.btnClear)
        Me.pnlClear.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlClear.Location = New System.Drawing.Point(0, 175)
        Me.pnlClear.Name = "pnlClear"
        Me.pnlClear.Size = New System.Drawing.Size(168, 53)
        Me.pnlClear.TabIndex = 14
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(8, 16)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(152, 24)
        Me.btnClear.TabIndex = 15
        Me.btnClear.Text = "検索条件のクリア(&C)"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnOutEntry
        '
        Me.btnOutEntry.Location = New System.Drawing.Point(0, 16)
        Me.btnOutEntry.Name = "btnOutEntry"
        Me.btnOutEntry.Size = New System.Drawing.Size(176, 25)
        Me.btnOutEntry.TabIndex = 20
        Me.btnOutEntry.Text = "選択した項目を出庫登録(&O)"
        Me.btnOutEntry.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(0, 56)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(176, 25)
        Me.btnExit.TabIndex = 21
        Me.btnExit.Text = "終了(&X)"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'pnlExit
        '
        Me.pnlExit.Controls.Add(Me.btnOutEntry)
        Me.pnlExit.Controls.Add(Me.btnExit)
        Me.pnlExit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlExit.Location = New System.Drawing.Point(16, 333)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Size = New System.Drawing.Size(176, 93)
        Me.pnlExit.TabIndex = 19
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(8, 16)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(152, 24)
        Me.btnExport.TabIndex = 16
        Me.btnExport.Text = "エクスポート(&E)"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'pnlView
        '
        Me.pnlView.Controls.Add(Me.tcView)
        Me.pnlView.Controls.Add(Me.pnlFinishCheck)
        Me.pnlView.Controls.Add(Me.pnlExit)
        Me.pnlView.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlView.Location = New System.Drawing.Point(0, 0)
        Me.pnlView.Name = "pnlView"
        Me.pnlView.Padding = New System.Windows.Forms.Padding(16, 16, 16, 0)
        Me.pnlView.Size = New System.Drawing.Size(208, 426)
        Me.pnlView.TabIndex = 1
        '
        'tcView
        '
        Me.tcView.Controls.Add(Me.tpSearch)
        Me.tcView.Controls.Add(Me.tpOther)
        Me.tcView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcView.Location = New System.Drawing.Point(16, 80)
        Me.tcView.Name = "tcView"
        Me.tcView.SelectedIndex = 0
        Me.tcView.Size = New System.Drawing.Size(176, 253)
        Me.tcView.TabIndex = 5
        '
        'tpSearch
        '
        Me.tpSearch.Controls.Add(Me.txtSearchGoodsName)
        Me.tpSearch.Controls.Add(Me.lblSearchGoodsName)
        Me.tpSearch.Controls.Add(Me.pnlClear)
        Me.tpSearch.Controls.Add(Me.txtSearchGoodsCD)
        Me.tpSearch.Controls.Add(Me.lblSearchGoodsCD)
        Me.tpSearch.Controls.Add(Me.txtSearchCustomerName)
        Me.tpSearch.Controls.Add(Me.lblSearchCustomerName)
        Me.tpSearch.Controls.Add(Me.txtSearchCustomerCD)
        Me.tpSearch.Controls.Add(Me.lblSearchCustomerCD)
        Me.tpSearch.Location = New System.Drawing.Point(4, 21)
        Me.tpSearch.Name = "tpSearch"
        Me.tpSearch.Size = New System.Drawing.Size(168, 228)
        Me.tpSearch.TabIndex = 0
        Me.tpSearch.Text = "検索"
        Me.tpSearch.UseVisualStyleBackColor = True
        '
        'txtSearchGoodsName
        '
        Me.txtSearchGoodsName.Location = New System.Drawing.Point(8, 152)
        Me.txtSearchGoodsName.Name = "txtSearchGoodsName"
        Me.txtSearchGoodsName.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchGoodsName.TabIndex = 13
        '
        'lblSearchGoodsName
        '
        Me.lblSearchGoodsName.AutoSize = True
        Me.lblSearchGoodsName.Location = New System.Drawing.Point(8, 136)
        Me.lblSearchGoodsName.Name = "lblSearchGoodsName"
        Me.lblSearchGoodsName.Size = New System.Drawing.Size(41, 12)
        Me.lblSearchGoodsName.TabIndex = 12
        Me.lblSearchGoodsName.Text = "商品名"
        '
        'txtSearchCustomerCD
        '
        Me.txtSearchCustomerCD.Location = New System.Drawing.Point(8, 32)
        Me.txtSearchCustomerCD.Name = "txtSearchCustomerCD"
        Me.txtSearchCustomerCD.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchCustomerCD.TabIndex = 7
        '
        'lblSearchCustomerCD
        '
        Me.lblSearchCustomerCD.AutoSize = True
        Me.lblSearchCustomerCD.Location = New System.Drawing.Point(8, 16)
        Me.lblSearchCustomerCD.Name = "lblSearchCustomerCD"
        Me.lblSearchCustomerCD.Size = New System.Drawing.Size(45, 12)
        Me.lblSearchCustomerCD.TabIndex = 6
        Me.lblSearchCustomerCD.Text = "顧客CD"
        '
        'tpOther
        '
        Me.tpOther.Controls.Add(Me.btnExport)
        Me.tpOther.Controls.Add(Me.btnPrint)
        Me.tpOther.Controls.Add(Me.btnPreview)
        Me.tpOther.Location = New System.Drawing.Point(4, 21)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(168, 228)
        Me.tpOther.TabIndex = 2
        Me.tpOther.Text = "その他"
        Me.tpOther.UseVisualStyleBackColor = True
        '
        'tsslblInfo
        '
        Me.tsslblInfo.Name = "tsslblInfo"
        Me.tsslblInfo.Size = New System.Drawing.Size(0, 17)
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspbInfo, Me.tsslblInfo})
        Me.ssStatus.Location = New System.Drawing.Point(0, 426)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(592, 22)
        Me.ssStatus.TabIndex = 23
        Me.ssStatus.Text = "StatusStrip1"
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
        Me.dgvView.Size = New System.Drawing.Size(384, 426)
        Me.dgvView.TabIndex = 22
        '
        'frmHistoryOutEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 448)
        Me.Controls.Add(Me.dgvView)
        Me.Controls.Add(Me.pnlView)
        Me.Controls.Add(Me.ssStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmHistoryOutEntry"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlFinishCheck.ResumeLayout(False)
        Me.pnlFinishCheck.PerformLayout()
        Me.pnlClear.ResumeLayout(False)
        Me.pnlExit.ResumeLayout(False)
        Me.pnlView.ResumeLayout(False)
        Me.tcView.ResumeLayout(False)
        Me.tpSearch.ResumeLayout(False)
        Me.tpSearch.PerformLayout()
        Me.tpOther.ResumeLayout(False)
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSearchGoodsCD As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchGoodsCD As System.Windows.Forms.Label
    Friend WithEvents txtSearchCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents tspbInfo As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblSearchCustomerName As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents pnlFinishCheck As System.Windows.Forms.Panel
    Friend WithEvents lblFinishCheck As System.Windows.Forms.Label
    Friend WithEvents cbFinishCheck As System.Windows.Forms.ComboBox
    Friend WithEvents pnlClear As System.Windows.Forms.Panel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnOutEntry As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents pnlView As System.Windows.Forms.Panel
    Friend WithEvents tcView As System.Windows.Forms.TabControl
    Friend WithEvents tpSearch As System.Windows.Forms.TabPage
    Friend WithEvents txtSearchCustomerCD As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchCustomerCD As System.Windows.Forms.Label
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents tsslblInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents dgvView As 在庫マネージャー.DataGridViewEX
    Friend WithEvents txtSearchGoodsName As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchGoodsName As System.Windows.Forms.Label
End Class
