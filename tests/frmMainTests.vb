''' <summary>
''' Drives frmMain through its own buttons and row controls. The constructor shows the form, which
''' runs Load, and then adds three channels. Each test gets its own form, which Dispose closes.
''' </summary>
Public Class frmMainTests
    Implements IDisposable

    Private ReadOnly Form As New frmMain

    Public Sub New()
        Form.Show()
        For i As Integer = 1 To 3
            Form.cmdAdd.PerformClick()
        Next
    End Sub

    <Fact>
    Public Sub AddButtonAddsVisibleChannelRows()
        Assert.Equal(3, Form.ConfigurationRows.Count)
        Assert.True(Form.ConfigurationRows(2).CmdTrig.Bottom <= Form.grpChannels.Height)
        Assert.True(Form.grpChannels.Bottom <= Form.ClientSize.Height)
    End Sub

    <Fact>
    Public Sub RemoveButtonTakesOffTheLastRow()
        ' The button is kept before removal so that its absence from the group box can be checked
        ' afterwards.
        Dim Last As Control = Form.ConfigurationRows(2).CmdTrig

        Form.cmdRemove.PerformClick()

        Assert.Equal(2, Form.ConfigurationRows.Count)
        Assert.False(Form.grpChannels.Controls.Contains(Last))
    End Sub

    <Fact>
    Public Sub ModeChangeShowsChannelAndMode()
        ' Index 1 is the second row, reported as CH 2, and item 1 of its mode list reads Pulse.
        Form.ConfigurationRows(1).CmbMode.SelectedIndex = 1

        Assert.Equal("CH 2: Pulse", Form.lblStatus.Text)
    End Sub

    <Fact>
    Public Sub TriggerPressShowsChannel()
        Form.ConfigurationRows(0).CmdTrig.PerformClick()

        Assert.Equal("CH 1: Trigger pressed", Form.lblStatus.Text)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
    End Sub
End Class
