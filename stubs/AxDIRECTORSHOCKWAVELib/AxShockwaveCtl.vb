' Stand-in for the Shockwave Director ActiveX control (AxDIRECTORSHOCKWAVELib.AxShockwaveCtl), which this
' machine lacks. No movie plays: it shows the movie path and the last script text, and the person at the
' screen types the event a movie would send; Send raises ExternalEvent with it.
Public Class _ShockwaveEvents_ExternalEventEvent
    Public bstrEvent As String

    Public Sub New(ByVal bstrEvent As String)
        Me.bstrEvent = bstrEvent
    End Sub
End Class

Public Class AxShockwaveCtl
    Inherits UserControl
    Implements ISupportInitialize

    Public Event ExternalEvent(ByVal sender As Object, ByVal e As _ShockwaveEvents_ExternalEventEvent)

    ''' <summary>
    ''' A plain field that nothing here reads. In AxHost, OcxState carries the persisted ActiveX
    ''' state that the designer's resources apply to the control.
    ''' </summary>
    Public OcxState As AxHost.State
    Private msSrc As String = ""
    Private msScript As String = ""
    Private mbStopped As Boolean
    Private lblInfo As New Label()
    Private txtEvent As New TextBox()
    Private WithEvents cmdSend As New Button()

    Public Sub New()
        Dim pan As New Panel()
        lblInfo.Dock = DockStyle.Fill
        pan.Dock = DockStyle.Bottom
        pan.Height = cmdSend.Height
        txtEvent.Dock = DockStyle.Fill
        cmdSend.Dock = DockStyle.Right
        cmdSend.Text = "Send"
        pan.Controls.Add(txtEvent)
        pan.Controls.Add(cmdSend)
        Controls.Add(lblInfo)
        Controls.Add(pan)
        ShowInfo()
    End Sub

    Public Property SRC() As String
        Get
            Return msSrc
        End Get
        Set(ByVal Value As String)
            msSrc = Value
            mbStopped = False
            ShowInfo()
        End Set
    End Property

    Public Sub [Stop]()
        mbStopped = True
        ShowInfo()
    End Sub

    Public Sub EvalScript(ByVal text As String)
        msScript = text
        ShowInfo()
    End Sub

    Private Sub ShowInfo()
        lblInfo.Text = "No Director player here. Movie: " & msSrc & IIf(mbStopped, " (stopped)", "") & vbCrLf & vbCrLf & _
            "Last script text: " & msScript & vbCrLf & vbCrLf & _
            "Type the event the movie sends (e.g. end movie, inerting, OK?, load¦x) below and press Send."
    End Sub

    Private Sub cmdSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSend.Click
        RaiseEvent ExternalEvent(Me, New _ShockwaveEvents_ExternalEventEvent(txtEvent.Text))
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class
