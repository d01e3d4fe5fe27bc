<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWorkTerminal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWorkTerminal))
        Me.ssStatus = New System.Windows.Forms.StatusStrip
        Me.tspbInfo = New System.Windows.Forms.ToolStripProgressBar
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.pnlView = New System.Windows.Forms.Panel
        Me.tcView = New System.Windows.Forms.TabControl
        Me.tpImport = New System.Windows.Forms.TabPage
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnStop = New System.Windows.Forms.Button
        Me.btnEntry = New System.Windows.Forms.Button
        Me.tpEdit = New System.Windows.Forms.TabPage
        Me.txtEditCount = New System.Windows.Forms.TextBox
        Me.lblEditCount = New System.Windows.Forms.Label
        Me.cbEditGoodsName = New System.Windows.Forms.ComboBox
        Me.lblEditGoodsName = New System.Windows.Forms.Label
        Me.cbEditGoodsCD = New System.Windows.Forms.ComboBox
        Me.lblEditGoodsCD = New System.Windows.Forms.Label
        Me.cbEditTaskName = New System.Windows.Forms.ComboBox
        Me.lblEditTaskName = New System.Windows.Forms.Label
        Me.cbEditTaskCD = New System.Windows.Forms.ComboBox
        Me.lblEditTaskCD = New System.Windows.Forms.Label
        Me.pnlNew = New System.Windows.Forms.Panel
        Me.btnNew = New System.Windows.Forms.Button
        Me.tpOther = New System.Windows.Forms.TabPage
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnAllDelete = New System.Windows.Forms.Button
        Me.btnPreview = New System.Windows.Forms.Button
        Me.pnlPortName = New System.Windows.Forms.Panel
        Me.cbPortName = New System.Windows.Forms.ComboBox
        Me.lblPortName = New System.Windows.Forms.Label
        Me.pnlExit = New System.Windows.Forms.Panel
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnWorkCondition = New System.Windows.Forms.Button
        Me.dgvView = New 在庫マネージャー.DataGridViewEX
        Me.cbEditUserCD = New System.Windows.Forms.ComboBox
        Me.lblEditUserCD = New System.Windows.Forms.Label
        Me.ssStatus.SuspendLayout()
        Me.pnlView.SuspendLayout()
        Me.tcView.SuspendLayout()
        Me.tpImport.SuspendLayout()
        Me.tpEdit.SuspendLayout()
        Me.pnlNew.SuspendLayout()
        Me.tpOther.SuspendLayout()
        Me.pnlPortName.SuspendLayout()
        Me.pnlExit.SuspendLayout()
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspbInfo, Me.tsslblInfo})
        Me.ssStatus.Location = New System.Drawing.Point(0, 489)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(665, 22)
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
        Me.pnlView.Controls.Add(Me.pnlPortName)
        Me.pnlView.Controls.Add(Me.pnlExit)
        Me.pnlView.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlView.Location = New System.Drawing.Point(0, 0)
        Me.pnlView.Name = "pnlView"
        Me.pnlView.Padding = New System.Windows.Forms.Padding(16, 16, 16, 0)
        Me.pnlView.Size = New System.Drawing.Size(208, 489)
        Me.pnlView.TabIndex = 1
        '
        'tcView
        '
        Me.tcView.Controls.Add(Me.tpImport)
        Me.tcView.Controls.Add(Me.tpEdit)
        Me.tcView.Controls.Add(Me.tpOther)
        Me.tcView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcView.Location = New System.Drawing.Point(16, 80)
        Me.tcView.Name = "tcView"
        Me.tcView.SelectedIndex = 0
        Me.tcView.Size = New System.Drawing.Size(176, 312)
        Me.tcView.TabIndex = 2
        '
        'tpImport
        '
        Me.tpImport.Controls.Add(Me.btnImport)
        Me.tpImport.Controls.Add(Me.btnStop)
        Me.tpImport.Controls.Add(Me.btnEntry)
        Me.tpImport.Location = New System.Drawing.Point(4, 21)
        Me.tpImport.Name = "tpImport"
        Me.tpImport.Size = New System.Drawing.Size(168, 287)
        Me.tpImport.TabIndex = 0
        Me.tpImport.Text = "通信"
        Me.tpImport.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(8, 16)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(152, 25)
        Me.btnImport.TabIndex = 1
        Me.btnImport.Text = "データ取り込み(&I)"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(8, 48)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(152, 25)
        Me.btnStop.TabIndex = 2
        Me.btnStop.Text = "中止(&S)"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'btnEntry
        '
        Me.btnEntry.Location = New System.Drawing.Point(8, 96)
        Me.btnEntry.Name = "btnEntry"
        Me.btnEntry.Size = New System.Drawing.Size(152, 25)
        Me.btnEntry.TabIndex = 3
        Me.btnEntry.Text = "登録(&E)"
        Me.btnEntry.UseVisualStyleBackColor = True
        '
        'tpEdit
        '
        Me.tpEdit.Controls.Add(Me.cbEditUserCD)
        Me.tpEdit.Controls.Add(Me.lblEditUserCD)
        Me.tpEdit.Controls.Add(Me.txtEditCount)
        Me.tpEdit.Controls.Add(Me.lblEditCount)
        Me.tpEdit.Controls.Add(Me.cbEditGoodsName)
        Me.tpEdit.Controls.Add(Me.lblEditGoodsName)
        Me.tpEdit.Controls.Add(Me.cbEditGoodsCD)
        Me.tpEdit.Controls.Add(Me.lblEditGoodsCD)
        Me.tpEdit.Controls.Add(Me.cbEditTaskName)
        Me.tpEdit.Controls.Add(Me.lblEditTaskName)
        Me.tpEdit.Controls.Add(Me.cbEditTaskCD)
        Me.tpEdit.Controls.Add(Me.lblEditTaskCD)
        Me.tpEdit.Controls.Add(Me.pnlNew)
        Me.tpEdit.Location = New System.Drawing.Point(4, 21)
        Me.tpEdit.Name = "tpEdit"
        Me.tpEdit.Size = New System.Drawing.Size(168, 287)
        Me.tpEdit.TabIndex = 3
        Me.tpEdit.Text = "編集"
        Me.tpEdit.UseVisualStyleBackColor = True
        '
        'txtEditCount
        '
        Me.txtEditCount.Location = New System.Drawing.Point(8, 232)
        Me.txtEditCount.Name = "txtEditCount"
        Me.txtEditCount.Size = New System.Drawing.Size(152, 19)
        Me.txtEditCount.TabIndex = 12
        '
        'lblEditCount
        '
        Me.lblEditCount.AutoSize = True
        Me.lblEditCount.Location = New System.Drawing.Point(8, 216)
        Me.lblEditCount.Name = "lblEditCount"
        Me.lblEditCount.Size = New System.Drawing.Size(39, 12)
        Me.lblEditCount.TabIndex = 11
        Me.lblEditCount.Text = "数量 *"
        '
        'cbEditGoodsName
        '
        Me.cbEditGoodsName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEditGoodsName.FormattingEnabled = True
        Me.cbEditGoodsName.Location = New System.Drawing.Point(8, 192)
        Me.cbEditGoodsName.Name = "cbEditGoodsName"
        Me.cbEditGoodsName.Size = New System.Drawing.Size(152, 20)
        Me.cbEditGoodsName.TabIndex = 10
        '
        'lblEditGoodsName
        '
        Me.lblEditGoodsName.AutoSize = True
        Me.lblEditGoodsName.Location = New System.Drawing.Point(8, 176)
        Me.lblEditGoodsName.Name = "lblEditGoodsName"
        Me.lblEditGoodsName.Size = New System.Drawing.Size(51, 12)
        Me.lblEditGoodsName.TabIndex = 9
        Me.lblEditGoodsName.Text = "商品名 *"
        '
        'cbEditGoodsCD
        '
        Me.cbEditGoodsCD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEditGoodsCD.FormattingEnabled = True
        Me.cbEditGoodsCD.Location = New System.Drawing.Point(8, 152)
        Me.cbEditGoodsCD.Name = "cbEditGoodsCD"
        Me.cbEditGoodsCD.Size = New System.Drawing.Size(152, 20)
        Me.cbEditGoodsCD.TabIndex = 8
        '
        'lblEditGoodsCD
        '
        Me.lblEditGoodsCD.AutoSize = True
        Me.lblEditGoodsCD.Location = New System.Drawing.Point(8, 136)
        Me.lblEditGoodsCD.Name = "lblEditGoodsCD"
        Me.lblEditGoodsCD.Size = New System.Drawing.Size(55, 12)
        Me.lblEditGoodsCD.TabIndex = 7
        Me.lblEditGoodsCD.Text = "商品CD *"
        '
        'cbEditTaskName
        '
        Me.cbEditTaskName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEditTaskName.FormattingEnabled = True
        Me.cbEditTaskName.Location = New System.Drawing.Point(8, 72)
        Me.cbEditTaskName.Name = "cbEditTaskName"
        Me.cbEditTaskName.Size = New System.Drawing.Size(152, 20)
        Me.cbEditTaskName.TabIndex = 4
        '
        'lblEditTaskName
        '
        Me.lblEditTaskName.AutoSize = True
        Me.lblEditTaskName.Location = New System.Drawing.Point(8, 56)
        Me.lblEditTaskName.Name = "lblEditTaskName"
        Me.lblEditTaskName.Size = New System.Drawing.Size(51, 12)
        Me.lblEditTaskName.TabIndex = 3
        Me.lblEditTaskName.Text = "作業名 *"
        '
        'cbEditTaskCD
        '
        Me.cbEditTaskCD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEditTaskCD.FormattingEnabled = True
        Me.cbEditTaskCD.Location = New System.Drawing.Point(8, 32)
        Me.cbEditTaskCD.Name = "cbEditTaskCD"
        Me.cbEditTaskCD.Size = New System.Drawing.Size(152, 20)
        Me.cbEditTaskCD.TabIndex = 2
        '
        'lblEditTaskCD
        '
        Me.lblEditTaskCD.AutoSize = True
        Me.lblEditTaskCD.Location = New System.Drawing.Point(8, 16)
        Me.lblEditTaskCD.Name = "lblEditTaskCD"
        Me.lblEditTaskCD.Size = New System.Drawing.Size(55, 12)
        Me.lblEditTaskCD.TabIndex = 1
        Me.lblEditTaskCD.Text = "作業CD *"
        '
        'pnlNew
        '
        Me.pnlNew.Controls.Add(Me.btnNew)
        Me.pnlNew.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNew.Location = New System.Drawing.Point(0, 234)
        Me.pnlNew.Name = "pnlNew"
        Me.pnlNew.Size = New System.Drawing.Size(168, 53)
        Me.pnlNew.TabIndex = 13
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(8, 16)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(152, 24)
        Me.btnNew.TabIndex = 14
        Me.btnNew.Text = "新規作成(&N)"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'tpOther
        '
        Me.tpOther.Controls.Add(Me.btnDelete)
        Me.tpOther.Controls.Add(Me.btnPrint)
        Me.tpOther.Controls.Add(Me.btnAllDelete)
        Me.tpOther.Controls.Add(Me.btnPreview)
        Me.tpOther.Location = New System.Drawing.Point(4, 21)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(168, 287)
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
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(8, 128)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(152, 24)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "印刷(&P)"
        Me.btnPrint.UseVisualStyleBackColor = True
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
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(8, 96)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(152, 24)
        Me.btnPreview.TabIndex = 3
        Me.btnPreview.Text = "印刷プレビュー(&V)"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'pnlPortName
        '
        Me.pnlPortName.Controls.Add(Me.cbPortName)
        Me.pnlPortName.Controls.Add(Me.lblPortName)
        Me.pnlPortName.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPortName.Location = New System.Drawing.Point(16, 16)
        Me.pnlPortName.Name = "pnlPortName"
        Me.pnlPortName.Size = New System.Drawing.Size(176, 64)
        Me.pnlPortName.TabIndex = 1
        '
        'cbPortName
        '
        Me.cbPortName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPortName.FormattingEnabled = True
        Me.cbPortName.Location = New System.Drawing.Point(0, 24)
        Me.cbPortName.Name = "cbPortName"
        Me.cbPortName.Size = New System.Drawing.Size(176, 20)
        Me.cbPortName.TabIndex = 2
        '
        'lblPortName
        '
        Me.lblPortName.AutoSize = True
        Me.lblPortName.Location = New System.Drawing.Point(0, 8)
        Me.lblPortName.Name = "lblPortName"
        Me.lblPortName.Size = New System.Drawing.Size(57, 12)
        Me.lblPortName.TabIndex = 1
        Me.lblPortName.Text = "通信ポート"
        '
        'pnlExit
        '
        Me.pnlExit.Controls.Add(Me.btnExit)
        Me.pnlExit.Controls.Add(Me.btnWorkCondition)
        Me.pnlExit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlExit.Location = New System.Drawing.Point(16, 392)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Size = New System.Drawing.Size(176, 97)
        Me.pnlExit.TabIndex = 3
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
        'btnWorkCondition
        '
        Me.btnWorkCondition.Location = New System.Drawing.Point(0, 16)
        Me.btnWorkCondition.Name = "btnWorkCondition"
        Me.btnWorkCondition.Size = New System.Drawing.Size(176, 24)
        Me.btnWorkCondition.TabIndex = 1
        Me.btnWorkCondition.Text = "作業状況(&W)"
        Me.btnWorkCondition.UseVisualStyleBackColor = True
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
        Me.dgvView.Size = New System.Drawing.Size(457, 489)
        Me.dgvView.SubTitle = ""
        Me.dgvView.TabIndex = 2
        '
        'cbEditUserCD
        '
        Me.cbEditUserCD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEditUserCD.FormattingEnabled = True
        Me.cbEditUserCD.Location = New System.Drawing.Point(8, 112)
        Me.cbEditUserCD.Name = "cbEditUserCD"
        Me.cbEditUserCD.Size = New System.Drawing.Size(152, 20)
        Me.cbEditUserCD.TabIndex = 6
        '
        'lblEditUserCD
        '
        Me.lblEditUserCD.AutoSize = True
        Me.lblEditUserCD.Location = New System.Drawing.Point(8, 96)
        Me.lblEditUserCD.Name = "lblEditUserCD"
        Me.lblEditUserCD.Size = New System.Drawing.Size(67, 12)
        Me.lblEditUserCD.TabIndex = 5
        Me.lblEditUserCD.Text = "作業者CD *"
        '
        'frmWorkTerminal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(665, 511)
        Me.Controls.Add(Me.dgvView)
        Me.Controls.Add(Me.pnlView)
        Me.Controls.Add(Me.ssStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWorkTerminal"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.pnlView.ResumeLayout(False)
        Me.tcView.ResumeLayout(False)
        Me.tpImport.ResumeLayout(False)
        Me.tpEdit.ResumeLayout(False)
        Me.tpEdit.PerformLayout()
        Me.pnlNew.ResumeLayout(False)
        Me.tpOther.ResumeLayout(False)
        Me.pnlPortName.ResumeLayout(False)
        Me.pnlPortName.PerformLayout()
        Me.pnlExit.ResumeLayout(False)
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tspbInfo As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tsslblInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlView As System.Windows.Forms.Panel
    Friend WithEvents btnWorkCondition As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnEntry As System.Windows.Forms.Button
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents dgvView As DataGridViewEX
    Friend WithEvents pnlPortName As System.Windows.Forms.Panel
    Friend WithEvents tcView As System.Windows.Forms.TabControl
    Friend WithEvents tpImport As System.Windows.Forms.TabPage
    Friend WithEvents tpEdit As System.Windows.Forms.TabPage
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents pnlNew As System.Windows.Forms.Panel
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents cbEditTaskName As System.Windows.Forms.ComboBox
    Friend WithEvents lblEditTaskName As System.Windows.Forms.Label
    Friend WithEvents cbEditTaskCD As System.Windows.Forms.ComboBox
    Friend WithEvents lblEditTaskCD As System.Windows.Forms.Label
    Friend WithEvents cbEditGoodsName As System.Windows.Forms.ComboBox
    Friend WithEvents lblEditGoodsName As System.Windows.Forms.Label
    Friend WithEvents cbEditGoodsCD As System.Windows.Forms.ComboBox
    Friend WithEvents lblEditGoodsCD As System.Windows.Forms.Label
    Friend WithEvents txtEditCount As System.Windows.Forms.TextBox
    Friend WithEvents lblEditCount As System.Windows.Forms.Label
    Friend WithEvents btnAllDelete As System.Windows.Forms.Button
    Friend WithEvents cbPortName As System.Windows.Forms.ComboBox
    Friend WithEvents lblPortName As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents cbEditUserCD As System.Windows.Forms.ComboBox
    Friend WithEvents lblEditUserCD As System.Windows.Forms.Label
End Class
