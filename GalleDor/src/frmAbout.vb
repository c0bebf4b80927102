''' <summary>
''' Help &gt; About: the program's name and version.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim cmdOK As New Button
        Dim lblAbout As New Label
        ' The version shown is the one stamped on this assembly.
        lblAbout.Text = "GARLENIA Advanced Induction" & vbCrLf & "Version " & GetType(frmAbout).Assembly.GetName().Version.ToString()
        lblAbout.Dock = DockStyle.Fill
        lblAbout.TextAlign = ContentAlignment.MiddleCenter
        cmdOK.Text = "OK"
        cmdOK.Dock = DockStyle.Bottom
        ' When the form is shown with ShowDialog, this closes it and returns OK. AcceptButton
        ' below makes Enter press it.
        cmdOK.DialogResult = DialogResult.OK
        Me.Controls.Add(lblAbout)
        Me.Controls.Add(cmdOK)
        Me.AcceptButton = cmdOK
        Me.ClientSize = New Size(320, 140)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "About"
    End Sub

End Class
