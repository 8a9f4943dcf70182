''' <summary>
''' The tuners that Windows Media Center keeps below its Tuners key: one key per device category
''' (analog or digital), and below it one key per tuner.
''' </summary>
Public Class Tuners

    Public Enum TunerType
        Analog
        Digital
    End Enum

    Const TunersKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\Service\Video\Tuners"
    Const AnalogCategory As String = "{A799A800-A46D-11D0-A18C-00A02401DCD4}"
    Const DigitalCategory As String = "{71985F48-1CA1-11D3-9CC8-00C04F7971E0}"

    Public TunerList As New Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Reads every tuner from the registry into TunerList, keyed by ListID. With no Tuners key the
    ''' list stays empty. Key names are compared without regard to case.
    ''' </summary>
    Public Sub New()
        Dim RootKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(TunersKey)
        If RootKey Is Nothing Then Exit Sub

        For Each Category As String In RootKey.GetSubKeyNames()
            Dim Type As String
            If String.Compare(Category, AnalogCategory, True) = 0 Then
                Type = "Analog"
            ElseIf String.Compare(Category, DigitalCategory, True) = 0 Then
                Type = "Digital"
            Else
                Continue For
            End If

            Dim CategoryKey As Microsoft.Win32.RegistryKey = RootKey.OpenSubKey(Category)
            For Each KeyName As String In CategoryKey.GetSubKeyNames()
                Dim Key As Microsoft.Win32.RegistryKey = CategoryKey.OpenSubKey(KeyName)
                Dim Tuner As New Tuner

                Tuner.ListID = Category & "\" & KeyName
                Tuner.TunerType = Type
                Tuner.DevName = Key.GetValue("DevName")
                Tuner.DevPath = Key.GetValue("DevPath")
                Tuner.RootDevice = Key.GetValue("RootDevice")
                Tuner.DevInstance = Key.GetValue("DevInstance")
                Tuner.UserDefName = Key.GetValue("UserDefName")
                ' A tuner counts as configured for MCE once its key holds an EnabledForMCE value.
                Tuner.ConfiguredForMCE = Key.GetValue("EnabledForMCE") IsNot Nothing
                Tuner.Disabled = Key.GetValue("Disabled", 0)
                Tuner.RecordOrder = Key.GetValue("RecordOrder", 0)
                Tuner.WatchOrder = Key.GetValue("WatchOrder", 0)
                Tuner.EnabledForMCE = Key.GetValue("EnabledForMCE", 0)
                Tuner.RecordPrefered = Key.GetValue("RecordPrefered", 0)
                Tuner.WatchPrefered = Key.GetValue("WatchPrefered", 0)
                Tuner.UseSTB = Key.GetValue("UseSTB", 0)
                Tuner.ConfigureNextRun = Key.GetValue("ConfigureNextRun", 0)
                Key.Close()

                TunerList.Add(Tuner, Tuner.ListID)
            Next
            CategoryKey.Close()
        Next
        RootKey.Close()
    End Sub

    ''' <summary>
    ''' Returns the tuner at a 1-based position in TunerList.
    ''' </summary>
    Public Function GetItem(ByVal Index As Integer) As Tuner
        Return TunerList.Item(Index)
    End Function

    Public Sub Add(ByVal Tuner As Tuner, ByVal Key As String)
        TunerList.Add(Tuner, Key)
    End Sub

    Public Sub Remove(ByVal Key As String)
        TunerList.Remove(Key)
    End Sub

    ''' <summary>
    ''' Writes the Record and Watch order of every tuner. A tuner marked ConfigureNextRun also gets
    ''' its name and user settings written, which configures it for MCE.
    ''' </summary>
    Public Sub Execute(ByVal Tuners As Tuners)
        For Each Tuner As Tuner In Tuners.TunerList
            ChangeInRegistry(Tuner, "RecordOrder", Tuner.RecordOrder, Microsoft.Win32.RegistryValueKind.DWord)
            ChangeInRegistry(Tuner, "WatchOrder", Tuner.WatchOrder, Microsoft.Win32.RegistryValueKind.DWord)

            If Tuner.ConfigureNextRun = True Then
                ChangeInRegistry(Tuner, "UserDefName", Tuner.UserDefName, Microsoft.Win32.RegistryValueKind.String)
                ChangeInRegistry(Tuner, "EnabledForMCE", Tuner.EnabledForMCE, Microsoft.Win32.RegistryValueKind.DWord)
                ChangeInRegistry(Tuner, "RecordPrefered", Tuner.RecordPrefered, Microsoft.Win32.RegistryValueKind.DWord)
                ChangeInRegistry(Tuner, "WatchPrefered", Tuner.WatchPrefered, Microsoft.Win32.RegistryValueKind.DWord)
                ChangeInRegistry(Tuner, "UseSTB", Tuner.UseSTB, Microsoft.Win32.RegistryValueKind.DWord)
                ChangeInRegistry(Tuner, "ConfigureNextRun", Tuner.ConfigureNextRun, Microsoft.Win32.RegistryValueKind.DWord)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes one value into the tuner's key. A Boolean written as a DWord becomes 1 or 0.
    ''' </summary>
    Public Sub ChangeInRegistry(ByVal Tuner As Tuner, ByVal ValueName As String, ByVal Value As Object, ByVal Kind As Microsoft.Win32.RegistryValueKind)
        Dim Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(TunersKey & "\" & Tuner.ListID, True)
        Key.SetValue(ValueName, Value, Kind)
        Key.Close()
    End Sub

End Class
