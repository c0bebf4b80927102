' Stand-in for csMovieLibraryPro.csMovieLibrary (an MCI movie player), which this machine lacks. Nothing
' is shown but a line of text; a clock runs while playing, holds while paused and stops at the end of the
' file, whose length is its size at the MPEG-1 Video CD rate of 176,400 bytes a second.
Public Class csMovieLibrary
    Public filename As String
    Private mClock As New Stopwatch()
    Private mStartMS As Long
    Private mDurationMS As Integer
    Private mPaused As Boolean
    Private mVolume As Integer = 1000
    Private mMute As Boolean
    Private lblMovie As Label

    Public Sub openMovieInWindow(ByVal hWnd As Integer)
        mDurationMS = CInt(New IO.FileInfo(filename).Length * 1000L \ 176400)
        mStartMS = 0 : mClock.Reset() : mPaused = False
        Dim ctl As Control = Control.FromHandle(New IntPtr(hWnd))
        If ctl Is Nothing Then Exit Sub
        If lblMovie Is Nothing Then lblMovie = New Label() : ctl.Controls.Add(lblMovie)
        lblMovie.Text = filename & " (no picture: no movie player here)"
    End Sub

    Public Sub sizeLocateMovie(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        If lblMovie IsNot Nothing Then lblMovie.SetBounds(x, y, w, h)
    End Sub

    Public ReadOnly Property durationInMS() As Integer
        Get
            Return mDurationMS
        End Get
    End Property

    Public ReadOnly Property durationInSec() As Integer
        Get
            Return mDurationMS \ 1000
        End Get
    End Property

    Public Property positionInMS() As Integer
        Get
            If mStartMS + mClock.ElapsedMilliseconds >= mDurationMS Then mClock.Reset() : mStartMS = mDurationMS
            Return CInt(mStartMS + mClock.ElapsedMilliseconds)
        End Get
        Set(ByVal Value As Integer)
            mStartMS = Math.Max(0, Math.Min(Value, mDurationMS))
            mPaused = False
            mClock.Restart()
        End Set
    End Property

    Public ReadOnly Property positionInSec() As Integer
        Get
            Return positionInMS \ 1000
        End Get
    End Property

    Public Sub playMovie()
        mPaused = False
        mClock.Start()
    End Sub

    Public Sub pauseMovie()
        mClock.Stop()
        mPaused = True
    End Sub

    Public Sub resumeMovie()
        playMovie()
    End Sub

    Public Sub stopMovie()
        mClock.Stop()
        mPaused = False
    End Sub

    Public ReadOnly Property isMoviePlaying() As Boolean
        Get
            Return positionInMS < mDurationMS AndAlso mClock.IsRunning
        End Get
    End Property

    Public ReadOnly Property isMoviePaused() As Boolean
        Get
            Return mPaused
        End Get
    End Property

    ' 0 to 1000; reads 0 while muted.
    Public Property volumeLevel() As Integer
        Get
            Return IIf(mMute, 0, mVolume)
        End Get
        Set(ByVal Value As Integer)
            mVolume = Math.Max(0, Math.Min(Value, 1000))
        End Set
    End Property

    Public Property muteSoundOutput() As Boolean
        Get
            Return mMute
        End Get
        Set(ByVal Value As Boolean)
            mMute = Value
        End Set
    End Property
End Class
