' Holds shared references to the add-in object and the Excel application factory, and each one can
' be set only once: a second assignment throws NotSupportedException. The ribbon collection is
' built from the factory's ribbon factory on the first read of Ribbons, so Factory must be
' assigned before that first read.
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
Partial Friend NotInheritable Class Globals

    Private Sub New()
        MyBase.New()
    End Sub

    Private Shared _factory As Global.Microsoft.Office.Tools.Excel.ApplicationFactory

    Friend Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set(ByVal value As ThisAddIn)
            ' Assigning Nothing while the field is still empty leaves it empty, so a later real
            ' assignment is still accepted.
            If (_ThisAddIn Is Nothing) Then
                _ThisAddIn = value
            Else
                Throw New System.NotSupportedException
            End If
        End Set
    End Property

    Friend Shared Property Factory() As Global.Microsoft.Office.Tools.Excel.ApplicationFactory
        Get
            Return _factory
        End Get
        Set(ByVal value As Global.Microsoft.Office.Tools.Excel.ApplicationFactory)
            If (_factory Is Nothing) Then
                _factory = value
            Else
                Throw New System.NotSupportedException
            End If
        End Set
    End Property

    Friend Shared ReadOnly Property Ribbons() As ThisRibbonCollection
        Get
            If (_ThisRibbonCollection Is Nothing) Then
                ' The collection is created once and the same instance is returned on every later
                ' read.
                _ThisRibbonCollection = New ThisRibbonCollection(Globals.Factory.GetRibbonFactory())
            End If
            Return _ThisRibbonCollection
        End Get
    End Property
End Class
