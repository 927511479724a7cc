' Builds snapping targets for moving or resizing elements in the report designer. CollectX or
' CollectY walks every content design in the designer's scan result and records how far each
' element edge lies from the chosen edges of a reference region. Those offsets are kept as sorted
' lists without duplicates. AlignedDx and AlignedDy then snap a proposed offset to the nearest
' recorded value. Collect must run before the matching Aligned call, since the lists start as
' Nothing.
Imports jp.co.systembase.report.component
Public Class AlignCollector
    ''' <summary>
    ''' Only elements of this designer's own content design that are also in Elements count as self
    ''' elements during collection.
    ''' </summary>
    Public ContentDesigner As ContentDesigner
    Public Elements As System.Collections.Generic.List(Of Hashtable)
    Sub New(ByVal contentDesigner As ContentDesigner, ByVal element As Hashtable)
        Me.New(contentDesigner)
        Me.Elements.Add(element)
    End Sub
    Sub New(ByVal contentDesigner As ContentDesigner)
        Me.New(contentDesigner, New System.Collections.Generic.List(Of Hashtable))
    End Sub
    Sub New(ByVal contentDesigner As ContentDesigner, ByVal elements As System.Collections.Generic.List(Of Hashtable))
        Me.ContentDesigner = contentDesigner
        Me.Elements = elements
    End Sub

    ''' <summary>
    ''' Sorted candidate offsets from other elements, filled by CollectX/CollectY; Nothing until the
    ''' matching Collect call has run.
    ''' </summary>
    Private _DxList As System.Collections.Generic.List(Of Single) = Nothing
    Private _DyList As System.Collections.Generic.List(Of Single) = Nothing

    ''' <summary>
    ''' Offsets to the self elements, kept apart so AlignedDx/AlignedDy consult them only when dup
    ''' is True.
    ''' </summary>
    Private _DxSelfList As System.Collections.Generic.List(Of Single) = Nothing
    Private _DySelfList As System.Collections.Generic.List(Of Single) = Nothing


    ''' <summary>
    ''' For each element, adds two offsets per enabled edge. Example: region.Left=50 and an element
    ''' spanning 100..180 with left=True adds 50 and 130. Content designs whose region is Nothing,
    ''' or whose Desc has no "elements", are skipped.
    ''' </summary>
    Public Sub CollectX(ByVal region As Region, ByVal left As Boolean, ByVal right As Boolean)
        Dim dxList As New System.Collections.Generic.List(Of Single)
        Dim dxSelfList As New System.Collections.Generic.List(Of Single)
        Dim map = Me.ContentDesigner.Designer.ScanResult.ContentRegionMap
        For Each contentDesign In map.Keys
            Dim reg0 As Region = map(contentDesign).Region
            If Not reg0 Is Nothing AndAlso contentDesign.Desc.Contains("elements") Then
                For Each el0 As Hashtable In contentDesign.Desc("elements")
                    Dim reg As Region = DesignerUtil.GetElementRegion(reg0, el0)
                    Dim list As System.Collections.Generic.List(Of Single)
                    If contentDesign Is Me.ContentDesigner.ContentDesign AndAlso Me.Elements.Contains(el0) Then
                        '自己自身要素
                        list = dxSelfList
                    Else
                        list = dxList
                    End If
                    If left Then
                        list.Add(reg.Left - region.Left)
                        list.Add(reg.Right - region.Left)
                    End If
                    If right Then
                        list.Add(reg.Left - region.Right)
                        list.Add(reg.Right - region.Right)
                    End If
                Next
            End If
        Next
        Me._DxList = Me._CreateDxyList_aux(dxList)
        Me._DxSelfList = Me._CreateDxyList_aux(dxSelfList)
    End Sub
    ''' <summary>
    ''' Same collection as CollectX, on the vertical axis, filling the Dy lists from the top and
    ''' bottom edges.
    ''' </summary>
    Public Sub CollectY(ByVal region As Region, ByVal top As Boolean, ByVal bottom As Boolean)
        Dim dxList As New System.Collections.Generic.List(Of Single)
        Dim dxSelfList As New System.Collections.Generic.List(Of Single)
        Dim map = Me.ContentDesigner.Designer.ScanResult.ContentRegionMap
        For Each contentDesign In map.Keys
            Dim reg0 As Region = map(contentDesign).Region
            If Not reg0 Is Nothing AndAlso contentDesign.Desc.Contains("elements") Then
                For Each el0 As Hashtable In contentDesign.Desc("elements")
                    Dim reg As Region = DesignerUtil.GetElementRegion(reg0, el0)
                    Dim list As System.Collections.Generic.List(Of Single)
                    If contentDesign Is Me.ContentDesigner.ContentDesign AndAlso Me.Elements.Contains(el0) Then
                        '自己自身要素
                        list = dxSelfList
                    Else
                        list = dxList
                    End If
                    If top Then
                        list.Add(reg.Top - region.Top)
                        list.Add(reg.Bottom - region.Top)
                    End If
                    If bottom Then
                        list.Add(reg.Top - region.Bottom)
                        list.Add(reg.Bottom - region.Bottom)
                    End If
                Next
            End If
        Next
        Me._DyList = Me._CreateDxyList_aux(dxList)
        Me._DySelfList = Me._CreateDxyList_aux(dxSelfList)
    End Sub
    ''' <summary>
    ''' Sorts the given list in place, then keeps only the first of each run of equal values, so
    ''' [3,1,3] becomes [1,3]. The Count check keeps a leading 0, even though lastVal also starts at
    ''' 0.
    ''' </summary>
    Private Function _CreateDxyList_aux(ByVal l As System.Collections.Generic.List(Of Single)) As System.Collections.Generic.List(Of Single)
        Dim result As New System.Collections.Generic.List(Of Single)
        Dim lastVal As Single = 0
        l.Sort()
        For Each v As Single In l
            If result.Count = 0 OrElse lastVal <> v Then
                result.Add(v)
                lastVal = v
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Returns the collected offset closest to dx if it lies less than 10 away, else dx unchanged.
    ''' With candidates 50 and 130, dx=47 gives 50 and dx=70 stays 70. On a tie the earlier, smaller
    ''' value wins, and a self offset replaces it only when strictly closer.
    ''' </summary>
    Public Function AlignedDx(ByVal dx As Single, ByVal dup As Boolean) As Single
        Dim result As Single = dx
        Dim minDx As Single = 10
        For i As Integer = 0 To Me._DxList.Count - 1
            Dim tdx As Single = Me._DxList(i)
            Dim delta As Single = System.Math.Abs(tdx - dx)
            If minDx > delta Then
                result = tdx
                minDx = delta
            End If
        Next
        If dup Then
            For i As Integer = 0 To Me._DxSelfList.Count - 1
                Dim tdx As Single = Me._DxSelfList(i)
                Dim delta As Single = System.Math.Abs(tdx - dx)
                If minDx > delta Then
                    result = tdx
                    minDx = delta
                End If
            Next
        End If
        Return result
    End Function
    ''' <summary>
    ''' Vertical counterpart of AlignedDx over the Dy lists, with the same threshold of 10 and the
    ''' same tie rule.
    ''' </summary>
    Public Function AlignedDy(ByVal dy As Single, ByVal dup As Boolean) As Single
        Dim result As Single = dy
        Dim minDy As Single = 10
        For i As Integer = 0 To Me._DyList.Count - 1
            Dim tdy As Single = Me._DyList(i)
            Dim delta As Single = System.Math.Abs(tdy - dy)
            If minDy > delta Then
                result = tdy
                minDy = delta
            End If
        Next
        If dup Then
            For i As Integer = 0 To Me._DySelfList.Count - 1
                Dim tdy As Single = Me._DySelfList(i)
                Dim delta As Single = System.Math.Abs(tdy - dy)
                If minDy > delta Then
                    result = tdy
                    minDy = delta
                End If
            Next
        End If
        Return result
    End Function

End Class
