' Walks the report layout at design time and records where each content ends up. BeforeContent
' gives every nested content a fresh child scanner that shares this scanner's ContentInstanceMap.
' AfterContent then folds the child's two lists into the parent, so after the scan the outermost
' scanner holds every visited content instance. It also holds one design instance for each
' distinct content design, taken from the first occurrence whose group state is not blank.
' ScanSubContent scans sub contents inside the parent's region, one background flag per call.
Imports System.Collections.Generic
Imports System.Drawing
Imports jp.co.systembase.report.component
Imports System.Drawing.Drawing2D
Imports jp.co.systembase.report.scanner

Public Class DesignScanner
    Inherits DefaultScanner

    ''' <summary>
    ''' Gets one entry for each content visited by this scanner or its descendants, including
    ''' contents with a blank group state and repeats of the same design.
    ''' </summary>
    Public ContentInstances As New System.Collections.Generic.List(Of ContentInstance)
    ''' <summary>
    ''' Gets one entry per content design, in the order designs are first registered: a parent's own
    ''' entry comes before those merged from its children.
    ''' </summary>
    Public ContentDesignInstances As New System.Collections.Generic.List(Of DesignScanResult.ContentDesignInstance)
    ''' <summary>
    ''' Keyed by the design object. The key is what keeps the design-instance list free of
    ''' duplicates across the whole tree, because child scanners reuse this same dictionary.
    ''' </summary>
    Public ContentInstanceMap As New System.Collections.Generic.Dictionary(Of ContentDesign, DesignScanResult.ContentDesignInstance)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies only the map reference; the two lists start empty and are merged back in
    ''' AfterContent.
    ''' </summary>
    Public Sub New(ByVal designScanner As DesignScanner)
        Me.ContentInstanceMap = designScanner.ContentInstanceMap
    End Sub

    Public Overrides Function BeforeContent( _
                                ByVal content As jp.co.systembase.report.component.Content, _
                                ByVal groupRange As GroupRange, _
                                parentRegion As jp.co.systembase.report.component.Region, _
                                ByVal contentState As ContentState _
                                ) As jp.co.systembase.report.scanner.IScanner
        ' Nested contents report into a child that shares the map, so a design already registered
        ' at any depth is not registered again.
        Return New DesignScanner(Me)
    End Function

    Public Overrides Sub AfterContent( _
                                ByVal content As jp.co.systembase.report.component.Content, _
                                ByVal groupRange As GroupRange, _
                                parentRegion As jp.co.systembase.report.component.Region, _
                                ByVal contentState As ContentState, _
                                ByVal region As jp.co.systembase.report.component.Region, _
                                ByVal scanner As jp.co.systembase.report.scanner.IScanner _
                                )
        ' Both conditions are evaluated because And does not short-circuit. A blank group state
        ' does not register its design, so a later non-blank occurrence of the same design can
        ' still become its instance.
        If Not Me.ContentInstanceMap.ContainsKey(content.Design) And Not contentState.GroupState.Blank Then
            Dim contentDesignInstance As New DesignScanResult.ContentDesignInstance( _
                                              content _
                                            , groupRange _
                                            , parentRegion _
                                            , region _
                                            , contentState _
                                            )

            Me.ContentInstanceMap.Add(content.Design, contentDesignInstance)
            Me.ContentDesignInstances.Add(contentDesignInstance)
        End If

        ' Added whether or not the design was registered above.
        Me.ContentInstances.Add(New ContentInstance(content, region, contentState))
        ' Relies on the scanner being the one BeforeContent returned, which is a DesignScanner;
        ' any other IScanner would fail this implicit conversion.
        Dim childScanner As DesignScanner = scanner
        Me.ContentDesignInstances.AddRange(childScanner.ContentDesignInstances)
        Me.ContentInstances.AddRange(childScanner.ContentInstances)
        childScanner = Nothing
    End Sub

    ''' <summary>
    ''' Scans the sub contents of a content inside its own region. A null region (the content was
    ''' not placed) or no sub contents ends the call with nothing scanned.
    ''' </summary>
    Public Overrides Sub ScanSubContent( _
                                ByVal content As jp.co.systembase.report.component.Content, _
                                parentRegion As jp.co.systembase.report.component.Region, _
                                ByVal contentState As ContentState, _
                                ByVal region As jp.co.systembase.report.component.Region, _
                                ByVal paperRegion As jp.co.systembase.report.component.Region, _
                                ByVal background As Boolean _
                                )
        If region Is Nothing OrElse content.SubContents Is Nothing Then
            Return
        End If
        ' A copy whose growth limits are pinned to its current bottom and right, so sub contents
        ' are laid out within the parent's bounds.
        Dim subRegion As New jp.co.systembase.report.component.Region(region)
        subRegion.MaxBottom = subRegion.Bottom
        subRegion.MaxRight = subRegion.Right
        For Each c As Content In content.SubContents
            ' Only sub contents whose Background flag equals the requested one are scanned in this
            ' call.
            If c.Design.Background = background Then
                Dim e As Evaluator = New Evaluator(c, contentState)
                Dim subGroupRange As GroupRange = Nothing
                ' Sub contents without groups are scanned with a null group range.
                If c.Groups IsNot Nothing Then
                    subGroupRange = New GroupRange(c.Groups)
                End If
                ' Passes Me as the scanner, so sub contents' results go through this scanner's
                ' BeforeContent and AfterContent. Each sub content's region comes from its own
                ' layout applied to the clipped sub-region.
                c.Scan(Me, subGroupRange, paperRegion, parentRegion, c.Design.Layout.GetRegion(subRegion), contentState, e)
            End If
        Next
    End Sub

End Class
