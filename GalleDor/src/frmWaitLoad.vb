''' <summary>
''' Plain please-wait window that frmMain_Load shows while the licence check runs.
''' </summary>
Public Class frmWaitLoad
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim lblWait As New Label
        lblWait.Text = "Loading, please wait..."
        lblWait.Dock = DockStyle.Fill
        lblWait.TextAlign = ContentAlignment.MiddleCenter
        Me.Controls.Add(lblWait)
        Me.ClientSize = New Size(300, 80)
        Me.ControlBox = False
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = " GARLENIA Advanced Induction"
    End Sub

End Class
