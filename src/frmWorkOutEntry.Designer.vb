<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWorkOutEntry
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWorkOutEntry))
        Me.ssStatus = New System.Windows.Forms.StatusStrip
        Me.tspbInfo = New System.Windows.Forms.ToolStripProgressBar
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.pnlView = New System.Windows.Forms.Panel
        Me.tcView = New System.Windows.Forms.TabControl
        Me.tpEdit = New System.Windows.Forms.TabPage
        Me.pnlNew = New System.Windows.Forms.Panel
        Me.btnNew = New System.Windows.Forms.Button
        Me.cbEditGoodsName = New System.Windows.Forms.ComboBox
        Me.lblEditGoodsName = New System.Windows.Forms.Label
        Me.cbEditGoodsCD = New System.Windows.Forms.ComboBox
        Me.txtEditCount = New System.Windows.Forms.TextBox
        Me.lblEditCount = New System.Windows.Forms.Label
        Me.lblEditGoodsCD = New System.Windows.Forms.Label
        Me.tpOther = New System.Windows.Forms.TabPage
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnAllDelete = New System.Windows.Forms.Button
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnPreview = New System.Windows.Forms.Button
        Me.pnlCustomer = New System.Windows.Forms.Panel
        Me.txtCustomerCD = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbCustomerName = New System.Windows.Forms.ComboBox
        Me.pnlExit = New System.Windows.Forms.Panel
        Me.btnOutEntry = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.dgvView = New 在庫マネージャー.DataGridViewEX
        Me.ssStatus.SuspendLayout()
        Me.pnlView.SuspendLayout()
        Me.tcView.SuspendLayout()
        Me.tpEdit.SuspendLayout()
        Me.pnlNew.SuspendLayout()
        Me.tpOther.SuspendLayout()
        Me.pnlCustomer.SuspendLayout()
        Me.pnlExit.SuspendLayout()
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspbInfo, Me.tsslblInfo})
        Me.ssStatus.Location = New System.Drawing.Point(0, 417)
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
        Me.pnlView.Controls.Add(Me.pnlCustomer)
        Me.pnlView.Controls.Add(Me.pnlExit)
        Me.pnlView.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlView.Location = New System.Drawing.Point(0, 0)
        Me.pnlView.Name = "pnlView"
        Me.pnlView.Padding = New System.Windows.Forms.Padding(16, 16, 16, 0)
        Me.pnlView.Size = New System.Drawing.Size(208, 417)
        Me.pnlView.TabIndex = 1
        '
        'tcView
        '
        Me.tcView.Controls.Add(Me.tpEdit)
        Me.tcView.Controls.Add(Me.tpOther)
        Me.tcView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcView.Location = New System.Drawing.Point(16, 104)
        Me.tcView.Name = "tcView"
        Me.tcView.SelectedIndex = 0
        Me.tcView.Size = New System.Drawing.Size(176, 217)
        Me.tcView.TabIndex = 2
        '
        'tpEdit
        '
        Me.tpEdit.Controls.Add(Me.pnlNew)
        Me.tpEdit.Controls.Add(Me.cbEditGoodsName)
        Me.tpEdit.Controls.Add(Me.lblEditGoodsName)
        Me.tpEdit.Controls.Add(Me.cbEditGoodsCD)
        Me.tpEdit.Controls.Add(Me.txtEditCount)
        Me.tpEdit.Controls.Add(Me.lblEditCount)
        Me.tpEdit.Controls.Add(Me.lblEditGoodsCD)
        Me.tpEdit.Location = New System.Drawing.Point(4, 21)
        Me.tpEdit.Name = "tpEdit"
        Me.tpEdit.Size = New System.Drawing.Size(168, 192)
        Me.tpEdit.TabIndex = 1
        Me.tpEdit.Text = "編集"
        Me.tpEdit.UseVisualStyleBackColor = True
        '
        'pnlNew
        '
        Me.pnlNew.Controls.Add(Me.btnNew)
        Me.pnlNew.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNew.Location = New System.Drawing.Point(0, 139)
        Me.pnlNew.Name = "pnlNew"
        Me.pnlNew.Size = New System.Drawing.Size(168, 53)
        Me.pnlNew.TabIndex = 7
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(8, 16)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(152, 24)
        Me.btnNew.TabIndex = 1
        Me.btnNew.Text = "登録(&E)"
        Me.btnNew.UseVisualStyleBackColor = True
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
        Me.tpOther.Controls.Add(Me.btnImport)
        Me.tpOther.Controls.Add(Me.btnPrint)
        Me.tpOther.Controls.Add(Me.btnPreview)
        Me.tpOther.Location = New System.Drawing.Point(4, 21)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(168, 192)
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
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(8, 96)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(152, 24)
        Me.btnImport.TabIndex = 3
        Me.btnImport.Text = "インポート(&I)"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(8, 176)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(152, 24)
        Me.btnPrint.TabIndex = 5
        Me.btnPrint.Text = "印刷(&P)"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(8, 144)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(152, 24)
        Me.btnPreview.TabIndex = 4
        Me.btnPreview.Text = "印刷プレビュー(&V)"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'pnlCustomer
        '
        Me.pnlCustomer.Controls.Add(Me.txtCustomerCD)
        Me.pnlCustomer.Controls.Add(Me.Label1)
        Me.pnlCustomer.Controls.Add(Me.cbCustomerName)
        Me.pnlCustomer.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCustomer.Location = New System.Drawing.Point(16, 16)
        Me.pnlCustomer.Name = "pnlCustomer"
        Me.pnlCustomer.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlCustomer.Size = New System.Drawing.Size(176, 88)
        Me.pnlCustomer.TabIndex = 1
        '
        'txtCustomerCD
        '
        Me.txtCustomerCD.Location = New System.Drawing.Point(0, 24)
        Me.txtCustomerCD.Name = "txtCustomerCD"
        Me.txtCustomerCD.Size = New System.Drawing.Size(176, 19)
        Me.txtCustomerCD.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "顧客"
        '
        'cbCustomerName
        '
        Me.cbCustomerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCustomerName.FormattingEnabled = True
        Me.cbCustomerName.Location = New System.Drawing.Point(0, 48)
        Me.cbCustomerName.Name = "cbCustomerName"
        Me.cbCustomerName.Size = New System.Drawing.Size(176, 20)
        Me.cbCustomerName.TabIndex = 3
        '
        'pnlExit
        '
        Me.pnlExit.Controls.Add(Me.btnOutEntry)
        Me.pnlExit.Controls.Add(Me.btnExit)
        Me.pnlExit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlExit.Location = New System.Drawing.Point(16, 321)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlExit.Size = New System.Drawing.Size(176, 96)
        Me.pnlExit.TabIndex = 3
        '
        'btnOutEntry
        '
        Me.btnOutEntry.Location = New System.Drawing.Point(0, 16)
        Me.btnOutEntry.Name = "btnOutEntry"
        Me.btnOutEntry.Size = New System.Drawing.Size(176, 24)
        Me.btnOutEntry.TabIndex = 1
        Me.btnOutEntry.Text = "出庫登録(&E)"
        Me.btnOutEntry.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(0, 56)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(176, 25)
        Me.btnExit.TabIndex = 2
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
        Me.dgvView.Size = New System.Drawing.Size(384, 417)
        Me.dgvView.TabIndex = 2
        '
        'frmWorkOutEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 439)
        Me.Controls.Add(Me.dgvView)
        Me.Controls.Add(Me.pnlView)
        Me.Controls.Add(Me.ssStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWorkOutEntry"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.pnlView.ResumeLayout(False)
        Me.tcView.ResumeLayout(False)
        Me.tpEdit.ResumeLayout(False)
        Me.tpEdit.PerformLayout()
        Me.pnlNew.ResumeLayout(False)
        Me.tpOther.ResumeLayout(False)
        Me.pnlCustomer.ResumeLayout(False)
        Me.pnlCustomer.PerformLayout()
        Me.pnlExit.ResumeLayout(False)
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tspbInfo As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tsslblInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlView As System.Windows.Forms.Panel
    Friend WithEvents tcView As System.Windows.Forms.TabControl
    Friend WithEvents tpEdit As System.Windows.Forms.TabPage
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents pnlCustomer As System.Windows.Forms.Panel
    Friend WithEvents cbCustomerName As System.Windows.Forms.ComboBox
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents dgvView As 在庫マネージャー.DataGridViewEX
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbEditGoodsName As System.Windows.Forms.ComboBox
    Friend WithEvents lblEditGoodsName As System.Windows.Forms.Label
    Friend WithEvents cbEditGoodsCD As System.Windows.Forms.ComboBox
    Friend WithEvents txtEditCount As System.Windows.Forms.TextBox
    Friend WithEvents lblEditCount As System.Windows.Forms.Label
    Friend WithEvents lblEditGoodsCD As System.Windows.Forms.Label
    Friend WithEvents pnlNew As System.Windows.Forms.Panel
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnAllDelete As System.Windows.Forms.Button
    Friend WithEvents btnOutEntry As System.Windows.Forms.Button
    Friend WithEvents txtCustomerCD As System.Windows.Forms.TextBox
End Class
