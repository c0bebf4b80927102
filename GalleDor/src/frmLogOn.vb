' Runs the log-on dialog: the user either registers or continues as a new-session candidate, or
' picks a candidate with no ended session to resume. The Load handler fills the profile list, and
' each mode switch (ShowMainLogin, ShowNewSessionLogin, ShowResumeSessionLogin) sets
' m_boolNewSession, which cmdOK_Click then uses to choose its branch. In resume mode m_dsUsers and
' cboSelectUser are filled together, and a row is read back by the combo's index. A successful
' log-on sets [GLOBAL].gUserID, gProfileID and gPassOK to True and closes the form; Exit leaves
' gPassOK False and only hides it.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Public Class frmLogOn

#Region "Private Members"

    ''' <summary>
    ''' Holds the "USERS" table loaded by priv_PopulateUserNames; its row order matches the items in
    ''' cboSelectUser.
    ''' </summary>
    Private m_dsUsers As DataSet
    ''' <summary>
    ''' True while a combo's items are being rebuilt, so the SelectedIndexChanged handlers ignore
    ''' the changes this causes.
    ''' </summary>
    Private m_boolPopulating As Boolean
    ''' <summary>
    ''' Set only by the Show... methods; True sends cmdOK_Click down the new-user branch.
    ''' </summary>
    Private m_boolNewSession As Boolean

    Private m_strUName As String
    ''' <summary>
    ''' These hold the details read from the controls in cmdOK_Click or loaded from the database in
    ''' priv_PopulateUserDetails.
    ''' </summary>
    Private m_strFName As String
    Private m_strLName As String
    Private m_dateDOB As Date
    Private m_strProfileType As String

#End Region

#Region "Form"

    Private Sub frmLogOn_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        m_dsUsers = New DataSet
        ' Defaults to False; only the branch that adds a new user sets it to True.
        [GLOBAL].gDisplayHelpQuickstep = False

        priv_PopulateProfileTypes()

        ShowMainLogin()

    End Sub

#End Region

#Region "Menu Buttons"

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        ' Leaves gPassOK False so no log-on is signalled; the form is hidden, not closed.
        [GLOBAL].gPassOK = False
        Me.Hide()
    End Sub

    Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click
        ShowMainLogin()
    End Sub

    Private Sub cmdNewSession_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNewSession.Click
        ShowNewSessionLogin()
        priv_ClearUserDetails()
        txtLastName.Focus()
    End Sub

    Private Sub cmdResumeSession_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResumeSession.Click
        ShowResumeSessionLogin()
        ' Rebuilds m_dsUsers and the combo from the database on every visit, so the two stay
        ' index-aligned.
        priv_PopulateUserNames()
        priv_ClearUserDetails()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' Read from the controls in both modes; in resume mode they were filled by
        ' priv_PopulateUserDetails, and m_strProfileType decides gProfileID.
        m_strLName = txtLastName.Text.Trim
        m_strFName = txtFirstName.Text.Trim
        m_dateDOB = dtpDOB.Value
        m_strProfileType = cboProfileType.Text

        If (m_boolNewSession) Then

            If (m_strLName = "") Then
                MsgBox("Please enter your Last Name", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "GARLENIA Advanced Induction")
                txtLastName.Focus()
                Exit Sub
            End If

            If (m_strFName = "") Then
                MsgBox("Please enter your First Name", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "GARLENIA Advanced Induction")
                txtFirstName.Focus()
                Exit Sub
            End If

            ' Builds the employee key, e.g. "Van Dyke", "Mary Ann", born 1 Jan 1980 gives
            ' "vandyke_maryann_01/01/1980"; the "/" is the current culture's date separator.
            Dim strEmp_ID As String = Me.m_strLName.Replace(" ", "").ToLower + "_" + Me.m_strFName.Replace(" ", "").ToLower + "_" + Format(m_dateDOB, "MM/dd/yyyy")

            ' A known user may start a new session only if every earlier session has ended; the
            ' chosen profile then replaces the stored one.
            If [GLOBAL].glob_UserExists(strEmp_ID) Then

                'Check if there is another, non-finished session, first!
                If [GLOBAL].glob_OpenSessionExists(strEmp_ID) Then

                    MsgBox("You currently have an open, unfinished session." & vbCrLf & _
                            "Please go Back and Log in using 'Resume Session'")

                Else
                    [GLOBAL].gProfileID = [GLOBAL].glob_GetProfileIDfromType(m_strProfileType)

                    [GLOBAL].gUserID = [GLOBAL].glob_GetUserID(strEmp_ID)
                    [GLOBAL].glob_UpdateCandidateProfile([GLOBAL].gUserID, [GLOBAL].gProfileID)

                    ' Any positive id counts as success; gUserID here is the [GLOBAL] value just
                    ' assigned.
                    If (gUserID > 0) Then
                        [GLOBAL].gPassOK = True
                        Me.Close()
                    Else
                        MsgBox("User Not Found", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Error - User Not Found")
                    End If
                End If

            Else
                'User Doesn't exist - add new user

                [GLOBAL].gDisplayHelpQuickstep = True

                ' Only a new user must pick a profile; the existing-user branch does not check the
                ' combo's selection.
                If cboProfileType.SelectedIndex = -1 Then
                    MsgBox("Please Select a Study Profile")
                    Exit Sub
                End If

                [GLOBAL].gProfileID = [GLOBAL].glob_GetProfileIDfromType(m_strProfileType)

                ' glob_AddUser's return value becomes the user id, and the same > 0 test decides
                ' success.
                [GLOBAL].gUserID = [GLOBAL].glob_AddUser(m_strFName, m_strLName, m_dateDOB, strEmp_ID, [GLOBAL].gProfileID)

                If (gUserID > 0) Then
                    [GLOBAL].gPassOK = True
                    Me.Close()
                Else
                    MsgBox("User Not Found", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Error - User Not Found")
                End If
            End If
        Else
            'Resuming exisitng session

            Dim iUser As Integer = Me.cboSelectUser.SelectedIndex

            ' Nothing is selected, so the list is dropped open to prompt a choice.
            If iUser = -1 Then
                MsgBox("Please select a User from the list", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "GARLENIA Advanced Induction")
                cboSelectUser.Focus()
                cboSelectUser.DroppedDown = True
                Exit Sub
            End If

            ' Relies on item i of cboSelectUser being built from row i of USERS.
            Dim strEmp_ID As String = m_dsUsers.Tables("USERS").Rows(iUser).Item("CAND_EMPLOYEE_ID")
            [GLOBAL].gProfileID = [GLOBAL].glob_GetProfileIDfromType(m_strProfileType)
            [GLOBAL].gUserID = [GLOBAL].glob_GetUserID(strEmp_ID)

            If (gUserID > 0) Then
                [GLOBAL].gPassOK = True
                Me.Close()
            Else
                MsgBox("User Not Found", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Error - User Not Found")
            End If

        End If


    End Sub

#End Region

#Region "Selection Boxes"

    ''' <summary>
    ''' Loads the chosen candidate's stored details into the read-only panel, or clears it when
    ''' nothing is selected.
    ''' </summary>
    Private Sub cboSelectUser_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSelectUser.SelectedIndexChanged

        ' Do Nothing if populating

        If m_boolPopulating Then
            Exit Sub
        End If

        Dim iUser As Integer = Me.cboSelectUser.SelectedIndex
        Dim strEmpID As String

        If iUser = -1 Then
            strEmpID = ""
            priv_ClearUserDetails()
        Else
            iUser = Me.cboSelectUser.SelectedIndex
            strEmpID = m_dsUsers.Tables("USERS").Rows(iUser).Item("CAND_EMPLOYEE_ID")
            priv_PopulateUserDetails(strEmpID)
        End If

    End Sub


    ''' <summary>
    ''' Keeps m_strProfileType in step with the list; cmdOK_Click still reads cboProfileType.Text
    ''' itself.
    ''' </summary>
    Private Sub cboProfileType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboProfileType.SelectedIndexChanged

        ' Do Nothing if populating

        If m_boolPopulating Then
            Exit Sub
        End If

        If cboProfileType.SelectedIndex = -1 Then
            m_strProfileType = ""
        Else
            ' Items hold objects; Option Strict Off lets this convert to String implicitly.
            m_strProfileType = cboProfileType.Items.Item(cboProfileType.SelectedIndex)
        End If


    End Sub

#End Region

#Region "Clear User Details"

    ''' <summary>
    ''' Resets every input for a fresh entry or selection.
    ''' </summary>
    Private Sub priv_ClearUserDetails()

        txtFirstName.Text = ""
        txtLastName.Text = ""

        'Default to a Study Profile if only one choise
        If cboProfileType.Items.Count = 1 Then
            ' With one profile it is preselected, so a new user is not stopped at the profile
            ' check.
            cboProfileType.SelectedIndex = 0
        Else
            cboProfileType.SelectedIndex = -1
        End If


        ' If a user was selected, this raises cboSelectUser_SelectedIndexChanged, which clears
        ' again; the index is then already -1, so it stops.
        cboSelectUser.SelectedIndex = -1
        ' Default date of birth shown in the picker.
        dtpDOB.Value = New Date(1980, 1, 1)

    End Sub

