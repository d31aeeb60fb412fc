' Windows Media Player (WMPLib) の代替: PlayPatternForm が使う型とメンバーだけを持つ。
' 実際の再生は行わない (stubs/ の代替品であり、README に記載)。
Namespace WMPLib

    ''' <summary>
    ''' The real IWMPMedia also has name, duration and more; only sourceURL is declared here.
    ''' </summary>
    Public Interface IWMPMedia
        ReadOnly Property sourceURL As String
    End Interface

    Public Interface IWMPSettings
        Property autoStart As Boolean
        Property enableErrorDialogs As Boolean
        Sub setMode(ByVal bstrMode As String, ByVal varfMode As Boolean)
    End Interface

    Public Interface IWMPControls
        Sub [stop]()
    End Interface

    Public Interface IWMPPlaylist
        Sub clear()
    End Interface

    Public Interface IWMPErrorItem
        ReadOnly Property errorCode As Integer
    End Interface

    Public Interface IWMPError
        ReadOnly Property errorCount As Integer
        Default ReadOnly Property Item(ByVal dwIndex As Integer) As IWMPErrorItem
    End Interface

End Namespace
