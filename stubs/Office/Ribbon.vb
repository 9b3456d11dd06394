' Stand-in for the VSTO ribbon types (Microsoft.Office.Tools.Ribbon): only the members that the
' add-in calls, and the calls by which a host raises its events.
Namespace Microsoft.Office.Tools.Ribbon

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function
        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function
        Public Function CreateRibbonButtonGroup() As RibbonButtonGroup
            Return New RibbonButtonGroup
        End Function
        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function
        Public Function CreateRibbonToggleButton() As RibbonToggleButton
            Return New RibbonToggleButton
        End Function
        Public Function CreateRibbonEditBox() As RibbonEditBox
            Return New RibbonEditBox
        End Function
        Public Function CreateRibbonLabel() As RibbonLabel
            Return New RibbonLabel
        End Function
    End Class

    Public MustInherit Class RibbonComponent
        Inherits Component
        Public Property Name As String
        Public Property Label As String
        Public Property Enabled As Boolean = True
        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub
        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent
        Public ReadOnly Property Items As New List(Of RibbonComponent)
    End Class

    Public Class RibbonButtonGroup
        Inherits RibbonComponent
        Public ReadOnly Property Items As New List(Of RibbonComponent)
    End Class

    Public Class RibbonLabel
        Inherits RibbonComponent
    End Class

    Public Class RibbonButton
        Inherits RibbonComponent
        Public Property Image As System.Drawing.Image
        Public Property ShowImage As Boolean
        Public Property ScreenTip As String
        Public Property OfficeImageId As String
        Public Event Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs)

        ''' <summary>What the host calls when the user clicks the control.</summary>
        Public Overridable Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonToggleButton
        Inherits RibbonButton
        Public Property Checked As Boolean

        ''' <summary>A click flips Checked before the handlers run, as in Office.</summary>
        Public Overrides Sub PerformClick()
            Checked = Not Checked
            MyBase.PerformClick()
        End Sub
    End Class

    Public Class RibbonEditBox
        Inherits RibbonComponent
        Public Property Text As String
        Public Property SizeString As String
        Public Event TextChanged(ByVal sender As Object, ByVal e As RibbonControlEventArgs)

        ''' <summary>What the host calls when the user commits the box (Enter or leaving it): the
        ''' handlers run only when the text differs from the last committed text.</summary>
        Public Sub CommitText(ByVal value As String)
            If value = Text Then Return
            Text = value
            RaiseEvent TextChanged(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonBase
        Inherits RibbonComponent
        Public ReadOnly Property Factory As RibbonFactory
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property RibbonType As String
        Public Event Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs)
        Public Event Close As EventHandler

        Public Sub New(ByVal factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        ''' <summary>What the host calls once the ribbon is shown.</summary>
        Public Sub RaiseLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub

        ''' <summary>What the host calls when it closes.</summary>
        Public Sub RaiseClose()
            RaiseEvent Close(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
