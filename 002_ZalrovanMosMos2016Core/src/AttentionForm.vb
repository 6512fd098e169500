''' <summary>
''' On each load, clears the browser with a blank page, then shows the attention file from
''' FileUtility and scrolls it to the top.
''' </summary>
Public Class AttentionForm

    Private Sub AttentionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' 空白ページをナビゲートしてからファイルをロード
        AttentionWebBrowser.Navigate("about:blank")
        Dim fullPath As String = FileUtility.GetAttensionFileInfo().FullName
        AttentionWebBrowser.Navigate(fullPath)
        AttentionWebBrowser.Refresh()

        ' MEMO:スクロールバーのチラつきの改善
        ' ⇒スクロールバーのチラつきの原因は、Navigate時にWebBrowserコントロールが、
        '   前回スクロールした位置をキープしていた為と判断。
        '   Navigate後にスクロール位置を一番上にする事でチラつきは解消した。
        If AttentionWebBrowser.Document IsNot Nothing Then
            AttentionWebBrowser.Document.Window.ScrollTo(New Point(0, 0))
        End If

    End Sub

End Class
