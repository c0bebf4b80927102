''' <summary>
''' Shows a question picture too large for the browser's picture area. The browser sets gWidth,
''' gHeight and gAlreadyOpened = False before Show; the window is sized on that first activation.
''' </summary>
Public Class frmPicOverSize
    Inherits System.Windows.Forms.Form

    Friend WithEvents imgOverSizePic As New PictureBox

    Public Sub New()
        imgOverSizePic.Dock = DockStyle.Fill
        imgOverSizePic.SizeMode = PictureBoxSizeMode.Zoom
        Me.Controls.Add(imgOverSizePic)
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual
        Me.TopMost = True
        Me.Text = " Picture"
    End Sub

    Private Sub frmPicOverSize_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If [GLOBAL].gAlreadyOpened Then Exit Sub
        [GLOBAL].gAlreadyOpened = True
        Dim oArea As Rectangle = Screen.GetWorkingArea(Me)
        Me.ClientSize = New Size(Math.Min([GLOBAL].gWidth, oArea.Width - 20), Math.Min([GLOBAL].gHeight, oArea.Height - 40))
        Me.Left = oArea.Left + (oArea.Width - Me.Width) \ 2
        Me.Top = oArea.Top + (oArea.Height - Me.Height) \ 2
    End Sub

End Class
