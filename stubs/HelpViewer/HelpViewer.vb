' Stand-in for the HTML Help (.chm) viewer, which this machine lacks. Mono's Help.ShowHelp starts the program
' named in MONO_HELP_VIEWER (the script HelpViewer beside this window, which runs it) with one argument,
' "file" or "file::/page"; this window says which file and page were asked for and whether the file is there.
Module HelpViewer
    Sub Main(ByVal args As String())
        Dim sFile As String = IIf(args.Length > 0, String.Join(" ", args), "")
        Dim sPage As String = "(start page)"
        Dim iPos As Integer = sFile.IndexOf("::")
        If iPos >= 0 Then sPage = sFile.Substring(iPos + 2).TrimStart("/"c) : sFile = sFile.Substring(0, iPos)
        Dim frm As New Form()
        Dim lbl As New Label()
        frm.Text = "Help"
        frm.Size = New Drawing.Size(600, 200)
        lbl.Dock = DockStyle.Fill
        lbl.Text = "Help file: " & sFile & vbCrLf & vbCrLf & "Page: " & sPage & vbCrLf & vbCrLf & _
            IIf(IO.File.Exists(sFile), "The file is there, but this machine has no viewer for it.", "The file is missing.")
        frm.Controls.Add(lbl)
        Application.Run(frm)
    End Sub
End Module
