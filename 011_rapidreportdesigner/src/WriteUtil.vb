' Serializes a report description, held as nested Hashtables and ArrayLists, into JSON through
' Newtonsoft's JsonWriter. WriteReport walks report, group, contents, elements and sub contents,
' and a content can hold another group, so the recursion goes as deep as the data nests. Each
' object writes its well-known keys in a fixed order, then every remaining key sorted by name,
' then its nested structures last. Indentation is switched through the writer's shared Formatting
' property, which the helpers set and often restore, so maps and lists below the named levels come
' out on one line. WriteElements and WriteArray serialize standalone lists onto a StreamWriter.
Imports Newtonsoft.Json

Module WriteUtil
  ' Report
  Public Sub WriteReport(ByVal w As JsonWriter, ByVal desc As Hashtable)
    w.Formatting = Formatting.Indented
    w.WriteStartObject()
    _writeKeyValueIf(w, desc, "version")
    _writeKeyArrayIf(w, desc, "monospaced_fonts")
    _writeKeyValueIf(w, desc, "memo")
    _writeKeyValueIf(w, desc, "name")
    _writeKeyValueIf(w, desc, "id")
    _writeKeyHashIf(w, desc, "paper")

    ' Keys named here are skipped because they are written in fixed positions around this call;
    ' e.g. keys version, title, author, group give version, then author, title, then group.
    _writeKeyValues(w, desc, _
    "version", _
    "monospaced_fonts", _
    "memo", _
    "name", _
    "id", _
    "paper", _
    "custom_fields", _
    "group")

    _writeKeyArrayIf(w, desc, "custom_fields")

    ' Group
    If desc.ContainsKey("group") Then
      w.WritePropertyName("group")
      ' desc("group") is an Object converted to Hashtable at the call, so a value of another type
      ' fails at run time with a cast error.
      _writeGroup(w, desc("group"))
    End If

    w.WriteEndObject()
  End Sub

  Private Sub _writeGroup(ByVal w As JsonWriter, ByVal desc As Hashtable)
    w.Formatting = Formatting.Indented
    w.WriteStartObject()
    _writeKeyValueIf(w, desc, "name")
    _writeKeyValueIf(w, desc, "id")

    _writeKeyValues(w, desc, _
      "name", _
      "id", _
      "layout", _
      "custom_fields", _
      "contents")

    If desc.ContainsKey("layout") Then
      w.WritePropertyName("layout")
      _writeGroupLayout(w, desc("layout"))
    End If

    _writeKeyArrayIf(w, desc, "custom_fields")

    ' content
    If desc.ContainsKey("contents") Then
      w.WritePropertyName("contents")
      w.WriteStartArray()
      ' Every item of contents must be a Hashtable, and each content may contain another group,
      ' which recurses back into _writeGroup.
      For Each content As Hashtable In desc("contents")
        _writeContent(w, content)
      Next
      w.WriteEndArray()
    End If

    w.WriteEndObject()
  End Sub

  Private Sub _writeGroupLayout(ByVal w As JsonWriter, ByVal desc As Hashtable)
    w.Formatting = Formatting.Indented
    w.WriteStartObject()
    ' Unlike the other levels, layout keys follow the Hashtable's own enumeration order and are
    ' not sorted; only locates gets an indented array, and the other keys go through
    ' _writeKeyValue so their nested values stay compact.
    For Each k As String In desc.Keys
      If k = "locates" Then
        w.WritePropertyName(k)
        _writeArray(w, desc("locates"), Formatting.Indented)
      Else
        _writeKeyValue(w, k, desc(k))
      End If
    Next
    w.WriteEndObject()
  End Sub

  Private Sub _writeContent(ByVal w As JsonWriter, ByVal desc As Hashtable)
    w.Formatting = Formatting.Indented
    w.WriteStartObject()
    _writeKeyValueIf(w, desc, "name")
    _writeKeyValueIf(w, desc, "id")
    _writeKeyHashIf(w, desc, "size")

    _writeKeyValues(w, desc, "name", _
                             "id", _
                             "size", _
                             "vars", _
                             "elements", _
                             "group", _
                             "sub")

    _writeKeyArrayIf(w, desc, "vars")

    ' Element
    If desc.ContainsKey("elements") Then
      ' _writeElements writes the "elements" property name itself, unlike the group and layout
      ' branches.
      _writeElements(w, desc("elements"))
    End If

    ' Group
    If desc.ContainsKey("group") Then
      w.WritePropertyName("group")
      _writeGroup(w, desc("group"))
    End If

    ' Sub Content
    If desc.ContainsKey("sub") Then
      _writeSubContents(w, desc("sub"))
    End If

    w.WriteEndObject()
  End Sub

  Private Sub _writeElements(ByVal w As JsonWriter, ByVal desc As ArrayList)
    w.WritePropertyName("elements")
    w.Formatting = Formatting.Indented
    w.WriteStartArray()
    For Each d As Hashtable In desc
      _writeElement(w, d)
    Next
    ' _writeElement returns with Formatting left at None, so resetting it here puts the closing
    ' bracket on its own line.
    w.Formatting = Formatting.Indented
    w.WriteEndArray()
  End Sub

  Private Sub _writeElement(ByVal w As JsonWriter, ByVal desc As Hashtable)
    ' The start brace is written while Indented so each element begins on a fresh line, then None
    ' keeps all its fields, layout included, on that one line.
    w.Formatting = Formatting.Indented
    w.WriteStartObject()
    w.Formatting = Formatting.None
    _writeKeyValueIf(w, desc, "name")
    _writeKeyValueIf(w, desc, "id")
    _writeKeyValueIf(w, desc, "type")

    If desc.ContainsKey("layout") Then
      _writeElementLayout(w, desc("layout"))
    End If

    _writeKeyValues(w, desc, "name", "id", "type", "layout")

    w.WriteEndObject()
  End Sub

  Private Sub _writeElementLayout(ByVal w As JsonWriter, ByVal desc As Hashtable)
    w.WritePropertyName("layout")
    w.WriteStartObject()
    ' Only these eight coordinates are written; any other key in an element's layout is lost,
    ' because _writeElement's _writeKeyValues call skips "layout" entirely.
    _writeKeyValueIf(w, desc, "x1")
    _writeKeyValueIf(w, desc, "y1")
    _writeKeyValueIf(w, desc, "x2")
    _writeKeyValueIf(w, desc, "y2")
    _writeKeyValueIf(w, desc, "rev_x1")
    _writeKeyValueIf(w, desc, "rev_y1")
    _writeKeyValueIf(w, desc, "rev_x2")
    _writeKeyValueIf(w, desc, "rev_y2")
    w.WriteEndObject()
  End Sub

  Private Sub _writeSubContents(ByVal w As JsonWriter, ByVal desc As ArrayList)
    w.WritePropertyName("sub")
    w.Formatting = Formatting.Indented
    w.WriteStartArray()
    For Each d As Hashtable In desc
      _writeContent(w, d)
    Next
    w.Formatting = Formatting.Indented
    w.WriteEndArray()
  End Sub

  Private Sub _writeHash(ByVal w As JsonWriter, ByVal h As Hashtable, ByVal f As Formatting)
    w.WriteStartObject()
    ' The start brace was already written under the caller's formatting; f governs only the
    ' contents, and the old value is restored after the closing brace so the caller's level is
    ' unchanged.
    Dim fmt As Formatting = w.Formatting
    w.Formatting = f

    Dim ordered_keys As New List(Of String)
    ' name and key lead, the rest follow sorted; e.g. keys key, width, name, align are written as
    ' name, key, align, width.
    If h.ContainsKey("name") Then ordered_keys.Add("name")
    If h.ContainsKey("key") Then ordered_keys.Add("key")

    Dim rest_keys = New List(Of String)
    For Each k As String In h.Keys
      If ordered_keys.Contains(k) = False Then
        rest_keys.Add(k)
      End If
    Next
    rest_keys.Sort()
    ordered_keys.AddRange(rest_keys)

    For Each k As String In ordered_keys
      _writeKeyValue(w, k, h(k))
    Next
    w.WriteEndObject()
    w.Formatting = fmt
  End Sub

  Private Sub _writeArray(ByVal w As JsonWriter, ByVal l As ArrayList, ByVal f As Formatting)
    w.WriteStartArray()
    Dim fmt = w.Formatting
    w.Formatting = f
    For Each v As Object In l
      _writeValue(w, v)
    Next
    w.WriteEndArray()
    w.Formatting = fmt
  End Sub

  Private Sub _writeKeyValueIf(ByVal w As JsonWriter, ByVal desc As Hashtable, ByVal k As String)
    If desc.ContainsKey(k) Then
      _writeKeyValue(w, k, desc(k))
    End If
  End Sub

  Private Sub _writeKeyHashIf(ByVal w As JsonWriter, ByVal desc As Hashtable, ByVal k As String)
    If desc.ContainsKey(k) Then
      w.WritePropertyName(k)
      _writeHash(w, desc(k), Formatting.Indented)
    End If
  End Sub

  Private Sub _writeKeyArrayIf(ByVal w As JsonWriter, ByVal desc As Hashtable, ByVal k As String)
    If desc.ContainsKey(k) Then
      w.WritePropertyName(k)
      _writeArray(w, desc(k), Formatting.Indented)
    End If
  End Sub

  ''' <summary>
  ''' Keys written elsewhere by the caller must be listed in ignores, otherwise they would be
  ''' written a second time here.
  ''' </summary>
  Private Sub _writeKeyValues(ByVal w As JsonWriter, ByVal desc As Hashtable, ByVal ParamArray ignores As String())
    Dim ordered_keys As New List(Of String)
    Dim ignores0 As New List(Of String)
    For Each i As String In ignores
      ignores0.Add(i)
    Next
    For Each k As String In desc.Keys
      If ignores0.Contains(k) = False Then
        ordered_keys.Add(k)
      End If
    Next
    ordered_keys.Sort()
    For Each k As String In ordered_keys
      _writeKeyValue(w, k, desc(k))
    Next
  End Sub

  Private Sub _writeKeyValue(ByVal w As JsonWriter, ByVal k As String, ByVal v As Object)
    ' A Boolean False produces no key at all, while True is written; this holds for every If
    ' helper, since they all come through here.
    If TypeOf v Is Boolean AndAlso Not v Then
      Exit Sub
    End If
    w.WritePropertyName(k)
    _writeValue(w, v)
  End Sub

  Private Sub _writeValue(ByVal w As JsonWriter, ByVal v As Object)
    ' Nothing is written as JSON null, so unlike False its key is kept.
    If v Is Nothing Then
      w.WriteNull()
      Exit Sub
    End If
    ' Maps and lists reached as plain values are always written compact with Formatting.None.
    If TypeOf v Is Hashtable Then
      _writeHash(w, v, Formatting.None)
    ElseIf TypeOf v Is ArrayList Then
      _writeArray(w, v, Formatting.None)
    Else
      w.WriteValue(v)
    End If
  End Sub

  Public Sub WriteElements(ByVal writer As System.IO.StreamWriter, ByVal desc As ArrayList)
    If Not desc Is Nothing Then
      Dim w As New JsonTextWriter(writer)
      w.Formatting = Formatting.Indented
      w.WriteStartArray()
      For Each d As Hashtable In desc
        _writeElement(w, d)
      Next
      w.Formatting = Formatting.Indented
      w.WriteEndArray()
    Else
      ' When desc is Nothing the stream gets no text at all, not "[]" or "null".
      writer.Write("")
    End If
  End Sub
  Public Sub WriteArray(ByVal writer As System.IO.StreamWriter, ByVal desc As ArrayList)
    If Not desc Is Nothing Then
      Dim w As New JsonTextWriter(writer)
      w.Formatting = Formatting.Indented
      w.WriteStartArray()
      For Each d As Hashtable In desc
        ' Each entry must be a Hashtable; it is written on one line with name and key first.
        _writeHash(w, d, Formatting.None)
      Next
      w.Formatting = Formatting.Indented
      w.WriteEndArray()
    Else
      writer.Write("")
    End If
  End Sub
End Module
