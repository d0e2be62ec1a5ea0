Imports System.Configuration
Imports System.Net

Public Class cls_post

    ' Posts the form data to the portal and returns the reply body; a failed request gives "".
    Public Function Send(cPostdata As String) As String
        Try
            Using client As New WebClient
                client.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
                Return client.UploadString(ConfigurationManager.AppSettings("PortalUrl"), cPostdata)
            End Using
        Catch ex As WebException
            Return ""
        End Try
    End Function

End Class
