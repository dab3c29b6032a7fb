Namespace My

    ''' <summary>My.Settings: the project's settings, saved on exit by MySettings' auto-save.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.BELLATRO.My.MySettings
            Get
                Return Global.BELLATRO.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
