<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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

    Friend WithEvents imlTree As System.Windows.Forms.ImageList
    Friend WithEvents imlToolBar As System.Windows.Forms.ImageList
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents panPreview As System.Windows.Forms.Panel
    Friend WithEvents picPreview As System.Windows.Forms.PictureBox
    Friend WithEvents c1Cmd_COLLAPSE_TREE As C1.Win.C1Command.C1Command
    Friend WithEvents utvTree As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents splVerticalSplit As System.Windows.Forms.Splitter
    Friend WithEvents panRHS As System.Windows.Forms.Panel
    Friend WithEvents picTopLogo As System.Windows.Forms.PictureBox
    Friend WithEvents picBottomLine As System.Windows.Forms.PictureBox
    Friend WithEvents picBottomLogo As System.Windows.Forms.PictureBox
    Friend WithEvents c1Cmd_NARRATION As C1.Win.C1Command.C1CommandControl
    Friend WithEvents c1SideToolbar As C1.Win.C1Command.C1ToolBar
    Friend WithEvents C1MainMenu As C1.Win.C1Command.C1MainMenu
    Friend WithEvents lblModuleDescription As System.Windows.Forms.Label
    Friend WithEvents picIsMandatoryIcon As System.Windows.Forms.PictureBox
    Friend WithEvents picIsDoneIcon As System.Windows.Forms.PictureBox
    Friend WithEvents picSpacerIcon As System.Windows.Forms.PictureBox
    Friend WithEvents cmdStartButton As System.Windows.Forms.Button
    Friend WithEvents c1Cmd_LOGOFF As C1.Win.C1Command.C1Command
    Friend WithEvents c1Cmd_HELP As C1.Win.C1Command.C1Command
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents c1CmdLinkLogOff As C1.Win.C1Command.C1CommandLink
    Friend WithEvents c1CmdLinkExit As C1.Win.C1Command.C1CommandLink
    Friend WithEvents c1Cmd_EXIT As C1.Win.C1Command.C1Command
    Friend WithEvents c1CmdLinkHelpManual As C1.Win.C1Command.C1CommandLink
    Friend WithEvents c1CmdLinkAbout As C1.Win.C1Command.C1CommandLink
    Friend WithEvents c1Cmd_ABOUT As C1.Win.C1Command.C1Command
    Friend WithEvents c1CmdLink_NARRATION_BUTTON As C1.Win.C1Command.C1CommandLink
    Friend WithEvents c1CmdLink_HELP_BUTTON As C1.Win.C1Command.C1CommandLink
    Friend WithEvents c1CmdLink_COLLAPSE_BUTTON As C1.Win.C1Command.C1CommandLink
    Friend WithEvents c1CmdLink_FILE_MENU As C1.Win.C1Command.C1CommandLink
    Friend WithEvents c1CmdLink_HELP_MENU As C1.Win.C1Command.C1CommandLink
    Friend WithEvents c1CmdMnu_FILE As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents c1CmdMnu_HELP As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents chkRandom As System.Windows.Forms.CheckBox
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents c1CmdMnu_HelpUpdate As C1.Win.C1Command.C1Command

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.imlToolBar = New System.Windows.Forms.ImageList(Me.components)
        Me.imlTree = New System.Windows.Forms.ImageList(Me.components)
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder
        Me.c1Cmd_NARRATION = New C1.Win.C1Command.C1CommandControl
        Me.c1Cmd_HELP = New C1.Win.C1Command.C1Command
        Me.c1CmdMnu_FILE = New C1.Win.C1Command.C1CommandMenu
        Me.c1CmdLinkLogOff = New C1.Win.C1Command.C1CommandLink
        Me.c1Cmd_LOGOFF = New C1.Win.C1Command.C1Command
        Me.c1CmdLinkExit = New C1.Win.C1Command.C1CommandLink
        Me.c1Cmd_EXIT = New C1.Win.C1Command.C1Command
        Me.c1CmdMnu_HELP = New C1.Win.C1Command.C1CommandMenu
        Me.c1CmdLinkHelpManual = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink
        Me.c1CmdMnu_HelpUpdate = New C1.Win.C1Command.C1Command
        Me.c1CmdLinkAbout = New C1.Win.C1Command.C1CommandLink
        Me.c1Cmd_ABOUT = New C1.Win.C1Command.C1Command
        Me.c1Cmd_COLLAPSE_TREE = New C1.Win.C1Command.C1Command
        Me.c1SideToolbar = New C1.Win.C1Command.C1ToolBar
        Me.c1CmdLink_NARRATION_BUTTON = New C1.Win.C1Command.C1CommandLink
        Me.c1CmdLink_HELP_BUTTON = New C1.Win.C1Command.C1CommandLink
        Me.c1CmdLink_COLLAPSE_BUTTON = New C1.Win.C1Command.C1CommandLink
        Me.utvTree = New Infragistics.Win.UltraWinTree.UltraTree
        Me.splVerticalSplit = New System.Windows.Forms.Splitter
        Me.panRHS = New System.Windows.Forms.Panel
        Me.panPreview = New System.Windows.Forms.Panel
        Me.picBottomLogo = New System.Windows.Forms.PictureBox
        Me.lblModuleDescription = New System.Windows.Forms.Label
        Me.chkRandom = New System.Windows.Forms.CheckBox
        Me.cmdStartButton = New System.Windows.Forms.Button
        Me.picSpacerIcon = New System.Windows.Forms.PictureBox
        Me.picIsDoneIcon = New System.Windows.Forms.PictureBox
        Me.picIsMandatoryIcon = New System.Windows.Forms.PictureBox
        Me.picTopLogo = New System.Windows.Forms.PictureBox
        Me.picPreview = New System.Windows.Forms.PictureBox
        Me.picBottomLine = New System.Windows.Forms.PictureBox
        Me.C1MainMenu = New C1.Win.C1Command.C1MainMenu
        Me.c1CmdLink_FILE_MENU = New C1.Win.C1Command.C1CommandLink
        Me.c1CmdLink_HELP_MENU = New C1.Win.C1Command.C1CommandLink
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.utvTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panRHS.SuspendLayout()
        Me.panPreview.SuspendLayout()
        Me.SuspendLayout()
        '
        'imlToolBar
        '
        Me.imlToolBar.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlToolBar.ImageSize = New System.Drawing.Size(80, 80)
        Me.imlToolBar.ImageStream = CType(resources.GetObject("imlToolBar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlToolBar.TransparentColor = System.Drawing.SystemColors.ActiveBorder
        '
        'imlTree
        '
        Me.imlTree.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlTree.ImageSize = New System.Drawing.Size(113, 75)
        Me.imlTree.ImageStream = CType(resources.GetObject("imlTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlTree.TransparentColor = System.Drawing.Color.Transparent
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Commands.Add(Me.c1Cmd_NARRATION)
        Me.C1CommandHolder1.Commands.Add(Me.c1Cmd_HELP)
        Me.C1CommandHolder1.Commands.Add(Me.c1CmdMnu_FILE)
        Me.C1CommandHolder1.Commands.Add(Me.c1Cmd_EXIT)
        Me.C1CommandHolder1.Commands.Add(Me.c1CmdMnu_HELP)
        Me.C1CommandHolder1.Commands.Add(Me.c1Cmd_ABOUT)
        Me.C1CommandHolder1.Commands.Add(Me.c1Cmd_LOGOFF)
        Me.C1CommandHolder1.Commands.Add(Me.c1Cmd_COLLAPSE_TREE)
        Me.C1CommandHolder1.Commands.Add(Me.c1CmdMnu_HelpUpdate)
        Me.C1CommandHolder1.ImageList = Me.imlToolBar
        Me.C1CommandHolder1.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.C1CommandHolder1.LookAndFeel = C1.Win.C1Command.LookAndFeelEnum.Office2003
        Me.C1CommandHolder1.Owner = Me
        Me.C1CommandHolder1.SmoothImages = False
        '
        'c1Cmd_NARRATION
        '
        Me.c1Cmd_NARRATION.ImageIndex = 0
        Me.c1Cmd_NARRATION.Name = "c1Cmd_NARRATION"
        Me.c1Cmd_NARRATION.Text = "GARLENIA Training"
        '
        'c1Cmd_HELP
        '
        Me.c1Cmd_HELP.ImageIndex = 1
        Me.c1Cmd_HELP.Name = "c1Cmd_HELP"
        Me.c1Cmd_HELP.ToolTipText = "Help"
        '
        'c1CmdMnu_FILE
        '
        Me.c1CmdMnu_FILE.CommandLinks.Add(Me.c1CmdLinkLogOff)
        Me.c1CmdMnu_FILE.CommandLinks.Add(Me.c1CmdLinkExit)
        Me.c1CmdMnu_FILE.Name = "c1CmdMnu_FILE"
        Me.c1CmdMnu_FILE.Text = "File"
        '
        'c1CmdLinkLogOff
        '
        Me.c1CmdLinkLogOff.Command = Me.c1Cmd_LOGOFF
        '
        'c1Cmd_LOGOFF
        '
        Me.c1Cmd_LOGOFF.Name = "c1Cmd_LOGOFF"
        Me.c1Cmd_LOGOFF.Text = "Log Off"
        '
        'c1CmdLinkExit
        '
        Me.c1CmdLinkExit.Command = Me.c1Cmd_EXIT
        '
        'c1Cmd_EXIT
        '
        Me.c1Cmd_EXIT.Name = "c1Cmd_EXIT"
        Me.c1Cmd_EXIT.Text = "Exit Program"
        '
        'c1CmdMnu_HELP
        '
        Me.c1CmdMnu_HELP.CommandLinks.Add(Me.c1CmdLinkHelpManual)
        Me.c1CmdMnu_HELP.CommandLinks.Add(Me.C1CommandLink1)
        Me.c1CmdMnu_HELP.CommandLinks.Add(Me.c1CmdLinkAbout)
        Me.c1CmdMnu_HELP.Name = "c1CmdMnu_HELP"
        Me.c1CmdMnu_HELP.Text = "Help"
        '
        'c1CmdLinkHelpManual
        '
        Me.c1CmdLinkHelpManual.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.c1CmdLinkHelpManual.Command = Me.c1Cmd_HELP
        Me.c1CmdLinkHelpManual.Text = "Help Manual"
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.Command = Me.c1CmdMnu_HelpUpdate
        '
        'c1CmdMnu_HelpUpdate
        '
        Me.c1CmdMnu_HelpUpdate.Name = "c1CmdMnu_HelpUpdate"
        Me.c1CmdMnu_HelpUpdate.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftU
        Me.c1CmdMnu_HelpUpdate.ShowShortcut = False
        Me.c1CmdMnu_HelpUpdate.Text = "Internet Update"
        Me.c1CmdMnu_HelpUpdate.ToolTipText = "Check for update on Northwind website"
        '
        'c1CmdLinkAbout
        '
        Me.c1CmdLinkAbout.Command = Me.c1Cmd_ABOUT
        '
        'c1Cmd_ABOUT
        '
        Me.c1Cmd_ABOUT.Name = "c1Cmd_ABOUT"
        Me.c1Cmd_ABOUT.Text = "About"
        '
        'c1Cmd_COLLAPSE_TREE
        '
        Me.c1Cmd_COLLAPSE_TREE.ImageIndex = 2
        Me.c1Cmd_COLLAPSE_TREE.Name = "c1Cmd_COLLAPSE_TREE"
        Me.c1Cmd_COLLAPSE_TREE.Text = "Collapse Tree"
        '
        'c1SideToolbar
        '
        Me.c1SideToolbar.AutoSize = False
        Me.c1SideToolbar.BackColor = System.Drawing.Color.White
        Me.c1SideToolbar.ButtonLayoutHorz = C1.Win.C1Command.ButtonLayoutEnum.StretchBorderButtonToFit
        Me.c1SideToolbar.CommandHolder = Me.C1CommandHolder1
        Me.c1SideToolbar.CommandLinks.Add(Me.c1CmdLink_NARRATION_BUTTON)
        Me.c1SideToolbar.CommandLinks.Add(Me.c1CmdLink_HELP_BUTTON)
        Me.c1SideToolbar.CommandLinks.Add(Me.c1CmdLink_COLLAPSE_BUTTON)
        Me.c1SideToolbar.Dock = System.Windows.Forms.DockStyle.Left
        Me.c1SideToolbar.ForeColor = System.Drawing.SystemColors.Desktop
        Me.c1SideToolbar.Horizontal = False
        Me.c1SideToolbar.Location = New System.Drawing.Point(0, 21)
        Me.c1SideToolbar.MinButtonSize = 80
        Me.c1SideToolbar.Name = "c1SideToolbar"
        Me.c1SideToolbar.Size = New System.Drawing.Size(88, 696)
        Me.c1SideToolbar.Text = "C1ToolBar1"
        '
        'c1CmdLink_NARRATION_BUTTON
        '
        Me.c1CmdLink_NARRATION_BUTTON.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Image
        Me.c1CmdLink_NARRATION_BUTTON.Command = Me.c1Cmd_NARRATION
        '
        'c1CmdLink_HELP_BUTTON
        '
        Me.c1CmdLink_HELP_BUTTON.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Image
        Me.c1CmdLink_HELP_BUTTON.Command = Me.c1Cmd_HELP
        Me.c1CmdLink_HELP_BUTTON.Delimiter = True
        Me.c1CmdLink_HELP_BUTTON.Text = "Help"
        '
        'c1CmdLink_COLLAPSE_BUTTON
        '
        Me.c1CmdLink_COLLAPSE_BUTTON.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Image
        Me.c1CmdLink_COLLAPSE_BUTTON.Command = Me.c1Cmd_COLLAPSE_TREE
        Me.c1CmdLink_COLLAPSE_BUTTON.Delimiter = True
        Me.c1CmdLink_COLLAPSE_BUTTON.Text = "Collapse Tree"
        '
        'utvTree
        '
        Appearance1.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
        Me.utvTree.Appearance = Appearance1
        Me.utvTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.utvTree.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.utvTree.ImageList = Me.imlTree
        Me.utvTree.Location = New System.Drawing.Point(88, 21)
        Me.utvTree.Name = "utvTree"
        Me.utvTree.RightImagesSize = New System.Drawing.Size(113, 75)
        Me.utvTree.Size = New System.Drawing.Size(184, 696)
        Me.utvTree.TabIndex = 2
        '
        'splVerticalSplit
        '
        Me.splVerticalSplit.Location = New System.Drawing.Point(272, 21)
        Me.splVerticalSplit.Name = "splVerticalSplit"
        Me.splVerticalSplit.Size = New System.Drawing.Size(5, 696)
        Me.splVerticalSplit.TabIndex = 3
        Me.splVerticalSplit.TabStop = False
        '
        'panRHS
        '
        Me.panRHS.Controls.Add(Me.panPreview)
        Me.panRHS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panRHS.Location = New System.Drawing.Point(277, 21)
        Me.panRHS.Name = "panRHS"
        Me.panRHS.Size = New System.Drawing.Size(691, 696)
        Me.panRHS.TabIndex = 4
        '
        'panPreview
        '
        Me.panPreview.BackColor = System.Drawing.Color.White
        Me.panPreview.Controls.Add(Me.picBottomLogo)
        Me.panPreview.Controls.Add(Me.lblModuleDescription)
        Me.panPreview.Controls.Add(Me.chkRandom)
        Me.panPreview.Controls.Add(Me.cmdStartButton)
        Me.panPreview.Controls.Add(Me.picSpacerIcon)
        Me.panPreview.Controls.Add(Me.picIsDoneIcon)
        Me.panPreview.Controls.Add(Me.picIsMandatoryIcon)
        Me.panPreview.Controls.Add(Me.picTopLogo)
        Me.panPreview.Controls.Add(Me.picPreview)
        Me.panPreview.Controls.Add(Me.picBottomLine)
        Me.panPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panPreview.Location = New System.Drawing.Point(0, 0)
        Me.panPreview.Name = "panPreview"
        Me.panPreview.Size = New System.Drawing.Size(691, 696)
        Me.panPreview.TabIndex = 22
        '
        'picBottomLogo
        '
        Me.picBottomLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBottomLogo.BackColor = System.Drawing.Color.White
        Me.picBottomLogo.Location = New System.Drawing.Point(486, 601)
        Me.picBottomLogo.Name = "picBottomLogo"
        Me.picBottomLogo.Size = New System.Drawing.Size(200, 88)
        Me.picBottomLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBottomLogo.TabIndex = 7
        Me.picBottomLogo.TabStop = False
        '
        'lblModuleDescription
        '
        Me.lblModuleDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblModuleDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModuleDescription.Location = New System.Drawing.Point(64, 496)
        Me.lblModuleDescription.Name = "lblModuleDescription"
        Me.lblModuleDescription.Size = New System.Drawing.Size(165, 18)
        Me.lblModuleDescription.TabIndex = 21
        Me.lblModuleDescription.Text = "Brief Description of Module"
        Me.lblModuleDescription.Visible = False
        '
        'chkRandom
        '
        Me.chkRandom.BackColor = System.Drawing.Color.Transparent
        Me.chkRandom.Checked = True
        Me.chkRandom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRandom.Location = New System.Drawing.Point(490, 472)
        Me.chkRandom.Name = "chkRandom"
        Me.chkRandom.Size = New System.Drawing.Size(104, 40)
        Me.chkRandom.TabIndex = 30
        Me.chkRandom.Text = "Show Questions in Random Order"
        Me.chkRandom.Visible = False
        '
        'cmdStartButton
        '
        Me.cmdStartButton.BackColor = System.Drawing.Color.Transparent
        Me.cmdStartButton.Image = CType(resources.GetObject("cmdStartButton.Image"), System.Drawing.Image)
        Me.cmdStartButton.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.cmdStartButton.Location = New System.Drawing.Point(368, 472)
        Me.cmdStartButton.Name = "cmdStartButton"
        Me.cmdStartButton.Size = New System.Drawing.Size(98, 38)
        Me.cmdStartButton.TabIndex = 29
        Me.cmdStartButton.Visible = False
        '
        'picSpacerIcon
        '
        Me.picSpacerIcon.Image = CType(resources.GetObject("picSpacerIcon.Image"), System.Drawing.Image)
        Me.picSpacerIcon.Location = New System.Drawing.Point(208, 568)
        Me.picSpacerIcon.Name = "picSpacerIcon"
        Me.picSpacerIcon.Size = New System.Drawing.Size(16, 16)
        Me.picSpacerIcon.TabIndex = 25
        Me.picSpacerIcon.TabStop = False
        Me.picSpacerIcon.Visible = False
        '
        'picIsDoneIcon
        '
        Me.picIsDoneIcon.Image = CType(resources.GetObject("picIsDoneIcon.Image"), System.Drawing.Image)
        Me.picIsDoneIcon.Location = New System.Drawing.Point(168, 568)
        Me.picIsDoneIcon.Name = "picIsDoneIcon"
        Me.picIsDoneIcon.Size = New System.Drawing.Size(16, 16)
        Me.picIsDoneIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picIsDoneIcon.TabIndex = 24
        Me.picIsDoneIcon.TabStop = False
        Me.picIsDoneIcon.Visible = False
        '
        'picIsMandatoryIcon
        '
        Me.picIsMandatoryIcon.Image = CType(resources.GetObject("picIsMandatoryIcon.Image"), System.Drawing.Image)
        Me.picIsMandatoryIcon.Location = New System.Drawing.Point(128, 568)
        Me.picIsMandatoryIcon.Name = "picIsMandatoryIcon"
        Me.picIsMandatoryIcon.Size = New System.Drawing.Size(16, 16)
        Me.picIsMandatoryIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picIsMandatoryIcon.TabIndex = 23
        Me.picIsMandatoryIcon.TabStop = False
        Me.picIsMandatoryIcon.Visible = False
        '
        'picTopLogo
        '
        Me.picTopLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picTopLogo.BackColor = System.Drawing.Color.White
        Me.picTopLogo.Location = New System.Drawing.Point(200, 8)
        Me.picTopLogo.Name = "picTopLogo"
        Me.picTopLogo.Size = New System.Drawing.Size(424, 48)
        Me.picTopLogo.TabIndex = 20
        Me.picTopLogo.TabStop = False
        '
        'picPreview
        '
        Me.picPreview.Location = New System.Drawing.Point(96, 72)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(480, 360)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPreview.TabIndex = 9
        Me.picPreview.TabStop = False
        Me.picPreview.Visible = False
        '
        'picBottomLine
        '
        Me.picBottomLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBottomLine.BackColor = System.Drawing.Color.White
        Me.picBottomLine.Location = New System.Drawing.Point(0, 592)
        Me.picBottomLine.Name = "picBottomLine"
        Me.picBottomLine.Size = New System.Drawing.Size(691, 107)
        Me.picBottomLine.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBottomLine.TabIndex = 8
        Me.picBottomLine.TabStop = False
        '
        'C1MainMenu
        '
        Me.C1MainMenu.BackImageInImageBar = False
        Me.C1MainMenu.CommandHolder = Me.C1CommandHolder1
        Me.C1MainMenu.CommandLinks.Add(Me.c1CmdLink_FILE_MENU)
        Me.C1MainMenu.CommandLinks.Add(Me.c1CmdLink_HELP_MENU)
        Me.C1MainMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.C1MainMenu.Name = "C1MainMenu"
        Me.C1MainMenu.Size = New System.Drawing.Size(968, 21)
        Me.C1MainMenu.Text = "C1MainMenu1"
        '
        'c1CmdLink_FILE_MENU
        '
        Me.c1CmdLink_FILE_MENU.Command = Me.c1CmdMnu_FILE
        '
        'c1CmdLink_HELP_MENU
        '
        Me.c1CmdLink_HELP_MENU.Command = Me.c1CmdMnu_HELP
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "GARLENIA Training.chm"
        '
        'frmMain
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(968, 717)
        Me.Controls.Add(Me.panRHS)
        Me.Controls.Add(Me.splVerticalSplit)
        Me.Controls.Add(Me.utvTree)
        Me.Controls.Add(Me.c1SideToolbar)
        Me.Controls.Add(Me.C1MainMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(810, 600)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " GARLENIA Advanced Induction"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.utvTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panRHS.ResumeLayout(False)
        Me.panPreview.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
