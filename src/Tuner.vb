''' <summary>
''' One TV tuner as Windows Media Center keeps it in the registry. ListID is the tuner's key
''' path below the Tuners key, for example "{A799A800-A46D-11D0-A18C-00A02401DCD4}\0".
''' </summary>
Public Class Tuner
    Public ListID As String
    Public DevName As String
    Public DevPath As String
    Public RootDevice As String
    Public DevInstance As String
    Public UserDefName As String
    Public TunerType As String
    Public ConfiguredForMCE As Boolean
    Public Disabled As Boolean
    Public RecordOrder As Integer
    Public WatchOrder As Integer
    Public EnabledForMCE As Boolean
    Public RecordPrefered As Boolean
    Public WatchPrefered As Boolean
    Public UseSTB As Boolean
    Public ConfigureNextRun As Boolean
End Class
