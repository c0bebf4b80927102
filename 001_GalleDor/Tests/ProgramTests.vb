Imports Mono.Data.Sqlite

''' <summary>
''' The jobs of the course front end, each run through clsFrontendLogic.init as the program starts it:
''' the licence check (the trial, installed on the test run's own registry), the log on, the main window.
''' </summary>
Public Class ProgramTests
    Implements IDisposable

    Private Shared ReadOnly DB As String = Application.StartupPath & "/db/GARLENIATraining.mdb"
    Private ReadOnly Script As New UiScript

    Public Sub New()
        ' Every test starts from the database as built, in the standard variant.
        If Not IO.File.Exists(DB & ".built") Then IO.File.Copy(DB, DB & ".built")
        IO.File.Copy(DB & ".built", DB, True)
        IO.File.Delete(Application.StartupPath & "/Config")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Script.Stop()
        IO.File.Delete(Application.StartupPath & "/Config")
    End Sub

    Private Sub RunProgram()
        Call New clsFrontendLogic().init()
        Script.Stop()
        Assert.Null(Script.Failure)
    End Sub

    Private Sub LogOnNew(ByVal strLast As String, ByVal strFirst As String, ByVal strProfile As String)
        Script.OnForm(Of frmLogOn)(Sub(f)
                                       f.cmdNewSession.PerformClick()
                                       f.txtLastName.Text = strLast
                                       f.txtFirstName.Text = strFirst
                                       f.cboProfileType.SelectedItem = strProfile
                                       f.cmdOK.PerformClick()
                                   End Sub)
    End Sub

    ''' <summary>Clicks the side toolbar button or menu item that shows this text or tooltip.</summary>
    Private Shared Sub Click(ByVal m As frmMain, ByVal strName As String)
        Dim objItems As New List(Of ToolStripItem)(m.c1SideToolbar.Items.Cast(Of ToolStripItem)())
        For Each objMenu As ToolStripMenuItem In m.C1MainMenu.Items
            objItems.AddRange(objMenu.DropDownItems.Cast(Of ToolStripItem)())
        Next
        objItems.First(Function(i) i.Text = strName OrElse i.ToolTipText = strName).PerformClick()
    End Sub

    Private Shared Function Query(ByVal strSQL As String) As DataTable
        Dim objTable As New DataTable
        Using objConnection As New SqliteConnection("Data Source=" & DB)
            Call New SqliteDataAdapter(strSQL, objConnection).Fill(objTable)
        End Using
        Return objTable
    End Function

    <Fact>
    Public Sub NewTraineeLogsOnToANewSessionOfTheProfileAndExits()
        Dim intNodes As Integer
        LogOnNew("Van Dyk", "Anna Marie", "FULL COURSE")
        Script.OnMain(Sub(m)
                          intNodes = m.utvTree.Nodes.Count
                          Click(m, "Exit Program")
                      End Sub)
        RunProgram()

        Assert.Contains(Script.Messages, Function(s) s.Contains("T R I A L"))
        Dim objTrainee As DataTable = Query("SELECT * FROM CAND_CANDIDATES")
        Assert.Equal("vandyk_annamarie_01/01/1980", objTrainee.Rows(0)("CAND_EMPLOYEE_ID"))
        Assert.Equal(2L, objTrainee.Rows(0)("PROF_ID"))
        Assert.True(gDisplayHelpQuickstep)
        Assert.Equal(24L, Query("SELECT COUNT(*) FROM MAPS_MAP_SESSION_TO_NODES INNER JOIN SESS_SESSIONS ON SESS_ID = SESS_SESSIONS.ID WHERE SESS_END_DATE IS NULL").Rows(0)(0))
        Assert.Equal(0, intNodes)
    End Sub

End Class
