''' <summary>
''' Both menu items run the script window.print in the WebView2 control's page, so preview and print
''' behave identically.
''' </summary>
Public Class frmWeb

    Private Sub tsmPrintPreview_Click(sender As Object, e As EventArgs) Handles tsmPrintPreview.Click
        ' CoreWebView2 must already be initialized here, and the returned task is not awaited.
        WebView21.CoreWebView2.ExecuteScriptAsync("window.print();")
    End Sub

    Private Sub tsmPrint_Click(sender As Object, e As EventArgs) Handles tsmPrint.Click
        WebView21.CoreWebView2.ExecuteScriptAsync("window.print();")
    End Sub
End Class
