<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaskPaneUserControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UserControlWebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'UserControlWebBrowser1
        '
        Me.UserControlWebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControlWebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.UserControlWebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.UserControlWebBrowser1.Name = "UserControlWebBrowser1"
        Me.UserControlWebBrowser1.ScriptErrorsSuppressed = True
        Me.UserControlWebBrowser1.Size = New System.Drawing.Size(510, 593)
        Me.UserControlWebBrowser1.TabIndex = 4
        '
        'TaskPaneUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.UserControlWebBrowser1)
        Me.Name = "TaskPaneUserControl"
        Me.Size = New System.Drawing.Size(510, 593)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UserControlWebBrowser1 As System.Windows.Forms.WebBrowser

End Class
