<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoShelf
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfoShelf))
        Me.ssStatus = New System.Windows.Forms.StatusStrip()
        Me.tspbInfo = New System.Windows.Forms.ToolStripProgressBar()
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlView = New System.Windows.Forms.Panel()
        Me.tcView = New System.Windows.Forms.TabControl()
        Me.tpSearch = New System.Windows.Forms.TabPage()
        Me.pnlClear = New System.Windows.Forms.Panel()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.txtSearchShelfName = New System.Windows.Forms.TextBox()
        Me.lblSearchShelfName = New System.Windows.Forms.Label()
        Me.txtSearchShelfCD = New System.Windows.Forms.TextBox()
        Me.lblSearchShelfCD = New System.Windows.Forms.Label()
        Me.tpEdit = New System.Windows.Forms.TabPage()
        Me.pnlNew = New System.Windows.Forms.Panel()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.txtEditShelfName = New System.Windows.Forms.TextBox()
        Me.lblEditShelfName = New System.Windows.Forms.Label()
        Me.txtEditShelfCD = New System.Windows.Forms.TextBox()
        Me.lblEditShelfCD = New System.Windows.Forms.Label()
        Me.tpOther = New System.Windows.Forms.TabPage()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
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
        Me.pnlExit.SuspendLayout()
        CType(Me.dgvView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspbInfo, Me.tsslblInfo})
        Me.ssStatus.Location = New System.Drawing.Point(0, 351)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(592, 22)
        Me.ssStatus.TabIndex = 22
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
        Me.pnlView.Size = New System.Drawing.Size(208, 351)
        Me.pnlView.TabIndex = 1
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
        Me.tcView.Size = New System.Drawing.Size(176, 282)
        Me.tcView.TabIndex = 2
        '
        'tpSearch
        '
        Me.tpSearch.Controls.Add(Me.pnlClear)
        Me.tpSearch.Controls.Add(Me.txtSearchShelfName)
        Me.tpSearch.Controls.Add(Me.lblSearchShelfName)
        Me.tpSearch.Controls.Add(Me.txtSearchShelfCD)
        Me.tpSearch.Controls.Add(Me.lblSearchShelfCD)
        Me.tpSearch.Location = New System.Drawing.Point(4, 21)
        Me.tpSearch.Name = "tpSearch"
        Me.tpSearch.Size = New System.Drawing.Size(168, 257)
        Me.tpSearch.TabIndex = 0
        Me.tpSearch.Text = "検索"
        Me.tpSearch.UseVisualStyleBackColor = True
        '
        'pnlClear
        '
        Me.pnlClear.Controls.Add(Me.btnClear)
        Me.pnlClear.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlClear.Location = New System.Drawing.Point(0, 204)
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
        'txtSearchShelfName
        '
        Me.txtSearchShelfName.Location = New System.Drawing.Point(8, 72)
        Me.txtSearchShelfName.Name = "txtSearchShelfName"
        Me.txtSearchShelfName.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchShelfName.TabIndex = 6
        '
        'lblSearchShelfName
        '
        Me.lblSearchShelfName.AutoSize = True
        Me.lblSearchShelfName.Location = New System.Drawing.Point(8, 56)
        Me.lblSearchShelfName.Name = "lblSearchShelfName"
        Me.lblSearchShelfName.Size = New System.Drawing.Size(29, 12)
        Me.lblSearchShelfName.TabIndex = 5
        Me.lblSearchShelfName.Text = "棚名"
        '
        'txtSearchShelfCD
        '
        Me.txtSearchShelfCD.Location = New System.Drawing.Point(8, 32)
        Me.txtSearchShelfCD.Name = "txtSearchShelfCD"
        Me.txtSearchShelfCD.Size = New System.Drawing.Size(152, 19)
        Me.txtSearchShelfCD.TabIndex = 4
        '
        'lblSearchShelfCD
        '
        Me.lblSearchShelfCD.AutoSize = True
        Me.lblSearchShelfCD.Location = New System.Drawing.Point(8, 16)
        Me.lblSearchShelfCD.Name = "lblSearchShelfCD"
        Me.lblSearchShelfCD.Size = New System.Drawing.Size(33, 12)
        Me.lblSearchShelfCD.TabIndex = 3
        Me.lblSearchShelfCD.Text = "棚CD"
        '
        'tpEdit
        '
        Me.tpEdit.Controls.Add(Me.pnlNew)
        Me.tpEdit.Controls.Add(Me.txtEditShelfName)
        Me.tpEdit.Controls.Add(Me.lblEditShelfName)
        Me.tpEdit.Controls.Add(Me.txtEditShelfCD)
        Me.tpEdit.Controls.Add(Me.lblEditShelfCD)
        Me.tpEdit.Location = New System.Drawing.Point(4, 21)
        Me.tpEdit.Name = "tpEdit"
        Me.tpEdit.Size = New System.Drawing.Size(168, 257)
        Me.tpEdit.TabIndex = 1
        Me.tpEdit.Text = "編集"
        Me.tpEdit.UseVisualStyleBackColor = True
        '
        'pnlNew
        '
        Me.pnlNew.Controls.Add(Me.btnNew)
        Me.pnlNew.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNew.Location = New System.Drawing.Point(0, 204)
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
        Me.btnNew.Text = "登録(&E)"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'txtEditShelfName
        '
        Me.txtEditShelfName.Location = New System.Drawing.Point(8, 72)
        Me.txtEditShelfName.Name = "txtEditShelfName"
        Me.txtEditShelfName.Size = New System.Drawing.Size(152, 19)
        Me.txtEditShelfName.TabIndex = 12
        '
        'lblEditShelfName
        '
        Me.lblEditShelfName.AutoSize = True
        Me.lblEditShelfName.Location = New System.Drawing.Point(8, 56)
        Me.lblEditShelfName.Name = "lblEditShelfName"
        Me.lblEditShelfName.Size = New System.Drawing.Size(39, 12)
        Me.lblEditShelfName.TabIndex = 11
        Me.lblEditShelfName.Text = "棚名 *"
        '
        'txtEditShelfCD
        '
        Me.txtEditShelfCD.Location = New System.Drawing.Point(8, 32)
        Me.txtEditShelfCD.Name = "txtEditShelfCD"
        Me.txtEditShelfCD.Size = New System.Drawing.Size(152, 19)
        Me.txtEditShelfCD.TabIndex = 10
        '
        'lblEditShelfCD
        '
        Me.lblEditShelfCD.AutoSize = True
        Me.lblEditShelfCD.Location = New System.Drawing.Point(8, 16)
        Me.lblEditShelfCD.Name = "lblEditShelfCD"
        Me.lblEditShelfCD.Size = New System.Drawing.Size(43, 12)
        Me.lblEditShelfCD.TabIndex = 9
        Me.lblEditShelfCD.Text = "棚CD *"
        '
        'tpOther
        '
        Me.tpOther.Controls.Add(Me.btnPrint)
        Me.tpOther.Controls.Add(Me.btnPreview)
        Me.tpOther.Controls.Add(Me.btnExport)
        Me.tpOther.Controls.Add(Me.btnImport)
        Me.tpOther.Location = New System.Drawing.Point(4, 21)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(168, 257)
        Me.tpOther.TabIndex = 2
        Me.tpOther.Text = "その他"
        Me.tpOther.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(8, 128)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(152, 24)
        Me.btnPrint.TabIndex = 18
        Me.btnPrint.Text = "印刷(&P)"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(8, 96)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(152, 24)
        Me.btnPreview.TabIndex = 17
        Me.btnPreview.Text = "印刷プレビュー(&V)"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(8, 48)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(152, 24)
        Me.btnExport.TabIndex = 16
        Me.btnExport.Text = "エクスポート(&E)"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(8, 16)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(152, 24)
        Me.btnImport.TabIndex = 15
        Me.btnImport.Text = "インポート(&I)"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'pnlExit
        '
        Me.pnlExit.Controls.Add(Me.btnExit)
        Me.pnlExit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlExit.Location = New System.Drawing.Point(16, 298)
        Me.pnlExit.Name = "pnlExit"
        Me.pnlExit.Size = New System.Drawing.Size(176, 53)
        Me.pnlExit.TabIndex = 19
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(0, 16)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(176, 25)
        Me.btnExit.TabIndex = 20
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
        Me.dgvView.Size = New System.Drawing.Size(384, 351)
        Me.dgvView.TabIndex = 21
        '
        'frmInfoShelf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 373)
        Me.Controls.Add(Me.dgvView)
        Me.Controls.Add(Me.pnlView)
        Me.Controls.Add(Me.ssStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInfoShelf"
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
    Friend WithEvents txtSearchShelfName As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchShelfName As System.Windows.Forms.Label
    Friend WithEvents txtSearchShelfCD As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchShelfCD As System.Windows.Forms.Label
    Friend WithEvents tpEdit As System.Windows.Forms.TabPage
    Friend WithEvents txtEditShelfName As System.Windows.Forms.TextBox
    Friend WithEvents lblEditShelfName As System.Windows.Forms.Label
    Friend WithEvents txtEditShelfCD As System.Windows.Forms.TextBox
    Friend WithEvents lblEditShelfCD As System.Windows.Forms.Label
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents pnlExit As System.Windows.Forms.Panel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents dgvView As 在庫マネージャー.DataGridViewEX
    Friend WithEvents pnlNew As System.Windows.Forms.Panel
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents pnlClear As System.Windows.Forms.Panel
    Friend WithEvents btnClear As System.Windows.Forms.Button
End Class
