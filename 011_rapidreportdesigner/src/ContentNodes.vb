' Groups a content node in the component tree with the sibling nodes right after it that derive
' from the same content design. The whole set can then be loaded, removed, inserted or appended as
' one block. A set is built either from an existing tree position or from a ContentDesign.
' InsertTo and AddTo place the main node first and the sub nodes directly behind it, and InsertSub
' relies on that adjacency to compute tree positions.
Imports jp.co.systembase.report.component

Public Class ContentNodes

    Public ContentNode As UContentNode = Nothing
    Public SubContentNodes As List(Of UContentNode) = New List(Of UContentNode)

    Public Sub New(ByVal groupNode As UGroupNode, ByVal index As Integer)
        Me.New(groupNode.GetContentNode(index))
    End Sub

    Public Sub New(ByVal contentNode As UContentNode)
        Me.ContentNode = contentNode
        ' Scans the siblings after the main node and stops at the first one whose
        ' ContentDesign.BaseContentDesign is not this node's design. For example, a main node at
        ' position 2, derived nodes at 3 and 4 and an unrelated node at 5 give two sub nodes.
        For index As Integer = ContentNode.Index + 1 To ContentNode.Parent.Nodes.Count - 1
            Dim subContentNode As UContentNode = CType(ContentNode.Parent.Nodes(index), UContentNode)
            If subContentNode.ContentDesign.BaseContentDesign IsNot ContentNode.ContentDesign Then Exit For
            Me.SubContentNodes.Add(subContentNode)
        Next
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign)
        Me.ContentNode = New UContentNode(contentDesign)
        ' When there are no sub designs, the empty list from the field initializer is kept, so
        ' SubContentNodes is not Nothing after this constructor.
        If contentDesign.SubContentDesigns IsNot Nothing Then
            Me.SubContentNodes = New List(Of UContentNode)
            For Each subContentDesign As ContentDesign In contentDesign.SubContentDesigns
                Me.SubContentNodes.Add(New UContentNode(subContentDesign))
            Next
        End If
    End Sub

    Public Sub Load()
        Me.ContentNode.Load()
        If Me.SubContentNodes IsNot Nothing Then
            For Each subContentNode As UContentNode In Me.SubContentNodes
                subContentNode.Load()
            Next
        End If
    End Sub

    Public Sub Remove()
        Me.ContentNode.Remove()
        If Me.SubContentNodes IsNot Nothing Then
            For Each subContentNode As UContentNode In Me.SubContentNodes
                subContentNode.Remove()
            Next
        End If
    End Sub

    Public Sub InsertTo(ByVal groupNode As UGroupNode, ByVal index As Integer)
        ' The content index is first converted to a position in Nodes. If that position is 4, the
        ' main node goes to 4 and two sub nodes go to 5 and 6, so they stay contiguous.
        Dim addIndex As Integer = groupNode.GetContentNodeIndex(index)
        groupNode.Nodes.Insert(addIndex, Me.ContentNode)
        addIndex += 1
        If Me.SubContentNodes IsNot Nothing Then
            For Each subContentNode As UContentNode In Me.SubContentNodes
                groupNode.Nodes.Insert(addIndex, subContentNode)
                addIndex += 1
            Next
        End If
    End Sub

    Public Sub AddTo(ByVal groupNode As UGroupNode)
        groupNode.Nodes.Add(Me.ContentNode)
        If Me.SubContentNodes IsNot Nothing Then
            For Each subContentNode As UContentNode In Me.SubContentNodes
                groupNode.Nodes.Add(subContentNode)
            Next
        End If
    End Sub

    Public Sub InsertSub(ByVal index As Integer, ByVal contentNode As UContentNode)
        Me.SubContentNodes.Insert(index, contentNode)
        ' The tree position is the main node's position plus the sub index plus one, so index 0
        ' lands right after the main node. This assumes the sub nodes still sit contiguously
        ' behind it.
        Me.GetGroupNode.Nodes.Insert(Me.getSubNodeIndex(index), contentNode)
    End Sub

    Public Function RemoveSub(ByVal index As Integer) As UContentNode
        Dim contentNode As UContentNode = Me.SubContentNodes(index)
        Me.SubContentNodes(index).Remove()
        Me.SubContentNodes.RemoveAt(index)
        Return contentNode
    End Function

    Private Function getSubNodeIndex(ByVal index As Integer) As Integer
        Return Me.ContentNode.Index + index + 1
    End Function

    Public Function GetGroupNode() As UGroupNode
        Return CType(Me.ContentNode.Parent, UGroupNode)
    End Function

    Public Function CreateSubNode(ByVal index As Integer) As UContentNode
        Return New UContentNode(Me.ContentNode.ContentDesign.SubContentDesigns(index))
    End Function

End Class
