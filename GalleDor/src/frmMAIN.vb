Imports System.Drawing.Drawing2D
Imports System.ComponentModel

''' <summary>
''' Main window: module tree on the left, preview of the selected module on the right. MainClass
''' must be set before the form loads, because Load and the handlers use m_objMainClass without
''' a Nothing check.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region "Custom Declarations - classes etc..."

    Public MAINBKGROUNDCOLOUR As Drawing.Color = System.Drawing.Color.FromArgb(179, 223, 210)

    Private m_objMainClass As clsFrontendLogic
    Private m_objLogOnForm As frmLogOn

    Private m_MaxPicHeight As Integer
    Private m_MaxPicWidth As Integer

    ''' <summary>
    ''' Maps node Key to "EXPANDED" or "NOT_EXPANDED". It is only filled by priv_RefreshTree.
    ''' </summary>
    Private m_NodeState As Hashtable

#End Region

#Region "Custom Properties - Setter/Getters"

    Friend WriteOnly Property MainClass() As clsFrontendLogic
        Set(ByVal Value As clsFrontendLogic)
            m_objMainClass = Value
        End Set
    End Property

#End Region

#Region "Custom Methods, Events and Functions"

    '    The Form is loaded, and we look for, and understand the program session
    '=========================================================================
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        'Before any other action, check if there is only one instance of the program running
        Dim intNumOfInstances As Integer
        Try
            ' The count includes this process, so a value above 1 means another copy with the
            ' same process name is running. If the lookup throws, the count is 0 and startup
            ' goes on.
            intNumOfInstances = System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length
        Catch ex As Exception
            intNumOfInstances = 0
        End Try
        ' End stops the program at once, so the Closing and Closed handlers below do not run
        ' for this instance.
        If intNumOfInstances > 1 Then
            MsgBox( _
            "Please allow enough time for the program to start." & vbCrLf & _
            "Double-click only ONCE on the program icon or you will get" & vbCrLf & _
            "multiple instances of the program trying to load at the same time." & vbCrLf & _
            "You have currently started " & intNumOfInstances & " instances of the program." & vbCrLf & _
            "This instance will be closed.", MsgBoxStyle.Exclamation, _
            "Two or more instances of the program in memory")
            End
        End If

        ' When ComputedPCV does not match, Pr() is run here, with a wait form shown while it
        ' runs.
        If m_objMainClass.ComputedPCV <> 9257 Then
            'User has bypassed the compilation strong verification procedures for the important shared assemblies.
            'Starting the program is usually done by loading Logon.exe or GARLENIA.exe
            'Alternatively, the program is started directly from the compilation platform (VisualStudio.net)
            ' In that case we need to call clsMainRoutines.Pr() - that is normally called from either
            'GARLENIA.exe or Logon.exe (if democlass.j is in bin.
            Dim objWait As New frmWaitLoad
            objWait.Show()
            m_objMainClass.Pr()
            objWait.Close()
            objWait = Nothing
        End If

        Me.AcceptButton = cmdStartButton
        Me.HelpProvider1.HelpNamespace = gPath & "\" & gHelpName

        ' Each of these files must exist under gPath\db with the extension in gsExtensionPic.
        ' Image.FromFile throws when a file is missing.
        Me.utvTree.Appearance.ImageBackground = System.Drawing.Image.FromFile(gPath & "/db/leftpan" & gsExtensionPic)
        Me.picIsMandatoryIcon.Image = System.Drawing.Image.FromFile(gPath & "/db/excl" & gsExtensionPic)
        Me.picIsDoneIcon.Image = System.Drawing.Image.FromFile(gPath & "/db/tick" & gsExtensionPic)
        Me.picSpacerIcon.Image = System.Drawing.Image.FromFile(gPath & "/db/space" & gsExtensionPic)
        Me.panPreview.BackgroundImage = System.Drawing.Image.FromFile(gPath & "/db/rightpan" & gsExtensionPic)
        Me.picTopLogo.Image = System.Drawing.Image.FromFile(gPath & "/db/rightpantop" & gsExtensionPic)
        Me.picBottomLine.Image = System.Drawing.Image.FromFile(gPath & "/db/rightpanbot" & gsExtensionPic)
        Me.picBottomLogo.Image = System.Drawing.Image.FromFile(gPath & "/db/rightpanright" & gsExtensionPic)

        ' This runs after the image is loaded because AutoSize resizes the box to the image.
        ' The offsets keep the logo 4 px from the right edge and 3 px from the bottom edge of
        ' the panel.
        Me.picBottomLogo.Left = Me.panPreview.Width - Me.picBottomLogo.Width - 4
        Me.picBottomLogo.Top = Me.panPreview.Height - Me.picBottomLogo.Height - 3

        'Check if a user is logged on, if not show the logon form
        If gPassOK = False Then
            m_objLogOnForm = New frmLogOn
            m_objLogOnForm.ShowDialog()
            If gPassOK = False Then
                'Users MUST log on to use the system
                m_objLogOnForm.Close()
                Me.Close()
            Else
                'User has correctly logged in. Start the open session
                '    This routine deserializes the tree and adds a profile header to the tree.
                If m_objMainClass.GetUserSession > 0 Then
                    m_objMainClass.GetSessionProfile()
                Else
                    m_objMainClass.NewSessionProfile()
                End If
                '   We prevent the session being closed just not it has been started
                g_boolCanCloseSession = False

                If gDisplayHelpQuickstep Then
                    '   Let's first check if the quickstep guide has been shown ever
                    priv_LaunchHelpFile("quickstep.htm")
                End If
            End If
        End If

    End Sub

    '    The Form is closed, so we deallocate all global objects and classes
    '=========================================================================
    Private Sub frmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        ' This is reached more than once per shutdown, because term() also runs in Closing and
        ' before Close in the Exit command.
        If m_objMainClass Is Nothing = False Then
            m_objMainClass.term()
        End If

    End Sub

    '    The Form is Resized, so we resize all controls on it
    '=========================================================================
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        '23/06/05 Change Recursive Call to normal call
        Dim intFormWidth As Integer
        Dim intFormHeight As Integer


        ' This keeps the tree width in a 290:702 ratio to its height. For example, a height of
        ' 351 gives a width of 145.
        Me.utvTree.Width = 290 * (Me.utvTree.Height / 702)
        intFormHeight = panPreview.Height
        intFormWidth = panPreview.Width
        ' Example: bottom logo Top 600, top logo height 48, panel height 696 gives 600 - 48 -
        ' 100 - 95.16 = 356.84, rounded to 357.
        m_MaxPicHeight = CInt(Me.picBottomLogo.Top - Me.picTopLogo.Height - 100 - 140 * intFormHeight / 1024)
        ' This removes 200/1280 of the width. For example, a width of 691 gives 691 - 108.0 =
        ' 583.
        m_MaxPicWidth = CInt(intFormWidth - 200 * intFormWidth / 1280)
        ' The preview stays 4:3. Example: 583/357 = 1.63 > 1.33, so height 357 and width 476.
        ' If the height is 0, the ratio is Infinity, or NaN when both values are 0; NaN fails
        ' both tests and the picture keeps its old size.
        If m_MaxPicWidth / m_MaxPicHeight <= (4 / 3) Then
            Me.picPreview.Width = m_MaxPicWidth
            If Me.picPreview.Width > 800 Then Me.picPreview.Width = 800
            Me.picPreview.Height = Me.picPreview.Width * 3 / 4
        ElseIf m_MaxPicWidth / m_MaxPicHeight > (4 / 3) Then
            Me.picPreview.Height = m_MaxPicHeight
            If Me.picPreview.Height > 600 Then Me.picPreview.Height = 600
            Me.picPreview.Width = Me.picPreview.Height * 4 / 3
        End If

        '    ---  Centre it horizonally first
        Me.picPreview.Left = CInt((intFormWidth - Me.picPreview.Width) / 2)

        ' The gap is panel height / 51.2, so a height of 1024 gives 20 px.
        Me.cmdStartButton.Top = CInt(Me.picPreview.Top + Me.picPreview.Height + intFormHeight / 51.2)
        Me.cmdStartButton.Left = Me.picPreview.Left + CInt((Me.picPreview.Width - Me.cmdStartButton.Width) / 2)
        ' This places the checkbox a quarter of the button width past the button's right edge.
        ' With a width of 98 the offset is 122.5, rounded to 122.
        Me.chkRandom.Left = Me.cmdStartButton.Left + CInt(Me.cmdStartButton.Width * (1.25))
        Me.chkRandom.Top = Me.cmdStartButton.Top + CInt((Me.cmdStartButton.Height - Me.chkRandom.Height) / 2)
        Me.lblModuleDescription.Top = CInt(Me.cmdStartButton.Top + Me.cmdStartButton.Height + intFormHeight / 60)
        Me.lblModuleDescription.Left = CInt(Me.panPreview.Width * 0.07)
        Me.lblModuleDescription.Width = CInt(Me.panPreview.Width * 0.58)
        Me.lblModuleDescription.Height = Me.picBottomLogo.Top - Me.lblModuleDescription.Top

    End Sub


    '    The Form is closing, so we close the session and deallocate the main class
    '=========================================================================
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' This only runs once the flag allows it, so a session that was never opened is not
        ' closed.
        If g_boolCanCloseSession = True Then
            m_objMainClass.pub_CloseSession()
        End If

        If m_objMainClass Is Nothing = False Then
            m_objMainClass.term()
        End If

    End Sub

    Private Sub cmdStartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartButton.Click

        'We now simply activate the module with the paramaters it needs from the tree (stored in global variables)
        m_objMainClass.LaunchModule()

    End Sub

    Private Sub C1CommandHolder1_CommandClick(ByVal sender As Object, ByVal e As C1.Win.C1Command.CommandClickEventArgs) Handles C1CommandHolder1.CommandClick

        'This subroutine handles the toolbar at the left of the screen
        priv_ToolbarAction(e.Command.Name)

    End Sub

    Private Sub utvTree_AfterSelect(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles utvTree.AfterSelect

        Dim objNodeSelected As Infragistics.Win.UltraWinTree.UltraTreeNode

        ' With no new selection, the previous node's globals stay as they were.
        If e.NewSelections.Count = 0 Then Exit Sub
        'objNodeSelected  gets our selected Node
        objNodeSelected = e.NewSelections(0)

        gCurNodeKey = objNodeSelected.Key
        gCurNodeText = CType(objNodeSelected.Tag, String)
        ' Leaf nodes are modules. PreviewModule sets gLeafAction, and only "DBBROWSER" modules
        ' offer random question order.
        If (objNodeSelected.Nodes.Count = 0) Then
            m_objMainClass.PreviewModule(gCurNodeKey)
            If StrComp(gLeafAction, "DBBROWSER") = 0 Then
                chkRandom.Visible = True
            Else
                chkRandom.Visible = False
            End If
        Else
            ' For a section node, the leaf globals are cleared so Start cannot launch the
            ' module that was previewed before.
            gCurSection = m_objMainClass.GetSectionNumber(gCurNodeKey)
            gCurSectionName = m_objMainClass.GetSectionName(gCurSection)
            gLeafAction = ""
            gLeafParameter = ""
            gLeafDescription = ""
            picPreview.Visible = False
            lblModuleDescription.Visible = False
            cmdStartButton.Visible = False
            chkRandom.Visible = False
        End If

    End Sub

    Private Sub chkRandom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRandom.CheckedChanged

        ' An Indeterminate state counts as not random.
        gboolIsRandom = (chkRandom.CheckState = CheckState.Checked)

    End Sub

    Private Sub priv_ToolbarAction(ByVal strButtonClicked As String)

        Select Case strButtonClicked

            Case "c1Cmd_NARRATION"

                '   Deserialize tree and refresh it. 
                m_objMainClass.pub_DeSerializeTree()
                ' The profile is added after deserialising and before the tree is shown.
                m_objMainClass.pub_AddProfileToTree()
                m_objMainClass.pub_ShowTree()

            Case "c1Cmd_Q_AND_A"

                MsgBox("This feature is not yet implemented", MsgBoxStyle.Information, "Q & A Database")

            Case "c1Cmd_HELP"

                priv_LaunchHelpFile()

            Case "c1Cmd_COLLAPSE_TREE"

                priv_CollapseTree()


            Case "c1Cmd_LOGOFF"

                Dim intNum As Integer
                ' With DefaultButton2, pressing Enter answers No.
                intNum = MsgBox("Are you sure you want to log off the current user?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
                "Log off current user?")
                If intNum = MsgBoxResult.Yes Then
                    LogOffCurrentUser()
                End If

            Case "c1Cmd_EXIT"

                Dim intNum As Integer
                intNum = MsgBox("Exit GARLENIA Advanced Induction?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
                "Exit Program?")
                If intNum = MsgBoxResult.Yes Then
                    m_objMainClass.term()
                    Me.Close()
                End If

            Case "c1Cmd_ABOUT"

                Dim objAboutForm As New frmAbout
                objAboutForm.ShowDialog()
                objAboutForm = Nothing

            Case "c1CmdMnu_HelpUpdate"

                Dim ansr As MsgBoxResult
                ansr = MsgBox("Start Internet update module?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Internet Update")
                If ansr = MsgBoxResult.No Then
                    Exit Sub
                End If

                Try
                    ' If the file is missing or cannot start, Process.Start throws and the
                    ' message below is shown.
                    System.Diagnostics.Process.Start(gPath & "\WiseUpdt.exe")
                Catch e As Exception
                    MsgBox("Unable to start the Internet update module:" & vbCrLf & gPath & "\WiseUpdt.exe" & vbCrLf & _
                    "due to: " & e.Message, MsgBoxStyle.Exclamation, _
                    "Update Error")
                End Try


        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds the tree while keeping each node's expanded state. Node keys must be unique
    ''' across the tree, because Hashtable.Add throws on a duplicate key.
    ''' </summary>
    Private Sub priv_RefreshTree()

        '    Recreate the tree of modules from serialized data
        '=============================================================
        If Me.utvTree.Nodes.Count > 0 Then
            Dim objFirstNode As Infragistics.Win.UltraWinTree.UltraTreeNode
            objFirstNode = Me.utvTree.Nodes(0)

            'Store state of all nodes in the tree in order to restore it
            ' expanded/not expanded to resfreshed tree
            m_NodeState = New Hashtable
            Dim strKey As String
            Dim strState As String


            'We need to add the first node seperately to the hashtable
            '   Otherwise we get an error trying to get the state of that node (all node under it work fine)
            strKey = objFirstNode.Key
            ' The first node is stored here because priv_StoreNodeState only walks the
            ' children of the node it is given.
            strState = CStr(IIf(objFirstNode.Expanded, "EXPANDED", "NOT_EXPANDED"))
            m_NodeState.Add(strKey, strState)

            priv_StoreNodeState(objFirstNode)

            Me.utvTree.Nodes.Clear()
            m_objMainClass.pub_ShowTree()

            ' pub_ShowTree must recreate a node with this same key, or GetNodeByKey returns
            ' Nothing.
            strKey = objFirstNode.Key
            strState = CStr(m_NodeState.Item(strKey))
            If StrComp(strState, "EXPANDED") = 0 Then
                Me.utvTree.GetNodeByKey(strKey).Expanded = True
            Else
                Me.utvTree.GetNodeByKey(strKey).Expanded = False
            End If
            priv_RestoreNodeState(objFirstNode)


        End If

    End Sub

    Private Sub priv_CollapseTree()

        '    Recreate the tree of modules from serialized data
        '=============================================================
        If Me.utvTree.Nodes.Count > 0 Then
            Me.utvTree.Nodes.Clear()
            m_objMainClass.pub_ShowTree()
        End If

    End Sub

    ''' <summary>
    ''' Walks the whole subtree depth-first and records every descendant of objStartNode, but
    ''' not the node itself.
    ''' </summary>
    Private Sub priv_StoreNodeState(ByVal objStartNode As Infragistics.Win.UltraWinTree.UltraTreeNode)

        '    Stores in class level hashtable the state of all nodes (recursive)
        '=============================================================
        Dim objNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim nodeEnumerator As Infragistics.Win.UltraWinTree.NodeEnumerator
        Dim strKey As String
        Dim strState As String

        nodeEnumerator = objStartNode.Nodes.GetEnumerator

        While nodeEnumerator.MoveNext

            objNode = nodeEnumerator.Current
            strKey = objNode.Key
            strState = CStr(IIf(objNode.Expanded, "EXPANDED", "NOT_EXPANDED"))
            m_NodeState.Add(strKey, strState)

            If objNode.Nodes.Count > 0 Then
                priv_StoreNodeState(objNode)
            End If
        End While

        '   Done

    End Sub

    Private Sub priv_RestoreNodeState(ByVal objStartNode As Infragistics.Win.UltraWinTree.UltraTreeNode)

        '    Restores from class level hashtable the state of all nodes (recursive)
        '=============================================================
        Dim objNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim nodeEnumerator As Infragistics.Win.UltraWinTree.NodeEnumerator
        Dim strKey As String
        Dim strState As String


        '   Continue ONLY if m_NodeState is a valid reference
        If m_NodeState Is Nothing Then
            Exit Sub
        End If

        nodeEnumerator = objStartNode.Nodes.GetEnumerator

        While nodeEnumerator.MoveNext

            objNode = nodeEnumerator.Current
            strKey = objNode.Key
            ' A key missing from the table gives Nothing, so CStr returns "" and the node is
            ' collapsed.
            strState = CStr(m_NodeState.Item(strKey))
            If StrComp(strState, "EXPANDED") = 0 Then
                Me.utvTree.GetNodeByKey(strKey).Expanded = True
            Else
                Me.utvTree.GetNodeByKey(strKey).Expanded = False
            End If

            If objNode.Nodes.Count > 0 Then
                priv_RestoreNodeState(objNode)
            End If
        End While

        '   Done

    End Sub

    Private Sub LogOffCurrentUser()

        ' This runs while the session and user globals still hold their values; they are
        ' cleared just below.
        If g_boolCanCloseSession = True Then
            m_objMainClass.pub_CloseSession()
        End If

        ' After everything is cleared, frmMain_Load runs again with gPassOK False. That
        ' repeats the instance check and image loading, and shows the logon dialog.
        gLogInID = ""
        gCurNodeKey = ""
        gCurNodeText = ""
        gLeafAction = ""
        gLeafParameter = ""
        gLeafDescription = ""
        gPreviewImage = ""
        gUserID = 0
        gUserName = ""
        gUserPass = ""
        gPassOK = False
        gProfileID = 0
        gSessionID = 0
        g_dsDB.Reset()
        Me.utvTree.Nodes.Clear()
        '   We prevent the log off becoming active just not it has been started
        g_boolCanCloseSession = False
        Me.picPreview.Visible = False
        Me.lblModuleDescription.Visible = False
        Me.cmdStartButton.Visible = False
        Me.chkRandom.Visible = False

        'Start afresh
        frmMain_Load(Me, Nothing)

    End Sub

    Private Sub priv_LaunchHelpFile(Optional ByVal strTopic As String = "")

        ' An empty topic opens the help file at its default page. Otherwise the named page
        ' inside it is opened, for example "quickstep.htm".
        If strTopic = "" Then
            Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
        Else
            Help.ShowHelp(Me, HelpProvider1.HelpNamespace, strTopic)
        End If

    End Sub

#End Region


End Class
