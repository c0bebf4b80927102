Imports Mono.Data.Sqlite

''' <summary>
''' The jobs of the course front end, each run through clsFrontendLogic.init as the program starts it:
''' the licence check (the trial, installed on the test run's own registry), the log on, the main window.
''' </summary>
Public Class ProgramTests
    Implements IDisposable

    ''' <summary>
    ''' Query and Execute open this file through Mono's SQLite provider, so the rows they read and
    ''' write are the ones the program itself used. The ".built" copy beside it is the snapshot that
    ''' each test restores before it starts.
    ''' </summary>
    Private Shared ReadOnly DB As String = Application.StartupPath & "/db/GARLENIATraining.mdb"
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own script, and that
    ''' script's timer starts ticking at construction. Steps queued before RunProgram run later,
    ''' once their windows appear inside init.
    ''' </summary>
    Private ReadOnly Script As New UiScript
    ''' <summary>
    ''' The culture is captured at construction so that Dispose can put it back after a step
    ''' switches the thread's culture, as the end-date test does.
    ''' </summary>
    Private ReadOnly m_objCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub New()
        ' Every test starts from the database as built, in the standard variant.
        If Not IO.File.Exists(DB & ".built") Then IO.File.Copy(DB, DB & ".built")
        IO.File.Copy(DB & ".built", DB, True)
        ' With no Config file the program starts in its standard variant. File.Delete does not
        ' throw when the file is already absent.
        IO.File.Delete(Application.StartupPath & "/Config")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is stopped here as well because a failed assertion inside RunProgram skips its
        ' own Stop. The Config file and the culture are then reset so the next test starts clean.
        Script.Stop()
        IO.File.Delete(Application.StartupPath & "/Config")
        Threading.Thread.CurrentThread.CurrentCulture = m_objCulture
    End Sub

    Private Sub RunProgram()
        ' Runs the whole program on this thread. It returns only after all of its windows close,
        ' either through the steps clicking Exit Program or through Abandon closing them after a
        ' failure.
        Call New clsFrontendLogic().init()
        ' Stopping the timer before asserting means no further message box or step can act once
        ' init has returned.
        Script.Stop()
        ' Failure holds only the first failure from a step's exception or a one-minute wait. Every
        ' message box answered along the way is joined with " / " to help read a failure.
        Assert.True(Script.Failure Is Nothing, Script.Failure & " Messages: " & String.Join(" / ", Script.Messages))
    End Sub

    Private Sub LogOnNew(ByVal strLast As String, ByVal strFirst As String, ByVal strProfile As String)
        ' The log-on steps run only once frmLogOn is visible. Each PerformClick that opens a
        ' message box blocks until the script's main timer answers it.
        Script.OnForm(Of frmLogOn)(Sub(f)
                                       f.cmdNewSession.PerformClick()
                                       f.txtLastName.Text = strLast
                                       f.txtFirstName.Text = strFirst
                                       ' The profile is chosen by its text. A ComboBox ignores a
                                       ' SelectedItem that is not in its list, and in that case
                                       ' nothing is selected.
                                       f.cboProfileType.SelectedItem = strProfile
                                       f.cmdOK.PerformClick()
                                   End Sub)
    End Sub

    ''' <summary>Clicks the side toolbar button or menu item that shows this text or tooltip.</summary>
    Private Shared Sub Click(ByVal m As frmMain, ByVal strName As String)
        ' Only the side toolbar and one level of each top menu's drop-down are searched. Deeper
        ' submenus are never reached.
        Dim objItems As New List(Of ToolStripItem)(m.c1SideToolbar.Items.Cast(Of ToolStripItem)())
        ' Each top-level item of the main menu is cast to ToolStripMenuItem, so that level must
        ' hold only menu items.
        For Each objMenu As ToolStripMenuItem In m.C1MainMenu.Items
            objItems.AddRange(objMenu.DropDownItems.Cast(Of ToolStripItem)())
        Next
        ' Toolbar items come first in the list, so a toolbar button wins over a menu item with the
        ' same text. First throws when nothing matches, and inside a step that exception becomes
        ' the script's failure.
        objItems.First(Function(i) i.Text = strName OrElse i.ToolTipText = strName).PerformClick()
    End Sub

    ''' <summary>Selects the tree node, as a click on it does, and starts its module.</summary>
    Private Shared Sub Start(ByVal m As frmMain, ByVal strKey As String)
        ' Setting Selected runs the tree's selection handling, which decides what the start button
        ' then launches.
        m.utvTree.GetNodeByKey(strKey).Selected = True
        m.cmdStartButton.PerformClick()
    End Sub

    ''' <summary>Clicks a picture button.</summary>
    Private Shared Sub ClickPicture(ByVal objPicture As PictureBox)
        ' PictureBox has no PerformClick, so the protected Control.OnClick is invoked by
        ' reflection. It raises the Click handlers at once, on this thread.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objPicture, {EventArgs.Empty})
    End Sub

    ''' <summary>Raises the window's Activated event, as the window manager does when the window gets the focus.</summary>
    Private Shared Sub Activate(ByVal f As Form)
        ' The call runs the Activated handlers synchronously but does not move the real focus.
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
    End Sub

    ''' <summary>Types an event in the Director stand-in and sends it, as the movie would.</summary>
    Private Shared Sub SendMovieEvent(ByVal f As frmDirectorPlayer, ByVal strEvent As String)
        Dim objControls As New List(Of Control)
        ' Walks every descendant of the Shockwave control, not the control itself. Each popped
        ' control's children are listed before any deeper level is visited, so the direct children
        ' come first in the list.
        Dim objPending As New Stack(Of Control)({f.AxShockwaveCtl1})
        While objPending.Count > 0
            For Each c As Control In objPending.Pop().Controls
                objControls.Add(c)
                objPending.Push(c)
            Next
        End While
        ' First throws when no TextBox or no "Send" button is found, and inside a step that
        ' exception fails the script.
        objControls.OfType(Of TextBox)().First().Text = strEvent
        objControls.OfType(Of Button)().First(Function(b) b.Text = "Send").PerformClick()
    End Sub

    ''' <summary>The processes running this program of the program folder.</summary>
    Private Shared Function Started(ByVal strExe As String) As List(Of Process)
        ' Reads /proc/<pid>/cmdline, so this works only where /proc exists. Backslashes become
        ' slashes so that a command line built with Windows separators still contains StartupPath
        ' followed by "/" and the exe name. Processes without a readable entry are skipped by the
        ' File.Exists check.
        Return Process.GetProcesses().Where(Function(p) IO.File.Exists("/proc/" & p.Id & "/cmdline") AndAlso
            IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").Replace("\", "/").Contains(Application.StartupPath & "/" & strExe)).ToList()
    End Function

    Private Shared Function Query(ByVal strSQL As String) As DataTable
        Dim objTable As New DataTable
        ' A new connection is opened for each query. The adapter's Fill opens and closes a closed
        ' connection itself, which is why this method never calls Open.
        Using objConnection As New SqliteConnection("Data Source=" & DB)
            Call New SqliteDataAdapter(strSQL, objConnection).Fill(objTable)
        End Using
        Return objTable
    End Function

    Private Shared Sub Execute(ByVal strSQL As String)
        ' ExecuteNonQuery needs an open connection. A single call here runs all the statements in
        ' a ;-separated string, and SeedOpenSession depends on that.
        Using objConnection As New SqliteConnection("Data Source=" & DB)
            objConnection.Open()
            Call New SqliteCommand(strSQL, objConnection).ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function IsDone(ByVal intNodeID As Integer) As Boolean
        ' Reads the node's flag from the first matching row across all sessions. Rows(0) throws
        ' when no session maps the node. SQLite returns integers as Int64, so CBool turns 0 into
        ' False and any other value into True.
        Return CBool(Query("SELECT MAPS_IS_DONE FROM MAPS_MAP_SESSION_TO_NODES WHERE NODE_ID = " & intNodeID).Rows(0)(0))
    End Function

    <Fact>
    Public Sub NewTraineeLogsOnToANewSessionOfTheProfileAndExits()
        ' The count is copied out inside the step because the main window no longer exists once
        ' init returns.
        Dim intNodes As Integer
        LogOnNew("Van Dyk", "Anna Marie", "FULL COURSE")
        Script.OnMain(Sub(m)
                          intNodes = m.utvTree.Nodes.Count
                          ' Clicking Exit Program straight after log-on reads the tree before
                          ' "GARLENIA Training" is clicked, and it is still empty at that point.
                          Click(m, "Exit Program")
                      End Sub)
        RunProgram()

        ' No Answers entry matches the trial box, so the script presses Yes and the start-up goes
        ' on.
        Assert.Contains(Script.Messages, Function(s) s.Contains("T R I A L"))
        Dim objTrainee As DataTable = Query("SELECT * FROM CAND_CANDIDATES")
        ' The employee ID is the lowercased last name and first name with spaces removed, joined
        ' by "_", plus a birth date, even though this log-on never types one.
        Assert.Equal("vandyk_annamarie_01/01/1980", objTrainee.Rows(0)("CAND_EMPLOYEE_ID"))
        ' SQLite integers come back as Int64, hence 2L here. FULL COURSE maps to profile 2, while
        ' SeedOpenSession uses 1 for INDUCTION.
        Assert.Equal(2L, objTrainee.Rows(0)("PROF_ID"))
        Assert.True(gDisplayHelpQuickstep)
        ' The new open session receives one mapping row per node of its profile, which comes to 25
        ' rows for this profile.
        Assert.Equal(25L, Query("SELECT COUNT(*) FROM MAPS_MAP_SESSION_TO_NODES INNER JOIN SESS_SESSIONS ON SESS_ID = SESS_SESSIONS.ID WHERE SESS_END_DATE IS NULL").Rows(0)(0))
        Assert.Equal(0, intNodes)
    End Sub

    <Fact>
    Public Sub DirectorModuleThatCompletesTheRequiredMaterialSaysWellDoneAndExitClosesTheSession()
        Dim strTitle As String = "", strScript As String = ""
        ' The argument becomes the MAPS_IS_DONE expression. Every mandatory node except 0, 1 and
        ' 11 starts done, so finishing K101 should complete the last ones.
        SeedOpenSession("MAPP_IS_MANDATORY AND NODE_ID NOT IN (0, 1, 11)")
        ResumeFirstSession()
        Script.OnMain(Sub(m)
                          Click(m, "GARLENIA Training")
                          Start(m, "K101")
                      End Sub)
        Script.OnForm(Of frmDirectorPlayer)(Sub(f)
                                                strTitle = f.Text
                                                ' The movie's reply to "OK?" shows up in the first
                                                ' Label under the player control, and it is read
                                                ' before "end movie" closes the window.
                                                SendMovieEvent(f, "OK?")
                                                strScript = f.AxShockwaveCtl1.Controls.OfType(Of Label)().First().Text
                                                SendMovieEvent(f, "end movie")
                                            End Sub)
        Dim objDoneIcon As Object = Nothing, objIconShown As Object = Nothing
        Script.OnMain(Sub(m)
                          objDoneIcon = m.picIsDoneIcon.Image
                          ' Slot 1 of LeftImages holds the done icon, while slot 0 holds the
                          ' mandatory icon, as the tree test checks.
                          objIconShown = m.utvTree.GetNodeByKey("K101").LeftImages(1)
                          ' The session's end date is written the same under a locale that writes dates with dots.
                          Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                          Click(m, "Exit Program")
                      End Sub)
        RunProgram()

        Assert.Equal(" Module 1: Introduction - Course Overview", strTitle)
        Assert.Contains("Last script text: OK:", strScript)
        Assert.Same(objDoneIcon, objIconShown)
        ' The asserts pair K101 with node 11, section K100 with node 1 and the root with node 0.
        ' Completing the last mandatory leaf marks all three done.
        Assert.True(IsDone(11))
        Assert.True(IsDone(1))
        Assert.True(IsDone(0))
        Assert.Contains(Script.Messages, Function(s) s.StartsWith("Required Sections Completed|Well Done"))
        ' Comparing to Today means the stored end date has no time of day, and a run that crosses
        ' midnight would fail.
        Assert.Equal(Today, CDate(Query("SELECT SESS_END_DATE FROM SESS_SESSIONS").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub DirectorOperationEventChainsToTheNamedModule()
        Dim objTitles As New List(Of String)
        LogOnNew("Smith", "Jane", "INDUCTION")
        Script.OnMain(Sub(m)
                          Click(m, "GARLENIA Training")
                          Start(m, "K97708932")
                      End Sub)
        Script.OnForm(Of frmDirectorPlayer)(Sub(f)
                                                objTitles.Add(f.Text)
                                                SendMovieEvent(f, "gasup")
                                            End Sub)
        ' A plain OnForm cannot be used here because it would fire on the first player while it is
        ' still open. This step waits for a visible player whose title has not been seen yet,
        ' which is the module that "gasup" chains to.
        Script.Step(Function() UiScript.Find(Of frmDirectorPlayer)() IsNot Nothing AndAlso Not objTitles.Contains(UiScript.Find(Of frmDirectorPlayer)().Text),
                    Sub()
                        objTitles.Add(UiScript.Find(Of frmDirectorPlayer)().Text)
                        SendMovieEvent(UiScript.Find(Of frmDirectorPlayer)(), "end movie")
                    End Sub)
        Script.OnMain(Sub(m) Click(m, "Exit Program"))
        RunProgram()

        ' The titles appear in order: first the module that was started, then the one its event
        ' named.
        Assert.Equal({" Module 3: Operations - Inerting", " Module 3: Operations - Gassing Up"}, objTitles)
        Assert.True(IsDone(31))
        Assert.True(IsDone(32))
        ' Both chained modules are marked done, along with node 30.
        Assert.True(IsDone(30))
    End Sub

    ''' <summary>
    ''' A trainee, Brown Ann born 1 Jan 1980 on profile INDUCTION, with an open session 7 whose first module is
    ''' done, or the rows that strDone picks.
    ''' </summary>
    Private Shared Sub SeedOpenSession(Optional ByVal strDone As String = "NODE_ID = 11")
        ' The fixed IDs let tests assert the session number directly, for example gSessionID = 7.
        ' The mapping rows copy profile 1's nodes, with strDone evaluated per row, so the default
        ' "NODE_ID = 11" leaves only node 11 done. The employee ID follows the same format that
        ' log-on builds.
        Execute("INSERT INTO CAND_CANDIDATES (ID, CAND_FIRST_NAME, CAND_LAST_NAME, CAND_DOB, CAND_EMPLOYEE_ID, PROF_ID) VALUES (5, 'Ann', 'Brown', '1980-01-01 00:00:00', 'brown_ann_01/01/1980', 1);" &
                "INSERT INTO SESS_SESSIONS (ID, SESS_NUMBER, SESS_START_DATE, CAND_ID) VALUES (7, 1, '2026-12-01 00:00:00', 5);" &
                "INSERT INTO MAPS_MAP_SESSION_TO_NODES (SESS_ID, NODE_ID, MAPS_IS_MANDATORY, MAPS_IS_DONE) SELECT 7, NODE_ID, MAPP_IS_MANDATORY, " & strDone & " FROM MAPP_MAP_PROFILE_TO_NODES WHERE PROF_ID = 1;")
    End Sub

    Private Sub ResumeFirstSession()
        Script.OnForm(Of frmLogOn)(Sub(f)
                                       f.cmdResumeSession.PerformClick()
                                       ' Index 0 is the first listed user, which in these tests is
                                       ' the seeded trainee.
                                       f.cboSelectUser.SelectedIndex = 0
                                       f.cmdOK.PerformClick()
                                   End Sub)
    End Sub

    <Fact>
    Public Sub TrialDeclinedOpensTheUnlockDialogAndLeavesModulesLocked()
        Dim objInfo As MIRARIA.frmInfo = Nothing
        ' Keys match by Contains on the message box caption, so any box whose caption holds this
        ' text is answered No.
        Script.Answers.Add("T R I A L", "No")
        Script.OnForm(Of MIRARIA.frmInfo)(Sub(f)
                                              objInfo = f
                                              f.Close()
                                          End Sub)
        Script.OnForm(Of frmLogOn)(Sub(f) f.cmdExit.PerformClick())
        ' The instance is kept, rather than going through RunProgram, so that ComputedPCV can be
        ' read after init returns. Failure is then checked by hand.
        Dim objFrontend As New clsFrontendLogic
        objFrontend.init()
        Script.Stop()

        Assert.Null(Script.Failure)
        Assert.Equal("LNGA", objInfo.sProduct)
        Assert.Equal(objInfo.objBL.GetSerialNumber(), objInfo.sSN)
        Assert.NotEqual(9257.0, objFrontend.ComputedPCV)
        ' Declining the trial and exiting at log-on never sets the pass flag.
        Assert.False(gPassOK)
    End Sub

    <Fact>
    Public Sub VariantConfigChoosesItsDatabaseHelpAndPictures()
        Dim strHelp As String = ""
        ' The leading space and the line break in the file are dropped by the program, as the
        ' asserted gsExtensionPic shows.
        IO.File.WriteAllText(Application.StartupPath & "/Config", " EvraTo" & vbCrLf)
        LogOnNew("Green", "Tom", "INDUCTION")
        Script.OnMain(Sub(m)
                          strHelp = m.HelpProvider1.HelpNamespace
                          Click(m, "Exit Program")
                      End Sub)
        RunProgram()

        Assert.Equal("EvraTo", gsExtensionPic)
        ' The program builds these paths with backslashes even though StartupPath uses slashes.
        Assert.Equal(Application.StartupPath & "\GARLENIA TrainingVSGL.chm", strHelp)
        Assert.EndsWith("\db\GARLENIATrainingVSGL.mdb; Jet OLEDB:Database Password=<DB_PASSWORD>;", gConnectionString)
        ' The new trainee went into the variant's database, so the standard database still has no
        ' candidates.
        Assert.Equal(0, Query("SELECT * FROM CAND_CANDIDATES").Rows.Count)
    End Sub

    <Fact>
    Public Sub MissingDatabaseStopsTheStart()
        IO.File.WriteAllText(Application.StartupPath & "/Config", "meldelio")
        ' This Config value also leads the program to the VSGL database, so deleting that file
        ' removes exactly the one it checks.
        IO.File.Delete(Application.StartupPath & "/db/GARLENIATrainingVSGL.mdb")
        Try
            RunProgram()
        Finally
            ' The file is restored from the snapshot even when RunProgram's assertion throws, so
            ' later variant tests still find it.
            IO.File.Copy(DB & ".built", Application.StartupPath & "/db/GARLENIATrainingVSGL.mdb")
        End Try

        ' Exactly one message box was recorded, so the database check stops the start before the
        ' licence prompt ever shows.
        Assert.Equal({"File not found - GARLENIATrainingVSGL.mdb|" & Application.StartupPath & "\db\GARLENIATrainingVSGL.mdb was not found" & vbCrLf & "The program cannot run without this file"}, Script.Messages)
    End Sub

    <Fact>
    Public Sub NewSessionRefusesAnEmptyNameAndSendsATraineeWithAnOpenSessionToResume()
        SeedOpenSession()
        Script.OnForm(Of frmLogOn)(Sub(f)
                                       f.cmdNewSession.PerformClick()
                                       f.txtFirstName.Text = "Ann"
                                       ' The first OK has a first name but no last name and is
                                       ' refused. The second OK finds the seeded trainee's open
                                       ' session and is refused as well.
                                       f.cmdOK.PerformClick()
                                       f.txtLastName.Text = "Brown"
                                       f.cmdOK.PerformClick()
                                       f.cmdBack.PerformClick()
                                       f.cmdExit.PerformClick()
                                   End Sub)
        RunProgram()

        Assert.Contains(Script.Messages, Function(s) s.EndsWith("|Please enter your Last Name"))
        Assert.Contains(Script.Messages, Function(s) s.Contains("|You currently have an open, unfinished session."))
        Assert.False(gPassOK)
        ' Neither attempt created a session, so only the seeded session 7 exists.
        Assert.Equal(1, Query("SELECT * FROM SESS_SESSIONS").Rows.Count)
    End Sub

    <Fact>
    Public Sub ResumeSessionListsOpenSessionsRefusesNoChoiceAndTakesUpTheSession()
        Dim strListed As String = "", strShown As String = "", blnEditable As Boolean = True
        SeedOpenSession()
        Script.OnForm(Of frmLogOn)(Sub(f)
                                       f.cmdResumeSession.PerformClick()
                                       ' OK with no user chosen is refused before anything is
                                       ' selected.
                                       f.cmdOK.PerformClick()
                                       f.cboSelectUser.DroppedDown = False
                                       strListed = String.Join(";", f.cboSelectUser.Items.Cast(Of String)())
                                       f.cboSelectUser.SelectedIndex = 0
                                       strShown = f.txtLastName.Text & "," & f.txtFirstName.Text & "," & f.cboProfileType.Text
                                       blnEditable = f.panUserDetails.Enabled
                                       f.cmdOK.PerformClick()
                                   End Sub)
        Script.OnMain(Sub(m) Click(m, "Exit Program"))
        RunProgram()

        Assert.Contains(Script.Messages, Function(s) s.EndsWith("|Please select a User from the list"))
        ' Open sessions are listed as "Last, First - dd MMM yyyy".
        Assert.Equal("Brown, Ann - 01 Jan 1980", strListed)
        Assert.Equal("Brown,Ann,INDUCTION", strShown)
        ' Choosing a listed user fills in that trainee's details and locks the panel so they
        ' cannot be edited.
        Assert.False(blnEditable)
        Assert.Equal(7, gSessionID)
        Assert.Equal(1, Query("SELECT * FROM SESS_SESSIONS").Rows.Count)
    End Sub

    ''' <summary>The nodes of one level of the tree, in the order shown.</summary>
    Private Shared Function InOrder(ByVal objNodes As Infragistics.Win.UltraWinTree.TreeNodesCollection) As IEnumerable(Of Infragistics.Win.UltraWinTree.UltraTreeNode)
        ' Reads the nodes by index from 0 to Count - 1, so the order follows the collection's
        ' indexer.
        Return Enumerable.Range(0, objNodes.Count).Select(Function(i) objNodes(i))
    End Function

    <Fact>
    Public Sub TreeShowsTheCourseWithTheSessionsFlags()
        Dim objTop As New List(Of String), objSections As New List(Of String), objVoyage As New List(Of String)
        Dim objFlags As New List(Of Object)
        SeedOpenSession()
        ResumeFirstSession()
        Script.OnMain(Sub(m)
                          Click(m, "GARLENIA Training")
                          objTop.AddRange(InOrder(m.utvTree.Nodes).Select(Function(n) n.Text))
                          ' K000 is the key of the single top-level node, and its children are the
                          ' six sections.
                          objSections.AddRange(InOrder(m.utvTree.GetNodeByKey("K000").Nodes).Select(Function(n) n.Key))
                          objVoyage.AddRange(InOrder(m.utvTree.GetNodeByKey("K310").Nodes).Select(Function(n) n.Text))
                          Dim objMandatoryDone = m.utvTree.GetNodeByKey("K101"), objOptional = m.utvTree.GetNodeByKey("K102")
                          ' A mandatory node that is done shows the mandatory icon in slot 0 and
                          ' the done icon in slot 1. An optional node that is not done shows a
                          ' spacer in both slots.
                          objFlags.AddRange({objMandatoryDone.LeftImages(0) Is m.picIsMandatoryIcon.Image, objMandatoryDone.LeftImages(1) Is m.picIsDoneIcon.Image,
                              objOptional.LeftImages(0) Is m.picSpacerIcon.Image, objOptional.LeftImages(1) Is m.picSpacerIcon.Image,
                              m.utvTree.GetNodeByKey("K100").Override.NodeAppearance.FontData.Bold, m.utvTree.GetNodeByKey("K200").Override.NodeAppearance.FontData.Bold,
                              m.utvTree.GetNodeByKey("K601").Text, m.utvTree.GetNodeByKey("K601").RightImages(0), m.utvTree.GetNodeByKey("K602").Text})
                          Click(m, "Exit Program")
                      End Sub)
        RunProgram()

        Assert.Equal({"GARLENIA Advanced Induction"}, objTop)
        Assert.Equal({"K100", "K200", "K300", "K400", "K500", "K600"}, objSections)
        Assert.Equal({"Inerting", "Gassing Up", "Cooling Down", "Loading", "Loaded Passage", "Discharging", "Warming Up", "Purging with Inert Gas", "Gas Freeing"}, objVoyage)
        ' The boldness is a DefaultableBoolean rather than a Boolean. Assert.Equal compares the
        ' two object arrays item by item.
        Assert.Equal(New Object() {True, True, True, True, Infragistics.Win.DefaultableBoolean.True, Infragistics.Win.DefaultableBoolean.False,
                     "", 0, "Equipment Questions"}, objFlags.ToArray())
    End Sub

    <Fact>
    Public Sub SelectingALeafPreviewsItsModuleAndASectionClearsThePreview()
        Dim objSeen As New List(Of Object)
        LogOnNew("White", "Eve", "INDUCTION")
        Script.OnMain(Sub(m)
                          Click(m, "GARLENIA Training")
                          ' Each Selected change runs the tree's selection handling at once, so
                          ' the controls can be read straight after it.
                          m.utvTree.GetNodeByKey("K601").Selected = True
                          objSeen.AddRange({m.lblModuleDescription.Text, m.cmdStartButton.Visible, m.chkRandom.Visible, m.picPreview.Visible})
                          m.utvTree.GetNodeByKey("K101").Selected = True
                          objSeen.AddRange({m.lblModuleDescription.Text, m.chkRandom.Visible, m.picPreview.Visible})
                          m.utvTree.GetNodeByKey("K102").Selected = True
                          objSeen.Add(m.lblModuleDescription.Text)
                          m.utvTree.GetNodeByKey("K100").Selected = True
                          ' Selecting a section hides the start button, the description and the
                          ' preview. It also clears gLeafAction and sets gCurSection to the
                          ' section number, which is 1 for K100.
                          objSeen.AddRange({m.cmdStartButton.Visible, m.lblModuleDescription.Visible, m.picPreview.Visible, gLeafAction, gCurSection})
                          Click(m, "Exit Program")
                      End Sub)
        RunProgram()

        Assert.Equal(New Object() {"Questions and answers on cargo operations.", True, True, False,
                     "An overview of the course and how to use it.", False, True, "A short film introducing the GARLENIA carrier.",
                     False, False, False, "", 1}, objSeen.ToArray())
    End Sub

    <Fact>
    Public Sub MovieModulePlaysStopsAndIsMarkedDone()
        Dim objSeen As New List(Of String)
        LogOnNew("Black", "Joe", "INDUCTION")
        Script.OnMain(Sub(m)
                          Click(m, "GARLENIA Training")
                          Start(m, "K102")
                      End Sub)
        ' Activating the window starts playback.
        Script.OnForm(Of frmMoviePlayer)(Sub(f) Activate(f))
        ' The step waits until playback reaches one second, so the pause happens while the movie
        ' is running.
        Script.Step(Function() UiScript.Find(Of frmMoviePlayer)().lblTimePosition.Text = "00:01",
                    Sub()
                        Dim f As frmMoviePlayer = UiScript.Find(Of frmMoviePlayer)()
                        f.cmdPause.PerformClick()
                        ' Coming back to the window keeps the pause.
                        Activate(f)
                        ' Reactivating the window after the pause leaves the movie timer off.
                        objSeen.Add(CStr(f.tmrMovie.Enabled))
                        objSeen.Add(f.lblTimeDuration.Text)
                        ' Stop puts the position back to "00:00", while the duration label keeps
                        ' the full length.
                        f.cmdStop.PerformClick()
                        objSeen.Add(f.lblTimePosition.Text)
                        f.cmdExit.PerformClick()
                    End Sub)
        Script.OnMain(Sub(m) Click(m, "Exit Program"))
        RunProgram()

        Assert.Equal({"False", "00:20", "00:00"}, objSeen)
        ' Leaving the player marks K102's node, 12, as done.
        Assert.True(IsDone(12))
    End Sub

    <Fact>
    Public Sub QuestionBrowserStepsThroughTheQuestionsAndAnEmptyTableIsSaid()
        Dim objSeen As New List(Of Object)
        ' The first two questions have pictures too large for the picture area, the third one that fits.
        Execute("UPDATE QA_OPERATIONS SET QuestPic1 = 'system.png' WHERE ID < 3; UPDATE QA_OPERATIONS SET QuestPic1 = 'gauge.png' WHERE ID = 3")
        LogOnNew("Grey", "Sam", "INDUCTION")
        Script.OnMain(Sub(m)
                          Click(m, "GARLENIA Training")
                          m.utvTree.GetNodeByKey("K601").Selected = True
                          ' Turning off random order makes the questions come in table order, so
                          ' the asserted sequence can be predicted.
                          m.chkRandom.Checked = False
                          m.cmdStartButton.PerformClick()
                      End Sub)
        Script.OnForm(Of frmDBBrowser)(Sub(f)
                                           ' The picture area is 500 by 300, and that size sets
                                           ' which pictures count as too large.
                                           objSeen.AddRange({f.lblQuestion.Text, f.imgPreviousQuestion.Visible, f.picPicture.Size})
                                           ClickPicture(f.imgAlways)
                                           objSeen.Add(f.txtAnswer.Text)
                                           ClickPicture(f.imgNextQuestion)
                                           ' An oversized picture hides the picture area and opens
                                           ' frmPicOverSize instead. The Previous arrow appears
                                           ' once the browser has moved past the first question.
                                           objSeen.AddRange({f.Text, f.picPicture.Visible, UiScript.Find(Of frmPicOverSize)() IsNot Nothing, f.imgPreviousQuestion.Visible})
                                           ClickPicture(f.imgNextQuestion)
                                           objSeen.AddRange({f.picPicture.Visible, UiScript.Find(Of frmPicOverSize)() Is Nothing})
                                           ClickPicture(f.imgPreviousQuestion)
                                           ' Going back to the second question reopens the
                                           ' oversize window for its picture.
                                           objSeen.Add(UiScript.Find(Of frmPicOverSize)() IsNot Nothing)
                                           For i As Integer = 1 To 3
                                               ClickPicture(f.imgNextQuestion)
                                           Next
                                           ' Stepping past the last question shows the completion
                                           ' text and hides the Next arrow.
                                           objSeen.AddRange({f.lblQuestion.Text, f.imgNextQuestion.Visible})
                                           ClickPicture(f.imgExit)
                                       End Sub)
        Script.OnMain(Sub(m)
                          ' K602's question table is empty. The browser reports this in a message
                          ' box, and the node is still marked done.
                          Start(m, "K602")
                          Click(m, "Exit Program")
                      End Sub)
        RunProgram()

        Assert.Equal(New Object() {"Why are the cargo tanks inerted before gassing up?", False, New Drawing.Size(500, 300),
                     vbCrLf & "To keep the oxygen content below the level at which the cargo vapour can burn.",
                     " Questions and Answers > Q.2 - GARLENIA Advanced Induction", False, True, True,
                     True, True, True,
                     vbCrLf & vbCrLf & "Section completed.", False}, objSeen.ToArray())
        Assert.Contains("No Questions Found|No Questions found for this section", Script.Messages)
        Assert.True(IsDone(61))
        Assert.True(IsDone(62))
    End Sub

    <Fact>
    Public Sub PropertiesModuleShowsTheThreeSafetySheets()
        Dim objSheets As New List(Of String)
        LogOnNew("Brown", "Bob", "FULL COURSE")
        Script.OnMain(Sub(m)
                          Click(m, "GARLENIA Training")
                          Start(m, "K501")
                      End Sub)
        Script.OnForm(Of frmGARLENIAPhys)(Sub(f)
                                              objSheets.AddRange({f.rtfMethane.Text, f.rtfEthane.Text, f.rtfGARLENIA.Text})
                                              f.Close()
                                          End Sub)
        Script.OnMain(Sub(m) Click(m, "Exit Program"))
        RunProgram()

        Assert.StartsWith("Methane - Material Safety Data Sheet", objSheets(0))
        Assert.StartsWith("Ethane - Material Safety Data Sheet", objSheets(1))
        Assert.StartsWith("GARLENIA - Material Safety Data Sheet", objSheets(2))
        Assert.True(IsDone(51))
    End Sub

    <Fact>
    Public Sub TestNodeIsNotMarkedDoneAndAnUnknownModuleIsCompletingOnlyItsSection()
        LogOnNew("Reed", "Kim", "FULL COURSE")
        Script.OnMain(Sub(m)
                          Click(m, "GARLENIA Training")
                          ' The test node only reports that it is not implemented and stays
                          ' undone. The unknown module K401 marks its leaf and section 4 done, but
                          ' not the root.
                          Start(m, "K202")
                          Start(m, "K401")
                          Click(m, "Exit Program")
                      End Sub)
        RunProgram()

        Assert.Contains("GARLENIA Advanced Induction|The test module is not implemented in this package.", Script.Messages)
        Assert.Contains("Not Available|The section you are trying to view is not yet implemented", Script.Messages)
        Assert.False(IsDone(22))
        Assert.True(IsDone(41))
        Assert.True(IsDone(4))
        Assert.False(IsDone(0))
        Assert.DoesNotContain(Script.Messages, Function(s) s.StartsWith("Required Sections Completed"))
        ' With the root not done, no completion message appears and the session's end date stays
        ' null.
        Assert.IsType(Of DBNull)(Query("SELECT SESS_END_DATE FROM SESS_SESSIONS").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub CollapseTreeShowsTheTreeAgainCollapsed()
        Dim objSeen As New List(Of Object)
        LogOnNew("Hill", "Ben", "INDUCTION")
        Script.OnMain(Sub(m)
                          Click(m, "GARLENIA Training")
                          ' Bringing K310 into view leaves its section K300 expanded.
                          m.utvTree.GetNodeByKey("K310").BringIntoView()
                          objSeen.Add(m.utvTree.GetNodeByKey("K300").Expanded)
                          Click(m, "Collapse Tree")
                          ' Collapse Tree rebuilds the tree with one top node and every level
                          ' closed.
                          objSeen.AddRange({m.utvTree.Nodes.Count, m.utvTree.GetNodeByKey("K300").Expanded, m.utvTree.GetNodeByKey("K310").Expanded})
                          Click(m, "Exit Program")
                      End Sub)
        RunProgram()

        Assert.Equal(New Object() {True, 1, False, False}, objSeen.ToArray())
    End Sub

    <Fact>
    Public Sub HelpAboutAndInternetUpdateOpenTheirWindows()
        Dim strAbout As String = ""
        ' The variable is set on this process, so the viewers the program starts inherit it. It is
        ' cleared in the Finally so that later tests do not.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Application.StartupPath & "/HelpViewer")
        LogOnNew("Lee", "Amy", "INDUCTION")
        Script.OnMain(Sub(m)
                          Click(m, "Help Manual")
                          Click(m, "Internet Update")
                          Click(m, "About")
                      End Sub)
        Script.OnForm(Of frmAbout)(Sub(f)
                                       strAbout = String.Join("|", f.Controls.Cast(Of Control)().Select(Function(c) c.Text))
                                       f.Close()
                                   End Sub)
        Script.OnMain(Sub(m) Click(m, "Exit Program"))
        Try
            RunProgram()
        Finally
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Nothing)
        End Try
        ' The pause gives the started processes time to appear in /proc before they are counted.
        Threading.Thread.Sleep(3000)
        Dim objViewers As List(Of Process) = Started("HelpViewer.exe"), objUpdaters As List(Of Process) = Started("WiseUpdtWindow.exe")
        For Each objProcess As Process In objViewers.Concat(objUpdaters)
            ' Every viewer and updater found is killed so that none outlive the test.
            objProcess.Kill()
        Next

        Assert.Contains("GARLENIA Advanced Induction" & vbCrLf & "Version 1.0.0.0", strAbout)
        Assert.Equal(2, objViewers.Count)
        ' The single updater started after the script answered Yes to the update prompt.
        Assert.Single(objUpdaters)
        Assert.Contains("Internet Update|Start Internet update module?", Script.Messages)
    End Sub

    <Fact>
    Public Sub LogOffClosesNothingUnfinishedAndLogsOnAgain()
        Dim intNodesAfter As Integer = -1
        LogOnNew("Stone", "Ray", "INDUCTION")
        Script.OnMain(Sub(m)
                          Click(m, "GARLENIA Training")
                          ' The log-off prompt is answered Yes, and the program returns to log-on
                          ' inside the same init.
                          Click(m, "Log Off")
                      End Sub)
        LogOnNew("Stone", "Liz", "INDUCTION")
        Script.OnMain(Sub(m)
                          intNodesAfter = m.utvTree.Nodes.Count
                          Click(m, "Exit Program")
                      End Sub)
        RunProgram()

        Assert.Contains("Log off current user?|Are you sure you want to log off the current user?", Script.Messages)
        ' After a second log-on the tree is empty again until "GARLENIA Training" is clicked.
        Assert.Equal(0, intNodesAfter)
        ' Logging off leaves the first session open, so both sessions lack an end date.
        Assert.Equal(2, Query("SELECT * FROM SESS_SESSIONS WHERE SESS_END_DATE IS NULL").Rows.Count)
        ' gUserID now points at the trainee from the second log-on.
        Assert.Equal("Liz", Query("SELECT CAND_FIRST_NAME FROM CAND_CANDIDATES WHERE ID = " & gUserID).Rows(0)(0))
    End Sub

End Class
