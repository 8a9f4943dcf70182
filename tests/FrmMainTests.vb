''' <summary>
''' Runs frmMain the way a user does, on a scratch registry store that each test seeds, and checks
''' what lands in the registry, what the list shows and which message boxes come up.
''' </summary>
Public Class FrmMainTests

    ''' <summary>
    ''' Must equal the key Tuners reads, so seeded keys land where the form looks for them.
    ''' </summary>
    Const TunersKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\Service\Video\Tuners"
    ''' <summary>
    ''' Tuners only reads category keys with these two names, compared without regard to case. A
    ''' tuner seeded under any other category name would never reach the list.
    ''' </summary>
    Const Analog As String = "{A799A800-A46D-11D0-A18C-00A02401DCD4}"
    Const Digital As String = "{71985F48-1CA1-11D3-9CC8-00C04F7971E0}"

    ''' <summary>
    ''' Runs once, before any test touches the registry. All tests in a run share one scratch store
    ''' in the temp folder, and the new GUID gives each run its own folder.
    ''' </summary>
    Shared Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", IO.Path.Combine(IO.Path.GetTempPath(), "tuners-" & Guid.NewGuid().ToString()))
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test starts with no Tuners key. The
    ''' False argument keeps the delete from throwing when the key is already absent.
    ''' </summary>
    Public Sub New()
        Registry.LocalMachine.DeleteSubKeyTree(TunersKey, False)
    End Sub

    ''' <summary>Seeds one tuner key; a UserDefName of Nothing leaves it not configured for MCE.</summary>
    Private Shared Sub Seed(ByVal Category As String, ByVal KeyName As String, ByVal DevName As String, ByVal UserDefName As String)
        ' CreateSubKey also creates the missing Tuners and category keys. For example,
        ' Seed(Analog, "0", ...) makes Tuners\{A799...}\0 with DevPath "@device:pnp:0".
        Dim Key As RegistryKey = Registry.LocalMachine.CreateSubKey(TunersKey & "\" & Category & "\" & KeyName)
        Key.SetValue("DevName", DevName)
        Key.SetValue("DevPath", "@device:pnp:" & KeyName)
        ' Without a name the key gets no EnabledForMCE value either, which is exactly what makes
        ' Tuners read ConfiguredForMCE as False.
        If UserDefName IsNot Nothing Then
            Key.SetValue("UserDefName", UserDefName)
            ' Stored as a DWord so it reads back as the Integer 1 that the assertions compare
            ' against.
            Key.SetValue("EnabledForMCE", 1, RegistryValueKind.DWord)
        End If
        Key.Close()
    End Sub

    ''' <summary>
    ''' Returns Nothing when the value is absent, but throws when the tuner key itself is missing,
    ''' because OpenSubKey then yields Nothing. The result is an Object, so sums of two results are
    ''' late-bound.
    ''' </summary>
    Private Shared Function Value(ByVal Category As String, ByVal KeyName As String, ByVal ValueName As String) As Object
        Return Registry.LocalMachine.OpenSubKey(TunersKey & "\" & Category & "\" & KeyName).GetValue(ValueName)
    End Function

    Private Shared Function Find(Of T As Control)(ByVal Form As Form, ByVal Name As String) As T
        ' The search includes nested containers such as tab pages. Index 0 throws if no control
        ' has the name.
        Return CType(Form.Controls.Find(Name, True)(0), T)
    End Function

    Private Shared Function Row(ByVal Form As Form, ByVal Ending As String) As ListViewItem
        For Each Item As ListViewItem In Find(Of ListView)(Form, "lstTuners").Items
            ' Rows are matched by suffix because the form puts a running number in front of each
            ' row, such as "1. ".
            If Item.Text.EndsWith(Ending) Then Return Item
        Next
        ' Nothing here makes SelectRow throw on its next line, so a typo in the ending fails the
        ' test at once.
        Return Nothing
    End Function

    Private Shared Sub SelectRow(ByVal Form As Form, ByVal Ending As String)
        ' Clearing first leaves the chosen row as the only selected one.
        Find(Of ListView)(Form, "lstTuners").SelectedItems.Clear()
        Row(Form, Ending).Selected = True
    End Sub

    ''' <summary>Runs the action, closes every message box it shows and returns their titles.</summary>
    Private Shared Function Boxes(ByVal Action As Action) As List(Of String)
        Dim Titles As New List(Of String)
        ' The timer ticks on the UI thread. It keeps firing while a modal box pumps messages, so
        ' it can close boxes that would otherwise block Action forever.
        Dim Closer As New Timer With {.Interval = 50}
        AddHandler Closer.Tick, Sub()
                                    ' Iterates over a copy, because closing a form changes
                                    ' Application.OpenForms during the loop.
                                    For Each Box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                        If Not TypeOf Box Is WindowsApplication1.frmMain Then
                                            ' Titles are recorded in the order the boxes appear,
                                            ' so tests can assert a sequence of boxes.
                                            Titles.Add(Box.Text)
                                            Box.Close()
                                        End If
                                    Next
                                End Sub
        Closer.Start()
        Action()
        ' Stopped only after Action returns, so every box the action raises is closed. An action
        ' that shows none yields an empty list.
        Closer.Stop()
        Closer.Dispose()
        Return Titles
    End Function

    Private Shared Function Open() As WindowsApplication1.frmMain
        Dim Form As New WindowsApplication1.frmMain
        ' Show creates the handle and runs the form's Load before any control is used.
        Form.Show()
        Return Form
    End Function

    Private Shared Function GetTuners(ByVal Form As Form) As List(Of String)
        ' Wrapped in Boxes because Get Tuners can pop up a message box that would otherwise block
        ' the test.
        Return Boxes(Sub() Find(Of Button)(Form, "btnGetTuners").PerformClick())
    End Function

    ''' <summary>Opens the form, clicks Get Tuners and selects the row that ends so.</summary>
    Private Shared Function OpenAndSelect(ByVal Ending As String) As WindowsApplication1.frmMain
        Dim Form = Open()
        GetTuners(Form)
        SelectRow(Form, Ending)
        Return Form
    End Function

    <Fact>
    Public Sub StartShowsTheVersionInTheTitle()
        Using Form = Open()
            Dim Version As String = Diagnostics.FileVersionInfo.GetVersionInfo(Form.GetType().Assembly.Location).ProductVersion
            ' The title is built from the ProductVersion of the assembly file holding frmMain.
            Assert.Equal("MCE with More then 2 Tuners! (ALPHA: v" & Version & ")", Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub GetTunersListsEveryTunerInItsGroup()
        Seed(Analog, "0", "Analog TV Tuner", "Living room")
        Seed(Analog, "1", "Analog TV Tuner", Nothing)
        Seed(Digital, "0", "DVB-T Tuner", "Bedroom")
        Using Form = Open()
            ' An empty list means at least one configured tuner was found, so no warning box
            ' appeared.
            Assert.Empty(GetTuners(Form))

            Dim Numbers As New List(Of String)
            For Each Item As ListViewItem In Find(Of ListView)(Form, "lstTuners").Items
                Numbers.Add(Item.Text.Split("."c)(0))
            Next
            ' Numbers run 1 to 3 across both groups. They are sorted because the test does not pin
            ' which tuner gets which number.
            Numbers.Sort()
            Assert.Equal({"1", "2", "3"}, Numbers)
            Assert.Equal("Analog", Row(Form, ". Analog TV Tuner (Living room)").Group.Name)
            Assert.Equal("Digital", Row(Form, ". DVB-T Tuner (Bedroom)").Group.Name)
            ' An unconfigured tuner shows empty parentheses because it has no UserDefName.
            Dim NotConfigured As ListViewItem = Row(Form, ". Analog TV Tuner ()")
            Assert.Equal("Analog", NotConfigured.Group.Name)
            Assert.Equal(Drawing.Color.Red, NotConfigured.ForeColor)
            Assert.True(NotConfigured.Font.Bold)
            Assert.False(Row(Form, "(Bedroom)").Font.Bold)
            Assert.True(Find(Of TabControl)(Form, "TabControl").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub GetTunersLocksTheTabWhenNoTunerIsConfigured()
        Using Form = Open()
            ' With no tuners at all, each group gets a placeholder row and the tab stays locked.
            Assert.Equal({"No tuners configured by MCE!"}, GetTuners(Form))
            Assert.NotNull(Row(Form, "No analog tuners found..."))
            Assert.NotNull(Row(Form, "No digital tuners found..."))
            Assert.False(Find(Of TabControl)(Form, "TabControl").Enabled)
        End Using

        Seed(Digital, "0", "DVB-T Tuner", Nothing)
        Using Form = Open()
            Assert.Equal({"No tuners configured by MCE!"}, GetTuners(Form))
            ' Even with only an unconfigured tuner present, the warning still appears and the list
            ' holds two rows.
            Assert.Equal(2, Find(Of ListView)(Form, "lstTuners").Items.Count)
            Assert.False(Find(Of TabControl)(Form, "TabControl").Enabled)

            ' Once a tuner is configured in MCE, Get Tuners still works and unlocks the tab.
            Seed(Analog, "0", "Analog TV Tuner", "Living room")
            ' Seeding while the form is open shows that every click rereads the registry.
            Assert.Empty(GetTuners(Form))
            Assert.True(Find(Of TabControl)(Form, "TabControl").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingATunerShowsItsDetails()
        Seed(Analog, "0", "Analog TV Tuner", "Living room")
        Using Form = OpenAndSelect("No digital tuners found...")
            ' Selecting a placeholder row leaves the details empty.
            Assert.Equal("(None)", Find(Of Label)(Form, "lblSelectedTuner").Text)
            Assert.Equal(0, Find(Of ListView)(Form, "lstTunerInfo").Items.Count)

            SelectRow(Form, "(Living room)")
            Dim Info As ListView = Find(Of ListView)(Form, "lstTunerInfo")
            ' Of the eight info rows, row 0 holds DevName, row 1 DevPath, and row 5 shows
            ' EnabledForMCE = 1 as "Enabled".
            Assert.Equal(8, Info.Items.Count)
            Assert.Equal("Analog TV Tuner", Info.Items(0).SubItems(1).Text)
            Assert.Equal("@device:pnp:0", Info.Items(1).SubItems(1).Text)
            Assert.Equal("Enabled", Info.Items(5).SubItems(1).Text)
            Assert.Equal("1. Analog TV Tuner (Living room)", Find(Of Label)(Form, "lblSelectedTuner").Text)
            Assert.Equal("Living room", Find(Of TextBox)(Form, "txtUserDefName").Text)
            Assert.True(Find(Of CheckBox)(Form, "chkEnableForMCE").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub SaveRenamesTheTuner()
        Seed(Analog, "0", "Analog TV Tuner", "Living room")
        Using Form = OpenAndSelect("(Living room)")
            Find(Of TextBox)(Form, "txtUserDefName").Text = "Den"
            Assert.Equal({"Tuner name changed!"}, Boxes(Sub() Find(Of Button)(Form, "btnSave").PerformClick()))
            Assert.Equal("Den", Value(Analog, "0", "UserDefName"))
            ' After a save the list row shows the new name without another Get Tuners.
            Assert.NotNull(Row(Form, ". Analog TV Tuner (Den)"))
        End Using
    End Sub

    <Fact>
    Public Sub SaveRefusesAnEmptyOrTakenName()
        Seed(Analog, "0", "Analog TV Tuner", "Living room")
        Seed(Digital, "0", "DVB-T Tuner", "Bedroom")
        Using Form = OpenAndSelect("(Living room)")
            Dim Save As Button = Find(Of Button)(Form, "btnSave")
            Find(Of TextBox)(Form, "txtUserDefName").Text = ""
            Assert.Equal({"Name cannot be empty!"}, Boxes(Sub() Save.PerformClick()))
            Find(Of TextBox)(Form, "txtUserDefName").Text = "Bedroom"
            ' A name used by a tuner in the other group still counts as taken. It raises two boxes
            ' in this order, and the registry keeps the old name.
            Assert.Equal({"Tuner name exists!", "Tuner name not changed!"}, Boxes(Sub() Save.PerformClick()))
            Assert.Equal("Living room", Value(Analog, "0", "UserDefName"))
        End Using
    End Sub

    <Fact>
    Public Sub ConfigureNowConfiguresTheTunerForMCE()
        Seed(Analog, "0", "Analog TV Tuner", "Living room")
        Seed(Analog, "1", "Analog TV Tuner", Nothing)
        Seed(Digital, "0", "DVB-T Tuner", "Bedroom")
        Using Form = OpenAndSelect(". Analog TV Tuner ()")
            Find(Of TextBox)(Form, "txtUserDefName").Text = "Kitchen"
            Assert.Equal({"MCE Configuration complete!"}, Boxes(Sub() Find(Of Button)(Form, "btnConfigure").PerformClick()))

            Assert.Equal("Kitchen", Value(Analog, "1", "UserDefName"))
            For Each Name As String In {"EnabledForMCE", "RecordPrefered", "WatchPrefered", "ConfigureNextRun"}
                ' Every setting except UseSTB is written as 1.
                Assert.Equal(1, Value(Analog, "1", Name))
            Next
            Assert.Equal(0, Value(Analog, "1", "UseSTB"))
            ' The configured tuner goes last in the new order: lowest RecordOrder, highest WatchOrder.
            Assert.Equal(1, Value(Analog, "1", "RecordOrder"))
            Assert.Equal(2, Value(Analog, "1", "WatchOrder"))
            ' With three tuners, RecordOrder runs 1 to 3 and the configured tuner takes 1, so the
            ' other two hold 2 and 3, which sum to 5. WatchOrder runs 0 to 2 with the configured
            ' tuner at 2, leaving 0 and 1, which sum to 1. Sums are used because the test does not
            ' fix which of the two gets which.
            Assert.Equal(5, Value(Analog, "0", "RecordOrder") + Value(Digital, "0", "RecordOrder"))
            Assert.Equal(1, Value(Analog, "0", "WatchOrder") + Value(Digital, "0", "WatchOrder"))
            ' Once configured, the row loses the red color used for unconfigured tuners.
            Assert.Equal(Drawing.Color.Black, Row(Form, ". Analog TV Tuner (Kitchen)").ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub ConfigureRefusesATakenName()
        Seed(Analog, "0", "Analog TV Tuner", "Living room")
        Seed(Analog, "1", "Analog TV Tuner", Nothing)
        Using Form = OpenAndSelect(". Analog TV Tuner ()")
            Find(Of TextBox)(Form, "txtUserDefName").Text = "Living room"
            ' The first context-menu item runs the same configure step as the Configure button,
            ' including the name check.
            Dim Menu As ToolStripItem = Find(Of ListView)(Form, "lstTuners").ContextMenuStrip.Items(0)
            Assert.Equal({"Tuner name exists!"}, Boxes(Sub() Menu.PerformClick()))
            Assert.Null(Value(Analog, "1", "UserDefName"))
            Assert.Null(Value(Analog, "1", "EnabledForMCE"))
            ' A refused configure writes nothing at all, not even the order values that Seed never
            ' creates.
            Assert.Null(Value(Analog, "0", "RecordOrder"))
        End Using
    End Sub

    <Fact>
    Public Sub EnabledForMCEClickWritesTheSetting()
        Seed(Analog, "0", "Analog TV Tuner", "Living room")
        Using Form = OpenAndSelect("(Living room)")
            Dim Enabled As CheckBox = Find(Of CheckBox)(Form, "chkEnableForMCE")
            ' Setting Checked in code raises no MouseClick, so the test invokes the protected
            ' OnMouseClick directly. The form only writes the setting on that click.
            Dim Click As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

            Enabled.Checked = False
            ' The arguments are the button, the click count, the x and y position, and a wheel
            ' delta of 0.
            Click.Invoke(Enabled, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            Assert.Equal(0, Value(Analog, "0", "EnabledForMCE"))
            ' Reloading and reselecting proves the 0 came back from the registry rather than from
            ' the checkbox's own state.
            GetTuners(Form)
            SelectRow(Form, "(Living room)")
            Assert.False(Enabled.Checked)
            Assert.True(Enabled.Enabled)

            Enabled.Checked = True
            Click.Invoke(Enabled, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            Assert.Equal(1, Value(Analog, "0", "EnabledForMCE"))
        End Using
    End Sub
End Class
