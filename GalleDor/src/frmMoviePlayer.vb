Public Class frmMoviePlayer
    Private mMovieLibrary As New csMovieLibraryPro.csMovieLibrary 'Class that plays the movie
    ''' <summary>
    ''' boolInLoop is True only while the position bar is being dragged.
    ''' </summary>
    Private lngMousePos As Long, boolInLoop As Boolean  'To find mouse pointer location
    Private intDurationInMS As Integer, intDurationInSec As Integer  'Duration of movie
    Private strTimeDuration As String
    Private intRestoreVolume As Integer '*** To hold the volumelevel before mute button is pressed

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The movie file must exist. If it does not, a message is shown and nothing is loaded.
    ''' </summary>
    Friend Sub InitialiseMovie(ByVal strMovieName As String)
        If Not System.IO.File.Exists(strMovieName) Then
            MsgBox("The movie file " & strMovieName & " doesn't exist.", MsgBoxStyle.Exclamation, "Error - file missing") : Exit Sub
        End If
        mMovieLibrary.filename = strMovieName
        ' The movie is rendered into panMovieWindow through the panel's window handle.
        mMovieLibrary.openMovieInWindow(panMovieWindow.Handle.ToInt32)
        mMovieLibrary.sizeLocateMovie(0, 0, panMovieWindow.Width, panMovieWindow.Height)

        intDurationInMS = mMovieLibrary.durationInMS
        intDurationInSec = mMovieLibrary.durationInSec
        Dim intMin As Integer, intSec As Integer
        ' For example, 125 s gives "02:05". Lengths of 100 minutes or more show three minute
        ' digits.
        intMin = intDurationInSec \ 60
        intSec = intDurationInSec Mod 60
        strTimeDuration = Format(intMin, "00") & ":" & Format(intSec, "00")
        lblTimeDuration.Text = strTimeDuration

        intRestoreVolume = 500
        cmdPause.Image = cmdPause.BackgroundImage
        ' A starting level of 0 shows the muted state at once.
        If mMovieLibrary.volumeLevel = 0 Then
            cmdVolDown.Image = cmdVolDown.BackgroundImage
            tmrMute.Enabled = True
        ElseIf mMovieLibrary.volumeLevel >= 1000 Then
            cmdVolUp.Image = cmdVolUp.BackgroundImage
        End If
    End Sub

    Private Sub cmdPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPlay.Click
        ' Leaving pause stops the blinking and restores the normal pause image.
        If mMovieLibrary.isMoviePaused Then
            tmrPause.Enabled = False
            cmdPause.Image = picPause.Image
        End If
        mMovieLibrary.playMovie()
        cmdPlay.Image = picPlay.BackgroundImage
        tmrMovie.Enabled = True
    End Sub

    Private Sub cmdStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        ' The position is reset before stopping, so the next Play starts from the beginning.
        If mMovieLibrary.isMoviePaused Then tmrPause.Enabled = False : cmdPause.Image = picPause.Image
        mMovieLibrary.positionInMS = 0  'Position at beginning of movie
        mMovieLibrary.stopMovie()
        cmdPlay.Image = picPlay.Image
        picPosBar.Left = picPosition.Left
        lblTimePosition.Text = "00:00"
        tmrMovie.Enabled = False
    End Sub

    Private Sub cmdPause_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPause.Click
        ' With nothing playing or paused there is nothing to pause or resume.
        If Not mMovieLibrary.isMoviePaused And Not mMovieLibrary.isMoviePlaying Then Exit Sub  'No button to press
        If Not mMovieLibrary.isMoviePaused Then
            tmrMovie.Enabled = False
            mMovieLibrary.pauseMovie()
            tmrPause.Enabled = True
            cmdPlay.Image = picPlay.Image
        Else
            tmrPause.Enabled = False
            mMovieLibrary.resumeMovie()
            cmdPause.Image = picPause.Image
            tmrMovie.Enabled = True
            cmdPlay.Image = picPlay.BackgroundImage
        End If
    End Sub
    Private Sub tmrMovie_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrMovie.Tick
        Dim intPositionMS As Integer, intMin As Integer, intSec As Integer
        Dim strTimePosition As String
        intPositionMS = mMovieLibrary.positionInMS
        intMin = mMovieLibrary.positionInSec \ 60
        intSec = mMovieLibrary.positionInSec Mod 60
        strTimePosition = Format(intMin, "00") & ":" & Format(intSec, "00")
        lblTimePosition.Text = strTimePosition
        ' A zero or negative duration would divide by zero, so the bar is parked at the start
        ' instead.
        If intDurationInMS <= 0 Then
            picPosBar.Left = picPosition.Left
        Else
            ' The 30 here stands for the bar width used in the drag and click maths. If the bar
            ' image changes size, the timer and the seek code will place the bar differently. For
            ' example, 30000 of 120000 ms gives Int(0.25 * 170) = 42 px.
            picPosBar.Left = picPosition.Left + Int(intPositionMS / intDurationInMS * (picPosition.Width - 30))
        End If
    End Sub
    Private Sub picPosBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPosBar.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            boolInLoop = True
            ' This loop runs until MouseUp clears boolInLoop. MouseMove also does this when it
            ' calls MouseUp at either end. DoEvents is what lets those events arrive; without it
            ' the loop never ends.
            Do  'Button can move along a line
                Me.Cursor = Cursors.Hand
                lngMousePos = Cursor.Position.X
                ' Cursor.Position is in screen coordinates. The form's Left, a 4 px offset and the
                ' grab point e.X are subtracted to keep the bar under the pointer.
                picPosBar.Left = lngMousePos - Me.Left - 4 - e.X
                System.Windows.Forms.Application.DoEvents()
            Loop While boolInLoop
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub picPosBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPosBar.MouseMove
        ' Reaching either end of the track pins the bar there and ends the drag at once.
        If picPosBar.Left <= picPosition.Left Then
            picPosBar.Left = picPosition.Left
            picPosBar_MouseUp(sender, e)
        ElseIf picPosBar.Left >= picPosition.Left + picPosition.Width - picPosBar.Width Then
            picPosBar.Left = picPosition.Left + picPosition.Width - picPosBar.Width
            picPosBar_MouseUp(sender, e)
        End If
    End Sub
    Private Sub picPosBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPosBar.MouseUp
        Dim boolPlaying As Boolean
        Dim intPositionMS As Integer
        ' Only a drag that is in progress may seek. This also stops a second call from MouseMove
        ' at the track ends from seeking twice.
        If Not boolInLoop Then Exit Sub
        ' Record whether the movie was playing before seeking, because setting positionInMS starts
        ' playback.
        boolPlaying = mMovieLibrary.isMoviePlaying
        If picPosBar.Left <= picPosition.Left Then
            picPosBar.Left = picPosition.Left
        End If
        If picPosBar.Left >= picPosition.Left + picPosition.Width - picPosBar.Width Then
            picPosBar.Left = picPosition.Left + picPosition.Width - picPosBar.Width
        End If
        ' Map the bar offset to a time over the track's travel. With a 200 px track and a 30 px
        ' bar the travel is 170 px, so an offset of 85 on a 120000 ms movie seeks to 60000 ms.
        intPositionMS = (picPosBar.Left - picPosition.Left) / (picPosition.Width - picPosBar.Width) * intDurationInMS
        '*** NOTE: A notable difference in movie operation in this module compared to the MP3 player is the behaviour of the pause feature.
        'The MP3 pause is in fact a stop command, and so when it resumes, it starts playing from the beginning of the file.
        'The movie pause, however actually pauses the movie, and resumes from the paused position.
        'The differences in operation are obvious when the slider bar is used. When the movie is paused and the slider button moved to a new
        'position, it jumps straight to the new position, whereas for the MP3 player, it plays the movie at the new position.

        mMovieLibrary.positionInMS = intPositionMS
        '*** If the movie was paused then return it to the paused state as it sets itself to play when the 'positionInMS' function is used.
        If Not boolPlaying Then
            mMovieLibrary.pauseMovie()
        End If
        boolInLoop = False
    End Sub
    Private Sub picPosition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPosition.Click
        'When clicked on the picPosition control, jump to that location
        Dim intPositionMS As Integer
        Dim boolPlaying As Boolean  'Records if pressed pause to pause movie at new location
        boolPlaying = mMovieLibrary.isMoviePlaying
        lngMousePos = Cursor.Position.X
        ' Screen X less the form's Left and a fixed 40 px offset gives the bar's new left edge.
        ' The result is clamped to the track below.
        picPosBar.Left = lngMousePos - Me.Left - 40
        'Check if outside bounds
        If picPosBar.Left <= picPosition.Left Then
            picPosBar.Left = picPosition.Left
        End If
        If picPosBar.Left >= picPosition.Left + picPosition.Width - picPosBar.Width Then
            picPosBar.Left = picPosition.Left + picPosition.Width - picPosBar.Width
        End If
        intPositionMS = (picPosBar.Left - picPosition.Left) / (picPosition.Width - picPosBar.Width) * intDurationInMS
        mMovieLibrary.positionInMS = intPositionMS
        'Re-pause the movie if had been pressed
        If Not boolPlaying Then
            mMovieLibrary.pauseMovie()
        End If
    End Sub
    Private Sub cmdMute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMute.Click
        'Mute button is pressed
        If mMovieLibrary.volumeLevel > 0 Then
            ' Keep the level so that unmuting can return to it.
            intRestoreVolume = mMovieLibrary.volumeLevel
            mMovieLibrary.muteSoundOutput = True
            tmrMute.Enabled = True
            cmdVolDown.Image = cmdVolDown.BackgroundImage
            cmdVolUp.Image = picVolUp.Image
        Else  'Unmuting
            ' If the level was 0 when the movie opened, this restores the default of 500 set in
            ' InitialiseMovie.
            mMovieLibrary.volumeLevel = intRestoreVolume
            mMovieLibrary.muteSoundOutput = False
            tmrMute.Enabled = False
            cmdVolDown.Image = picVolDown.Image
            cmdMute.Image = picMute.Image
        End If
    End Sub
    Private Sub cmdVolDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVolDown.Click
        cmdVolUp.Image = picVolUp.Image
        ' Volume moves in steps of 100 within 0 to 1000. Anything up to 100 drops to 0, for
        ' example 50 becomes 0, and the mute button starts blinking.
        If mMovieLibrary.volumeLevel > 100 Then
            mMovieLibrary.volumeLevel = mMovieLibrary.volumeLevel - 100
        Else
            mMovieLibrary.volumeLevel = 0
            cmdVolDown.Image = cmdVolDown.BackgroundImage
            tmrMute.Enabled = True
        End If
    End Sub
    Private Sub cmdVolUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVolUp.Click
        ' Raising the volume always clears mute and stops the blinking.
        If tmrMute.Enabled Then
            tmrMute.Enabled = False
            cmdVolDown.Image = picVolDown.Image
            cmdMute.Image = picMute.Image
        End If
        mMovieLibrary.muteSoundOutput = False
        ' Levels above 900 are capped at 1000, for example 950 becomes 1000.
        If mMovieLibrary.volumeLevel <= 900 Then
            mMovieLibrary.volumeLevel = mMovieLibrary.volumeLevel + 100
        Else
            mMovieLibrary.volumeLevel = 1000
            cmdVolUp.Image = cmdVolUp.BackgroundImage
        End If
    End Sub
    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    Private Sub tmrPause_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrPause.Tick
        ' Is compares image objects, so the button state is known by which image instance it
        ' holds. From the normal image it enters the blink cycle, which steps every 250 ms.
        If cmdPause.Image Is picPause.BackgroundImage Then
            cmdPause.Image = cmdPause.BackgroundImage
        ElseIf cmdPause.Image Is cmdPause.BackgroundImage Then
            cmdPause.Image = picPause.BackgroundImage
        Else  'cmdPause.Image Is picPause.Image 
            cmdPause.Image = picPause.BackgroundImage
        End If
    End Sub
    Private Sub tmrMute_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrMute.Tick
        ' This uses the same reference-based three-state cycle as the pause button.
        If cmdMute.Image Is picMute.BackgroundImage Then
            cmdMute.Image = cmdMute.BackgroundImage
        ElseIf cmdMute.Image Is cmdMute.BackgroundImage Then
            cmdMute.Image = picMute.BackgroundImage
        Else  'cmdMute.Image Is picMute.Image
            cmdMute.Image = picMute.BackgroundImage
        End If
    End Sub
    Private Sub cmdPlay_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPlay.MouseEnter
        cmdPlay.Image = picPlay.BackgroundImage
    End Sub
    Private Sub cmdPlay_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPlay.MouseLeave
        ' The Play highlight stays on while the movie is playing.
        If Not mMovieLibrary.isMoviePlaying Then
            cmdPlay.Image = picPlay.Image
        End If
    End Sub
    Private Sub cmdPause_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPause.MouseEnter
        If Not mMovieLibrary.isMoviePaused And Not mMovieLibrary.isMoviePlaying Then '*** ADDED 1.3, checked if the movie is playing
            cmdPause.Image = cmdPause.BackgroundImage
        Else
            cmdPause.Image = picPause.BackgroundImage
        End If
    End Sub
    Private Sub cmdPause_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPause.MouseLeave
        If Not mMovieLibrary.isMoviePaused And Not mMovieLibrary.isMoviePlaying Then 'ADDED 1.3, to show it properly
            cmdPause.Image = cmdPause.BackgroundImage
        ElseIf Not mMovieLibrary.isMoviePaused Then
            cmdPause.Image = picPause.Image
        End If
    End Sub
    Private Sub cmdStop_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStop.MouseEnter
        cmdStop.Image = picStop.BackgroundImage
    End Sub
    Private Sub cmdStop_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStop.MouseLeave
        cmdStop.Image = picStop.Image
    End Sub
    Private Sub cmdVolDown_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVolDown.MouseEnter
        If mMovieLibrary.volumeLevel > 0 Then
            cmdVolDown.Image = picVolDown.BackgroundImage
        Else
            cmdVolDown.Image = cmdVolDown.BackgroundImage
        End If
    End Sub
    Private Sub cmdVolDown_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVolDown.MouseLeave
        If mMovieLibrary.volumeLevel > 0 Then cmdVolDown.Image = picVolDown.Image Else cmdVolDown.Image = cmdVolDown.BackgroundImage
    End Sub
    Private Sub cmdVolUp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVolUp.MouseEnter
        If mMovieLibrary.volumeLevel < 1000 Then cmdVolUp.Image = picVolUp.BackgroundImage Else cmdVolUp.Image = cmdVolUp.BackgroundImage
    End Sub
    Private Sub cmdVolUp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVolUp.MouseLeave
        If mMovieLibrary.volumeLevel < 1000 Then cmdVolUp.Image = picVolUp.Image Else cmdVolUp.Image = cmdVolUp.BackgroundImage
    End Sub
    Private Sub cmdExit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.MouseEnter
        cmdExit.Image = picExit.BackgroundImage
    End Sub
    Private Sub cmdExit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.MouseLeave
        cmdExit.Image = picExit.Image
    End Sub
    Private Sub cmdMute_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMute.MouseEnter
        cmdMute.Image = picMute.BackgroundImage
    End Sub
    Private Sub cmdMute_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMute.MouseLeave
        If mMovieLibrary.volumeLevel > 0 Then cmdMute.Image = picMute.Image
    End Sub
    ''' <summary>
    ''' Activated fires every time the form regains focus. Only the first one starts the movie, so a
    ''' pause or stop stays when the user comes back to the window.
    ''' </summary>
    Private Sub frmMoviePlayer_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Static boolStarted As Boolean
        If boolStarted Then Exit Sub
        boolStarted = True
        cmdPlay_Click(sender, e)
    End Sub

End Class
