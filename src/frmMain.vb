''' <summary>
''' Hosts a growable list of channel rows inside grpChannels. Load builds the row collection before
''' either button can use it, and the Add and Remove buttons forward to it. The collection's mode
''' and trigger events come back with a channel number, which is turned into a status line.
''' </summary>
Public Class frmMain

    Friend WithEvents ConfigurationRows As clsConfigurationRowCollection

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ConfigurationRows = New clsConfigurationRowCollection(grpChannels)
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        ConfigurationRows.AddNewConfigurationRow()
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        ConfigurationRows.Remove()
    End Sub

    Private Sub ConfigurationRows_cmbMode_SelectedIndexChanged(ByVal iItem As Integer) Handles ConfigurationRows.cmbMode_SelectedIndexChanged
        ' iItem is the 1-based channel number; the collection's Item index is 0-based.
        lblStatus.Text = "CH " & iItem & ": " & ConfigurationRows(iItem - 1).CmbMode.Text
    End Sub

    Private Sub ConfigurationRows_cmdTrig_Click(ByVal iItem As Integer) Handles ConfigurationRows.cmdTrig_Click
        ' Only the channel number is needed here, so unlike the mode handler no row is looked up.
        lblStatus.Text = "CH " & iItem & ": Trigger pressed"
    End Sub
End Class
