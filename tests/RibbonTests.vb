''' <summary>
''' Drives the ribbon's controls on the shared host and checks what they produce: URLs handed to
''' Process.Start, the pane and its docked panel, and the saved settings. Tests that touch settings
''' compare against the persisted store, using Save and Reload on MySettings.Default.
''' </summary>
Public Class RibbonTests
    <Fact>
    Public Sub LaunchButtonsOpenTheSiteWithThePromoter()
        ' The add-in version with each dot escaped as %2E; the last launch carries no promoter.
        Dim promoter = "kpromoter=zaltetor-excel-v1%2E0%2E0%2E0;excel"
        Dim launches = {
            (Ribbon.Button4, "https://app.zaltetor.com/web?" & promoter),
            (Ribbon.Button2, "https://app.zaltetor.com/web/data-search.v?" & promoter),
            (Ribbon.Button3, "https://app.zaltetor.com/web/myknovel.v?" & promoter),
            (Ribbon.Button1, "https://app.zaltetor.com/uc/?" & promoter),
            (Ribbon.Button8, "https://app.zaltetor.com/ie/#welcome")}
        For Each launch In launches
            ' Passing the URL as the message names the launch that failed.
            Assert.True(Opens(launch.Item2, AddressOf launch.Item1.PerformClick), launch.Item2)
        Next
    End Sub

    <Fact>
    Public Sub PaneToggleShowsAndHidesThePane()
        OnUi(Sub()
                 Ribbon.ToggleButton1.PerformClick()
                 Assert.True(Globals.ThisAddIn.TaskPane.Visible)
                 ' The parent is the host's docked panel, which follows the pane through
                 ' VisibleChanged.
                 Assert.True(Globals.ThisAddIn.myUserControl1.Parent.Visible)
                 Ribbon.ToggleButton1.PerformClick()
                 Assert.False(Globals.ThisAddIn.TaskPane.Visible)
                 Assert.False(Globals.ThisAddIn.myUserControl1.Parent.Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub RestoreDefaultsClearsAndSavesOnlyOnOk()
        Saved("guid", "Acme", False, True)
        ' Acme is persisted first, so the later Reload shows that OK wrote the cleared values.
        MySettings.Default.Save()
        Assert.Equal({"ARE YOU SURE?"}, Run(AddressOf Ribbon.Button6.PerformClick, Press("Cancel")))
        Assert.Equal("Acme", MySettings.Default.organizationName)
        Assert.True(Ribbon.ToggleButton2.Checked)

        Assert.Equal({"ARE YOU SURE?"}, Run(AddressOf Ribbon.Button6.PerformClick, Press("OK")))
        ' Reload drops the in-memory values, so the asserts see only what was saved.
        MySettings.Default.Reload()
        Assert.Equal("", MySettings.Default.organizationGuid)
        Assert.Equal("", MySettings.Default.organizationName)
        Assert.False(MySettings.Default.licenseValidated)
        Assert.False(Ribbon.ToggleButton2.Checked)
    End Sub

    <Fact>
    Public Sub RibbonCloseSavesTheSettings()
        Saved("", "", False, False)
        MySettings.Default.Save()
        ' This change is in memory only; unless Close saves it, Reload brings back the empty name.
        MySettings.Default.organizationName = "Acme"
        OnUi(AddressOf Ribbon.RaiseClose)
        MySettings.Default.Reload()
        Assert.Equal("Acme", MySettings.Default.organizationName)
    End Sub

    <Fact>
    Public Sub GoWithAnEmptyQuerySaysOopsAndOpensNoDialog()
        Saved("", "", False, False)
        ' An empty query must be rejected with only Oops!, before any licence dialog.
        OnUi(Sub() Ribbon.EditBox1.Text = "")
        Assert.Equal({"Oops!"}, Run(AddressOf Ribbon.Button5.PerformClick, Press("OK")))
    End Sub
End Class
