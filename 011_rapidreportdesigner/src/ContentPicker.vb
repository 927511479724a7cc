Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

''' <summary>
''' Finds a content again after the design has been rebuilt: Indexes is the path of content indexes
''' from the report's group, each entry the content's index in its group, whose group the next
''' entry continues in. A negative entry -(n + 1) is sub-content n of the content before it.
''' </summary>
Public Class ContentPicker

    Public Indexes As ArrayList

    Private Sub New(ByVal indexes As ArrayList)
        Me.Indexes = indexes
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign)
        Me.Indexes = PathOf(contentDesign)
    End Sub

    ''' <summary>
    ''' The content that holds the picked group.
    ''' </summary>
    Public Sub New(ByVal groupPicker As GroupPicker)
        Me.Indexes = New ArrayList(groupPicker.Indexes)
    End Sub

    Public Shared Function PathOf(ByVal contentDesign As ContentDesign) As ArrayList
        Dim path As New ArrayList
        Dim c As ContentDesign = contentDesign
        Do While c IsNot Nothing
            If c.BaseContentDesign IsNot Nothing Then
                path.Insert(0, -(c.GetSubIndex() + 1))
                c = c.BaseContentDesign
            Else
                path.Insert(0, c.GetIndex())
                c = c.ParentGroupDesign.ParentContentDesign
            End If
        Loop
        Return path
    End Function

    Public Function [Get](ByVal reportDesign As ReportDesign) As ContentDesign
        Dim g As GroupDesign = reportDesign.GroupDesign
        Dim c As ContentDesign = Nothing
        For Each o As Object In Indexes
            Dim i As Integer = CInt(o)
            If i < 0 Then
                c = c.SubContentDesigns(-i - 1)
            Else
                If c IsNot Nothing Then
                    g = c.GroupDesign
                End If
                c = g.ContentDesigns(i)
            End If
        Next
        Return c
    End Function

    Public Function GetNode(ByVal tree As UComponentTree) As UContentNode
        Dim g As UGroupNode = tree.GetReportNode().GetGroupNode()
        Dim c As UContentNode = Nothing
        For Each o As Object In Indexes
            Dim i As Integer = CInt(o)
            If i < 0 Then
                c = New ContentNodes(c).SubContentNodes(-i - 1)
            Else
                If c IsNot Nothing Then
                    g = c.GetGroupNode()
                End If
                c = g.GetContentNode(i)
            End If
        Next
        Return c
    End Function

    Public Shared Function FromDesc(ByVal d As ArrayList) As ContentPicker
        Return New ContentPicker(New ArrayList(d))
    End Function

End Class
