''' <summary>
''' Modal dialog that, given a requested and a scanned quantity, lets the user either adjust the
''' scanned quantity to the request, adjust the request to the scanned quantity, or cancel. After OK
''' it exposes the choice as SelectIndex 0, 1 or 2. The user can't close the window any other way
''' until OK sets EndFlag.
''' </summary>
Public Class dlgSelectCountWork
    ''' <summary>
    ''' Only btnOK_Click sets this flag, and FormClosing checks it to let the form close.
    ''' </summary>
    Private EndFlag As Boolean
    Private intCount1 As Integer
    Private intCount2 As Integer
    Private _SelectIndex As Integer

    ''' <summary>
    ''' intRequestCount is the requested quantity and intScanCount is the scanned quantity.
    ''' </summary>
    Public Sub New(ByVal strGoodsName As String, ByVal strTaskName As String, ByVal intRequestCount As Integer, ByVal intScanCount As Integer)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        lblGoodsName.Text = "商品名　" & strGoodsName
        lblTaskName.Text = "作業名　" & strTaskName

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        intCount1 = intRequestCount
        ' intCount1 is the requested quantity and intCount2 the scanned one; Load builds the
        ' option texts from both.
        intCount2 = intScanCount
    End Sub

    Private Sub dlgSelectCountWork_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' For example, with 10 requested and 12 scanned, option 1 says the scanned 12 becomes 10,
        ' and option 2 says the requested 10 becomes 12.
        rbSelectCountWork1.Text = "要求されている数量 " & intCount1.ToString & " に対し、取り込んだ数量 " & intCount2.ToString & " を " & intCount1.ToString & " に変更し処理する。"
        rbSelectCountWork2.Text = "要求されている数量 " & intCount1.ToString & " を " & intCount2.ToString & " に変更し処理する。"
        rbSelectCountWork3.Text = "処理をキャンセルする。"
        ' Because cancel is preselected, pressing OK without changing anything yields SelectIndex
        ' 2.
        rbSelectCountWork3.Checked = True
        EndFlag = False
    End Sub

    Private Sub dlgSelectCountWork_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If rbSelectCountWork1.Checked = False And rbSelectCountWork2.Checked = False And rbSelectCountWork3.Checked = False Then
            MessageBox.Show("適用する操作を選択してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If
        ' Closing from the title bar or with Alt+F4 arrives as UserClosing and is refused until OK
        ' has set EndFlag, so OK is the only way for the user to leave.
        If e.CloseReason = CloseReason.UserClosing And EndFlag = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        EndFlag = True
        If rbSelectCountWork1.Checked = True Then
            _SelectIndex = 0
        ElseIf rbSelectCountWork2.Checked = True Then
            _SelectIndex = 1
        Else
            ' 2 also covers the case where neither of the first two options is checked.
            _SelectIndex = 2
        End If
        ' DialogResult is OK for all three choices, including cancel, so callers must read
        ' SelectIndex to tell them apart.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Declared without As, so it returns an Object holding 0, 1 or 2; it stays 0 until OK is
    ''' pressed.
    ''' </summary>
    Public ReadOnly Property SelectIndex()
        Get
            Return _SelectIndex
        End Get
    End Property

End Class
