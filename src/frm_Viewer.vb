' Shows a remote desktop through the RDP COM API viewer control, reached over a local tunnel.
' Showing the form calls Kapcsolodas, which posts the session key to a server, starts a tunnel
' process from the reply, points the reply's connection string at the tunnel's local port, and
' connects a fresh viewer control. Connection events drive two timers: one shows elapsed time, the
' other retries after a termination. A nested low-level keyboard hook, active only while the form
' is maximized, swallows Alt+Tab and Ctrl+Esc locally and relays Alt and Tab to the remote side
' over a virtual channel. Closing reports the end to the server and removes the tunnel and the
' hook.
Imports AxRDPCOMAPILib
Imports RDPCOMAPILib
Imports MSTSCLib
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

Public Class frm_Viewer

    ''' <summary>
    ''' The hook handle, delegate, flag and events are all Shared, so every instance works on one
    ''' hook, and the form subscribes to the shared events rather than to clsJ.
    ''' </summary>
    Public Class KeyboardJammer

        ''' <summary>
        ''' Layout must match the record Windows passes in lParam to a low-level keyboard hook,
        ''' field order and sizes included, or PtrToStructure reads the wrong values.
        ''' </summary>
        Private Structure KBDLLHOOKSTRUCT
            Public vkCode As Integer
            Public scanCode As Integer
            Public flags As Integer
            Public time As Integer
            Public dwExtraInfo As IntPtr
        End Structure

        Private Delegate Function HookCallback(ByVal nCode As Int32, ByVal wParam As Int32, ByVal lParam As IntPtr) As Int32
        Private Declare Auto Function SetWindowsHookEx Lib "user32.dll" (ByVal idHook As Int32, ByVal HookProc As HookCallback, ByVal hInstance As IntPtr, ByVal wParam As Int32) As Int32
        Private Declare Auto Function UnhookWindowsHookEx Lib "user32.dll" (ByVal idHook As Int32) As Int32

        <DllImport("user32.dll", EntryPoint:="CallNextHookEx", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.StdCall)>
        Private Shared Function CallNextHookEx(ByVal idHook As Int32, ByVal nCode As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Int32
        End Function

        Public Shared Event AltTabPressed()
        Public Shared Event AltTabRelased()
        Public Shared Event AltKeyDown()
        Public Shared Event AltKeyUp()
        ''' <summary>
        ''' Zero means no hook is installed; Jam installs only when it is zero and UnJam sets it
        ''' back.
        ''' </summary>
        Private Shared HookId As Int32 = 0
        Private Const Wh_Keyboard_LL As Int32 = 13
        Private Const Vk_Tab = 9
        Private Const Vk_Escape = 27
        Private Const WM_KEYUP = &H101
        Private Const WM_SYSKEYUP = &H105
        ''' <summary>
        ''' Holding the delegate in a Shared field keeps it from being garbage collected while
        ''' unmanaged code still calls it through the hook.
        ''' </summary>
        Private Shared HookDelegate As HookCallback
        ''' <summary>
        ''' True from the first Tab message seen with Alt held until that Tab's key-up, so a held,
        ''' repeating Tab raises AltTabPressed once.
        ''' </summary>
        Private Shared lAltTabFired As Boolean = False

        ''' <summary>
        ''' Called by Windows for keyboard messages while the hook is installed; returning 1
        ''' swallows the key locally, anything else comes from passing it down the chain.
        ''' </summary>
        Private Shared Function KeyBoardHookProc(ByVal nCode As Int32, ByVal wParam As Int32, ByVal lParam As IntPtr) As Int32

            ' Alt state is reported on every message, before the nCode check, so the form's Alt
            ' handlers run on any key event, not only on Alt's own.
            If My.Computer.Keyboard.AltKeyDown Then
                RaiseEvent AltKeyDown()
            Else
                RaiseEvent AltKeyUp()
            End If

            ' A negative nCode must be passed on without processing.
            If nCode < 0 Then Return CallNextHookEx(HookId, nCode, wParam, lParam)
            ' Marshal the data from the callback.
            Dim KeyInfo As KBDLLHOOKSTRUCT = DirectCast(Marshal.PtrToStructure(lParam, GetType(KBDLLHOOKSTRUCT)), KBDLLHOOKSTRUCT)

            ' Block Tab key in combination with ALT (Alt+Tab)
            If KeyInfo.vkCode = Vk_Tab And My.Computer.Keyboard.AltKeyDown() Then

                'This presents a very special case.  We need to handle the repeat issue
                'with the Tab key when combined with the Alt key; When pressed and held 
                'down, it repeats this and we get many Alt + Tab messages.

                If (wParam = WM_KEYUP Or wParam = WM_SYSKEYUP) AndAlso lAltTabFired = True Then
                    ' With the flag set, only the Tab's key-up clears it and raises AltTabRelased.
                    ' With it clear, any Tab message raises AltTabPressed once.
                    lAltTabFired = False
                    RaiseEvent AltTabRelased()
                ElseIf lAltTabFired = False Then
                    lAltTabFired = True
                    RaiseEvent AltTabPressed()
                End If

                ' Alt+Tab is swallowed on both press and release, so the local window switcher
                ' never sees it.
                Return 1

                ' Block Escape Key in combination with CTRL (CTRL+Esc)
            ElseIf KeyInfo.vkCode = Vk_Escape And My.Computer.Keyboard.CtrlKeyDown() Then
                ' Ctrl+Esc is swallowed without raising any event, so nothing is relayed for it.
                Return 1
            End If

            ' Yield to the next hook in the chain
            Return CallNextHookEx(HookId, nCode, wParam, lParam)
        End Function

        ''' <summary>
        ''' Clearing the flag on every call drops a press left pending by an earlier session;
        ''' calling again while installed does not add a second hook.
        ''' </summary>
        Public Sub Jam()

            lAltTabFired = False

            If HookId = 0 Then ' Hook not yet installed so set it
                HookDelegate = AddressOf KeyBoardHookProc
                ' A thread id of 0 makes the hook cover all input on the desktop; if the call
                ' fails it returns 0, HookId stays 0 and the next Jam tries again.
                HookId = SetWindowsHookEx(Wh_Keyboard_LL, HookDelegate, Marshal.GetHINSTANCE(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0)), 0)
            End If
        End Sub

        ''' <summary>
        ''' Also called when no hook is installed, from CloseSession and from AxResize whenever the
        ''' form is not maximized; it then passes 0.
        ''' </summary>
        Public Sub UnJam()
            UnhookWindowsHookEx(HookId)
            HookId = 0
        End Sub
    End Class

    ''' <summary>
    ''' Replaced by a new control on each Kapcsolodas and set to Nothing by CloseSession.
    ''' </summary>
    Public AxRDPViewer1 As New AxRDPCOMAPILib.AxRDPViewer

    ''' <summary>
    ''' Recreated for each connection; VirtualChanelSendData writes every relayed key through it.
    ''' </summary>
    Dim virtualChannel1 As IRDPSRAPIVirtualChannel

    Dim nPt_session_id As Integer = 0
    ''' <summary>
    ''' Stays 0 until OnConnectionEstablished stores the server's reply; CloseSession reports the
    ''' end only when it is nonzero.
    ''' </summary>
    Dim nPt_connection_id As Integer = 0
    Dim cPt_connection_sid As String = ""

    Dim cConString As String

    Dim cUser As String
    Dim cPassword As String

    Dim cKey9 As String

    Dim nPt_company_user_id As Integer

    Dim nTunnelProcessId As Integer

    ''' <summary>
    ''' Only its last letter matters: "d" after an Alt press, "u" after a relayed release; the "x"
    ''' start gives Mid a character to read on the first event.
    ''' </summary>
    Private cKeyLog As String = "x"

    Private clsJ As New KeyboardJammer

    ''' <summary>
    ''' Once set by a successful connection, a rejected key no longer shows a message, so failed
    ''' reconnect attempts stay quiet.
    ''' </summary>
    Private lMarcsatlakozottEgyszer As Boolean = False

    Private Sub frm_Viewer_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged

        ' Only showing the form connects; hiding it, as Dispose does on closing, does not.
        If Visible Then Kapcsolodas()

    End Sub

    Private Sub Kapcsolodas()

        ' The key is shown in groups of three, so "123456789" becomes "123-456-789".
        Dim cKey9M As String = Mid(cKey9, 1, 3) + "-" + Mid(cKey9, 4, 3) + "-" + Mid(cKey9, 7, 3)

        Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Text = Application.ProductName + " " + pt.ProductVersion2() + " " + cKey9M

        Dim Postdata As String = ""

        Dim post0 As New cls_post

        Postdata += "x=VT"

        Postdata += "&key=" + cKey9

        Postdata += "&pt_company_user_id=" & nPt_company_user_id

        ' The reply is colon-separated: field 0 is the Base64 connection string, 1 the tunnel
        ' argument, 2 the session password, 3 the session id. A reply with no colon gives UBound 0
        ' and counts as a rejected key.
        Dim Valasz As String = post0.Send(Postdata)

        Dim cValasz() As String = Split(Valasz, ":")

        If UBound(cValasz) = 0 Then

            If lMarcsatlakozottEgyszer = False Then

                Message(pt.Dic("YouEnteredInvalidSessionKeyPleaseCheckIt"))

            End If

        Else

            Dim tnl As New cls_tunnel

            ' The tunnel of an earlier attempt is stopped before a new one starts.
            StopTunnel()

            ' The returned process id is what StopTunnel kills later.
            nTunnelProcessId = tnl.StartViewerSide(cValasz(1))

            ' Converted implicitly from text, so a non-numeric field throws here.
            nPt_session_id = cValasz(3)

            Dim backToString As String = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(cValasz(0)))

            Dim cLocstarter As String = """><L P="""

            Dim cCon0 As String = Mid(backToString, 1, InStrRev(backToString, cLocstarter))

            cCon0 += "><L P=""" & tnl.nLocalPort & """ "

            cCon0 += "N=""127.0.0.1""/></T></C></E>"

            cConString = cCon0
            Dim cSessionPassword As String = cValasz(2)

            ' A new viewer control is created and added on every call, reconnects included; the
            ' earlier one is disposed first.
            AxRDPViewer1.Dispose()
            AxRDPViewer1 = New AxRDPCOMAPILib.AxRDPViewer

            'Manually add the control
            Me.Controls.Add(AxRDPViewer1)

            AxRDPViewer1.Dock = System.Windows.Forms.DockStyle.Fill
            AxRDPViewer1.TabStop = True

            ' AxResize installs the hook when a resize leaves the form maximized and removes it
            ' otherwise.
            AddHandler Resize, Sub() AxResize()

            RemoveJammerHandlers()
            AddHandler KeyboardJammer.AltTabPressed, AddressOf clsJ_AltTabPressed
            AddHandler KeyboardJammer.AltTabRelased, AddressOf clsJ_AltTabRelased
            AddHandler KeyboardJammer.AltKeyDown, AddressOf clsJ_AltKeyDown
            AddHandler KeyboardJammer.AltKeyUp, AddressOf clsJ_AltKeyUp

            AddHandler AxRDPViewer1.OnConnectionEstablished, AddressOf axRDPViewer1_OnConnectionEstablished
            AddHandler AxRDPViewer1.OnConnectionTerminated, AddressOf axRDPViewer1_OnConnectionTerminated
            AddHandler AxRDPViewer1.OnConnectionFailed, AddressOf axRDPViewer1_OnConnectionFailed

            ' The channel is created here, on the new control, before Connect is called.
            Me.virtualChannel1 = AxRDPViewer1.VirtualChannelManager.CreateVirtualChannel("foo", CHANNEL_PRIORITY.CHANNEL_PRIORITY_HI, 1)

            Me.AllowDrop = True
            AxRDPViewer1.AllowDrop = True
            AxRDPViewer1.Parent.AllowDrop = True

            ' The result arrives later through the three connection events wired above.
            AxRDPViewer1.Connect(cConString, cUser, cSessionPassword)

        End If

    End Sub

    Private Sub AxRDPViewer1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)

        ' A Windows key press is sent to the remote client as one key event and marked as input so
        ' the form does not act on it.
        If (e.KeyCode = Keys.RWin OrElse e.KeyCode = Keys.LWin) Then
            Dim rdpClient As IMsRdpClientNonScriptable = CType(Me.AxRDPViewer1.GetOcx(), IMsRdpClientNonScriptable)
            rdpClient.SendKeys(1, False, 91)
            e.IsInputKey = True
        End If
    End Sub

    ''' <summary>
    ''' Only stores the key and user id; connecting waits until the form becomes visible.
    ''' </summary>
    Public Sub New(ByVal cKey9_ As String, ByVal nPt_company_user_id_ As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        cKey9 = cKey9_
        nPt_company_user_id = nPt_company_user_id_

        Me.SetStyle(ControlStyles.UserMouse, True)

    End Sub
    ''' <summary>
    ''' The viewer and the server are only told once OnConnectionEstablished has set a connection
    ''' id; -1 from an unparsable reply also counts.
    ''' </summary>
    Private Sub CloseSession()

        If nPt_connection_id <> 0 Then
            ' Tells the remote side to release Alt in case it is still held there.
            VirtualChanelSendData("keyboard" + vbTab + "ALT-relase")

            AxRDPViewer1.Disconnect()

            AxRDPViewer1.Dispose()
            AxRDPViewer1 = Nothing

            Dim Postdata As String = ""

            Dim post0 As New cls_post

            ' Reports the end of the connection to the server under the id it issued.
            Postdata += "x=VX"

            Postdata += "&id=" & nPt_connection_id

            post0.Send(Postdata)
        End If

        ' The tunnel is stopped, and the hook and its shared event handlers removed, even when no
        ' connection was made.
        StopTunnel()
        RemoveJammerHandlers()
        clsJ.UnJam()

    End Sub

    Private Sub StopTunnel()
        Try
            Process.GetProcessById(nTunnelProcessId).Kill()
        Catch ex As Exception
            ' None was started yet, or it has already exited.
        End Try
    End Sub

    ' Removing them before they are added again keeps each handler to one, reconnects included.
    Private Sub RemoveJammerHandlers()
        RemoveHandler KeyboardJammer.AltTabPressed, AddressOf clsJ_AltTabPressed
        RemoveHandler KeyboardJammer.AltTabRelased, AddressOf clsJ_AltTabRelased
        RemoveHandler KeyboardJammer.AltKeyDown, AddressOf clsJ_AltKeyDown
        RemoveHandler KeyboardJammer.AltKeyUp, AddressOf clsJ_AltKeyUp
    End Sub

    Private Sub frm_Viewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        pnl_Menu.BackColor = pt.Colors.Color1
        cmd_FullScreen.BackColor = pt.Colors.Color2
        cmd_SmartSize.BackColor = cmd_FullScreen.BackColor
        cmd_Close.BackColor = cmd_FullScreen.BackColor
        cmd_WindowsKey.BackColor = cmd_FullScreen.BackColor

        Me.BackColor = pt.Colors.Color4

        Message(pt.Dic("ConnectingToRemoteScreenInProgress"))

        Dim nMenuWidth As Integer = 0

        ' Sizes the menu panel to fit its buttons: four 40-pixel buttons with 5 pixels of padding
        ' each side give 170.
        For Index As Integer = 0 To pnl_Menu.Controls.Count - 1
            nMenuWidth += pnl_Menu.Controls.Item(Index).Width

        Next

        pnl_Menu.Width = nMenuWidth + pnl_Menu.Padding.Left + pnl_Menu.Padding.Right

        ToolTip1.SetToolTip(Me.PictureBox1, Application.ProductName + " " + pt.ProductVersion2())

    End Sub

    Private Sub frm_Viewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        CloseSession()

        ' Disposing hides the form; the VisibleChanged handler reconnects only when shown, so no
        ' new connection starts here.
        Dispose()

        Exit Sub

    End Sub

    Private Sub axRDPViewer1_OnConnectionEstablished(sender As Object, e As EventArgs)

        ' The reconnect timer stops once a connection succeeds, reconnects included.
        tmr_Reconnect.Enabled = False
        lMarcsatlakozottEgyszer = True

        startTime = Now
        tmr_EllapsedTipe.Enabled = True

        tmr_Reconnect.Enabled = False
        Me.UseWaitCursor = False

        Message("")

        AxRDPViewer1.SmartSizing = True

        AxRDPViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        AxRDPViewer1.Visible = True
        AxRDPViewer1.BringToFront()

        pnl_Menu.BringToFront()
        AxRDPViewer1.Focus()

        Me.Refresh()
        Application.DoEvents()

        Dim Postdata As String = ""

        Dim post0 As New cls_post

        ' Registers the connection with the server; the returned id is what CloseSession reports
        ' with "VX".
        Postdata += "x=VC"
        Postdata += "&pt_session_id=" & nPt_session_id
        Postdata += "&pt_company_user_id=" & nPt_company_user_id

        Dim Valasz As String = post0.Send(Postdata)

        Try
            nPt_connection_id = Integer.Parse(Valasz)
        Catch ex As Exception
            nPt_connection_id = -1
        End Try

    End Sub

    Private Sub axRDPViewer1_OnConnectionTerminated(sender As Object, e As AxRDPCOMAPILib._IRDPSessionEvents_OnConnectionTerminatedEvent)

        tmr_EllapsedTipe.Enabled = False

        ' Shows the message only on the first termination; while retries run, each tick shows its
        ' own message.
        If tmr_Reconnect.Enabled = False Then
            Message(pt.Dic("ConnectionToTheRemoteDesktopTerminated"))
        End If

        tmr_Reconnect.Enabled = True

        Me.UseWaitCursor = True

    End Sub

    Private Sub axRDPViewer1_OnConnectionFailed(sender As Object, e As Object)

        ' A failure does not start the reconnect timer; only a termination does.
        tmr_EllapsedTipe.Enabled = False

        Message(pt.Dic("ConnectionToTheRemoteDesktopFailed"))

    End Sub

    Private Sub frm_Viewer_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        pnl_Menu.Top = 0
        ' Centers the menu at the top: a form 800 wide with a 170-wide menu gives Left 315.
        pnl_Menu.Left = (Me.Width - pnl_Menu.Width) / 2
        pnl_Menu.BringToFront()

        pnl_Message.Left = (Me.Width - pnl_Message.Width) / 2
        pnl_Message.Top = (Me.Height - pnl_Message.Height) / 2
        pnl_Message.BringToFront()
    End Sub

    ''' <summary>
    ''' Non-empty text covers the form with the message panel and hides the menu; empty text hides
    ''' the panel and shows the menu again.
    ''' </summary>
    Private Sub Message(cText As String)

        If cText <> "" Then
            lbl_Message.BackColor = pt.Colors.Color3
            lbl_Message.Text = cText

            pnl_Message.Visible = True
            pnl_Message.Dock = DockStyle.Fill
            pnl_Message.BringToFront()

        Else

            pnl_Message.Visible = False
            pnl_Message.SendToBack()
            lbl_Message.Text = 0
            pnl_Message.Dock = DockStyle.None

        End If

        pnl_Menu.Visible = Not pnl_Message.Visible

        Me.Refresh()
        Application.DoEvents()

    End Sub

    Private Sub VirtualChanelSendData(cAdat As String)

        ' Every message gets the next number from the shared counter, so a Tab is sent as 17, a
        ' tab, keyboard, a tab and TAB when the counter reaches 17.
        pt.nVirtualChannelMessageId = pt.nVirtualChannelMessageId + 1

        ' Send errors are ignored, including when no channel has been created yet.
        Try
            virtualChannel1.SendData(pt.nVirtualChannelMessageId & vbTab & cAdat, -1, 1)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub cmd_FullScreen_Click(sender As Object, e As EventArgs) Handles cmd_FullScreen.Click

        Dim lAlternativ As Boolean = False

        If lAlternativ And Fejlesztes() Then
            cmd_FullScreen.Visible = False

            VirtualChanelSendData("keyboard" + vbTab + "ALT-press")

            For index As Integer = 0 To 10
                Threading.Thread.Sleep(200)
                VirtualChanelSendData("keyboard" + vbTab + "TAB")

            Next

            VirtualChanelSendData("keyboard" + vbTab + "ALT-relase")

            cmd_FullScreen.Visible = True

        Else

            ' Toggles between a borderless maximized window and a sizable normal one; the
            ' resulting Resize installs or removes the keyboard hook through AxResize.
            If FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
                FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                WindowState = FormWindowState.Normal
                cmd_FullScreen.ImageIndex = 1
            Else
                FormBorderStyle = Windows.Forms.FormBorderStyle.None
                WindowState = FormWindowState.Maximized

            End If
        End If

    End Sub

    Private Sub cmd_SmartSize_Click(sender As Object, e As EventArgs) Handles cmd_SmartSize.Click

        AxRDPViewer1.SmartSizing = Not AxRDPViewer1.SmartSizing

    End Sub

    Private Sub cmd_Close_Click(sender As Object, e As EventArgs) Handles cmd_Close.Click
        Close()

        Exit Sub

    End Sub

    Dim startTime As DateTime

    Private Sub tmr_EllapsedTipe_Tick(sender As Object, e As EventArgs) Handles tmr_EllapsedTipe.Tick
        Dim elapsed = DateTime.Now.Subtract(startTime)
        ' Hours is the hours part of the TimeSpan and wraps after a day; 1 h 2 min 5 s shows as
        ' 01:02:05.
        lbl_ElteltIdo.Text = $"{elapsed.Hours:00}:{elapsed.Minutes:00}:{elapsed.Seconds:00}"

    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        Kapcsolodas()
    End Sub

    Private Sub tmr_Reconnect_Tick(sender As Object, e As EventArgs) Handles tmr_Reconnect.Tick

        ' The count is Static, so it persists across all ticks and is never reset after a
        ' successful reconnect.
        Static nTryCount As Integer = 0

        nTryCount = nTryCount + 1

        Message(pt.Dic("TryingToReconnect"))

        ' Reconnects on every third tick (3, 6, 9, ...), with the message refreshed on each tick
        ' in between.
        If nTryCount Mod 3 = 0 Then
            Kapcsolodas()
        End If

    End Sub

    Private Sub AxResize()

        ' The hook is active only while maximized, so Alt+Tab works normally in a windowed viewer.
        If Me.WindowState = FormWindowState.Maximized Then
            clsJ.Jam()
        Else
            clsJ.UnJam()
        End If

    End Sub

    Private Sub clsJ_AltTabPressed()
        ' Only the Tab is sent; the Alt press reaches the remote side through the separate Alt
        ' handling.
        VirtualChanelSendData("keyboard" + vbTab + "TAB")

        Exit Sub

    End Sub

    Private Sub clsJ_AltTabRelased()

        Exit Sub

    End Sub

    Private Sub clsJ_AltKeyUp()

        ' AltKeyUp is raised on every key message while Alt is up, so the log lets only one
        ' release through per press: from "x" it sends and becomes "xu", later events send
        ' nothing, and after AltKeyDown makes it "xud" the next one sends again.
        If Mid(cKeyLog, cKeyLog.Length, 1) <> "u" Then

            cKeyLog += "u"
            VirtualChanelSendData("keyboard" + vbTab + "ALT-relase")

        End If

        Exit Sub

    End Sub

    Private Sub clsJ_AltKeyDown()

        ' A press is logged as "d", so that the next release is sent again.
        If Mid(cKeyLog, cKeyLog.Length, 1) <> "d" Then cKeyLog += "d"

        Exit Sub

    End Sub

    Private Sub cmd_WindowsKey_Click(sender As Object, e As EventArgs) Handles cmd_WindowsKey.Click

        ' Opens the Windows-key menu just below the button.
        cmnu_Windowskey.Show(cmd_WindowsKey, New Point(0, cmd_WindowsKey.Height))

    End Sub

    Private Sub WINXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WINXToolStripMenuItem.Click
        ' Each menu item sends a Windows-key combination tagged "win" over the channel, then
        ' refocuses the viewer so typing goes back to the remote desktop.
        VirtualChanelSendData("win" + vbTab + "WIN+X")
        AxRDPViewer1.Focus()
    End Sub

    Private Sub WINUToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WINUToolStripMenuItem.Click
        VirtualChanelSendData("win" + vbTab + "WIN+U")
        AxRDPViewer1.Focus()
    End Sub

    Private Sub WINMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WINMToolStripMenuItem.Click
        VirtualChanelSendData("win" + vbTab + "WIN+M")
        AxRDPViewer1.Focus()
    End Sub
    Private Sub WINPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WINPToolStripMenuItem.Click
        VirtualChanelSendData("win" + vbTab + "WIN+P")
        AxRDPViewer1.Focus()
    End Sub

End Class
