<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1812:AvoidUninstantiatedInternalClasses")> _
Partial Class Zaltetor
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it 
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Zaltetor))
        Me.Tab1 = Me.Factory.CreateRibbonTab
        Me.Group1 = Me.Factory.CreateRibbonGroup
        Me.Button4 = Me.Factory.CreateRibbonButton
        Me.Button2 = Me.Factory.CreateRibbonButton
        Me.Button3 = Me.Factory.CreateRibbonButton
        Me.Button1 = Me.Factory.CreateRibbonButton
        Me.Button8 = Me.Factory.CreateRibbonButton
        Me.Group2 = Me.Factory.CreateRibbonGroup
        Me.Label1 = Me.Factory.CreateRibbonLabel
        Me.EditBox1 = Me.Factory.CreateRibbonEditBox
        Me.ButtonGroup1 = Me.Factory.CreateRibbonButtonGroup
        Me.ToggleButton1 = Me.Factory.CreateRibbonToggleButton
        Me.ToggleButton2 = Me.Factory.CreateRibbonToggleButton
        Me.Button6 = Me.Factory.CreateRibbonButton
        Me.Button7 = Me.Factory.CreateRibbonButton
        Me.Button5 = Me.Factory.CreateRibbonToggleButton
        Me.ToggleButton3 = Me.Factory.CreateRibbonToggleButton
        Me.Tab1.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.Group2.SuspendLayout()
        Me.ButtonGroup1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tab1
        '
        Me.Tab1.Groups.Add(Me.Group1)
        Me.Tab1.Groups.Add(Me.Group2)
        Me.Tab1.Label = "Zaltetor®"
        Me.Tab1.Name = "Tab1"
        '
        'Group1
        '
        Me.Group1.Items.Add(Me.Button4)
        Me.Group1.Items.Add(Me.Button2)
        Me.Group1.Items.Add(Me.Button3)
        Me.Group1.Items.Add(Me.Button1)
        Me.Group1.Items.Add(Me.Button8)
        Me.Group1.Label = "Zaltetor® Excel Add-in"
        Me.Group1.Name = "Group1"
        '
        'Button4
        '
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.Label = "Search"
        Me.Button4.Name = "Button4"
        Me.Button4.ScreenTip = "Launch Zaltetor® Search"
        Me.Button4.ShowImage = True
        '
        'Button2
        '
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Label = "Material Property Search"
        Me.Button2.Name = "Button2"
        Me.Button2.ScreenTip = "Launch Zaltetor® Material Property Search"
        Me.Button2.ShowImage = True
        '
        'Button3
        '
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Label = "My Zaltetor"
        Me.Button3.Name = "Button3"
        Me.Button3.ScreenTip = "Launch My Zaltetor®"
        Me.Button3.ShowImage = True
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Label = "Unit Converter"
        Me.Button1.Name = "Button1"
        Me.Button1.ScreenTip = "Launch Zaltetor® Unit Converter"
        Me.Button1.ShowImage = True
        '
        'Button8
        '
        Me.Button8.Image = CType(resources.GetObject("Button8.Image"), System.Drawing.Image)
        Me.Button8.Label = "Interactive Equations"
        Me.Button8.Name = "Button8"
        Me.Button8.ScreenTip = "Launch Zaltetor® Interactive Equations"
        Me.Button8.ShowImage = True
        '
        'Group2
        '
        Me.Group2.Items.Add(Me.Label1)
        Me.Group2.Items.Add(Me.EditBox1)
        Me.Group2.Items.Add(Me.ButtonGroup1)
        Me.Group2.Items.Add(Me.Button7)
        Me.Group2.Items.Add(Me.Button5)
        Me.Group2.Items.Add(Me.ToggleButton3)
        Me.Group2.Label = "New! Deliver Zaltetor® Search Results Right To Excel!"
        Me.Group2.Name = "Group2"
        '
        'Label1
        '
        Me.Label1.Label = "Enter your search query below, then click 'GO'"
        Me.Label1.Name = "Label1"
        '
        'EditBox1
        '
        Me.EditBox1.Label = " "
        Me.EditBox1.Name = "EditBox1"
        Me.EditBox1.SizeString = "Show Zaltetor® Search Results Pane         GOOOO       My Subscription     "
        Me.EditBox1.Text = Nothing
        '
        'ButtonGroup1
        '
        Me.ButtonGroup1.Items.Add(Me.ToggleButton1)
        Me.ButtonGroup1.Items.Add(Me.ToggleButton2)
        Me.ButtonGroup1.Items.Add(Me.Button6)
        Me.ButtonGroup1.Name = "ButtonGroup1"
        '
        'ToggleButton1
        '
        Me.ToggleButton1.Label = "Show Zaltetor® Search Results Pane"
        Me.ToggleButton1.Name = "ToggleButton1"
        '
        'ToggleButton2
        '
        Me.ToggleButton2.Label = "My Subscription"
        Me.ToggleButton2.Name = "ToggleButton2"
        '
        'Button6
        '
        Me.Button6.Label = "Restore Defaults"
        Me.Button6.Name = "Button6"
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.Label = " "
        Me.Button7.Name = "Button7"
        '
        'Button5
        '
        Me.Button5.Checked = True
        Me.Button5.Label = "GO"
        Me.Button5.Name = "Button5"
        Me.Button5.OfficeImageId = "ZoomPrintPreviewExcel"
        Me.Button5.ShowImage = True
        '
        'ToggleButton3
        '
        Me.ToggleButton3.Enabled = False
        Me.ToggleButton3.Label = " "
        Me.ToggleButton3.Name = "ToggleButton3"
        '
        'Zaltetor
        '
        Me.Name = "Zaltetor"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.Tab1)
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.Group2.ResumeLayout(False)
        Me.Group2.PerformLayout()
        Me.ButtonGroup1.ResumeLayout(False)
        Me.ButtonGroup1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button3 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button4 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group2 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents EditBox1 As Microsoft.Office.Tools.Ribbon.RibbonEditBox
    Friend WithEvents ButtonGroup1 As Microsoft.Office.Tools.Ribbon.RibbonButtonGroup
    Friend WithEvents ToggleButton2 As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Button6 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ToggleButton1 As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents ToggleButton3 As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Label1 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents Button7 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button5 As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents Button8 As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
