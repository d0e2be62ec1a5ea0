' Stand-in for the AxRDPCOMAPILib wrapper of the Windows Desktop Sharing viewer ActiveX control,
' which needs COM and Windows. It shows no picture: it connects over TCP to the last listener of
' the connection string, which is the shared desktop stand-in of stubs/Portal behind the tunnel,
' and speaks plain text there: it sends "name<Tab>password", the desktop answers "OK" or "REFUSED",
' then each virtual channel message goes as one line. Its events come on the control's UI thread.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Windows.Forms
Imports RDPCOMAPILib

Namespace AxRDPCOMAPILib

    Public Class _IRDPSessionEvents_OnConnectionTerminatedEvent
        Public discReason As Integer
        Public ExtendedInfo As Integer
    End Class

    Public Delegate Sub _IRDPSessionEvents_OnConnectionTerminatedEventHandler(sender As Object, e As _IRDPSessionEvents_OnConnectionTerminatedEvent)

    Public Class AxRDPViewer
        Inherits Control
        Implements IRDPSRAPIVirtualChannelManager, IRDPSRAPIVirtualChannel

        Public Event OnConnectionEstablished As EventHandler
        Public Event OnConnectionFailed As EventHandler
        Public Event OnConnectionTerminated As _IRDPSessionEvents_OnConnectionTerminatedEventHandler

        Public Property SmartSizing As Boolean

        ' The open connection's writer; Nothing while not connected.
        Private writer As StreamWriter

        Public ReadOnly Property VirtualChannelManager As IRDPSRAPIVirtualChannelManager
            Get
                Return Me
            End Get
        End Property

        Public Function CreateVirtualChannel(bstrChannelName As String, Priority As CHANNEL_PRIORITY, ChannelFlags As Integer) As IRDPSRAPIVirtualChannel Implements IRDPSRAPIVirtualChannelManager.CreateVirtualChannel
            Return Me
        End Function

        Public Sub SendData(bstrData As String, lAttendeeId As Integer, ChannelSendFlags As Integer) Implements IRDPSRAPIVirtualChannel.SendData
            If writer Is Nothing Then Throw New InvalidOperationException("Not connected.")
            writer.WriteLine(bstrData)
        End Sub

        ' There is no ActiveX object behind this control.
        Public Function GetOcx() As Object
            Return Nothing
        End Function

        Public Sub Connect(bstrConnectionString As String, bstrName As String, bstrPassword As String)
            Dim listeners = Regex.Matches(bstrConnectionString, "<L P=""(\d+)"" N=""([^""]*)""/>")
            Dim last As Match = listeners(listeners.Count - 1)
            If Not IsHandleCreated Then CreateHandle() ' the events come through BeginInvoke, which needs it
            Dim t As New Thread(Sub() Run(last.Groups(2).Value, CInt(last.Groups(1).Value), bstrName & vbTab & bstrPassword))
            t.IsBackground = True
            t.Start()
        End Sub

        Public Sub Disconnect()
            Dim w = writer
            writer = Nothing
            If w IsNot Nothing Then w.Close()
        End Sub

        Private Sub Run(cHost As String, nPort As Integer, cHello As String)
            Dim client As TcpClient = Nothing
            ' The tunnel may still be starting: try for a few seconds.
            For i = 1 To 50
                Try
                    client = New TcpClient(cHost, nPort)
                    Exit For
                Catch ex As SocketException
                    Thread.Sleep(100)
                End Try
            Next
            If client Is Nothing Then
                Raise(Sub() RaiseEvent OnConnectionFailed(Me, EventArgs.Empty))
                Return
            End If
            Dim reader As New StreamReader(client.GetStream())
            Dim w As New StreamWriter(client.GetStream()) With {.AutoFlush = True}
            Dim cAnswer As String = Nothing
            Try
                w.WriteLine(cHello)
                cAnswer = reader.ReadLine()
            Catch ex As IOException
            End Try
            If cAnswer <> "OK" Then
                client.Close()
                Raise(Sub() RaiseEvent OnConnectionFailed(Me, EventArgs.Empty))
                Return
            End If
            writer = w
            Raise(Sub() RaiseEvent OnConnectionEstablished(Me, EventArgs.Empty))
            ' The connection lasts until the desktop or the tunnel ends it, or Disconnect.
            Try
                Do While reader.ReadLine() IsNot Nothing
                Loop
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException
            End Try
            client.Close()
            If writer Is w Then
                writer = Nothing
                Raise(Sub() RaiseEvent OnConnectionTerminated(Me, New _IRDPSessionEvents_OnConnectionTerminatedEvent))
            End If
        End Sub

        Private Sub Raise(eventRaiser As Action)
            If Not IsDisposed Then BeginInvoke(eventRaiser)
        End Sub

    End Class

End Namespace
