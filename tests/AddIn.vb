''' <summary>
''' The add-in loaded once for all tests as the host loads it: the Excel stand-in's window runs on
''' its own UI thread, and each test runs its steps there.
''' </summary>
Public Module AddIn
    Public Host As ExcelHost

    Sub New()
        ' Locals only: the UI thread must not wait on this module's initialisation.
        Dim loaded As New Threading.ManualResetEventSlim
        Dim made As ExcelHost = Nothing
        Dim ui As New Threading.Thread(Sub()
                                           made = New ExcelHost
                                           AddHandler made.Shown, Sub() loaded.Set()
                                           Application.Run(made)
                                       End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        If Not loaded.Wait(60000) Then Throw New TimeoutException("the host did not show its window")
        Host = made
    End Sub

    Public ReadOnly Property Ribbon As Zaltetor
        Get
            Return DirectCast(Host.Ribbons(0), Zaltetor)
        End Get
    End Property

    Public Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>Sets the saved subscription and has the ribbon read it.</summary>
    Public Sub Saved(ByVal guid As String, ByVal name As String, ByVal notNow As Boolean, ByVal validated As Boolean)
        OnUi(Sub()
                 MySettings.Default.organizationGuid = guid
                 MySettings.Default.organizationName = name
                 MySettings.Default.notNow = notNow
                 MySettings.Default.licenseValidated = validated
                 Ribbon.reloadAppSettings()
             End Sub)
    End Sub

    ''' <summary>
    ''' Runs a step on the UI thread and answers the modal windows that it opens: whenever a window
    ''' comes on top, its caption is recorded and the next answer gets it and names the button to
    ''' click. A window left without an answer is closed. Returns the captions in order.
    ''' </summary>
    Public Function Run(ByVal [step] As Action, ByVal ParamArray answers As Func(Of Form, String)()) As List(Of String)
        Dim seen As New List(Of String)
        Dim pending As New Queue(Of Func(Of Form, String))(answers)
        OnUi(Sub()
                 Dim answered As Form = Nothing
                 Dim timer As New Timer With {.Interval = 100}
                 AddHandler timer.Tick, Sub()
                                            Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f IsNot Host AndAlso f.Visible)
                                            If top Is answered Then Return
                                            answered = top
                                            If top Is Nothing Then Return
                                            seen.Add(top.Text)
                                            Dim press = If(pending.Count > 0, pending.Dequeue()(top), Nothing)
                                            Dim button = Buttons(top).OfType(Of Button)().FirstOrDefault(Function(b) b.Text = press)
                                            top.BeginInvoke(Sub()
                                                                If button Is Nothing Then top.Close() Else button.PerformClick()
                                                            End Sub)
                                        End Sub
                 timer.Start()
                 Try
                     [step]()
                 Finally
                     timer.Dispose()
                 End Try
             End Sub)
        Return seen
    End Function

    Public Function Press(ByVal text As String) As Func(Of Form, String)
        Return Function(form) text
    End Function

    Public Function Buttons(ByVal parent As Control) As IEnumerable(Of ButtonBase)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is ButtonBase, {DirectCast(c, ButtonBase)}, Buttons(c)))
    End Function

    Public Sub OnUi(ByVal [step] As Action)
        Host.Invoke([step])
    End Sub

    ''' <summary>
    ''' Runs a step and returns whether it handed url to Process.Start. Mono runs an executable file
    ''' named like the URL under the current directory (see NOTES), so one is made there.
    ''' </summary>
    Public Function Opens(ByVal url As String, ByVal [step] As Action) As Boolean
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Dim program = IO.Path.Combine(folder, url)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(program))
        IO.File.WriteAllText(program, "#!/bin/sh" & vbLf & "touch '" & folder & "/ran'" & vbLf)
        Diagnostics.Process.Start("chmod", "+x '" & program & "'").WaitForExit()
        Dim before = Environment.CurrentDirectory
        Environment.CurrentDirectory = folder
        Try
            Run([step])
        Finally
            Environment.CurrentDirectory = before
        End Try
        For i = 1 To 50
            If IO.File.Exists(IO.Path.Combine(folder, "ran")) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function
End Module
