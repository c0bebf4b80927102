' Shows the questions of one database section one at a time, hiding each answer until the user
' reveals it. Load reads every row of the table named by the shared leaf parameter into a DataSet
' and builds mReadOrder, a list of row indexes. Navigation moves mPos through that list, maps it
' to a row in mCurRec, and then calls DisplayQuestion, which calls DisplayPicture and then
' PositionPictureInFormOrShowOversize. Resize rescales the layout from a 1280 by 1024 design and
' stores the picture bounds that the positioning code relies on. A picture too large for those
' bounds is handed to a separate oversize form, which is closed again on navigation and on close.
Option Strict Off
Option Explicit On
Friend Class frmDBBrowser
    Inherits System.Windows.Forms.Form
    '-----------------------------------------------------------------------------
    ' Purpose: View the  questions in the selected section of the database
    '-----------------------------------------------------------------------------

    Dim mFirstDisplay As Boolean = True
    ''' <summary>
    ''' Row count of the loaded table. Load closes the form when this is below 1, so later divisions
    ''' by it never see zero.
    ''' </summary>
    Dim mTotRecNum As Integer
    ''' <summary>
    ''' Row index into CurrentTable, always taken as mReadOrder(mPos), never set directly by
    ''' navigation.
    ''' </summary>
    Dim mCurRec As Integer
    ''' <summary>
    ''' This is the index into mReadOrder, not a row number. The end screen keeps the last one,
    ''' mTotRecNum - 1.
    ''' </summary>
    Dim mPos As Integer
    ''' <summary>
    ''' Section name with a leading space. The window title is built from it for each question and
    ''' for the end screen.
    ''' </summary>
    Dim mTitleBar As String
    ''' <summary>
    ''' Layout values recomputed on every Resize from the 1280 by 1024 design size.
    ''' </summary>
    Dim mAnswerPosA As Short
    Dim mAnswerPanelHeight As Short
    Dim mAnswerPanelWidth As Short
    Dim mButtonSizeWidth As Short
    Dim mButtonSizeHeight As Short
    Dim mTitleBoxPos As Short
    Dim mTitleBoxWidth As Short
    Dim mTitleBoxHeight As Short
    Dim mQuestionAreaTop As Short
    Dim mQuestionAreaHeight As Short
    Dim mQuestionAreaWidth As Short
    ''' <summary>
    ''' Bounds of the free area to the right of the title box and above the answer panel, in which a
    ''' picture is centred.
    ''' </summary>
    Dim mMaxPicRight As Short
    Dim mMaxPicLeft As Short
    Dim mMaxPicTop As Short
    Dim mMaxPicBottom As Short
    ''' <summary>
    ''' Size of the current picture. Resize reads it from the box, and DisplayPicture overwrites it
    ''' from the loaded image.
    ''' </summary>
    Dim mPicHeight As Integer
    Dim mPicWidth As Integer
    Dim mReadOrder() As Integer                 'Array containing the random record order

    ''' <summary>
    ''' Holds the single table "CurrentTable" that every row lookup in this form reads.
    ''' </summary>
    Dim m_dsDB As DataSet
    Dim m_objMainClass As clsFrontendLogic        'The main class from the Form Object of this program
    ''' <summary>
    ''' Created on the first oversize picture and reused after that. It is set back to Nothing
    ''' whenever it is closed, so the Is Nothing checks stay accurate.
    ''' </summary>
    Dim m_objPicOversizeForm As frmPicOverSize
    Dim strPicName As String
    Dim strQuestion As String
    ''' <summary>
    ''' Answer text with a leading line break, so it starts on the same line as the placeholder's
    ''' text.
    ''' </summary>
    Dim strAnswer As String
    Dim strReference As String
    ''' <summary>
    ''' When True, the answer stays shown and mouse movement no longer swaps it with the
    ''' placeholder.
    ''' </summary>
    Dim m_boolPermanentDisplay As Boolean

    Friend WriteOnly Property MainClass() As clsFrontendLogic
        Set(ByVal value As clsFrontendLogic)
            ' The setter is the only assignment, so Resize skips picture positioning until a
            ' caller has set this.
            m_objMainClass = value
        End Set
    End Property

    Private Sub frmDBBrowser_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' The saved position is applied on the first activation only; later activations exit
        ' straight away.
        Static AlreadyActivated As Boolean
        ' Per-instance static flag: a reactivated window keeps wherever the user has moved it.
        If AlreadyActivated Then
            Exit Sub
        Else
            AlreadyActivated = True
        End If

        ' A saved coordinate of 0 counts as not saved, so the designer position is kept. Closed
        ' writes these values back.
        If [GLOBAL].gTop <> 0 Then
            Me.Top = [GLOBAL].gTop
        End If

        If [GLOBAL].gLeft <> 0 Then

            Me.Left = [GLOBAL].gLeft
        End If
    End Sub

    Private Sub frmDBBrowser_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Any failure jumps to Err_Init. There, a database engine error ends the program, and
        ' other errors resume at the next statement.
        On Error GoTo Err_Init

        Dim objConnection As New OleDb.OleDbConnection
        Dim objCommand As New OleDb.OleDbCommand
        Dim objDataAdapter As New OleDb.OleDbDataAdapter

        m_dsDB = New DataSet
        m_boolPermanentDisplay = False

        ' Run before loading so that mTitleBar is ready for the first title.
        DisplaySection()
        objConnection.ConnectionString = [GLOBAL].gConnectionString
        objCommand.CommandType = CommandType.Text
        ' The table name comes straight from the shared leaf parameter. The query selects every
        ' column, and later code reads them by name.
        objCommand.CommandText = "Select * from " & [GLOBAL].gLeafParameter
        objCommand.Connection = objConnection
        objDataAdapter.SelectCommand = objCommand
        objDataAdapter.Fill(m_dsDB, "CurrentTable")

        'Number of record in the table
        mTotRecNum = m_dsDB.Tables("CurrentTable").Rows.Count

        ' With no rows there is nothing to index, so the form closes before mReadOrder is built.
        If mTotRecNum < 1 Then
            MsgBox("No Questions found for this section", MsgBoxStyle.Information, "No Questions Found")
            Me.Close()
            Exit Sub
        End If

        'Create the read order based upon the random number order
        Dim inx As Integer

        ReDim mReadOrder(mTotRecNum - 1)

        Dim intRandomKeys(mTotRecNum - 1) As Integer

        Randomize()

        mReadOrder(0) = 0
        intRandomKeys(0) = 0

        ' mReadOrder starts as 0..n-1, so with random order off the rows are shown in table order.
        ' Each key is an integer from 0 to n-1, for example 0 to 4 when there are 5 rows, and keys
        ' can repeat.
        For inx = 0 To mTotRecNum - 1
            mReadOrder(inx) = inx
            intRandomKeys(inx) = CInt((mTotRecNum - 1) * Rnd())
        Next inx

        If [GLOBAL].gboolIsRandom = True Then
            ' Only mReadOrder is used after this point; intRandomKeys serves as the key array passed
            ' with it.
            [GLOBAL].SelectionSort2(intRandomKeys, mReadOrder)
        End If

        ' The first question is shown directly rather than through GoToNextQuestion, so the
        ' position starts at 0 without an increment.
        mPos = 0
        mCurRec = mReadOrder(mPos)
        Dim objDataRecord As DataRow = m_dsDB.Tables("CurrentTable").Rows(mCurRec)
        Dim intRecID As Integer = [GLOBAL].glob_GetDBInt(objDataRecord, "ID")

        ' The title carries the row's ID field, not its position in the read order.
        Me.Text = mTitleBar & " > Q." & intRecID & " - GARLENIA Advanced Induction"
        imgExit.Visible = True
        imgNextQuestion.Visible = True
        ' Previous is hidden at position 0. GoToNextQuestion shows it again once mPos moves past
        ' 0.
        imgPreviousQuestion.Visible = False
        imgReveal.Visible = True
        imgRevealGrey.Visible = False
        imgAlways.Visible = True
        imgHide.Visible = False

        DisplayQuestion()

        Exit Sub