#End Region

#Region "Populate Profile Types"

    ''' <summary>
    ''' Fills cboProfileType with every PROF_NAME; there is no ORDER BY, so order is whatever the
    ''' provider returns.
    ''' </summary>
    Private Sub priv_PopulateProfileTypes()

        m_boolPopulating = True

        Dim oSQLcmd_AllRecords As System.Data.OleDb.OleDbCommand
        Dim oCON As New OleDbConnection
        Dim odr As OleDbDataReader

        oSQLcmd_AllRecords = New System.Data.OleDb.OleDbCommand


        cboProfileType.Items.Clear()

        oCON.ConnectionString = [GLOBAL].gConnectionString
        oSQLcmd_AllRecords.Connection = oCON

        oSQLcmd_AllRecords.CommandType = CommandType.Text
        oSQLcmd_AllRecords.CommandText = "Select * from PROF_PROFILES"

        oCON.Open()

        odr = oSQLcmd_AllRecords.ExecuteReader()

        While odr.Read()
            cboProfileType.Items.Add(odr.Item("PROF_NAME"))
        End While
        odr.Close()
        oCON.Close()

        m_boolPopulating = False

    End Sub

#End Region

#Region "Login Options"

    ''' <summary>
    ''' Start screen: only the login options and Exit are shown; OK and Back are hidden and
    ''' disabled.
    ''' </summary>
    Private Sub ShowMainLogin()

        m_boolNewSession = False

        lblClick.Visible = False
        panLoginOptions.Visible = True
        panSelectUser.Visible = False
        panEnterDetails.Visible = False
        panUserDetails.Visible = False

        panNavButtons.Visible = True
        cmdBack.Visible = False
        cmdBack.Enabled = False
        cmdExit.Visible = True
        cmdExit.Enabled = True
        cmdOK.Visible = False
        cmdOK.Enabled = False

    End Sub

    ''' <summary>
    ''' New-session screen: editable detail fields, with "(*)" marking date of birth as part of the
    ''' key.
    ''' </summary>
    Private Sub ShowNewSessionLogin()
        m_boolNewSession = True

        lblClick.Visible = True
        lblDOB.Text = "D.O.B. (*)"

        panLoginOptions.Visible = False
        panSelectUser.Visible = False

        panEnterDetails.Visible = True
        panUserDetails.Visible = True

        lblClick.Visible = True

        panNavButtons.Visible = True
        cmdBack.Visible = True
        cmdBack.Enabled = True
        cmdExit.Visible = False
        cmdExit.Enabled = False
        cmdOK.Visible = True
        cmdOK.Enabled = True

        panUserDetails.Enabled = True

        priv_ClearUserDetails()

    End Sub

    ''' <summary>
    ''' Resume screen: panUserDetails is disabled, so details only reflect the chosen candidate and
    ''' cannot be edited.
    ''' </summary>
    Private Sub ShowResumeSessionLogin()
        m_boolNewSession = False

        lblClick.Visible = False
        lblDOB.Text = "D.O.B."

        panLoginOptions.Visible = False
        panSelectUser.Visible = True

        panEnterDetails.Visible = False
        panUserDetails.Visible = True

        lblClick.Visible = False

        panNavButtons.Visible = True
        cmdBack.Visible = True
        cmdBack.Enabled = True
        cmdExit.Visible = False
        cmdExit.Enabled = False
        cmdOK.Visible = True
        cmdOK.Enabled = True

        panUserDetails.Enabled = False

        priv_ClearUserDetails()

    End Sub

