' Stand-in: replaces the commercial command-bar library used by frmMain (toolbar and main menu).
' Items are made from the links when the control is created, after the designer has set them up.

Public Class C1ToolBar
    Inherits ToolStrip
    Public Property CommandHolder As C1CommandHolder
    Public ReadOnly Property CommandLinks As New List(Of C1CommandLink)
    ''' <summary>
    ''' Stored but never read here, so it does not change how buttons are laid out as it does in
    ''' C1ToolBar.
    ''' </summary>
    Public Property ButtonLayoutHorz As ButtonLayoutEnum
    Public Property MinButtonSize As Integer

    Public Sub New()
        MyBase.New()
        GripStyle = ToolStripGripStyle.Hidden
        RenderMode = ToolStripRenderMode.System
    End Sub

    Public Property Horizontal As Boolean
        Get
            Return LayoutStyle <> ToolStripLayoutStyle.VerticalStackWithOverflow
        End Get
        Set(value As Boolean)
            LayoutStyle = If(value, ToolStripLayoutStyle.HorizontalStackWithOverflow, ToolStripLayoutStyle.VerticalStackWithOverflow)
        End Set
    End Property

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        If Items.Count > 0 OrElse CommandHolder Is Nothing Then Return
        For Each l In CommandLinks
            If l.Delimiter Then Items.Add(New ToolStripSeparator)
            Dim item = CommandHolder.MakeItem(l, False)
            ' StretchBorderButtonToFit: each button spans the bar's width.
            item.AutoSize = False
            Dim s = item.GetPreferredSize(Size.Empty)
            If Horizontal Then
                item.Size = New Size(Math.Max(s.Width, MinButtonSize), Math.Max(s.Height, Height - Padding.Vertical - 2))
            Else
                item.Size = New Size(Math.Max(s.Width, Width - Padding.Horizontal - 2), Math.Max(s.Height, MinButtonSize))
            End If
            Items.Add(item)
        Next
    End Sub
End Class

Public Class C1MainMenu
    Inherits MenuStrip
    Public Property CommandHolder As C1CommandHolder
    Public ReadOnly Property CommandLinks As New List(Of C1CommandLink)
    ''' <summary>
    ''' Stored but never read, so no background image is drawn in the image bar as C1MainMenu does.
    ''' </summary>
    Public Property BackImageInImageBar As Boolean

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        If Items.Count > 0 OrElse CommandHolder Is Nothing Then Return
        For Each l In CommandLinks
            Items.Add(CommandHolder.MakeItem(l, True))
        Next
    End Sub
End Class
