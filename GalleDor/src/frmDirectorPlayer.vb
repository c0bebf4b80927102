''' <summary>
''' Plays a Shockwave movie in this form and turns the messages the movie sends back into events and
''' actions. SelectMovie stores the movie path, and Load passes that path to the control, sizes the
''' form and centres it. Each ExternalEvent string is split into a command and arguments and raised
''' as MovieEvent. The handler then acts on some commands: several store a value in BL's
''' NextDirectorStart and close the form, and "OK?" sends CalcMass's result back to the movie. BL
''' must be set before the form loads, because Load and the handler both write to it.
''' </summary>
Public Class frmDirectorPlayer
    Inherits System.Windows.Forms.Form

    Private miHeight As Integer
    Private miWidth As Integer
    Private msMovieTitle As String
    Private msMoviePath As String
    Private mobjBL As clsFrontendLogic


    Public Event MovieEvent(ByVal sCommand As String, ByVal sArguments As String)
    Public WriteOnly Property BL() As clsFrontendLogic
        Set(ByVal Value As clsFrontendLogic)
            mobjBL = Value
        End Set
    End Property
    Public Property MovieTitle() As String
        Get
            Return msMovieTitle
        End Get
        Set(ByVal Value As String)
            msMovieTitle = Value
        End Set
    End Property
    Public Property MovieHeight() As Integer
        Get
            Return miHeight
        End Get
        Set(ByVal Value As Integer)
            miHeight = Value
        End Set
    End Property
    Public Property MovieWidth() As Integer
        Get
            Return miWidth
        End Get
        Set(ByVal Value As Integer)
            miWidth = Value
        End Set
    End Property
    Public Function SelectMovie(ByVal sMoviePath As String) As Boolean
        ' Dir returns an empty string when no file matches, so a missing movie is reported and
        ' msMoviePath stays unchanged; callers should check the False result before showing the
        ' form.
        If Dir(sMoviePath) = "" Then
            MsgBox("Sorry, the file " & sMoviePath & vbCrLf & "is missing.", MsgBoxStyle.Exclamation, " File missing")
            Return False
        End If
        msMoviePath = sMoviePath
        Return True
    End Function

    Private Function StopMovie() As Boolean
        AxShockwaveCtl1.Stop()
        Return True
    End Function
    Private Function SetVariable(ByVal sVarName As String, ByVal sVarValue As String) As Boolean
        ' A non-empty value is joined to the name with the same broken-bar separator that the
        ' ExternalEvent handler splits on; an empty value sends the name alone.
        If sVarValue <> "" Then
            sVarValue = "¦" & sVarValue
        End If
        AxShockwaveCtl1.EvalScript(sVarName & sVarValue)
        Return True
    End Function
    Private Sub AxShockwaveCtl1_ExternalEvent(ByVal sender As Object, ByVal e As AxDIRECTORSHOCKWAVELib._ShockwaveEvents_ExternalEventEvent) Handles AxShockwaveCtl1.ExternalEvent
        Dim sEvent As String
        Dim sCommand As String
        Dim sArguments As String
        Dim iPos As Integer

        sEvent = e.bstrEvent.ToString()
        ' InStr is 1-based, so for "load¦x" iPos is 5: Substring(0, 4) gives "load" and
        ' Substring(5) gives "x".
        iPos = InStr(sEvent, "¦")

        If iPos > 0 Then
            sCommand = sEvent.Substring(0, iPos - 1)
            sArguments = sEvent.Substring(iPos)
        Else
            ' With no separator, sArguments stays Nothing when the event is raised.
            sCommand = sEvent
        End If

        ' Subscribers see every command, including ones the Select Case ignores, before the form
        ' may close.
        RaiseEvent MovieEvent(sCommand, sArguments)

        Select Case sCommand

            Case "end movie"
                Me.Close()
            Case "inerting"
                mobjBL.NextDirectorStart = "K97708932"
                Me.Close()
            Case "gasup"
                mobjBL.NextDirectorStart = "K-565847197"
                Me.Close()
            Case "cooldown"
                mobjBL.NextDirectorStart = "K79694141"
                Me.Close()
            Case "load"
                mobjBL.NextDirectorStart = "K-527254746"
                Me.Close()
            Case "passage"
                mobjBL.NextDirectorStart = "K1442184181"
                Me.Close()
            Case "discharge"
                mobjBL.NextDirectorStart = "K2138794273"
                Me.Close()
            Case "warmup"
                mobjBL.NextDirectorStart = "K-784481428"
                Me.Close()
            Case "purgeig"
                mobjBL.NextDirectorStart = "K-1727633392"
                Me.Close()
            Case "gasfreeig"
                mobjBL.NextDirectorStart = "K1360566113"
                Me.Close()
            ' The form stays open here and replies to the movie by evaluating CalcMass's result as
            ' script.
            Case "OK?"
                AxShockwaveCtl1.EvalScript(mobjBL.CalcMass())
            Case Else
                Exit Sub
        End Select
    End Sub

    Private Sub frmDirectorPlayer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oRect As Rectangle
        Me.Visible = False
        AxShockwaveCtl1.SRC = msMoviePath
        ' A zero size means none was set, so the defaults apply; the extra 18 is added only to a
        ' height the caller set.
        Me.Height = IIf(miHeight = 0, 731, miHeight + 18)
        Me.Width = IIf(miWidth = 0, 1011, miWidth)
        Me.Text = " " & msMovieTitle
        oRect = Screen.GetWorkingArea(Me)
        'Set the desired location
        Me.Left = (oRect.Width - Me.Width) \ 2
        Me.Top = (oRect.Height - Me.Height) \ 2

        'Show the form
        Me.Visible = True
        ' This is cleared on every load, so a value is left only if a command arrives while this
        ' form is open.
        mobjBL.NextDirectorStart = ""
    End Sub
End Class
