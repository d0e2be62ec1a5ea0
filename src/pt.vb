Module pt

    ' The running id of the virtual channel messages.
    Public nVirtualChannelMessageId As Integer = 0

    Public Class Colors
        Public Shared ReadOnly Color1 As Color = Color.FromArgb(0, 64, 0)      ' menu panel
        Public Shared ReadOnly Color2 As Color = Color.FromArgb(0, 192, 0)     ' menu buttons
        Public Shared ReadOnly Color3 As Color = Color.Yellow                  ' message
        Public Shared ReadOnly Color4 As Color = Color.FromArgb(128, 255, 128) ' form
    End Class

    Private ReadOnly Texts As New Dictionary(Of String, String) From {
        {"ConnectingToRemoteScreenInProgress", "Connecting to the remote screen..."},
        {"YouEnteredInvalidSessionKeyPleaseCheckIt", "You entered an invalid session key. Please check it."},
        {"ConnectionToTheRemoteDesktopTerminated", "The connection to the remote desktop was terminated."},
        {"ConnectionToTheRemoteDesktopFailed", "The connection to the remote desktop failed."},
        {"TryingToReconnect", "Trying to reconnect..."}
    }

    Public Function Dic(cKey As String) As String
        Return Texts(cKey)
    End Function

    ' The program's version as "major.minor", e.g. "1.0".
    Public Function ProductVersion2() As String
        Return GetType(pt).Assembly.GetName().Version.ToString(2)
    End Function

    ' True only while the program runs under a debugger, i.e. in development.
    Public Function Fejlesztes() As Boolean
        Return Debugger.IsAttached
    End Function

End Module
