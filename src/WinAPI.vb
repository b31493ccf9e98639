''' <summary>
''' Wraps kernel32 imports for a millisecond tick counter and for reading and writing ANSI .ini
''' files; each profile function is declared twice, with a String key and with an Int32 key, so that
''' passing 0 sends a null key pointer.
''' </summary>
Module WinAPI

#Region "GetTickCount"

    ''' <summary>
    ''' The result is milliseconds since system start; as a signed Integer it turns negative after
    ''' about 24.9 days.
    ''' </summary>
    Public Declare Function GetTickCount Lib "kernel32" () As Integer

#End Region

#Region "Declare for .ini file"

    Declare Function WritePrivateProfileStringKey Lib "kernel32" Alias "WritePrivateProfileStringA" ( _
        ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, _
        ByVal lpString As String, _
        ByVal lpFileName As String _
    ) As Int32

    ''' <summary>
    ''' With lpKeyName 0, Windows deletes the whole lpApplicationName section.
    ''' </summary>
    Declare Function WritePrivateProfileStringNullKey Lib "kernel32" Alias "WritePrivateProfileStringA" ( _
        ByVal lpApplicationName As String, _
        ByVal lpKeyName As Int32, _
        ByVal lpString As String, _
        ByVal lpFileName As String _
    ) As Int32

    ''' <summary>
    ''' lpReturnedString must hold nSize characters; the result counts the characters copied, not
    ''' counting the terminating null.
    ''' </summary>
    Declare Function GetPrivateProfileStringKey Lib "kernel32" Alias "GetPrivateProfileStringA" ( _
        ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, _
        ByVal lpDefault As String, _
        ByVal lpReturnedString As String, _
        ByVal nSize As Integer, _
        ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' With lpKeyName 0, the buffer receives every key name in the section, each ending in a null
    ''' character.
    ''' </summary>
    Private Declare Function GetPrivateProfileStringNullKey Lib "kernel32" Alias "GetPrivateProfileStringA" ( _
        ByVal lpApplicationName As String, _
        ByVal lpKeyName As Int32, _
        ByVal lpDefault As String, _
        ByVal lpReturnedString As String, _
        ByVal nSize As Integer, _
        ByVal lpFileName As String) As Integer

#End Region

End Module
