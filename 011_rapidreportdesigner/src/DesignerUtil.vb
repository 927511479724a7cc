' Helpers for the report designer that work on report descriptions held as nested Hashtable and
' ArrayList trees parsed from JSON. Builders create default report, group, content and element
' descriptions and element type definitions from embedded resources. Clone, equality and merge
' routines walk those trees recursively, so that edits work on copies and a multi-element
' selection exposes only the property values every element shares. Scale-unit translation clones a
' description and rescales every coordinate found under paper, group, content and element layouts.
' Element selections are converted to and from JSON text, edge reversal is toggled, and a trial
' marker element is added and removed on the same trees, while an update check runs on a
' background thread.
Imports System.Collections.Generic
Imports System.Text
Imports System.IO
Imports jp.co.systembase.report.component
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component.ElementDesign
Imports jp.co.systembase.report.component.GroupDesign
Imports systembase.common

Friend Module DesignerUtil

    ''' <summary>
    ''' Runs VersionCheck on a background thread and discards its result. A background thread does
    ''' not keep the process alive when the designer closes.
    ''' </summary>
    Public Sub VersionCheckAsync(controller As Controller)
        Dim t As New _VersionCheckTaskClass(controller)
        Dim th As New Threading.Thread(AddressOf t.Task)
        th.IsBackground = True
        th.Start()
    End Sub
    ''' <summary>
    ''' Holds the controller so that a parameterless method can be handed to the Thread constructor.
    ''' </summary>
    Private Class _VersionCheckTaskClass
        Private _Controller As Controller
        Public Sub New(controller As Controller)
            _Controller = controller
        End Sub
        Public Sub Task()
            DesignerUtil.VersionCheck(_Controller)
        End Sub
    End Class
    ''' <summary>
    ''' LATEST also covers a server version that equals or is older than the running assembly.
    ''' </summary>
    Public Enum EVersionCheckResult
        LATEST
        PREVIOUS
        FAIL
    End Enum
    ''' <summary>
    ''' Compares the running assembly version with a dotted version string read from the update
    ''' server. If the server is newer, it shows the update dialog and returns PREVIOUS. Any
    ''' exception returns FAIL, including a bad response and errors raised while the dialog is open.
    ''' </summary>
    Public Function VersionCheck(controller As Controller) As EVersionCheckResult
        Try
            Dim ver As Version = GetType(FmDesigner).Assembly.GetName().Version
            ' When the trial flag is set, a marker is appended to the version query, so the server
            ' request can tell trial installs apart.
            Dim rq As System.Net.WebRequest = System.Net.WebRequest.Create("http://update.example/ver/?v=" + ver.ToString() & IIf(controller.Env.Trial, " F", ""))
            ' Setting Proxy to Nothing makes the request connect directly and skip the system
            ' proxy settings.
            rq.Proxy = Nothing
            Using stm As IO.Stream = rq.GetResponse().GetResponseStream()
                Using sr As IO.StreamReader = New IO.StreamReader(stm, System.Text.Encoding.UTF8)
                    Dim s As String = sr.ReadToEnd()
                    ' The response must hold at least four dot-separated integers. Fewer parts
                    ' raise an index error, and non-numeric parts make CInt throw, so both end as
                    ' FAIL.
                    Dim st() As String = s.Split(".")
                    Dim x As Integer = CInt(st(0))
                    Dim y As Integer = CInt(st(1))
                    Dim z As Integer = CInt(st(2))
                    Dim k As Integer = CInt(st(3))
                    Dim bo As Boolean = False
                    If x > ver.Major Then
                        bo = True
                    ElseIf x = ver.Major Then
                        If y > ver.Minor Then
                            bo = True
                        ElseIf y = ver.Minor Then
                            If z > ver.Build Then
                                bo = True
                            ElseIf z = ver.Build Then
                                If k > ver.Revision Then
                                    bo = True
                                End If
                            End If
                        End If
                    End If
                    If bo Then
                        ' The raw server string is passed along as the new version. ShowDialog
                        ' blocks this thread, so the response stream stays open until the dialog
                        ' closes.
                        Dim fm As New FmUpdate(ver.ToString(), s, controller)
                        fm.ShowDialog()
                        Return EVersionCheckResult.PREVIOUS
                    End If
                End Using
            End Using
        Catch err As Exception
            Return EVersionCheckResult.FAIL
        End Try
        Return EVersionCheckResult.LATEST
    End Function

    ''' <summary>
    ''' Each element type definition from the resource gets its own freshly parsed copies of the two
    ''' shared base property lists, so editing one type's lists does not affect another.
    ''' Hashtable.Add throws if a resource entry already defines either key.
    ''' </summary>
    Public Function GetInitialElementTypes() As ArrayList
        Dim arr As ArrayList = Json.MJson.MakeArray(New StringReader(My.Resources.element_def))
        For Each col As Hashtable In arr
            col.Add("base_properties", Json.MJson.MakeArray(New StringReader(My.Resources.element_base_def)))
            col.Add("base_properties2", Json.MJson.MakeArray(New StringReader(My.Resources.element_base2_def)))
        Next
        Return arr
    End Function

    ''' <summary>
    ''' Builds a definition for a type name that is not among the resource definitions. It has the
    ''' shared base lists, an empty type-specific list and reversible set to True, so
    ''' GetAllProperties still finds all three lists.
    ''' </summary>
    Public Function GetDummyType(type As String) As Object
        Dim col As New Hashtable()
        col.Add("type", type)
        col.Add("base_properties", Json.MJson.MakeArray(New StringReader(My.Resources.element_base_def)))
        col.Add("properties", New ArrayList())
        col.Add("base_properties2", Json.MJson.MakeArray(New StringReader(My.Resources.element_base2_def)))
        col.Add("reversible", True)
        Return col
    End Function

    ''' <summary>
    ''' New reports start on A4 paper, take their scale unit and four margins from the designer
    ''' settings, and get a top group holding one empty content.
    ''' </summary>
    Public Function GetInitialReportDesc(setting As Environment.DesignerSettingClass) As Hashtable
        Dim hash As New Hashtable()

        Dim paper As New Hashtable()
        paper.Add("type", "a4")
        paper.Add("scale_unit", setting.ScaleUnit)

        Dim margin As New Hashtable()
        margin.Add("top", setting.MarginTop)
        margin.Add("left", setting.MarginLeft)
        margin.Add("bottom", setting.MarginBottom)
        margin.Add("right", setting.MarginRight)

        paper.Add("margin", margin)
        hash.Add("paper", paper)

        hash.Add("group", GetInitialGroupDesc())
        Return hash
    End Function

    Public Function GetInitialContentDesc() As Hashtable
        Return GetInitialContentDesc(Nothing)
    End Function
    ''' <summary>
    ''' The layout is stored by reference and not cloned. With Nothing, the content has no layout
    ''' key at all.
    ''' </summary>
    Public Function GetInitialContentDesc(layout As Hashtable) As Hashtable
        Dim hash As New Hashtable()
        If Not layout Is Nothing Then
            hash.Add("layout", layout)
        End If
        Return hash
    End Function

    Public Function GetInitialGroupDesc() As Hashtable
        Dim hash As New Hashtable()
        Dim contents As New ArrayList()
        Dim content As Hashtable = GetInitialContentDesc()

        contents.Add(content)
        hash.Add("contents", contents)
        Return hash
    End Function

    Public Function GetInitialPageDesc() As Hashtable
        Dim hash As New Hashtable()
        hash.Add("type", "a4")
        Return hash
    End Function

    Public Function GetInitialElementDesc() As Hashtable
        Dim hash As New Hashtable()
        hash.Add("type", "field")
        Return hash
    End Function
    ''' <summary>
    ''' Concatenates the property lists in the fixed order base, type-specific, base2. This order
    ''' decides display order and is relied on by MergePropertyDefs. Each of the three keys must
    ''' hold a list, because AddRange on a missing entry throws.
    ''' </summary>
    Public Function GetAllProperties(def As Hashtable) As ArrayList
        Dim props As New ArrayList
        props.AddRange(def.Item("base_properties"))
        props.AddRange(def.Item("properties"))
        props.AddRange(def.Item("base_properties2"))

        Return props
    End Function
    Public Function GetInitialFormatterDesc() As Hashtable
        Dim hash As New Hashtable()
        hash.Add("type", "default")
        Return hash
    End Function

    ''' <summary>
    ''' Starts from gothic at size 10 and overrides those values with the report-level font
    ''' description when one exists. The bold, italic and underline keys are copied only when the
    ''' report font sets them, so an absent key means the default.
    ''' </summary>
    Public Function GetDefaultFontDesc(reportDesign As ReportDesign) As Hashtable
        Dim font As New Hashtable()
        Dim fd As Hashtable = reportDesign.Desc("font")
        font.Add("name", "gothic")
        font.Add("size", 10)

        If Not fd Is Nothing Then
            If fd.ContainsKey("name") Then
                font("name") = fd("name")
            End If
            If fd.ContainsKey("size") Then
                font("size") = fd("size")
            End If
            If fd.ContainsKey("bold") Then
                font.Add("bold", fd("bold"))
            End If
            If fd.ContainsKey("italic") Then
                font.Add("italic", fd("italic"))
            End If
            If fd.ContainsKey("underline") Then
                font.Add("underline", fd("underline"))
            End If
        End If

        Return font
    End Function
    Public Function GetInitalFontNames() As List(Of String)
        Dim names As New List(Of String)
        names.Add("gothic")
        names.Add("mincho")

        Return names
    End Function
    ''' <summary>
    ''' Validates a deserialised element list: it must be an ArrayList of Hashtables, each with a
    ''' String "type". It throws a plain Exception at the first entry that fails. Nothing and an
    ''' empty list both return Nothing, so callers treat "no elements" uniformly.
    ''' </summary>
    Public Function RegularizeElementsDesc(descs As Object) As ArrayList
        If descs Is Nothing Then
            Return Nothing
        End If

        If Not TypeOf descs Is ArrayList Then
            Throw New Exception("リストではありません")
        End If

        For Each d As Object In descs
            If Not TypeOf d Is Hashtable Then
                Throw New Exception("要素がハッシュではありません")
            End If
            Dim ht As Hashtable = d
            If Not ht.ContainsKey("type") Then
                Throw New Exception("要素がtypeを持っていません")
            End If
            If Not TypeOf ht("type") Is String Then
                Throw New Exception("typeが文字列ではありません")
            End If
        Next
        ' The count check comes after validation, so an empty list is never rejected and simply
        ' collapses to Nothing.
        If descs.Count = 0 Then
            Return Nothing
        End If
        Return descs

    End Function
    ''' <summary>
    ''' Same checks as RegularizeElementsDesc but without the "type" requirement, for lists of
    ''' arbitrary hash entries.
    ''' </summary>
    Public Function RegularizeArrayDesc(descs As Object) As ArrayList
        If descs Is Nothing Then
            Return Nothing
        End If

        If Not TypeOf descs Is ArrayList Then
            Throw New Exception("リストではありません")
        End If

        For Each d As Object In descs
            If Not TypeOf d Is Hashtable Then
                Throw New Exception("要素がハッシュではありません")
            End If
        Next
        If descs.Count = 0 Then
            Return Nothing
        End If
        Return descs
    End Function

    ''' <summary>
    ''' A top-level group, with no parent content, is never a sub-content descendant. Otherwise the
    ''' check continues from the content that owns the group.
    ''' </summary>
    Public Function IsSubContentDecendant(groupDesign As GroupDesign) As Boolean
        If groupDesign.ParentContentDesign Is Nothing Then
            Return False
        End If
        Return IsSubContentDecendant(groupDesign.ParentContentDesign)
    End Function
    ''' <summary>
    ''' Walks upward through content and parent group pairs and returns True as soon as any content
    ''' on the chain has a BaseContentDesign. The walk stops with False at the content whose group
    ''' has no parent content. ParentGroupDesign is assumed to be set for every content visited.
    ''' </summary>
    Public Function IsSubContentDecendant(contentDesign As ContentDesign) As Boolean
        Dim c As ContentDesign = contentDesign
        Do
            If Not c.BaseContentDesign Is Nothing Then
                Return True
            End If
            If c.ParentGroupDesign.ParentContentDesign Is Nothing Then
                Return False
            End If
            c = c.ParentGroupDesign.ParentContentDesign
        Loop
    End Function

    ''' <summary>
    ''' Returns a rescaled deep copy, so reportDesign.Desc itself is untouched. Each coordinate is
    ''' multiplied by coef, then rounded to 1/reso of the target unit. reso is 10 for mm, 100 for
    ''' inch and 1 for point.
    ''' </summary>
    Public Function TranslateScaleUnit(reportDesign As ReportDesign, scale As Report.EScaleUnit) As Hashtable
        Dim desc As Hashtable
        desc = CloneDesc(reportDesign.Desc)

        ' These defaults apply when the source and target units match. Coordinates are then still
        ' rounded to whole numbers by _Translate_Pos.
        Dim coef As Single = 1
        Dim reso As Integer = 1
        Select Case reportDesign.PaperDesign.ScaleUnit
            Case Report.EScaleUnit.POINT
                Select Case scale
                    Case Report.EScaleUnit.MM
                        ' One point is 1/72 inch, or 25.4/72 mm. Example: 100 pt gives 35.277…,
                        ' times 10 is 352.77…, which rounds to 353, giving 35.3 mm.
                        coef = 0.35277777777777777777777777777778F
                        reso = 10
                    Case Report.EScaleUnit.INCH
                        coef = 0.013888888888888888888888888888889F
                        reso = 100
                End Select
            Case Report.EScaleUnit.INCH
                Select Case scale
                    Case Report.EScaleUnit.POINT
                        coef = 72
                        reso = 1
                    ' Example: a width of 8.5 inch gives 215.9 mm, and with reso 10 it stays
                    ' 215.9.
                    Case Report.EScaleUnit.MM
                        coef = 25.4
                        reso = 10
                End Select
            Case Report.EScaleUnit.MM
                Select Case scale
                    Case Report.EScaleUnit.POINT
                        coef = 2.8346456692913385826771653543307
                        reso = 1
                    Case Report.EScaleUnit.INCH
                        ' Example: 210 mm times 0.03937… is 8.2677…, times 100 rounds to 827,
                        ' giving 8.27 inch.
                        coef = 0.03937007874015748031496062992126
                        reso = 100
                End Select
        End Select

        _TranslateScaleUnit_Report(desc, coef, reso)
        ' The paper hash is created if missing so that the new scale_unit can always be recorded,
        ' even though no sizes were converted.
        If Not desc.ContainsKey("paper") Then
            desc("paper") = New Hashtable()
        End If
        Select Case scale
            Case Report.EScaleUnit.POINT
                desc("paper")("scale_unit") = "point"
            Case Report.EScaleUnit.INCH
                desc("paper")("scale_unit") = "inch"
            Case Report.EScaleUnit.MM
                desc("paper")("scale_unit") = "mm"
        End Select

        Return desc
    End Function

    ''' <summary>
    ''' Converts the paper size and margins when present, then always descends into "group". The
    ''' description must therefore contain a group whose contents list exists, or the later accesses
    ''' throw.
    ''' </summary>
    Private Sub _TranslateScaleUnit_Report(desc As Hashtable, coef As Single, reso As Integer)
        If desc.ContainsKey("paper") Then
            Dim ph As Hashtable = desc("paper")
            If ph.ContainsKey("size") Then
                Dim sh As Hashtable = ph("size")
                If sh.ContainsKey("width") Then
                    sh("width") = _Translate_Pos(sh("width"), coef, reso)
                End If
                If sh.ContainsKey("height") Then
                    sh("height") = _Translate_Pos(sh("height"), coef, reso)
                End If
            End If
            If ph.ContainsKey("margin") Then
                Dim mh As Hashtable = ph("margin")
                If mh.ContainsKey("top") Then
                    mh("top") = _Translate_Pos(mh("top"), coef, reso)
                End If
                If mh.ContainsKey("left") Then
                    mh("left") = _Translate_Pos(mh("left"), coef, reso)
                End If
                If mh.ContainsKey("bottom") Then
                    mh("bottom") = _Translate_Pos(mh("bottom"), coef, reso)
                End If
                If mh.ContainsKey("right") Then
                    mh("right") = _Translate_Pos(mh("right"), coef, reso)
                End If
            End If
        End If
        ' The paper "type" is left as is; only explicit numeric sizes are rescaled.
        _TranslateScaleUnit_Group(desc("group"), coef, reso)
    End Sub

    ''' <summary>
    ''' Group layouts carry x, y, a single size and an optional list of locate points. Each of these
    ''' is rescaled when present, then every content of the group is processed.
    ''' </summary>
    Private Sub _TranslateScaleUnit_Group(desc As Hashtable, coef As Single, reso As Integer)
        If desc.ContainsKey("layout") Then
            Dim lh As Hashtable = desc("layout")
            If lh.ContainsKey("x") Then
                lh("x") = _Translate_Pos(lh("x"), coef, reso)
            End If
            If lh.ContainsKey("y") Then
                lh("y") = _Translate_Pos(lh("y"), coef, reso)
            End If
            If lh.ContainsKey("size") Then
                lh("size") = _Translate_Pos(lh("size"), coef, reso)
            End If
            If lh.ContainsKey("locates") Then
                For Each locate As Hashtable In lh("locates")
                    If locate.ContainsKey("x") Then
                        locate("x") = _Translate_Pos(locate("x"), coef, reso)
                    End If
                    If locate.ContainsKey("y") Then
                        locate("y") = _Translate_Pos(locate("y"), coef, reso)
                    End If
                Next
            End If
        End If
        For Each c As Hashtable In desc("contents")
            _TranslateScaleUnit_Content(c, coef, reso)
        Next
    End Sub

    ''' <summary>
    ''' Rescales the content's initial and max size, its own corner layout, each element's corner
    ''' layout, and then recurses into a nested group and into "sub" contents. Every coordinate at
    ''' any depth is converted exactly once.
    ''' </summary>
    Private Sub _TranslateScaleUnit_Content(desc As Hashtable, coef As Single, reso As Integer)
        If desc.ContainsKey("size") Then
            Dim sh As Hashtable = desc("size")
            If sh.ContainsKey("initial") Then
                sh("initial") = _Translate_Pos(sh("initial"), coef, reso)
            End If
            If sh.ContainsKey("max") Then
                sh("max") = _Translate_Pos(sh("max"), coef, reso)
            End If
        End If
        If desc.ContainsKey("layout") Then
            Dim lh As Hashtable = desc("layout")
            If lh.ContainsKey("x1") Then
                lh("x1") = _Translate_Pos(lh("x1"), coef, reso)
            End If
            If lh.ContainsKey("y1") Then
                lh("y1") = _Translate_Pos(lh("y1"), coef, reso)
            End If
            If lh.ContainsKey("x2") Then
                lh("x2") = _Translate_Pos(lh("x2"), coef, reso)
            End If
            If lh.ContainsKey("y2") Then
                lh("y2") = _Translate_Pos(lh("y2"), coef, reso)
            End If
        End If
        If desc.ContainsKey("elements") Then
            For Each ed As Hashtable In desc("elements")
                If ed.ContainsKey("layout") Then
                    Dim lh As Hashtable = ed("layout")
                    If lh.ContainsKey("x1") Then
                        lh("x1") = _Translate_Pos(lh("x1"), coef, reso)
                    End If
                    If lh.ContainsKey("y1") Then
                        lh("y1") = _Translate_Pos(lh("y1"), coef, reso)
                    End If
                    If lh.ContainsKey("x2") Then
                        lh("x2") = _Translate_Pos(lh("x2"), coef, reso)
                    End If
                    If lh.ContainsKey("y2") Then
                        lh("y2") = _Translate_Pos(lh("y2"), coef, reso)
                    End If
                End If
            Next
        End If
        If desc.ContainsKey("group") Then
            _TranslateScaleUnit_Group(desc("group"), coef, reso)
        End If
        If desc.ContainsKey("sub") Then
            For Each c As Hashtable In desc("sub")
                _TranslateScaleUnit_Content(c, coef, reso)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The value is scaled up to the target resolution, rounded half away from zero, and divided
    ''' back. Example: coef 1 and reso 10 with v 2.25 gives 22.5, which rounds to 23, giving 2.3; a
    ''' negative -2.25 becomes -2.3. The argument is converted to Single on entry, so the stored
    ''' numbers must be numeric.
    ''' </summary>
    Private Function _Translate_Pos(v As Single, coef As Single, reso As Integer) As Single
        Return Math.Round(v * coef * reso, MidpointRounding.AwayFromZero) / reso
    End Function

    ''' <summary>
    ''' Quotes a field name only when it contains a space or a parenthesis. Example: unit price
    ''' becomes 'unit price'. Backslashes are doubled before quotes are escaped, so the backslashes
    ''' added for quotes are not doubled again. Only CR+LF pairs become \n. A name without those
    ''' characters is returned unchanged even if it contains quotes.
    ''' </summary>
    Public Function SanitizeField(name As String) As String
        Dim n As String = name
        If n.Contains(" ") Or n.Contains("(") Or n.Contains(")") Then
            n = n.Replace("\", "\\")
            n = n.Replace("'", "\'")
            n = n.Replace(vbCrLf, "\n")
            n = "'" + n + "'"
        End If

        Return n
    End Function
    ''' <summary>
    ''' Deep copy for description trees. Hashtables and ArrayLists are rebuilt recursively, and any
    ''' other value is returned as the same reference.
    ''' </summary>
    Public Function CloneDesc(desc As Object) As Object
        If TypeOf desc Is Hashtable Then
            Return CloneHash(desc)
        ElseIf TypeOf desc Is ArrayList Then
            Return CloneList(desc)
        Else
            Return desc
        End If
    End Function
    Public Function CloneHash(desc As Hashtable) As Hashtable
        Return CloneHash(desc, Nothing)

    End Function
    ''' <summary>
    ''' The ignoreKey filter applies only to top-level keys. Nested hashes are cloned through the
    ''' one-argument overload, so a key of the same name deeper down is kept.
    ''' </summary>
    Public Function CloneHash(desc As Hashtable, ignoreKey As Object) As Hashtable
        Dim hash As New Hashtable()
        For Each key As Object In desc.Keys
            If ignoreKey <> key Then
                If TypeOf desc(key) Is Hashtable Then
                    hash.Add(key, CloneHash(desc(key)))
                ElseIf TypeOf desc(key) Is ArrayList Then
                    hash.Add(key, CloneList(desc(key)))
                Else
                    hash.Add(key, desc(key))
                End If
            End If
        Next
        Return hash
    End Function

    Public Function CloneList(desc As ArrayList) As ArrayList
        Dim lst As New ArrayList()
        For Each val As Object In desc
            If TypeOf val Is Hashtable Then
                lst.Add(CloneHash(val))
            ElseIf TypeOf val Is ArrayList Then
                lst.Add(CloneList(val))
            Else
                lst.Add(val)
            End If
        Next

        Return lst
    End Function

    ''' <summary>
    ''' Structural equality. Hashtables must have the same key count and equal values per key in any
    ''' order. ArrayLists must match element by element in order. Scalars use late-bound =, so
    ''' numbers of different boxed types with the same value compare equal.
    ''' </summary>
    Public Function DescEq(desc1 As Object, desc2 As Object)
        If desc1 Is desc2 Then
            Return True
        End If
        ' Reached only when the references differ, so one Nothing paired with a non-Nothing value
        ' is unequal.
        If desc1 Is Nothing Or desc2 Is Nothing Then
            Return False
        End If

        If TypeOf desc1 Is Hashtable Then
            If Not TypeOf desc2 Is Hashtable Then
                Return False
            End If
            Dim h1 As Hashtable = desc1
            Dim h2 As Hashtable = desc2
            If Not h1.Count = h2.Count Then
                Return False
            End If
            For Each key In h1.Keys
                If Not h2.ContainsKey(key) Then
                    Return False
                End If
                If Not DescEq(h1(key), h2(key)) Then
                    Return False
                End If
            Next
            Return True
        ElseIf TypeOf desc1 Is ArrayList Then
            If Not TypeOf desc2 Is ArrayList Then
                Return False
            End If
            Dim l1 As ArrayList = desc1
            Dim l2 As ArrayList = desc2
            If Not l1.Count = l2.Count Then
                Return False
            End If
            For i As Integer = 0 To l1.Count - 1
                If Not DescEq(l1(i), l2(i)) Then
                    Return False
                End If
            Next
            Return True
        Else
            Return desc1 = desc2
        End If
    End Function
#Region "Merge describes of elements"
    ''' <summary>
    ''' Each description must have a "type" entry. The result keeps selection order, and
    ''' MergePropertyDefs uses its first entry as the reference type.
    ''' </summary>
    Public Function GetTypes(descs As List(Of Hashtable)) As List(Of String)
        Dim typs As New List(Of String)
        For Each desc As Hashtable In descs
            typs.Add(desc("type"))
        Next
        Return typs
    End Function
    ''' <summary>
    ''' Narrows the property definitions to those every selected type shares. A key survives only if
    ''' it exists in each type with the same "type" value, and with equal "values" lists unless the
    ''' first type has none. Image properties are dropped as soon as a second type is compared, so a
    ''' single-type selection keeps them.
    ''' </summary>
    Public Function MergePropertyDefs(env As Environment, types As List(Of String)) As ArrayList
        Dim props As Dictionary(Of String, Hashtable) = getPropertyMap(env.GetElementType(types(0)))
        For i As Integer = 1 To types.Count - 1
            Dim p2 As New Dictionary(Of String, Hashtable)
            Dim props2 As Dictionary(Of String, Hashtable) = getPropertyMap(env.GetElementType(types(i)))
            For Each key As String In props.Keys
                ' A definition without a "type" entry reads as Nothing here and is not treated as
                ' image.
                If props(key)("type") = "image" Then
                    'ignore
                ElseIf props2.ContainsKey(key) Then
                    If props(key).ContainsKey("type") AndAlso props(key)("type") <> props2(key)("type") Then
                        'ignore
                    ElseIf Not props(key).ContainsKey("values") OrElse (props2(key).ContainsKey("values") AndAlso DescEq(props(key)("values"), props2(key)("values"))) Then
                        p2.Add(key, props(key))
                    End If
                End If
            Next
            ' The surviving set is replaced after each type, so the result is the intersection
            ' over all types. Example: for types A, B and C, a key missing from C is gone even if
            ' A and B agree.
            props = p2
        Next

        ' The output follows the first type's GetAllProperties order, not the dictionary's order,
        ' so the editor lists properties as the first type defines them.
        Dim allProp As New ArrayList
        For Each col As Hashtable In GetAllProperties(env.GetElementType(types(0)))
            If props.ContainsKey(col("key")) Then
                allProp.Add(col)
            End If
        Next
        Return allProp
    End Function
    ''' <summary>
    ''' Indexes the definitions by their "key" field. Dictionary.Add throws if one type defines the
    ''' same key twice.
    ''' </summary>
    Private Function getPropertyMap(element As Hashtable) As Dictionary(Of String, Hashtable)
        Dim map As New Dictionary(Of String, Hashtable)
        For Each col As Hashtable In GetAllProperties(element)
            map.Add(col("key"), col)
        Next
        Return map
    End Function
    ''' <summary>
    ''' For each defined property, gathers that property's value from every selected element and
    ''' keeps it only when the elements agree. A property missing from any element yields Nothing
    ''' and is omitted.
    ''' </summary>
    Public Function MergeDescs(def As ArrayList, descs As List(Of Hashtable)) As Hashtable
        Dim hash As New Hashtable()
        For Each col As Hashtable In def
            Dim key As String = col("key")
            Dim d As New List(Of Object)
            For Each desc As Hashtable In descs
                d.Add(desc(key))
            Next
            ' Example: two fonts {name gothic, size 10} and {name gothic, size 12} merge to {name
            ' gothic}. A hash whose nested keys all differ still comes back as an empty Hashtable,
            ' not Nothing, so the key is added with an empty hash.
            Dim val As Object = MergeDescs(d)
            If Not val Is Nothing Then
                hash.Add(key, val)
            End If
        Next

        Return hash
    End Function
    ''' <summary>
    ''' Expects at least one value, since descs(0) is read. Any Nothing in the list means some
    ''' element lacks the value, so nothing is common.
    ''' </summary>
    Public Function MergeDescs(descs As List(Of Object))
        If descs.Contains(Nothing) Then
            Return Nothing
        End If

        ' The first value decides the branch; the later values are checked against its kind.
        Dim desc As Object = descs(0)
        If TypeOf desc Is ArrayList Then
            'ArrayListはマージ不能
            Return Nothing

        ElseIf TypeOf desc Is Hashtable Then
            ' Keys come only from the first hash. A key that exists only in later hashes is
            ' dropped, and one missing from a later hash passes Nothing down and is also dropped.
            Dim h As Hashtable = desc
            Dim hash As New Hashtable()
            For Each key As Object In h.Keys
                Dim ds As New List(Of Object)
                ds.Add(h(key))
                For j As Integer = 1 To descs.Count - 1
                    Dim desc2 As Object = descs(j)
                    ' This check runs inside the key loop, so a later non-hash value is noticed
                    ' while the first key is processed.
                    If Not TypeOf desc2 Is Hashtable Then
                        Return Nothing

                    Else
                        ds.Add(desc2(key))
                    End If
                Next
                Dim val As Object = MergeDescs(ds)
                If Not val Is Nothing Then
                    hash.Add(key, val)
                End If
            Next
            Return hash

        Else
            For j As Integer = 1 To descs.Count - 1
                Dim desc2 As Object = descs(j)
                If TypeOf desc2 Is Hashtable Then
                    Return Nothing
                ElseIf TypeOf desc2 Is ArrayList Then
                    Return Nothing
                Else
                    ' Late-bound <> can throw for values of incompatible types. That case is
                    ' treated the same as a mismatch.
                    Try
                        If desc <> desc2 Then
                            Return Nothing
                        End If
                    Catch ex As Exception
                        Return Nothing
                    End Try
                End If
            Next
            Return desc
        End If

    End Function

#End Region


    ''' <summary>
    ''' Returns the bounding box of all regions, or Nothing for an empty list. Edges are taken with
    ''' min and max across both sides because stored regions may have Left greater than Right or Top
    ''' greater than Bottom. Example: Left 10 Right 0 and Left 5 Right 20 give Left 0 Right 20.
    ''' </summary>
    Public Function MergeRegion(rs As List(Of Region)) As Region
        Dim region As Region = Nothing
        For Each r As Region In rs
            If region Is Nothing Then
                region = New Region()
                region.Top = Math.Min(r.Top, r.Bottom)
                region.Bottom = Math.Max(r.Top, r.Bottom)
                region.Left = Math.Min(r.Left, r.Right)
                region.Right = Math.Max(r.Left, r.Right)
            Else
                region.Top = Math.Min(region.Top, r.Top)
                region.Top = Math.Min(region.Top, r.Bottom)
                region.Bottom = Math.Max(region.Bottom, r.Top)
                region.Bottom = Math.Max(region.Bottom, r.Bottom)
                region.Left = Math.Min(region.Left, r.Left)
                region.Left = Math.Min(region.Left, r.Right)
                region.Right = Math.Max(region.Right, r.Left)
                region.Right = Math.Max(region.Right, r.Right)
            End If
        Next
        Return region
    End Function
    ''' <summary>
    ''' Splits on commas, trims each part and drops empty parts. Example: " a, ,b " gives a and b.
    ''' Nothing, an empty string or only separators return Nothing instead of an empty list.
    ''' </summary>
    Public Function KeysStrToList(keys As String) As ArrayList
        Dim list As New ArrayList
        If Not keys Is Nothing Then
            For Each k As String In keys.Split(",")
                Dim s As String = k.Trim()
                If Not String.IsNullOrEmpty(s) Then
                    list.Add(s)
                End If
            Next
        End If
        If list.Count > 0 Then
            Return list
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Inverse of KeysStrToList with no spaces added, so a and b give "a,b". Nothing or an empty
    ''' list gives Nothing, matching KeysStrToList's empty result.
    ''' </summary>
    Public Function KeysListToStr(keys As ArrayList) As String
        Dim str As String = Nothing
        If Not keys Is Nothing Then
            For Each k As String In keys
                If Not str Is Nothing Then
                    str += ","
                End If
                str += k
            Next
        End If
        Return str
    End Function

    Public Function ElementToJson(element As Hashtable, region As Region) As String
        Dim elements As New List(Of Hashtable)
        Dim regions As New List(Of Region)
        elements.Add(element)
        regions.Add(region)
        Return ElementToJson(elements, regions)
    End Function
    ''' <summary>
    ''' Writes two parallel arrays, "elements" and "regions". Region i belongs to element i, so both
    ''' lists must have the same length and order for JsonToElement to pair them back.
    ''' </summary>
    Public Function ElementToJson(elements As List(Of Hashtable), regions As List(Of Region)) As String
        Dim data As New Hashtable()
        Dim ds As New ArrayList
        For Each element As Hashtable In elements
            ds.Add(element)
        Next
        data("elements") = ds

        Dim rs As New ArrayList
        For Each region As Region In regions
            Dim r As New Hashtable()
            r("left") = region.Left
            r("top") = region.Top
            r("right") = region.Right
            r("bottom") = region.Bottom
            rs.Add(r)
        Next
        data("regions") = rs

        Dim sb As New StringBuilder()
        Json.MJson.WriteTree(data, New StringWriter(sb))
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Valid stays False unless the whole payload parsed. MergedContext is the bounding box of all
    ''' regions read.
    ''' </summary>
    Public Class JsonToElementResult
        Public Valid As Boolean = False
        Public ElementDescs As List(Of Hashtable) = New List(Of Hashtable)
        Public Regions As List(Of Region) = New List(Of Region)
        Public MergedContext As Region
    End Class
    ''' <summary>
    ''' Reads the payload written by ElementToJson. Any exception, such as bad JSON, a non-hash root
    ''' or a missing "elements" or "regions" key, is swallowed and leaves Valid False. Entries added
    ''' before the failure remain in the lists.
    ''' </summary>
    Public Function JsonToElement(jsonText As String, contentRegion As Region) As JsonToElementResult
        Dim res As New JsonToElementResult()
        Try
            Dim descs As Hashtable = Json.MJson.MakeTree(New StringReader(jsonText))
            If Not descs Is Nothing Then
                For Each desc As Hashtable In descs("elements")
                    res.ElementDescs.Add(desc)
                Next
                For Each reg As Hashtable In descs("regions")
                    Dim r As New Region()
                    r.Left = reg("left")
                    r.Top = reg("top")
                    r.Right = reg("right")
                    r.Bottom = reg("bottom")
                    res.Regions.Add(r)
                Next

                ' MergeRegion returns Nothing when the regions array is empty, and Valid is still
                ' set True in that case.
                res.MergedContext = MergeRegion(res.Regions)
                res.Valid = True
            End If
        Catch ex As Exception
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Resolves the layout stored in the element description against the given containing region,
    ''' using the report component's layout design.
    ''' </summary>
    Public Function GetElementRegion(region As Region, desc As Hashtable) As Region
        Return New ElementLayoutDesign(New ElementDesign(desc).Child("layout")).GetRegion(region)
    End Function

    ''' <summary>
    ''' A reversed edge is measured from the far side of the containing region. When x1 is present
    ''' without rev_x1, the late-bound Nothing converts to False. When x1 is absent, it counts as
    ''' not reversed.
    ''' </summary>
    Public Function GetX1Rev(layout As Hashtable) As Boolean
        If Not layout Is Nothing AndAlso layout.ContainsKey("x1") Then
            Return layout("rev_x1")
        End If
        Return False
    End Function
    ''' <summary>
    ''' An absent x2 counts as reversed, which the setters below treat as zero from the right edge.
    ''' A present x2 without rev_x2 is not reversed.
    ''' </summary>
    Public Function GetX2Rev(layout As Hashtable) As Boolean
        If layout Is Nothing OrElse Not layout.ContainsKey("x2") Then
            Return True
        End If
        Return layout("rev_x2")
    End Function
    ''' <summary>
    ''' Same rule as GetX1Rev for the top edge.
    ''' </summary>
    Public Function GetY1Rev(layout As Hashtable) As Boolean
        If Not layout Is Nothing AndAlso layout.ContainsKey("y1") Then
            Return layout("rev_y1")
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same rule as GetX2Rev for the bottom edge; an absent y2 counts as reversed.
    ''' </summary>
    Public Function GetY2Rev(layout As Hashtable) As Boolean
        If layout Is Nothing OrElse Not layout.ContainsKey("y2") Then
            Return True
        End If
        Return layout("rev_y2")
    End Function
    ''' <summary>
    ''' Changes how x1 is stored without moving the edge, by mirroring it across the region width.
    ''' Example: width 100 and x1 20 become x1 80 with rev_x1 True. The flag key is removed instead
    ''' of being set False, so unreversed layouts keep no extra key. layout must not be Nothing.
    ''' </summary>
    Public Sub SetX1Rev(region As Region, layout As Hashtable, rev As Boolean)
        If Not GetX1Rev(layout) = rev Then
            ' An absent x1 reads as Nothing, which late-binds to 0. Reversing it therefore stores
            ' the full width, the same edge measured from the right.
            layout("x1") = region.GetWidth() - layout("x1")
            If rev Then
                layout("rev_x1") = True
            Else
                If layout.ContainsKey("rev_x1") Then
                    layout.Remove("rev_x1")
                End If
            End If
        End If
    End Sub
    Public Sub SetY1Rev(region As Region, layout As Hashtable, rev As Boolean)
        If Not GetY1Rev(layout) = rev Then
            layout("y1") = region.GetHeight() - layout("y1")
            If rev Then
                layout("rev_y1") = True
            Else
                If layout.ContainsKey("rev_y1") Then
                    layout.Remove("rev_y1")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Example: with x2 absent, the edge counts as reversed, so setting rev False stores x2 equal
    ''' to the width and leaves no rev_x2 key, which keeps the edge at the right side.
    ''' </summary>
    Public Sub SetX2Rev(region As Region, layout As Hashtable, rev As Boolean)
        If Not GetX2Rev(layout) = rev Then
            layout("x2") = region.GetWidth() - layout("x2")
            If rev Then
                layout("rev_x2") = True
            Else
                If layout.ContainsKey("rev_x2") Then
                    layout.Remove("rev_x2")
                End If
            End If
        End If
    End Sub
    Public Sub SetY2Rev(region As Region, layout As Hashtable, rev As Boolean)
        If Not GetY2Rev(layout) = rev Then
            layout("y2") = region.GetHeight() - layout("y2")
            If rev Then
                layout("rev_y2") = True
            Else
                If layout.ContainsKey("rev_y2") Then
                    layout.Remove("rev_y2")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the companion data file path next to the report: the same directory and base name
    ''' with the .rrdt extension. Example: a report at C:\r\a.rrd maps to C:\r\a.rrdt.
    ''' </summary>
    Public Function GetRelatedDataPath(path As String) As String
        Return System.IO.Path.GetDirectoryName(path) & "\" & System.IO.Path.GetFileNameWithoutExtension(path) & ".rrdt"
    End Function

    ''' <summary>
    ''' Works on a deep copy, so the caller's description is not modified. The marker element is
    ''' appended to the first content of the top group, which must exist. RemoveTrialElement finds
    ''' it by its fixed id.
    ''' </summary>
    Public Function AddTrialElement(desc As Hashtable) As Hashtable
        Dim d As Hashtable = CloneDesc(desc)
        Dim cont As Hashtable = d("group")("contents")(0)
        If Not cont.ContainsKey("elements") Then
            cont("elements") = New ArrayList()
        End If
        Dim element As New Hashtable()
        element("_") = "この要素は手動で編集・削除しないで下さい"
        element("type") = "text"
        element("id") = "__trial__"
        element("text") = "RapidReport http://product.example/ 評価版"
        element("color") = "gray"
        element("background") = True

        ' Only y2 is set. Under the Get*Rev defaults this leaves x1 and y1 unreversed and x2
        ' reversed, and y2 is not reversed.
        Dim l As New Hashtable()
        l("y2") = 10
        element("layout") = l

        Dim f As New Hashtable()
        f("size") = 10
        element("font") = f

        cont("elements").Add(element)

        Return d
    End Function
    ''' <summary>
    ''' Edits the description in place and drops every element whose id is the trial id. Elements
    ''' with no id read as Nothing, do not match and are kept. Any error, such as a missing group or
    ''' contents, is swallowed and leaves the description unchanged.
    ''' </summary>
    Public Sub RemoveTrialElement(desc As Hashtable)
        Try
            Dim cont As Hashtable = desc("group")("contents")(0)
            If cont.ContainsKey("elements") Then
                Dim es As New ArrayList()
                For Each ed As Hashtable In cont("elements")
                    If Not ed("id") = "__trial__" Then
                        es.Add(ed)
                    End If
                Next
                ' Removing the key when the list becomes empty restores the shape of a description
                ' that had no elements before AddTrialElement ran, so DescEq sees the two as
                ' equal.
                If es.Count = 0 Then
                    cont.Remove("elements")
                Else
                    cont("elements") = es
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub
End Module
