Public Class ThisAddIn

    Friend myUserControl1 As TaskPaneUserControl
    Friend TaskPane As Microsoft.Office.Tools.CustomTaskPane

    ''' <summary>
    ''' Creates the search results pane, hidden until the ribbon shows it.
    ''' </summary>
    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        myUserControl1 = New TaskPaneUserControl
        TaskPane = Me.CustomTaskPanes.Add(myUserControl1, "Zaltetor® Search Results")
    End Sub

End Class
