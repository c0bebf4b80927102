<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDBBrowser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents picTitleBackground As System.Windows.Forms.PictureBox
    Friend WithEvents panAnswerA As System.Windows.Forms.Panel
    Friend WithEvents panProgressBack As System.Windows.Forms.Panel
    Friend WithEvents panProgressFore As System.Windows.Forms.Panel
    Friend WithEvents panTitleBox As System.Windows.Forms.Panel
    Friend WithEvents lblSection As System.Windows.Forms.Label
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents imgExit As System.Windows.Forms.PictureBox
    Public WithEvents imgNextQuestion As System.Windows.Forms.PictureBox
    Public WithEvents picPicture As System.Windows.Forms.PictureBox
    Public WithEvents lblPicFile As System.Windows.Forms.Label
    Public WithEvents lblQuestion As System.Windows.Forms.Label
    Friend WithEvents picMainBackground As System.Windows.Forms.PictureBox
    Friend WithEvents txtAnswer As System.Windows.Forms.TextBox
    Friend WithEvents txtReference As System.Windows.Forms.TextBox
    Public WithEvents imgPreviousQuestion As System.Windows.Forms.PictureBox
    Public WithEvents imgReveal As System.Windows.Forms.PictureBox
    Public WithEvents imgAlways As System.Windows.Forms.PictureBox
    Public WithEvents imgRevealGrey As System.Windows.Forms.PictureBox
    Public WithEvents imgHide As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDBBrowser))
        Me.picTitleBackground = New System.Windows.Forms.PictureBox()
        Me.panAnswerA = New System.Windows.Forms.Panel()
        Me.txtAnswer = New System.Windows.Forms.TextBox()
        Me.panProgressBack = New System.Windows.Forms.Panel()
        Me.panProgressFore = New System.Windows.Forms.Panel()
        Me.panTitleBox = New System.Windows.Forms.Panel()
        Me.lblSection = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.imgExit = New System.Windows.Forms.PictureBox()
        Me.imgNextQuestion = New System.Windows.Forms.PictureBox()
        Me.txtReference = New System.Windows.Forms.TextBox()
        Me.imgPreviousQuestion = New System.Windows.Forms.PictureBox()
        Me.imgReveal = New System.Windows.Forms.PictureBox()
        Me.imgRevealGrey = New System.Windows.Forms.PictureBox()
        Me.imgAlways = New System.Windows.Forms.PictureBox()
        Me.imgHide = New System.Windows.Forms.PictureBox()
        Me.picPicture = New System.Windows.Forms.PictureBox()
        Me.lblPicFile = New System.Windows.Forms.Label()
        Me.lblQuestion = New System.Windows.Forms.Label()
        Me.picMainBackground = New System.Windows.Forms.PictureBox()
        Me.panAnswerA.SuspendLayout()
        Me.panProgressBack.SuspendLayout()
        Me.panTitleBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'picTitleBackground
        '
        Me.picTitleBackground.BackColor = System.Drawing.SystemColors.Control
        Me.picTitleBackground.Image = CType(resources.GetObject("picTitleBackground.Image"), System.Drawing.Image)
        Me.picTitleBackground.Location = New System.Drawing.Point(696, 480)
        Me.picTitleBackground.Name = "picTitleBackground"
        Me.picTitleBackground.Size = New System.Drawing.Size(144, 32)
        Me.picTitleBackground.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picTitleBackground.TabIndex = 73
        Me.picTitleBackground.TabStop = False
        Me.picTitleBackground.Visible = False
        '
        'panAnswerA
        '
        Me.panAnswerA.BackColor = System.Drawing.Color.Transparent
        Me.panAnswerA.Controls.Add(Me.txtAnswer)
        Me.panAnswerA.Location = New System.Drawing.Point(8, 528)
        Me.panAnswerA.Name = "panAnswerA"
        Me.panAnswerA.Size = New System.Drawing.Size(875, 100)
        Me.panAnswerA.TabIndex = 67
        '
        'txtAnswer
        '
        Me.txtAnswer.AcceptsReturn = True
        Me.txtAnswer.AcceptsTab = True
        Me.txtAnswer.AutoSize = False
        Me.txtAnswer.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtAnswer.Cursor = System.Windows.Forms.Cursors.Help
        Me.txtAnswer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAnswer.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAnswer.Location = New System.Drawing.Point(0, 0)
        Me.txtAnswer.Multiline = True
        Me.txtAnswer.Name = "txtAnswer"
        Me.txtAnswer.ReadOnly = True
        Me.txtAnswer.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAnswer.Size = New System.Drawing.Size(875, 100)
        Me.txtAnswer.TabIndex = 2
        Me.txtAnswer.TabStop = False
        Me.txtAnswer.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtAnswer, "Answer")
        '
        'panProgressBack
        '
        Me.panProgressBack.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panProgressBack.Controls.Add(Me.panProgressFore)
        Me.panProgressBack.Location = New System.Drawing.Point(8, 136)
        Me.panProgressBack.Name = "panProgressBack"
        Me.panProgressBack.Size = New System.Drawing.Size(16, 368)
        Me.panProgressBack.TabIndex = 0
        Me.panProgressBack.TabStop = True
        '
        'panProgressFore
        '
        Me.panProgressFore.BackColor = System.Drawing.Color.MidnightBlue
        Me.panProgressFore.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panProgressFore.Location = New System.Drawing.Point(0, 360)
        Me.panProgressFore.Name = "panProgressFore"
        Me.panProgressFore.Size = New System.Drawing.Size(16, 8)
        Me.panProgressFore.TabIndex = 0
        '
        'panTitleBox
        '
        Me.panTitleBox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.panTitleBox.Controls.Add(Me.lblSection)
        Me.panTitleBox.Location = New System.Drawing.Point(40, -64)
        Me.panTitleBox.Name = "panTitleBox"
        Me.panTitleBox.Size = New System.Drawing.Size(470, 64)
        Me.panTitleBox.TabIndex = 71
        '
        'lblSection
        '
        Me.lblSection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSection.BackColor = System.Drawing.Color.Transparent
        Me.lblSection.Font = New System.Drawing.Font("Arial", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSection.Location = New System.Drawing.Point(16, 8)
        Me.lblSection.Name = "lblSection"
        Me.lblSection.Size = New System.Drawing.Size(448, 52)
        Me.lblSection.TabIndex = 24
        Me.lblSection.Text = "lblSection"
        '
        'imgExit
        '
        Me.imgExit.BackColor = System.Drawing.Color.Transparent
        Me.imgExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgExit.Image = CType(resources.GetObject("imgExit.Image"), System.Drawing.Image)
        Me.imgExit.Location = New System.Drawing.Point(704, 416)
        Me.imgExit.Name = "imgExit"
        Me.imgExit.Size = New System.Drawing.Size(136, 50)
        Me.imgExit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgExit.TabIndex = 64
        Me.imgExit.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgExit, "Exit this Q and A section")
        '
        'imgNextQuestion
        '
        Me.imgNextQuestion.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(186, Byte), Integer))
        Me.imgNextQuestion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgNextQuestion.Image = CType(resources.GetObject("imgNextQuestion.Image"), System.Drawing.Image)
        Me.imgNextQuestion.Location = New System.Drawing.Point(552, 416)
        Me.imgNextQuestion.Name = "imgNextQuestion"
        Me.imgNextQuestion.Size = New System.Drawing.Size(136, 50)
        Me.imgNextQuestion.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgNextQuestion.TabIndex = 65
        Me.imgNextQuestion.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgNextQuestion, "Go to next question")
        '
        'txtReference
        '
        Me.txtReference.AutoSize = False
        Me.txtReference.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtReference.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReference.Location = New System.Drawing.Point(8, 640)
        Me.txtReference.Name = "txtReference"
        Me.txtReference.ReadOnly = True
        Me.txtReference.Size = New System.Drawing.Size(872, 24)
        Me.txtReference.TabIndex = 1
        Me.txtReference.TabStop = False
        Me.txtReference.Text = ""
        Me.txtReference.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtReference, "Reference")
        Me.txtReference.Visible = False
        Me.txtReference.WordWrap = False
        '
        'imgPreviousQuestion
        '
        Me.imgPreviousQuestion.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(186, Byte), Integer))
        Me.imgPreviousQuestion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgPreviousQuestion.Image = CType(resources.GetObject("imgPreviousQuestion.Image"), System.Drawing.Image)
        Me.imgPreviousQuestion.Location = New System.Drawing.Point(552, 352)
        Me.imgPreviousQuestion.Name = "imgPreviousQuestion"
        Me.imgPreviousQuestion.Size = New System.Drawing.Size(136, 50)
        Me.imgPreviousQuestion.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgPreviousQuestion.TabIndex = 75
        Me.imgPreviousQuestion.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgPreviousQuestion, "Go to previous question")
        '
        'imgReveal
        '
        Me.imgReveal.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(186, Byte), Integer))
        Me.imgReveal.Cursor = System.Windows.Forms.Cursors.Help
        Me.imgReveal.Image = CType(resources.GetObject("imgReveal.Image"), System.Drawing.Image)
        Me.imgReveal.Location = New System.Drawing.Point(704, 352)
        Me.imgReveal.Name = "imgReveal"
        Me.imgReveal.Size = New System.Drawing.Size(136, 50)
        Me.imgReveal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgReveal.TabIndex = 76
        Me.imgReveal.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgReveal, "Reveal answer")
        '
        'imgRevealGrey
        '
        Me.imgRevealGrey.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(186, Byte), Integer))
        Me.imgRevealGrey.Cursor = System.Windows.Forms.Cursors.No
        Me.imgRevealGrey.Image = CType(resources.GetObject("imgRevealGrey.Image"), System.Drawing.Image)
        Me.imgRevealGrey.Location = New System.Drawing.Point(704, 288)
        Me.imgRevealGrey.Name = "imgRevealGrey"
        Me.imgRevealGrey.Size = New System.Drawing.Size(136, 50)
        Me.imgRevealGrey.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgRevealGrey.TabIndex = 77
        Me.imgRevealGrey.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgRevealGrey, "The answer is always displayed")
        '
        'imgAlways
        '
        Me.imgAlways.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(186, Byte), Integer))
        Me.imgAlways.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgAlways.Image = CType(resources.GetObject("imgAlways.Image"), System.Drawing.Image)
        Me.imgAlways.Location = New System.Drawing.Point(552, 288)
        Me.imgAlways.Name = "imgAlways"
        Me.imgAlways.Size = New System.Drawing.Size(136, 50)
        Me.imgAlways.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgAlways.TabIndex = 78
        Me.imgAlways.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgAlways, "Click to display the answer continuously")
        '
        'imgHide
        '
        Me.imgHide.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(186, Byte), Integer))
        Me.imgHide.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgHide.Image = CType(resources.GetObject("imgHide.Image"), System.Drawing.Image)
        Me.imgHide.Location = New System.Drawing.Point(552, 224)
        Me.imgHide.Name = "imgHide"
        Me.imgHide.Size = New System.Drawing.Size(136, 50)
        Me.imgHide.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgHide.TabIndex = 79
        Me.imgHide.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgHide, "Click to hide the answer except when asked for")
        '
        'picPicture
        '
        Me.picPicture.BackColor = System.Drawing.SystemColors.Control
        Me.picPicture.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picPicture.CausesValidation = False
        Me.picPicture.Cursor = System.Windows.Forms.Cursors.Default
        Me.picPicture.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPicture.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picPicture.Location = New System.Drawing.Point(936, 64)
        Me.picPicture.Name = "picPicture"
        Me.picPicture.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picPicture.Size = New System.Drawing.Size(300, 300)
        Me.picPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picPicture.TabIndex = 60
        Me.picPicture.TabStop = False
        Me.picPicture.Visible = False
        '
        'lblPicFile
        '
        Me.lblPicFile.BackColor = System.Drawing.Color.Transparent
        Me.lblPicFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPicFile.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPicFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPicFile.Location = New System.Drawing.Point(96, 472)
        Me.lblPicFile.Name = "lblPicFile"
        Me.lblPicFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPicFile.Size = New System.Drawing.Size(21, 40)
        Me.lblPicFile.TabIndex = 63
        Me.lblPicFile.UseMnemonic = False
        Me.lblPicFile.Visible = False
        '
        'lblQuestion
        '
        Me.lblQuestion.BackColor = System.Drawing.Color.Transparent
        Me.lblQuestion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblQuestion.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuestion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblQuestion.Location = New System.Drawing.Point(40, 128)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblQuestion.Size = New System.Drawing.Size(472, 201)
        Me.lblQuestion.TabIndex = 0
        Me.lblQuestion.Text = "01234567890123456789012345678901 01234567890123456789012345678901 01234567890123" & _
            "456789012345678901 01234567890123456789012345678901 0123456789012345678901234567" & _
            "8901 01234567890123456789012345678901 01234567890123456789012345678901 012345678" & _
            "90123456789012345678901 01234567890123456789012345678901"
        Me.lblQuestion.UseMnemonic = False
        '
        'picMainBackground
        '
        Me.picMainBackground.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.picMainBackground.Image = CType(resources.GetObject("picMainBackground.Image"), System.Drawing.Image)
        Me.picMainBackground.Location = New System.Drawing.Point(0, 0)
        Me.picMainBackground.Name = "picMainBackground"
        Me.picMainBackground.Size = New System.Drawing.Size(1272, 997)
        Me.picMainBackground.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picMainBackground.TabIndex = 66
        Me.picMainBackground.TabStop = False
        Me.picMainBackground.Visible = False
        '
        'frmDBBrowser
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(992, 726)
        Me.Controls.Add(Me.imgHide)
        Me.Controls.Add(Me.imgAlways)
        Me.Controls.Add(Me.imgRevealGrey)
        Me.Controls.Add(Me.imgReveal)
        Me.Controls.Add(Me.imgPreviousQuestion)
        Me.Controls.Add(Me.txtReference)
        Me.Controls.Add(Me.picTitleBackground)
        Me.Controls.Add(Me.panAnswerA)
        Me.Controls.Add(Me.panProgressBack)
        Me.Controls.Add(Me.panTitleBox)
        Me.Controls.Add(Me.imgExit)
        Me.Controls.Add(Me.imgNextQuestion)
        Me.Controls.Add(Me.picPicture)
        Me.Controls.Add(Me.lblPicFile)
        Me.Controls.Add(Me.lblQuestion)
        Me.Controls.Add(Me.picMainBackground)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDBBrowser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DB Browser"
        Me.panAnswerA.ResumeLayout(False)
        Me.panProgressBack.ResumeLayout(False)
        Me.panTitleBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
