<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A loopback listener in the DCC server's place: it keeps each command it reads and, unless
''' Silent, replies "ACK " and the command.
''' </summary>
Public Class Listener
    Implements IDisposable

    ''' <summary>
    ''' Port 0 lets the system pick a free port, so each test's listener gets its own port, and the
    ''' Port property reports the one chosen.
    ''' </summary>
    Private ReadOnly tcp As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
    ''' <summary>
    ''' Filled by the serving thread and read by the tests, so Last and Serve lock on this list
    ''' while they touch it.
    ''' </summary>
    Public ReadOnly Commands As New List(Of String)
    ''' <summary>
    ''' Read on each connection, so setting it takes effect from the next command on; while it is
    ''' True commands are still recorded but get no reply.
    ''' </summary>
    Public Silent As Boolean

    Public Sub New()
        tcp.Start()
        ' A background thread, so a listener that is never disposed does not keep the test process
        ' alive.
        Dim serving As New Threading.Thread(AddressOf Serve)
        serving.IsBackground = True
        serving.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            ' LocalEndpoint only holds the real port once Start has run, as the constructor
            ' already did.
            Return CType(tcp.LocalEndpoint, Net.IPEndPoint).Port
        End Get
    End Property

    ' The last command without its first field, this machine's address.
    Public Function Last() As String
        SyncLock Commands
            Dim command As String = Commands(Commands.Count - 1)
            Return command.Substring(command.IndexOf(":"c) + 1)
        End SyncLock
    End Function

    Private Sub Serve()
        Try
            Do
                ' Accepts one connection at a time, reads it, replies and closes it before the
                ' next one, like the DCC server it replaces.
                Using client As Net.Sockets.TcpClient = tcp.AcceptTcpClient()
                    Dim buffer(1023) As Byte
                    ' A single Read of up to 1024 bytes is taken as the whole command; a longer
                    ' command or one split over several packets would be cut short.
                    Dim command As String = Text.Encoding.Default.GetString(buffer, 0, client.GetStream.Read(buffer, 0, buffer.Length))
                    SyncLock Commands
                        Commands.Add(command)
                    End SyncLock
                    ' The reply echoes the whole command, address field included, which
                    ' ReplyIsShownAndTurnsTheBoxWhite relies on.
                    If Not Silent Then
                        Dim reply As Byte() = Text.Encoding.Default.GetBytes("ACK " & command)
                        client.GetStream.Write(reply, 0, reply.Length)
                    End If
                End Using
            Loop
        Catch ex As Exception
            ' The listener was stopped.
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tcp.Stop()
    End Sub
End Class

