Namespace My
    ''' <summary>
    ''' My.Settings: the saved settings of MySettings.Designer.vb.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.BraviVo.MySettings
            Get
                Return Global.BraviVo.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
