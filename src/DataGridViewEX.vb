''' <summary>
''' 印刷用のサブタイトルを持つDataGridView
''' </summary>
Public Class DataGridViewEX
    Inherits DataGridView

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so reading SubTitle on a grid that was never
    ''' given one yields "".
    ''' </summary>
    Private _SubTitle As String = ""

    ''' <summary>
    ''' 印刷時にタイトルの後ろへ括弧付きで表示する文字列
    ''' </summary>
    Public Property SubTitle() As String
        Get
            Return _SubTitle
        End Get
        Set(ByVal Value As String)
            _SubTitle = Value
        End Set
    End Property

    ''' <summary>
    ''' 指定した表示順の列を返す
    ''' </summary>
    ''' <param name="DisplayIndex">表示順</param>
    Public Function GetColumnFromDisplayIndex(ByVal DisplayIndex As Integer) As DataGridViewColumn
        ' Scans every column and returns the first whose DisplayIndex matches; returns Nothing
        ' when no column holds that position, for example an index past the last column.
        For Each col As DataGridViewColumn In Columns
            If col.DisplayIndex = DisplayIndex Then Return col
        Next
        Return Nothing
    End Function
End Class
