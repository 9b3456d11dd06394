Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions

Public Class LicenseForm
    Private licToken As String = ""
    Private orgGuid As String = ""
    Private orgName As String = ""


    ''' <summary>
    ''' Opens the code page in the default browser. The user copies the code from there into
    ''' TextBox1 by hand.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' This only checks that the service site can be reached. It does not check the code.
        If Not CheckForInternetConnection() Then
            MessageBox.Show("Subscription acquisition requires a working internet connection. It appears you are not connected to the internet. Please connect to the internet and try acquiring your subscription key again.", "No Internet Connection!", MessageBoxButtons.OK)
            Return
        End If
        System.Diagnostics.Process.Start("https://app.contentservice.example/web/license.v")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' This placeholder string must stay exactly the same as the text set in the designer and
        ' in FormClosed, including its spelling, or the placeholder will be sent as a code.
        If TextBox1.Text = "" Or TextBox1.Text = "Paste your Authenticaton Code here." Then
            MessageBox.Show("Please copy and paste your Authentication Code before clicking Apply My Authentication Code!", "Oops!", MessageBoxButtons.OK)
            Return
        End If

        If Not CheckForInternetConnection() Then
            MessageBox.Show("Subscription validation requires a working internet connection. It appears you are not connected to the internet. Please connect to the internet and try validating your subscription key again.", "No Internet Connection!", MessageBoxButtons.OK)
            Return
        End If

        ToolStripStatusLabel1.Text = "Validating Subscription..."
        ' The web calls below block the UI thread, so this lets the status text repaint before
        ' they start.
        Application.DoEvents()
        Call getOrgGuid(TextBox1.Text)

        ' Check licToken before orgGuid. getOrgGuid returns early on a failed exchange without
        ' clearing orgGuid, so orgGuid may still hold a value from an earlier silent check.
        If licToken = "" Then

            MessageBox.Show("Your Authentication Code has expired or is invalid. Please click Get My Authentication Code again to obtain a new Authentication Code and try again. If you continue to have issues, please click 'Not Now' to continue using the Excel Addin without subscription search filtering and contact support@contentservice.example", "Authentication Code expired, please try again...", MessageBoxButtons.OK)
            ToolStripStatusLabel1.Text = "Invalid Authentication Code, please try again..."
            Application.DoEvents()
            Return


        End If

        If orgGuid = "" Then
            MessageBox.Show("Something went wrong. Please check that you copy and pasted the Authentication Code from the Zaltetor website correctly, and try again. If you continue to have issues, please click 'Not Now' to continue using the Excel Addin without subscription search filtering and contact support@contentservice.example", "There was a problem validating your subscription, please try again...", MessageBoxButtons.OK)
            ToolStripStatusLabel1.Text = "Could not validate your subscription. Please try again..."
            Application.DoEvents()
        Else
            ToolStripStatusLabel1.Text = "Validated, Saving Subscription..."
            Application.DoEvents()
            ' After this save, the add-in stops asking for the code. Success is reported only
            ' after the save.
            My.Settings.organizationGuid = orgGuid
            My.Settings.organizationName = orgName
            My.Settings.licenseValidated = True
            My.Settings.notNow = False
            My.Settings.Save()
            MessageBox.Show("Search will now be filtered to your subscription! You will not be prompted to enter your Authentication Code again.", "SUCCESS", MessageBoxButtons.OK)
            Close()
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ToolStripStatusLabel1.Text = "Checking for IP recognition..."
        Application.DoEvents()

        If Not CheckForInternetConnection() Then
            MessageBox.Show("Search and subscription key acquisition require a working internet connection. It appears you are not connected to the internet. Please connect to the internet and try again.", "No Internet Connection!", MessageBoxButtons.OK)
            Return
        End If

        ' No code is sent here. The service identifies the organization from the caller's network
        ' address.
        Call getOrgGuidSilent()
        ' An empty name means no name matched in the response, for whatever reason. It is reported
        ' as a lost connection.
        If orgName = "" Then
            MessageBox.Show("Search requires a working internet connection. It appears you are not connected to the internet. Please connect to the internet and try your search again.", "No Internet Connection!", MessageBoxButtons.OK)
            Me.Close()
        ElseIf orgName = "Zaltetor Guest Usage" Then 'No match on org Guid, so user is in guest usage
            My.Settings.organizationGuid = orgGuid
            My.Settings.organizationName = orgName
            My.Settings.licenseValidated = False
            My.Settings.notNow = True
            My.Settings.Save()
            Me.Close()
        Else
            ToolStripStatusLabel1.Text = "Validated by IP, Saving Subscription..."
            Application.DoEvents()
            My.Settings.organizationGuid = orgGuid
            My.Settings.organizationName = orgName
            My.Settings.licenseValidated = True
            My.Settings.notNow = False
            My.Settings.Save()
            MessageBox.Show("Based on your IP address, we have obtained your Authentication Code. Your search results will include only content in your subscription.", "SUCCESS", MessageBoxButtons.OK)
            Me.Close()
        End If

    End Sub

    Public Sub getOrgGuid(ByVal AuthCode As String)

        'first we call getLicenseToken to exchange the Authentication Code
        'for a license token:
        Call getLicenseToken(AuthCode)

        'then if we successfully got the token, we can make the API call to get the OrgGUID
        If licToken = "" Then
            ' Returns before orgGuid and orgName are reset, so they keep their previous values.
            Return
        End If

        'initialize locals:
        Dim newOrgGuid As String = ""
        Dim newOrgName As String = ""

        'define the API URL:
        Dim APIURL As String = "https://app.contentservice.example/api/"

        'initialize json body string:
        Dim jsonString As String = ""

        'initialize our match RegExps for pulling data out of the return JSON string
        Dim guidRegexMatch As New Regex("ORG_GUID"":""[A-Za-z0-9\-]{36}\""\,")
        ' The name needs a comma on both sides, so a NAME that comes first or last in its object
        ' never matches. The name cannot contain a quote and must be 1 to 255 characters long.
        Dim nameRegexMatch As New Regex("\,""NAME""\:""[^""]{1,255}""\,")
        Dim matchFound As Match

        'build the jsonString body for the device-authentication request:
        jsonString = "{""APIKEY"":""YOUR-API-KEY"",""APPLICATION_NAME"":""addon"",""CLIENT_TRACK_ID"":""zaltetor"",""METHOD"":{""NAME"":""login/device-authentication"",""PARAMS"":{""AUTHENTICATION_TOKEN"":""" & licToken & """},""TYPE"":""POST""}}"

        'set up request for getting getting ORGGUID:
        Dim request As HttpWebRequest = WebRequest.Create(APIURL)
        request.Method = "POST"
        request.ContentType = "application/json"
        ' ContentLength counts characters, and StreamWriter writes UTF-8. The body must stay ASCII
        ' for the byte count to match.
        request.ContentLength = jsonString.Length
        request.UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; WOW64; Trident/6.0;)"

        'write JSON to the request
        Dim writer As New StreamWriter(request.GetRequestStream())
        writer.Write(jsonString)
        writer.Flush()
        ' Closing the writer ends the request body. This must happen before GetResponse.
        writer.Close()

        'get the response
        Dim webResponse As HttpWebResponse = request.GetResponse()
        Dim responseReader As System.IO.StreamReader = New _
            System.IO.StreamReader(webResponse.GetResponseStream)
        jsonString = responseReader.ReadToEnd()
        responseReader.Close()
        responseReader.Dispose()
        webResponse.Close()

        'reset the orgGUID to nothing
        orgGuid = ""
        'reset the orgName to nothing
        orgName = ""

        'extract GUID from returned orgGUID object:
        For Each matchFound In guidRegexMatch.Matches(jsonString)
            ' Only the last match is kept. Example: ORG_GUID":"<36 chars>", loses the prefix, then
            ' the two quotes, the colon and the comma, which leaves exactly the 36 characters.
            ' None of them can be a quote, colon or comma.
            newOrgGuid = Replace(matchFound.Value, "ORG_GUID", "") 'strip prefix 
            newOrgGuid = Replace(newOrgGuid, """", "") 'strip quotes
            newOrgGuid = Replace(newOrgGuid, ":", "") 'strip colon
            newOrgGuid = Replace(newOrgGuid, ",", "") 'strip trailing comma            
        Next

        'extract Name from returned orgGUID object:
        For Each matchFound In nameRegexMatch.Matches(jsonString)
            ' Example: ,"NAME":"Acme Library", gives Acme Library. The last match in the response
            ' wins.
            newOrgName = Replace(matchFound.Value, ",""NAME"":""", "") 'strip prefix
            newOrgName = Replace(newOrgName, """,", "") 'strip trailing quote & comma  
        Next
        ' Both fields are assigned together at the end. Either one is empty if its pattern found
        ' nothing.
        orgGuid = newOrgGuid
        orgName = newOrgName

    End Sub

    Public Sub getLicenseToken(ByVal AuthCode As String)
        'setup Json body String:
        Dim jsonString As String = ""

        'initialize local token code
        Dim newLicToken As String = ""

        'initialize regEx match expression for parsing returned token
        Dim tokenRegexMatch As Regex = New Regex("TOKEN"":""[A-Za-z0-9\-]{1,72}\""")
        ' A variable to hold the result of the regular expression match 
        Dim matchFound As Match

        'define the API URL:
        Dim APIURL As String = "https://app.contentservice.example/api/"

        'build the jsonString body for the get-license-key request:
        jsonString = "{""APIKEY"":""YOUR-API-KEY"",""APPLICATION_NAME"":""addon"",""CLIENT_TRACK_ID"":""zaltetor"",""METHOD"":{""NAME"":""session/get-license-key"",""PARAMS"":{""LICENSE_TOKEN"":""" & AuthCode & """},""TYPE"":""GET""}}"

        'set up request for getting license Token:
        Dim request As HttpWebRequest = WebRequest.Create(APIURL)
        request.Method = "POST"
        request.ContentType = "application/json"
        request.ContentLength = jsonString.Length
        request.UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; WOW64; Trident/6.0;)"

        'write JSON to the request
        Dim writer As New StreamWriter(request.GetRequestStream())
        writer.Write(jsonString)
        writer.Flush()
        writer.Close()

        'get the response
        Dim webResponse As HttpWebResponse = request.GetResponse()
        Dim responseReader As System.IO.StreamReader = New _
            System.IO.StreamReader(webResponse.GetResponseStream)
        jsonString = responseReader.ReadToEnd()
        responseReader.Close()
        responseReader.Dispose()
        webResponse.Close()

        'reset the licToken to nothing
        licToken = ""

        'extract license Token from the returned object:
        For Each matchFound In tokenRegexMatch.Matches(jsonString)
            ' The match ends in a quote, not a comma. The final quote strip is what removes it.
            newLicToken = Replace(matchFound.Value, "TOKEN"":""", "") 'strip prefix             
            newLicToken = Replace(newLicToken, """,", "") 'strip trailing quote and comma
            newLicToken = Replace(newLicToken, """", "") 'strip remaining quotes
        Next

        ' An empty token means nothing matched. Button2_Click reports this as an expired or
        ' invalid code.
        licToken = newLicToken

    End Sub

    Public Sub getOrgGuidSilent()

        'initialize locals:
        Dim newOrgGuid As String = ""
        Dim newOrgName As String = ""

        'define the API URL:
        Dim APIURL As String = "https://app.contentservice.example/api/"

        'initialize json body string:
        Dim jsonString As String = ""

        'initialize our match RegExps for pulling data out of the return JSON string
        Dim guidRegexMatch As New Regex("ORG_GUID"":""[A-Za-z0-9\-]{36}\""\,")
        Dim nameRegexMatch As New Regex("\,""NAME""\:""[^""]{1,255}""\,")
        Dim matchFound As Match

        'build the jsonString body for the silent authentication request:
        jsonString = "{""APIKEY"":""YOUR-API-KEY"",""APPLICATION_NAME"":""addon"",""CLIENT_TRACK_ID"":""zaltetor"",""METHOD"":{""NAME"":""login/authenticate_silent"",""PARAMS"":{},""TYPE"":""POST""}}"

        'set up request for getting getting ORGGUID:
        Dim request As HttpWebRequest = WebRequest.Create(APIURL)
        request.Method = "POST"
        request.ContentType = "application/json"
        request.ContentLength = jsonString.Length
        request.UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; WOW64; Trident/6.0;)"

        'write JSON to the request
        Dim writer As New StreamWriter(request.GetRequestStream())
        writer.Write(jsonString)
        writer.Flush()
        writer.Close()

        'get the response
        Dim webResponse As HttpWebResponse = request.GetResponse()
        Dim responseReader As System.IO.StreamReader = New _
            System.IO.StreamReader(webResponse.GetResponseStream)
        jsonString = responseReader.ReadToEnd()
        responseReader.Close()
        responseReader.Dispose()
        webResponse.Close()

        'reset the orgGUID to nothing
        orgGuid = ""
        'reset the orgName to nothing
        orgName = ""

        'extract GUID from returned orgGUID object:
        For Each matchFound In guidRegexMatch.Matches(jsonString)
            newOrgGuid = Replace(matchFound.Value, "ORG_GUID", "") 'strip prefix 
            newOrgGuid = Replace(newOrgGuid, """", "") 'strip quotes
            newOrgGuid = Replace(newOrgGuid, ":", "") 'strip colon
            newOrgGuid = Replace(newOrgGuid, ",", "") 'strip trailing comma            
        Next

        'extract Name from returned orgGUID object:
        For Each matchFound In nameRegexMatch.Matches(jsonString)
            newOrgName = Replace(matchFound.Value, ",""NAME"":""", "") 'strip prefix
            newOrgName = Replace(newOrgName, """,", "") 'strip trailing quote & comma  
        Next
        orgGuid = newOrgGuid
        orgName = newOrgName

    End Sub

    ''' <summary>
    ''' Any exception counts as offline, including an error status from the site. The stream is
    ''' opened only to prove reachability and is never read.
    ''' </summary>
    Public Shared Function CheckForInternetConnection() As Boolean
        Try
            Using client = New WebClient()
                Using stream = client.OpenRead("https://app.contentservice.example/web/")
                    Return True
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Restores the initial status and placeholder text in case this instance is shown again.
    ''' </summary>
    Private Sub LicenseForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ToolStripStatusLabel1.Text = "Click Get My Authentication Code to visit the Zaltetor® site and obtain your code."
        TextBox1.Text = "Paste your Authenticaton Code here."
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Every click empties the box, including one after a code has already been pasted.
    ''' </summary>
    Private Sub TextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.Click
        TextBox1.Text = ""
        Application.DoEvents()
    End Sub
End Class
