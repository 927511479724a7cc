Imports jp.co.systembase.report.component
Imports jp.co.systembase.report.scanner

''' <summary>
''' What a DesignScanner found: the first placed instance of each content design, in scan order,
''' and the same instances by design.
''' </summary>
Public Class DesignScanResult

    Public ContentDesignInstances As List(Of ContentDesignInstance)
    Public ContentRegionMap As Dictionary(Of ContentDesign, ContentDesignInstance)

    Public Sub New(ByVal scanner As DesignScanner)
        Me.ContentDesignInstances = scanner.ContentDesignInstances
        Me.ContentRegionMap = scanner.ContentInstanceMap
    End Sub

    Public Class ContentDesignInstance
        Public Content As Content
        Public GroupRange As GroupRange
        Public ParentRegion As Region
        Public Region As Region
        Public ContentState As ContentState
        Public Sub New(ByVal content As Content, ByVal groupRange As GroupRange, ByVal parentRegion As Region, ByVal region As Region, ByVal contentState As ContentState)
            Me.Content = content
            Me.GroupRange = groupRange
            Me.ParentRegion = parentRegion
            Me.Region = region
            Me.ContentState = contentState
        End Sub
    End Class

End Class
