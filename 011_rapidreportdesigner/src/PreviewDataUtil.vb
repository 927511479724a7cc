' Builds and reshapes preview data for report designs, and finds which names a design's
' expressions read. Preview data is a Hashtable with "global", "page" and "data" entries, where
' "data" maps group ids to tables holding "cols" and a list of rows. DataRefact supplies a default
' structure and filters groups, DataColRefact remaps row columns, and ParseValue turns strings
' into typed values. The CollectX functions walk the report design, then its group designs, then
' their content designs, recursively; each expression goes to a _CCollector whose parser raises
' CreateMethod events, and the handler files each referenced name as a data column, global key or
' page key.
Imports System.Text
Imports jp.co.systembase.report

Public Module PreviewDataUtil

    ''' <summary>
    ''' An empty group table: "cols" holds column names and "data" holds rows, each row itself an
    ''' ArrayList.
    ''' </summary>
    Public Function CreateData() As Hashtable
        Dim data As New Hashtable
        data.Add("cols", New ArrayList)
        data.Add("data", New ArrayList)
        Return data
    End Function

    ''' <summary>
    ''' Returns the given Hashtable itself, changed in place, or a new structure when data is
    ''' Nothing. When groupList is given, "data" is replaced by a table keeping only listed ids that
    ''' exist; for example, groupList {"a","x"} over groups "a" and "b" keeps only "a".
    ''' </summary>
    Public Function DataRefact(data As Hashtable, groupList As List(Of String)) As Hashtable
        Dim data2 As Hashtable = data
        If data2 Is Nothing Then
            data2 = New Hashtable
            data2("global") = New ArrayList
            data2("page") = New ArrayList
            data2("data") = New Hashtable
            data2("data")("[root]") = CreateData()
            ' The root group gets one empty row, so it yields a single record rather than none.
            data2("data")("[root]")("data").Add(New ArrayList)
        End If
        If groupList IsNot Nothing Then
            Dim data3 As New Hashtable
            Dim data2_data As Hashtable = data2("data")
            For Each gid As String In groupList
                If data2_data.ContainsKey(gid) Then
                    data3(gid) = data2_data(gid)
                End If
            Next
            data2("data") = data3
        End If
        Return data2
    End Function

    ''' <summary>
    ''' Rebuilds each row so position i holds the source value at column map(i), or Nothing where
    ''' map(i) is Nothing. For example, map {2, Nothing, 0} turns row {a,b,c} into {c, Nothing, a}.
    ''' The map's length sets the new row width, and an index past a row's end throws.
    ''' </summary>
    Public Sub DataColRefact(data As Hashtable, map As ArrayList, cols As ArrayList)
        Dim datas As New ArrayList

        Dim d As ArrayList = data("data")
        For Each r As ArrayList In d
            Dim arr As New ArrayList
            For i As Integer = 0 To map.Count - 1
                If map(i) IsNot Nothing Then
                    Dim col As Integer = map(i)
                    arr.Add(r(col))
                Else
                    arr.Add(Nothing)
                End If
            Next
            datas.Add(arr)
        Next

        data("cols") = cols
        data("data") = datas
    End Sub

    ''' <summary>
    ''' Rows sharing a key overwrite each other, so the last value wins.
    ''' </summary>
    Public Function CreateDictionary(l As ArrayList) As Dictionary(Of String, Object)
        Dim map As New Dictionary(Of String, Object)
        For Each row As Hashtable In l
            Dim key As String = row("key")
            Dim value As Object = ParseValue(row("value"))
            If map.ContainsKey(key) Then
                map(key) = value
            Else
                map.Add(key, value)
            End If
        Next
        Return map
    End Function

    ''' <summary>
    ''' Tries a date first, then quoted text, then a decimal, and otherwise returns the string
    ''' unchanged; Nothing or empty gives Nothing.
    ''' </summary>
    Public Function ParseValue(v As String) As Object
        If String.IsNullOrEmpty(v) Then
            Return Nothing
        End If

        Dim dt As DateTime
        Dim patterns() As String = {
            "yyyy/M/d H:m:s",
            "yyyy-M-d H:m:s",
            "yy/M/d H:m:s",
            "yy-M-d H:m:s",
            "yyyy/M/d",
            "yyyy-M-d",
            "yy/M/d",
            "yy-M-d"
        }
        ' The single-letter fields accept one or two digits, so both "2020/1/5" and "2020/01/05"
        ' match. Nothing as provider means the current culture, and Nothing as style means
        ' DateTimeStyles.None.
        If DateTime.TryParseExact(v, patterns, Nothing, Nothing, dt) Then
            Return dt
        End If
        ' A leading apostrophe forces text: "'123" yields the string "123" rather than a number.
        If v.StartsWith("'") Then
            Return v.Substring(1)
        End If
        Dim decimalValue As Decimal
        ' The decimal parse runs only when the byte count in code page 932 equals the character
        ' count, that is, when every character encodes to a single byte. Strings containing
        ' multi-byte characters are never returned as decimals.
        If Encoding.GetEncoding(932).GetByteCount(v) = v.Length AndAlso Decimal.TryParse(v, decimalValue) Then
            Return decimalValue
        End If

        Return v
    End Function

    '-----------------------------------------------------
    ' データのカラムをコレクトする
    '-----------------------------------------------------
    Public Function CollectDataCols(env As Environment) As List(Of String)
        ' Each call uses a fresh collector, so results never carry over between calls.
        Dim collector As New _CCollector(env)

        ' レポート全体（設定とかグループ以外）
        collect(env.ReportDesign, collector)

        Return collector.DataCols
    End Function
    ''' <summary>
    ''' Collects the columns needed by one group: the keys of its enclosing groups first, then its
    ''' own contents. Passing False scans the group even when preview data overrides it.
    ''' </summary>
    Public Function CollectDataCols(env As Environment, groupDesign As component.GroupDesign) As List(Of String)
        Dim collector As New _CCollector(env)

        collector.AddParentGroupKeyDataCol(groupDesign)
        collect(groupDesign, collector, False)

        Return collector.DataCols
    End Function

    '-----------------------------------------------------
    ' グローバルキーをコレクトする
    '-----------------------------------------------------
    Public Function CollectGlobalKeys(env As Environment) As List(Of String)
        ' Performs the same full walk as CollectDataCols; only the list returned differs.
        Dim collector As New _CCollector(env)

        ' レポート全体（設定とかグループ以外）
        collect(env.ReportDesign, collector)

        Return collector.GlobalKeys
    End Function

    '-----------------------------------------------------
    ' ページキーをコレクトする
    '-----------------------------------------------------
    Public Function CollectPageKeys(env As Environment) As List(Of String)
        Dim collector As New _CCollector(env)

        ' レポート全体（設定とかグループ以外）
        collect(env.ReportDesign, collector)

        Return collector.PageKeys
    End Function

    '-----------------------------------------------------
    ' レポートデザイン内で使われている項目をコレクトする
    '-----------------------------------------------------
    Private Sub collect(reportDesign As ReportDesign, collector As _CCollector)

        ' カスタムフィールド
        If reportDesign.CustomFields IsNot Nothing Then
            ' A custom field's name goes into Ignores so later references to it are not reported
            ' as data columns, while its expression is still parsed. Ignores is checked only when
            ' a column is added, so a reference parsed earlier stays.
            For Each cfname As String In reportDesign.CustomFields.Keys
                collector.Ignores.Add(cfname)
                collector.Collect(reportDesign.CustomFields(cfname))
            Next
        End If

        ' グループ
        collect(reportDesign.GroupDesign, collector, collector.DataOverriden(reportDesign.GroupDesign))

    End Sub


    '--------------------------------------------------------
    ' グループデザイン内で使われている項目をコレクトする
    '--------------------------------------------------------
    Private Sub collect(groupDesign As component.GroupDesign, collector As _CCollector, overriden As Boolean)

        ' 連番開始値連番最大数
        collector.Collect(groupDesign.Layout.MaxCountExp)

        ' データがオーバーライドされていないときは、自分の内容を調査
        If Not overriden Then
            ' カスタムフィールド
            If groupDesign.CustomFields IsNot Nothing Then
                ' Reached only when the preview data gives no rows for this group; otherwise the
                ' group's contents are skipped.
                For Each cfname As String In groupDesign.CustomFields.Keys
                    collector.Ignores.Add(cfname)
                    collector.Collect(groupDesign.CustomFields(cfname))
                Next
            End If

            ' スプリット文字列設定
            If groupDesign.SplitString IsNot Nothing Then
                ' The split expression is parsed, and the split key name is then excluded from
                ' data columns.
                collector.Collect(groupDesign.SplitString.Exp)
                collector.Ignores.Add(groupDesign.SplitString.Key)
            End If

            ' キー
            If groupDesign.Keys IsNot Nothing Then
                ' Keys and sort keys are taken as literal column names, without parsing.
                For Each key As String In groupDesign.Keys
                    collector.AddDataCol(key)
                Next
            End If
            ' ソートキー
            If groupDesign.SortKeys IsNot Nothing Then
                For Each key As String In groupDesign.SortKeys
                    collector.AddDataCol(key)
                Next
            End If


            ' Content designs and their nested groups are visited depth-first.
            For Each cdesign As component.ContentDesign In groupDesign.ContentDesigns
                collect(cdesign, collector)
            Next
        End If

    End Sub


    '--------------------------------------------------------
    ' コンテンツデザイン内で使われている項目をコレクトする
    '--------------------------------------------------------
    Private Sub collect(contentDesign As component.ContentDesign, collector As _CCollector)

        ' 変数
        If contentDesign.Variables IsNot Nothing Then
            ' Only the variables' expressions are parsed; their names are not added to Ignores.
            For Each v As String In contentDesign.Variables.Keys
                collector.Collect(contentDesign.Variables(v))
            Next
        End If
        ' 存在条件
        collector.Collect(contentDesign.ExistenceCond)
        ' 表示条件
        collector.Collect(contentDesign.VisibilityCond)

        ' サイズ
        collector.Collect(contentDesign.Size.InitialExp)
        collector.Collect(contentDesign.Size.MaxExp)

        ' メインエレメント
        If contentDesign.Desc.ContainsKey("elements") Then
            ' Each element's type lists its properties, and each property's type decides how its
            ' value is read. "expression" is one expression, "text" has its embedded expressions
            ' extracted, and "customize" is a list of cond/exp pairs; other property types are
            ' skipped.
            For Each e As Hashtable In contentDesign.Desc("elements")

                Dim type As String = e("type")

                For Each prop As Hashtable In DesignerUtil.GetAllProperties(collector.Env.GetElementType(type))
                    Select Case prop("type")
                        Case "expression"
                            collector.Collect(e(prop("key")))
                        Case "text"
                            collector.CollectEmbeddedText(e(prop("key")))
                        Case "customize"
                            collector.CollectCustomize(e(prop("key")))

                    End Select
                Next

            Next
        End If

        ' サブコンテンツ
        If contentDesign.SubContentDesigns IsNot Nothing Then
            For Each cdesign As component.ContentDesign In contentDesign.SubContentDesigns
                collect(cdesign, collector)
            Next
        End If

        ' グループ
        If contentDesign.GroupDesign IsNot Nothing Then
            ' For a nested group whose id already has preview data, only its max count expression
            ' is parsed.
            collect(contentDesign.GroupDesign, collector, collector.DataOverriden(contentDesign.GroupDesign))
        End If

    End Sub

    ''' <summary>
    ''' Gathers names found while parsing into lists kept free of duplicates in first-seen order.
    ''' Results arrive only through the parser's CreateMethod event, which fires as expressions are
    ''' parsed.
    ''' </summary>
    Private Class _CCollector

        Public Env As Environment
        Public Ignores As New List(Of String)
        Public DataCols As New List(Of String)
        Public GlobalKeys As New List(Of String)
        Public PageKeys As New List(Of String)

        WithEvents parser As expression.Parser
        Dim textProcessor As expression.EmbeddedTextProcessor

        Public Sub New(env As Environment)
            Me.Env = env
            Me.parser = New expression.Parser(env.ReportSetting)
            Me.textProcessor = New expression.EmbeddedTextProcessor()
        End Sub

        ''' <summary>
        ''' Parse errors are swallowed, so an invalid or Nothing expression contributes no names.
        ''' </summary>
        Public Sub Collect(exp As String)
            Try
                parser.Parse(exp)
            Catch ex As Exception
            End Try
        End Sub
        Public Sub CollectEmbeddedText(text As String)
            Dim exps As List(Of String) = textProcessor.ExtractExpressions(text)
            If exps IsNot Nothing Then
                For Each exp As String In exps
                    Me.Collect(exp)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Each entry is a Hashtable whose "cond" and "exp" values are both parsed.
        ''' </summary>
        Public Sub CollectCustomize(customize As ArrayList)
            If customize IsNot Nothing Then
                For Each o As Hashtable In customize
                    Me.Collect(o("cond"))
                    Me.Collect(o("exp"))
                Next
            End If
        End Sub

        ''' <summary>
        ''' A method with no key, or a key listed in Env.FieldAccessors, reads a data column named
        ''' by param. The keys "global" and "page" feed those lists, and any other key is ignored.
        ''' </summary>
        Private Sub parser_CreateMethod(method As method.IMethod, methodKey As String, param As String, scope As String, unit As String) Handles parser.CreateMethod
            If methodKey Is Nothing OrElse Env.FieldAccessors.Contains(methodKey) Then
                AddDataCol(param)
            ElseIf methodKey.Equals("global") Then
                AddGlobalKey(param)
            ElseIf methodKey.Equals("page") Then
                AddPageKey(param)
            End If
        End Sub

        Public Sub AddDataCol(col As String)
            ' Nothing, ignored names and duplicates are skipped.
            If col IsNot Nothing AndAlso Not Ignores.Contains(col) AndAlso Not DataCols.Contains(col) Then
                DataCols.Add(col)
            End If
        End Sub
        Public Sub AddGlobalKey(key As String)
            If key IsNot Nothing AndAlso Not GlobalKeys.Contains(key) Then
                GlobalKeys.Add(key)
            End If
        End Sub
        Public Sub AddPageKey(key As String)
            If key IsNot Nothing AndAlso Not PageKeys.Contains(key) Then
                PageKeys.Add(key)
            End If
        End Sub

        Public Function DataOverriden(groupDesign As component.GroupDesign) As Boolean
            If groupDesign.Id Is Nothing Then
                Return False
            End If
            ' A group counts as overridden when the preview data's "data" table already has its
            ' id; a group without an id never does.
            Return Env.PreviewData("data").ContainsKey(groupDesign.Id)
        End Function

        '--------------------------------------------------------
        ' データコレクト用。親グループのキーをデータに追加する
        '--------------------------------------------------------
        Public Sub AddParentGroupKeyDataCol(groupDesign As component.GroupDesign)
            ' Starts at the group that holds this group's parent content, so the given group's own
            ' keys are not added here.
            If groupDesign.ParentContentDesign IsNot Nothing Then
                ' 親のコンテナがある場合
                _AddParentGroupKeyDataCol_aux(groupDesign.ParentContentDesign.ParentGroupDesign)
            End If
        End Sub
        ''' <summary>
        ''' Recurses up to the outermost group before adding keys, so keys come out ordered from
        ''' outermost to innermost. Detail groups add none.
        ''' </summary>
        Private Sub _AddParentGroupKeyDataCol_aux(groupDesign As component.GroupDesign)
            If groupDesign.ParentContentDesign IsNot Nothing Then
                ' さらにもう一個上
                _AddParentGroupKeyDataCol_aux(groupDesign.ParentContentDesign.ParentGroupDesign)
            End If
            If Not groupDesign.Detail AndAlso groupDesign.Keys IsNot Nothing Then
                For Each key As String In groupDesign.Keys
                    AddDataCol(key)
                Next
            End If
        End Sub

    End Class


    '--------------------------------------------------------
    ' Windows改行(\r\n)に正規化する
    '--------------------------------------------------------
    Public Function RegularizeCRLF(t As String) As String
        ' Turns each lone CR, lone LF or CR LF pair into one CRLF, with cr marking a CR not yet
        ' written. Example: "a\rb\n\r\nc" becomes "a\r\nb\r\n\r\nc". A Nothing input throws.
        Dim s As New StringBuilder()

        Dim i As Integer = 0
        Dim cr As Boolean = False
        While i < t.Length
            Dim c As Char = t(i)
            If c = ControlChars.Cr Then
                ' A second CR in a row writes the earlier CR as its own line break.
                If cr Then
                    s.Append(ControlChars.CrLf)
                End If
                cr = True
            ElseIf c = ControlChars.Lf Then
                ' An LF after a pending CR merges with it into a single CRLF.
                s.Append(ControlChars.CrLf)
                cr = False
            Else
                If cr Then
                    s.Append(ControlChars.CrLf)
                End If
                cr = False
                s.Append(c)
            End If
            i += 1
        End While
        ' A CR at the very end is still pending and is written here.
        If cr Then
            s.Append(ControlChars.CrLf)
        End If
        Return s.ToString
    End Function

End Module
