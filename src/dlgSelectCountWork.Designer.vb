<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSelectCountWork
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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.lblInfo1 = New System.Windows.Forms.Label()
        Me.rbSelectCountWork1 = New System.Windows.Forms.RadioButton()
        Me.rbSelectCountWork2 = New System.Windows.Forms.RadioButton()
        Me.rbSelectCountWork3 = New System.Windows.Forms.RadioButton()
        Me.lblGoodsName = New System.Windows.Forms.Label()
        Me.lblTaskName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(312, 192)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(106, 27)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'lblInfo2
        '
        Me.lblInfo2.AutoSize = True
        Me.lblInfo2.Location = New System.Drawing.Point(16, 88)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Size = New System.Drawing.Size(244, 12)
        Me.lblInfo2.TabIndex = 12
        Me.lblInfo2.Text = "適用する操作を選択し、OKボタンを押してください。"
        '
        'lblInfo1
        '
        Me.lblInfo1.AutoSize = True
        Me.lblInfo1.Location = New System.Drawing.Point(16, 64)
        Me.lblInfo1.Name = "lblInfo1"
        Me.lblInfo1.Size = New System.Drawing.Size(245, 12)
        Me.lblInfo1.TabIndex = 11
        Me.lblInfo1.Text = "上記のの処理に対する数量が一致しませんでした。"
        '
        'rbSelectCountWork1
        '
        Me.rbSelectCountWork1.AutoSize = True
        Me.rbSelectCountWork1.Location = New System.Drawing.Point(24, 119)
        Me.rbSelectCountWork1.Name = "rbSelectCountWork1"
        Me.rbSelectCountWork1.Size = New System.Drawing.Size(14, 13)
        Me.rbSelectCountWork1.TabIndex = 1
        Me.rbSelectCountWork1.UseVisualStyleBackColor = True
        '
        'rbSelectCountWork2
        '
        Me.rbSelectCountWork2.AutoSize = True
        Me.rbSelectCountWork2.Location = New System.Drawing.Point(24, 143)
        Me.rbSelectCountWork2.Name = "rbSelectCountWork2"
        Me.rbSelectCountWork2.Size = New System.Drawing.Size(14, 13)
        Me.rbSelectCountWork2.TabIndex = 2
        Me.rbSelectCountWork2.UseVisualStyleBackColor = True
        '
        'rbSelectCountWork3
        '
        Me.rbSelectCountWork3.AutoSize = True
        Me.rbSelectCountWork3.Location = New System.Drawing.Point(24, 168)
        Me.rbSelectCountWork3.Name = "rbSelectCountWork3"
        Me.rbSelectCountWork3.Size = New System.Drawing.Size(14, 13)
        Me.rbSelectCountWork3.TabIndex = 3
        Me.rbSelectCountWork3.UseVisualStyleBackColor = True
        '
        'lblGoodsName
        '
        Me.lblGoodsName.AutoSize = True
        Me.lblGoodsName.Location = New System.Drawing.Point(16, 16)
        Me.lblGoodsName.Name = "lblGoodsName"
        Me.lblGoodsName.Size = New System.Drawing.Size(0, 12)
        Me.lblGoodsName.TabIndex = 16
        '
        'lblTaskName
        '
        Me.lblTaskName.AutoSize = True
        Me.lblTaskName.Location = New System.Drawing.Point(16, 40)
        Me.lblTaskName.Name = "lblTaskName"
        Me.lblTaskName.Size = New System.Drawing.Size(0, 12)
        Me.lblTaskName.TabIndex = 17
        '
        'dlgSelectCountWork
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 231)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblTaskName)
        Me.Controls.Add(Me.lblGoodsName)
        Me.Controls.Add(Me.rbSelectCountWork3)
        Me.Controls.Add(Me.rbSelectCountWork2)
        Me.Controls.Add(Me.rbSelectCountWork1)
        Me.Controls.Add(Me.lblInfo2)
        Me.Controls.Add(Me.lblInfo1)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSelectCountWork"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "選択"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents lblInfo1 As System.Windows.Forms.Label
    Friend WithEvents rbSelectCountWork1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbSelectCountWork2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbSelectCountWork3 As System.Windows.Forms.RadioButton
    Friend WithEvents lblGoodsName As System.Windows.Forms.Label
    Friend WithEvents lblTaskName As System.Windows.Forms.Label
End Class
