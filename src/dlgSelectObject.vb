''' <summary>
''' テーブルの内容を表示するダイアログ。Headerを指定した場合は行を一つ選択させ、SelectRowで返す。
''' </summary>
Public Class dlgSelectObject
    ''' <summary>
    ''' Bound to dgvView in Load rather than in the constructors, so the grid's columns exist only
    ''' after the form has loaded.
    ''' </summary>
    Private Table As DataTable
    ''' <summary>
    ''' True only with the selecting constructor; it decides whether OK requires a current row.
    ''' </summary>
    Private SelectFlag As Boolean
    Private _SelectRow As DataRow

    ''' <summary>
    ''' テーブルを表示のみ行う（取り込みエラー一覧など）
    ''' </summary>
    Public Sub New(ByVal Table As DataTable)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        Me.Table = Table
        SelectFlag = False
        lblHeader.Text = ""
        btnOK.Text = "閉じる"
    End Sub

    ''' <summary>
    ''' テーブルの中から一行を選択させる
    ''' </summary>
    ''' <param name="Header">ダイアログ上部に表示するメッセージ</param>
    ''' <param name="strKind">選択する対象の種類（商品、トランザクションなど）</param>
    Public Sub New(ByVal Table As DataTable, ByVal Header As String, ByVal strKind As String)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        Me.Table = Table
        SelectFlag = True
        lblHeader.Text = Header & vbCrLf & "処理する" & strKind & "を選択し、OKボタンを押してください。"
        ' Removes the title-bar buttons so that btnOK is the visible way to leave the selection
        ' dialog.
        Me.ControlBox = False
    End Sub

    Private Sub dlgSelectObject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dgvView.DataSource = Table
        For Each dgvc As DataGridViewColumn In dgvView.Columns
            SetdgvViewColumn(dgvc)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If SelectFlag Then
            If dgvView.CurrentRow Is Nothing Then
                MessageBox.Show("行を選択してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            ' DataBoundItem is the DataRowView the grid was bound through, so Row is a DataRow of
            ' the table passed in. In display-only mode _SelectRow stays Nothing.
            _SelectRow = CType(dgvView.CurrentRow.DataBoundItem, DataRowView).Row
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' 選択された行（渡したテーブルの行）
    ''' </summary>
    Public ReadOnly Property SelectRow() As DataRow
        Get
            Return _SelectRow
        End Get
    End Property

End Class