Err_Init:
        ' Handles the error code checked here by reporting the database file path and stopping the
        ' whole program.
        If Err.Number = -2147467259 Then  'database engine error
            MsgBox("Unable to access the file" & vbCrLf & [GLOBAL].gPath & "\db\" & [GLOBAL].gDBName & vbCrLf & "Try to uninstall then reinstall the program.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, " Error")
            'Cannot continue frontend, database is missing. Sorry
            End
        Else
            MsgBox(Err.Description & vbCrLf & "The program will try to resume execution." & vbCrLf & "If the error persists, try to uninstall then reinstall the program.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, " Error")
            ' Continues with the statement after the failing one, so Load can carry on with partly
            ' set state.
            Resume Next
        End If
    End Sub

    Private Sub frmDBBrowser_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' Every size is scaled from the 1280 by 1024 design. For example, a height of 768 gives an
        ' answer top of 408, and a panel height of 262.5, which CShort rounds to 262.
        mAnswerPosA = CShort(544 * Me.Height / 1024)
        mAnswerPanelHeight = CShort(350 * Me.Height / 1024)
        mAnswerPanelWidth = CShort(875 * Me.Width / 1280)
        mButtonSizeHeight = CShort(50 * Me.Height / 1024)
        mButtonSizeWidth = CShort(136 * Me.Width / 1280)

        panAnswerA.Size = New System.Drawing.Size(mAnswerPanelWidth, mAnswerPanelHeight)

        panAnswerA.Location = New Point(8, mAnswerPosA)

        txtReference.Size = New System.Drawing.Size(mAnswerPanelWidth, 24)

        ' The reference box sits 6 pixels below the answer panel, at the same width.
        txtReference.Location = New Point(8, mAnswerPosA + mAnswerPanelHeight + 6)


        mTitleBoxPos = CShort(72 * Me.Height / 1024)
        mTitleBoxWidth = CShort(470 * Me.Width / 1280)
        mTitleBoxHeight = CShort(60 * Me.Height / 1024)

        panTitleBox.Location = New Point(8, mTitleBoxPos)
        panTitleBox.Size = New System.Drawing.Size(mTitleBoxWidth, mTitleBoxHeight)

        panProgressBack.Top = CShort(145 * Me.Height / 1024)
        ' The progress bar runs from its top down to 20 scaled pixels above the answer panel.
        panProgressBack.Height = panAnswerA.Top - panProgressBack.Top - CInt(20 * Me.Height / 1024)

        mQuestionAreaTop = CShort(panProgressBack.Top)
        ' At a height of 1024 this gives 544 - 145 - 100 = 299 pixels for the question text.
        mQuestionAreaHeight = CShort(mAnswerPosA - mQuestionAreaTop - 100 * Me.Height / 1024)
        mQuestionAreaWidth = CShort(mTitleBoxWidth - 32)

        lblQuestion.Location = New Point(40, mQuestionAreaTop)
        lblQuestion.Size = New System.Drawing.Size(mQuestionAreaWidth, mQuestionAreaHeight)

        imgExit.Size = New System.Drawing.Size(mButtonSizeWidth, mButtonSizeHeight)
        imgNextQuestion.Size = New System.Drawing.Size(mButtonSizeWidth, mButtonSizeHeight)
        imgPreviousQuestion.Size = New System.Drawing.Size(mButtonSizeWidth, mButtonSizeHeight)
        imgReveal.Size = New System.Drawing.Size(mButtonSizeWidth, mButtonSizeHeight)
        imgRevealGrey.Size = New System.Drawing.Size(mButtonSizeWidth, mButtonSizeHeight)
        imgAlways.Size = New System.Drawing.Size(mButtonSizeWidth, mButtonSizeHeight)
        imgHide.Size = New System.Drawing.Size(mButtonSizeWidth, mButtonSizeHeight)
        ' The right-hand button column starts at 1104/1280 of the width. The Reveal column sits
        ' 1.2 button widths to its left.
        imgExit.Left = CInt(1104 * Me.Width / 1280)
        imgNextQuestion.Left = imgExit.Left
        imgPreviousQuestion.Left = imgExit.Left
        imgReveal.Left = CInt(imgNextQuestion.Left - imgReveal.Width * 1.2)
        imgRevealGrey.Left = imgReveal.Left
        imgAlways.Left = imgReveal.Left
        imgHide.Left = imgReveal.Left

        ' Buttons stack upward from the bottom of the answer panel. Exit sits at the bottom, Next
        ' 1.5 heights above it, and Previous 1.5 heights above Next. Reveal shares Next's row, and
        ' Always/Hide share Previous' row.
        imgExit.Top = panAnswerA.Top + panAnswerA.Height - imgExit.Height
        imgNextQuestion.Top = CInt(imgExit.Top - imgNextQuestion.Height * 1.5)
        imgPreviousQuestion.Top = CInt(imgNextQuestion.Top - imgPreviousQuestion.Height * 1.5)
        imgReveal.Top = imgNextQuestion.Top
        imgRevealGrey.Top = imgReveal.Top
        ' Always and Hide share one slot, as do Reveal and RevealGrey, and the click handlers show
        ' only one of each pair.
        imgAlways.Top = imgPreviousQuestion.Top
        imgHide.Top = imgAlways.Top

        mMaxPicLeft = CShort(panTitleBox.Left + panTitleBox.Width + 10)
        mMaxPicRight = CShort(Me.Width - 10)
        mMaxPicTop = CShort(72 * Me.Height / 1024)
        mMaxPicBottom = CShort(panAnswerA.Top - 10)

        ' Takes the box's current size. When the image was loaded, the box is AutoSize, so this is
        ' the image size.
        mPicHeight = picPicture.Height
        mPicWidth = picPicture.Width

        If Not m_objMainClass Is Nothing Then
            PositionPictureInFormOrShowOversize()
        End If

        ' Widths above 1050 get the larger fonts. Narrower windows use 14 and 12 point. The fonts
        ' they replace are released.
        Dim objOldQuestionFont As Font = lblQuestion.Font, objOldSectionFont As Font = lblSection.Font
        ' The form width picks the font size on every resize.
        Select Case Me.Width
            Case Is > 1050 'and up to 1280
                lblQuestion.Font = New Font("Times New Roman", 16, FontStyle.Regular)
                lblSection.Font = New Font("Arial", 14, FontStyle.Underline Or FontStyle.Bold)
            Case Else
                lblQuestion.Font = New Font("Times New Roman", 14, FontStyle.Regular)
                lblSection.Font = New Font("Arial", 12, FontStyle.Underline Or FontStyle.Bold)
        End Select
        objOldQuestionFont.Dispose()
        objOldSectionFont.Dispose()

        Me.Refresh()
    End Sub

    Private Sub frmDBBrowser_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Stretches the background image over the whole client area, so it scales with the window.
        e.Graphics.DrawImage(Me.picMainBackground.Image, Me.ClientRectangle)
    End Sub

    Private Sub frmDBBrowser_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        If Not m_objPicOversizeForm Is Nothing Then
            ' The oversize form is not closed by the platform along with this one, so it is closed
            ' here explicitly.
            m_objPicOversizeForm.Close()
            m_objPicOversizeForm = Nothing
        End If
        'end Oversized picture
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Saves the position for the next instance's first Activated event.
        [GLOBAL].gTop = Me.Top
        [GLOBAL].gLeft = Me.Left
    End Sub

    Private Sub imgExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgExit.Click
        ' Sets the shared close flag before closing. Closed then still runs and saves the
        ' position.
        [GLOBAL].gCloseMainForm = True
        Me.Close()
    End Sub

    Private Sub imgNextQuestion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgNextQuestion.Click
        GoToNextQuestion(True)
    End Sub

    Private Sub imgPreviousQuestion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgPreviousQuestion.Click
        GoToNextQuestion(False)
    End Sub

    ''' <summary>
    ''' Enter on the form or in the answer box always moves forward, even from the end screen. It is
    ''' marked handled so the answer box does not receive it.
    ''' </summary>
    Private Sub frmDBBrowser_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress, txtAnswer.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            GoToNextQuestion()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Moving over any area other than the answer box or Reveal restores the placeholder, unless
    ''' the answer is pinned.
    ''' </summary>
    Private Sub frmDBBrowser_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove, picPicture.MouseMove, lblQuestion.MouseMove, txtReference.MouseMove
        If m_boolPermanentDisplay = False Then
            txtAnswer.Text = vbCrLf & "   --- Answer ---"
        End If
    End Sub
    ''' <summary>
    ''' Hovering over the answer box shows the answer for as long as the pointer stays there.
    ''' </summary>
    Private Sub txtAnswer_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtAnswer.MouseMove
        If m_boolPermanentDisplay = False Then
            txtAnswer.Text = strAnswer
        End If
    End Sub


    Private Sub imgReveal_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgReveal.MouseMove
        If m_boolPermanentDisplay = False Then
            txtAnswer.Text = strAnswer
        End If
    End Sub

    Private Sub imgAlways_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgAlways.Click
        ' Pins the answer. RevealGrey replaces Reveal and Hide replaces Always until Hide is
        ' clicked.
        m_boolPermanentDisplay = True
        imgRevealGrey.Visible = True
        imgReveal.Visible = False
        imgAlways.Visible = False
        imgHide.Visible = True
        txtAnswer.Text = strAnswer
    End Sub

    Private Sub imgHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgHide.Click
        ' Unpins the answer and puts the placeholder back at once, rather than waiting for the
        ' next mouse move.
        m_boolPermanentDisplay = False
        imgRevealGrey.Visible = False
        imgReveal.Visible = True
        imgAlways.Visible = True
        imgHide.Visible = False
        txtAnswer.Text = vbCrLf & "   --- Answer ---"
    End Sub

    Private Sub panTitleBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panTitleBox.Paint
        ' Stretches the title background to the panel's current size, which Resize sets.
        e.Graphics.DrawImage(Me.picTitleBackground.Image, 0, 0, panTitleBox.Width, panTitleBox.Height)
    End Sub

    Private Sub frmDBBrowser_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        ' Next is hidden on the end screen, so double-clicking there does nothing.
        If imgNextQuestion.Visible = True Then
            GoToNextQuestion()
        End If
    End Sub

    Private Sub DisplayQuestion()
        ' Each field reads as an empty string when it holds DBNull, so later code never meets a
        ' null.
        If Not IsDBNull(m_dsDB.Tables("CurrentTable").Rows(mCurRec).Item("QuestPic1")) Then
            strPicName = CStr(m_dsDB.Tables("CurrentTable").Rows(mCurRec).Item("QuestPic1"))
        Else
            strPicName = ""
        End If

        If Not IsDBNull(m_dsDB.Tables("CurrentTable").Rows(mCurRec).Item("Question1")) Then
            strQuestion = CStr(m_dsDB.Tables("CurrentTable").Rows(mCurRec).Item("Question1"))
        Else
            strQuestion = ""
        End If

        If Not IsDBNull(m_dsDB.Tables("CurrentTable").Rows(mCurRec).Item("Answer1")) Then
            strAnswer = vbCrLf + CStr(m_dsDB.Tables("CurrentTable").Rows(mCurRec).Item("Answer1"))
        Else
            strAnswer = ""
        End If

        If Not IsDBNull(m_dsDB.Tables("CurrentTable").Rows(mCurRec).Item("Reference")) Then
            strReference = CStr(m_dsDB.Tables("CurrentTable").Rows(mCurRec).Item("Reference"))
        Else
            strReference = ""
        End If
        lblQuestion.Text = strQuestion
        ' Keeps the pinned state across questions: the new answer shows at once if pinned,
        ' otherwise the placeholder.
        txtAnswer.Text = CStr(IIf(m_boolPermanentDisplay = True, strAnswer, vbCrLf & "   --- Answer ---"))
        txtReference.Text = strReference
        ' The reference text is loaded, but this method leaves the box hidden.
        txtReference.Visible = False


        ' The file name goes through this label, and DisplayPicture reads it back from there.
        lblPicFile.Text = strPicName

        DisplayPicture()

    End Sub

    Private Sub DisplayPicture()

        Dim strPicFile As String
        On Error GoTo Err_DispPic
        ' Hides and clears the picture first, so a question without a picture never shows the
        ' previous one.
        picPicture.Visible = False
        picPicture.Image = Nothing

        strPicFile = Trim(lblPicFile.Text)
        If strPicFile <> "" Then
            ' Dir returns an empty string when the file is absent, so a missing picture just
            ' leaves the box hidden.
            If Dir(gPath & "\DBImg\" & strPicFile) <> "" Then
                picPicture.Image = System.Drawing.Image.FromFile(gPath & "/DBImg/" & strPicFile)
                ' The picture's own size: the hidden box is not sized to it yet under Mono.
                mPicHeight = picPicture.Image.Height
                mPicWidth = picPicture.Image.Width
                ' The picture becomes visible only through this call, either inside the form or in
                ' the oversize form.
                PositionPictureInFormOrShowOversize()
            End If
        End If

        Exit Sub
Err_DispPic:
        ' For the error number checked here, the path is reported and the picture stays hidden.
        ' Other errors resume at the next statement.
        If Err.Number = 53 Then
            MsgBox("Unable to access the file" & vbCrLf & [GLOBAL].gPath & "\DBImg\" & strPicFile & vbCrLf & "Try to uninstall then reinstall the program.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, " Error")
            picPicture.Visible = False
            Exit Sub
        Else
            MsgBox(Err.Description & vbCrLf & "The program will try to resume execution." & vbCrLf & "If the error persists, try to uninstall then reinstall the program.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, " Error")
            Resume Next
        End If
    End Sub

    Private Sub DisplaySection()
        ' The leading space separates the section name from the window's icon in the title.
        mTitleBar = " " & [GLOBAL].gCurSectionName
        lblSection.Text = [GLOBAL].gCurSectionName
    End Sub

    Private Sub GoToNextQuestion()
        ' Used by Enter and double-click, which always move forward.
        GoToNextQuestion(True)
    End Sub

    Private Sub GoToNextQuestion(ByVal IsNext As Boolean)
        If IsNext = True Then
            mPos = mPos + 1
        Else
            mPos = mPos - 1
        End If
        ' Any oversize picture belongs to the question being left, so it is closed before moving
        ' on.
        If Not m_objPicOversizeForm Is Nothing Then
            m_objPicOversizeForm.Close()
            m_objPicOversizeForm = Nothing
        End If

        ' Past the last question comes the end screen, which hides navigation and leaves only Exit.
        ' It keeps the last position, so the bar is full and a further Enter shows it again.
        If mPos > mTotRecNum - 1 Then
            ' The position is clamped to the last index, so the progress bar fills completely:
            ' (n-1+1)/n = 1.
            mPos = mTotRecNum - 1
            ResizePanProgress()

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.Text = mTitleBar & " - End"
            Me.lblQuestion.Text = vbCrLf & vbCrLf & "Section completed."
            Me.picPicture.Visible = False
            Me.panAnswerA.Visible = False
            Me.txtReference.Visible = False
            Me.imgNextQuestion.Visible = False
            Me.imgPreviousQuestion.Visible = False
            Exit Sub
        End If
        ' Moving back from 0 is clamped and ignored, leaving the display unchanged.
        If mPos < 0 Then
            mPos = 0
            Exit Sub
        End If
        If mPos = 0 Then
            Me.imgPreviousQuestion.Visible = False
        Else
            Me.imgPreviousQuestion.Visible = True
        End If
        ' Maps the position through the read order to the actual row.
        mCurRec = mReadOrder(mPos)

        Dim objDataRecord As DataRow = m_dsDB.Tables("CurrentTable").Rows(mCurRec)
        Dim intRecID As Integer = [GLOBAL].glob_GetDBInt(objDataRecord, "ID")

        Me.Text = mTitleBar & " > Q." & intRecID & " - GARLENIA Advanced Induction"

        DisplayQuestion()
        ResizePanProgress()
        ' Moves keyboard focus onto the progress panel after each step.
        panProgressBack.Select()

    End Sub
    Private Sub PositionPictureInFormOrShowOversize()
        'Moves and/or resizes the picture

        If picPicture.Image Is Nothing Then Exit Sub
        ' AutoSize makes the box match the image before the fit test and centring use its size.
        picPicture.SizeMode = PictureBoxSizeMode.AutoSize

        ' The picture fits when both dimensions are within the free area. In that case it is
        ' centred there, and any open oversize form is closed.
        If mPicWidth <= mMaxPicRight - mMaxPicLeft And mPicHeight <= mMaxPicBottom - mMaxPicTop Then
            If Not m_objPicOversizeForm Is Nothing Then
                m_objPicOversizeForm.Close()
                m_objPicOversizeForm = Nothing
            End If
            ' Centres in the free area. With a top of 72, a bottom of 398 and a 200-pixel picture,
            ' this gives (326 - 200) / 2 + 72 = 135.
            picPicture.Top = (mMaxPicBottom - mMaxPicTop - picPicture.Height) / 2 + mMaxPicTop
            picPicture.Left = (mMaxPicRight - mMaxPicLeft - picPicture.Width) / 2 + mMaxPicLeft
            picPicture.Visible = True
            Exit Sub
        End If
        'end Picture fits in screen

        If mPos = 0 And mFirstDisplay = True Then
            mFirstDisplay = False
            picPicture.SizeMode = PictureBoxSizeMode.StretchImage
            picPicture.Height = 300
            picPicture.Width = 500
            picPicture.Top = (mMaxPicBottom - mMaxPicTop - picPicture.Height) / 2 + mMaxPicTop
            picPicture.Left = (mMaxPicRight - mMaxPicLeft - picPicture.Width) / 2 + mMaxPicLeft
            picPicture.Visible = True
            Exit Sub
        End If
        'end First picture must fit in screen

        'Picture does not fit in screen: show it in the oversize form

        [GLOBAL].gHeight = mPicHeight
        ' The picture's full size is passed to the oversize form through shared values, and the
        ' opened flag is cleared before it is shown.
        [GLOBAL].gWidth = mPicWidth

        If m_objPicOversizeForm Is Nothing Then
            m_objPicOversizeForm = New frmPicOverSize
        End If

        picPicture.Visible = False
        [GLOBAL].gAlreadyOpened = False
        ' The same Image object is shared with the oversize form. The box here is hidden rather
        ' than cleared.
        m_objPicOversizeForm.imgOverSizePic.Image = picPicture.Image
        m_objPicOversizeForm.Show()
    End Sub

    Private Sub ResizePanProgress()
        'If the fore panel is invisible it will not show up
        Dim intPanProgressForeHeight As Integer
        ' The bar's height is the share of questions reached. For example, mPos 2 of 10 with a
        ' back panel 300 pixels high gives 3/10 × 300 = 90 pixels.
        intPanProgressForeHeight = CInt(((mPos + 1) / mTotRecNum) * panProgressBack.Height)
        panProgressFore.Size = New System.Drawing.Size(panProgressBack.Width, intPanProgressForeHeight)
        ' The tooltip counts from 1, so the first question reads "1 of n".
        Me.ToolTip1.SetToolTip(panProgressBack, CStr(mPos + 1) & " of " & CStr(mTotRecNum))
        Me.ToolTip1.SetToolTip(panProgressFore, CStr(mPos + 1) & " of " & CStr(mTotRecNum))


    End Sub
End Class
