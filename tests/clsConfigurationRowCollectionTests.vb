''' <summary>
''' Checks row layout and removal against a bare GroupBox host. xUnit creates a new instance per
''' test, so each test starts with an empty collection and an empty host.
''' </summary>
Public Class clsConfigurationRowCollectionTests

    Private ReadOnly Host As New GroupBox
    Private ReadOnly Rows As New clsConfigurationRowCollection(Host)

    <Fact>
    Public Sub RowsArePlacedInTheHostByChannelNumber()
        For i As Integer = 1 To 3
            Rows.AddNewConfigurationRow()
        Next

        For n As Integer = 1 To 3
            Dim Row As clsConfigurationRowCollection.ConfigurationRow = Rows(n - 1)
            Assert.Equal("CH " & n, Row.LBLOutp.Text)
            For Each Ctl As Control In New Control() {Row.LBLOutp, Row.CmbMode, Row.CmdTrig, Row.TxtRating}
                Assert.Same(Host, Ctl.Parent)
                ' Rows start 32 pixels down and are spaced 24 apart, so channel 3 sits at 32 + 2 *
                ' 24 = 80.
                Assert.Equal(32 + (n - 1) * 24, Ctl.Top)
                Assert.Equal(n, Ctl.Tag)
            Next
        Next
        ' Each row puts 15 controls into the host, so three rows give 45; the four checked above
        ' are only some of them.
        Assert.Equal(45, Host.Controls.Count)
    End Sub

    <Fact>
    Public Sub RemoveTakesOffOnlyTheLastRowAndIsHarmlessWhenEmpty()
        Dim First As clsConfigurationRowCollection.ConfigurationRow = Rows.AddNewConfigurationRow()
        Dim Last As clsConfigurationRowCollection.ConfigurationRow = Rows.AddNewConfigurationRow()

        Rows.Remove()

        Assert.Equal(1, Rows.Count)
        Assert.Equal(15, Host.Controls.Count)
        Assert.False(Host.Controls.Contains(Last.CmdTrig))
        Assert.True(Host.Controls.Contains(First.CmdTrig))

        ' The second of these calls runs on an already empty collection and must leave both counts
        ' at zero without failing.
        Rows.Remove()
        Rows.Remove()
        Assert.Equal(0, Rows.Count)
        Assert.Equal(0, Host.Controls.Count)
    End Sub
End Class
