''' <summary>
''' Builds the description of a crosstab report block from a Param, as nested Hashtables and
''' ArrayLists. The root holds a caption row, a body and, when VSummary is set, a summary row. Each
''' row is a content whose sub list holds a horizontal group made of a leading 50-wide cell, a
''' horizontal detail group keyed by HKey, and a trailing 50-wide cell when HSummary is set. The
''' body repeats that row inside a vertical group keyed by VKey. Every cell with content is a
''' background rect plus a field produced by _CreateElements.
''' </summary>
Public Module CrosstabUtil

    ''' <summary>
    ''' Settings for one crosstab. The V fields describe the vertical axis: keys, caption field, the
    ''' count passed to the group layout, and whether a total row is added. The H fields describe
    ''' the horizontal axis the same way. Field is the summed field, and Format is an optional
    ''' format for the summed cells.
    ''' </summary>
    Public Class Param
        Public VKey As ArrayList
        Public VCaption As String
        Public VCount As Integer
        Public VSummary As Boolean

        Public HKey As ArrayList
        Public HCaption As String
        Public HCount As Integer
        Public HSummary As Boolean

        Public Field As String
        Public Format As String = Nothing

    End Class

    Public Function CreateDesc(ByVal param As Param) As Hashtable
        Dim hash As New Hashtable()
        hash.Add("crosstab", "root")
        hash.Add("page_break", True)
        Dim contents As New ArrayList()
        contents.Add(_CreateCap(param))
        contents.Add(_CreateBody(param))
        ' Only the vertical total adds a third content. The horizontal total is built inside each
        ' row by the HSummary checks.
        If param.VSummary Then
            contents.Add(_CreateSum(param))
        End If
        hash.Add("contents", contents)
        Return hash
    End Function

    Private Function _CreateCap(ByVal param As Param) As Hashtable
        Dim hash As New Hashtable()
        hash.Add("size", _CreateContentSize(10.0F))

        Dim groupHash As New Hashtable()
        Dim contents As New ArrayList()
        groupHash.Add("group", _CreateCapGroup(param))
        contents.Add(groupHash)
        hash.Add("sub", contents)
        Return hash
    End Function

    Private Function _CreateCapGroup(ByVal param As Param) As Hashtable
        Dim hash As New Hashtable()
        hash.Add("layout", _CreateGroupLayout(True, 0))

        Dim contents As New ArrayList()

        ' The leading cell of the caption row has a size but no elements, which leaves the corner
        ' above the row captions empty.
        Dim sizeHash As New Hashtable()
        sizeHash.Add("size", _CreateContentSize(50))
        contents.Add(sizeHash)

        Dim groupHash As New Hashtable()
        groupHash.Add("group", _CreateCapDetailGroup(param))
        contents.Add(groupHash)

        ' Adds an empty cell above the trailing total column, so the caption row has as many cells
        ' as the body and summary rows when HSummary is set.
        If param.HSummary Then
            Dim sizeHash2 As New Hashtable()
            sizeHash2.Add("size", _CreateContentSize(50))
            contents.Add(sizeHash2)
        End If

        hash.Add("contents", contents)

        Return hash
    End Function

    Private Function _CreateCapDetailGroup(ByVal param As Param)
        Dim hash As New Hashtable()
        hash.Add("crosstab", "caption")
        hash.Add("keys", param.HKey)
        hash.Add("layout", _CreateGroupLayout(True, param.HCount))

        Dim contents As New ArrayList()
        contents.Add(_CreateCapDetail(param))

        hash.Add("contents", contents)

        Return hash
    End Function

    Private Function _CreateCapDetail(ByVal param As Param)
        Dim hash As New Hashtable()
        hash.Add("size", _CreateContentSize(50))
        ' The expression is a dot followed by the caption field, so an HCaption of "month" gives
        ' ".month". Captions are not right-aligned and get no formatter.
        hash.Add("elements", _CreateElements("." & param.HCaption, False, Nothing, Nothing))
        Return hash
    End Function

    Private Function _CreateBody(ByVal param As Param) As Hashtable
        Dim hash As New Hashtable()
        hash.Add("group", _CreateBodyVGroup(param))
        Return hash
    End Function

    Private Function _CreateBodyVGroup(ByVal param As Param) As Hashtable
        Dim hash As New Hashtable()
        hash.Add("crosstab", "vdetail")
        hash.Add("keys", param.VKey)
        hash.Add("layout", _CreateGroupLayout(False, param.VCount))

        Dim contents As New ArrayList()
        contents.Add(_CreateBodyVDetail(param))

        hash.Add("contents", contents)

        Return hash
    End Function

    Private Function _CreateBodyVDetail(ByVal param As Param) As Hashtable
        Dim hash As New Hashtable()
        hash.Add("size", _CreateContentSize(10.0F))
        Dim groupHash As New Hashtable()
        Dim contents As New ArrayList()
        groupHash.Add("group", _CreateBodyHGroup(param))
        contents.Add(groupHash)
        hash.Add("sub", contents)
        Return hash
    End Function

    Private Function _CreateBodyHGroup(ByVal param As Param) As Hashtable
        Dim hash As New Hashtable()
        hash.Add("layout", _CreateGroupLayout(True, 0))

        Dim contents As New ArrayList()

        Dim capHash As New Hashtable()
        capHash.Add("size", _CreateContentSize(50))
        ' The row caption uses the same dot-prefixed expression built from VCaption.
        capHash.Add("elements", _CreateElements("." & param.VCaption, False, Nothing, Nothing))
        contents.Add(capHash)

        Dim sumGroupHash As New Hashtable()
        sumGroupHash.Add("group", _CreateBodyDetailGroup(param))
        contents.Add(sumGroupHash)

        If param.HSummary Then
            Dim lastHash As New Hashtable()
            lastHash.Add("size", _CreateContentSize(50))
            ' Row total cell: it sums Field like the inner cells but carries the visibility
            ' condition crosstab.h_last.
            lastHash.Add("elements", _CreateElements("sum." & param.Field, True, param.Format, "crosstab.h_last"))
            contents.Add(lastHash)
        End If

        hash.Add("contents", contents)

        Return hash
    End Function

    Private Function _CreateBodyDetailGroup(ByVal param As Param)
        Dim hash As New Hashtable()
        hash.Add("crosstab", "hdetail")
        hash.Add("keys", param.HKey)
        hash.Add("layout", _CreateGroupLayout(True, param.HCount))

        Dim contents As New ArrayList()
        contents.Add(_CreateBodyDetail(param))

        hash.Add("contents", contents)

        Return hash
    End Function

    Private Function _CreateBodyDetail(ByVal param As Param)
        Dim hash As New Hashtable()
        hash.Add("size", _CreateContentSize(50))
        ' Inner cells carry no visibility condition, unlike the total cells.
        hash.Add("elements", _CreateElements("sum." & param.Field, True, param.Format, Nothing))
        Return hash
    End Function

    Private Function _CreateSum(ByVal param As Param) As Hashtable
        Dim hash As New Hashtable()
        hash.Add("size", _CreateContentSize(10.0F))

        Dim groupHash As New Hashtable()
        Dim contents As New ArrayList()
        groupHash.Add("group", _CreateSumGroup(param))
        contents.Add(groupHash)
        hash.Add("sub", contents)
        Return hash
    End Function

    Private Function _CreateSumGroup(ByVal param As Param) As Hashtable
        Dim hash As New Hashtable()
        hash.Add("layout", _CreateGroupLayout(True, 0))

        Dim contents As New ArrayList()

        Dim sizeHash As New Hashtable()
        sizeHash.Add("size", _CreateContentSize(50))
        contents.Add(sizeHash)

        Dim groupHash As New Hashtable()
        groupHash.Add("group", _CreateSumDetailGroup(param))
        contents.Add(groupHash)

        If param.HSummary Then
            Dim lastHash As New Hashtable()
            lastHash.Add("size", _CreateContentSize(50))
            ' Corner cell where the total row meets the total column. Its condition combines
            ' crosstab.v_last and crosstab.h_last with &&.
            lastHash.Add("elements", _CreateElements("sum." & param.Field, True, param.Format, "(&& crosstab.v_last crosstab.h_last)"))
            contents.Add(lastHash)
        End If

        hash.Add("contents", contents)

        Return hash
    End Function

    Private Function _CreateSumDetailGroup(ByVal param As Param)
        Dim hash As New Hashtable()
        hash.Add("crosstab", "summary")
        hash.Add("keys", param.HKey)
        hash.Add("layout", _CreateGroupLayout(True, param.HCount))

        Dim contents As New ArrayList()
        contents.Add(_CreateSumDetail(param))

        hash.Add("contents", contents)

        Return hash
    End Function

    Private Function _CreateSumDetail(ByVal param As Param)
        Dim hash As New Hashtable()
        hash.Add("size", _CreateContentSize(50))
        ' Column totals in the summary row use the crosstab.v_last condition.
        hash.Add("elements", _CreateElements("sum." & param.Field, True, param.Format, "crosstab.v_last"))
        Return hash
    End Function

    Private Function _CreateContentSize(ByVal initial As Single) As Hashtable
        Dim hash As New Hashtable()
        hash.Add("initial", initial)
        Return hash
    End Function

    ''' <summary>
    ''' Direction is written only for horizontal layouts, and a count of 0 or less omits max_count
    ''' and blank. For example, (True, 5) gives direction horizontal, max_count 5 and blank True,
    ''' while (False, 0) gives an empty Hashtable.
    ''' </summary>
    Private Function _CreateGroupLayout(ByVal horizontal As Boolean, ByVal count As Integer) As Hashtable
        Dim hash As New Hashtable()
        If horizontal Then
            hash.Add("direction", "horizontal")
        End If
        If count > 0 Then
            hash.Add("max_count", count)
            hash.Add("blank", True)
        End If
        Return hash
    End Function

    ''' <summary>
    ''' Each cell is a two-item list: a background rect first, then the field. Setting right adds
    ''' right alignment, a non-Nothing format adds a default-type formatter, and a non-Nothing
    ''' visibilityCond adds visibility_cond.
    ''' </summary>
    Private Function _CreateElements(ByVal exp As String, ByVal right As Boolean, ByVal format As String, ByVal visibilityCond As String) As ArrayList
        Dim array As New ArrayList()

        Dim rect As New Hashtable()
        rect.Add("type", "rect")
        rect.Add("background", True)
        array.Add(rect)

        Dim elem As New Hashtable()
        elem.Add("type", "field")
        elem.Add("exp", exp)
        elem.Add("valign", "center")
        If right Then elem.Add("halign", "right")
        If format IsNot Nothing Then
            Dim formatterHash As New Hashtable
            formatterHash.Add("type", "default")
            formatterHash.Add("format", format)
            elem.Add("formatter", formatterHash)
        End If
        If visibilityCond IsNot Nothing Then elem.Add("visibility_cond", visibilityCond)
        array.Add(elem)

        Return array
    End Function

End Module
