' Defines the ribbon of an Excel add-in built on the Office ribbon tools. On load it records the
' add-in version and a label for the running Excel version, and the link buttons append both to
' the pages they open. A search, started from Button5 or from a change in EditBox1, checks the
' query, the connection and the license state, then loads a search page into the web browser of
' the add-in's task pane. The license state lives in My.Settings. reloadAppSettings copies it into
' fields before and after the modal license form, Restore Defaults clears it, and closing the
' ribbon saves it.
Imports System
Imports System.Diagnostics.Process
Imports System.Runtime.InteropServices
Imports System.Net
Imports Microsoft.Office.Tools.Ribbon

Public Class Zaltetor
    Dim quo As String = Chr(34)
    ''' <summary>
    ''' These four fields mirror My.Settings and only reloadAppSettings refreshes them, so code that
    ''' reads them after the license form has closed must reload first.
    ''' </summary>
    Public organizationGuid As String = ""
    Public organizationName As String = ""
    Public notNow As Boolean = False
    Public licenseValidated As Boolean = False
    ''' <summary>
    ''' A single form instance is created with the ribbon and reused by every ShowDialog call, so
    ''' text placed in its controls, as Restore Defaults does, is still there the next time it
    ''' opens.
    ''' </summary>
    Dim licFrm As New LicenseForm
    Public searchUrl As String
    ''' <summary>
    ''' appver is the URL-encoded version for query strings, plainver is the readable version shown
    ''' in messages, and ver is the Excel label.
    ''' </summary>
    Public appver As String
    Public ver As String
    Public plainver As String

    Private Sub Zaltetor_Close(sender As Object, e As EventArgs) Handles Me.Close
        My.Settings.Save()
    End Sub

    Private Sub Ribbon1_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load
        plainver = Me.GetType.Assembly.GetName.Version.Major.ToString & "." & Me.GetType.Assembly.GetName.Version.Minor.ToString & "." & Me.GetType.Assembly.GetName.Version.Build.ToString & "." & Me.GetType.Assembly.GetName.Version.Revision
        appver = URLEncode(Me.GetType.Assembly.GetName.Version.Major.ToString & "." & Me.GetType.Assembly.GetName.Version.Minor.ToString & "." & Me.GetType.Assembly.GetName.Version.Build.ToString & "." & Me.GetType.Assembly.GetName.Version.Revision)
        'Determine Excel version being used
        Try
            Dim objApplication As Object
            ' CreateObject starts its own Excel instance only to read the version. It is quit,
            ' released and collected below, even when reading fails, so that it does not stay alive.
            objApplication = CreateObject("Excel.Application")


            ' Excel reports its version as text such as "16.0" in any locale, so 14.x maps to
            ' excel2010, 15.x to excel2013 and 16 or above to excel2016. Any failure while creating
            ' or reading the instance falls through to the plain "excel" value.
            Try
                If Val(objApplication.version) < 14 Then
                    ' Any version that Val reads below 14 gets this label, and that includes text
                    ' that does not start with a number, which Val reads as 0.
                    ver = "excel2007"
                ElseIf Val(objApplication.version) >= 14 And Val(objApplication.version) < 15 Then
                    ver = "excel2010"
                ElseIf Val(objApplication.version) >= 15 And Val(objApplication.version) < 16 Then
                    ver = "excel2013"
                ElseIf Val(objApplication.version) >= 16 Then
                    ver = "excel2016"
                End If
            Finally
                objApplication.Quit()
                Marshal.ReleaseComObject(objApplication)
                GC.Collect()
            End Try
        Catch ex As Exception
            ver = "excel"

        End Try



        ' Run last so that the license toggle already shows the saved state when the ribbon first
        ' appears.
        reloadAppSettings()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RibbonControlEventArgs) Handles Button1.Click
        ' Opens the page through the shell in the default browser. The query ends with the encoded
        ' add-in version and the Excel label joined by a semicolon, for example
        ' 1%2E2%2E3%2E4;excel2016. Buttons 2 to 4 follow the same pattern.
        System.Diagnostics.Process.Start("https://app.zaltetor.example/uc/?kpromoter=zaltetor-excel-v" & Me.appver & ";" & ver)
    End Sub

    Private Sub Button2_Click(sender As Object, e As RibbonControlEventArgs) Handles Button2.Click
        System.Diagnostics.Process.Start("https://app.zaltetor.example/web/data-search.v?kpromoter=zaltetor-excel-v" & Me.appver & ";" & ver)
    End Sub

    Private Sub Button3_Click(sender As Object, e As RibbonControlEventArgs) Handles Button3.Click
        System.Diagnostics.Process.Start("https://app.zaltetor.example/web/myknovel.v?kpromoter=zaltetor-excel-v" & Me.appver & ";" & ver)
    End Sub

    Private Sub Button4_Click(sender As Object, e As RibbonControlEventArgs) Handles Button4.Click
        System.Diagnostics.Process.Start("https://app.zaltetor.example/web?kpromoter=zaltetor-excel-v" & Me.appver & ";" & ver)
    End Sub


    Private Sub ToggleButton1_Click(sender As Object, e As RibbonControlEventArgs) Handles ToggleButton1.Click
        ' The sender must be a RibbonToggleButton, because the task pane's visibility simply
        ' follows its checked state.
        Globals.ThisAddIn.TaskPane.Visible = (TryCast(sender, Microsoft.Office.Tools.Ribbon.RibbonToggleButton)).Checked
    End Sub

    Private Sub Button5_Click(sender As Object, e As RibbonControlEventArgs) Handles Button5.Click
        ' DoEvents lets the ribbon repaint the checked state before the slow steps below run.
        Button5.Checked = True
        Application.DoEvents()

        If EditBox1.Text = "" Then
            MessageBox.Show("Please enter a search query before clicking 'GO'!", "Oops!", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' Reloaded before the connection check so that the license test below sees the saved
        ' values.
        reloadAppSettings()

        If CheckForInternetConnection() = False Then
            MessageBox.Show("Search requires a working internet connection. It appears you are not connected to the internet. Please connect to the internet and try your search again.", "No Internet Connection!", MessageBoxButtons.OK)
            Exit Sub
        End If


        ' The form opens only when the user has neither validated a license nor chosen to skip it.
        ' Closing it without doing either leaves both flags False, and then neither navigation
        ' below happens.
        If licenseValidated = False And notNow = False Then
            licFrm.ShowDialog()
        End If
        ' Reloaded again because the license form may have changed the saved settings while it was
        ' open.
        reloadAppSettings()

        If licenseValidated = True Then
            ' The organization GUID goes into both org_guid and api_ctrl_key without encoding. The
            ' organization name and the query are encoded, so a query of "steel beam" is sent as
            ' q=steel%20beam.
            searchUrl = "https://app.zaltetor.example/web/integration/widget/search-iframe.html?css=//app.zaltetor.example/web/integration/widget/css/search_simple.css&org_guid=" + organizationGuid + "&org_name=" + URLEncode(organizationName) + "&api_ctrl_key=" + organizationGuid + "&rows=10&my_subscription=true&" + "q=" + URLEncode(EditBox1.Text) + "&widget=excel"
            Globals.ThisAddIn.myUserControl1.UserControlWebBrowser1.Navigate(searchUrl)
            If Globals.ThisAddIn.TaskPane.Visible = False Then Globals.ThisAddIn.TaskPane.Visible = True
        End If

        If notNow = True Then
            ' Identical to the licensed request except that my_subscription is false.
            searchUrl = "https://app.zaltetor.example/web/integration/widget/search-iframe.html?css=//app.zaltetor.example/web/integration/widget/css/search_simple.css&org_guid=" + organizationGuid + "&org_name=" + URLEncode(organizationName) + "&api_ctrl_key=" + organizationGuid + "&rows=10&my_subscription=false&" + "q=" + URLEncode(EditBox1.Text) + "&widget=excel"
            Globals.ThisAddIn.myUserControl1.UserControlWebBrowser1.Navigate(searchUrl)
            If Globals.ThisAddIn.TaskPane.Visible = False Then Globals.ThisAddIn.TaskPane.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Copies the stored settings into fields. It only ever checks ToggleButton2 and never unchecks
    ''' it, so callers that need it cleared do that themselves.
    ''' </summary>
    Sub reloadAppSettings()

        organizationGuid = My.Settings.organizationGuid
        organizationName = My.Settings.organizationName
        notNow = My.Settings.notNow
        licenseValidated = My.Settings.licenseValidated
        If licenseValidated = True Then ToggleButton2.Checked = True
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Any exception while opening the stream counts as offline, including name resolution
    ''' failures, timeouts and HTTP error statuses. The call is synchronous, so the ribbon waits for
    ''' it.
    ''' </summary>
    Public Shared Function CheckForInternetConnection() As Boolean
        Try
            Using client = New WebClient()
                ' The Using blocks dispose the stream and the client even though Return leaves
                ' from inside them.
                Using stream = client.OpenRead("https://app.zaltetor.example/web/")
                    Return True
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The ribbon flips the toggle before this handler runs, and the handler then forces it to
    ''' match the license state. A validated user cannot uncheck it, and an unvalidated user gets
    ''' the form and sees the toggle checked only if validation succeeded.
    ''' </summary>
    Private Sub ToggleButton2_Click(sender As Object, e As RibbonControlEventArgs) Handles ToggleButton2.Click
        If licenseValidated = True Then
            ToggleButton2.Checked = True
            Application.DoEvents()
        Else
            licFrm.ShowDialog()
            reloadAppSettings()

            If licenseValidated = True Then
                ToggleButton2.Checked = True
                Application.DoEvents()
            Else
                ToggleButton2.Checked = False
                Application.DoEvents()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Letters and digits pass through unchanged and every other character becomes "%" plus the two
    ''' hex digits of each of its UTF-8 bytes. For example, "a b" gives "a%20b", or "a+b" with the
    ''' flag set. An empty input never enters the loop and returns Nothing.
    ''' </summary>
    Function URLEncode(ByVal StringToEncode As String, Optional ByVal UsePlusRatherThanHexForSpace As Boolean = False) As String
        ' TempAns starts as Nothing, and VB concatenation treats Nothing as an empty string.
        Dim TempAns As String
        Dim CurChr As Integer
        CurChr = 1
        ' CurChr is a 1-based position for Mid, and the loop stops once it has passed the last
        ' character.
        Do Until CurChr - 1 = Len(StringToEncode)

            Select Case AscW(Mid(StringToEncode, CurChr, 1))
                Case 48 To 57, 65 To 90, 97 To 122
                    TempAns = TempAns & Mid(StringToEncode, CurChr, 1)
                Case 34
                    ' Hex(34) is "22", so a quote becomes "%22", the same result the UTF-8 branch
                    ' would give.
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
                    ' For example, "é" encodes to the UTF-8 bytes C3 A9 and gives "%C3%A9". A lone
                    ' surrogate is encoded as the UTF-8 replacement character, EF BF BD.
                    For Each b As Byte In System.Text.Encoding.UTF8.GetBytes(Mid(StringToEncode, CurChr, length))
                        TempAns = TempAns & "%" & b.ToString("X2")
                    Next
                    ' After a surrogate pair this skips the low surrogate, and the increment below
                    ' then moves to the next character.
                    CurChr = CurChr + length - 1
            End Select
            CurChr = CurChr + 1
        Loop
        URLEncode = TempAns
    End Function

    Private Sub Button6_Click(sender As Object, e As RibbonControlEventArgs) Handles Button6.Click
        ' Cancel leaves everything unchanged, and only OK clears the saved license data.
        If MessageBox.Show("Zaltetor® Excel Addin v" & plainver & vbNewLine & vbCrLf & "This will delete your saved Authentication Code. In order for your search results to include only content in your Subscription, you will need to obtain a new Authentication Code. Please contact support@zaltetor.example before using Restore Defaults.", "ARE YOU SURE?", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
            My.Settings.organizationGuid = ""
            My.Settings.organizationName = ""
            My.Settings.licenseValidated = False
            My.Settings.notNow = False
            ToggleButton2.Checked = False
            ' The settings are saved before the reload below so that the fields pick up the
            ' cleared values.
            My.Settings.Save()
            ' These texts stay on the shared form instance, so they are what the user sees the
            ' next time the license form opens.
            licFrm.ToolStripStatusLabel1.Text = "Click Get My Authentication Code to visit the Zaltetor® site and obtain your code."
            licFrm.TextBox1.Text = "Paste your Authentication Code here."
            Application.DoEvents()
            reloadAppSettings()
        End If

    End Sub

    Private Sub EditBox1_TextChanged(sender As Object, e As RibbonControlEventArgs) Handles EditBox1.TextChanged
        ' Runs the same sequence as Button5, so any change to this box starts a search. Clearing
        ' the box shows the empty-query message instead.
        Button5.Checked = True
        Application.DoEvents()

        If EditBox1.Text = "" Then
            MessageBox.Show("Please enter a search query before clicking 'GO'!", "Oops!", MessageBoxButtons.OK)
            Exit Sub
        End If

        reloadAppSettings()

        If CheckForInternetConnection() = False Then
            MessageBox.Show("Search requires a working internet connection. It appears you are not connected to the internet. Please connect to the internet and try your search again.", "No Internet Connection!", MessageBoxButtons.OK)
            Exit Sub
        End If


        If licenseValidated = False And notNow = False Then
            licFrm.ShowDialog()
        End If
        reloadAppSettings()

        If licenseValidated = True Then
            ' Built the same way as the licensed request in Button5_Click.
            searchUrl = "https://app.zaltetor.example/web/integration/widget/search-iframe.html?css=//app.zaltetor.example/web/integration/widget/css/search_simple.css&org_guid=" + organizationGuid + "&org_name=" + URLEncode(organizationName) + "&api_ctrl_key=" + organizationGuid + "&rows=10&my_subscription=true&" + "q=" + URLEncode(EditBox1.Text) + "&widget=excel"
            Globals.ThisAddIn.myUserControl1.UserControlWebBrowser1.Navigate(searchUrl)
            If Globals.ThisAddIn.TaskPane.Visible = False Then Globals.ThisAddIn.TaskPane.Visible = True
        End If

        If notNow = True Then
            searchUrl = "https://app.zaltetor.example/web/integration/widget/search-iframe.html?css=//app.zaltetor.example/web/integration/widget/css/search_simple.css&org_guid=" + organizationGuid + "&org_name=" + URLEncode(organizationName) + "&api_ctrl_key=" + organizationGuid + "&rows=10&my_subscription=false&" + "q=" + URLEncode(EditBox1.Text) + "&widget=excel"
            Globals.ThisAddIn.myUserControl1.UserControlWebBrowser1.Navigate(searchUrl)
            If Globals.ThisAddIn.TaskPane.Visible = False Then Globals.ThisAddIn.TaskPane.Visible = True
        End If
    End Sub
End Class
