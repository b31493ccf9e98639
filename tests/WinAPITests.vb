''' <summary>
''' Exercises the WinAPI wrappers for private INI files and the tick counter. Because xUnit builds a
''' new instance for each test, every test writes to its own temporary file, which Dispose deletes.
''' </summary>
Public Class WinAPITests
    Implements IDisposable

    Private ReadOnly IniFile As String = System.IO.Path.GetTempFileName()

    Private Function ReadKey(ByVal Section As String, ByVal Key As String) As String
        ' The buffer is 256 spaces long, and only the first Count characters are kept: the length
        ' the call reports it copied. A missing key yields the default "none".
        Dim Buffer As String = Space(256)
        Dim Count As Integer = WinAPI.GetPrivateProfileStringKey(Section, Key, "none", Buffer, Buffer.Length, IniFile)
        Return Left(Buffer, Count)
    End Function

    <Fact>
    Public Sub WrittenKeysReadBackAndMissingOnesGiveTheDefault()
        Assert.NotEqual(0, WinAPI.WritePrivateProfileStringKey("Output", "Mode", "Pulse", IniFile))
        WinAPI.WritePrivateProfileStringKey("Output", "Delay", "5", IniFile)
        ' Section and key names match without regard to case, so this overwrites the Mode value
        ' written above instead of adding a second key.
        WinAPI.WritePrivateProfileStringKey("output", "MODE", "Switched", IniFile)

        Assert.Equal("Switched", ReadKey("Output", "Mode"))
        Assert.Equal("5", ReadKey("OUTPUT", "delay"))
        Assert.Equal("none", ReadKey("Output", "Pulse"))
        Assert.Equal("none", ReadKey("Input", "Mode"))
    End Sub

    <Fact>
    Public Sub DeletedSectionGivesTheDefaultAndLeavesOthers()
        WinAPI.WritePrivateProfileStringKey("CH 1", "Mode", "Pulse", IniFile)
        WinAPI.WritePrivateProfileStringKey("CH 2", "Mode", "Selected", IniFile)

        ' A null key, passed as 0, makes this call remove the whole CH 1 section, so the empty
        ' value is not used.
        Assert.NotEqual(0, WinAPI.WritePrivateProfileStringNullKey("CH 1", 0, "", IniFile))

        Assert.Equal("none", ReadKey("CH 1", "Mode"))
        Assert.Equal("Selected", ReadKey("CH 2", "Mode"))
    End Sub

    <Fact>
    Public Sub TickCountDoesNotGoBack()
        Dim Before As Integer = WinAPI.GetTickCount()
        System.Threading.Thread.Sleep(50)

        ' The lower bound is 40 rather than 50 because the tick counter advances in coarse steps;
        ' the 5000 ceiling only allows for a slow machine.
        Assert.InRange(WinAPI.GetTickCount() - Before, 40, 5000)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        System.IO.File.Delete(IniFile)
    End Sub
End Class