''' <summary>
''' Each test runs on a fresh instance with its own listener; Dispose closes the form and stops the
''' listener afterwards.
''' </summary>
Public Class ThrottleTests
    Implements IDisposable

    ''' <summary>
    ''' The tests share this key under LocalMachine, so they must run one after another and need
    ''' rights to write there.
    ''' </summary>
    Private Const KeyPath As String = "SOFTWARE\LanraVex\RailNetThrottle"
    ''' <summary>
    ''' The colours the form is expected to use for on or selected (Green) and off, unselected or
    ''' failed (Red).
    ''' </summary>
    Private ReadOnly Green As Color = Color.FromArgb(0, 192, 0)
    Private ReadOnly Red As Color = Color.FromArgb(255, 0, 0)
    Private ReadOnly server As New Listener
    Private frm As frmRailNetThrottle

    ' Starts the form as the program does, then points it at the listener.
    Private Sub Open()
        frm = New frmRailNetThrottle
        frm.Show()
        ' Set after Show, so whatever Show loaded from the registry is overwritten with the
        ' listener's address and port.
        frm.txtbxServerIP.Text = "127.0.0.1"
        frm.txtbxServerPort.Text = CStr(server.Port)
    End Sub

    Private Sub SelectLoco(ByVal address As String)
        frm.txtbxLocomotiveNumber.Text = address
        frm.btnSelectLoco.PerformClick()
    End Sub

    ' Raises a control's event through its protected On method, as the control itself does.
    Private Shared Sub Raise(ByVal ctl As Control, ByVal method As String, ByVal e As EventArgs)
        ' Finds the protected On method by name through reflection and calls it with e, so the
        ' form's handlers run without real mouse or keyboard input.
        ctl.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ctl, {e})
    End Sub

    Private Shared Sub MouseUp(ByVal ctl As Control)
        ' A left-button single click at (2, 2) with no wheel movement.
        Raise(ctl, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If frm IsNot Nothing Then frm.Dispose()
        server.Dispose()
    End Sub

    <Fact>
    Public Sub StartCreatesMissingKeyWithDefaultsAndChecks14Forward()
        ' The False argument means no error when the key is already missing, so the test always
        ' starts without it.
        Registry.LocalMachine.DeleteSubKeyTree(KeyPath, False)
        Open()
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(KeyPath)
            Assert.Equal("127.0.0.1", key.GetValue("ServerAddress"))
            Assert.Equal("8000", key.GetValue("PortAddress"))
        End Using
        Assert.True(frm.rad14.Checked)
        Assert.True(frm.radForward.Checked)
        Assert.Equal(0, frm.trkBarSpeed.Minimum)
        Assert.Equal(14, frm.trkBarSpeed.Maximum)
    End Sub

    <Fact>
    Public Sub StartReadsServerFromRegistry()
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(KeyPath)
            key.SetValue("ServerAddress", "localhost")
            key.SetValue("PortAddress", "9001")
        End Using
        ' Opened directly rather than through Open, so the boxes keep the values the form read
        ' from the registry.
        frm = New frmRailNetThrottle
        frm.Show()
        Assert.Equal("localhost", frm.txtbxServerIP.Text)
        Assert.Equal("9001", frm.txtbxServerPort.Text)
    End Sub

    <Fact>
    Public Sub SelectLocoSendsSLTitlesMarksRecallAndSavesServer()
        Open()
        SelectLoco("3")
        ' Commands are numbered from 1 per form: this first SL is 1, and each later command of any
        ' kind takes the next number.
        Assert.Equal("1:SL:3", server.Last())
        Assert.Equal("Throttle - Locomotive 3", frm.Text)
        Assert.Equal("", frm.txtbxLocomotiveNumber.Text)
        Assert.Equal("3", frm.btnRecall1.Text)
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(KeyPath)
            Assert.Equal("127.0.0.1", key.GetValue("ServerAddress"))
            Assert.Equal(CStr(server.Port), key.GetValue("PortAddress"))
        End Using

        SelectLoco("5")
        Assert.Equal("2:SL:5", server.Last())
        Assert.Equal("5", frm.btnRecall2.Text)
        ' Only the selected locomotive's recall button is green; the others, even empty ones, are
        ' red.
        Assert.Equal(Red, frm.btnRecall1.BackColor)
        Assert.Equal(Green, frm.btnRecall2.BackColor)
        Assert.Equal(Red, frm.btnRecall3.BackColor)

        ' The same address again takes its own slot and recall button, not new ones.
        SelectLoco("3")
        Assert.Equal("3:SL:3", server.Last())
        ' FindLoco gives the slot index of a known address, or the number of filled slots (two
        ' here) when the address is unknown.
        Assert.Equal(0, frm.FindLoco(3))
        Assert.Equal(2, frm.FindLoco(99))
        Assert.Equal(Green, frm.btnRecall1.BackColor)
        Assert.Equal(Red, frm.btnRecall2.BackColor)
        Assert.Equal("", frm.btnRecall3.Text)
    End Sub

    <Fact>
    Public Sub SelectLocoWithTextThatIsNotNumericOnlyClearsTheBox()
        Open()
        SelectLoco("abc")
        Assert.Equal("", frm.txtbxLocomotiveNumber.Text)
        ' Non-numeric text must not reach the server at all.
        Assert.Empty(server.Commands)
        Assert.Equal("Throttle", frm.Text)
    End Sub

    <Fact>
    Public Sub ReplyIsShownAndTurnsTheBoxWhite()
        Open()
        SelectLoco("3")
        ' The box shows the listener's reply, which starts "ACK " followed by the full command
        ' sent.
        Assert.StartsWith("ACK " & server.Commands(0), frm.txtbxCommunications.Text)
        Assert.Equal(Color.FromArgb(255, 255, 255), frm.txtbxCommunications.BackColor)

        server.Silent = True
        frm.btnFL.PerformClick()
        ' With Silent set the command still arrives, but no reply comes, so the box turns red and
        ' keeps the earlier reply text.
        Assert.Equal(2, server.Commands.Count)
        Assert.Equal(Red, frm.txtbxCommunications.BackColor)
        Assert.StartsWith("ACK " & server.Commands(0), frm.txtbxCommunications.Text)
    End Sub

    <Fact>
    Public Sub RefusedConnectionShowsAMessageBox()
        Open()
        Dim port As String = CStr(server.Port)
        ' Stopping the listener frees the port, so the next connection to it is refused.
        server.Dispose()
        frm.txtbxServerPort.Text = port
        Dim shown As Form = Nothing
        ' A Windows Forms timer ticks only while a message loop runs, as it does inside the modal
        ' message box shown on the refused connection.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    ' Any open form other than frm is taken to be the message box.
                                    For Each open As Form In Application.OpenForms
                                        If open IsNot frm Then shown = open
                                    Next
                                    ' Stops the timer before closing so the form is closed only
                                    ' once, which lets SelectLoco return.
                                    If shown IsNot Nothing Then closer.Stop() : shown.Close()
                                End Sub
        closer.Start()
        SelectLoco("3")
        Assert.NotNull(shown)
        Assert.Equal(Red, frm.txtbxCommunications.BackColor)
    End Sub

    <Fact>
    Public Sub EachFunctionButtonTogglesAndSendsItsGroup()
        Open()
        SelectLoco("3")
        ' The headlight starts on, so the first click on FL switches it off.
        frm.btnFL.PerformClick()
        ' Fields are number:FG1:address:function:state; function 0 is the headlight, now state 0.
        Assert.Equal("2:FG1:3:0:0", server.Last())
        Assert.Equal(Red, frm.btnFL.BackColor)
        Dim buttons As Button() = {frm.btnF1, frm.btnF2, frm.btnF3, frm.btnF4, frm.btnF5, frm.btnF6, frm.btnF7, frm.btnF8, frm.btnF9, frm.btnF10, frm.btnF11, frm.btnF12}
        For f As Integer = 1 To 12
            ' F1 to F4 go in FG1, F5 to F8 in FG2A and F9 to F12 in FG2B.
            Dim group As String = If(f <= 4, "FG1", If(f <= 8, "FG2A", "FG2B"))
            buttons(f - 1).PerformClick()
            ' The SL is command 1 and FL command 2, so Fn is command n + 2; for F5 that is
            ' "7:FG2A:3:5:1".
            Assert.Equal((f + 2) & ":" & group & ":3:" & f & ":1", server.Last())
            Assert.Equal(Green, buttons(f - 1).BackColor)
        Next
        frm.btnF1.PerformClick()
        ' After the 12 buttons (commands 3 to 14) a second F1 click is command 15 and switches F1
        ' back to 0.
        Assert.Equal("15:FG1:3:1:0", server.Last())
        Assert.Equal(Red, frm.btnF1.BackColor)
    End Sub

    <Fact>
    Public Sub SpeedButtonsMoveClampAndSendTH()
        Open()
        SelectLoco("3")
        ' A selected locomotive starts at speed 0 with 28 steps; the fast buttons move 4 and the
        ' slow ones 1.
        frm.btnFastIncrease.PerformClick()
        Assert.Equal("2:TH:3:4:28", server.Last())
        frm.btnSlowIncrease.PerformClick()
        Assert.Equal("3:TH:3:5:28", server.Last())
        frm.btnSlowDecrease.PerformClick()
        Assert.Equal("4:TH:3:4:28", server.Last())
        frm.btnFastDecrease.PerformClick()
        ' From 4, a fast decrease gives 0; from 1 (command 7) it also stops at 0 rather than -3.
        Assert.Equal("5:TH:3:0:28", server.Last())
        frm.btnSlowDecrease.PerformClick()
        Assert.Equal("6:TH:3:0:28", server.Last())
        frm.btnSlowIncrease.PerformClick()
        frm.btnFastDecrease.PerformClick()
        Assert.Equal("8:TH:3:0:28", server.Last())

        frm.trkBarSpeed.Value = 26
        frm.btnFastIncrease.PerformClick()
        ' 26 + 4 = 30 is held at the 28-step maximum; a further slow increase still sends 28.
        Assert.Equal("9:TH:3:28:28", server.Last())
        frm.btnSlowIncrease.PerformClick()
        Assert.Equal("10:TH:3:28:28", server.Last())
        Assert.Equal("28", frm.txtbxSpeed.Text)
    End Sub

    <Fact>
    Public Sub TrackbarShowsWhileDraggingAndSendsOnRelease()
        Open()
        SelectLoco("3")
        frm.trkBarSpeed.Value = 10
        ' While it is dragged, the trackbar holds the mouse.
        frm.trkBarSpeed.Capture = True
        Raise(frm.trkBarSpeed, "OnScroll", EventArgs.Empty)
        Assert.Equal("10", frm.txtbxSpeed.Text)
        ' Only the SL has been sent while dragging.
        Assert.Single(server.Commands)
        frm.trkBarSpeed.Capture = False
        ' Releasing the mouse sends the current value as TH.
        MouseUp(frm.trkBarSpeed)
        Assert.Equal("2:TH:3:10:28", server.Last())

        ' A key on the focused trackbar moves it and sends at once.
        Raise(frm.trkBarSpeed, "OnKeyDown", New KeyEventArgs(Keys.Up))
        Assert.Equal("11", frm.txtbxSpeed.Text)
        Assert.Equal("3:TH:3:11:28", server.Last())

        frm.radReverse.Checked = True
        frm.btnSlowIncrease.PerformClick()
        ' In reverse the speed is sent negative: 11 + 1 = 12 goes out as -12.
        Assert.Equal("4:TH:3:-12:28", server.Last())
    End Sub

    <Fact>
    Public Sub SpeedStepSetsRangeAndTheNextTH()
        Open()
        SelectLoco("3")
        frm.rad128.Checked = True
        Assert.Equal(128, frm.trkBarSpeed.Maximum)
        frm.btnFastIncrease.PerformClick()
        ' The step field follows the selected radio button, and the range changes as soon as it is
        ' checked.
        Assert.Equal("2:TH:3:4:128", server.Last())
        frm.rad14.Checked = True
        Assert.Equal(14, frm.trkBarSpeed.Maximum)
        frm.btnSlowIncrease.PerformClick()
        Assert.Equal("3:TH:3:5:14", server.Last())
    End Sub

    <Fact>
    Public Sub DirectionButtonsSendTHOnMouseUp()
        Open()
        SelectLoco("3")
        frm.btnFastIncrease.PerformClick()
        frm.radReverse.Checked = True
        MouseUp(frm.radReverse)
        ' Checking the radio button alone sends nothing; the mouse-up sends TH, here command 3
        ' with -4.
        Assert.Equal("3:TH:3:-4:28", server.Last())
        ' The new direction is kept for the locomotive and shown again when it is recalled.
        SelectLoco("5")
        ' Recall sends no command, so the next TH is number 5, the SL for 5 having been 4.
        frm.btnRecall1.PerformClick()
        Assert.True(frm.radReverse.Checked)
        frm.radForward.Checked = True
        MouseUp(frm.radForward)
        Assert.Equal("5:TH:3:4:28", server.Last())
    End Sub

    <Fact>
    Public Sub NewLocoAfterAReversedOneRunsForwardAt28()
        Open()
        SelectLoco("3")
        frm.rad14.Checked = True
        frm.radReverse.Checked = True
        frm.btnSlowIncrease.PerformClick()
        ' In reverse with 14 steps, one slow increase from 0 sends -1.
        Assert.Equal("2:TH:3:-1:14", server.Last())
        SelectLoco("5")
        ' The SL for 5 is command 3; a new locomotive starts forward with 28 steps whatever the
        ' last one used.
        Assert.True(frm.radForward.Checked)
        Assert.True(frm.rad28.Checked)
        frm.btnSlowIncrease.PerformClick()
        Assert.Equal("4:TH:5:1:28", server.Last())
    End Sub

    <Fact>
    Public Sub RecallRestoresEachLocomotive()
        Open()
        SelectLoco("3")
        frm.btnF2.PerformClick()
        frm.rad128.Checked = True
        frm.radReverse.Checked = True
        frm.trkBarSpeed.Value = 100
        MouseUp(frm.trkBarSpeed)
        SelectLoco("5")
        frm.btnFastIncrease.PerformClick()
        ' Counted after all the setup so the recall checks below can show that recalling sends
        ' nothing.
        Dim sent As Integer = server.Commands.Count

        frm.btnRecall1.PerformClick()
        Assert.Equal("RailNet Throttle - Locomotive 3", frm.Text)
        Assert.Equal(Green, frm.btnRecall1.BackColor)
        Assert.Equal(Red, frm.btnRecall2.BackColor)
        Assert.Equal(Green, frm.btnF2.BackColor)
        Assert.Equal(Green, frm.btnFL.BackColor)
        Assert.True(frm.rad128.Checked)
        Assert.True(frm.radReverse.Checked)
        Assert.Equal(100, frm.trkBarSpeed.Value)
        Assert.Equal("100", frm.txtbxSpeed.Text)
        frm.btnSlowIncrease.PerformClick()
        ' Speed 100 in reverse plus one slow step sends -101 with 128 steps.
        Assert.Equal(sent + 1 & ":TH:3:-101:128", server.Last())

        frm.btnRecall2.PerformClick()
        Assert.Equal("RailNet Throttle - Locomotive 5", frm.Text)
        Assert.Equal(Red, frm.btnF2.BackColor)
        Assert.True(frm.rad28.Checked)
        Assert.True(frm.radForward.Checked)
        Assert.Equal(4, frm.trkBarSpeed.Value)

        ' An empty recall button changes nothing.
        frm.btnRecall3.PerformClick()
        Assert.Equal("RailNet Throttle - Locomotive 5", frm.Text)
        Assert.Equal(Green, frm.btnRecall2.BackColor)
        ' Only the slow increase was sent since the count was taken; the two recalls and the empty
        ' button sent nothing.
        Assert.Equal(sent + 1, server.Commands.Count)
    End Sub

    <Fact>
    Public Sub AlwaysOnTopSetsAndClearsTopMost()
        Open()
        ' Checking the box sets the form's TopMost at once, with nothing else clicked.
        frm.chkbxOnTop.Checked = True
        Assert.True(frm.TopMost)
        frm.chkbxOnTop.Checked = False
        Assert.False(frm.TopMost)
    End Sub

    <Fact>
    Public Sub FindLocoGivesTheSlotOrTheSlotCount()
        Open()
        SelectLoco("3")
        SelectLoco("7")
        Assert.Equal(1, frm.FindLoco(7))
        ' Slots 0 and 1 hold 3 and 7, so the unknown 8 gives the count, 2.
        Assert.Equal(2, frm.FindLoco(8))
    End Sub
End Class
