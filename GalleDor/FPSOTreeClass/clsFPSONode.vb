''' <summary>
''' One node of the module tree. A top-level node has ParentNodeKey "". A leaf is a module that
''' LeafAction launches with LeafParameter; the Is flags come from the trainee's session.
''' </summary>
<Serializable()> _
Public Class clsFPSONode

    Public Property NodeKey As String = ""
    Public Property NodeText As String = ""
    Public Property ParentNodeKey As String = ""
    Public Property ChildIndex As Integer
    Public Property NumChildren As Integer
    Public Property SectionNumber As Integer
    Public Property LeafAction As String = ""
    Public Property LeafParameter As String = ""
    Public Property LeafDescription As String = ""
    Public Property PreviewImage As String = ""
    Public Property RightIcon As String = ""
    Public Property IsRelevant As Boolean
    Public Property IsMandatory As Boolean
    Public Property IsDone As Boolean

End Class
