<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMoviePlayer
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

    Friend WithEvents cmdPlay As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents cmdPause As System.Windows.Forms.Button
    Friend WithEvents lblTimePosition As System.Windows.Forms.Label
    Friend WithEvents lblTimeDivider As System.Windows.Forms.Label
    Friend WithEvents lblTimeDuration As System.Windows.Forms.Label
    Friend WithEvents panMovieWindow As System.Windows.Forms.Panel
    Friend WithEvents picPosition As System.Windows.Forms.PictureBox
    Friend WithEvents picPosBar As System.Windows.Forms.PictureBox
    Friend WithEvents cmdMute As System.Windows.Forms.Button
    Friend WithEvents cmdVolUp As System.Windows.Forms.Button
    Friend WithEvents cmdVolDown As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents picPlay As System.Windows.Forms.PictureBox
    Friend WithEvents panBottomPanel As System.Windows.Forms.Panel
    Friend WithEvents picBottomLogo As System.Windows.Forms.PictureBox
    Friend WithEvents picTopLogo As System.Windows.Forms.PictureBox
    Friend WithEvents picPause As System.Windows.Forms.PictureBox
    Friend WithEvents picStop As System.Windows.Forms.PictureBox
    Friend WithEvents picExit As System.Windows.Forms.PictureBox
    Friend WithEvents picVolDown As System.Windows.Forms.PictureBox
    Friend WithEvents picVolUp As System.Windows.Forms.PictureBox
    Friend WithEvents picMute As System.Windows.Forms.PictureBox
    Friend WithEvents tmrPause As System.Windows.Forms.Timer
    Friend WithEvents tmrMute As System.Windows.Forms.Timer
    Friend WithEvents tmrMovie As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMoviePlayer))
        Me.panBottomPanel = New System.Windows.Forms.Panel
        Me.picMute = New System.Windows.Forms.PictureBox
        Me.picVolUp = New System.Windows.Forms.PictureBox
        Me.picVolDown = New System.Windows.Forms.PictureBox
        Me.picExit = New System.Windows.Forms.PictureBox
        Me.picStop = New System.Windows.Forms.PictureBox
        Me.picPause = New System.Windows.Forms.PictureBox
        Me.picPlay = New System.Windows.Forms.PictureBox
        Me.cmdMute = New System.Windows.Forms.Button
        Me.cmdVolUp = New System.Windows.Forms.Button
        Me.cmdVolDown = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.picPosBar = New System.Windows.Forms.PictureBox
        Me.picPosition = New System.Windows.Forms.PictureBox
        Me.picBottomLogo = New System.Windows.Forms.PictureBox
        Me.lblTimeDivider = New System.Windows.Forms.Label
        Me.lblTimeDuration = New System.Windows.Forms.Label
        Me.lblTimePosition = New System.Windows.Forms.Label
        Me.cmdPause = New System.Windows.Forms.Button
        Me.cmdStop = New System.Windows.Forms.Button
        Me.cmdPlay = New System.Windows.Forms.Button
        Me.tmrMovie = New System.Windows.Forms.Timer(Me.components)
        Me.panMovieWindow = New System.Windows.Forms.Panel
        Me.picTopLogo = New System.Windows.Forms.PictureBox
        Me.tmrPause = New System.Windows.Forms.Timer(Me.components)
        Me.tmrMute = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.panBottomPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'panBottomPanel
        '
        Me.panBottomPanel.BackgroundImage = CType(resources.GetObject("panBottomPanel.BackgroundImage"), System.Drawing.Image)
        Me.panBottomPanel.Controls.Add(Me.picMute)
        Me.panBottomPanel.Controls.Add(Me.picVolUp)
        Me.panBottomPanel.Controls.Add(Me.picVolDown)
        Me.panBottomPanel.Controls.Add(Me.picExit)
        Me.panBottomPanel.Controls.Add(Me.picStop)
        Me.panBottomPanel.Controls.Add(Me.picPause)
        Me.panBottomPanel.Controls.Add(Me.picPlay)
        Me.panBottomPanel.Controls.Add(Me.cmdMute)
        Me.panBottomPanel.Controls.Add(Me.cmdVolUp)
        Me.panBottomPanel.Controls.Add(Me.cmdVolDown)
        Me.panBottomPanel.Controls.Add(Me.cmdExit)
        Me.panBottomPanel.Controls.Add(Me.picPosBar)
        Me.panBottomPanel.Controls.Add(Me.picPosition)
        Me.panBottomPanel.Controls.Add(Me.picBottomLogo)
        Me.panBottomPanel.Controls.Add(Me.lblTimeDivider)
        Me.panBottomPanel.Controls.Add(Me.lblTimeDuration)
        Me.panBottomPanel.Controls.Add(Me.lblTimePosition)
        Me.panBottomPanel.Controls.Add(Me.cmdPause)
        Me.panBottomPanel.Controls.Add(Me.cmdStop)
        Me.panBottomPanel.Controls.Add(Me.cmdPlay)
        Me.panBottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottomPanel.Location = New System.Drawing.Point(0, 584)
        Me.panBottomPanel.Name = "panBottomPanel"
        Me.panBottomPanel.Size = New System.Drawing.Size(904, 104)
        Me.panBottomPanel.TabIndex = 1
        '
        'picMute
        '
        Me.picMute.BackgroundImage = CType(resources.GetObject("picMute.BackgroundImage"), System.Drawing.Image)
        Me.picMute.Image = CType(resources.GetObject("picMute.Image"), System.Drawing.Image)
        Me.picMute.Location = New System.Drawing.Point(552, 16)
        Me.picMute.Name = "picMute"
        Me.picMute.Size = New System.Drawing.Size(32, 32)
        Me.picMute.TabIndex = 20
        Me.picMute.TabStop = False
        Me.picMute.Visible = False
        '
        'picVolUp
        '
        Me.picVolUp.BackgroundImage = CType(resources.GetObject("picVolUp.BackgroundImage"), System.Drawing.Image)
        Me.picVolUp.Image = CType(resources.GetObject("picVolUp.Image"), System.Drawing.Image)
        Me.picVolUp.Location = New System.Drawing.Point(520, 16)
        Me.picVolUp.Name = "picVolUp"
        Me.picVolUp.Size = New System.Drawing.Size(32, 32)
        Me.picVolUp.TabIndex = 19
        Me.picVolUp.TabStop = False
        Me.picVolUp.Visible = False
        '
        'picVolDown
        '
        Me.picVolDown.BackgroundImage = CType(resources.GetObject("picVolDown.BackgroundImage"), System.Drawing.Image)
        Me.picVolDown.Image = CType(resources.GetObject("picVolDown.Image"), System.Drawing.Image)
        Me.picVolDown.Location = New System.Drawing.Point(488, 16)
        Me.picVolDown.Name = "picVolDown"
        Me.picVolDown.Size = New System.Drawing.Size(32, 32)
        Me.picVolDown.TabIndex = 18
        Me.picVolDown.TabStop = False
        Me.picVolDown.Visible = False
        '
        'picExit
        '
        Me.picExit.BackgroundImage = CType(resources.GetObject("picExit.BackgroundImage"), System.Drawing.Image)
        Me.picExit.Image = CType(resources.GetObject("picExit.Image"), System.Drawing.Image)
        Me.picExit.Location = New System.Drawing.Point(456, 16)
        Me.picExit.Name = "picExit"
        Me.picExit.Size = New System.Drawing.Size(32, 32)
        Me.picExit.TabIndex = 17
        Me.picExit.TabStop = False
        Me.picExit.Visible = False
        '
        'picStop
        '
        Me.picStop.BackgroundImage = CType(resources.GetObject("picStop.BackgroundImage"), System.Drawing.Image)
        Me.picStop.Image = CType(resources.GetObject("picStop.Image"), System.Drawing.Image)
        Me.picStop.Location = New System.Drawing.Point(424, 16)
        Me.picStop.Name = "picStop"
        Me.picStop.Size = New System.Drawing.Size(32, 32)
        Me.picStop.TabIndex = 16
        Me.picStop.TabStop = False
        Me.picStop.Visible = False
        '
        'picPause
        '
        Me.picPause.BackgroundImage = CType(resources.GetObject("picPause.BackgroundImage"), System.Drawing.Image)
        Me.picPause.Image = CType(resources.GetObject("picPause.Image"), System.Drawing.Image)
        Me.picPause.Location = New System.Drawing.Point(392, 16)
        Me.picPause.Name = "picPause"
        Me.picPause.Size = New System.Drawing.Size(32, 32)
        Me.picPause.TabIndex = 15
        Me.picPause.TabStop = False
        Me.picPause.Visible = False
        '
        'picPlay
        '
        Me.picPlay.BackgroundImage = CType(resources.GetObject("picPlay.BackgroundImage"), System.Drawing.Image)
        Me.picPlay.Image = CType(resources.GetObject("picPlay.Image"), System.Drawing.Image)
        Me.picPlay.Location = New System.Drawing.Point(360, 16)
        Me.picPlay.Name = "picPlay"
        Me.picPlay.Size = New System.Drawing.Size(32, 32)
        Me.picPlay.TabIndex = 14
        Me.picPlay.TabStop = False
        Me.picPlay.Visible = False
        '
        'cmdMute
        '
        Me.cmdMute.BackgroundImage = CType(resources.GetObject("cmdMute.BackgroundImage"), System.Drawing.Image)
        Me.cmdMute.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMute.Image = CType(resources.GetObject("cmdMute.Image"), System.Drawing.Image)
        Me.cmdMute.Location = New System.Drawing.Point(264, 16)
        Me.cmdMute.Name = "cmdMute"
        Me.cmdMute.Size = New System.Drawing.Size(32, 32)
        Me.cmdMute.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.cmdMute, "Mute")
        '
        'cmdVolUp
        '
        Me.cmdVolUp.BackgroundImage = CType(resources.GetObject("cmdVolUp.BackgroundImage"), System.Drawing.Image)
        Me.cmdVolUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVolUp.Image = CType(resources.GetObject("cmdVolUp.Image"), System.Drawing.Image)
        Me.cmdVolUp.Location = New System.Drawing.Point(224, 16)
        Me.cmdVolUp.Name = "cmdVolUp"
        Me.cmdVolUp.Size = New System.Drawing.Size(32, 32)
        Me.cmdVolUp.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.cmdVolUp, "More Volume")
        '
        'cmdVolDown
        '
        Me.cmdVolDown.BackgroundImage = CType(resources.GetObject("cmdVolDown.BackgroundImage"), System.Drawing.Image)
        Me.cmdVolDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVolDown.Image = CType(resources.GetObject("cmdVolDown.Image"), System.Drawing.Image)
        Me.cmdVolDown.Location = New System.Drawing.Point(184, 16)
        Me.cmdVolDown.Name = "cmdVolDown"
        Me.cmdVolDown.Size = New System.Drawing.Size(32, 32)
        Me.cmdVolDown.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.cmdVolDown, "Less Volume")
        '
        'cmdExit
        '
        Me.cmdExit.BackgroundImage = CType(resources.GetObject("cmdExit.BackgroundImage"), System.Drawing.Image)
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(144, 16)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(32, 32)
        Me.cmdExit.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.cmdExit, "Exit module")
        '
        'picPosBar
        '
        Me.picPosBar.Image = CType(resources.GetObject("picPosBar.Image"), System.Drawing.Image)
        Me.picPosBar.Location = New System.Drawing.Point(24, 57)
        Me.picPosBar.Name = "picPosBar"
        Me.picPosBar.Size = New System.Drawing.Size(30, 10)
        Me.picPosBar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picPosBar.TabIndex = 9
        Me.picPosBar.TabStop = False
        '
        'picPosition
        '
        Me.picPosition.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPosition.Image = CType(resources.GetObject("picPosition.Image"), System.Drawing.Image)
        Me.picPosition.Location = New System.Drawing.Point(24, 56)
        Me.picPosition.Name = "picPosition"
        Me.picPosition.Size = New System.Drawing.Size(200, 12)
        Me.picPosition.TabIndex = 8
        Me.picPosition.TabStop = False
        '
        'picBottomLogo
        '
        Me.picBottomLogo.Image = CType(resources.GetObject("picBottomLogo.Image"), System.Drawing.Image)
        Me.picBottomLogo.Location = New System.Drawing.Point(736, 56)
        Me.picBottomLogo.Name = "picBottomLogo"
        Me.picBottomLogo.Size = New System.Drawing.Size(164, 34)
        Me.picBottomLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBottomLogo.TabIndex = 7
        Me.picBottomLogo.TabStop = False
        '
        'lblTimeDivider
        '
        Me.lblTimeDivider.AutoSize = True
        Me.lblTimeDivider.BackColor = System.Drawing.Color.Transparent
        Me.lblTimeDivider.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeDivider.Location = New System.Drawing.Point(256, 56)
        Me.lblTimeDivider.Name = "lblTimeDivider"
        Me.lblTimeDivider.Size = New System.Drawing.Size(8, 16)
        Me.lblTimeDivider.TabIndex = 6
        Me.lblTimeDivider.Text = "/"
        '
        'lblTimeDuration
        '
        Me.lblTimeDuration.AutoSize = True
        Me.lblTimeDuration.BackColor = System.Drawing.Color.Transparent
        Me.lblTimeDuration.Location = New System.Drawing.Point(265, 56)
        Me.lblTimeDuration.Name = "lblTimeDuration"
        Me.lblTimeDuration.Size = New System.Drawing.Size(33, 16)
        Me.lblTimeDuration.TabIndex = 5
        Me.lblTimeDuration.Text = "00:00"
        '
        'lblTimePosition
        '
        Me.lblTimePosition.AutoSize = True
        Me.lblTimePosition.BackColor = System.Drawing.Color.Transparent
        Me.lblTimePosition.Location = New System.Drawing.Point(226, 56)
        Me.lblTimePosition.Name = "lblTimePosition"
        Me.lblTimePosition.Size = New System.Drawing.Size(33, 16)
        Me.lblTimePosition.TabIndex = 4
        Me.lblTimePosition.Text = "00:00"
        '
        'cmdPause
        '
        Me.cmdPause.BackgroundImage = CType(resources.GetObject("cmdPause.BackgroundImage"), System.Drawing.Image)
        Me.cmdPause.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPause.Image = CType(resources.GetObject("cmdPause.Image"), System.Drawing.Image)
        Me.cmdPause.Location = New System.Drawing.Point(64, 16)
        Me.cmdPause.Name = "cmdPause"
        Me.cmdPause.Size = New System.Drawing.Size(32, 32)
        Me.cmdPause.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.cmdPause, "Pause")
        '
        'cmdStop
        '
        Me.cmdStop.BackgroundImage = CType(resources.GetObject("cmdStop.BackgroundImage"), System.Drawing.Image)
        Me.cmdStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStop.Image = CType(resources.GetObject("cmdStop.Image"), System.Drawing.Image)
        Me.cmdStop.Location = New System.Drawing.Point(104, 16)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(32, 32)
        Me.cmdStop.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.cmdStop, "Stop")
        '
        'cmdPlay
        '
        Me.cmdPlay.BackgroundImage = CType(resources.GetObject("cmdPlay.BackgroundImage"), System.Drawing.Image)
        Me.cmdPlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPlay.Image = CType(resources.GetObject("cmdPlay.Image"), System.Drawing.Image)
        Me.cmdPlay.Location = New System.Drawing.Point(24, 16)
        Me.cmdPlay.Name = "cmdPlay"
        Me.cmdPlay.Size = New System.Drawing.Size(32, 32)
        Me.cmdPlay.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.cmdPlay, "Play")
        '
        'panMovieWindow
        '
        Me.panMovieWindow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panMovieWindow.Location = New System.Drawing.Point(132, 88)
        Me.panMovieWindow.Name = "panMovieWindow"
        Me.panMovieWindow.Size = New System.Drawing.Size(640, 480)
        Me.panMovieWindow.TabIndex = 2
        '
        'picTopLogo
        '
        Me.picTopLogo.Image = CType(resources.GetObject("picTopLogo.Image"), System.Drawing.Image)
        Me.picTopLogo.Location = New System.Drawing.Point(464, 16)
        Me.picTopLogo.Name = "picTopLogo"
        Me.picTopLogo.Size = New System.Drawing.Size(424, 48)
        Me.picTopLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picTopLogo.TabIndex = 3
        Me.picTopLogo.TabStop = False
        '
        'tmrPause
        '
        Me.tmrPause.Interval = 250
        '
        'tmrMute
        '
        Me.tmrMute.Interval = 250
        '
        'frmMoviePlayer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(904, 688)
        Me.Controls.Add(Me.picTopLogo)
        Me.Controls.Add(Me.panMovieWindow)
        Me.Controls.Add(Me.panBottomPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMoviePlayer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " GARLENIA Advanced Induction Movie Player"
        Me.panBottomPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
