' Stand-in for the VSTO add-in runtime (Microsoft.Office.Tools, Microsoft.Office.Tools.Excel): the
' add-in base, its custom task panes and the application factory that the host hands in.
Namespace Microsoft.Office.Tools.Excel
    Public Class ApplicationFactory
        Private ReadOnly ribbonFactory As New Ribbon.RibbonFactory
        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return ribbonFactory
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools

    Public Class CustomTaskPane
        Public ReadOnly Property Control As UserControl
        Public ReadOnly Property Title As String
        Private paneVisible As Boolean
        Public Event VisibleChanged As EventHandler

        Friend Sub New(ByVal control As UserControl, ByVal title As String)
            Me.Control = control
            Me.Title = title
        End Sub

        Public Property Visible As Boolean
            Get
                Return paneVisible
            End Get
            Set(ByVal value As Boolean)
                If value = paneVisible Then Return
                paneVisible = value
                RaiseEvent VisibleChanged(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

    Public Class CustomTaskPaneCollection
        Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of CustomTaskPane)

        Public Sub New()
            MyBase.New(New List(Of CustomTaskPane))
        End Sub

        Public Overloads Function Add(ByVal control As UserControl, ByVal title As String) As CustomTaskPane
            Dim pane As New CustomTaskPane(control, title)
            Items.Add(pane)
            Return pane
        End Function
    End Class

    Public MustInherit Class AddInBase
        Public ReadOnly Property CustomTaskPanes As New CustomTaskPaneCollection
        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        ''' <summary>The ribbons that the add-in hands to the host.</summary>
        Protected MustOverride Function CreateRibbonObjects() As Ribbon.RibbonBase()

        ' What the host calls: the ribbons, then Startup once loaded, Shutdown when it closes.
        Public Function GetRibbons() As Ribbon.RibbonBase()
            Return CreateRibbonObjects()
        End Function
        Public Sub RaiseStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub
        Public Sub RaiseShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
