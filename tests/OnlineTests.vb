''' <summary>The jobs that reach the content service (its stand-in, which content-service.sh starts).</summary>
Public Class OnlineTests
    ''' <summary>
    ''' Caption of the licence dialog; Run records it each time that dialog comes on top, so it
    ''' appears once per opening in the expected lists.
    ''' </summary>
    Const Licence = "Zaltetor® Subscription Acquisition"

    <Fact>
    Public Sub FirstSearchAsksForTheLicenceThenNotNowSearchesAsGuest()
        ' The add-in is loaded once and its settings are shared by all tests, so each test first
        ' resets the saved organisation, not-now and validation flags.
        Saved("", "", False, False)
        ' Setting Text directly raises no TextChanged, so nothing runs until GO is clicked.
        OnUi(Sub() Ribbon.EditBox1.Text = "steel beam")
        Try
            ' Only one answer is queued; any further window would still be recorded before being
            ' closed, so a single caption shows that no other dialog appeared.
            Assert.Equal({Licence}, Run(AddressOf Ribbon.Button5.PerformClick, Press("Not Now")))
            Assert.True(MySettings.Default.notNow)
            Assert.False(MySettings.Default.licenseValidated)
            ' This matches the NAME that the content service returns for
            ' login/authenticate_silent.
            Assert.Equal("Zaltetor Guest Usage", MySettings.Default.organizationName)
            Assert.True(Globals.ThisAddIn.TaskPane.Visible)
            ' searchUrl is private, so Field reads it by reflection.
            Dim url As String = Field(Ribbon, "searchUrl")
            ' Values are URL-escaped: "Zaltetor Guest Usage" appears as Zaltetor%20Guest%20Usage.
            Assert.Contains("org_guid=00000000-0000-0000-0000-000000000000&org_name=Zaltetor%20Guest%20Usage&", url)
            Assert.Contains("&my_subscription=false&q=steel%20beam&", url)

            ' The box committed with another query searches again, with no dialog now.
            Assert.Empty(Run(Sub() Ribbon.EditBox1.CommitText("alloy 6061")))
            ' CommitText compares "alloy 6061" with the last text, "steel beam"; they differ, so
            ' TextChanged runs and a new URL is built.
            Assert.Contains("&my_subscription=false&q=alloy%206061&", Field(Ribbon, "searchUrl"))
        Finally
            ' The pane is shared across tests and StartTests expects it hidden, so it is hidden
            ' again here.
            OnUi(Sub() Globals.ThisAddIn.TaskPane.Visible = False)
        End Try
    End Sub

    <Fact>
    Public Sub SearchWithoutTheServiceSaysNoInternetConnection()
        Saved("", "", False, False)
        OnUi(Sub() Ribbon.EditBox1.Text = "steel")
        ' The default proxy is process-wide, so it is kept here and restored afterwards.
        Dim proxy = Net.WebRequest.DefaultWebProxy
        ' Requests now go through a local proxy address, so the search cannot reach the service.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://localhost:9")
        Try
            Assert.Equal({"No Internet Connection!"}, Run(AddressOf Ribbon.Button5.PerformClick, Press("OK")))
        Finally
            Net.WebRequest.DefaultWebProxy = proxy
        End Try
        ' A failed search must leave the pane hidden.
        Assert.False(Globals.ThisAddIn.TaskPane.Visible)
    End Sub

    <Fact>
    Public Sub LicenceDialogChecksTheCodeAndTheServiceRefusesIt()
        Saved("", "", False, False)
        Dim status As String = Nothing
        ' typed(code) builds an answer that writes code into the dialog's box and then presses
        ' Apply.
        Dim typed = Function(code As String) Function(form As Form)
                                                 DirectCast(form, LicenseForm).TextBox1.Text = code
                                                 Return "Apply My Authentication Code"
                                             End Function
        ' Answers are used in window order: each Apply is followed by an OK for the message it
        ' raises, after which the licence dialog opens again.
        Dim seen = Run(AddressOf Ribbon.ToggleButton2.PerformClick,
                       Press("Apply My Authentication Code"), Press("OK"),
                       typed(""), Press("OK"),
                       typed("A1B2-C3D4"), Press("OK"),
                       Function(form)
                           status = DirectCast(form, LicenseForm).ToolStripStatusLabel1.Text
                           Return "Not Now"
                       End Function)
        ' Applying with no code typed, or with an empty one, gives Oops!; a typed code reaches
        ' session/get-license-key, which the service always answers with an error.
        Assert.Equal({Licence, "Oops!", Licence, "Oops!", Licence, "Authentication Code expired, please try again...", Licence}, seen)
        ' The status label is read when the dialog reopens after the refusal, before Not Now
        ' closes it.
        Assert.Equal("Invalid Authentication Code, please try again...", status)
    End Sub

    <Fact>
    Public Sub GetMyAuthenticationCodeOpensTheCodePage()
        Saved("", "", False, False)
        ' Opens is true only if the step hands this exact URL to Process.Start.
        Assert.True(Opens("https://app.contentservice.example/web/license.v",
                          Sub() Run(AddressOf Ribbon.ToggleButton2.PerformClick, Press("Get My Authentication Code"), Press("Not Now"))))
    End Sub

    <Fact>
    Public Sub AfterRestoreDefaultsApplyWithoutACodeSaysOops()
        Saved("", "", True, False)
        ' Restore Defaults answered with OK runs first, so the dialog then opens with cleared
        ' settings.
        Run(AddressOf Ribbon.Button6.PerformClick, Press("OK"))
        Assert.Equal({Licence, "Oops!", Licence},
                     Run(AddressOf Ribbon.ToggleButton2.PerformClick, Press("Apply My Authentication Code"), Press("OK"), Press("Not Now")))
    End Sub

    <Fact>
    Public Sub MySubscriptionOpensTheDialogAndStaysUncheckedAfterNotNow()
        Saved("", "", False, False)
        Assert.Equal({Licence}, Run(AddressOf Ribbon.ToggleButton2.PerformClick, Press("Not Now")))
        ' PerformClick flips Checked before the handlers run, so this checks the state the
        ' handlers leave behind.
        Assert.False(Ribbon.ToggleButton2.Checked)
        Assert.True(MySettings.Default.notNow)
    End Sub
End Class