#End Region

#Region "Populate User Names"

    Private Sub priv_PopulateUserNames()

        m_boolPopulating = True

        Dim aUsers As DataRowCollection

        Dim oSQLcmd_AllRecords As System.Data.OleDb.OleDbCommand
        Dim oCON As New OleDbConnection
        Dim oDA As New System.Data.OleDb.OleDbDataAdapter

        Dim strDOB As String
        Dim strFName As String
        Dim strLName As String
        Dim strUser As String

        oSQLcmd_AllRecords = New System.Data.OleDb.OleDbCommand

        ' Populate Student Combo

        cboSelectUser.Items.Clear()
        m_dsUsers = New DataSet

        oCON.ConnectionString = [GLOBAL].gConnectionString
        oSQLcmd_AllRecords.Connection = oCON

        oSQLcmd_AllRecords.CommandType = CommandType.Text
        ' The left join keeps candidates with no session (SESS_END_DATE is then null) as well as
        ' those with an open one; a candidate with several open sessions gets one row, and one
        ' combo item, for each.
        oSQLcmd_AllRecords.CommandText = "Select * from CAND_CANDIDATES left join SESS_SESSIONS on CAND_CANDIDATES.ID = SESS_SESSIONS.CAND_ID where SESS_SESSIONS.SESS_END_DATE is null ORDER BY CAND_LAST_NAME, CAND_FIRST_NAME, CAND_DOB"

        oDA.SelectCommand = oSQLcmd_AllRecords
        ' Fill opens and closes the connection itself when it is closed.
        oDA.Fill(m_dsUsers, "USERS")

        aUsers = m_dsUsers.Tables("USERS").Rows

        For Each drv As DataRow In aUsers
            strLName = glob_GetDBString(drv, "CAND_LAST_NAME")
            strFName = glob_GetDBString(drv, "CAND_FIRST_NAME")
            strDOB = Format(glob_GetDBDateTime(drv, "CAND_DOB"), "dd MMM yyyy")
            ' Display text, e.g. "Smith, John - 01 Jan 1980".
            strUser = strLName + ", " + strFName + " - " + strDOB
            cboSelectUser.Items.Add(strUser)
        Next drv

        oCON.Close()
        oSQLcmd_AllRecords = Nothing

        m_boolPopulating = False

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' The argument is the employee key taken from USERS.
    ''' </summary>
    Private Sub priv_PopulateUserDetails(ByVal strEmpID As String)

        Dim oSQLcmd_Candidate As System.Data.OleDb.OleDbCommand
        Dim oCON As New OleDbConnection
        Dim oDA As New System.Data.OleDb.OleDbDataAdapter
        Dim dtCandidate As System.Data.DataTable

        oSQLcmd_Candidate = New System.Data.OleDb.OleDbCommand
        dtCandidate = New System.Data.DataTable

        oCON.ConnectionString = gConnectionString
        oSQLcmd_Candidate.Connection = oCON

        'Get further Select string - add where suitable
        oSQLcmd_Candidate.CommandType = CommandType.Text
        ' OleDb binds "?" placeholders by position, so the parameter's name does not matter, only
        ' its order.
        oSQLcmd_Candidate.CommandText = "SELECT * FROM CAND_CANDIDATES LEFT JOIN PROF_PROFILES ON CAND_CANDIDATES.PROF_ID = PROF_PROFILES.ID " & _
                "WHERE CAND_EMPLOYEE_ID = ?"
        oSQLcmd_Candidate.Parameters.AddWithValue("@EmpID", strEmpID)

        oDA.SelectCommand = oSQLcmd_Candidate
        oDA.Fill(dtCandidate)

        ' Only an exact single match is copied; with zero or several rows the fields keep their
        ' earlier values, and those are written to the controls below.
        If dtCandidate.Rows.Count = 1 Then
            With dtCandidate.Rows.Item(0)

                m_strFName = glob_GetDBString(dtCandidate.Rows.Item(0), "CAND_FIRST_NAME")
                m_strLName = glob_GetDBString(dtCandidate.Rows.Item(0), "CAND_LAST_NAME")
                m_dateDOB = glob_GetDBDateTime(dtCandidate.Rows.Item(0), "CAND_DOB")
                m_strProfileType = glob_GetDBString(dtCandidate.Rows.Item(0), "PROF_NAME")

            End With
        End If

        'UPDATE TEXT BOXES

        txtFirstName.Text = m_strFName
        txtLastName.Text = m_strLName
        dtpDOB.Value = m_dateDOB
        ' Setting Text selects the matching profile item if one exists.
        cboProfileType.Text = m_strProfileType

        oCON.Close()
        oSQLcmd_Candidate = Nothing
        dtCandidate = Nothing

    End Sub

#End Region

End Class
