''' <summary>
''' Program-wide state shared by clsFrontendLogic and the forms, the start of the program, and the
''' candidate and session look-ups of the log on.
''' </summary>
Module [GLOBAL]

    Friend gPath As String
    Friend gDBName As String
    Friend gHelpName As String
    ''' <summary>
    ''' priv_Command puts this on every query connection, so it must be set before any glob_ look-up
    ''' or update runs.
    ''' </summary>
    Friend gConnectionString As String
    Friend gsExtensionPic As String = ""
    Friend gsExtensionData As String = ""
    Friend gbIsStandard As Boolean
    Friend gScreenW As Integer
    Friend gScreenH As Integer
    Friend g_dsDB As DataSet

    Friend gPassOK As Boolean
    Friend gDisplayHelpQuickstep As Boolean
    Friend gLogInID As String
    Friend gUserID As Integer
    Friend gUserName As String
    Friend gUserPass As String
    Friend gProfileID As Integer
    Friend gSessionID As Integer
    Friend g_boolCanCloseSession As Boolean

    Friend gCurNodeKey As String
    Friend gCurNodeText As String
    Friend gCurSection As Integer
    Friend gCurSectionName As String
    Friend gLeafAction As String
    Friend gLeafParameter As String
    Friend gLeafDescription As String
    Friend gPreviewImage As String
    Friend gboolIsRandom As Boolean

    Friend gTop As Integer
    Friend gLeft As Integer
    Friend gCloseMainForm As Boolean
    Friend gHeight As Integer
    Friend gWidth As Integer
    Friend gAlreadyOpened As Boolean
    ''' <summary>Per section (row section - 1): correct, incorrect and other answers.</summary>
    Friend gRes(5, 2) As Integer

    Friend executing_assembly As Reflection.Assembly
    Friend my_namespace As String
    Friend gsFileID As String = "<KEY_FILE_ID>"
    Friend gsString33 As String = "<KEY3_PART_C>"

    ''' <summary>
    ''' This stays Nothing until PopulateTreeIconEnumerator runs. Calling GetIconEnumFromString with
    ''' a non-null name before that throws.
    ''' </summary>
    Private m_hashTreeIcons As Hashtable

    ''' <summary>
    ''' Start-up hands straight over to clsFrontendLogic.init.
    ''' </summary>
    Sub Main()
        Dim objFrontend As New clsFrontendLogic
        objFrontend.init()
    End Sub

    ''' <summary>
    ''' Names the right icons of the tree by their index in frmMain.imlTree.
    ''' </summary>
    Friend Sub PopulateTreeIconEnumerator()
        m_hashTreeIcons = New Hashtable
        m_hashTreeIcons.Add("ICON_QUESTIONS", 0)
        m_hashTreeIcons.Add("ICON_MSDS", 1)
    End Sub

    ''' <summary>
    ''' The image index of a right icon name, or -1 for a blank or unknown name.
    ''' </summary>
    Friend Function GetIconEnumFromString(ByVal strIconName As String) As Integer
        ' An empty string is not a key, so it also gives -1.
        If strIconName Is Nothing OrElse Not m_hashTreeIcons.ContainsKey(strIconName) Then Return -1
        Return CInt(m_hashTreeIcons(strIconName))
    End Function

    ''' <summary>
    ''' Sorts intKeys ascending and moves intValues with them.
    ''' </summary>
    Friend Sub SelectionSort2(ByVal intKeys() As Integer, ByVal intValues() As Integer)
        ' This sorts both arrays in place, so the caller's arrays change. intValues must be at
        ' least as long as intKeys. Example: keys {3,1,2} with values {30,10,20}. The first pass
        ' swaps positions 0 and 1, giving {1,3,2} and {10,30,20}. The second pass swaps positions
        ' 1 and 2, giving {1,2,3} and {10,20,30}.
        Dim intMin As Integer
        Dim intTemp As Integer
        ' An empty or one-element array skips the loop entirely. The swap is unconditional, so
        ' equal keys can change order.
        For i As Integer = 0 To intKeys.Length - 2
            intMin = i
            For j As Integer = i + 1 To intKeys.Length - 1
                If intKeys(j) < intKeys(intMin) Then intMin = j
            Next j
            intTemp = intKeys(i) : intKeys(i) = intKeys(intMin) : intKeys(intMin) = intTemp
            intTemp = intValues(i) : intValues(i) = intValues(intMin) : intValues(intMin) = intTemp
        Next i
    End Sub

    Friend Function glob_UserExists(ByVal strEmpID As String) As Boolean
        ' This works because priv_SelectID returns 0 when no row matches.
        Return glob_GetUserID(strEmpID) > 0
    End Function

    Friend Function glob_GetUserID(ByVal strEmpID As String) As Integer
        Return priv_SelectID("SELECT ID FROM CAND_CANDIDATES WHERE CAND_EMPLOYEE_ID = ?", strEmpID)
    End Function

    Friend Function glob_OpenSessionExists(ByVal strEmpID As String) As Boolean
        ' A session counts as open while its end date is null.
        Return priv_Select("SELECT SESS_SESSIONS.ID FROM SESS_SESSIONS INNER JOIN CAND_CANDIDATES ON SESS_SESSIONS.CAND_ID = CAND_CANDIDATES.ID" & _
            " WHERE CAND_EMPLOYEE_ID = ? AND SESS_END_DATE Is Null", strEmpID).Rows.Count > 0
    End Function

    Friend Function glob_GetProfileIDfromType(ByVal strProfileName As String) As Integer
        Return priv_SelectID("SELECT ID FROM PROF_PROFILES WHERE PROF_NAME = ?", strProfileName)
    End Function

    Friend Sub glob_UpdateCandidateProfile(ByVal intUserID As Integer, ByVal intProfileID As Integer)
        priv_Execute("UPDATE CAND_CANDIDATES SET PROF_ID = ? WHERE ID = ?", intProfileID, intUserID)
    End Sub

    ''' <summary>
    ''' Inserts the candidate and returns its new ID.
    ''' </summary>
    Friend Function glob_AddUser(ByVal strFirstName As String, ByVal strLastName As String, ByVal dateDOB As Date, ByVal strEmpID As String, ByVal intProfileID As Integer) As Integer
        ' .Date drops the time of day. The new ID is found by querying the employee ID again, so
        ' if several candidates share that ID, the first row found is returned.
        priv_Execute("INSERT INTO CAND_CANDIDATES (CAND_FIRST_NAME, CAND_LAST_NAME, CAND_DOB, CAND_EMPLOYEE_ID, PROF_ID) VALUES (?, ?, ?, ?, ?)", _
            strFirstName, strLastName, dateDOB.Date, strEmpID, intProfileID)
        Return glob_GetUserID(strEmpID)
    End Function

    Friend Function glob_GetDBString(ByVal objRow As DataRow, ByVal strColumn As String) As String
        ' A database null is read as "" here, as Nothing (the minimum Date) in glob_GetDBDateTime,
        ' and as 0 in glob_GetDBInt.
        If IsDBNull(objRow(strColumn)) Then Return ""
        Return CStr(objRow(strColumn))
    End Function

    Friend Function glob_GetDBDateTime(ByVal objRow As DataRow, ByVal strColumn As String) As Date
        If IsDBNull(objRow(strColumn)) Then Return Nothing
        Return CDate(objRow(strColumn))
    End Function

    Friend Function glob_GetDBInt(ByVal objRow As DataRow, ByVal strColumn As String) As Integer
        If IsDBNull(objRow(strColumn)) Then Return 0
        Return CInt(objRow(strColumn))
    End Function

    ''' <summary>
    ''' Each command gets a new connection that is left closed. priv_Select relies on Fill opening
    ''' and closing it, and priv_Execute opens and closes it itself.
    ''' </summary>
    Private Function priv_Command(ByVal strSQL As String, ByVal objValues() As Object) As OleDb.OleDbCommand
        Dim objCommand As New OleDb.OleDbCommand
        objCommand.Connection = New OleDb.OleDbConnection
        objCommand.Connection.ConnectionString = gConnectionString
        objCommand.CommandText = strSQL
        For Each objValue As Object In objValues
            ' OleDb binds "?" placeholders by position, not by name. objValues must therefore
            ' match the placeholders' order in strSQL.
            objCommand.Parameters.AddWithValue("?", objValue)
        Next
        Return objCommand
    End Function

    Private Function priv_Select(ByVal strSQL As String, ByVal ParamArray objValues() As Object) As DataTable
        Dim objAdapter As New OleDb.OleDbDataAdapter
        Dim objTable As New DataTable
        objAdapter.SelectCommand = priv_Command(strSQL, objValues)
        objAdapter.Fill(objTable)
        Return objTable
    End Function

    ''' <summary>
    ''' The ID of the first row the query finds, or 0.
    ''' </summary>
    Private Function priv_SelectID(ByVal strSQL As String, ByVal strValue As String) As Integer
        Dim objTable As DataTable = priv_Select(strSQL, strValue)
        If objTable.Rows.Count = 0 Then Return 0
        Return glob_GetDBInt(objTable.Rows(0), "ID")
    End Function

    Private Sub priv_Execute(ByVal strSQL As String, ByVal ParamArray objValues() As Object)
        Dim objCommand As OleDb.OleDbCommand = priv_Command(strSQL, objValues)
        Try
            objCommand.Connection.Open()
            objCommand.ExecuteNonQuery()
        Finally
            ' The connection is closed even when the command throws, and the exception still
            ' reaches the caller.
            objCommand.Connection.Close()
        End Try
    End Sub

End Module
