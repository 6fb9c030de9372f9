Partial Public Class frmRailNetThrottle
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents txtbxLocomotiveNumber As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectLoco As System.Windows.Forms.Button
    Friend WithEvents txtbxServerIP As System.Windows.Forms.TextBox
    Friend WithEvents txtbxServerPort As System.Windows.Forms.TextBox
    Friend WithEvents txtbxCommunications As System.Windows.Forms.TextBox
    Friend WithEvents trkBarSpeed As System.Windows.Forms.TrackBar
    Friend WithEvents btnF12 As System.Windows.Forms.Button
    Friend WithEvents btnFastIncrease As System.Windows.Forms.Button
    Friend WithEvents txtbxSpeed As System.Windows.Forms.TextBox
    Friend WithEvents btnRecall10 As System.Windows.Forms.Button
    Friend WithEvents rad14 As System.Windows.Forms.RadioButton
    Friend WithEvents rad28 As System.Windows.Forms.RadioButton
    Friend WithEvents rad128 As System.Windows.Forms.RadioButton
    Friend WithEvents btnF1 As System.Windows.Forms.Button
    Friend WithEvents btnF2 As System.Windows.Forms.Button
    Friend WithEvents btnF3 As System.Windows.Forms.Button
    Friend WithEvents btnF4 As System.Windows.Forms.Button
    Friend WithEvents btnRecall1 As System.Windows.Forms.Button
    Friend WithEvents btnRecall2 As System.Windows.Forms.Button
    Friend WithEvents btnF11 As System.Windows.Forms.Button
    Friend WithEvents btnRecall3 As System.Windows.Forms.Button
    Friend WithEvents btnSlowIncrease As System.Windows.Forms.Button
    Friend WithEvents btnRecall4 As System.Windows.Forms.Button
    Friend WithEvents btnRecall9 As System.Windows.Forms.Button
    Friend WithEvents btnRecall5 As System.Windows.Forms.Button
    Friend WithEvents btnRecall6 As System.Windows.Forms.Button
    Friend WithEvents btnRecall7 As System.Windows.Forms.Button
    Friend WithEvents btnRecall8 As System.Windows.Forms.Button
    Friend WithEvents btnSlowDecrease As System.Windows.Forms.Button
    Friend WithEvents gbSpeedStep As System.Windows.Forms.GroupBox
    Friend WithEvents gbDirection As System.Windows.Forms.GroupBox
    Friend WithEvents radForward As System.Windows.Forms.RadioButton
    Friend WithEvents radReverse As System.Windows.Forms.RadioButton
    Friend WithEvents btnFL As System.Windows.Forms.Button
    Friend WithEvents btnF5 As System.Windows.Forms.Button
    Friend WithEvents btnF6 As System.Windows.Forms.Button
    Friend WithEvents btnF7 As System.Windows.Forms.Button
    Friend WithEvents btnF8 As System.Windows.Forms.Button
    Friend WithEvents btnF9 As System.Windows.Forms.Button
    Friend WithEvents btnF10 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnFastDecrease As System.Windows.Forms.Button
    Friend WithEvents chkbxOnTop As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtbxLocomotiveNumber = New System.Windows.Forms.TextBox
        Me.btnSelectLoco = New System.Windows.Forms.Button
        Me.txtbxServerIP = New System.Windows.Forms.TextBox
        Me.txtbxServerPort = New System.Windows.Forms.TextBox
        Me.txtbxCommunications = New System.Windows.Forms.TextBox
        Me.trkBarSpeed = New System.Windows.Forms.TrackBar
        Me.txtbxSpeed = New System.Windows.Forms.TextBox
        Me.rad14 = New System.Windows.Forms.RadioButton
        Me.rad28 = New System.Windows.Forms.RadioButton
        Me.rad128 = New System.Windows.Forms.RadioButton
        Me.btnF1 = New System.Windows.Forms.Button
        Me.btnF2 = New System.Windows.Forms.Button
        Me.btnF3 = New System.Windows.Forms.Button
        Me.btnF4 = New System.Windows.Forms.Button
        Me.btnRecall1 = New System.Windows.Forms.Button
        Me.btnRecall2 = New System.Windows.Forms.Button
        Me.btnRecall3 = New System.Windows.Forms.Button
        Me.btnRecall4 = New System.Windows.Forms.Button
        Me.btnRecall5 = New System.Windows.Forms.Button
        Me.btnRecall6 = New System.Windows.Forms.Button
        Me.btnRecall7 = New System.Windows.Forms.Button
        Me.btnRecall8 = New System.Windows.Forms.Button
        Me.btnRecall9 = New System.Windows.Forms.Button
        Me.btnRecall10 = New System.Windows.Forms.Button
        Me.gbSpeedStep = New System.Windows.Forms.GroupBox
        Me.gbDirection = New System.Windows.Forms.GroupBox
        Me.radForward = New System.Windows.Forms.RadioButton
        Me.radReverse = New System.Windows.Forms.RadioButton
        Me.btnFL = New System.Windows.Forms.Button
        Me.btnF5 = New System.Windows.Forms.Button
        Me.btnF6 = New System.Windows.Forms.Button
        Me.btnF7 = New System.Windows.Forms.Button
        Me.btnF8 = New System.Windows.Forms.Button
        Me.btnF9 = New System.Windows.Forms.Button
        Me.btnF10 = New System.Windows.Forms.Button
        Me.btnF11 = New System.Windows.Forms.Button
        Me.btnF12 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnFastIncrease = New System.Windows.Forms.Button
        Me.btnSlowIncrease = New System.Windows.Forms.Button
        Me.btnSlowDecrease = New System.Windows.Forms.Button
        Me.btnFastDecrease = New System.Windows.Forms.Button
        Me.chkbxOnTop = New System.Windows.Forms.CheckBox
        CType(Me.trkBarSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSpeedStep.SuspendLayout()
        Me.gbDirection.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtbxLocomotiveNumber
        '
        Me.txtbxLocomotiveNumber.Location = New System.Drawing.Point(8, 8)
        Me.txtbxLocomotiveNumber.Name = "txtbxLocomotiveNumber"
        Me.txtbxLocomotiveNumber.Size = New System.Drawing.Size(32, 20)
        Me.txtbxLocomotiveNumber.TabIndex = 0
        Me.txtbxLocomotiveNumber.Text = ""
        '
        'btnSelectLoco
        '
        Me.btnSelectLoco.Location = New System.Drawing.Point(48, 8)
        Me.btnSelectLoco.Name = "btnSelectLoco"
        Me.btnSelectLoco.TabIndex = 1
        Me.btnSelectLoco.Text = "Select Loco"
        '
        'txtbxServerIP
        '
        Me.txtbxServerIP.Location = New System.Drawing.Point(128, 336)
        Me.txtbxServerIP.Name = "txtbxServerIP"
        Me.txtbxServerIP.Size = New System.Drawing.Size(72, 20)
        Me.txtbxServerIP.TabIndex = 2
        Me.txtbxServerIP.Text = "127.0.0.1"
        '
        'txtbxServerPort
        '
        Me.txtbxServerPort.Location = New System.Drawing.Point(128, 360)
        Me.txtbxServerPort.Name = "txtbxServerPort"
        Me.txtbxServerPort.Size = New System.Drawing.Size(32, 20)
        Me.txtbxServerPort.TabIndex = 3
        Me.txtbxServerPort.Text = "8000"
        '
        'txtbxCommunications
        '
        Me.txtbxCommunications.Location = New System.Drawing.Point(8, 288)
        Me.txtbxCommunications.Multiline = True
        Me.txtbxCommunications.Name = "txtbxCommunications"
        Me.txtbxCommunications.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtbxCommunications.Size = New System.Drawing.Size(272, 40)
        Me.txtbxCommunications.TabIndex = 4
        Me.txtbxCommunications.Text = ""
        '
        'trkBarSpeed
        '
        Me.trkBarSpeed.Location = New System.Drawing.Point(192, 56)
        Me.trkBarSpeed.Name = "trkBarSpeed"
        Me.trkBarSpeed.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.trkBarSpeed.Size = New System.Drawing.Size(42, 104)
        Me.trkBarSpeed.TabIndex = 5
        '
        'txtbxSpeed
        '
        Me.txtbxSpeed.Enabled = False
        Me.txtbxSpeed.Location = New System.Drawing.Point(192, 160)
        Me.txtbxSpeed.Name = "txtbxSpeed"
        Me.txtbxSpeed.Size = New System.Drawing.Size(32, 20)
        Me.txtbxSpeed.TabIndex = 6
        Me.txtbxSpeed.Text = ""
        '
        'rad14
        '
        Me.rad14.Location = New System.Drawing.Point(8, 16)
        Me.rad14.Name = "rad14"
        Me.rad14.Size = New System.Drawing.Size(40, 16)
        Me.rad14.TabIndex = 7
        Me.rad14.Text = "14"
        '
        'rad28
        '
        Me.rad28.Location = New System.Drawing.Point(48, 16)
        Me.rad28.Name = "rad28"
        Me.rad28.Size = New System.Drawing.Size(40, 16)
        Me.rad28.TabIndex = 8
        Me.rad28.Text = "28"
        '
        'rad128
        '
        Me.rad128.Location = New System.Drawing.Point(88, 16)
        Me.rad128.Name = "rad128"
        Me.rad128.Size = New System.Drawing.Size(48, 16)
        Me.rad128.TabIndex = 9
        Me.rad128.Text = "128"
        '
        'btnF1
        '
        Me.btnF1.BackColor = System.Drawing.SystemColors.Control
        Me.btnF1.Location = New System.Drawing.Point(48, 56)
        Me.btnF1.Name = "btnF1"
        Me.btnF1.Size = New System.Drawing.Size(32, 23)
        Me.btnF1.TabIndex = 10
        Me.btnF1.Text = "F1"
        '
        'btnF2
        '
        Me.btnF2.Location = New System.Drawing.Point(80, 56)
        Me.btnF2.Name = "btnF2"
        Me.btnF2.Size = New System.Drawing.Size(32, 23)
        Me.btnF2.TabIndex = 11
        Me.btnF2.Text = "F2"
        '
        'btnF3
        '
        Me.btnF3.Location = New System.Drawing.Point(16, 80)
        Me.btnF3.Name = "btnF3"
        Me.btnF3.Size = New System.Drawing.Size(32, 23)
        Me.btnF3.TabIndex = 12
        Me.btnF3.Text = "F3"
        '
        'btnF4
        '
        Me.btnF4.Location = New System.Drawing.Point(48, 80)
        Me.btnF4.Name = "btnF4"
        Me.btnF4.Size = New System.Drawing.Size(32, 23)
        Me.btnF4.TabIndex = 13
        Me.btnF4.Text = "F4"
        '
        'btnRecall1
        '
        Me.btnRecall1.Location = New System.Drawing.Point(8, 232)
        Me.btnRecall1.Name = "btnRecall1"
        Me.btnRecall1.Size = New System.Drawing.Size(40, 23)
        Me.btnRecall1.TabIndex = 14
        '
        'btnRecall2
        '
        Me.btnRecall2.Location = New System.Drawing.Point(48, 232)
        Me.btnRecall2.Name = "btnRecall2"
        Me.btnRecall2.Size = New System.Drawing.Size(40, 23)
        Me.btnRecall2.TabIndex = 15
        '
        'btnRecall3
        '
        Me.btnRecall3.Location = New System.Drawing.Point(88, 232)
        Me.btnRecall3.Name = "btnRecall3"
        Me.btnRecall3.Size = New System.Drawing.Size(40, 23)
        Me.btnRecall3.TabIndex = 16
        '
        'btnRecall4
        '
        Me.btnRecall4.Location = New System.Drawing.Point(128, 232)
        Me.btnRecall4.Name = "btnRecall4"
        Me.btnRecall4.Size = New System.Drawing.Size(40, 23)
        Me.btnRecall4.TabIndex = 17
        '
        'btnRecall5
        '
        Me.btnRecall5.Location = New System.Drawing.Point(168, 232)
        Me.btnRecall5.Name = "btnRecall5"
        Me.btnRecall5.Size = New System.Drawing.Size(40, 23)
        Me.btnRecall5.TabIndex = 18
        '
        'btnRecall6
        '
        Me.btnRecall6.Location = New System.Drawing.Point(8, 256)
        Me.btnRecall6.Name = "btnRecall6"
        Me.btnRecall6.Size = New System.Drawing.Size(40, 23)
        Me.btnRecall6.TabIndex = 19
        '
        'btnRecall7
        '
        Me.btnRecall7.Location = New System.Drawing.Point(48, 256)
        Me.btnRecall7.Name = "btnRecall7"
        Me.btnRecall7.Size = New System.Drawing.Size(40, 23)
        Me.btnRecall7.TabIndex = 20
        '
        'btnRecall8
        '
        Me.btnRecall8.Location = New System.Drawing.Point(88, 256)
        Me.btnRecall8.Name = "btnRecall8"
        Me.btnRecall8.Size = New System.Drawing.Size(40, 23)
        Me.btnRecall8.TabIndex = 21
        '
        'btnRecall9
        '
        Me.btnRecall9.Location = New System.Drawing.Point(128, 256)
        Me.btnRecall9.Name = "btnRecall9"
        Me.btnRecall9.Size = New System.Drawing.Size(40, 23)
        Me.btnRecall9.TabIndex = 22
        '
        'btnRecall10
        '
        Me.btnRecall10.Location = New System.Drawing.Point(168, 256)
        Me.btnRecall10.Name = "btnRecall10"
        Me.btnRecall10.Size = New System.Drawing.Size(40, 23)
        Me.btnRecall10.TabIndex = 23
        '
        'gbSpeedStep
        '
        Me.gbSpeedStep.Controls.Add(Me.rad14)
        Me.gbSpeedStep.Controls.Add(Me.rad28)
        Me.gbSpeedStep.Controls.Add(Me.rad128)
        Me.gbSpeedStep.Location = New System.Drawing.Point(136, 8)
        Me.gbSpeedStep.Name = "gbSpeedStep"
        Me.gbSpeedStep.Size = New System.Drawing.Size(144, 40)
        Me.gbSpeedStep.TabIndex = 24
        Me.gbSpeedStep.TabStop = False
        Me.gbSpeedStep.Text = "Speed Step"
        '
        'gbDirection
        '
        Me.gbDirection.Controls.Add(Me.radForward)
        Me.gbDirection.Controls.Add(Me.radReverse)
        Me.gbDirection.Location = New System.Drawing.Point(136, 184)
        Me.gbDirection.Name = "gbDirection"
        Me.gbDirection.Size = New System.Drawing.Size(144, 40)
        Me.gbDirection.TabIndex = 25
        Me.gbDirection.TabStop = False
        Me.gbDirection.Text = "Direction"
        '
        'radForward
        '
        Me.radForward.Location = New System.Drawing.Point(8, 16)
        Me.radForward.Name = "radForward"
        Me.radForward.Size = New System.Drawing.Size(64, 16)
        Me.radForward.TabIndex = 26
        Me.radForward.Text = "Forward"
        '
        'radReverse
        '
        Me.radReverse.Location = New System.Drawing.Point(72, 16)
        Me.radReverse.Name = "radReverse"
        Me.radReverse.Size = New System.Drawing.Size(64, 16)
        Me.radReverse.TabIndex = 26
        Me.radReverse.Text = "Reverse"
        '
        'btnFL
        '
        Me.btnFL.BackColor = System.Drawing.SystemColors.Control
        Me.btnFL.Location = New System.Drawing.Point(16, 56)
        Me.btnFL.Name = "btnFL"
        Me.btnFL.Size = New System.Drawing.Size(32, 23)
        Me.btnFL.TabIndex = 26
        Me.btnFL.Text = "FL"
        '
        'btnF5
        '
        Me.btnF5.Location = New System.Drawing.Point(80, 80)
        Me.btnF5.Name = "btnF5"
        Me.btnF5.Size = New System.Drawing.Size(32, 23)
        Me.btnF5.TabIndex = 27
        Me.btnF5.Text = "F5"
        '
        'btnF6
        '
        Me.btnF6.Location = New System.Drawing.Point(16, 104)
        Me.btnF6.Name = "btnF6"
        Me.btnF6.Size = New System.Drawing.Size(32, 23)
        Me.btnF6.TabIndex = 28
        Me.btnF6.Text = "F6"
        '
        'btnF7
        '
        Me.btnF7.Location = New System.Drawing.Point(48, 104)
        Me.btnF7.Name = "btnF7"
        Me.btnF7.Size = New System.Drawing.Size(32, 23)
        Me.btnF7.TabIndex = 29
        Me.btnF7.Text = "F7"
        '
        'btnF8
        '
        Me.btnF8.Location = New System.Drawing.Point(80, 104)
        Me.btnF8.Name = "btnF8"
        Me.btnF8.Size = New System.Drawing.Size(32, 23)
        Me.btnF8.TabIndex = 30
        Me.btnF8.Text = "F8"
        '
        'btnF9
        '
        Me.btnF9.Location = New System.Drawing.Point(16, 128)
        Me.btnF9.Name = "btnF9"
        Me.btnF9.Size = New System.Drawing.Size(32, 23)
        Me.btnF9.TabIndex = 31
        Me.btnF9.Text = "F9"
        '
        'btnF10
        '
        Me.btnF10.Location = New System.Drawing.Point(48, 128)
        Me.btnF10.Name = "btnF10"
        Me.btnF10.Size = New System.Drawing.Size(32, 23)
        Me.btnF10.TabIndex = 32
        Me.btnF10.Text = "F10"
        '
        'btnF11
        '
        Me.btnF11.Location = New System.Drawing.Point(80, 128)
        Me.btnF11.Name = "btnF11"
        Me.btnF11.Size = New System.Drawing.Size(32, 23)
        Me.btnF11.TabIndex = 33
        Me.btnF11.Text = "F11"
        '
        'btnF12
        '
        Me.btnF12.Location = New System.Drawing.Point(48, 152)
        Me.btnF12.Name = "btnF12"
        Me.btnF12.Size = New System.Drawing.Size(32, 23)
        Me.btnF12.TabIndex = 34
        Me.btnF12.Text = "F12"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(48, 360)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Server Port:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 336)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 20)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Server IP Address:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnFastIncrease
        '
        Me.btnFastIncrease.Location = New System.Drawing.Point(232, 56)
        Me.btnFastIncrease.Name = "btnFastIncrease"
        Me.btnFastIncrease.Size = New System.Drawing.Size(48, 23)
        Me.btnFastIncrease.TabIndex = 37
        Me.btnFastIncrease.Text = "Fast +"
        '
        'btnSlowIncrease
        '
        Me.btnSlowIncrease.Location = New System.Drawing.Point(232, 80)
        Me.btnSlowIncrease.Name = "btnSlowIncrease"
        Me.btnSlowIncrease.Size = New System.Drawing.Size(48, 23)
        Me.btnSlowIncrease.TabIndex = 38
        Me.btnSlowIncrease.Text = "Slow +"
        '
        'btnSlowDecrease
        '
        Me.btnSlowDecrease.Location = New System.Drawing.Point(232, 104)
        Me.btnSlowDecrease.Name = "btnSlowDecrease"
        Me.btnSlowDecrease.Size = New System.Drawing.Size(48, 23)
        Me.btnSlowDecrease.TabIndex = 39
        Me.btnSlowDecrease.Text = "Slow -"
        '
        'btnFastDecrease
        '
        Me.btnFastDecrease.Location = New System.Drawing.Point(232, 128)
        Me.btnFastDecrease.Name = "btnFastDecrease"
        Me.btnFastDecrease.Size = New System.Drawing.Size(48, 23)
        Me.btnFastDecrease.TabIndex = 40
        Me.btnFastDecrease.Text = "Fast -"
        '
        'chkbxOnTop
        '
        Me.chkbxOnTop.Location = New System.Drawing.Point(8, 200)
        Me.chkbxOnTop.Name = "chkbxOnTop"
        Me.chkbxOnTop.TabIndex = 41
        Me.chkbxOnTop.Text = "Always On Top"
        '
        'frmRailNetThrottle
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(288, 381)
        Me.Controls.Add(Me.chkbxOnTop)
        Me.Controls.Add(Me.btnFastDecrease)
        Me.Controls.Add(Me.btnSlowDecrease)
        Me.Controls.Add(Me.btnSlowIncrease)
        Me.Controls.Add(Me.btnFastIncrease)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnF12)
        Me.Controls.Add(Me.btnF11)
        Me.Controls.Add(Me.btnF10)
        Me.Controls.Add(Me.btnF9)
        Me.Controls.Add(Me.btnF8)
        Me.Controls.Add(Me.btnF7)
        Me.Controls.Add(Me.btnF6)
        Me.Controls.Add(Me.btnF5)
        Me.Controls.Add(Me.btnFL)
        Me.Controls.Add(Me.gbDirection)
        Me.Controls.Add(Me.gbSpeedStep)
        Me.Controls.Add(Me.btnRecall10)
        Me.Controls.Add(Me.btnRecall9)
        Me.Controls.Add(Me.btnRecall8)
        Me.Controls.Add(Me.btnRecall7)
        Me.Controls.Add(Me.btnRecall6)
        Me.Controls.Add(Me.btnRecall5)
        Me.Controls.Add(Me.btnRecall4)
        Me.Controls.Add(Me.btnRecall3)
        Me.Controls.Add(Me.btnRecall2)
        Me.Controls.Add(Me.btnRecall1)
        Me.Controls.Add(Me.btnF4)
        Me.Controls.Add(Me.btnF3)
        Me.Controls.Add(Me.btnF2)
        Me.Controls.Add(Me.btnF1)
        Me.Controls.Add(Me.txtbxSpeed)
        Me.Controls.Add(Me.trkBarSpeed)
        Me.Controls.Add(Me.txtbxCommunications)
        Me.Controls.Add(Me.txtbxServerPort)
        Me.Controls.Add(Me.txtbxServerIP)
        Me.Controls.Add(Me.btnSelectLoco)
        Me.Controls.Add(Me.txtbxLocomotiveNumber)
        Me.Name = "frmRailNetThrottle"
        Me.Text = "Throttle"
        CType(Me.trkBarSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSpeedStep.ResumeLayout(False)
        Me.gbDirection.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
