''' <summary>
''' Holds a serializable record of one pattern: its identifier, name, path, registration time and
''' auto-play flag.
''' </summary>
<Serializable()> _
Public Class PatternData
    Friend PatternID As String
    Friend PatternName As String
    Friend PatternPath As String
    Friend RegistrationDate As DateTime
    Friend AutoPlay As Boolean

    ''' <summary>
    ''' Stores each argument in its field unchanged and without checks, so null or empty strings
    ''' stay as given.
    ''' </summary>
    Friend Sub New(ByVal id As String, ByVal name As String, ByVal path As String, ByVal reg As DateTime, ByVal auto As Boolean)
        PatternID = id
        PatternName = name
        PatternPath = path
        RegistrationDate = reg
        AutoPlay = auto
    End Sub
End Class
