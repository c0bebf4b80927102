' Stand-in for WiseUpdt.exe, the Internet updater, which this machine lacks: it says in a window that no
' update server is reachable from here. Built as WiseUpdtWindow.exe; the program starts it through the
' script WiseUpdt.exe beside it.
Module WiseUpdt
    Sub Main()
        Dim frm As New Form()
        Dim lbl As New Label()
        frm.Text = "Internet Update"
        frm.Size = New Drawing.Size(400, 150)
        lbl.Dock = DockStyle.Fill
        lbl.Text = "No update server is reachable from this machine. Nothing was updated."
        frm.Controls.Add(lbl)
        Application.Run(frm)
    End Sub
End Module
