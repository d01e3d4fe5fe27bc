''' <summary>
''' Full-screen print preview window for pdDocument. Load fills the screen's working area, attaches
''' the document and resets the shared CurrentPage and MaximumPage counters. The page spinner writes
''' CurrentPage and redraws, re-reading MaximumPage as its upper limit. The preview control's Tag
''' holds a Boolean that makes clicks alternate between zooming in and out, and WndProc blocks
''' moving the window.
''' </summary>
Public Class dlgPreview

    Private Const WM_SYSCOMMAND As Integer = &H112
    Private Const SC_MOVE As Integer = &HF010
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Windows uses the low four bits of WParam internally, so it is masked before comparing
        ' with SC_MOVE; returning without calling the base handler drops the move.
        If m.Msg = WM_SYSCOMMAND AndAlso _
                (m.WParam.ToInt32 And &HFFF0) = SC_MOVE Then
            m.Result = IntPtr.Zero
            Return
        End If
        MyBase.WndProc(m)
    End Sub
#Region "プレビューフォーム"
#Region "ロード完了時"
    Private Sub dlgPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' フォームを最大化
        Me.Top = 0 '0ピクセルの位置（一番上）
        Me.Left = 0 '0ピクセルの位置（一番左）

        '残りすべてのピクセルを取得する
        Me.Height = _
            Screen.GetWorkingArea(Me).Height
        Me.Width = _
            Screen.GetWorkingArea(Me).Width

        ' ドキュメントを指定
        ppcPreview.Document = pdDocument

        ' [自動ズーム]を指定
        ppcPreview.AutoZoom = True
        ' True means the next click zooms in; printer setup resets it along with auto zoom.
        ppcPreview.Tag = True

        ' 印刷開始状況を初期化
        CurrentPage = 1         ' 現在表示中のページを1ページに
        MaximumPage = 1         ' 最大ページ数を1ページに

        ' ページ数表示周りの設定
        udPage.Value = CurrentPage
        udPage.Minimum = 1
        ' Later changes to MaximumPage reach the spinner only when it gets focus or changes value,
        ' since those handlers copy it into Maximum.
        udPage.Maximum = MaximumPage

        ' プレビューを再描画
        ppcPreview.InvalidatePreview()
    End Sub
#End Region

#Region "サイズ変更時"
    Private Sub dlgPreview_Resize(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) Handles MyBase.Resize

        ' コントロールのサイズを入れ替え
        ppcPreview.Width = Me.ClientSize.Width
        ' Subtracts Panel1's height so the preview takes the rest of the client area.
        ppcPreview.Height = Me.ClientSize.Height - Panel1.Height

    End Sub
#End Region

#Region "フォーム終了時"
    Private Sub dlgPreview_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' フォームを破棄
        Me.Dispose()
    End Sub
#End Region

#Region "ページカウンタにフォーカスが来た時"
    Private Sub udPage_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udPage.Enter
        ' 文字列が全選択されるようにする
        udPage.Maximum = MaximumPage
        udPage.Select(0, udPage.Value.ToString.Length)
    End Sub
#End Region

#Region "ページカウンタ操作時"
    Private Sub udPage_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udPage.ValueChanged
        ' 表示するページ数の指定
        CurrentPage = Convert.ToInt32(udPage.Value)

        ' プレビューを再描画
        ppcPreview.InvalidatePreview()

        ' 最大ページ数を入れ替える
        udPage.Maximum = MaximumPage
    End Sub
#End Region

#Region "プリンタ設定をするボタン"
    Private Sub btnSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetup.Click
        ' 印刷設定を行う
        If Not PrintSetupDialogShow() Then Return

        ' プレビュー表示を再設定
        ppcPreview.AutoZoom = True
        ppcPreview.Tag = True
        ppcPreview.InvalidatePreview()
    End Sub
#End Region

#Region "印刷を実行するボタン"
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' 印刷を行う
        Print()
    End Sub
#End Region

#Region "フォームを閉じるボタン"
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' プレビューを閉じる
        Me.Close()
    End Sub
#End Region

#Region "プレビューをクリックした時"
    Private Sub ppcPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ppcPreview.Click
        ' ズームと自動ズームを切り分ける
        If CBool(ppcPreview.Tag) Then
            ' Setting Zoom turns AutoZoom off, so clicks go from, say, an auto-fitted 0.4 to 0.8,
            ' then back to 0.4, until setup restores auto zoom.
            ppcPreview.Zoom *= 2
        Else
            ppcPreview.Zoom /= 2
        End If
        ppcPreview.Tag = Not ppcPreview.Tag
    End Sub
#End Region
#End Region
End Class
