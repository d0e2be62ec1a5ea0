Imports System.Configuration
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

' Each test opens frm_Viewer as Sub Main does, against the portal and shared desktop stand-in
' (stubs/Portal), through the tunnel stand-in and the viewer control's stand-in.
Public Class ViewerTests
    Implements IDisposable

    ''' <summary>
    ''' Portal numbers its sessions 1000 + argument position, so this key, given as the only key,
    ''' becomes session 1001, which is the pt_session_id the VC post must carry.
    ''' </summary>
    Private Const ServedKey As String = "123456789"
    Private portal As Process
    Private ReadOnly output As New StringBuilder
    Private form As frm_Viewer

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own portal process, which
    ''' Dispose kills.
    ''' </summary>
    Public Sub New()
        StartPortal(ServedKey)
    End Sub

    ''' <summary>
    ''' The form is closed before the portal goes, so its closing posts can still reach it; the
    ''' Finally kills the portal even if closing throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
        Finally
            portal.Kill()
        End Try
    End Sub

    Private Sub StartPortal(cKey As String)
        ' The portal listens at the same PortalUrl setting that cls_post posts to. Standard input
        ' is redirected so tests can type "stop", and standard output so every line lands in the
        ' log.
        portal = Process.Start(New ProcessStartInfo("mono", "Portal.exe " & ConfigurationManager.AppSettings("PortalUrl") & " " & cKey) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True,
            .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})
        ' Output lines arrive on another thread, so Log and Portal_Said lock the same builder.
        AddHandler portal.OutputDataReceived, Sub(sender, e) Log(e.Data)
        portal.BeginOutputReadLine()
        ' Posts made before the HttpListener starts would fail. The portal prints this only after
        ' starting the desktop listener and the HttpListener.
        WaitFor(Function() Portal_Said("portal: listening"))
    End Sub

    Private Sub Log(cLine As String)
        SyncLock output
            output.AppendLine(cLine)
        End SyncLock
    End Sub

    ''' <summary>
    ''' The log is never cleared, so it also holds the lines of a portal killed earlier in the same
    ''' test.
    ''' </summary>
    Private Function Portal_Said(cText As String) As Boolean
        SyncLock output
            Return output.ToString().Contains(cText)
        End SyncLock
    End Function

    ' Pumps the form's messages until the condition holds, for 15 seconds at most.
    Private Sub WaitFor(condition As Func(Of Boolean))
        Dim deadline = Now.AddSeconds(15)
        Do Until condition()
            Assert.True(Now < deadline, "timed out; the portal said:" & vbLf & output.ToString())
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    Private Sub Open(cKey As String)
        ' 7 is the company user id, which every post carries as pt_company_user_id=7.
        form = New frm_Viewer(cKey, 7)
        form.Show()
    End Sub

    Private Sub OpenConnected()
        Open(ServedKey)
        ' A hidden message panel alone is not enough: the VC line also shows that the connection
        ' was registered.
        WaitFor(Function() Not form.pnl_Message.Visible AndAlso Portal_Said("x=VC"))
    End Sub

    Private Function Field(cName As String) As Object
        Return GetType(frm_Viewer).GetField(cName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    ' Raises one of KeyboardJammer's shared events, as its hook does on a key.
    Private Sub RaiseJammerEvent(cName As String)
        ' Visual Basic keeps each event's delegate in a hidden field named after the event plus
        ' "Event". Invoking it with no arguments calls the handlers that the form attached.
        CType(GetType(frm_Viewer.KeyboardJammer).GetField(cName & "Event", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), [Delegate]).DynamicInvoke()
    End Sub

    <Fact>
    Public Sub Start_OpensConnectingInColoursWithKeyInTitle()
        Open(ServedKey)

        ' The nine-digit key appears in groups of three, 123-456-789.
        Assert.EndsWith(" " & pt.ProductVersion2() & " 123-456-789", form.Text)
        Assert.Equal(pt.Dic("ConnectingToRemoteScreenInProgress"), form.lbl_Message.Text)
        Assert.Equal(pt.Colors.Color4, form.BackColor)
        Assert.Equal(pt.Colors.Color1, form.pnl_Menu.BackColor)
        Assert.Equal(pt.Colors.Color2, form.cmd_Close.BackColor)
        Assert.Equal(pt.Colors.Color3, form.lbl_Message.BackColor)
        ' The menu panel is 10 pixels wider than the sum of its controls' widths.
        Assert.Equal(form.pnl_Menu.Controls.Cast(Of Control).Sum(Function(c) c.Width) + 10, form.pnl_Menu.Width)
        Assert.EndsWith(" " & pt.ProductVersion2(), form.ToolTip1.GetToolTip(form.PictureBox1))
    End Sub

    <Fact>
    Public Sub ServedKey_ConnectsThroughTunnelAndRegistersConnection()
        OpenConnected()

        Assert.True(Portal_Said("x=VT&key=123456789&pt_company_user_id=7 -> "))
        ' The viewer's name is empty, so the hello line starts with the Tab.
        Assert.True(Portal_Said("desktop: viewer '' connected"))
        Assert.True(form.pnl_Menu.Visible)
        ' The VC post takes its session id, 1001, from the last field of the VT reply; the portal
        ' answers 1, its first connection id.
        Assert.True(Portal_Said("x=VC&pt_session_id=1001&pt_company_user_id=7 -> 1"))
        Assert.Equal(1, Field("nPt_connection_id"))
        WaitFor(Function() form.lbl_ElteltIdo.Text <> "00:00:00")

        Dim nTunnel = Field("nTunnelProcessId")
        form.Hide()
        ' Hiding the form must not start another tunnel.
        Assert.Equal(nTunnel, Field("nTunnelProcessId")) ' hiding connects nothing
    End Sub

    <Fact>
    Public Sub ConnectionString_EndsWithTunnelsLocalListener()
        OpenConnected()

        ' The VT reply is base64:port:password:id. Base64 contains no colon, so element 0 is the
        ' invitation and element 1 the desktop port.
        Dim cReply = Regex.Match(output.ToString(), "x=VT\S* -> (\S+)").Groups(1).Value.Split(":"c)
        Dim cInvitation = Encoding.UTF8.GetString(Convert.FromBase64String(cReply(0)))
        ' /proc/<pid>/cmdline ends each argument with a NUL, so the split ends with an empty
        ' element. Length - 2 is then the local port that StartViewerSide appends, and Length - 3
        ' is the last token of the portal's argument.
        Dim tunnelArgs = IO.File.ReadAllText("/proc/" & Field("nTunnelProcessId") & "/cmdline").Split(ChrW(0))
        Assert.Equal(cReply(1), tunnelArgs(tunnelArgs.Length - 3))
        Assert.Equal(cInvitation.Substring(0, cInvitation.LastIndexOf("><L P=")) & "><L P=""" & tunnelArgs(tunnelArgs.Length - 2) & """ N=""127.0.0.1""/></T></C></E>",
                     Field("cConString"))
    End Sub

    <Fact>
    Public Sub UnknownKey_ShowsInvalidKeyAndConnectsNothing()
        Open("987654321")

        Assert.Equal(pt.Dic("YouEnteredInvalidSessionKeyPleaseCheckIt"), form.lbl_Message.Text)
        Assert.True(Portal_Said("x=VT&key=987654321&pt_company_user_id=7 -> unknown session key"))
        ' nTunnelProcessId stays 0 because no tunnel was started.
        Assert.Equal(0, Field("nTunnelProcessId"))
        Assert.False(Portal_Said("desktop: viewer"))
    End Sub

    <Fact>
    Public Sub KilledTunnel_ShowsTerminatedThenReconnects()
        OpenConnected()
        Dim nFirstTunnel As Integer = Field("nTunnelProcessId")

        Process.GetProcessById(nFirstTunnel).Kill()

        WaitFor(Function() form.lbl_Message.Text = pt.Dic("ConnectionToTheRemoteDesktopTerminated"))
        WaitFor(Function() form.lbl_Message.Text = pt.Dic("TryingToReconnect"))
        ' " -> 2" is the portal's second VC answer, which shows the reconnect was registered as a
        ' new connection.
        WaitFor(Function() Not form.pnl_Message.Visible AndAlso Portal_Said(" -> 2"))
        Assert.NotEqual(nFirstTunnel, Field("nTunnelProcessId"))
        Assert.Equal(2, Field("nPt_connection_id"))
    End Sub

    <Fact>
    Public Sub StoppedSharing_ReconnectsThroughOneTunnelAndViewer()
        OpenConnected()
        Dim first = Process.GetProcessById(Field("nTunnelProcessId"))

        ' "stop" shuts down the viewers' sockets and stops the desktop listener without restarting
        ' it.
        portal.StandardInput.WriteLine("stop")

        WaitFor(Function() Field("nTunnelProcessId") <> first.Id)
        WaitFor(Function() first.HasExited)
        ' After the reconnect attempts the form still holds exactly one viewer control.
        Assert.Single(form.Controls.OfType(Of AxRDPCOMAPILib.AxRDPViewer)())
        Dim n = pt.nVirtualChannelMessageId
        RaiseJammerEvent("AltTabPressed")
        ' The counter rises by exactly one for one Alt-Tab, even after reconnecting.
        Assert.Equal(n + 1, pt.nVirtualChannelMessageId)
    End Sub

    <Fact>
    Public Sub StoppedDesktop_ShowsFailed()
        portal.StandardInput.WriteLine("stop")
        WaitFor(Function() Portal_Said("desktop: sharing stopped"))

        ' VT still answers with the stopped listener's port, so a tunnel starts, but the viewer
        ' never gets "OK".
        Open(ServedKey)

        WaitFor(Function() form.lbl_Message.Text = pt.Dic("ConnectionToTheRemoteDesktopFailed"))
        Assert.True(form.pnl_Message.Visible)

        Dim tunnel = Process.GetProcessById(Field("nTunnelProcessId"))
        ' Closing the form also ends the tunnel process it started.
        form.Close()
        WaitFor(Function() tunnel.HasExited)
    End Sub

    <Fact>
    Public Sub FailedReconnect_OnceConnected_ShowsNoInvalidKey()
        OpenConnected()

        ' Killing the portal also ends the shared desktop, so the form starts reconnecting. The
        ' new portal knows only 111111111.
        portal.Kill() ' the shared desktop goes with it
        StartPortal("111111111")

        ' The first portal served this key, so an "unknown session key" answer for it can only
        ' come from the new portal.
        WaitFor(Function() Portal_Said("x=VT&key=123456789&pt_company_user_id=7 -> unknown session key"))
        ' Once connected, a refused key leaves the reconnect message up rather than the
        ' invalid-key message.
        Assert.Equal(pt.Dic("TryingToReconnect"), form.lbl_Message.Text)
    End Sub

    ' Under Mono, Form.WindowState does not report Maximized once the form is shown, so the
    ' hook that AxResize installs while maximized is tested on KeyboardJammer below.
    <Fact>
    Public Sub FullScreen_TogglesBorderlessAndSizable()
        OpenConnected()

        form.cmd_FullScreen.PerformClick()
        Assert.Equal(FormBorderStyle.None, form.FormBorderStyle)
        form.cmd_FullScreen.PerformClick()
        Assert.Equal(FormBorderStyle.Sizable, form.FormBorderStyle)
        Assert.Equal(FormWindowState.Normal, form.WindowState)
        ' Leaving full screen sets the button back to image 1.
        Assert.Equal(1, form.cmd_FullScreen.ImageIndex)
    End Sub

    <Fact>
    Public Sub KeyboardJammer_InstallsOneHookUntilUnjammed()
        ' HookId is shared, so the hook state carries over between forms and tests.
        Dim hookId = GetType(frm_Viewer.KeyboardJammer).GetField("HookId", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim jammer As New frm_Viewer.KeyboardJammer

        jammer.Jam()
        Dim nFirst As Integer = hookId.GetValue(Nothing)
        ' A second Jam while jammed keeps the same hook instead of installing another.
        jammer.Jam()
        Assert.NotEqual(0, nFirst)
        Assert.Equal(nFirst, hookId.GetValue(Nothing))

        jammer.UnJam()
        Assert.Equal(0, hookId.GetValue(Nothing))
        jammer.Jam()
        ' After UnJam, a new Jam installs a fresh hook with a different id.
        Assert.NotEqual(nFirst, hookId.GetValue(Nothing))
        ' The hook is shared state, so each test unjams before it ends.
        jammer.UnJam()
    End Sub

    <Fact>
    Public Sub AltTabAndEachAltRelease_ReachDesktop()
        OpenConnected()

        RaiseJammerEvent("AltTabPressed")
        RaiseJammerEvent("AltKeyUp")
        RaiseJammerEvent("AltKeyDown")
        RaiseJammerEvent("AltKeyUp")

        ' The counter holds the last id used. Four events give three consecutive ids, Tab followed
        ' by an ALT-relase for each AltKeyUp. AltKeyDown sends nothing: if it took an id, n - 1
        ' would not be a release.
        Dim n = pt.nVirtualChannelMessageId
        WaitFor(Function() Portal_Said("desktop: message " & n - 2 & vbTab & "keyboard" & vbTab & "TAB") AndAlso
                           Portal_Said("desktop: message " & n - 1 & vbTab & "keyboard" & vbTab & "ALT-relase") AndAlso
                           Portal_Said("desktop: message " & n & vbTab & "keyboard" & vbTab & "ALT-relase"))
    End Sub

    <Fact>
    Public Sub SmartSize_Toggles()
        OpenConnected()
        Dim viewer As AxRDPCOMAPILib.AxRDPViewer = form.AxRDPViewer1

        ' Each click flips SmartSizing: the first turns it off, the second back on.
        form.cmd_SmartSize.PerformClick()
        Assert.False(viewer.SmartSizing)
        form.cmd_SmartSize.PerformClick()
        Assert.True(viewer.SmartSizing)
    End Sub

    <Fact>
    Public Sub WindowsKeyMenu_SendsNumberedMessagesToDesktop()
        OpenConnected()

        form.cmd_WindowsKey.PerformClick()
        Assert.True(form.cmnu_Windowskey.Visible)
        form.WINXToolStripMenuItem.PerformClick()
        form.WINMToolStripMenuItem.PerformClick()

        ' Each menu item sends one "win" message under the next id, so WIN+X has n - 1 and WIN+M
        ' has n.
        Dim n = pt.nVirtualChannelMessageId
        WaitFor(Function() Portal_Said("desktop: message " & n - 1 & vbTab & "win" & vbTab & "WIN+X") AndAlso
                           Portal_Said("desktop: message " & n & vbTab & "win" & vbTab & "WIN+M"))
    End Sub

    <Fact>
    Public Sub Close_ReleasesAltEndsTunnelAndPostsVX()
        OpenConnected()
        Dim tunnel = Process.GetProcessById(Field("nTunnelProcessId"))

        form.cmd_Close.PerformClick()

        ' PerformClick on the close button disposes the form before returning.
        Assert.True(form.IsDisposed)
        WaitFor(Function() tunnel.HasExited)
        WaitFor(Function() Portal_Said("x=VX&id=1 -> ended"))
        ' The last numbered message sent is an Alt release.
        Assert.True(Portal_Said("desktop: message " & pt.nVirtualChannelMessageId & vbTab & "keyboard" & vbTab & "ALT-relase"))
        WaitFor(Function() Portal_Said("desktop: viewer left"))
    End Sub

    <Fact>
    Public Sub Close_AfterTunnelEnded_StillPostsVX()
        OpenConnected()
        Process.GetProcessById(Field("nTunnelProcessId")).Kill()
        WaitFor(Function() form.lbl_Message.Text = pt.Dic("ConnectionToTheRemoteDesktopTerminated"))

        ' The tunnel is already gone, yet closing still posts VX for connection 1.
        form.Close()

        WaitFor(Function() Portal_Said("x=VX&id=1 -> ended"))
    End Sub

End Class
