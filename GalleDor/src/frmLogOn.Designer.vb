Option Strict Off
Option Explicit On

Partial Class frmLogOn
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Friend WithEvents dtpDOB As System.Windows.Forms.DateTimePicker
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    Friend WithEvents cmdNewSession As System.Windows.Forms.Button
    Friend WithEvents cmdResumeSession As System.Windows.Forms.Button
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents lblLastName As System.Windows.Forms.Label
    Friend WithEvents lblFirstName As System.Windows.Forms.Label
    Friend WithEvents panSelectUser As System.Windows.Forms.Panel
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents panLoginOptions As System.Windows.Forms.Panel
    Friend WithEvents panUserDetails As System.Windows.Forms.Panel
    Friend WithEvents panNavButtons As System.Windows.Forms.Panel
    Friend WithEvents lblSelectUser As System.Windows.Forms.Label
    Friend WithEvents cboSelectUser As System.Windows.Forms.ComboBox
    Friend WithEvents lblEnterDetails As System.Windows.Forms.Label
    Friend WithEvents panEnterDetails As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblDOB As System.Windows.Forms.Label
    Friend WithEvents lblProfileType As System.Windows.Forms.Label
    Friend WithEvents cboProfileType As System.Windows.Forms.ComboBox
    Public WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblClick As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLogOn))
        Me.panLoginOptions = New System.Windows.Forms.Panel
        Me.cmdNewSession = New System.Windows.Forms.Button
        Me.cmdResumeSession = New System.Windows.Forms.Button
        Me.panUserDetails = New System.Windows.Forms.Panel
        Me.cboProfileType = New System.Windows.Forms.ComboBox
        Me.lblProfileType = New System.Windows.Forms.Label
        Me.lblDOB = New System.Windows.Forms.Label
        Me.lblFirstName = New System.Windows.Forms.Label
        Me.lblLastName = New System.Windows.Forms.Label
        Me.dtpDOB = New System.Windows.Forms.DateTimePicker
        Me.txtFirstName = New System.Windows.Forms.TextBox
        Me.txtLastName = New System.Windows.Forms.TextBox
        Me.panSelectUser = New System.Windows.Forms.Panel
        Me.lblSelectUser = New System.Windows.Forms.Label
        Me.cboSelectUser = New System.Windows.Forms.ComboBox
        Me.panNavButtons = New System.Windows.Forms.Panel
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdBack = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.panEnterDetails = New System.Windows.Forms.Panel
        Me.lblEnterDetails = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblClick = New System.Windows.Forms.Label
        Me.panLoginOptions.SuspendLayout()
        Me.panUserDetails.SuspendLayout()
        Me.panSelectUser.SuspendLayout()
        Me.panNavButtons.SuspendLayout()
        Me.panEnterDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'panLoginOptions
        '
        Me.panLoginOptions.BackColor = System.Drawing.Color.Transparent
        Me.panLoginOptions.Controls.Add(Me.cmdNewSession)
        Me.panLoginOptions.Controls.Add(Me.cmdResumeSession)
        Me.panLoginOptions.Location = New System.Drawing.Point(8, 8)
        Me.panLoginOptions.Name = "panLoginOptions"
        Me.panLoginOptions.Size = New System.Drawing.Size(160, 104)
        Me.panLoginOptions.TabIndex = 7
        '
        'cmdNewSession
        '
        Me.cmdNewSession.BackColor = System.Drawing.Color.Transparent
        Me.cmdNewSession.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdNewSession.Image = CType(resources.GetObject("cmdNewSession.Image"), System.Drawing.Image)
        Me.cmdNewSession.Location = New System.Drawing.Point(0, 8)
        Me.cmdNewSession.Name = "cmdNewSession"
        Me.cmdNewSession.Size = New System.Drawing.Size(160, 40)
        Me.cmdNewSession.TabIndex = 0
        '
        'cmdResumeSession
        '
        Me.cmdResumeSession.BackColor = System.Drawing.Color.Transparent
        Me.cmdResumeSession.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdResumeSession.Image = CType(resources.GetObject("cmdResumeSession.Image"), System.Drawing.Image)
        Me.cmdResumeSession.Location = New System.Drawing.Point(0, 56)
        Me.cmdResumeSession.Name = "cmdResumeSession"
        Me.cmdResumeSession.Size = New System.Drawing.Size(160, 40)
        Me.cmdResumeSession.TabIndex = 1
        '
        'panUserDetails
        '
        Me.panUserDetails.BackColor = System.Drawing.Color.Transparent
        Me.panUserDetails.Controls.Add(Me.cboProfileType)
        Me.panUserDetails.Controls.Add(Me.lblProfileType)
        Me.panUserDetails.Controls.Add(Me.lblDOB)
        Me.panUserDetails.Controls.Add(Me.lblFirstName)
        Me.panUserDetails.Controls.Add(Me.lblLastName)
        Me.panUserDetails.Controls.Add(Me.dtpDOB)
        Me.panUserDetails.Controls.Add(Me.txtFirstName)
        Me.panUserDetails.Controls.Add(Me.txtLastName)
        Me.panUserDetails.Location = New System.Drawing.Point(8, 40)
        Me.panUserDetails.Name = "panUserDetails"
        Me.panUserDetails.Size = New System.Drawing.Size(400, 136)
        Me.panUserDetails.TabIndex = 8
        '
        'cboProfileType
        '
        Me.cboProfileType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProfileType.Location = New System.Drawing.Point(152, 104)
        Me.cboProfileType.MaxDropDownItems = 2
        Me.cboProfileType.Name = "cboProfileType"
        Me.cboProfileType.Size = New System.Drawing.Size(240, 21)
        Me.cboProfileType.TabIndex = 15
        '
        'lblProfileType
        '
        Me.lblProfileType.AutoSize = True
        Me.lblProfileType.Location = New System.Drawing.Point(8, 106)
        Me.lblProfileType.Name = "lblProfileType"
        Me.lblProfileType.Size = New System.Drawing.Size(68, 16)
        Me.lblProfileType.TabIndex = 14
        Me.lblProfileType.Text = "Study Profile"
        '
        'lblDOB
        '
        Me.lblDOB.AutoSize = True
        Me.lblDOB.Location = New System.Drawing.Point(8, 75)
        Me.lblDOB.Name = "lblDOB"
        Me.lblDOB.Size = New System.Drawing.Size(53, 16)
        Me.lblDOB.TabIndex = 13
        Me.lblDOB.Text = "D.O.B. (*)"
        '
        'lblFirstName
        '
        Me.lblFirstName.AutoSize = True
        Me.lblFirstName.Location = New System.Drawing.Point(8, 41)
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Size = New System.Drawing.Size(59, 16)
        Me.lblFirstName.TabIndex = 12
        Me.lblFirstName.Text = "First Name"
        '
        'lblLastName
        '
        Me.lblLastName.AutoSize = True
        Me.lblLastName.Location = New System.Drawing.Point(8, 9)
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.Size = New System.Drawing.Size(59, 16)
        Me.lblLastName.TabIndex = 11
        Me.lblLastName.Text = "Last Name"
        '
        'dtpDOB
        '
        Me.dtpDOB.CustomFormat = "dd MMMM yyyy"
        Me.dtpDOB.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDOB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.dtpDOB.Location = New System.Drawing.Point(152, 72)
        Me.dtpDOB.Name = "dtpDOB"
        Me.dtpDOB.Size = New System.Drawing.Size(240, 20)
        Me.dtpDOB.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.dtpDOB, "Click on year and use up/down arrows  to update")
        Me.dtpDOB.Value = New Date(1980, 1, 1, 0, 0, 0, 0)
        '
        'txtFirstName
        '
        Me.txtFirstName.Location = New System.Drawing.Point(152, 40)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(240, 20)
        Me.txtFirstName.TabIndex = 8
        Me.txtFirstName.Text = ""
        '
        'txtLastName
        '
        Me.txtLastName.Location = New System.Drawing.Point(152, 8)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(240, 20)
        Me.txtLastName.TabIndex = 7
        Me.txtLastName.Text = ""
        '
        'panSelectUser
        '
        Me.panSelectUser.BackColor = System.Drawing.Color.Transparent
        Me.panSelectUser.Controls.Add(Me.lblSelectUser)
        Me.panSelectUser.Controls.Add(Me.cboSelectUser)
        Me.panSelectUser.Location = New System.Drawing.Point(8, 8)
        Me.panSelectUser.Name = "panSelectUser"
        Me.panSelectUser.Size = New System.Drawing.Size(400, 32)
        Me.panSelectUser.TabIndex = 9
        '
        'lblSelectUser
        '
        Me.lblSelectUser.AutoSize = True
        Me.lblSelectUser.Location = New System.Drawing.Point(8, 9)
        Me.lblSelectUser.Name = "lblSelectUser"
        Me.lblSelectUser.Size = New System.Drawing.Size(66, 16)
        Me.lblSelectUser.TabIndex = 3
        Me.lblSelectUser.Text = "Select User:"
        '
        'cboSelectUser
        '
        Me.cboSelectUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSelectUser.Location = New System.Drawing.Point(152, 8)
        Me.cboSelectUser.Name = "cboSelectUser"
        Me.cboSelectUser.Size = New System.Drawing.Size(240, 21)
        Me.cboSelectUser.TabIndex = 2
        '
        'panNavButtons
        '
        Me.panNavButtons.BackColor = System.Drawing.Color.Transparent
        Me.panNavButtons.Controls.Add(Me.cmdOK)
        Me.panNavButtons.Controls.Add(Me.cmdBack)
        Me.panNavButtons.Controls.Add(Me.cmdExit)
        Me.panNavButtons.Location = New System.Drawing.Point(184, 176)
        Me.panNavButtons.Name = "panNavButtons"
        Me.panNavButtons.Size = New System.Drawing.Size(224, 40)
        Me.panNavButtons.TabIndex = 12
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.Color.Transparent
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdOK.Image = CType(resources.GetObject("cmdOK.Image"), System.Drawing.Image)
        Me.cmdOK.Location = New System.Drawing.Point(116, 0)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(104, 40)
        Me.cmdOK.TabIndex = 11
        '
        'cmdBack
        '
        Me.cmdBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdBack.Image = CType(resources.GetObject("cmdBack.Image"), System.Drawing.Image)
        Me.cmdBack.Location = New System.Drawing.Point(0, 0)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(104, 40)
        Me.cmdBack.TabIndex = 13
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.Color.Transparent
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.Location = New System.Drawing.Point(116, 0)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(104, 40)
        Me.cmdExit.TabIndex = 12
        '
        'panEnterDetails
        '
        Me.panEnterDetails.BackColor = System.Drawing.Color.Transparent
        Me.panEnterDetails.Controls.Add(Me.lblEnterDetails)
        Me.panEnterDetails.Location = New System.Drawing.Point(8, 8)
        Me.panEnterDetails.Name = "panEnterDetails"
        Me.panEnterDetails.Size = New System.Drawing.Size(400, 32)
        Me.panEnterDetails.TabIndex = 13
        '
        'lblEnterDetails
        '
        Me.lblEnterDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnterDetails.Location = New System.Drawing.Point(8, 8)
        Me.lblEnterDetails.Name = "lblEnterDetails"
        Me.lblEnterDetails.Size = New System.Drawing.Size(160, 24)
        Me.lblEnterDetails.TabIndex = 15
        Me.lblEnterDetails.Text = "Enter your details below:"
        '
        'lblClick
        '
        Me.lblClick.BackColor = System.Drawing.Color.Transparent
        Me.lblClick.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClick.Location = New System.Drawing.Point(14, 183)
        Me.lblClick.Name = "lblClick"
        Me.lblClick.Size = New System.Drawing.Size(144, 33)
        Me.lblClick.TabIndex = 17
        Me.lblClick.Text = "(*) Click on year and use up/down arrows  to update "
        '
        'frmLogOn
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(426, 264)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblClick)
        Me.Controls.Add(Me.panSelectUser)
        Me.Controls.Add(Me.panEnterDetails)
        Me.Controls.Add(Me.panNavButtons)
        Me.Controls.Add(Me.panUserDetails)
        Me.Controls.Add(Me.panLoginOptions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmLogOn"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        Me.panLoginOptions.ResumeLayout(False)
        Me.panUserDetails.ResumeLayout(False)
        Me.panSelectUser.ResumeLayout(False)
        Me.panNavButtons.ResumeLayout(False)
        Me.panEnterDetails.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
