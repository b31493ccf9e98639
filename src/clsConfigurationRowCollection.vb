''' <summary>
''' Keeps a growing and shrinking list of on-screen configuration rows, where each row is a fixed
''' set of fifteen WinForms controls placed into one host GroupBox. AddNewConfigurationRow stores a
''' new row, adds its controls to the host, and lays them out on a 24-pixel grid from the row count.
''' Each control's Tag holds its 1-based row number. The two private handlers turn clicks and mode
''' changes back into that number through public events. Remove only ever tears down the last row,
''' so row numbers, labels and positions stay contiguous.
''' </summary>
Public Class clsConfigurationRowCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Set once by the constructor; every control a row creates is added to and later removed from
    ''' this container.
    ''' </summary>
    Private ReadOnly HostGroup As GroupBox

    ''' <summary>
    ''' A value type holding control references, so a copy returned by Item shares the same
    ''' controls: changing a control's properties through it affects the screen, but reassigning a
    ''' field on the copy leaves the stored row unchanged.
    ''' </summary>
    Public Structure ConfigurationRow
        Public CmbMode As ComboBox
        Public LBLOutp As Label
        Public CmbTrigger As ComboBox
        Public TxtIntensity As TextBox
        Public TxtIntensity2 As TextBox
        Public TxtDelay As TextBox
        Public CmbTDelay As ComboBox
        Public TxtPulse As TextBox
        Public CmbTPulse As ComboBox
        Public TxtRetrig As TextBox
        Public CmbRetrig As ComboBox
        Public Chk02 As CheckBox
        Public Chk04 As CheckBox
        Public CmdTrig As Button
        Public TxtRating As TextBox
    End Structure

    ''' <summary>
    ''' Index is 0-based, while row numbers in Tag and the "CH" label are 1-based, so row n lives at
    ''' Index n - 1; an index outside 0 to Count - 1 makes the underlying list throw.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As ConfigurationRow
        Get
            Return CType(Me.List(Index), ConfigurationRow)
        End Get
    End Property

    Public Sub New(ByVal host As GroupBox)
        HostGroup = host
    End Sub

    Public Function AddNewConfigurationRow() As ConfigurationRow
        Dim NewItem As New ConfigurationRow

        NewItem.CmbMode = New ComboBox
        NewItem.LBLOutp = New Label
        NewItem.CmbTrigger = New ComboBox
        NewItem.TxtIntensity = New TextBox
        NewItem.TxtIntensity2 = New TextBox
        NewItem.TxtDelay = New TextBox
        NewItem.CmbTDelay = New ComboBox
        NewItem.TxtPulse = New TextBox
        NewItem.CmbTPulse = New ComboBox
        NewItem.TxtRetrig = New TextBox
        NewItem.CmbRetrig = New ComboBox
        NewItem.Chk02 = New CheckBox
        NewItem.Chk04 = New CheckBox
        NewItem.CmdTrig = New Button
        NewItem.TxtRating = New TextBox

        ' Storing the row before layout is what makes Me.Count below equal this row's 1-based
        ' number; moving this after the With blocks would shift every control up one slot and
        ' mislabel the row.
        MyBase.List.Add(NewItem)

        HostGroup.Controls.Add(NewItem.CmbMode)
        HostGroup.Controls.Add(NewItem.LBLOutp)
        HostGroup.Controls.Add(NewItem.CmbTrigger)
        HostGroup.Controls.Add(NewItem.TxtIntensity)
        HostGroup.Controls.Add(NewItem.TxtIntensity2)
        HostGroup.Controls.Add(NewItem.TxtDelay)
        HostGroup.Controls.Add(NewItem.CmbTDelay)
        HostGroup.Controls.Add(NewItem.TxtPulse)
        HostGroup.Controls.Add(NewItem.CmbTPulse)
        HostGroup.Controls.Add(NewItem.TxtRetrig)
        HostGroup.Controls.Add(NewItem.CmbRetrig)
        HostGroup.Controls.Add(NewItem.Chk02)
        HostGroup.Controls.Add(NewItem.Chk04)
        HostGroup.Controls.Add(NewItem.CmdTrig)
        HostGroup.Controls.Add(NewItem.TxtRating)

        With NewItem.CmbMode
            ' Rows sit 24 pixels apart starting at 32, e.g. the first row gets Top 32 and the
            ' third gets 32 + 2 * 24 = 80; every control in the row repeats this formula so they
            ' line up.
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 56
            .Width = 73
            .Height = 21
            ' The row number stored here is what the event relays below read back as iItem.
            .Tag = Me.Count
            .Items.Add("Continuous")
            .Items.Add("Pulse")
            .Items.Add("Switched")
            .Items.Add("Selected")
            .SelectedIndex = 0
        End With

        With NewItem.LBLOutp
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 16
            .Width = 33
            .Height = 17
            .Tag = Me.Count
            ' For the third row this reads "CH 3".
            .Text = "CH " & Me.Count
        End With

        With NewItem.CmbTrigger
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 128
            .Width = 49
            .Height = 21
            .Tag = Me.Count
            .Items.Add("TR 1")
            .Items.Add("TR 2")
            .Items.Add("TR 3")
            .Items.Add("TR 4")
            .SelectedIndex = 0
        End With

        With NewItem.TxtIntensity
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 184
            .Width = 35
            .Height = 20
            .Tag = Me.Count
            .Text = "1"
        End With

        With NewItem.TxtIntensity2
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 219
            .Width = 35
            .Height = 20
            .Tag = Me.Count
            .Text = "1"
        End With

        With NewItem.TxtDelay
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 257
            .Width = 35
            .Height = 20
            .Tag = Me.Count
            .Text = "0"
        End With

        With NewItem.CmbTDelay
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 297
            .Width = 41
            .Height = 21
            .Tag = Me.Count
            .Items.Add("us")
            .Items.Add("ms")
            .Items.Add("s")
            ' Index 1 makes "ms" the default unit; the pulse and retrigger unit boxes below use
            ' the same default.
            .SelectedIndex = 1
        End With

        With NewItem.TxtPulse
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 344
            .Width = 35
            .Height = 20
            .Tag = Me.Count
            .Text = "0"
        End With

        With NewItem.CmbTPulse
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 384
            .Width = 41
            .Height = 21
            .Tag = Me.Count
            .Items.Add("us")
            .Items.Add("ms")
            .Items.Add("s")
            .SelectedIndex = 1
        End With

        With NewItem.TxtRetrig
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 448
            .Width = 35
            .Height = 20
            .Tag = Me.Count
            .Text = "0"
        End With

        With NewItem.CmbRetrig
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 480
            .Width = 41
            .Height = 21
            .Tag = Me.Count
            .Items.Add("us")
            .Items.Add("ms")
            .Items.Add("s")
            .SelectedIndex = 1
        End With

        With NewItem.Chk02
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 520
            .Width = 17
            .Height = 17
            .Tag = Me.Count
            .Checked = False
        End With

        With NewItem.Chk04
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 536
            .Width = 17
            .Height = 17
            .Tag = Me.Count
            .Checked = False
        End With

        With NewItem.CmdTrig
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 560
            .Width = 57
            .Height = 21
            .Tag = Me.Count
            .Text = "Trigger"
        End With

        With NewItem.TxtRating
            .Top = 32 + (Me.Count - 1) * 24
            .Left = 624
            .Width = 35
            .Height = 20
            .Tag = Me.Count
            ' The rating box starts empty, unlike the numeric boxes, which start at "1" or "0".
            .Text = ""
        End With


        ' Handlers are attached only after SelectedIndex was set above, so building a row does not
        ' raise cmbMode_SelectedIndexChanged.
        AddHandler NewItem.CmbMode.SelectedIndexChanged, AddressOf cmbMode_SelectedIndexChangedHandler
        AddHandler NewItem.CmdTrig.Click, AddressOf cmdTrig_ClickHandler

        Return NewItem
    End Function


    ''' <summary>
    ''' Does nothing on an empty collection. Removing only the last row keeps the remaining Tags at
    ''' 1 to Count, so the next add reuses the freed slot. After removing row 3 of 3, a new row gets
    ''' Count 3, Top 80 and label "CH 3".
    ''' </summary>
    Public Sub Remove()

        If (Me.Count > 0) Then

            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).LBLOutp)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).CmbMode)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).CmbTrigger)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).TxtIntensity)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).TxtIntensity2)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).TxtDelay)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).CmbTDelay)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).TxtPulse)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).CmbTPulse)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).TxtRetrig)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).CmbRetrig)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).Chk02)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).Chk04)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).CmdTrig)
            HostGroup.Controls.Remove(Me.Item(Me.Count - 1).TxtRating)

            ' Removing a control does not free its window handle, so the row's controls are disposed too.
            With Me.Item(Me.Count - 1)
                ' Every one of the row's fifteen controls is listed here, matching the fields set
                ' in AddNewConfigurationRow.
                For Each RowControl As Control In New Control() {.LBLOutp, .CmbMode, .CmbTrigger, .TxtIntensity, .TxtIntensity2, .TxtDelay, .CmbTDelay, .TxtPulse, .CmbTPulse, .TxtRetrig, .CmbRetrig, .Chk02, .Chk04, .CmdTrig, .TxtRating}
                    RowControl.Dispose()
                Next
            End With

            ' Removal from the list comes last because every Me.Item(Me.Count - 1) above must
            ' still refer to the row being torn down.
            MyBase.List.RemoveAt(Me.Count - 1)

        End If

    End Sub


    Public Event cmbMode_SelectedIndexChanged(ByVal iItem As Integer)

    Private Sub cmbMode_SelectedIndexChangedHandler(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Tag was set to the row's Count at creation, so subscribers receive a 1-based number and
        ' should read the row with Item(iItem - 1).
        RaiseEvent cmbMode_SelectedIndexChanged(CInt(CType(sender, ComboBox).Tag))

    End Sub

    Public Event cmdTrig_Click(ByVal iItem As Integer)

    Private Sub cmdTrig_ClickHandler(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Same relay for the row's Trigger button: the sender's Tag gives the 1-based row number
        ' passed to cmdTrig_Click.
        RaiseEvent cmdTrig_Click(CInt(CType(sender, Button).Tag))

    End Sub
End Class
