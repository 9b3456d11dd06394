Partial Public Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Public Sub New(ByVal factory As Global.Microsoft.Office.Tools.Excel.ApplicationFactory)
        Globals.Factory = factory
        Globals.ThisAddIn = Me
    End Sub

    Protected Overrides Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.RibbonBase()
        Return New Microsoft.Office.Tools.Ribbon.RibbonBase() {New Zaltetor()}
    End Function
End Class

Partial Friend NotInheritable Class Globals
    Private Shared _ThisAddIn As ThisAddIn
    Private Shared _ThisRibbonCollection As ThisRibbonCollection
End Class

Friend NotInheritable Class ThisRibbonCollection
    Friend Sub New(ByVal factory As Global.Microsoft.Office.Tools.Ribbon.RibbonFactory)
    End Sub
End Class
