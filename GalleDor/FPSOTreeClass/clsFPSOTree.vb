''' <summary>
''' The course module tree as the program stores it in SerializedGARLENIATree&lt;ext&gt;.bin:
''' every node by its key.
''' </summary>
<Serializable()> _
Public Class clsFPSOTree

    ''' <summary>NodeKey to clsFPSONode.</summary>
    Public Property NodeData As Hashtable = New Hashtable

End Class
