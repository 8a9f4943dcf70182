' Lists the system's TV tuners in two grouped views and lets the user name, enable and configure a
' selected tuner for use with MCE. Each scan builds a new Tuners object in the Me.Tuners field,
' and every handler reads from it. Each list row's Name is its 1-based position, which GetItem
' turns back into a Tuner. Changes are written back through Tuners.Execute or
' Tuners.ChangeInRegistry, and a full rescan follows so the views show the stored state.
' Placeholder rows have an empty Name, so every handler checks for that before looking up a tuner.
Option Explicit On

Public Class frmMain

    ''' <summary>
    ''' Current set of tuners. GetTunersToListView replaces it on every scan, so any Tuner reference
    ''' held across a rescan no longer belongs to it.
    ''' </summary>
    Dim Tuners As Tuners
    Dim TunerType As Tuners.TunerType

    Private Sub btnGetTuners_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetTuners.Click
        GetTunersToListView()
    End Sub

    Private Sub GetTunersToListView()
        ' A fresh Tuners object is created instead of reusing the old one, so the list always
        ' reflects the source it loads from.
        Me.Tuners = New Tuners

        lstTuners.Items.Clear()

        Dim AnalogTuners As Integer
        Dim DigitalTuners As Integer

        Dim Item As ListViewItem
        Dim Tuner As Tuner

        Dim TunerCount As Integer

        Dim NotConfiguredCount As Integer

        Try
            For Each Tuner In Me.Tuners.TunerList
                Item = New ListViewItem
                ' TunerCount starts at 0 and is raised before use, so the first tuner is numbered
                ' 1. That number becomes the item Name, a string, which handlers later pass to
                ' GetItem through CInt.
                TunerCount = TunerCount + 1
                Item.Text = TunerCount & ". " & Tuner.DevName & " (" & Tuner.UserDefName & ")"
                Item.Name = TunerCount
                Me.lstTuners.Items.Add(Item)

                Item.ImageKey = "Tuner"

                ' A configured tuner disables both Configure controls. The label is shown or
                ' hidden per tuner, so after the loop it matches the last tuner in the list.
                If Tuner.ConfiguredForMCE = True Then
                    Item.ForeColor = Drawing.Color.Black
                    Item.BackColor = Drawing.Color.White
                    lblNotConfigured.Visible = False
                    btnConfigure.Enabled = False
                    mnuConfigureTuner.Enabled = False
                Else
                    NotConfiguredCount = NotConfiguredCount + 1
                    Item.ForeColor = Drawing.Color.Red
                    Item.Font = New Drawing.Font(Item.Font, Item.Font.Style Or FontStyle.Bold)
                    lblNotConfigured.Visible = True
                End If

                ' Any TunerType other than "Analog" is placed in the Digital group. The list must
                ' already have groups keyed "Analog" and "Digital". A missing group would give
                ' Nothing here, and the resulting exception lands in the Catch below.
                If Tuner.TunerType = "Analog" Then
                    lstTuners.Groups.Item("Analog").Items.Add(Item)
                    AnalogTuners = AnalogTuners + 1
                Else
                    lstTuners.Groups.Item("Digital").Items.Add(Item)
                    DigitalTuners = DigitalTuners + 1
                End If
            Next

            ' Placeholder rows keep an empty Name. The selection, text, save and check handlers
            ' skip empty names, so a placeholder is never looked up as a tuner.
            If AnalogTuners = 0 Then
                Item = New ListViewItem

                Item.Text = "No analog tuners found..."

                lstTuners.Items.Add(Item)
                lstTuners.Groups.Item("Analog").Items.Add(Item)
            End If

            If DigitalTuners = 0 Then
                Item = New ListViewItem
                Item.Text = "No digital tuners found..."
                lstTuners.Items.Add(Item)
                lstTuners.Groups.Item("Digital").Items.Add(Item)
            End If

            ' A width of -1 makes the ListView size the column to its longest item.
            lstTuners.Columns.Item(0).Width = -1

            ' When every tuner is unconfigured, the tab is locked, because at least one tuner must
            ' first be configured in MCE itself. With zero tuners both counts are 0, so this
            ' branch runs as well. A later scan that finds a configured tuner unlocks it again.
            TabControl.Enabled = True
            If Tuners.TunerList.Count = NotConfiguredCount Then
                MsgBox("There has to be atleast one configured tuner in your system. Start MCE and configure one tuner, if you configured the tuner correctly u can use this program to configure the other tuners.", MsgBoxStyle.Critical, "No tuners configured by MCE!")
                TabControl.Enabled = False
            End If

            If Tuners.TunerList.Count = 0 Then
                TabControl.Enabled = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Tuners could not be listed!")
        End Try


    End Sub

    ''' <summary>
    ''' Fills the detail list and the edit controls for one tuner. The Type argument is not read.
    ''' </summary>
    Sub GetExtendedTunerInformation(ByVal TunerIndex As Integer, ByVal Type As String)

        Dim Item As New ListViewItem
        lstTunerInfo.Items.Clear()

        ' Comparing an Integer with Nothing compares it with 0, so index 0 leaves the panel empty.
        ' Real rows are numbered from 1, so they always pass.
        If TunerIndex <> Nothing Then
            Dim Tuner As Tuner
            Tuner = Me.Tuners.GetItem(TunerIndex)

            chkEnableForMCE.Enabled = True
            ' Setting this text raises txtUserDefName_TextChanged. That handler then resets the
            ' Configure and Save buttons for the newly selected tuner.
            txtUserDefName.Text = Tuner.UserDefName

            If Tuner.ConfiguredForMCE = True Then
                lblNotConfigured.Visible = False
                btnConfigure.Enabled = False
                mnuConfigureTuner.Enabled = False
                chkEnableForMCE.Enabled = True
            Else
                lblNotConfigured.Visible = True
                chkEnableForMCE.Enabled = False
            End If

            ' The box is checked when EnabledForMCE differs from its type's default value.
            ' chkEnableForMCE_MouseClick writes the same convention back, using True or Nothing.
            If Tuner.EnabledForMCE <> Nothing Then
                chkEnableForMCE.CheckState = CheckState.Checked
            Else
                chkEnableForMCE.CheckState = CheckState.Unchecked
            End If

            Item.Text = "Device Name:"
            Item.SubItems.Add(Tuner.DevName)
            Item.Font = New Drawing.Font(Item.Font, Item.Font.Style Or FontStyle.Bold)
            ' Turning off item style for subitems lets only the label cell be bold while the value
            ' cell keeps the normal font. Each row below repeats this pattern.
            Item.UseItemStyleForSubItems = False
            lstTunerInfo.Items.Add(Item)

            Item = New ListViewItem
            Item.Text = "Device Path:"
            Item.SubItems.Add(Tuner.DevPath)
            Item.Font = New Drawing.Font(Item.Font, Item.Font.Style Or FontStyle.Bold)
            Item.UseItemStyleForSubItems = False
            lstTunerInfo.Items.Add(Item)

            Item = New ListViewItem
            Item.Text = "Root Device:"
            Item.SubItems.Add(Tuner.RootDevice)
            Item.Font = New Drawing.Font(Item.Font, Item.Font.Style Or FontStyle.Bold)
            Item.UseItemStyleForSubItems = False
            lstTunerInfo.Items.Add(Item)

            Item = New ListViewItem
            Item.Text = "Device Instance:"
            Item.SubItems.Add(Tuner.DevInstance)
            Item.Font = New Drawing.Font(Item.Font, Item.Font.Style Or FontStyle.Bold)
            Item.UseItemStyleForSubItems = False
            lstTunerInfo.Items.Add(Item)

            Item = New ListViewItem
            Item.Text = "User defined name:"
            Item.SubItems.Add(Tuner.UserDefName)
            Item.Font = New Drawing.Font(Item.Font, Item.Font.Style Or FontStyle.Bold)
            Item.UseItemStyleForSubItems = False
            lstTunerInfo.Items.Add(Item)

            Item = New ListViewItem
            Item.Text = "Enabled/Disabled:"
            ' A Disabled value equal to its type's default is shown as "Enabled". Any other value
            ' is shown as "Disabled".
            If Tuner.Disabled = Nothing Then
                Item.SubItems.Add("Enabled")
            Else
                Item.SubItems.Add("Disabled")
            End If
            Item.Font = New Drawing.Font(Item.Font, Item.Font.Style Or FontStyle.Bold)
            Item.UseItemStyleForSubItems = False
            lstTunerInfo.Items.Add(Item)

            Item = New ListViewItem
            Item.Text = "Record Order:"
            Item.SubItems.Add(Tuner.RecordOrder)
            Item.Font = New Drawing.Font(Item.Font, Item.Font.Style Or FontStyle.Bold)
            Item.UseItemStyleForSubItems = False
            lstTunerInfo.Items.Add(Item)

            Item = New ListViewItem
            Item.Text = "Watch Order:"
            Item.SubItems.Add(Tuner.WatchOrder)
            Item.Font = New Drawing.Font(Item.Font, Item.Font.Style Or FontStyle.Bold)
            Item.UseItemStyleForSubItems = False
            lstTunerInfo.Items.Add(Item)

            lstTunerInfo.Columns.Item(0).Width = -1
            lstTunerInfo.Columns.Item(1).Width = -1
        End If


    End Sub

    Private Sub lstTuners_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTuners.SelectedIndexChanged
        Dim SelectedTunerItem As New ListViewItem

        If lstTuners.SelectedItems.Count > 0 Then
            SelectedTunerItem = lstTuners.SelectedItems.Item(0)
        Else
            SelectedTunerItem = Nothing
        End If

        If Not SelectedTunerItem Is Nothing Then
            ' An empty Name marks a placeholder row, which is skipped. For a real row, the Name
            ' string is converted to the Integer index on the way into
            ' GetExtendedTunerInformation.
            If SelectedTunerItem.Name <> "" Then
                lblSelectedTuner.Text = SelectedTunerItem.Text
                GetExtendedTunerInformation(SelectedTunerItem.Name, SelectedTunerItem.Group.Name)
            End If
        End If
    End Sub

    Private Sub chkEnableForMCE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableForMCE.CheckedChanged

    End Sub

    ''' <summary>
    ''' Keeps the buttons in step with the name box. Configure needs a non-empty name on an
    ''' unconfigured tuner. Save needs a name different from the stored one. For example, if the
    ''' stored name is "TV1" and the box holds "TV1", Save stays disabled.
    ''' </summary>
    Private Sub txtUserDefName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserDefName.TextChanged

        Dim SelectedTunerItem As New ListViewItem
        Dim Tuner As Tuner


        If lstTuners.SelectedItems.Count > 0 Then
            SelectedTunerItem = lstTuners.SelectedItems.Item(0)
        Else
            SelectedTunerItem = Nothing
        End If

        If Not SelectedTunerItem Is Nothing Then
            If SelectedTunerItem.Name <> "" Then
                Tuner = Me.Tuners.GetItem(CInt(SelectedTunerItem.Name))

                ' VB's And evaluates both sides, so the tuner's state is read even when the box is
                ' empty.
                If txtUserDefName.Text <> "" And Tuner.ConfiguredForMCE = False Then
                    btnConfigure.Enabled = True
                    mnuConfigureTuner.Enabled = True
                Else
                    btnConfigure.Enabled = False
                    mnuConfigureTuner.Enabled = False
                End If

                If txtUserDefName.Text <> Tuner.UserDefName Then
                    btnSave.Enabled = True
                Else
                    btnSave.Enabled = False
                End If

            End If
        End If

    End Sub

    Private Sub btnConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigure.Click
        ConfigureTuners()
    End Sub

    ''' <summary>
    ''' Shared by the Configure button and the menu item. The success message appears only when
    ''' ConfigureTunerForUseWithMCE returns True.
    ''' </summary>
    Private Sub ConfigureTuners()

        Dim SelectedTunerItem As New ListViewItem
        Dim Tuner As Tuner


        If lstTuners.SelectedItems.Count > 0 Then
            SelectedTunerItem = lstTuners.SelectedItems.Item(0)
        Else
            SelectedTunerItem = Nothing
        End If

        If Not SelectedTunerItem Is Nothing Then
            If SelectedTunerItem.Name <> "" Then
                Tuner = Me.Tuners.GetItem(CInt(SelectedTunerItem.Name))

                If ConfigureTunerForUseWithMCE(Tuner) = True Then
                    MsgBox("Tuner: '" & Tuner.DevName & " (" & Tuner.UserDefName & ") has been configured for use with MCE!", MsgBoxStyle.Information, "MCE Configuration complete!")
                End If

            End If
        End If

    End Sub
    Private Function ConfigureTunerForUseWithMCE(ByVal Tuner As Tuner) As Boolean

        Dim SameUserDefName As Boolean

        Dim TunerInList As Tuner

        ' The check covers every tuner, including the one being configured. Its own current name
        ' therefore counts as taken, and the name must differ from every stored name.
        For Each TunerInList In Me.Tuners.TunerList
            If TunerInList.UserDefName = txtUserDefName.Text Then
                SameUserDefName = True
                Exit For
            End If
        Next

        If SameUserDefName = False Then
            Tuner.UserDefName = txtUserDefName.Text
            Tuner.ConfigureNextRun = True
        Else
            MsgBox("There is already a tuner named: '" & txtUserDefName.Text & "' please choose another name!", MsgBoxStyle.Critical, "Tuner name exists!")
            ' False tells ConfigureTuners that nothing was configured.
            Return False
        End If

        ' Removes the entry with this ListID and adds the edited tuner back under the same key.
        ' Exit For ends the loop right after the removal, so enumeration does not continue over
        ' the changed collection.
        For Each TunerInList In Me.Tuners.TunerList
            If TunerInList.ListID = Tuner.ListID Then
                Me.Tuners.Remove(TunerInList.ListID)
                Exit For
            End If
        Next

        Me.Tuners.Add(Tuner, Tuner.ListID)

        ' Defaults are set before reordering, and reordering happens before Execute. This way the
        ' single Execute call receives the new settings and the new orders together. The rescan
        ' that follows then reloads everything from the source.
        SetDefaultUserSettingsValues(Tuner)
        ReOrderTuners()

        Me.Tuners.Execute(Me.Tuners)


        GetTunersToListView()

        Return True
    End Function

    Private Function ChangeUserDefName(ByVal Tuner As Tuner) As Boolean

        Dim SameUserDefName As Boolean
        Dim TunerInList As Tuner

        For Each TunerInList In Me.Tuners.TunerList
            If TunerInList.UserDefName = txtUserDefName.Text Then
                SameUserDefName = True
                Exit For
            End If
        Next

        If SameUserDefName = False Then
            Tuner.UserDefName = txtUserDefName.Text

        Else
            MsgBox("There is already a tuner named: '" & txtUserDefName.Text & "' please choose another name!", MsgBoxStyle.Critical, "Tuner name exists!")
            Return False
        End If

        For Each TunerInList In Me.Tuners.TunerList
            If TunerInList.ListID = Tuner.ListID Then
                Me.Tuners.Remove(TunerInList.ListID)
                Exit For
            End If
        Next

        Me.Tuners.Add(Tuner, Tuner.ListID)

        ' Only the name is written, as a string value, through ChangeInRegistry. Unlike
        ' configuring, this path does not reorder the tuners or call Execute.
        Me.Tuners.ChangeInRegistry(Tuner, "UserDefName", Tuner.UserDefName, Microsoft.Win32.RegistryValueKind.String)

        GetTunersToListView()

        Return True
    End Function

    Private Function ChangeEnabledForMCE(ByVal Tuner As Tuner) As Boolean

        ' EnabledForMCE is written as a DWORD value. Callers ignore the returned Boolean.
        Me.Tuners.ChangeInRegistry(Tuner, "EnabledForMCE", Tuner.EnabledForMCE, Microsoft.Win32.RegistryValueKind.DWord)

    End Function

    ''' <summary>
    ''' Gives each tuner a descending RecordOrder and an ascending WatchOrder in collection order,
    ''' then swaps in the rebuilt collection. For example, with three tuners RecordOrder is 3, 2, 1
    ''' and WatchOrder is 0, 1, 2.
    ''' </summary>
    Private Sub ReOrderTuners()
        Dim TunerCount As Integer
        Dim ReOrder As Integer

        Dim TunerCol As New Microsoft.VisualBasic.Collection

        TunerCount = Me.Tuners.TunerList.Count
        ReOrder = TunerCount

        Dim Tuner As Tuner
        Dim Order As Integer

        For Each Tuner In Me.Tuners.TunerList
            Tuner.RecordOrder = ReOrder
            Tuner.WatchOrder = Order
            ReOrder = ReOrder - 1
            Order = Order + 1
            ' Items are keyed by ListID, so two tuners with the same ListID would make
            ' Collection.Add throw.
            TunerCol.Add(Tuner, Tuner.ListID)
        Next


        Me.Tuners.TunerList = TunerCol

    End Sub

    ''' <summary>
    ''' New MCE tuners default to enabled, preferred for both recording and watching, and with
    ''' UseSTB reset to its type's default.
    ''' </summary>
    Private Sub SetDefaultUserSettingsValues(ByVal Tuner As Tuner)
        Tuner.EnabledForMCE = True
        Tuner.RecordPrefered = True
        Tuner.UseSTB = Nothing
        Tuner.WatchPrefered = True
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds the application version and a closing parenthesis to the caption that the form
        ' already has.
        Me.Text &= Application.ProductVersion & ")"
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim SelectedTunerItem As New ListViewItem
        Dim TunerToChange As Tuner

        If lstTuners.SelectedItems.Count > 0 Then
            SelectedTunerItem = lstTuners.SelectedItems.Item(0)
        Else
            SelectedTunerItem = Nothing
        End If

        If Not SelectedTunerItem Is Nothing Then
            If SelectedTunerItem.Name <> "" Then
                ' An empty name is rejected here, before any lookup. An unchanged or duplicate
                ' name is rejected later, in ChangeUserDefName.
                If txtUserDefName.Text <> "" Then
                    TunerToChange = Me.Tuners.GetItem(CInt(SelectedTunerItem.Name))

                    If ChangeUserDefName(TunerToChange) = True Then
                        ' SelectedTunerItem was fetched before ChangeUserDefName rebuilt the list.
                        ' Its Text therefore still shows the old label, while TunerToChange shows
                        ' the new name.
                        MsgBox("'" & SelectedTunerItem.Text & "' has been changed into: '" & TunerToChange.DevName & " (" & TunerToChange.UserDefName & ")'", MsgBoxStyle.Information, "Tuner name changed!")
                    Else
                        MsgBox("'" & SelectedTunerItem.Text & "' " & "has not changed!", MsgBoxStyle.Exclamation, "Tuner name not changed!")
                    End If
                Else
                    MsgBox("Please enter a name for the tuner first!", MsgBoxStyle.Exclamation, "Name cannot be empty!")
                End If
            End If
        End If
    End Sub

    Private Sub mnuConfigureTuner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConfigureTuner.Click
        ConfigureTuners()
    End Sub


    ''' <summary>
    ''' The write happens on MouseClick rather than CheckedChanged. That way the CheckState
    ''' assignments made while a tuner is selected never reach the registry; only a mouse click by
    ''' the user does. A keyboard toggle does not raise this event either.
    ''' </summary>
    Private Sub chkEnableForMCE_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkEnableForMCE.MouseClick
        Dim SelectedTunerItem As New ListViewItem
        Dim TunerToChange As Tuner

        If lstTuners.SelectedItems.Count > 0 Then
            SelectedTunerItem = lstTuners.SelectedItems.Item(0)
        Else
            SelectedTunerItem = Nothing
        End If

        If Not SelectedTunerItem Is Nothing Then
            If SelectedTunerItem.Name <> "" Then
                TunerToChange = Me.Tuners.GetItem(CInt(SelectedTunerItem.Name))

                ' Checked stores True and unchecked stores Nothing. This matches the default-value
                ' test GetExtendedTunerInformation uses to set the box.
                If chkEnableForMCE.CheckState = CheckState.Checked Then
                    TunerToChange.EnabledForMCE = True
                Else
                    TunerToChange.EnabledForMCE = Nothing
                End If

                ChangeEnabledForMCE(TunerToChange)
            End If
        End If
    End Sub
End Class
