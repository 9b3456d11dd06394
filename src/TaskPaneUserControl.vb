''' <summary>
''' Hosts a web browser control and intercepts its requests to open new windows. Links from the
''' focused element that use http, https or mailto go to the system's default handler instead.
''' </summary>
Public Class TaskPaneUserControl
    Dim newWin As Boolean = False
    Private Sub UserControlWebBrowser1_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs)

    End Sub

    Private Sub UserControlWebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles UserControlWebBrowser1.DocumentCompleted

    End Sub

    Private Sub UserControlWebBrowser1_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles UserControlWebBrowser1.Navigating
    End Sub

    Private Sub UserControlWebBrowser1_NewWindow(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles UserControlWebBrowser1.NewWindow
        ' The link is read from the document's active element, so this depends on the clicked
        ' anchor holding focus when the new-window request fires.
        Dim linkElement As HtmlElement = UserControlWebBrowser1.Document.ActiveElement
        Dim linkHref As String = linkElement.GetAttribute("href")
        Dim linkUri As Uri = Nothing
        If Uri.TryCreate(linkHref, UriKind.Absolute, linkUri) AndAlso (linkUri.Scheme = Uri.UriSchemeHttp OrElse linkUri.Scheme = Uri.UriSchemeHttps OrElse linkUri.Scheme = Uri.UriSchemeMailto) Then
            System.Diagnostics.Process.Start(linkHref)
        End If
        ' Cancelled on every path, so the control never opens its own window, even for relative or
        ' rejected links.
        e.Cancel = True
    End Sub
End Class
