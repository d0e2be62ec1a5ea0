Module Program

    ' Started as "RDP4.exe <session key> <company user id>", e.g. "RDP4.exe 123456789 7".
    Sub Main(args As String())
        Application.Run(New frm_Viewer(args(0), args(1)))
    End Sub

End Module
