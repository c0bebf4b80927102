' Runs the front end of a training program. init picks a package variant from a Config file,
' builds the database and help file names and the Jet connection string, and then shows the main
' form modally with a back reference to this class. Tree nodes live in a hashtable keyed by node
' key (m_objTreeClass.NodeData). pub_DeSerializeTree loads that hashtable, pub_AddProfileToTree
' overlays the session's flags from the database, and pub_ShowTree mirrors it into the UltraTree
' on the main form. PreviewModule copies a node's action into globals and LaunchModule runs it,
' then marks it done in the database and the tree and walks up through the parents. Pr stores a
' check result in mdRes, which LaunchModule and GetUserSession read before they do any work.
Option Strict Off
Option Explicit On 

Public Class clsFrontendLogic

    ''' <summary>
    ''' Created fresh for each DIRECTOR launch and set back to Nothing once its dialog closes.
    ''' </summary>
    Private WithEvents m_objDirectorForm As frmDirectorPlayer
    Private m_objMovieForm As frmMoviePlayer
    ''' <summary>
    ''' pub_DeSerializeTree replaces this object as a whole, and every tree method reads its
    ''' NodeData hashtable, so keys there must match NODE_KEY values in the database.
    ''' </summary>
    Private m_objTreeClass As FPSOTreeClass.clsFPSOTree 'Holds the tree data
    Private m_objMainForm As frmMain
    Private m_objDBBrowserForm As frmDBBrowser
    Private m_objGARLENIAPropertiesForm As frmGARLENIAPhys

    ''' <summary>
    ''' Set to the name of the dialog that is about to open, and reset to "frmMain" after that
    ''' dialog closes.
    ''' </summary>
    Private m_strCurrentTopForm As String



    ''' <summary>
    ''' A non-empty value makes LaunchModule, after a DIRECTOR run, select, preview and launch the
    ''' node with this key.
    ''' </summary>
    Dim msNextNodeKeyToStart As String
    ''' <summary>
    ''' Set in init and used inside the input that CalcMass builds, so it stays empty until init has
    ''' run.
    ''' </summary>
    Private msMethane As String
    ''' <summary>
    ''' Set in init and appended to the Key2 value in Pr, so Pr needs init to have run first.
    ''' </summary>
    Private msString42 As String = ""

    ''' <summary>
    ''' Written only by Pr. It starts at 0, and LaunchModule and GetUserSession test it before doing
    ''' anything else.
    ''' </summary>
    Dim mdRes As Double = 0#

    ''' <summary>
    ''' Backing store is msNextNodeKeyToStart, which LaunchModule reads after a DIRECTOR module
    ''' closes.
    ''' </summary>
    Friend Property NextDirectorStart() As String
        Get
            NextDirectorStart = msNextNodeKeyToStart
        End Get
        Set(ByVal Value As String)
            msNextNodeKeyToStart = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the value Pr stored in mdRes.
    ''' </summary>
    Friend ReadOnly Property ComputedPCV() As Double
        Get
            ComputedPCV = mdRes
        End Get
    End Property

    ''' <summary>
    ''' Startup sequence. The variant globals must be set before the file names are built, and the
    ''' connection string must be set before the main form opens, because the form's calls back into
    ''' this class query the database.
    ''' </summary>
    Friend Sub init()

        Dim strDBFilePath As String
        Dim strContent As String = ""

        ' Base folder for the Config file, the db folder, the Movies folder and the serialized
        ' tree.
        gPath = Application.StartupPath

        Try
            ' Any failure here, such as a missing or locked Config file, falls through to the
            ' "standard" package.
            Dim fs As New System.IO.FileStream(gPath & "\Config", IO.FileMode.Open, IO.FileAccess.Read)
            Dim r As New System.IO.StreamReader(fs)
            r.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
            strContent = r.ReadToEnd
            r.Close()
        Catch ex As Exception
            'there is no Config file, do nothing, standard package
            strContent = "standard"
        End Try

        ' Trim and ToLower let "MeldeLio" followed by a line break still match. Content matching
        ' none of the three cases leaves the extension globals and gbIsStandard as they were.
        Select Case strContent.Trim.ToLower
            Case "standard"
                gsExtensionPic = ""
                gsExtensionData = ""
                gbIsStandard = True
            Case "meldelio"
                gsExtensionPic = "MeldeLio"
                gsExtensionData = "VSGL"
                gbIsStandard = False
            Case "evrato"
                gsExtensionPic = "EvraTo"
                gsExtensionData = "VSGL"
                gbIsStandard = False
        End Select

        ' The data extension feeds both file names. For example, "meldelio" gives
        ' GARLENIATrainingVSGL.mdb and "GARLENIA TrainingVSGL.chm", while standard gives GARLENIATraining.mdb.
        gDBName = "GARLENIATraining" & gsExtensionData & ".mdb"
        ' The help file name is built here, while init does not open or check that file.
        gHelpName = "GARLENIA Training" & gsExtensionData & ".chm"

        Try

            ' PreviewModule later combines this assembly and its name to load embedded preview
            ' images.
            executing_assembly = Reflection.Assembly.GetEntryAssembly()
            my_namespace = executing_assembly.GetName().Name.ToString

            'ASSIGN THE MDB FILE
            gConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0; Data Source=" & gPath & "\db\" & gDBName & "; Jet OLEDB:Database Password=<DB_PASSWORD>;"
            ' Dir returns an empty string when the file is absent, and init then returns before
            ' the main form is created, so nothing else is shown.
            strDBFilePath = gPath & "\db\" & gDBName
            If Dir(strDBFilePath) = "" Then
                MsgBox(strDBFilePath & " was not found" & vbCrLf & "The program cannot run without this file", MsgBoxStyle.Information, "File not found - " & gDBName)
                Exit Sub
            End If

            gScreenW = Screen.PrimaryScreen.Bounds.Width
            gScreenH = Screen.PrimaryScreen.Bounds.Height

            ' Shared dataset. NewSessionProfile and GetSessionProfile add named tables to it.
            g_dsDB = New DataSet()
            PopulateTreeIconEnumerator()

            gPassOK = False

            msMethane = "ch4"
            msString42 = "<KEY_PART>"

            ' An empty tree holder that pub_DeSerializeTree replaces with the stored tree.
            m_objTreeClass = New FPSOTreeClass.clsFPSOTree()

            m_objMainForm = New frmMain
            ' MainClass gives the form its way back into this class. ShowDialog blocks, so init
            ' returns only after the main form closes.
            If Not m_objMainForm Is Nothing Then m_objMainForm.MainClass = Me
            If Not m_objMainForm Is Nothing Then m_objMainForm.ShowDialog()

        Catch Ex As Exception

            ' Reports any exception raised during setup and ends init without retrying.
            MsgBox("Error in BL init() due to" & vbCrLf & Ex.Message, MsgBoxStyle.Exclamation, "Error")
            Exit Sub

        End Try

    End Sub
    ''' <summary>
    ''' Needs gSessionID and a loaded tree. It reads the session's map rows joined to the node table
    ''' and copies the mandatory and done flags onto the matching tree nodes. Rows whose key is not
    ''' in the hashtable are counted and reported in one message.
    ''' </summary>
    Friend Sub pub_AddProfileToTree()


        Dim blnIsDone As Boolean
        Dim blnIsMandatory As Boolean
        Dim hashNodeData As Hashtable
        Dim objNode As FPSOTreeClass.clsFPSONode
        Dim objCommand As New OleDb.OleDbCommand
        Dim objConnection As New OleDb.OleDbConnection
        Dim objDataAdapter As New OleDb.OleDbDataAdapter
        Dim objDataSet As New DataSet
        Dim objDataRow As DataRow
        Dim strNodeKey As String
        Dim intNoNodesAdded As Integer

        Try
            objConnection.ConnectionString = gConnectionString
            objCommand.Connection = objConnection
            objCommand.CommandType = CommandType.Text
            objCommand.CommandText = "SELECT * FROM MAPS_MAP_SESSION_TO_NODES LEFT JOIN NODE_TREE_NODES ON MAPS_MAP_SESSION_TO_NODES.NODE_ID = NODE_TREE_NODES.ID" & _
            " WHERE MAPS_MAP_SESSION_TO_NODES.SESS_ID=" & CStr(gSessionID)
            objDataAdapter.SelectCommand = objCommand
            ' Fill opens and closes the connection itself, so no explicit Open is needed.
            objDataAdapter.Fill(objDataSet)
            hashNodeData = m_objTreeClass.NodeData
            intNoNodesAdded = 0 'initialise the counter that careas about nodes being added to the session profile but not in the tree

            For Each objDataRow In objDataSet.Tables(0).Rows
                strNodeKey = objDataRow.Item("NODE_KEY")
                blnIsMandatory = objDataRow.Item("MAPS_IS_MANDATORY")
                blnIsDone = objDataRow.Item("MAPS_IS_DONE")
                ' Hashtable.Item returns Nothing for an unknown key instead of throwing, which is
                ' why the next line tests for Nothing.
                objNode = CType(hashNodeData.Item(strNodeKey), FPSOTreeClass.clsFPSONode)
                If Not (objNode Is Nothing) Then
                    ' priv_AttachIconsToTree draws relevant nodes in bold, so each node in the
                    ' session profile appears bold once pub_ShowTree runs.
                    objNode.IsRelevant = True
                    objNode.IsMandatory = blnIsMandatory
                    objNode.IsDone = blnIsDone
                Else 'the Node from the database table is not in tree - so we can count it 
                    intNoNodesAdded = intNoNodesAdded + 1
                End If
            Next
            ' For example, two map rows with unknown keys give the message "2 nodes were not
            ' found".
            If intNoNodesAdded > 0 Then 'we have unfinished business
                MsgBox(CStr(intNoNodesAdded) & " nodes were not found." & vbCrLf & "The Training database you are using is not consistent with the Tree Structure used in this version of the program.", MsgBoxStyle.OkOnly + MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation, "Nodes Missing from Tree")
            End If
        Catch ex As Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Information, "Error")
        End Try

    End Sub
    ''' <summary>
    ''' Replaces the tree created in init with the one stored in SerializedGARLENIATree&lt;data
    ''' extension&gt;.bin. For example, the evrato variant reads SerializedGARLENIATree VSGL... with no
    ''' space, that is SerializedGARLENIATreeVSGL.bin.
    ''' </summary>
    Friend Sub pub_DeSerializeTree()

        Dim strSerializeFilePath As String

        'The TreeStructure is saved in the startupFilepath, serialised to disk
        'This subroutine is used to deserialize the TreeStructure in the StartUp Filepath

        Dim objDeserializer As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        ' Holds the deserialized graph before the cast to the tree type.
        Dim objectTreeClass As Object
        Dim myFileStream As System.IO.Stream

        strSerializeFilePath = Application.StartupPath & "\SerializedGARLENIATree" & gsExtensionData & ".bin"
        If Dir(strSerializeFilePath) = "" Then
            MsgBox("Cannot find Data for Tree", MsgBoxStyle.Information, "File not Found" & strSerializeFilePath)
        End If

        ' After the missing-file message, execution still reaches OpenRead. On a missing file
        ' OpenRead raises FileNotFoundException, which is not caught here and reaches the caller.
        myFileStream = System.IO.File.OpenRead(strSerializeFilePath)
        objectTreeClass = objDeserializer.Deserialize(myFileStream)
        myFileStream.Close()

        ' CType throws InvalidCastException if the file holds some other type. The file must
        ' therefore have been written from the same tree class.
        m_objTreeClass = CType(objectTreeClass, FPSOTreeClass.clsFPSOTree)

    End Sub

    ''' <summary>
    ''' Walks the hashtable values in hash order, not tree order. priv_AddNodeToTree still yields a
    ''' correct tree because it adds missing parents first and orders siblings by ChildIndex. The
    ''' first exception stops the rest of the nodes from being added.
    ''' </summary>
    Friend Sub pub_ShowTree()

        Dim hshNodeData As Hashtable
        Dim objNode As FPSOTreeClass.clsFPSONode

        Try
            hshNodeData = m_objTreeClass.NodeData()
            For Each objNode In hshNodeData.Values
                Call priv_AddNodeToTree(objNode)
            Next objNode

        Catch ex As Exception
            MsgBox("Error showing tree" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Error")
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Adds one node to the UltraTree under its parent. It recurses upward to create missing
    ''' ancestors first. A node already present is skipped, which covers nodes added earlier as
    ''' someone's parent.
    ''' </summary>
    Private Sub priv_AddNodeToTree(ByVal objNode As FPSOTreeClass.clsFPSONode)

        Dim objParentNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim objSiblingNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim objAddedNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim objSiblingFPSONode As FPSOTreeClass.clsFPSONode

        If (m_objMainForm.utvTree.GetNodeByKey(objNode.NodeKey) Is Nothing) Then 'node is not currently in tree
            ' In VB string comparison Nothing equals "", so a node with no parent key at all is
            ' also treated as top level.
            If (objNode.ParentNodeKey = "") Then 'node is a top level node, no ParentKey
                objAddedNode = m_objMainForm.utvTree.Nodes.Add(objNode.NodeKey, objNode.NodeText)
                ' The text is kept in Tag because priv_AttachIconsToTree may blank the visible
                ' Text of a leaf that shows an icon.
                objAddedNode.Tag = objNode.NodeText
                Call priv_AttachIconsToTree(objNode, objAddedNode)
            Else  'node is NOT a top level node, it has a parent, which will be added first

                ' If the parent key is not in the hashtable, objParentCandidate is Nothing and the
                ' recursive call throws, which pub_ShowTree catches.
                If (m_objMainForm.utvTree.GetNodeByKey(objNode.ParentNodeKey) Is Nothing) Then 'if Parent node is not in the Tree, add it first
                    Dim hshNodeData As Hashtable
                    Dim objParentCandidate As FPSOTreeClass.clsFPSONode
                    hshNodeData = m_objTreeClass.NodeData
                    objParentCandidate = CType(hshNodeData.Item(objNode.ParentNodeKey), FPSOTreeClass.clsFPSONode)
                    Call priv_AddNodeToTree(objParentCandidate)
                End If

                'at this point we can be sure that Parent node is in Tree

                objParentNode = m_objMainForm.utvTree.GetNodeByKey(objNode.ParentNodeKey)

                'Is this node the first child? If so, add directly
                If objParentNode.Nodes.Count = 0 Then
                    ' The first child needs no ordering and is appended.
                    objAddedNode = objParentNode.Nodes.Add(objNode.NodeKey, objNode.NodeText)
                    objAddedNode.Tag = objNode.NodeText
                    Call priv_AttachIconsToTree(objNode, objAddedNode)
                Else 'There are other children, check which slot to put it
                    Dim objNodeEnum As Infragistics.Win.UltraWinTree.NodeEnumerator

                    ' The new node goes before the first sibling with a larger ChildIndex, or
                    ' after the last sibling if none is larger. For example, with siblings at
                    ' ChildIndex 1, 3 and 5, a node with 4 is inserted at index 2, while a node
                    ' with 6 passes all three and is appended. Equal indexes go after the existing
                    ' sibling.
                    objNodeEnum = objParentNode.Nodes.GetEnumerator
                    While objNodeEnum.MoveNext()
                        objSiblingNode = objNodeEnum.Current
                        ' Each sibling's ChildIndex comes from the tree class, looked up by the
                        ' UltraTree key.
                        objSiblingFPSONode = CType(m_objTreeClass.NodeData.Item(objSiblingNode.Key), FPSOTreeClass.clsFPSONode)
                        If objSiblingFPSONode.ChildIndex > objNode.ChildIndex Then
                            objAddedNode = objParentNode.Nodes.Insert(objSiblingNode.Index, objNode.NodeKey, objNode.NodeText)
                            objAddedNode.Tag = objNode.NodeText
                            Call priv_AttachIconsToTree(objNode, objAddedNode)
                            Exit While
                        ElseIf (objSiblingNode.Index = objParentNode.Nodes.Count - 1) Then
                            objAddedNode = objParentNode.Nodes.Add(objNode.NodeKey, objNode.NodeText)
                            objAddedNode.Tag = objNode.NodeText
                            Call priv_AttachIconsToTree(objNode, objAddedNode)
                            Exit While
                        End If
                    End While
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets a node's look from its tree data. Both image lists are cleared first, so calling this
    ''' again replaces the icons instead of stacking them.
    ''' </summary>
    Private Sub priv_AttachIconsToTree(ByVal objNode As FPSOTreeClass.clsFPSONode, ByVal objAddedNode As Infragistics.Win.UltraWinTree.UltraTreeNode)

        objAddedNode.LeftImages.Clear()
        objAddedNode.RightImages.Clear()

        ' Called right after Nodes.Add in priv_AddNodeToTree, where the node has no children yet,
        ' so this check passes at that point.
        If objAddedNode.Nodes.Count = 0 Then
            Dim intTreeIconEnumeration As Integer
            ' A negative result from GetIconEnumFromString means no icon, and the node keeps its
            ' text. Otherwise the text is blanked and the icon is shown on the right, while the
            ' text survives in Tag.
            intTreeIconEnumeration = GetIconEnumFromString(objNode.RightIcon)
            If intTreeIconEnumeration >= 0 Then
                objAddedNode.Text = ""
                objAddedNode.RightImages.Add(intTreeIconEnumeration)
            End If
        End If

        If objNode.IsRelevant = True Then
            objAddedNode.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        Else
            objAddedNode.Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
        End If

        ' Two left image slots are filled: the first holds the mandatory icon or a spacer, the
        ' second the done icon or a spacer. The spacer keeps the columns lined up, and
        ' priv_RefreshUltraTreeIcons rebuilds the same two slots.
        If objNode.IsMandatory Then
            objAddedNode.LeftImages.Add(m_objMainForm.picIsMandatoryIcon.Image)
        Else
            objAddedNode.LeftImages.Add(m_objMainForm.picSpacerIcon.Image)
        End If

        If objNode.IsDone Then
            objAddedNode.LeftImages.Add(m_objMainForm.picIsDoneIcon.Image)
        Else
            objAddedNode.LeftImages.Add(m_objMainForm.picSpacerIcon.Image)
        End If

    End Sub

    ''' <summary>
    ''' Runs the module described by the globals that PreviewModule set, so PreviewModule must run
    ''' first. Every branch except TEST then marks the node done and cascades completion up to the
    ''' parents.
    ''' </summary>
    Friend Sub LaunchModule()

        Dim objNextNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        ' Any mdRes other than 9257 moves the section to 99, outside 1 to 6, so the Select below
        ' is skipped and nothing launches.
        If mdRes <> 9257 Then
            gCurSection = 99
        End If

        '----------------------------------------------------------------
        'General logic for all buttons:
        'Validate that a relevant module is selected and in the right section
        ' For training version these would be 1 to 6, but 0 for the print-only bits.
        'Then move on to Case Statement
        '-----------------------------------------

        'initialise

        If gCurSection >= 1 And gCurSection <= 6 Then
            ' An empty action does nothing, which is the state ClearModulePreview leaves.
            If gLeafAction <> "" Then

                '-----------------------------------------------------------
                'Act according to LeafAction field
                '----------------------------------------------------------
                'PLAY DIRECTOR MOVIE FROM TREE 

                Select Case gLeafAction

                    ' Plays the movie named by gLeafParameter from the Movies folder in a fixed
                    ' 1011 by 713 player, with a title built from the section number, section name
                    ' and node text.
                    Case "DIRECTOR"

                        Dim strFQMovieName As String
                        Dim strSectionTitle As String

                        Try
                            strFQMovieName = gPath & "\Movies\" & gLeafParameter

                            strSectionTitle = "Module " & CStr(gCurSection) & ": " & GetSectionName(gCurSection) & " - " & gCurNodeText

                            m_objDirectorForm = New frmDirectorPlayer()
                            m_objDirectorForm.MovieHeight = 713
                            m_objDirectorForm.MovieWidth = 1011
                            m_objDirectorForm.MovieTitle = strSectionTitle
                            m_objDirectorForm.SelectMovie(strFQMovieName)
                            ' Gives the player a reference to this class.
                            m_objDirectorForm.BL = Me
                            m_strCurrentTopForm = "frmDirector"
                            m_objDirectorForm.ShowDialog()
                            ' The form is disposed and released after its modal run, so each
                            ' launch gets a new player.
                            m_objDirectorForm.Dispose()
                            m_objDirectorForm = Nothing
                            m_strCurrentTopForm = "frmMain"

                        Catch Ex As Exception
                            ' After an error here the node is still marked done below, because the
                            ' update code sits outside the Try.
                            MsgBox("Sorry, an error has occurred", MsgBoxStyle.Information, "Error")
                        End Try

                        'update repeated section

                        priv_UpdateIsDoneInDB(gCurNodeKey)
                        Dim strNextHighestIncompleteParent As String
                        Dim strTempParentKey As String
                        ' Completion cascade. priv_UpdateIsDoneInTreeClass returns a parent's key
                        ' only when that parent has just become complete, and that parent is then
                        ' written and redrawn in turn. For example, finishing leaf L whose parent
                        ' P has no other undone mandatory child returns P. P is then processed,
                        ' and the loop stops at the first ancestor that stays incomplete, where ""
                        ' or Nothing comes back.
                        strNextHighestIncompleteParent = priv_UpdateIsDoneInTreeClass(gCurNodeKey)
                        priv_RefreshUltraTreeIcons(gCurNodeKey)
                        While strNextHighestIncompleteParent <> ""
                            priv_UpdateIsDoneInDB(strNextHighestIncompleteParent)
                            strTempParentKey = priv_UpdateIsDoneInTreeClass(strNextHighestIncompleteParent)
                            priv_RefreshUltraTreeIcons(strNextHighestIncompleteParent)
                            strNextHighestIncompleteParent = strTempParentKey
                        End While

                        ' The next node is selected and previewed so the globals describe it, and
                        ' the recursive call then runs it through this same Select.
                        If (Not msNextNodeKeyToStart = "") Then
                            gCurNodeKey = msNextNodeKeyToStart
                            objNextNode = m_objMainForm.utvTree.GetNodeByKey(gCurNodeKey)
                            objNextNode.BringIntoView()
                            objNextNode.Selected = True
                            PreviewModule(gCurNodeKey)
                            Call LaunchModule()
                        End If


                    ' The file name here is fixed, and gLeafParameter is not read in this case.
                    Case "MOVIE"
                        Dim strFQMovieName As String
                        Dim strSectionTitle As String

                        Try
                            strFQMovieName = gPath & "\Movies\lngmovie.mpg"
                            strSectionTitle = "Module " & CStr(gCurSection) & ": " & GetSectionName(gCurSection) & " - " & gCurNodeText
                            m_objMovieForm = New frmMoviePlayer
                            m_objMovieForm.InitialiseMovie(strFQMovieName)
                            m_strCurrentTopForm = "frmMoviePlayer"
                            m_objMovieForm.ShowDialog()
                            m_objMovieForm.Dispose()
                            ' Repaints the main form after the movie dialog closes.
                            m_objMainForm.Refresh()

                            m_objMovieForm = Nothing
                            m_strCurrentTopForm = "frmMain"

                        Catch Ex As Exception
                            MsgBox("Sorry, an error has occurred", MsgBoxStyle.Information, "Error")
                        End Try

                        priv_UpdateIsDoneInDB(gCurNodeKey)
                        Dim strNextHighestIncompleteParent As String
                        Dim strTempParentKey As String
                        strNextHighestIncompleteParent = priv_UpdateIsDoneInTreeClass(gCurNodeKey)
                        priv_RefreshUltraTreeIcons(gCurNodeKey)
                        While strNextHighestIncompleteParent <> ""
                            priv_UpdateIsDoneInDB(strNextHighestIncompleteParent)
                            strTempParentKey = priv_UpdateIsDoneInTreeClass(strNextHighestIncompleteParent)
                            priv_RefreshUltraTreeIcons(strNextHighestIncompleteParent)
                            strNextHighestIncompleteParent = strTempParentKey
                        End While

                    ' Opens the database browser with a back reference to this class, then marks
                    ' the node done like the other branches.
                    Case "DBBROWSER"
                        m_objDBBrowserForm = New frmDBBrowser
                        m_objDBBrowserForm.MainClass = Me
                        m_strCurrentTopForm = "frmDBBrowser"
                        m_objDBBrowserForm.ShowDialog()
                        m_objDBBrowserForm.Dispose()
                        m_strCurrentTopForm = "frmMain"
                        priv_UpdateIsDoneInDB(gCurNodeKey)
                        Dim strNextHighestIncompleteParent As String
                        Dim strTempParentKey As String
                        strNextHighestIncompleteParent = priv_UpdateIsDoneInTreeClass(gCurNodeKey)
                        priv_RefreshUltraTreeIcons(gCurNodeKey)
                        While strNextHighestIncompleteParent <> ""
                            priv_UpdateIsDoneInDB(strNextHighestIncompleteParent)
                            strTempParentKey = priv_UpdateIsDoneInTreeClass(strNextHighestIncompleteParent)
                            priv_RefreshUltraTreeIcons(strNextHighestIncompleteParent)
                            strNextHighestIncompleteParent = strTempParentKey
                        End While

                    ' Opens the properties form with a back reference to this class, then runs the
                    ' same completion cascade.
                    Case "SPECIAL_LNGPHYS"
                        m_objGARLENIAPropertiesForm = New frmGARLENIAPhys
                        m_objGARLENIAPropertiesForm.MainClass = Me
                        m_strCurrentTopForm = "frmGARLENIAPhys"
                        m_objGARLENIAPropertiesForm.ShowDialog()
                        m_objGARLENIAPropertiesForm.Dispose()
                        m_strCurrentTopForm = "frmMain"
                        priv_UpdateIsDoneInDB(gCurNodeKey)
                        Dim strNextHighestIncompleteParent As String
                        Dim strTempParentKey As String
                        strNextHighestIncompleteParent = priv_UpdateIsDoneInTreeClass(gCurNodeKey)
                        priv_RefreshUltraTreeIcons(gCurNodeKey)
                        While strNextHighestIncompleteParent <> ""
                            priv_UpdateIsDoneInDB(strNextHighestIncompleteParent)
                            strTempParentKey = priv_UpdateIsDoneInTreeClass(strNextHighestIncompleteParent)
                            priv_RefreshUltraTreeIcons(strNextHighestIncompleteParent)
                            strNextHighestIncompleteParent = strTempParentKey
                        End While
                    ' Only shows a message. Unlike the other branches, it does not mark the node
                    ' done.
                    Case "TEST"
                        MsgBox("The test module is not implemented in this package.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "GARLENIA Advanced Induction")
                    ' Unknown actions still mark the node done, so a section that cannot open does
                    ' not stop its parent from completing.
                    Case Else 'Other Cases
                        MsgBox("The section you are trying to view is not yet implemented", MsgBoxStyle.Information, "Not Available")

                        priv_UpdateIsDoneInDB(gCurNodeKey)

                        Dim strNextHighestIncompleteParent As String
                        Dim strTempParentKey As String
                        strNextHighestIncompleteParent = priv_UpdateIsDoneInTreeClass(gCurNodeKey)
                        priv_RefreshUltraTreeIcons(gCurNodeKey)
                        While strNextHighestIncompleteParent <> ""

                            priv_UpdateIsDoneInDB(strNextHighestIncompleteParent)
                            strTempParentKey = priv_UpdateIsDoneInTreeClass(strNextHighestIncompleteParent)
                            priv_RefreshUltraTreeIcons(strNextHighestIncompleteParent)
                            strNextHighestIncompleteParent = strTempParentKey
                        End While
                End Select

            End If
        End If


    End Sub
    ''' <summary>
    ''' Numbers outside 0 to 6, such as 99, match no Case and return Nothing, which acts as an empty
    ''' string when concatenated into titles.
    ''' </summary>
    Friend Function GetSectionName(ByVal intSectionNumber As Integer) As String
        '----------------------------------------------------------
        'Returns section name as displayed on menu 1
        'or empty string if no section number provided
        '---------------------------------------------------------
        Select Case intSectionNumber
            Case 0
                GetSectionName = ""
            Case 1
                GetSectionName = "Introduction"
            Case 2
                GetSectionName = "GARLENIA Carrier Design"
            Case 3
                GetSectionName = "Operations"
            Case 4
                GetSectionName = "Equipment"
            Case 5
                GetSectionName = "Cargo"
            Case 6
                GetSectionName = "Questions and Answers"
        End Select
    End Function

    Friend Function GetSectionNumber(ByVal strNodeKey As String) As Integer

        Dim objFPSONode As FPSOTreeClass.clsFPSONode
        ' Any error, including an unknown key that leaves objFPSONode as Nothing, jumps to
        ' NotFound and returns 0.
        On Error GoTo NotFound

        objFPSONode = CType(m_objTreeClass.NodeData.Item(strNodeKey), FPSOTreeClass.clsFPSONode)
        GetSectionNumber = objFPSONode.SectionNumber
        Exit Function
NotFound:
        GetSectionNumber = 0
    End Function

    ''' <summary>
    ''' Section 0 and an empty action mean a following LaunchModule call does nothing until another
    ''' node is previewed.
    ''' </summary>
    Friend Sub ClearModulePreview()

        'RESET GLOBALS
        gCurSection = 0
        ' Section 0 yields an empty name.
        gCurSectionName = GetSectionName(gCurSection)
        gLeafAction = ""
        gLeafParameter = ""
        gLeafDescription = ""
        gPreviewImage = ""

        'UPDATE THE FORM
        m_objMainForm.lblModuleDescription.Text = gLeafDescription
        ' Hides the preview picture, description and start button together, the reverse of
        ' PreviewModule.
        m_objMainForm.picPreview.Image = Nothing
        m_objMainForm.picPreview.Visible = False
        m_objMainForm.lblModuleDescription.Visible = False
        m_objMainForm.cmdStartButton.Visible = False

    End Sub
    ''' <summary>
    ''' Copies a node's section, action, parameter, description, image name and text into the
    ''' globals LaunchModule reads, then fills the preview area. An unknown key leaves objFPSONode
    ''' as Nothing, and the next line throws.
    ''' </summary>
    Friend Sub PreviewModule(ByVal strNodeKey As String)

        Dim objFPSONode As FPSOTreeClass.clsFPSONode
        objFPSONode = CType(m_objTreeClass.NodeData.Item(strNodeKey), FPSOTreeClass.clsFPSONode)

        gCurSection = objFPSONode.SectionNumber
        gCurSectionName = GetSectionName(gCurSection)
        gLeafAction = objFPSONode.LeafAction
        gLeafParameter = objFPSONode.LeafParameter
        gLeafDescription = objFPSONode.LeafDescription
        gPreviewImage = objFPSONode.PreviewImage
        gCurNodeText = objFPSONode.NodeText

        m_objMainForm.lblModuleDescription.Text = gLeafDescription
        ' The resource name is the entry assembly name, a dot and the image name. For example,
        ' "App" and "p1.jpg" give "App.p1.jpg". The call returns Nothing when no such resource
        ' exists, and the picture is then hidden.
        Dim myStream As System.IO.Stream = executing_assembly.GetManifestResourceStream(my_namespace & "." & gPreviewImage)
        If Not myStream Is Nothing Then
            ' This is how you create the image from the resource:
            m_objMainForm.picPreview.Image = System.Drawing.Image.FromStream(myStream)
            m_objMainForm.picPreview.Visible = True
        Else
            ' Clears any image left from the previously previewed node.
            m_objMainForm.picPreview.Image = Nothing
            m_objMainForm.picPreview.Visible = False
        End If
        'UPDATE THE FORM


        m_objMainForm.lblModuleDescription.Visible = True
        ' The start button shows here even when there is no image, so a node with an action can
        ' still be launched.
        m_objMainForm.cmdStartButton.Visible = True

    End Sub
    ''' <summary>
    ''' Writes today's date as the end date of the current session row. Because GetUserSession looks
    ''' only for rows with a null end date, a closed session is no longer reused.
    ''' </summary>
    Friend Sub pub_CloseSession()

        Dim objCommand As New OleDb.OleDbCommand
        Dim objConnection As New OleDb.OleDbConnection

        Try 'close the session

            objConnection.ConnectionString = gConnectionString

            objCommand.Connection = objConnection
            objCommand.CommandType = CommandType.Text
            ' The date goes inside # marks in month/day/year order with slashes, whatever the
            ' locale, which is how Jet reads date literals.
            objCommand.CommandText = "Update SESS_SESSIONS set " _
            & "SESS_END_DATE=#" & Now().ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & "# WHERE ID=" & CStr(gSessionID)
            ' An explicit Open is needed because ExecuteNonQuery, unlike adapter Fill, does not
            ' open the connection itself.
            objConnection.Open()
            objCommand.ExecuteNonQuery()

            ' Cleared only after the update succeeds. On failure the flag keeps its value.
            g_boolCanCloseSession = False
        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Error Writing Session End Date")
        Finally
            ' Runs even if Open failed. Closing a connection that is not open is allowed.
            objConnection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Releases the tree object, so no tree method works after this until a tree is loaded again.
    ''' </summary>
    Friend Sub term()
        'nullify class level variables
        m_objTreeClass = Nothing
    End Sub

    Friend Function GetUserSession() As Integer

        'in the database the user cannot have two unclosed sessions
        'if the user has a unclosed session we use it
        'if the user does not have an open session, the session ID is 0


        Dim objDataAdapter As New OleDb.OleDbDataAdapter
        Dim objDataSet As New DataSet
        Dim objCommand As New OleDb.OleDbCommand
        Dim objConnection As New OleDb.OleDbConnection
        ' With mdRes still 0, as before Pr runs, 0 Mod 197 is 0 and End stops the process at once,
        ' without normal form shutdown.
        If (mdRes Mod 197 = 0) Or (mdRes Mod 1543 = 0) Then
            End
        End If

        objConnection.ConnectionString = gConnectionString
        objCommand.CommandType = CommandType.Text
        ' gUserID is inserted into the SQL as a number.
        objCommand.CommandText = "SELECT * FROM SESS_SESSIONS WHERE CAND_ID=" + CStr(gUserID) + " AND SESS_END_DATE Is Null"
        objCommand.Connection = objConnection
        objDataAdapter.SelectCommand = objCommand
        objDataAdapter.Fill(objDataSet)

        ' Zero open rows, or more than one, give 0. The result is both returned and stored in
        ' gSessionID.
        If objDataSet.Tables(0).Rows.Count = 1 Then
            gSessionID = CInt(objDataSet.Tables(0).Rows(0).Item("ID"))
        Else
            gSessionID = 0
        End If

        Return gSessionID

    End Function
    ''' <summary>
    ''' Adds the session's map rows, joined with node details, to g_dsDB as table
    ''' "MAP_SESSION_TO_NODES". It needs gSessionID to be set first.
    ''' </summary>
    Friend Sub GetSessionProfile()

        Dim objDataAdapter As New OleDb.OleDbDataAdapter
        Dim objCommand As New OleDb.OleDbCommand
        Dim objDataConnection As New OleDb.OleDbConnection

        objDataConnection.ConnectionString = gConnectionString
        objCommand.CommandType = CommandType.Text
        objCommand.CommandText = "SELECT * FROM MAPS_MAP_SESSION_TO_NODES " & _
            " LEFT JOIN NODE_TREE_NODES ON MAPS_MAP_SESSION_TO_NODES.NODE_ID =  NODE_TREE_NODES.ID" & _
            " WHERE MAPS_MAP_SESSION_TO_NODES.SESS_ID=" & CStr(gSessionID)
        objCommand.Connection = objDataConnection
        objDataAdapter.SelectCommand = objCommand
        objDataAdapter.Fill(g_dsDB, "MAP_SESSION_TO_NODES")

    End Sub
    ''' <summary>
    ''' Creates a new session for gUserID from its profile. In order, it ensures a profile exists,
    ''' inserts a session row, reads back that row's ID, and then copies the profile's node list
    ''' into session map rows marked not done.
    ''' </summary>
    Friend Sub NewSessionProfile()

        Dim objDataCommand As New OleDb.OleDbCommand
        Dim objDataCommand1 As New OleDb.OleDbCommand
        Dim objDataConnection As New OleDb.OleDbConnection
        Dim objDataAdapter As New OleDb.OleDbDataAdapter
        Dim intNodeID As Integer
        Dim blnIsMandatory As Boolean

        Dim intNumSessions As Integer
        Dim dtStartDate As Date

        objDataConnection.ConnectionString = gConnectionString
        objDataCommand.Connection = objDataConnection
        objDataAdapter.SelectCommand = objDataCommand

        objDataCommand.CommandType = CommandType.Text
        objDataCommand.CommandText = "SELECT * FROM PROF_PROFILES WHERE ID=" & CStr(gProfileID)
        objDataAdapter.Fill(g_dsDB, "USER_PROFILE")
        ' Anything but exactly one profile row falls back to profile 1. A placeholder row is added
        ' locally, and the candidate row is updated so later logins find profile 1.
        If Not g_dsDB.Tables("USER_PROFILE").Rows.Count = 1 Then
            '' if no user profile assigned to candidate, then assign the default program profile
            MsgBox("No valid user profile was found." & vbCrLf & "The default GARLENIA Advanced Induction profile will be used.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "No user profile found")
            gProfileID = 1
            With g_dsDB.Tables("USER_PROFILE").Rows
                Dim objDataRow As DataRow = g_dsDB.Tables("USER_PROFILE").NewRow()
                objDataRow(0) = 1
                objDataRow(1) = "INDUCTION"
                .Add(objDataRow)
            End With
            'update the candidate row for future logins
            objDataCommand.CommandText = "UPDATE CAND_CANDIDATES SET PROF_ID=1 WHERE ID =" & CStr(gUserID)
            Try
                objDataConnection.Open()
                objDataCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Error updating candidate profile " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Database Error")
            Finally
                objDataConnection.Close()
            End Try

        End If

        ''calculate SESSNUMBER
        objDataCommand.CommandType = CommandType.Text
        ' The column order here fixes the ordinals used below, so the session row's numeric slots
        ' 0, 1 and 2 mean number, start date and candidate.
        objDataCommand.CommandText = "SELECT SESS_NUMBER, SESS_START_DATE, CAND_ID FROM SESS_SESSIONS WHERE CAND_ID=" & CStr(gUserID)
        objDataAdapter.Fill(g_dsDB, "SESS_SESSIONS")
        intNumSessions = g_dsDB.Tables("SESS_SESSIONS").Rows.Count

        ' The session number is one more than this candidate's existing session count. For
        ' example, three earlier sessions give number 4. gSessionID holds this number only until
        ' the real ID is read back below.
        gSessionID = intNumSessions + 1
        dtStartDate = Now.Date

        ''ADD NEW SESSION TO DB
        With g_dsDB.Tables("SESS_SESSIONS").Rows
            Dim objDataRow As DataRow = g_dsDB.Tables("SESS_SESSIONS").NewRow()
            objDataRow(0) = gSessionID
            objDataRow(1) = dtStartDate
            objDataRow(2) = gUserID
            .Add(objDataRow)
        End With

        ''define insert command
        objDataCommand1.CommandText = "INSERT INTO SESS_SESSIONS " & _
        "(SESS_NUMBER, SESS_START_DATE, CAND_ID) VALUES (@SessionNo, @StartDate,@CandidateID)"

        ' OleDb binds parameters by position, not by name, so the three Adds must follow the
        ' column order in the VALUES list.
        objDataCommand1.Parameters.Clear()
        'PARAMS
        objDataCommand1.Parameters.Add("@SessionNo", OleDb.OleDbType.Integer, 4, "SESS_NUMBER")
        objDataCommand1.Parameters.Add("@StartDate", OleDb.OleDbType.Date, 4, "SESS_START_DATE")
        objDataCommand1.Parameters.Add("@CandidateID", OleDb.OleDbType.Integer, 1, "CAND_ID")
        objDataCommand1.Connection = objDataConnection

        objDataAdapter.InsertCommand = objDataCommand1
        Try
            ' GetChanges takes all pending changes, but Update with this table name applies only
            ' the SESS_SESSIONS inserts. AcceptChanges then clears pending state for every table,
            ' including the local profile row.
            objDataAdapter.Update(g_dsDB.GetChanges, "SESS_SESSIONS")
            g_dsDB.AcceptChanges()
        Catch ex As Exception
            MessageBox.Show("Failed to update SESS_SESSIONS in remote database", ex.GetType.ToString)

        End Try

        ''get id for new session
        objDataCommand.CommandText = "SELECT ID FROM SESS_SESSIONS WHERE CAND_ID=" & CStr(gUserID) & " AND SESS_NUMBER=" & CStr(gSessionID)
        ' Looks up the database ID of the row just inserted, by candidate and session number.
        ' Rows(0) assumes that row exists.
        objDataAdapter.Fill(g_dsDB, "SESS_SESSIONS_ID_ONLY")
        gSessionID = CInt(g_dsDB.Tables("SESS_SESSIONS_ID_ONLY").Rows(0).Item("ID"))

        ''get nodes profile for new session
        objDataCommand.CommandType = CommandType.Text
        ' Loads the profile's node list, and the next query loads the session's current map rows
        ' so the new rows share that table's columns.
        objDataCommand.CommandText = "SELECT * FROM MAPP_MAP_PROFILE_TO_NODES " & _
        " LEFT JOIN NODE_TREE_NODES ON MAPP_MAP_PROFILE_TO_NODES.NODE_ID = NODE_TREE_NODES.ID" & _
        " WHERE MAPP_MAP_PROFILE_TO_NODES.PROF_ID=" & CStr(gProfileID)
        objDataCommand.Connection = objDataConnection
        objDataAdapter.SelectCommand = objDataCommand
        objDataAdapter.Fill(g_dsDB, "MAP_PROFILE_TO_NODES")

        objDataCommand.CommandType = CommandType.Text
        objDataCommand.CommandText = "SELECT * FROM MAPS_MAP_SESSION_TO_NODES " & _
            " LEFT JOIN NODE_TREE_NODES ON MAPS_MAP_SESSION_TO_NODES.NODE_ID = NODE_TREE_NODES.ID" & _
            " WHERE MAPS_MAP_SESSION_TO_NODES.SESS_ID=" & CStr(gSessionID)
        objDataCommand.Connection = objDataConnection
        objDataAdapter.SelectCommand = objDataCommand
        objDataAdapter.Fill(g_dsDB, "MAPS_MAP_SESSION_TO_NODES")

        ' One map row is added for each profile node, carrying the profile's mandatory flag and a
        ' done flag of False.
        For Each objDataRow As DataRow In g_dsDB.Tables("MAP_PROFILE_TO_NODES").Rows
            intNodeID = CInt(objDataRow.Item("NODE_ID"))
            blnIsMandatory = CBool(objDataRow.Item("MAPP_IS_MANDATORY"))

            With g_dsDB.Tables("MAPS_MAP_SESSION_TO_NODES").Rows
                Dim objDataRow1 As DataRow = g_dsDB.Tables("MAPS_MAP_SESSION_TO_NODES").NewRow()
                objDataRow1("SESS_ID") = gSessionID
                objDataRow1("NODE_ID") = intNodeID
                objDataRow1("MAPS_IS_MANDATORY") = blnIsMandatory
                objDataRow1("MAPS_IS_DONE") = False
                .Add(objDataRow1)
            End With
        Next objDataRow

        'define insert command
        objDataCommand1.CommandText = "INSERT INTO MAPS_MAP_SESSION_TO_NODES " & _
        "(SESS_ID, NODE_ID, MAPS_IS_MANDATORY, MAPS_IS_DONE) VALUES (@SessionID, @NodeID,@IsMandatory,@IsDone)"

        ' The same command object is still the adapter's InsertCommand, so replacing its text and
        ' parameters redirects the next Update.
        objDataCommand1.Parameters.Clear()

        'PARAMS
        objDataCommand1.Parameters.Add("@SessionID", OleDb.OleDbType.Integer, 4, "SESS_ID")
        ' Only the four named source columns are sent, so the extra columns from the join are
        ' ignored on insert.
        objDataCommand1.Parameters.Add("@NodeID", OleDb.OleDbType.Integer, 4, "NODE_ID")
        objDataCommand1.Parameters.Add("@IsMandatory", OleDb.OleDbType.Boolean, 1, "MAPS_IS_MANDATORY")
        objDataCommand1.Parameters.Add("@IsDone", OleDb.OleDbType.Boolean, 1, "MAPS_IS_DONE")

        Try
            objDataAdapter.Update(g_dsDB.GetChanges, "MAPS_MAP_SESSION_TO_NODES")
            g_dsDB.AcceptChanges()
        Catch ex As Exception
            MessageBox.Show("Failed to update MAPS_MAP_SESSION_TO_NODES in remote database", ex.GetType.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the done flag for one node in the current session. It first looks up the node's ID by
    ''' key with a positional parameter, then updates the map row matching that ID and gSessionID.
    ''' </summary>
    Private Sub priv_UpdateIsDoneInDB(ByVal strNodeKey As String)


        Dim objCommand1 As New OleDb.OleDbCommand
        Dim objCommand2 As New OleDb.OleDbCommand
        Dim objConnection As New OleDb.OleDbConnection
        Dim objDataAdapter As New OleDb.OleDbDataAdapter
        Dim objDataSet As New DataSet
        Dim intNodeID As Integer

        'get the NODE ID using the NODE KEY

        objConnection.ConnectionString = gConnectionString
        objCommand1.Connection = objConnection
        objCommand2.Connection = objConnection
        objDataAdapter.SelectCommand = objCommand1
        objCommand1.CommandText = "SELECT ID FROM NODE_TREE_NODES WHERE NODE_KEY=?"
        ' A Nothing key becomes an empty string here, so the parameter always has a value.
        objCommand1.Parameters.AddWithValue("@NodeKey", If(strNodeKey, ""))
        objDataAdapter.Fill(objDataSet) 'run the command in the DB

        ' Zero or several matching nodes show a message and leave the database untouched.
        If objDataSet.Tables(0).Rows.Count = 1 Then
            intNodeID = CInt(objDataSet.Tables(0).Rows(0).Item("ID"))
        Else
            MsgBox("NodeID not found", MsgBoxStyle.Information, "Error")
            Exit Sub '' Error condition - node key not found
        End If

        'update the is done flag in the database
        'MAPS - in real life would be good to lookup whether already done
        'and not re-write if not necessary

        objCommand2.CommandType = CommandType.Text
        ' The ID and session number are inserted into the SQL as numbers.
        objCommand2.CommandText = "UPDATE MAPS_MAP_SESSION_TO_NODES SET MAPS_IS_DONE = True WHERE NODE_ID =" & CStr(intNodeID) & " AND SESS_ID = " & CStr(gSessionID)
        Try
            objConnection.Open()
            objCommand2.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Error updating session information in Database " & vbCrLf & ex.Message, MsgBoxStyle.Information, "Database Error")
        Finally
            objConnection.Close()
        End Try

    End Sub

    Private Function priv_UpdateIsDoneInTreeClass(ByVal strNodeKey As String) As String

        'Mark the Session as Done
        'and Backtrace to Mark Parents
        'Return the FIRST completed parent
        'Calling sub will call this function with success parent etc

        Dim hashNdata As Hashtable
        ' Reused below as the loop variable when scanning siblings.
        Dim objCurrentNode As FPSOTreeClass.clsFPSONode
        Dim intUndoneMandatoryChild As Integer
        Dim objParentNode As FPSOTreeClass.clsFPSONode
        Dim strParentNodeKey As String

        'a - Change the node Status to Done 

        hashNdata = m_objTreeClass.NodeData
        ' The key must be present, or the next line throws on Nothing.
        objCurrentNode = CType(hashNdata.Item(strNodeKey), FPSOTreeClass.clsFPSONode)
        objCurrentNode.IsDone = True

        'Now Backtrace back up the tree until the first incomplete node is encountered
        strParentNodeKey = objCurrentNode.ParentNodeKey
        ' Reached when a top-level node becomes done, directly or through the cascade. The
        ' function then returns Nothing, which the caller's loop treats as "" and so stops.
        If strParentNodeKey = "" Then 'case tht the node has no parent
            g_boolCanCloseSession = True
            MsgBox("Well Done - You have now viewed/completed all of the required training material." & vbCrLf & _
            "Your session will be closed when you next exit the program. You may continue to view the rest of the material if you wish.", MsgBoxStyle.OkOnly + MsgBoxStyle.ApplicationModal + MsgBoxStyle.Information, "Required Sections Completed")
            Exit Function
        Else 'node has a parent

            objParentNode = CType(hashNdata.Item(strParentNodeKey), FPSOTreeClass.clsFPSONode)
            ' A parent that is already done returns "" to end the cascade, so it is not written
            ' again.
            If objParentNode.IsDone = True Then Return ""
            intUndoneMandatoryChild = 0
            ' Non-mandatory children never block the parent. For example, 3 children of which 1 is
            ' mandatory and done gives 0, so the parent is completed.
            For Each objCurrentNode In hashNdata.Values 'Count mandatory child nodes of parent that are not done yet
                ' Every node in the hashtable is checked, because parent to child links are stored
                ' only as ParentNodeKey on each child.
                If objCurrentNode.ParentNodeKey = strParentNodeKey Then
                    If (objCurrentNode.IsMandatory AndAlso Not objCurrentNode.IsDone) Then intUndoneMandatoryChild = intUndoneMandatoryChild + 1
                End If
            Next objCurrentNode

            ' When some mandatory child is still undone, the function falls through and returns
            ' Nothing, which also ends the caller's loop.
            If intUndoneMandatoryChild = 0 Then 'If no mandatory child is left undone then mark parent as done and return its key

                objParentNode.IsDone = True
                Return strParentNodeKey

            End If

        End If

    End Function


    ''' <summary>
    ''' Rebuilds only the two left image slots from the tree class after a flag changes. Bold text
    ''' and right icons set by priv_AttachIconsToTree stay as they were.
    ''' </summary>
    Private Sub priv_RefreshUltraTreeIcons(ByVal strNodeKey As String)

        Dim objAddedNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim hashNodeData As Hashtable
        Dim objFPSONode As FPSOTreeClass.clsFPSONode

        hashNodeData = m_objTreeClass.NodeData
        objFPSONode = CType(hashNodeData.Item(strNodeKey), FPSOTreeClass.clsFPSONode)
        ' The key must exist in both the hashtable and the UltraTree.
        objAddedNode = m_objMainForm.utvTree.GetNodeByKey(strNodeKey)
        objAddedNode.LeftImages.Clear()

        If objFPSONode.IsMandatory Then
            objAddedNode.LeftImages.Add(m_objMainForm.picIsMandatoryIcon.Image)
        Else
            objAddedNode.LeftImages.Add(m_objMainForm.picSpacerIcon.Image)
        End If

        If objFPSONode.IsDone Then
            objAddedNode.LeftImages.Add(m_objMainForm.picIsDoneIcon.Image)
        Else
            objAddedNode.LeftImages.Add(m_objMainForm.picSpacerIcon.Image)
        End If

    End Sub
    ''' <summary>
    ''' Reads the done flag of the node in gCurNodeKey from the tree, not the database.
    ''' </summary>
    Private Function priv_TestIsDone() As Boolean
        Dim hashNodeData As Hashtable
        Dim objCurrentNode As FPSOTreeClass.clsFPSONode


        hashNodeData = m_objTreeClass.NodeData
        objCurrentNode = CType(hashNodeData.Item(gCurNodeKey), FPSOTreeClass.clsFPSONode)
        priv_TestIsDone = objCurrentNode.IsDone

    End Function

    ''' <summary>
    ''' Finds the test ID for a node key through a join on node ID. It returns -1 unless exactly one
    ''' test matches.
    ''' </summary>
    Private Function priv_GetTestID(ByVal strNodeKey As String) As Integer

        Dim ObjCon As New OleDb.OleDbConnection
        Dim objComm As New OleDb.OleDbCommand
        Dim objAdap As New OleDb.OleDbDataAdapter
        Dim objDataTable As New DataTable

        ObjCon.ConnectionString = gConnectionString
        objComm.Connection = ObjCon
        objComm.CommandType = CommandType.Text
        objAdap.SelectCommand = objComm
        objComm.CommandText = "Select TEST_TESTS.ID, NODE_TREE_NODES.NODE_KEY From TEST_TESTS left join NODE_TREE_NODES on TEST_TESTS.NODE_ID = NODE_TREE_NODES.ID " & _
        "WHERE NODE_TREE_NODES.NODE_KEY = ?"
        objComm.Parameters.AddWithValue("@NodeKey", If(strNodeKey, ""))
        objAdap.Fill(objDataTable)

        If objDataTable.Rows.Count = 1 Then
            priv_GetTestID = glob_GetDBInt(objDataTable.Rows(0), "ID")
        Else
            priv_GetTestID = -1 'Error condition - there should be exactly one TEST matching the NODE KEY
        End If

    End Function

    ''' <summary>
    ''' Saves a score for the current node's test in the current session. It inserts a row when none
    ''' exists for that session and test, and updates the existing row otherwise.
    ''' </summary>
    Private Sub priv_SaveTestResult(ByVal dblResult As Double)

        Dim ObjCon As New OleDb.OleDbConnection
        Dim objComm As New OleDb.OleDbCommand
        Dim objComm2 As New OleDb.OleDbCommand
        Dim objAdap As New OleDb.OleDbDataAdapter
        Dim objDataTable As New DataTable
        Dim intTestID As Integer

        ObjCon.ConnectionString = gConnectionString

        objComm.Connection = ObjCon
        objComm2.Connection = ObjCon
        objComm.CommandType = CommandType.Text
        objComm2.CommandType = CommandType.Text
        objAdap.SelectCommand = objComm

        'First Workout the TEST ID

        intTestID = priv_GetTestID(gCurNodeKey)
        ' When no single test matches the node, nothing is saved.
        If intTestID = -1 Then Exit Sub 'Error condition - the Node Key in the tree class does not match any TestId

        objComm.CommandText = "Select * From RSLT_RESULTS WHERE SESS_ID = " & CStr(gSessionID) & " AND TEST_ID = " & CStr(intTestID)
        objAdap.Fill(objDataTable)

        If objDataTable.Rows.Count = 0 Then 'We must insert
            ' InvariantCulture keeps a dot as the decimal mark. For example, 0.75 is written as
            ' 0.75 and not as 0,75, which would break the SQL under a comma-decimal locale.
            objComm2.CommandText = "INSERT INTO RSLT_RESULTS (SESS_ID, TEST_ID, RSLT_RESULT) VALUES(" & gSessionID & ", " & intTestID & ", " & dblResult.ToString(Globalization.CultureInfo.InvariantCulture) & ")"
        Else 'We must update
            objComm2.CommandText = "Update RSLT_RESULTS set RSLT_RESULT=" & dblResult.ToString(Globalization.CultureInfo.InvariantCulture) & " WHERE SESS_ID=" & _
            CStr(gSessionID) & " AND TEST_ID=" & CStr(intTestID)
        End If
        Try
            ObjCon.Open()
            objComm2.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Error Saving Test Result" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Error Saving Test Result")
        Finally
            ObjCon.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Scores the current section from gRes. Row gCurSection minus 1 holds counts of correct,
    ''' incorrect and other answers, and the score is saved only when the node is mandatory.
    ''' </summary>
    Private Function TestPassed() As Boolean

        Dim dblScore As Double
        Dim intCorrect As Integer
        Dim intIncorrect As Integer
        Dim intOther As Integer

        Try
            intCorrect = gRes(gCurSection - 1, 0)
            intIncorrect = gRes(gCurSection - 1, 1)
            intOther = gRes(gCurSection - 1, 2)

            ' VB's slash operator divides as floating point. For example, 3 correct, 1 incorrect
            ' and 0 other give 0.75, while 1, 1, 0 give 0.5, which passes because the test is
            ' greater than or equal.
            If intCorrect + intIncorrect + intOther <> 0 Then

                'Calculate Score

                dblScore = intCorrect / (intCorrect + intIncorrect + intOther)

                'Save Score to Database If and only if test was originally Mandatory

                If priv_TestWasMandatory(gCurNodeKey) Then priv_SaveTestResult(dblScore)

                If dblScore >= 0.5 Then
                    Return True
                Else
                    Return False
                End If
            Else

                'Divide by Zero Error - just save no result and assume the test was failed

                If priv_TestWasMandatory(gCurNodeKey) Then priv_SaveTestResult(0.0)
                ' With no answers at all, a score of 0 may be saved and the test counts as failed.
                Return False
            End If

        Catch ex As Exception
            MsgBox("Error in clsFrontendLogic.TestPassed" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Error")
            ' Any exception, such as a gCurSection of 0 or 99 indexing outside gRes, returns True
            ' after the message.
            TestPassed = True 'Have to assume a true condition
        End Try

    End Function

    ''' <summary>
    ''' Returns the database ID for a node key. With no matching row, Rows(0) throws, and this
    ''' method does not catch it.
    ''' </summary>
    Friend Function pub_GetNodeID(ByVal strNodeKey As String) As Integer

        Dim objConnection As New OleDb.OleDbConnection
        Dim objCommand As New OleDb.OleDbCommand
        Dim objDataAdapter As New OleDb.OleDbDataAdapter
        Dim objDataSet As New DataSet

        objConnection.ConnectionString = gConnectionString
        objCommand.Connection = objConnection
        objCommand.CommandType = CommandType.Text

        objCommand.CommandText = "Select * from NODE_TREE_NODES WHERE NODE_KEY=?"
        objCommand.Parameters.AddWithValue("@NodeKey", If(strNodeKey, ""))
        objDataAdapter.SelectCommand = objCommand
        objDataAdapter.Fill(objDataSet, "NODE_DATA")

        pub_GetNodeID = CInt(objDataSet.Tables("NODE_DATA").Rows(0).Item("ID"))

    End Function

    ''' <summary>
    ''' Marks the node and each other child of its parent as mandatory in the tree, in the database
    ''' and on screen. The node needs a parent present in the hashtable, or the lookup below returns
    ''' Nothing.
    ''' </summary>
    Private Sub priv_UpdateSiblingMandatoryValues(ByVal strNodeKey As String)

        'When a node is deemed mandatory we want to mark any nodes with the same parent as mandatory
        'ADDED FOR REALTIME DEMO - LATER SHOULD BE MOVED TO PROFILE

        Dim hashNodeData As Hashtable
        Dim intNumSiblings As Integer
        Dim objCurrentNode As FPSOTreeClass.clsFPSONode
        Dim strParentNodeKey As String
        Dim objFPSONode As FPSOTreeClass.clsFPSONode

        hashNodeData = m_objTreeClass.NodeData
        objCurrentNode = CType(hashNodeData.Item(strNodeKey), FPSOTreeClass.clsFPSONode)
        strParentNodeKey = objCurrentNode.ParentNodeKey

        objFPSONode = CType(hashNodeData.Item(strParentNodeKey), FPSOTreeClass.clsFPSONode)

        intNumSiblings = objFPSONode.NumChildren

        ' Siblings are found by scanning all nodes for a matching ParentNodeKey, the same way
        ' priv_UpdateIsDoneInTreeClass finds them.
        For Each objCurrentNode In hashNodeData.Values
            If objCurrentNode.ParentNodeKey = strParentNodeKey Then
                objCurrentNode.IsMandatory = True
                Call priv_UpdateMandatoryValuesInDB(objCurrentNode.NodeKey)
                Call priv_RefreshUltraTreeIcons(objCurrentNode.NodeKey)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the mandatory flag of one node's map row for the current session. The node ID comes
    ''' from pub_GetNodeID, which throws when the key is unknown.
    ''' </summary>
    Private Sub priv_UpdateMandatoryValuesInDB(ByVal strNodeKey As String)

        Dim objConnection As New OleDb.OleDbConnection
        Dim objCommand2 As New OleDb.OleDbCommand
        Dim intNodeID As Integer

        'get the NODE ID using the NODE KEY
        intNodeID = pub_GetNodeID(strNodeKey)

        objConnection.ConnectionString = gConnectionString
        objCommand2.Connection = objConnection

        'update the is mandatory flag in the database
        'MAPS - in real life would be good to lookup whether already done
        'and not re-write if not necessary

        objCommand2.CommandType = CommandType.Text
        ' The ID and session number are inserted into the SQL as numbers.
        objCommand2.CommandText = "UPDATE MAPS_MAP_SESSION_TO_NODES SET MAPS_IS_MANDATORY = True WHERE NODE_ID=" & _
        CStr(intNodeID) & " AND SESS_ID = " & CStr(gSessionID)
        Try
            objConnection.Open()
            objCommand2.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Error updating session information in Database " & vbCrLf & ex.Message, MsgBoxStyle.Information, "Database Error")
        Finally
            objConnection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reads the mandatory flag from the tree class, whose flags come from pub_AddProfileToTree or
    ''' priv_UpdateSiblingMandatoryValues.
    ''' </summary>
    Private Function priv_TestWasMandatory(ByVal strNodeKey As String) As Boolean

        Dim hashNodeData As Hashtable
        Dim objCurrentNode As FPSOTreeClass.clsFPSONode

        hashNodeData = m_objTreeClass.NodeData
        objCurrentNode = CType(hashNodeData.Item(strNodeKey), FPSOTreeClass.clsFPSONode)
        priv_TestWasMandatory = objCurrentNode.IsMandatory

    End Function

    ''' <summary>
    ''' Returns the multiple-choice flag of the first test row linked to the node. With no such row,
    ''' Rows(0) throws.
    ''' </summary>
    Private Function priv_TestIsMultipleChoice(ByVal strNodeKey As String) As Boolean

        Dim objConnection As New OleDb.OleDbConnection
        Dim objCommand As New OleDb.OleDbCommand
        Dim objDataAdapter As New OleDb.OleDbDataAdapter
        Dim objDataSet As New DataSet
        Dim intNodeID As Integer

        'get the NODE ID using the NODE KEY
        intNodeID = pub_GetNodeID(strNodeKey)


        'with NODEID now get IsMultiple Choice
        objConnection.ConnectionString = gConnectionString
        ' The node ID is concatenated into the SQL as a number.
        objCommand.Connection = objConnection
        objCommand.CommandType = CommandType.Text
        objCommand.CommandText = "SELECT * FROM TEST_TESTS WHERE NODE_ID=" & intNodeID
        objDataAdapter.SelectCommand = objCommand
        objDataAdapter.Fill(objDataSet, "TESTS")

        priv_TestIsMultipleChoice = objDataSet.Tables("TESTS").Rows(0).Item("TEST_IS_MULTIPLE")


    End Function

    ''' <summary>
    ''' Configures a check object from fixed values, msString42 from init and gsString33, then calls
    ''' PCk and stores the outcome in mdRes. When PCk returns none of the codes handled below, an
    ''' info dialog opens and its dVal becomes mdRes.
    ''' </summary>
    Friend Sub Pr()

        Dim oBL As MIRARIA.clsRALBETO_Pro
        Dim lRes As Long
        Dim sInfo As String
        Dim oFI As MIRARIA.frmInfo
        Dim osCur As System.Windows.Forms.Cursor

        Dim sIPXA As String = "3"
        Dim sSC As Short = 54
        Dim sCS As String = "<KEY2_PREFIX>" & msString42
        oBL = New MIRARIA.clsRALBETO_Pro
        oBL.Key1 = "<KEY1_PART_A>" & sIPXA & "<KEY1_PART_B>"
        oBL.Key2 = sCS
        oBL.Key3 = sIPXA & "<KEY3_PART_A>" & Chr(sSC) & "<KEY3_PART_B>" & sIPXA & gsString33
        oBL.R1 = "<R1>"
        oBL.R2 = "<R2>"
        oBL.R3 = "<R3>"
        oBL.R4 = "<R4>"
        oBL.R5 = "<R5>"
        oBL.Product = "LNGA"
        oBL.TMaxDays = 30


        ' Shows a wait cursor during PCk and restores the previous cursor afterwards.
        osCur = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' The message shown for 9259 is whatever sInfo holds after this call.
        lRes = oBL.PCk(sInfo)
        System.Windows.Forms.Cursor.Current = osCur
        ' 9257 and 9259 are stored and end the method. After a first 9256 the check runs once
        ' more, for example 9256 then 9257 stores 9257. Any other code, including a second 9256,
        ' falls through to the dialog.
        If lRes = 9257 Then '9257,9256,9259
            mdRes = 9257
            Exit Sub
        ElseIf lRes = 9256 Then 'means first run
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            lRes = oBL.PCk(sInfo)
            System.Windows.Forms.Cursor.Current = osCur
            If lRes = 9257 Then
                mdRes = 9257
                Exit Sub
            ElseIf lRes = 9259 Then
                MsgBox(sInfo, 16, "Error")
                mdRes = 9259
                Exit Sub
            End If
        ElseIf lRes = 9259 Then
            MsgBox(sInfo, 16, " Error")
            mdRes = 9259
            Exit Sub
        End If

        ' The dialog receives the check object, its product and serial number, and display texts.
        oFI = New MIRARIA.frmInfo
        oFI.sWebServiceAddressForTest = "http://unlock.example/unlockservice/test.htm"
        oFI.sProduct = oBL.Product
        oFI.sSN = oBL.GetSerialNumber()
        oFI.sGarbColl = sCS
        oFI.objBL = oBL
        oFI.sWhat = "program"
        oFI.sBoxCodeForXUnlock = "This program needs to be unlocked." & vbCrLf & _
        "The code inside the CD box allows to unlock the program on one computer."
        oFI.sBoxCodeIsWhere = "Your CD code is on the label inside the CD case."
        oFI.sPhoneFaxButtons = "Phone/Fax"
        oFI.sPhoneFax = "You can contact Example Training by phone +44 (0)20 7946 0000 or fax +44 (0)20 7946 0001." & vbCrLf & _
        "Unlock codes are issued during the UK business days from 0900 to 1700 GMT."
        oFI.ShowDialog()
        ' Whatever the dialog leaves in dVal becomes mdRes, and LaunchModule and GetUserSession
        ' then read that value.
        mdRes = oFI.dVal

    End Sub

    ''' <summary>
    ''' Returns "OK:" followed by the result of CE. The input to CE joins gsFileID, msMethane and
    ''' fixed text, plus the seconds elapsed from a fixed date literal to the local Now.
    ''' </summary>
    Friend Function CalcMass() As String

        Dim dDSin As Long
        Dim sRes As String
        Dim osU As MIRARIA.clsUtil
        Dim sx1 As String = "h6"

        osU = New MIRARIA.clsUtil
        ' DateDiff uses local time from Now, so the count follows the machine clock and time zone.
        dDSin = DateDiff(DateInterval.Second, #1/1/1970#, Now())
        sRes = "OK:" & osU.CE("<CE_KEY>", "E", gsFileID & msMethane & "c" & "2" & sx1, CStr(dDSin))
        ' Releases the helper, since a new one is created on each call.
        osU = Nothing
        CalcMass = sRes
    End Function

End Class
