' Stand-in for Excel, the add-in's host: one window that loads the add-in as Excel does (the
' application factory, ThisAddIn and its Startup), shows its ribbon tab as plain controls and
' each custom task pane docked at the right while the pane is visible. Ribbon Load runs once the
' tab is shown; ribbon Close and add-in Shutdown run when the window closes. As in Excel, an
' exception from an add-in handler is written to standard error and the window stays up.
Public Class ExcelHost
    Inherits Form

    Public ReadOnly AddIn As BraviVo.ThisAddIn
    Public ReadOnly Ribbons As RibbonBase()
    Private ReadOnly toggles As New Dictionary(Of CheckBox, RibbonToggleButton)
    Private ReadOnly tips As New ToolTip

    <STAThread>
    Public Shared Sub Main()
        AddHandler Application.ThreadException, Sub(sender, e) Console.Error.WriteLine(e.Exception)
        Application.Run(New ExcelHost)
    End Sub

    Public Sub New()
        Text = "Excel"
        Size = New Size(1200, 720)
        AddIn = New BraviVo.ThisAddIn(New Microsoft.Office.Tools.Excel.ApplicationFactory)
        Ribbons = AddIn.GetRibbons()
        AddIn.RaiseStartup()
        Dim tabs As New TabControl With {.Dock = DockStyle.Top, .Height = 200}
        For Each ribbon In Ribbons
            For Each ribbonTab In ribbon.Tabs
                Dim page As New TabPage(ribbonTab.Label)
                Dim strip As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
                For Each group In ribbonTab.Groups
                    Dim box As New GroupBox With {.Text = group.Label, .AutoSize = True}
                    box.Controls.Add(ItemsPanel(group.Items))
                    strip.Controls.Add(box)
                Next
                page.Controls.Add(strip)
                tabs.TabPages.Add(page)
            Next
        Next
        For Each pane In AddIn.CustomTaskPanes
            Dim dock As New Panel With {.Dock = DockStyle.Right, .Width = 420, .Visible = pane.Visible, .BorderStyle = BorderStyle.FixedSingle}
            pane.Control.Dock = DockStyle.Fill
            dock.Controls.Add(pane.Control)
            dock.Controls.Add(New Label With {.Dock = DockStyle.Top, .Text = pane.Title})
            AddHandler pane.VisibleChanged, Sub(sender, e) dock.Visible = DirectCast(sender, Microsoft.Office.Tools.CustomTaskPane).Visible
            Controls.Add(dock)
        Next
        ' Added last, so it is docked first and spans the window.
        Controls.Add(tabs)
    End Sub

    Private Function ItemsPanel(ByVal items As List(Of RibbonComponent)) As Control
        Dim panel As New FlowLayoutPanel With {.AutoSize = True, .Location = New Point(6, 18), .MaximumSize = New Size(560, 0)}
        For Each item In items
            panel.Controls.Add(ItemControl(item))
        Next
        Return panel
    End Function

    Private Function ItemControl(ByVal item As RibbonComponent) As Control
        Dim made As Control
        If TypeOf item Is RibbonButtonGroup Then
            made = ItemsPanel(DirectCast(item, RibbonButtonGroup).Items)
        ElseIf TypeOf item Is RibbonEditBox Then
            Dim edit = DirectCast(item, RibbonEditBox)
            Dim box As New TextBox With {.Width = 360, .Text = edit.Text}
            ' Office commits the box on Enter or when it loses focus, not on each key.
            AddHandler box.KeyDown, Sub(sender, e)
                                        If e.KeyCode = Keys.Enter Then Run(Sub() edit.CommitText(box.Text))
                                    End Sub
            AddHandler box.Leave, Sub(sender, e) Run(Sub() edit.CommitText(box.Text))
            made = box
        ElseIf TypeOf item Is RibbonToggleButton Then
            Dim toggle = DirectCast(item, RibbonToggleButton)
            Dim check As New CheckBox With {.Appearance = Appearance.Button, .AutoCheck = False, .AutoSize = True, .Text = toggle.Label, .Checked = toggle.Checked}
            AddHandler check.Click, Sub(sender, e) Run(AddressOf toggle.PerformClick)
            toggles.Add(check, toggle)
            made = check
        ElseIf TypeOf item Is RibbonButton Then
            Dim button = DirectCast(item, RibbonButton)
            Dim pressed As New Button With {.AutoSize = True, .Text = button.Label}
            If button.ShowImage AndAlso button.Image IsNot Nothing Then
                pressed.Image = button.Image
                pressed.TextImageRelation = TextImageRelation.ImageBeforeText
            End If
            AddHandler pressed.Click, Sub(sender, e) Run(AddressOf button.PerformClick)
            made = pressed
        Else
            made = New Label With {.AutoSize = True, .Text = item.Label}
        End If
        If TypeOf item Is RibbonButton Then tips.SetToolTip(made, DirectCast(item, RibbonButton).ScreenTip)
        made.Enabled = item.Enabled
        Return made
    End Function

    ''' <summary>Runs an add-in handler, then shows the toggle states that it may have set.</summary>
    Private Sub Run(ByVal handler As Action)
        handler()
        For Each pair In toggles
            pair.Key.Checked = pair.Value.Checked
        Next
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        Run(Sub() Array.ForEach(Ribbons, Sub(ribbon) ribbon.RaiseLoad()))
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        Array.ForEach(Ribbons, Sub(ribbon) ribbon.RaiseClose())
        AddIn.RaiseShutdown()
        MyBase.OnFormClosed(e)
    End Sub
End Class

''' <summary>The class that CreateObject("Excel.Application") makes here.</summary>
<System.Runtime.InteropServices.ProgId("Excel.Application")>
Public Class ExcelApplication
    Public ReadOnly Property Version As String = "16.0"

    ''' <summary>No Excel process stands behind this object, so there is nothing to close.</summary>
    Public Sub Quit()
    End Sub
End Class
