<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoryMaster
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHistoryMaster))
        Me.ssStatus = New System.Windows.Forms.StatusStrip
        Me.tspbInfo = New System.Windows.Forms.ToolStripProgressBar
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.pnlView = New System.Windows.Forms.Panel
        Me.tcView = New System.Windows.Forms.TabControl
        Me.tpSearch = New System.Windows.Forms.TabPage
        Me.pnlClear = New System.Windows.Forms.Panel
        Me.btnClear = New System.Windows.Forms.Button
        Me.txtSearchTargetField = New System.Windows.Forms.TextBox
        Me.lblSearchTargetField = New System.Windows.Forms.Label
        Me.txtSearchTaskName = New System.Windows.Forms.TextBox
        Me.lblSearchTaskName = New System.Windows.Forms.Label
        Me.txtSearchTargetID = New System.Windows.Forms.TextBox
        Me.lblSearchTargetID = New System.Windows.Forms.Label
        Me.txtSearchTargetDB = New System.Windows.Forms.TextBox
        Me.lblSearchTargetDB = New System.Windows.Forms.Label
        Me.tpOther = New System.Windows.Forms.TabPage
        Me.btnExport = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnPreview = New System.Windows.Forms.Button
        Me.pnlExit = New System.Windows.Forms.Panel
        Me.btnExit = New System.Windows.Forms.Button
        Me.dgvView = New 在庫マネージャー.DataGridViewEX
        Me.ssStatus.SuspendLayout()
        Me.pnlView.SuspendLayout()
        Me.tcView.SuspendLayout()
        Me.tpSearch.SuspendLayout()
        Me.pnlClear.SuspendLayout()
        Me.tpOther.SuspendLayout()
        Me.pnlExit.SuspendLayout()
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspbInfo, Me.tsslblInfo})
        Me.ssStatus.Location = New System.Drawing.Point(0, 411)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(592, 22)
        Me.ssStatus.TabIndex = 16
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
        Me.tcView.Controls.Add(Me.tpOther)
        Me.tcView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcView.Location = New System.Drawing.Point(16, 16)
        Me.tcView.Name = "tcView"
        Me.tcView.SelectedIndex = 0
        Me.tcView.Size = New System.Drawing.Size(176, 340)
        Me.tcView.TabIndex = 2
        '
        'tpSearch
        '
        Me.tpSearch.Controls.Add(Me.pnlClear)
        Me.tpSearch.Controls.Add(Me.txtSearchTargetField)
        Me.tpSearch.Controls.Add(Me.lblSearchTargetField)
        Me.tpSearch.Controls.Add(Me.txtSearchTaskName)
        Me.tpSearch.Controls.Add(Me.lblSearchTaskName)
        Me.tpSearch.Controls.Add(Me.txtSearchTargetID)
        Me.tpSearch.Controls.Add(Me.lblSearchTargetID)
        Me.tpSearch.Controls.Add(Me.txtSearchTargetDB)
        Me.tpSearch.Controls.Add(Me.lblSearchTargetDB)
        Me.tpSearch.Location = New System.Drawing.Point(4, 21)
        Me.tpSearch.Name = "tpSearch"
        Me.tpSearch.Size = New System.Drawing.Size(168, 315)
        Me.tpSearch.TabIndex = 0
        Me.tpSearch.Text = "検索"
        Me.tpSearch.UseVisualStyleBackColor = True
        '
        'pnlClear
        '
        Me.pnlClear.Controls.Add(Me.btnClear)
        Me.pnlClear.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlClear.Location = New System.Drawing.Point(0, 262)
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
        'txtSearchTargetField
        '
        Me.txtSearchTargetField.Location = New System.Drawing.Point(8, 152)
        Me.txtSearchTargetField.Name = "txtSearchTargetField"
        Me.txtSearchTargetField.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchTargetField.TabIndex = 10
        '
        'lblSearchTargetField
        '
        Me.lblSearchTargetField.AutoSize = True
        Me.lblSearchTargetField.Location = New System.Drawing.Point(8, 136)
        Me.lblSearchTargetField.Name = "lblSearchTargetField"
        Me.lblSearchTargetField.Size = New System.Drawing.Size(73, 12)
        Me.lblSearchTargetField.TabIndex = 9
        Me.lblSearchTargetField.Text = "対象フィールド"
        '
        'txtSearchTaskName
        '
        Me.txtSearchTaskName.Location = New System.Drawing.Point(8, 112)
        Me.txtSearchTaskName.Name = "txtSearchTaskName"
        Me.txtSearchTaskName.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchTaskName.TabIndex = 8
        '
        'lblSearchTaskName
        '
        Me.lblSearchTaskName.AutoSize = True
        Me.lblSearchTaskName.Location = New System.Drawing.Point(8, 96)
        Me.lblSearchTaskName.Name = "lblSearchTaskName"
        Me.lblSearchTaskName.Size = New System.Drawing.Size(41, 12)
        Me.lblSearchTaskName.TabIndex = 7
        Me.lblSearchTaskName.Text = "作業名"
        '
        'txtSearchTargetID
        '
        Me.txtSearchTargetID.Location = New System.Drawing.Point(8, 72)
        Me.txtSearchTargetID.Name = "txtSearchTargetID"
        Me.txtSearchTargetID.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchTargetID.TabIndex = 6
        '
        'lblSearchTargetID
        '
        Me.lblSearchTargetID.AutoSize = True
        Me.lblSearchTargetID.Location = New System.Drawing.Point(8, 56)
        Me.lblSearchTargetID.Name = "lblSearchTargetID"
        Me.lblSearchTargetID.Size = New System.Drawing.Size(40, 12)
        Me.lblSearchTargetID.TabIndex = 5
        Me.lblSearchTargetID.Text = "対象ID"
        '
        'txtSearchTargetDB
        '
        Me.txtSearchTargetDB.Location = New System.Drawing.Point(8, 32)
        Me.txtSearchTargetDB.Name = "txtSearchTargetDB"
        Me.txtSearchTargetDB.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchTargetDB.TabIndex = 4
        '
        'lblSearchTargetDB
        '
        Me.lblSearchTargetDB.AutoSize = True
        Me.lblSearchTargetDB.Location = New System.Drawing.Point(8, 16)
        Me.lblSearchTargetDB.Name = "lblSearchTargetDB"
        Me.lblSearchTargetDB.Size = New System.Drawing.Size(45, 12)
        Me.lblSearchTargetDB.TabIndex = 3
        Me.lblSearchTargetDB.Text = "対象DB"
        '
        'tpOther
        '
        Me.tpOther.Controls.Add(Me.btnExport)
        Me.tpOther.Controls.Add(Me.btnPrint)
        Me.tpOther.Controls.Add(Me.btnPreview)
        Me.tpOther.Location = New System.Drawing.Point(4, 21)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(168, 315)
        Me.tpOther.TabIndex = 2
        Me.tpOther.Text = "その他"
        Me.tpOther.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(8, 16)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(152, 24)
        Me.btnExport.TabIndex = 3
        Me.btnExport.Text = "エクスポート(&E)"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(8, 96)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(152, 24)
        Me.btnPrint.TabIndex = 5
        Me.btnPrint.Text = "印刷(&P)"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(8, 64)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(152, 24)
        Me.btnPreview.TabIndex = 4
        Me.btnPreview.Text = "印刷プレビュー(&V)"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'pnlExit
        '
        Me.pnlExit.Controls.Add(Me.btnExit)
        Me.pnlExit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlExit.Location = New System.Drawing.Point(16, 356)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Size = New System.Drawing.Size(176, 55)
        Me.pnlExit.TabIndex = 13
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(0, 16)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(176, 25)
        Me.btnExit.TabIndex = 14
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
        Me.dgvView.Size = New System.Drawing.Size(384, 411)
        Me.dgvView.TabIndex = 15
        '
        'frmHistoryMaster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 433)
        Me.Controls.Add(Me.dgvView)
        Me.Controls.Add(Me.pnlView)
        Me.Controls.Add(Me.ssStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmHistoryMaster"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.pnlView.ResumeLayout(False)
        Me.tcView.ResumeLayout(False)
        Me.tpSearch.ResumeLayout(False)
        Me.tpSearch.PerformLayout()
        Me.pnlClear.ResumeLayout(False)
        Me.tpOther.ResumeLayout(False)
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
    Friend WithEvents tpSearch As System.Windows.Forms.TabPage
    Friend WithEvents pnlClear As System.Windows.Forms.Panel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents txtSearchTargetField As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchTargetField As System.Windows.Forms.Label
    Friend WithEvents txtSearchTaskName As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchTaskName As System.Windows.Forms.Label
    Friend WithEvents txtSearchTargetID As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchTargetID As System.Windows.Forms.Label
    Friend WithEvents txtSearchTargetDB As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchTargetDB As System.Windows.Forms.Label
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents dgvView As 在庫マネージャー.DataGridViewEX
    Friend WithEvents btnExport As System.Windows.Forms.Button
End Class
