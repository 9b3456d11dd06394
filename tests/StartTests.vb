''' <summary>
''' Checks the state the host leaves after loading the add-in once: ribbon buttons shown as
''' controls, the pane created but hidden, and the version values that ribbon Load computes.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub HostShowsRibbonButtonsAndAHiddenPane()
        OnUi(Sub()
                 ' Buttons walks the whole control tree, so buttons nested in group boxes and
                 ' button groups are found.
                 Dim labels = Buttons(Host).Select(Function(b) b.Text).ToList()
                 For Each label In {"Search", "Material Property Search", "My Zaltetor", "Unit Converter", "Interactive Equations", "GO", "My Subscription", "Restore Defaults"}
                     Assert.Contains(label, labels)
                 Next
                 Assert.NotNull(Globals.ThisAddIn.myUserControl1)
                 Assert.Same(Globals.ThisAddIn.myUserControl1, Globals.ThisAddIn.TaskPane.Control)
                 Assert.False(Globals.ThisAddIn.TaskPane.Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub RibbonLoadComputesVersionsAndLeavesSubscriptionUnchecked()
        Saved("", "", False, False)
        OnUi(Sub()
                 ' Cleared first, so the later assertion shows that Load does not check it.
                 Ribbon.ToggleButton2.Checked = False
                 Ribbon.RaiseLoad()
                 ' The version appears in two forms: three dotted parts, and four parts with each
                 ' dot written as %2E.
                 Assert.Equal("1.0.0", Ribbon.plainver)
                 Assert.Equal("1%2E0%2E0%2E0", Field(Ribbon, "appver"))
                 ' Mono's ReleaseComObject refuses the stand-in's object, so the Catch sets "excel".
                 Assert.Equal("excel", Ribbon.ver)
                 Assert.False(Ribbon.ToggleButton2.Checked)
             End Sub)
    End Sub
End Class
