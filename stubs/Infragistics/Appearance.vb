' Stand-in: replaces the commercial tree control used by frmMain (its appearance types).

Public Enum ImageBackgroundStyle
    Stretched
End Enum

Public Enum DefaultableBoolean
    [Default]
    [True]
    [False]
End Enum

' Background image (drawn stretched over the tree) and node font settings.
Public Class Appearance
    Public Property ImageBackground As Image
    Public Property ImageBackgroundStyle As ImageBackgroundStyle
    Public ReadOnly Property FontData As New FontData
End Class

Public Class FontData
    Public Property Bold As DefaultableBoolean
End Class
