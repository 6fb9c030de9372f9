' Runs a throttle window that keeps per-locomotive state in the arLocomotiveData table and turns
' throttle actions into colon-separated text commands sent over TCP to a server. Selecting a
' number claims or adds a column in the table and puts the number on one of ten recall buttons;
' recalling finds that column again, and SetFunctionButtons repaints the function buttons,
' speed-step choice, direction and trackbar from it. Function toggles, speed buttons, trackbar
' release and direction clicks update the active column and call SendDCCServer, which connects,
' writes the command, waits up to two seconds for a reply and shows it. Every command starts with
' the local address and lngCommandNumber, which goes up by one after each send. The server address
' and port are read from the machine registry on load and written back on each selection.
Partial Public Class frmRailNetThrottle

    Private ActiveThread As Threading.Thread
    Private intActiveThreadState As Integer
    Private ActiveThreadStart As Threading.ThreadStart
    ''' <summary>
    ''' Sequence number placed after the local address in every command; set to 1 on load and
    ''' incremented after each call to SendDCCServer returns.
    ''' </summary>
    Private lngCommandNumber As Long
    ''' <summary>
    ''' Local address found at load; every command string starts with it.
    ''' </summary>
    Private strIPAddress As String
    ''' <summary>
    ''' Column of arLocomotiveData that the throttle, direction and function handlers write to. It
    ''' is 0 before any locomotive is selected, so those actions then go to column 0.
    ''' </summary>
    Private intActiveLocomotive As Integer
    ''' <summary>
    ''' One column per selected locomotive and 18 rows: 0 address, 1 to 13 the states of FL and F1
    ''' to F12, 14 speed, 15 speed-step maximum, 16 direction. It starts with a single column of
    ''' zeros, which counts as free because its address is 0.
    ''' </summary>
    Private arLocomotiveData(17, 0) As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Event Methods "

    'Add a Locomotive to the recall table.  Attempt to add it to the first open slot.  If no slot is available,
    'resize the table to accomodate it.
    Private Sub btnSelectLoco_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectLoco.Click

        Dim registKey As Microsoft.Win32.RegistryKey

        ' IsNumeric also accepts text such as 3.5, which CType then rounds to an Integer. Values
        ' outside the Integer range are cleared like text that is not numeric.
        If IsNumeric(txtbxLocomotiveNumber.Text) = False OrElse Math.Abs(CDbl(txtbxLocomotiveNumber.Text)) > Integer.MaxValue Then
            txtbxLocomotiveNumber.Text = ""
            Return
        End If

        ' AvailableSlot ends as the column to write. Found is -1, the value of True, on a hit and
        ' 0 otherwise.
        Dim AvailableSlot As Integer = 0
        Dim Found As Integer = 0

        'Search for an available slot.
        Do While AvailableSlot < arLocomotiveData.GetLength(1) And Found = 0
            ' A column is usable when its address row is 0 (never filled) or already holds this
            ' number, so selecting a locomotive again reuses its column and resets its state.
            ' Because 0 marks a free column, a locomotive numbered 0 looks the same as an empty
            ' one.
            If arLocomotiveData(0, AvailableSlot) = 0 Or arLocomotiveData(0, AvailableSlot) = CType(txtbxLocomotiveNumber.Text, Integer) Then Found = -1
            AvailableSlot += 1
        Loop
        ' The loop increments once past the hit, so a hit steps back by one. Example: columns hold
        ' 3 and 5 and 5 is entered; the hit at index 1 leaves AvailableSlot at 2, and this makes
        ' it 1.
        If Found <> 0 Then
            AvailableSlot -= 1
        Else
            ' With no hit, AvailableSlot equals the column count, which is the index of one new
            ' column. ReDim Preserve keeps all 18 rows and the existing columns. Example: two
            ' filled columns and 7 entered give AvailableSlot 2, the table grows to three columns
            ' and 7 goes into column 2.
            ReDim Preserve arLocomotiveData(17, AvailableSlot)
        End If

        'Add the available data.  Only the address is sent to the DCC.  The functions can be set by 
        'calling them individually at a later time.
        arLocomotiveData(0, AvailableSlot) = CType(txtbxLocomotiveNumber.Text, Integer) 'Address
        ' Rows 1 to 13 map to btnFL and btnF1 to btnF12 in SetFunctionButtons, where a value of 1
        ' paints the button green.
        arLocomotiveData(1, AvailableSlot) = 1 'Set the headlight to come on.
        arLocomotiveData(2, AvailableSlot) = 0 'Function 1
        arLocomotiveData(3, AvailableSlot) = 0 'Function 2
        arLocomotiveData(4, AvailableSlot) = 0 'Function 3
        arLocomotiveData(5, AvailableSlot) = 0 'Function 4
        arLocomotiveData(6, AvailableSlot) = 0 'Function 5
        arLocomotiveData(7, AvailableSlot) = 0 'Function 6
        arLocomotiveData(8, AvailableSlot) = 0 'Function 7
        arLocomotiveData(9, AvailableSlot) = 0 'Function 8
        arLocomotiveData(10, AvailableSlot) = 0 'Function 9
        arLocomotiveData(11, AvailableSlot) = 0 'Function 10
        ' Rows 12 and 13 are F11 and F12, also reset to off.
        arLocomotiveData(12, AvailableSlot) = 0
        arLocomotiveData(13, AvailableSlot) = 0
        ' Row 14 is the speed, starting at stop.
        arLocomotiveData(14, AvailableSlot) = 0
        ' Row 15 is the speed-step maximum; 28 makes SetFunctionButtons check rad28.
        arLocomotiveData(15, AvailableSlot) = 28
        ' Row 16 is the direction, 0 for forward and -1 for reverse.
        arLocomotiveData(16, AvailableSlot) = 0

        ' This is set before SetFunctionButtons runs, because that method reads rows 14 to 16
        ' through intActiveLocomotive and not through its argument.
        intActiveLocomotive = AvailableSlot

        'Set the functions and speed of the selected locomotive.

        Call SetFunctionButtons(AvailableSlot)

        'Send data to the DCCServer.
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":SL:" & Trim(txtbxLocomotiveNumber.Text), lngCommandNumber)
        ' The increment happens only after SendDCCServer returns, whether it read a reply, timed
        ' out or could not connect. Example: command number 4 for locomotive 12 ends in :4:SL:12,
        ' and the next command carries 5.
        lngCommandNumber += 1
        ' The title shows the text as typed, not the Integer it was converted to.
        Me.Text = "Throttle - Locomotive " & txtbxLocomotiveNumber.Text

        ' Every recall button is painted red first, so after the search below at most one is
        ' green.
        btnRecall1.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall2.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall3.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall4.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall5.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall6.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall7.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall8.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall9.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall10.BackColor = Color.FromArgb(255, 0, 0)

        ' The first button that already shows this text, or is empty, takes it and turns green.
        ' The match is on text, so 05 and 5 share a column but take two buttons. If all ten
        ' buttons hold other numbers, none turns green, though the column above was still filled.
        If btnRecall1.Text = txtbxLocomotiveNumber.Text Or btnRecall1.Text = "" Then
            btnRecall1.Text = txtbxLocomotiveNumber.Text
            btnRecall1.BackColor = Color.FromArgb(0, 192, 0)
        ElseIf btnRecall2.Text = txtbxLocomotiveNumber.Text Or btnRecall2.Text = "" Then
            btnRecall2.Text = txtbxLocomotiveNumber.Text
            btnRecall2.BackColor = Color.FromArgb(0, 192, 0)
        ElseIf btnRecall3.Text = txtbxLocomotiveNumber.Text Or btnRecall3.Text = "" Then
            btnRecall3.Text = txtbxLocomotiveNumber.Text
            btnRecall3.BackColor = Color.FromArgb(0, 192, 0)
        ElseIf btnRecall4.Text = txtbxLocomotiveNumber.Text Or btnRecall4.Text = "" Then
            btnRecall4.Text = txtbxLocomotiveNumber.Text
            btnRecall4.BackColor = Color.FromArgb(0, 192, 0)
        ElseIf btnRecall5.Text = txtbxLocomotiveNumber.Text Or btnRecall5.Text = "" Then
            btnRecall5.Text = txtbxLocomotiveNumber.Text
            btnRecall5.BackColor = Color.FromArgb(0, 192, 0)
        ElseIf btnRecall6.Text = txtbxLocomotiveNumber.Text Or btnRecall6.Text = "" Then
            btnRecall6.Text = txtbxLocomotiveNumber.Text
            btnRecall6.BackColor = Color.FromArgb(0, 192, 0)
        ElseIf btnRecall7.Text = txtbxLocomotiveNumber.Text Or btnRecall7.Text = "" Then
            btnRecall7.Text = txtbxLocomotiveNumber.Text
            btnRecall7.BackColor = Color.FromArgb(0, 192, 0)
        ElseIf btnRecall8.Text = txtbxLocomotiveNumber.Text Or btnRecall8.Text = "" Then
            btnRecall8.Text = txtbxLocomotiveNumber.Text
            btnRecall8.BackColor = Color.FromArgb(0, 192, 0)
        ElseIf btnRecall9.Text = txtbxLocomotiveNumber.Text Or btnRecall9.Text = "" Then
            btnRecall9.Text = txtbxLocomotiveNumber.Text
            btnRecall9.BackColor = Color.FromArgb(0, 192, 0)
        ElseIf btnRecall10.Text = txtbxLocomotiveNumber.Text Or btnRecall10.Text = "" Then
            btnRecall10.Text = txtbxLocomotiveNumber.Text
            btnRecall10.BackColor = Color.FromArgb(0, 192, 0)
        End If

        intActiveLocomotive = AvailableSlot
        ' The box is cleared only after the title and the recall buttons have used its text.
        txtbxLocomotiveNumber.Text = ""

        ' Set the registry value so that it automatically fills the server
        ' address and port. A user who may not write the machine-wide key keeps the
        ' values in the form only.
        Try
            ' The key is opened writable. A missing key returns Nothing, and the exception that
            ' follows, like a refused write, is dropped by the empty Catch.
            registKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\LanraVex\RailNetThrottle", True)
            registKey.SetValue("ServerAddress", txtbxServerIP.Text)
            registKey.SetValue("PortAddress", txtbxServerPort.Text)
            registKey.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Each command gets its own connection and one reply. While the command is outstanding the
    ''' reply box stays red. Every caller passes the current lngCommandNumber and increments it only
    ''' after this returns.
    ''' </summary>
    Private Sub SendDCCServer(ByVal strCommand As String, ByVal CommandSequence As Long)
        'Sends a string to the DCCServer and shows the reply.
        Dim strReturnData As String
        Dim strSplitData() As String
        Dim strReturnCommand As String
        ' 101 bytes, the most that the single read below can return.
        Dim bytReceived(100) As Byte

        ' The box returns to white only at the end, after a reply was read, so a failed connection
        ' or a timeout leaves it red.
        txtbxCommunications.BackColor = Color.FromArgb(255, 0, 0)

        'Send string command to server.
        'Create a client to send the command.
        Dim tcpClient As New System.Net.Sockets.TcpClient
        Try
            ' Port text that is not a whole number also throws here and is reported through the
            ' same message box.
            tcpClient.Connect(txtbxServerIP.Text, CType(txtbxServerPort.Text, Integer))
        Catch e As Exception
            ' The client is closed before the message box, so the failure path leaves no open
            ' connection.
            tcpClient.Close()
            MsgBox("Connection to Server failed with return code: " & e.Message)
            Return
        End Try
        'Convert from string to byte array.
        ' Encoding.Default is the system ANSI code page. The reply is decoded with the same
        ' encoding.
        Dim sendBytes As [Byte]() = System.Text.Encoding.Default.GetBytes(strCommand)
        ' No delimiter or length prefix is added; the command text is the whole message.
        tcpClient.GetStream.Write(sendBytes, 0, sendBytes.Length)

        'Read the reply in from the DCCServer.
        Dim dtStart As DateTime = DateTime.Now
        ' The wait polls instead of blocking and yields to the message loop on each pass. Other
        ' handlers, including ones that send commands, can therefore run during the wait. After
        ' two seconds with no data the connection is closed and nothing is shown.
        Do Until tcpClient.GetStream.DataAvailable = True
            Application.DoEvents()
            If DateTime.Compare(DateTime.Now, dtStart.AddSeconds(2)) > 0 Then
                tcpClient.Close()
                Return
            End If
        Loop
        ' The loop only ends this way when data is available; every other exit returns.
        If tcpClient.GetStream.DataAvailable = True Then
            ' One read only, and only the bytes it read are shown.
            Dim intBytesRead As Integer = tcpClient.GetStream.Read(bytReceived, 0, bytReceived.Length)
            strReturnData = System.Text.Encoding.Default.GetString(bytReceived, 0, intBytesRead)
            strSplitData = strReturnData.Split(":"c)
            txtbxCommunications.Text = strReturnData & vbCrLf & strReturnCommand
        End If
        ' The connection is closed after every exchange, so the next command connects again.
        tcpClient.Close()
        txtbxCommunications.BackColor = Color.FromArgb(255, 255, 255)

    End Sub

    ''' <summary>
    ''' Runs once before the form is used. Every command built later depends on lngCommandNumber and
    ''' strIPAddress, which are set here.
    ''' </summary>
    Private Sub frmRailNetThrottle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set default values.
        Dim registKey As Microsoft.Win32.RegistryKey

        lngCommandNumber = 1

        'Get the Local IP Address of the form.
        Dim hostInfo As System.Net.IPHostEntry = System.Net.Dns.GetHostByName(Net.Dns.GetHostName)
        ' Only the first address in the host's list is used. It becomes the prefix of every
        ' command, and it is also the server default until the registry values replace it.
        Dim address As New System.Net.IPAddress(hostInfo.AddressList(0).Address)
        strIPAddress = address.ToString()
        hostInfo = Nothing

        'Set the default Server Address to the same IP Address.
        txtbxServerIP.Text = strIPAddress
        ' The form starts in 14-step mode, forward and stopped. The trackbar range is also set
        ' explicitly to match.
        rad14.Select()
        radForward.Select()
        trkBarSpeed.Minimum = 0
        trkBarSpeed.Maximum = 14
        trkBarSpeed.Value = 0

        ' retrieve the values from registry
        Do
            Try
                ' The key is opened read-only. When the key does not exist, OpenSubKey returns
                ' Nothing and GetValue throws NullReferenceException, which is handled below. A
                ' key missing one of the values leaves that box empty.
                registKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\LanraVex\RailNetThrottle")
                txtbxServerIP.Text = CStr(registKey.GetValue("ServerAddress"))
                txtbxServerPort.Text = CStr(registKey.GetValue("PortAddress"))
                registKey.Close()
                ' The only normal way out of the loop.
                Exit Do
            Catch eX As Exception
                ' if no key, create key with default value
                If TypeOf eX Is NullReferenceException Then
                    ' Create the key with defaults, then loop back and read it again. Any other
                    ' exception, or a user who may not create the machine-wide key, leaves the
                    ' loop and keeps the values already in the text boxes.
                    Try
                        ' CreateSubKey is followed by a writable OpenSubKey of the same path
                        ' before the defaults are written.
                        registKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\LanraVex\RailNetThrottle")
                        registKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\LanraVex\RailNetThrottle", True)
                        ' These defaults are stored for the next pass of the loop, which then
                        ' reads them into the boxes.
                        registKey.SetValue("ServerAddress", "127.0.0.1")
                        registKey.SetValue("PortAddress", "8000")
                        registKey.Close()
                    Catch
                        ' If the key cannot be created or written, the loop stops, so a failure
                        ' here cannot repeat forever.
                        Exit Do
                    End Try
                Else
                    ' Any other exception also ends the loop and keeps the current box values.
                    Exit Do
                End If
            End Try
        Loop

    End Sub

    Private Sub trkBarSpeed_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trkBarSpeed.Scroll

        ' Only updates the display while dragging, when the trackbar holds the mouse. The command
        ' is then sent once, on mouse release, by trkBarSpeed_MouseUp. A scroll by keyboard or
        ' mouse wheel sends at once.
        txtbxSpeed.Text = CStr(trkBarSpeed.Value)
        If Not trkBarSpeed.Capture Then AdjustThrottle()

    End Sub
    ''' <summary>
    ''' CheckedChanged fires when this button is unchecked as well as when it is checked, so this
    ''' handler writes 14 in both cases. The value left in place depends on which radio button's
    ''' handler runs last. Lowering Maximum below the current trackbar value moves the value down
    ''' without a Scroll event, so nothing is sent until the next throttle change.
    ''' </summary>
    Private Sub rad14_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rad14.CheckedChanged

        trkBarSpeed.Maximum = 14
        arLocomotiveData(15, intActiveLocomotive) = 14

    End Sub

    ''' <summary>
    ''' Same pattern as rad14 with 28 steps. Row 15 is the value that SetFunctionButtons restores on
    ''' recall.
    ''' </summary>
    Private Sub rad28_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rad28.CheckedChanged

        trkBarSpeed.Maximum = 28
        arLocomotiveData(15, intActiveLocomotive) = 28

    End Sub
    ''' <summary>
    ''' Same pattern with 128 steps, the largest range the trackbar is given.
    ''' </summary>
    Private Sub rad128_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rad128.CheckedChanged

        trkBarSpeed.Maximum = 128
        arLocomotiveData(15, intActiveLocomotive) = 128
    End Sub

    ''' <summary>
    ''' Recall sends nothing to the server. It only makes the column holding this number active and
    ''' repaints the controls from it.
    ''' </summary>
    Private Sub btnRecall1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall1.Click

        If btnRecall1.Text = "" Then Return
        ' CType throws on text that is not a whole number. Recall buttons only receive text that
        ' passed the check in btnSelectLoco_Click.
        intActiveLocomotive = FindLoco(CType(btnRecall1.Text, Integer))
        SetFunctionButtons(intActiveLocomotive)
        Me.Text = "RailNet Throttle - Locomotive " & btnRecall1.Text

        ' All ten buttons are reset to red, then the clicked one is painted green below.
        btnRecall1.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall2.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall3.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall4.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall5.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall6.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall7.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall8.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall9.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall10.BackColor = Color.FromArgb(255, 0, 0)

        ' Because all ten were reset first, exactly one recall button is green afterwards.
        btnRecall1.BackColor = Color.FromArgb(0, 192, 0)
    End Sub

    ''' <summary>
    ''' Same as btnRecall1_Click, but it reads and paints the second button.
    ''' </summary>
    Private Sub btnRecall2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall2.Click

        If btnRecall2.Text = "" Then Return
        intActiveLocomotive = FindLoco(CType(btnRecall2.Text, Integer))
        SetFunctionButtons(intActiveLocomotive)
        Me.Text = "RailNet Throttle - Locomotive " & btnRecall2.Text

        btnRecall1.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall2.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall3.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall4.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall5.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall6.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall7.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall8.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall9.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall10.BackColor = Color.FromArgb(255, 0, 0)

        btnRecall2.BackColor = Color.FromArgb(0, 192, 0)
    End Sub

    ''' <summary>
    ''' Same as btnRecall1_Click for the third button.
    ''' </summary>
    Private Sub btnRecall3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall3.Click

        If btnRecall3.Text = "" Then Return
        intActiveLocomotive = FindLoco(CType(btnRecall3.Text, Integer))
        SetFunctionButtons(intActiveLocomotive)
        Me.Text = "RailNet Throttle - Locomotive " & btnRecall3.Text

        btnRecall1.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall2.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall3.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall4.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall5.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall6.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall7.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall8.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall9.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall10.BackColor = Color.FromArgb(255, 0, 0)

        btnRecall3.BackColor = Color.FromArgb(0, 192, 0)
    End Sub

    ''' <summary>
    ''' Same as btnRecall1_Click for the fourth button.
    ''' </summary>
    Private Sub btnRecall4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall4.Click

        If btnRecall4.Text = "" Then Return
        intActiveLocomotive = FindLoco(CType(btnRecall4.Text, Integer))
        SetFunctionButtons(intActiveLocomotive)
        Me.Text = "RailNet Throttle - Locomotive " & btnRecall4.Text

        btnRecall1.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall2.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall3.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall4.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall5.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall6.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall7.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall8.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall9.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall10.BackColor = Color.FromArgb(255, 0, 0)

        btnRecall4.BackColor = Color.FromArgb(0, 192, 0)
    End Sub

    ''' <summary>
    ''' Same as btnRecall1_Click for the fifth button.
    ''' </summary>
    Private Sub btnRecall5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall5.Click

        If btnRecall5.Text = "" Then Return
        intActiveLocomotive = FindLoco(CType(btnRecall5.Text, Integer))
        SetFunctionButtons(intActiveLocomotive)
        Me.Text = "RailNet Throttle - Locomotive " & btnRecall5.Text

        btnRecall1.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall2.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall3.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall4.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall5.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall6.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall7.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall8.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall9.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall10.BackColor = Color.FromArgb(255, 0, 0)

        btnRecall5.BackColor = Color.FromArgb(0, 192, 0)
    End Sub

    ''' <summary>
    ''' Same as btnRecall1_Click for the sixth button.
    ''' </summary>
    Private Sub btnRecall6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall6.Click

        If btnRecall6.Text = "" Then Return
        intActiveLocomotive = FindLoco(CType(btnRecall6.Text, Integer))
        SetFunctionButtons(intActiveLocomotive)
        Me.Text = "RailNet Throttle - Locomotive " & btnRecall6.Text

        btnRecall1.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall2.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall3.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall4.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall5.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall6.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall7.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall8.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall9.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall10.BackColor = Color.FromArgb(255, 0, 0)

        btnRecall6.BackColor = Color.FromArgb(0, 192, 0)
    End Sub

    ''' <summary>
    ''' Same as btnRecall1_Click for the seventh button.
    ''' </summary>
    Private Sub btnRecall7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall7.Click

        If btnRecall7.Text = "" Then Return
        intActiveLocomotive = FindLoco(CType(btnRecall7.Text, Integer))
        SetFunctionButtons(intActiveLocomotive)
        Me.Text = "RailNet Throttle - Locomotive " & btnRecall7.Text

        btnRecall1.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall2.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall3.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall4.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall5.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall6.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall7.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall8.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall9.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall10.BackColor = Color.FromArgb(255, 0, 0)

        btnRecall7.BackColor = Color.FromArgb(0, 192, 0)
    End Sub

    ''' <summary>
    ''' Same as btnRecall1_Click for the eighth button.
    ''' </summary>
    Private Sub btnRecall8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall8.Click

        If btnRecall8.Text = "" Then Return
        intActiveLocomotive = FindLoco(CType(btnRecall8.Text, Integer))
        SetFunctionButtons(intActiveLocomotive)
        Me.Text = "RailNet Throttle - Locomotive " & btnRecall8.Text

        btnRecall1.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall2.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall3.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall4.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall5.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall6.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall7.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall8.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall9.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall10.BackColor = Color.FromArgb(255, 0, 0)

        btnRecall8.BackColor = Color.FromArgb(0, 192, 0)
    End Sub

    ''' <summary>
    ''' Same as btnRecall1_Click for the ninth button.
    ''' </summary>
    Private Sub btnRecall9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall9.Click

        If btnRecall9.Text = "" Then Return
        intActiveLocomotive = FindLoco(CType(btnRecall9.Text, Integer))
        SetFunctionButtons(intActiveLocomotive)
        Me.Text = "RailNet Throttle - Locomotive " & btnRecall9.Text

        btnRecall1.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall2.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall3.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall4.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall5.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall6.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall7.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall8.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall9.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall10.BackColor = Color.FromArgb(255, 0, 0)

        btnRecall9.BackColor = Color.FromArgb(0, 192, 0)
    End Sub

    ''' <summary>
    ''' Same as btnRecall1_Click for the tenth button.
    ''' </summary>
    Private Sub btnRecall10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall10.Click

        If btnRecall10.Text = "" Then Return
        intActiveLocomotive = FindLoco(CType(btnRecall10.Text, Integer))
        SetFunctionButtons(intActiveLocomotive)
        Me.Text = "RailNet Throttle - Locomotive " & btnRecall10.Text

        btnRecall1.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall2.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall3.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall4.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall5.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall6.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall7.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall8.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall9.BackColor = Color.FromArgb(255, 0, 0)
        btnRecall10.BackColor = Color.FromArgb(255, 0, 0)

        btnRecall10.BackColor = Color.FromArgb(0, 192, 0)
    End Sub

    Private Sub gbDirection_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gbDirection.Enter

    End Sub

    Private Sub gbDirection_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gbDirection.MouseUp

    End Sub

    ''' <summary>
    ''' By mouse-up the click has already changed the radio buttons, so radReverse.Checked shows the
    ''' new direction. Speed comes from the displayed text. The direction is stored in row 16 (-1
    ''' reverse, 0 forward), as AdjustThrottle stores it.
    ''' </summary>
    Private Sub radForward_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles radForward.MouseUp

        Dim strDirection As String

        strDirection = ""
        If radReverse.Checked Then strDirection = "-"
        arLocomotiveData(16, intActiveLocomotive) = If(radReverse.Checked, -1, 0)
        ' Example: command number 9, locomotive 3, reverse checked, speed text 10 and a maximum of
        ' 28 give a command ending in :9:TH:3:-10:28.
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":TH:" & arLocomotiveData(0, intActiveLocomotive) & ":" & strDirection & Trim(txtbxSpeed.Text) & ":" & trkBarSpeed.Maximum, lngCommandNumber)
        lngCommandNumber += 1

    End Sub

    ''' <summary>
    ''' Builds the same command as radForward_MouseUp. Both read radReverse.Checked, so either
    ''' button reports the direction now selected. A click on the button that is already checked
    ''' sends the same direction again.
    ''' </summary>
    Private Sub radReverse_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles radReverse.MouseUp

        Dim strDirection As String

        strDirection = ""
        If radReverse.Checked Then strDirection = "-"
        arLocomotiveData(16, intActiveLocomotive) = If(radReverse.Checked, -1, 0)
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":TH:" & arLocomotiveData(0, intActiveLocomotive) & ":" & strDirection & Trim(txtbxSpeed.Text) & ":" & trkBarSpeed.Maximum, lngCommandNumber)
        lngCommandNumber += 1

    End Sub

#End Region

#Region " Functions to operate locomotive"
    ''' <summary>
    ''' Paints the thirteen function buttons from rows 1 to 13 of the given column, green for 1 and
    ''' red for anything else, then restores the speed-step choice, direction and speed. Every
    ''' caller passes the index it has just stored in intActiveLocomotive, so both parts read the
    ''' same column. Nothing is sent, because setting Checked and Value from code raises neither
    ''' MouseUp nor Scroll.
    ''' </summary>
    Private Sub SetFunctionButtons(ByVal LocomotiveIndex As Object)
        'Set the function buttons, speed and direction of the locomotive

        'Initialize the form and set the function buttons.
        If arLocomotiveData(1, LocomotiveIndex) = 1 Then
            btnFL.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnFL.BackColor = Color.FromArgb(255, 0, 0)
        End If
        If arLocomotiveData(2, LocomotiveIndex) = 1 Then
            btnF1.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnF1.BackColor = Color.FromArgb(255, 0, 0)
        End If
        If arLocomotiveData(3, LocomotiveIndex) = 1 Then
            btnF2.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnF2.BackColor = Color.FromArgb(255, 0, 0)
        End If
        If arLocomotiveData(4, LocomotiveIndex) = 1 Then
            btnF3.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnF3.BackColor = Color.FromArgb(255, 0, 0)
        End If
        If arLocomotiveData(5, LocomotiveIndex) = 1 Then
            btnF4.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnF4.BackColor = Color.FromArgb(255, 0, 0)
        End If
        If arLocomotiveData(6, LocomotiveIndex) = 1 Then
            btnF5.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnF5.BackColor = Color.FromArgb(255, 0, 0)
        End If
        If arLocomotiveData(7, LocomotiveIndex) = 1 Then
            btnF6.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnF6.BackColor = Color.FromArgb(255, 0, 0)
        End If
        If arLocomotiveData(8, LocomotiveIndex) = 1 Then
            btnF7.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnF7.BackColor = Color.FromArgb(255, 0, 0)
        End If
        If arLocomotiveData(9, LocomotiveIndex) = 1 Then
            btnF8.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnF8.BackColor = Color.FromArgb(255, 0, 0)
        End If
        If arLocomotiveData(10, LocomotiveIndex) = 1 Then
            btnF9.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnF9.BackColor = Color.FromArgb(255, 0, 0)
        End If
        If arLocomotiveData(11, LocomotiveIndex) = 1 Then
            btnF10.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnF10.BackColor = Color.FromArgb(255, 0, 0)
        End If
        If arLocomotiveData(12, LocomotiveIndex) = 1 Then
            btnF11.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnF11.BackColor = Color.FromArgb(255, 0, 0)
        End If
        If arLocomotiveData(13, LocomotiveIndex) = 1 Then
            btnF12.BackColor = Color.FromArgb(0, 192, 0)
        Else
            btnF12.BackColor = Color.FromArgb(255, 0, 0)
        End If
        ' Maximum is set from row 15 before Value is restored, because TrackBar keeps Value inside
        ' its range. Checking a radio button below also runs its CheckedChanged handler, which
        ' writes Maximum and row 15 again.
        trkBarSpeed.Maximum = arLocomotiveData(15, intActiveLocomotive)
        If arLocomotiveData(15, intActiveLocomotive) = 14 Then
            rad14.Checked = True
        ElseIf arLocomotiveData(15, intActiveLocomotive) = 128 Then
            rad128.Checked = True
        Else
            rad28.Checked = True
        End If
        ' Row 16 equal to 0 means forward; any other value shows reverse.
        If arLocomotiveData(16, intActiveLocomotive) = 0 Then
            radForward.Checked = True
        Else
            radReverse.Checked = True
        End If
        ' Row 14 is set through the trackbar, and the text box copies the value back, so the two
        ' always show the same speed.
        trkBarSpeed.Value = arLocomotiveData(14, intActiveLocomotive)
        txtbxSpeed.Text = CStr(trkBarSpeed.Value)

    End Sub

    ''' <summary>
    ''' Toggles row 1 between 0 and 1, repaints the button and sends the new state as function 0 of
    ''' group FG1. Example: switching it off on locomotive 3 with command number 7 gives a command
    ''' ending in :7:FG1:3:0:0.
    ''' </summary>
    Private Sub btnFL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFL.Click

        If arLocomotiveData(1, intActiveLocomotive) = 1 Then
            btnFL.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(1, intActiveLocomotive) = 0
        Else
            btnFL.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(1, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG1:" & arLocomotiveData(0, intActiveLocomotive) & ":0:" & arLocomotiveData(1, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub


    ''' <summary>
    ''' F1 to F4 are sent with group FG1 and their own number, so switching F1 on for locomotive 3
    ''' ends in :FG1:3:1:1. Any value other than 1 in the row is treated as off and becomes 1.
    ''' </summary>
    Private Sub btnF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF1.Click

        If arLocomotiveData(2, intActiveLocomotive) = 1 Then
            btnF1.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(2, intActiveLocomotive) = 0
        Else
            btnF1.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(2, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG1:" & arLocomotiveData(0, intActiveLocomotive) & ":1:" & arLocomotiveData(2, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub

    ''' <summary>
    ''' F2 follows the same toggle, with row 3 and function number 2.
    ''' </summary>
    Private Sub btnF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF2.Click

        If arLocomotiveData(3, intActiveLocomotive) = 1 Then
            btnF2.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(3, intActiveLocomotive) = 0
        Else
            btnF2.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(3, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG1:" & arLocomotiveData(0, intActiveLocomotive) & ":2:" & arLocomotiveData(3, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub

    ''' <summary>
    ''' F3 follows the same toggle, with row 4 and function number 3.
    ''' </summary>
    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click

        If arLocomotiveData(4, intActiveLocomotive) = 1 Then
            btnF3.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(4, intActiveLocomotive) = 0
        Else
            btnF3.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(4, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG1:" & arLocomotiveData(0, intActiveLocomotive) & ":3:" & arLocomotiveData(4, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub

    ''' <summary>
    ''' F4 is the last function sent in group FG1.
    ''' </summary>
    Private Sub btnF4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF4.Click

        If arLocomotiveData(5, intActiveLocomotive) = 1 Then
            btnF4.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(5, intActiveLocomotive) = 0
        Else
            btnF4.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(5, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG1:" & arLocomotiveData(0, intActiveLocomotive) & ":4:" & arLocomotiveData(5, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub

    ''' <summary>
    ''' F5 to F8 are sent with group FG2A; switching F5 on for locomotive 3 ends in :FG2A:3:5:1.
    ''' </summary>
    Private Sub btnF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF5.Click

        If arLocomotiveData(6, intActiveLocomotive) = 1 Then
            btnF5.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(6, intActiveLocomotive) = 0
        Else
            btnF5.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(6, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG2A:" & arLocomotiveData(0, intActiveLocomotive) & ":5:" & arLocomotiveData(6, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub

    ''' <summary>
    ''' F6 follows the same toggle, with row 7 and function number 6.
    ''' </summary>
    Private Sub btnF6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF6.Click

        If arLocomotiveData(7, intActiveLocomotive) = 1 Then
            btnF6.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(7, intActiveLocomotive) = 0
        Else
            btnF6.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(7, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG2A:" & arLocomotiveData(0, intActiveLocomotive) & ":6:" & arLocomotiveData(7, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub

    ''' <summary>
    ''' F7 follows the same toggle, with row 8 and function number 7.
    ''' </summary>
    Private Sub btnF7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF7.Click

        If arLocomotiveData(8, intActiveLocomotive) = 1 Then
            btnF7.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(8, intActiveLocomotive) = 0
        Else
            btnF7.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(8, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG2A:" & arLocomotiveData(0, intActiveLocomotive) & ":7:" & arLocomotiveData(8, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub

    ''' <summary>
    ''' F8 is the last function sent in group FG2A.
    ''' </summary>
    Private Sub btnF8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF8.Click

        If arLocomotiveData(9, intActiveLocomotive) = 1 Then
            btnF8.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(9, intActiveLocomotive) = 0
        Else
            btnF8.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(9, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG2A:" & arLocomotiveData(0, intActiveLocomotive) & ":8:" & arLocomotiveData(9, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub

    ''' <summary>
    ''' F9 to F12 are sent with group FG2B; switching F9 off for locomotive 3 ends in :FG2B:3:9:0.
    ''' </summary>
    Private Sub btnF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF9.Click

        If arLocomotiveData(10, intActiveLocomotive) = 1 Then
            btnF9.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(10, intActiveLocomotive) = 0
        Else
            btnF9.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(10, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG2B:" & arLocomotiveData(0, intActiveLocomotive) & ":9:" & arLocomotiveData(10, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub

    ''' <summary>
    ''' F10 follows the same toggle, with row 11 and function number 10.
    ''' </summary>
    Private Sub btnF10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF10.Click

        If arLocomotiveData(11, intActiveLocomotive) = 1 Then
            btnF10.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(11, intActiveLocomotive) = 0
        Else
            btnF10.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(11, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG2B:" & arLocomotiveData(0, intActiveLocomotive) & ":10:" & arLocomotiveData(11, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub

    ''' <summary>
    ''' F11 follows the same toggle, with row 12 and function number 11.
    ''' </summary>
    Private Sub btnF11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF11.Click

        If arLocomotiveData(12, intActiveLocomotive) = 1 Then
            btnF11.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(12, intActiveLocomotive) = 0
        Else
            btnF11.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(12, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG2B:" & arLocomotiveData(0, intActiveLocomotive) & ":11:" & arLocomotiveData(12, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub

    ''' <summary>
    ''' F12 uses row 13, the last function row in the table.
    ''' </summary>
    Private Sub btnF12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF12.Click

        If arLocomotiveData(13, intActiveLocomotive) = 1 Then
            btnF12.BackColor = Color.FromArgb(255, 0, 0)
            arLocomotiveData(13, intActiveLocomotive) = 0
        Else
            btnF12.BackColor = Color.FromArgb(0, 192, 0)
            arLocomotiveData(13, intActiveLocomotive) = 1
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":FG2B:" & arLocomotiveData(0, intActiveLocomotive) & ":12:" & arLocomotiveData(13, intActiveLocomotive), lngCommandNumber)
        lngCommandNumber += 1
    End Sub

    ''' <summary>
    ''' Searches the address row for the first column equal to LocomotiveNumber. A hit returns that
    ''' column's index; no hit returns the column count, one past the last column. A lookup of 0
    ''' matches the first free column. The parameter and the result are both Object, so the
    ''' comparison and the caller's assignment are late bound.
    ''' </summary>
    Public Function FindLoco(ByVal LocomotiveNumber As Object) As Object

        'Function searches through the array to find the address of the locomotive passed from the selection process.

        Dim boolFound As Boolean
        Dim CtrLok As Integer
        CtrLok = 0
        boolFound = False
        'Find the locomotive.
        Do While CtrLok < arLocomotiveData.GetLength(1) And Not boolFound
            If arLocomotiveData(0, CtrLok) = LocomotiveNumber Then boolFound = True
            CtrLok += 1
        Loop
        ' The loop increments once past the hit, so a hit steps back by one. Example: with
        ' addresses 3, 5 and 0, looking up 5 stops with CtrLok at 2 and returns 1; looking up 9
        ' returns 3.
        If boolFound = True Then CtrLok -= 1
        Return CtrLok

    End Function

    ''' <summary>
    ''' All speed changes from the trackbar and speed buttons go through here. It copies the
    ''' trackbar into row 14 and the display, records the direction in row 16, and sends TH with a
    ''' signed speed and the current maximum. Example: reverse at 10 of 28 on locomotive 3 ends in
    ''' :TH:3:-10:28, and a stop in reverse is sent as -0.
    ''' </summary>
    Private Sub AdjustThrottle()

        Dim strDirection As String
        arLocomotiveData(14, intActiveLocomotive) = trkBarSpeed.Value
        txtbxSpeed.Text = CStr(trkBarSpeed.Value)
        strDirection = ""
        If radReverse.Checked = True Then
            strDirection = "-"
            arLocomotiveData(16, intActiveLocomotive) = -1
        Else
            arLocomotiveData(16, intActiveLocomotive) = 0
        End If
        Call SendDCCServer(strIPAddress & ":" & lngCommandNumber & ":TH:" & arLocomotiveData(0, intActiveLocomotive) & ":" & strDirection & arLocomotiveData(14, intActiveLocomotive) & ":" & trkBarSpeed.Maximum, lngCommandNumber)
        lngCommandNumber += 1

    End Sub

    ''' <summary>
    ''' Setting Value from code raises no Scroll event, so AdjustThrottle is called directly. It
    ''' sends a command even when the value was already at the limit.
    ''' </summary>
    Private Sub btnFastIncrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFastIncrease.Click

        ' Steps up by 4 and stops at Maximum. At 26 of 28, 30 is not below 28, so the value
        ' becomes 28; at 24, 28 is also not below 28, which gives the same result.
        If (trkBarSpeed.Value + 4) < trkBarSpeed.Maximum Then
            trkBarSpeed.Value += 4
        Else
            trkBarSpeed.Value = trkBarSpeed.Maximum
        End If
        AdjustThrottle()

    End Sub

    ''' <summary>
    ''' The one point where dragging the trackbar sends a command. Scroll only updates the display
    ''' while the trackbar holds the mouse.
    ''' </summary>
    Private Sub trkBarSpeed_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trkBarSpeed.MouseUp
        AdjustThrottle()
    End Sub

    Private Sub btnSlowIncrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlowIncrease.Click

        ' Steps up by 1 and stops at Maximum; at 27 of 28 the else branch sets 28.
        If (trkBarSpeed.Value + 1) < trkBarSpeed.Maximum Then
            trkBarSpeed.Value += 1
        Else
            trkBarSpeed.Value = trkBarSpeed.Maximum
        End If
        AdjustThrottle()

    End Sub

    Private Sub btnSlowDecrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlowDecrease.Click

        ' Steps down by 1 and stops at Minimum, which is 0 from load. At 1, 0 is not above 0, so
        ' the value is set to 0.
        If (trkBarSpeed.Value - 1) > trkBarSpeed.Minimum Then
            trkBarSpeed.Value -= 1
        Else
            trkBarSpeed.Value = trkBarSpeed.Minimum
        End If
        AdjustThrottle()

    End Sub

    Private Sub btnFastDecrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFastDecrease.Click

        ' At 3, -1 is not above 0, so the value is set to Minimum instead of going below the
        ' range.
        If (trkBarSpeed.Value - 4) > trkBarSpeed.Minimum Then
            trkBarSpeed.Value -= 4
        Else
            trkBarSpeed.Value = trkBarSpeed.Minimum
        End If
        AdjustThrottle()

    End Sub

    ''' <summary>
    ''' Keeps the window above other windows while the box is checked, and releases it when the box
    ''' is cleared.
    ''' </summary>
    Private Sub chkbxOnTop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbxOnTop.CheckedChanged
        If chkbxOnTop.Checked = True Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub

#End Region

End Class
