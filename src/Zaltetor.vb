''' <summary>
''' Ribbon code for an Excel add-in that opens service web pages and runs searches in a task pane
''' browser. On load it builds version strings from the assembly, finds the Excel release by
''' starting a separate Excel instance, and copies the saved settings into fields. A search, started
''' by the GO button or by editing the query box, checks connectivity and may show the license
''' dialog before building a search URL. reloadAppSettings is the only code that fills the
''' organization and license fields, so it is called again after anything that may change
''' My.Settings, such as the dialog or Restore Defaults.
''' </summary>
Public Class Zaltetor

    ''' <summary>
    ''' Writes the in-memory My.Settings values, such as those cleared by Restore Defaults, to disk
    ''' when the ribbon closes.
    ''' </summary>
    Private Sub Zaltetor_Close(sender As Object, e As EventArgs) Handles Me.Close

        My.Settings.Save()

    End Sub

    Dim searchUrl As String

    Public quo As String = Chr(34)

    Dim organizationGuid As String = ""
    Dim organizationName As String = ""
    Dim notNow As Boolean = False
    Dim licenseValidated As Boolean = False
    ''' <summary>
    ''' One dialog instance is reused by every ShowDialog call, so text set on it, as Restore
    ''' Defaults does, carries over to its next showing.
    ''' </summary>
    Dim licFrm As New LicenseForm

    Public ver As String
    Public plainver As String
    Dim appver As String

    Private Sub Ribbon1_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load

        ' Three-part version shown to the user in the Restore Defaults prompt, e.g. "2.3.4".
        plainver = Me.GetType.Assembly.GetName.Version.Major.ToString & "." & Me.GetType.Assembly.GetName.Version.Minor.ToString & "." & Me.GetType.Assembly.GetName.Version.Build.ToString

        appver = URLEncode(Me.GetType.Assembly.GetName.Version.Major.ToString & "." & Me.GetType.Assembly.GetName.Version.Minor.ToString & "." & Me.GetType.Assembly.GetName.Version.Build.ToString & "." & Me.GetType.Assembly.GetName.Version.Revision)

        Try

            ' A separate Excel instance is created only to read its version number, such as "14.0"
            ' in any locale; 14 maps to "excel2010", 15 to "excel2013", and 16 or above to
            ' "excel2016".
            Dim objApplication As Object = CreateObject("Excel.Application")
            Try
                ' Val reads the leading number of the version text, so "12.0" gives 12 and yields
                ' "excel2007".
                If (Val(objApplication.version) < 14) Then
                    ver = "excel2007"
                ElseIf (Val(objApplication.version) >= 14 And Val(objApplication.version) < 15) Then
                    ver = "excel2010"
                ElseIf (Val(objApplication.version) >= 15 And Val(objApplication.version) < 16) Then
                    ver = "excel2013"
                ElseIf (Val(objApplication.version) >= 16) Then
                    ver = "excel2016"
                End If

            Finally
                ' Even when reading the version fails, the instance is quit, released and collected
                ' so that the extra Excel process exits.
                objApplication.Quit()
                System.Runtime.InteropServices.Marshal.ReleaseComObject(objApplication)

                GC.Collect()
            End Try

        Catch ex As Exception
            ' Any failure, including Excel not being available through COM, leaves the generic tag
            ' "excel" so the button URLs still get a value.
            ver = "excel"
        End Try

        ' Loads the saved organization and license state so the license toggle reflects it as soon
        ' as the ribbon appears.
        reloadAppSettings()

    End Sub

    Private Sub Button1_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button1.Click
        ' The promoter tag joins the encoded version and Excel tag with ";", e.g.
        ' "zaltetor-excel-v2%2E3%2E4%2E5;excel2016".
        Process.Start("https://app.zaltetor.com/uc/?kpromoter=zaltetor-excel-v" & appver & ";" & ver)
    End Sub

    Private Sub Button2_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button2.Click
        Process.Start("https://app.zaltetor.com/web/data-search.v?kpromoter=zaltetor-excel-v" & appver & ";" & ver)
    End Sub

    Private Sub Button3_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button3.Click
        Process.Start("https://app.zaltetor.com/web/myknovel.v?kpromoter=zaltetor-excel-v" & appver & ";" & ver)
    End Sub

    Private Sub Button4_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button4.Click
        Process.Start("https://app.zaltetor.com/web?kpromoter=zaltetor-excel-v" & appver & ";" & ver)
    End Sub

    Private Sub Button8_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button8.Click
        Process.Start("https://app.zaltetor.com/ie/#welcome")
    End Sub

    Private Sub ToggleButton1_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ToggleButton1.Click
        ' The toggle's new checked state directly shows or hides the task pane.
        Globals.ThisAddIn.TaskPane.Visible = TryCast(sender, Microsoft.Office.Tools.Ribbon.RibbonToggleButton).Checked
    End Sub

    Private Sub Button5_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button5.Click

        ' Marks GO as pressed and lets pending UI messages run before the blocking connectivity
        ' check.
        Button5.Checked = True
        Application.DoEvents()

        If (EditBox1.Text = "") Then

            MessageBox.Show("Please enter a search query before clicking 'GO'!", "Oops!", MessageBoxButtons.OK)

            Exit Sub

        End If

        ' Refreshes the fields first so the license test below uses the current saved state.
        reloadAppSettings()

        If CheckForInternetConnection() = False Then

            MessageBox.Show("Search requires a working internet connection. It appears you are not connected to the internet. Please connect to the internet and try your search again.", "No Internet Connection!", MessageBoxButtons.OK)

            Exit Sub
        End If

        ' The dialog appears only when the user has neither validated a license nor chosen to skip
        ' it.
        If licenseValidated = False And notNow = False Then

            licFrm.ShowDialog()

        End If

        ' Reads the settings again so the checks below reflect anything saved while the dialog was
        ' open.
        reloadAppSettings()

        ' A validated license searches with my_subscription=true. The organization GUID is sent
        ' both as org_guid and api_ctrl_key, and the query is encoded, so "steel beam" becomes
        ' "steel%20beam".
        If licenseValidated = True Then

            searchUrl = "https://app.zaltetor.com/web/integration/widget/search-iframe.html?css=//app.zaltetor.com/web/integration/widget/css/search_simple.css&org_guid=" & organizationGuid & "&org_name=" & URLEncode(organizationName) & "&api_ctrl_key=" & organizationGuid & "&rows=10&my_subscription=true&q=" & URLEncode(EditBox1.Text) & "&widget=excel"

            Globals.ThisAddIn.myUserControl1.UserControlWebBrowser1.Navigate(searchUrl)
            If (Globals.ThisAddIn.TaskPane.Visible = False) Then
                Globals.ThisAddIn.TaskPane.Visible = True
            End If
        End If

        ' Choosing to skip licensing searches with my_subscription=false. If neither flag is set
        ' after the dialog, no search is made.
        If notNow = True Then

            searchUrl = "https://app.zaltetor.com/web/integration/widget/search-iframe.html?css=//app.zaltetor.com/web/integration/widget/css/search_simple.css&org_guid=" & organizationGuid & "&org_name=" & URLEncode(organizationName) & "&api_ctrl_key=" & organizationGuid & "&rows=10&my_subscription=false&q=" & URLEncode(EditBox1.Text) & "&widget=excel"

            Globals.ThisAddIn.myUserControl1.UserControlWebBrowser1.Navigate(searchUrl)
            If (Globals.ThisAddIn.TaskPane.Visible = False) Then
                Globals.ThisAddIn.TaskPane.Visible = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies four settings into the fields. It can check the license toggle but never unchecks it,
    ''' so callers that need it cleared set it themselves.
    ''' </summary>
    Public Sub reloadAppSettings()

        organizationGuid = My.Settings.organizationGuid
        organizationName = My.Settings.organizationName
        notNow = My.Settings.notNow
        licenseValidated = My.Settings.licenseValidated

        If licenseValidated = True Then
            ToggleButton2.Checked = True
        End If

        ' Lets the ribbon repaint the toggle change before the caller continues.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Reachability is judged by whether a read stream to the service's web root opens. Shared, so
    ''' it touches no instance state.
    ''' </summary>
    Public Shared Function CheckForInternetConnection() As Boolean

        Try
            Using client = New System.Net.WebClient()

                Using stream = client.OpenRead("https://app.zaltetor.com/web/")
                    Return True
                End Using

            End Using

        Catch
            ' Any exception, such as a DNS, TLS or HTTP error, counts as no connection.
            Return False
        End Try

    End Function

    Private Sub ToggleButton2_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ToggleButton2.Click


        ' A click flips the toggle, so a validated license forces it back to checked instead of
        ' letting it be cleared.
        If licenseValidated = True Then

            ToggleButton2.Checked = True
            Application.DoEvents()
            Exit Sub

        End If

        licFrm.ShowDialog()

        ' Picks up the result of the dialog, and the toggle ends checked only if validation is now
        ' saved.
        reloadAppSettings()

        If licenseValidated = True Then

            ToggleButton2.Checked = True
            Application.DoEvents()
            Exit Sub

        End If

        ToggleButton2.Checked = False
        Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Only ASCII letters and digits pass through; every other character becomes "%" plus the two
    ''' hex digits of each of its UTF-8 bytes. Example: "a b" gives "a%20b", or "a+b" when
    ''' UsePlusRatherThanHexForSpace is True, and "é" gives "%C3%A9".
    ''' </summary>
    Public Function URLEncode(ByVal StringToEncode As String, Optional ByVal UsePlusRatherThanHexForSpace As Boolean = False) As String
        ' TempAns starts as Nothing, so an empty input returns Nothing, which VB string comparison
        ' treats as equal to "".
        Dim TempAns As String
        Dim CurChr As Integer

        CurChr = 1
        ' CurChr is 1-based for Mid, and the loop stops once it has passed the last character.
        Do Until CurChr - 1 = Len(StringToEncode)
            Select Case AscW(Mid(StringToEncode, CurChr, 1))
                ' The ranges are the codes of '0'-'9', 'A'-'Z' and 'a'-'z'.
                Case 48 To 57, 65 To 90, 97 To 122
                    TempAns = TempAns & Mid(StringToEncode, CurChr, 1)
                ' A double quote becomes "%22".
                Case 34
                    TempAns = TempAns & "%" & Hex(34)
                Case 32
                    If UsePlusRatherThanHexForSpace = True Then
                        TempAns = TempAns & "+"
                    Else
                        TempAns = TempAns & "%" & Hex(32)
                    End If
                Case Else
                    ' A surrogate pair is one character.
                    Dim length As Integer = If(Char.IsSurrogatePair(StringToEncode, CurChr - 1), 2, 1)
                    ' Each UTF-8 byte is written as two uppercase hex digits, e.g. "." gives
                    ' "%2E".
                    For Each b As Byte In System.Text.Encoding.UTF8.GetBytes(Mid(StringToEncode, CurChr, length))
                        TempAns = TempAns & "%" & b.ToString("X2")
                    Next
                    ' Skips the low surrogate. With the increment below, a pair starting at
                    ' position 3 moves CurChr from 3 to 5.
                    CurChr = CurChr + length - 1
            End Select

            CurChr = CurChr + 1
        Loop

        URLEncode = (TempAns)
    End Function

    Private Sub Button6_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button6.Click

        Dim result As Integer = MessageBox.Show("Zaltetor® Excel Addin v" & plainver & vbCrLf & vbCrLf & "This will delete your saved Authentication Code. In order for your search results to include only content in your Subscription, you will need to obtain a new Authentication Code. Please visit:" & vbCrLf & vbCrLf & "https://service.bridenex.com/app/contact/supporthub/zaltetor/" & vbCrLf & vbCrLf & "before using Restore Defaults.", "ARE YOU SURE?", MessageBoxButtons.OKCancel)

        ' Only OK clears the saved authentication state. Cancel leaves everything as it was.
        If result = DialogResult.OK Then

            My.Settings.organizationGuid = ""
            My.Settings.organizationName = ""
            My.Settings.licenseValidated = False
            My.Settings.notNow = False

            ToggleButton2.Checked = False

            My.Settings.Save()

            ' Resets the prompts on the reused license dialog so its next showing starts from
            ' scratch.
            licFrm.ToolStripStatusLabel1.Text = "Click Get My Authentication Code to visit the Zaltetor® site and obtain your code."
            licFrm.TextBox1.Text = "Paste your Authenticaton Code here."

            Application.DoEvents()

            ' Copies the cleared settings back into the fields so later searches show the license
            ' dialog again.
            reloadAppSettings()

        End If

    End Sub

    ''' <summary>
    ''' Runs the same sequence as the GO button, so editing the query box starts a search without a
    ''' click.
    ''' </summary>
    Private Sub EditBox1_TextChanged(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles EditBox1.TextChanged

        Button5.Checked = True
        Application.DoEvents()

        If (EditBox1.Text = "") Then

            MessageBox.Show("Please enter a search query before clicking 'GO'!", "Oops!", MessageBoxButtons.OK)

            Exit Sub

        End If

        reloadAppSettings()

        If CheckForInternetConnection() = False Then

            MessageBox.Show("Search requires a working internet connection. It appears you are not connected to the internet. Please connect to the internet and try your search again.", "No Internet Connection!", MessageBoxButtons.OK)

            Exit Sub
        End If

        ' As with GO, the license dialog is offered only when neither flag is set.
        If licenseValidated = False And notNow = False Then

            licFrm.ShowDialog()

        End If

        reloadAppSettings()

        ' Same URL choice as the GO handler: validated gives my_subscription=true.
        If licenseValidated = True Then

            searchUrl = "https://app.zaltetor.com/web/integration/widget/search-iframe.html?css=//app.zaltetor.com/web/integration/widget/css/search_simple.css&org_guid=" & organizationGuid & "&org_name=" & URLEncode(organizationName) & "&api_ctrl_key=" & organizationGuid & "&rows=10&my_subscription=true&q=" & URLEncode(EditBox1.Text) & "&widget=excel"

            Globals.ThisAddIn.myUserControl1.UserControlWebBrowser1.Navigate(searchUrl)
            If (Globals.ThisAddIn.TaskPane.Visible = False) Then
                Globals.ThisAddIn.TaskPane.Visible = True
            End If
        End If

        ' Skipping licensing gives my_subscription=false, and the pane is shown if hidden.
        If notNow = True Then

            searchUrl = "https://app.zaltetor.com/web/integration/widget/search-iframe.html?css=//app.zaltetor.com/web/integration/widget/css/search_simple.css&org_guid=" & organizationGuid & "&org_name=" & URLEncode(organizationName) & "&api_ctrl_key=" & organizationGuid & "&rows=10&my_subscription=false&q=" & URLEncode(EditBox1.Text) & "&widget=excel"

            Globals.ThisAddIn.myUserControl1.UserControlWebBrowser1.Navigate(searchUrl)
            If (Globals.ThisAddIn.TaskPane.Visible = False) Then
                Globals.ThisAddIn.TaskPane.Visible = True
            End If
        End If

    End Sub


End Class
