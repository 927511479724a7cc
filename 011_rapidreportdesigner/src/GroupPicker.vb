Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

''' <summary>
''' Finds a group again after the design has been rebuilt: Indexes is the path of content indexes
''' from the report's group down to the content that holds the group (empty for the report's own
''' group). A negative entry -(n + 1) is sub-content n of the content before it.
''' </summary>
Public Class GroupPicker

    Public Indexes As ArrayList

    Private Sub New(ByVal indexes As ArrayList)
        Me.Indexes = indexes
    End Sub

    Public Sub New(ByVal groupDesign As GroupDesign)
        Me.Indexes = If(groupDesign.ParentContentDesign Is Nothing, New ArrayList, ContentPicker.PathOf(groupDesign.ParentContentDesign))
    End Sub

    Public Function [Get](ByVal reportDesign As ReportDesign) As GroupDesign
        If Indexes.Count = 0 Then
            Return reportDesign.GroupDesign
        End If
        Return ContentPicker.FromDesc(Indexes).Get(reportDesign).GroupDesign
    End Function

    Public Function GetNode(ByVal tree As UComponentTree) As UGroupNode
        If Indexes.Count = 0 Then
            Return tree.GetReportNode().GetGroupNode()
        End If
        Return ContentPicker.FromDesc(Indexes).GetNode(tree).GetGroupNode()
    End Function

    Public Shared Function FromDesc(ByVal d As ArrayList) As GroupPicker
        Return New GroupPicker(New ArrayList(d))
    End Function

End Class
