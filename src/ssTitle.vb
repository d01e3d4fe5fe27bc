''' <summary>
''' Form that disposes itself once it has closed; its Load handler does nothing.
''' </summary>
Public NotInheritable Class ssTitle

    Private Sub ssTitle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub ssTitle_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dispose()
    End Sub

End Class
