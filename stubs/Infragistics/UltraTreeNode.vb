' Stand-in: replaces the commercial tree control used by frmMain (its nodes and collections).

Namespace UltraWinTree

    Public Class UltraTreeNode
        Private m_Text As String = ""
        Private m_Expanded As Boolean
        Friend Owner As TreeNodesCollection

        Public Property Key As String = ""
        Public Property Tag As Object
        Public ReadOnly Property Nodes As TreeNodesCollection
        ' Images before the text, and indexes into the tree's ImageList drawn after it.
        Public ReadOnly Property LeftImages As New NodeImages(Me)
        Public ReadOnly Property RightImages As New NodeImages(Me)
        Public ReadOnly Property Override As New Override

        Public Sub New()
            Nodes = New TreeNodesCollection(Nothing, Me)
        End Sub

        Public Property Text As String
            Get
                Return m_Text
            End Get
            Set(value As String)
                m_Text = value
                Changed()
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return m_Expanded
            End Get
            Set(value As Boolean)
                m_Expanded = value
                Changed()
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return Tree IsNot Nothing AndAlso Tree.SelectedNode Is Me
            End Get
            Set(value As Boolean)
                If value Then
                    Tree?.SelectNode(Me)
                ElseIf Selected Then
                    Tree.SelectNode(Nothing)
                End If
            End Set
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return If(Owner Is Nothing, -1, Owner.List.IndexOf(Me))
            End Get
        End Property

        Friend ReadOnly Property Parent As UltraTreeNode
            Get
                Return Owner?.ParentNode
            End Get
        End Property

        Friend ReadOnly Property Tree As UltraTree
            Get
                Return Owner?.Tree
            End Get
        End Property

        ' Expands the ancestors and scrolls the tree to this node.
        Public Sub BringIntoView()
            Dim p = Parent
            While p IsNot Nothing
                p.Expanded = True
                p = p.Parent
            End While
            Tree?.ScrollTo(Me)
        End Sub

        Friend Sub Changed()
            Tree?.Changed()
        End Sub
    End Class

    Public Class Override
        ''' <summary>
        ''' Of this appearance the stub tree reads only FontData.Bold, through NodeFont. An
        ''' ImageBackground set on a node's appearance is never drawn, unlike the library, where
        ''' node appearances change how the node is painted.
        ''' </summary>
        Public ReadOnly Property NodeAppearance As New Appearance
    End Class

    ' Left images hold Image objects, right images hold ImageList indexes; a change repaints the tree.
    Public Class NodeImages
        Inherits System.Collections.ObjectModel.Collection(Of Object)
        Private ReadOnly m_Node As UltraTreeNode

        Friend Sub New(node As UltraTreeNode)
            m_Node = node
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Object)
            MyBase.InsertItem(index, item)
            m_Node.Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            m_Node.Changed()
        End Sub
    End Class

    Public Class TreeNodesCollection
        Friend ReadOnly List As New List(Of UltraTreeNode)
        Private ReadOnly m_Tree As UltraTree
        Friend ReadOnly ParentNode As UltraTreeNode

        Friend Sub New(tree As UltraTree, parentNode As UltraTreeNode)
            m_Tree = tree
            Me.ParentNode = parentNode
        End Sub

        Friend ReadOnly Property Tree As UltraTree
            Get
                Return If(ParentNode Is Nothing, m_Tree, ParentNode.Tree)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As UltraTreeNode
            Get
                Return List(index)
            End Get
        End Property

        Public Function Add(key As String, text As String) As UltraTreeNode
            Return Insert(List.Count, key, text)
        End Function

        Public Function Insert(index As Integer, key As String, text As String) As UltraTreeNode
            Dim n As New UltraTreeNode With {.Key = key, .Text = text, .Owner = Me}
            List.Insert(index, n)
            n.Changed()
            Return n
        End Function

        Public Sub Clear()
            Dim t = Tree
            For Each n In List
                n.Owner = Nothing
            Next
            List.Clear()
            t?.Changed()
        End Sub

        Public Function GetEnumerator() As NodeEnumerator
            Return New NodeEnumerator(List)
        End Function

        ' Depth-first search for a key.
        Friend Function Find(key As String) As UltraTreeNode
            For Each n In List
                If n.Key = key Then Return n
                Dim f = n.Nodes.Find(key)
                If f IsNot Nothing Then Return f
            Next
            Return Nothing
        End Function
    End Class

    Public Class NodeEnumerator
        Private ReadOnly m_List As List(Of UltraTreeNode)
        Private m_Pos As Integer = -1

        Friend Sub New(list As List(Of UltraTreeNode))
            m_List = list
        End Sub

        Public Function MoveNext() As Boolean
            m_Pos += 1
            Return m_Pos < m_List.Count
        End Function

        Public ReadOnly Property Current As UltraTreeNode
            Get
                Return m_List(m_Pos)
            End Get
        End Property
    End Class

End Namespace
