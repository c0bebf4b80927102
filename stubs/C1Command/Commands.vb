' Stand-in: replaces the commercial command-bar library used by frmMain (commands, links, holder).

Public Enum LookAndFeelEnum
    Office2003
End Enum

<Flags>
Public Enum ButtonLookFlags
    Text = 1
    Image = 2
End Enum

Public Enum ButtonLayoutEnum
    StretchBorderButtonToFit
End Enum

Public Class C1Command
    Inherits Component
    Public Property Name As String = ""
    Public Property Text As String = ""
    Public Property ImageIndex As Integer = -1
    Public Property ToolTipText As String = ""
    Public Property Shortcut As Shortcut
    Public Property ShowShortcut As Boolean = True
End Class

Public Class C1CommandControl
    Inherits C1Command
End Class

' A command that opens a submenu of links.
Public Class C1CommandMenu
    Inherits C1Command
    Public ReadOnly Property CommandLinks As New List(Of C1CommandLink)
End Class

' One place of a command on a bar or menu; a non-empty Text overrides the command's text.
Public Class C1CommandLink
    Inherits Component
    Public Property Command As C1Command
    Public Property ButtonLook As ButtonLookFlags
    Public Property Text As String = ""
    Public Property Delimiter As Boolean
End Class

Public Class CommandClickEventArgs
    Inherits EventArgs
    Public ReadOnly Property Command As C1Command

    Friend Sub New(cmd As C1Command)
        Command = cmd
    End Sub
End Class

' Holds the form's commands and their images, and raises CommandClick for every bar and menu.
Public Class C1CommandHolder
    Inherits Component
    Implements ISupportInitialize

    Public Event CommandClick(sender As Object, e As CommandClickEventArgs)
    Public ReadOnly Property Commands As New List(Of C1Command)
    Public Property ImageList As ImageList
    Public Property ImageTransparentColor As Color
    ''' <summary>
    ''' LookAndFeel and SmoothImages are stored, but nothing in this stub reads them. Bars and menus
    ''' therefore keep the plain ToolStrip look, unlike the library, which draws them in the chosen
    ''' Office 2003 style.
    ''' </summary>
    Public Property LookAndFeel As LookAndFeelEnum
    Public Property Owner As Control
    Public Property SmoothImages As Boolean

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    ' Builds a menu or toolbar item for a link; a click raises CommandClick with the link's command.
    Friend Function MakeItem(link As C1CommandLink, menu As Boolean) As ToolStripItem
        Dim cmd = link.Command
        Dim item As ToolStripItem
        If menu Then item = New ToolStripMenuItem Else item = New ToolStripButton
        item.Text = If(link.Text <> "", link.Text, cmd.Text)
        If cmd.ToolTipText <> "" Then item.ToolTipText = cmd.ToolTipText
        item.ImageScaling = ToolStripItemImageScaling.None
        If ImageList IsNot Nothing AndAlso cmd.ImageIndex >= 0 AndAlso cmd.ImageIndex < ImageList.Images.Count AndAlso link.ButtonLook <> ButtonLookFlags.Text Then
            Dim bmp As New Bitmap(ImageList.Images(cmd.ImageIndex))
            If Not ImageTransparentColor.IsEmpty Then bmp.MakeTransparent(ImageTransparentColor)
            item.Image = bmp
            If link.ButtonLook = ButtonLookFlags.Image Then item.DisplayStyle = ToolStripItemDisplayStyle.Image
        End If
        Dim sub_ = TryCast(cmd, C1CommandMenu)
        If sub_ IsNot Nothing Then
            For Each l In sub_.CommandLinks
                If l.Delimiter Then DirectCast(item, ToolStripMenuItem).DropDownItems.Add(New ToolStripSeparator)
                DirectCast(item, ToolStripMenuItem).DropDownItems.Add(MakeItem(l, True))
            Next
        Else
            If menu AndAlso cmd.Shortcut <> Shortcut.None Then
                DirectCast(item, ToolStripMenuItem).ShortcutKeys = CType(cmd.Shortcut, Keys)
                DirectCast(item, ToolStripMenuItem).ShowShortcutKeys = cmd.ShowShortcut
            End If
            AddHandler item.Click, Sub() RaiseEvent CommandClick(Me, New CommandClickEventArgs(cmd))
        End If
        Return item
    End Function
End Class
