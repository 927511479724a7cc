' Writes a report design to a stream as Shift_JIS comma-separated text, one row per content design
' and one per element, with content rows starting with the literal "content". Save starts at the
' report's top group, and _WriteGroup and _WriteContent then call each other to walk the tree
' depth-first. Each content row is followed by its element rows, then its sub-content rows, then
' its nested group. Text fields go through _Sanitize. Layout fields are built as size or rectangle
' strings.
Imports jp.co.systembase.report.component
Imports System.Text

Module ExportPropsUtil

    ''' <summary>
    ''' The Using block disposes the StreamWriter, which also closes s, so the caller cannot write
    ''' to the stream afterwards.
    ''' </summary>
    Public Sub Save(ByVal s As System.IO.Stream, ByVal reportDesign As jp.co.systembase.report.ReportDesign)
        Dim enc As Encoding = Encoding.GetEncoding("Shift_JIS")
        Using sw As New System.IO.StreamWriter(s, enc)
            _WriteGroup(sw, reportDesign.GroupDesign)
        End Using
    End Sub

    Private Sub _WriteGroup(ByVal sw As System.IO.StreamWriter, ByVal gd As GroupDesign)
        For Each cd As ContentDesign In gd.ContentDesigns
            _WriteContent(sw, cd)
        Next
    End Sub

    ''' <summary>
    ''' A content row has six fields: content, caption, id, layout, visibility condition and
    ''' existence condition. A content with no base content gets a size layout, and one with a base
    ''' content gets a rectangle layout.
    ''' </summary>
    Private Sub _WriteContent(ByVal sw As System.IO.StreamWriter, ByVal cd As ContentDesign)
        sw.Write("content,")
        sw.Write(_Sanitize(cd.Caption) + ",")
        sw.Write(_Sanitize(cd.Id) + ",")
        If cd.BaseContentDesign Is Nothing Then
            sw.Write(_ContentLayout(cd) + ",")
        Else
            sw.Write(_SubContentLayout(cd) + ",")
        End If
        sw.Write(_Sanitize(cd.VisibilityCond) + ",")
        sw.Write(_Sanitize(cd.ExistenceCond))
        sw.WriteLine()
        If cd.Desc.ContainsKey("elements") Then
            ' The value stored under "elements" is enumerated late-bound, and each item must be a
            ' Hashtable describing one element.
            For Each d As Hashtable In cd.Desc("elements")
                _WriteElement(sw, d)
            Next
        End If
        If Not cd.SubContentDesigns Is Nothing Then
            For Each subCd As ContentDesign In cd.SubContentDesigns
                _WriteContent(sw, subCd)
            Next
        End If
        If Not cd.GroupDesign Is Nothing Then
            _WriteGroup(sw, cd.GroupDesign)
        End If
    End Sub

    Private Sub _WriteElement(ByVal sw As System.IO.StreamWriter, ByVal d As Hashtable)
        ' The type is written bare, without quotes, and a missing type becomes an empty field
        ' because & treats Nothing as "".
        sw.Write(d("type") & ",")
        sw.Write(_Sanitize(d("caption")) + ",")
        sw.Write(_Sanitize(d("id")) + ",")
        sw.Write(_ElementLayout(d) + ",")
        sw.Write(_Sanitize(d("visibility_cond")) + ",")
        ' "exp" is used in preference to "text". If neither key is present the row ends with a
        ' trailing comma, so every element row still has six fields.
        If d.ContainsKey("exp") Then
            sw.Write(_Sanitize(d("exp")))
        ElseIf d.ContainsKey("text") Then
            sw.Write(_Sanitize(d("text")))
        End If
        sw.WriteLine()
    End Sub

    ''' <summary>
    ''' For example, ab"c becomes "ab""c". Nothing gives an empty unquoted field, while an empty
    ''' string gives "", so a missing value and an empty one stay distinguishable.
    ''' </summary>
    Private Function _Sanitize(v As String) As String
        If Not v Is Nothing Then
            Return """" + v.Replace("""", """""").Replace(vbCrLf, vbLf) + """"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Gives the initial size or 0, followed by -max or -&lt;max&gt; unless the content cannot
    ''' extend. For example, Initial 10 with no max gives 10-max, and the same size marked not
    ''' extendable gives just 10. The value is left unquoted because it contains no comma.
    ''' </summary>
    Private Function _ContentLayout(ByVal cd As ContentDesign) As String
        Dim s As String = ""

        If cd.Size.SpecInitial Then
            s &= cd.Size.Initial
        Else
            s += "0"
        End If

        If Not cd.Size.NotExtendable Then
            If cd.Size.SpecMax Then
                s &= "-" & cd.Size.Max
            Else
                s += "-max"
            End If
        End If


        Return s
    End Function

    ''' <summary>
    ''' The rectangle is wrapped in quotes because it contains commas. Unspecified start coordinates
    ''' default to 0 and unspecified end coordinates to max. An R suffix marks a reversed
    ''' coordinate, so X1=5 reversed with nothing else set gives "(5R,0)-(max,max)".
    ''' </summary>
    Private Function _SubContentLayout(ByVal cd As ContentDesign) As String
        Dim s As String = """("
        If cd.Layout.SpecX1 Then
            s &= cd.Layout.X1 & IIf(cd.Layout.RevX1, "R", "") & ","
        Else
            s += "0,"
        End If
        If cd.Layout.SpecY1 Then
            s &= cd.Layout.Y1 & IIf(cd.Layout.RevY1, "R", "") & ")-("
        Else
            s += "0)-("
        End If
        If cd.Layout.SpecX2 Then
            s &= cd.Layout.X2 & IIf(cd.Layout.RevX2, "R", "") & ","
        Else
            s += "max,"
        End If
        If cd.Layout.SpecY2 Then
            s &= cd.Layout.Y2 & IIf(cd.Layout.RevY2, "R", "") & ")"""
        Else
            s += "max)"""
        End If
        Return s
    End Function

    Private Function _ElementLayout(ByVal d As Hashtable) As String
        ' With no layout the element spans the whole area.
        If Not d.ContainsKey("layout") Then
            Return """(0,0)-(max,max)"""
        End If
        Dim layout As Hashtable = d("layout")
        Dim s As String = """("
        If layout.ContainsKey("x1") Then
            ' A missing rev_ key reads as Nothing, which IIf converts to False, so no R is added.
            s &= layout("x1") & IIf(layout("rev_x1"), "R", "") & ","
        Else
            s += "0,"
        End If
        If layout.ContainsKey("y1") Then
            s &= layout("y1") & IIf(layout("rev_y1"), "R", "") & ")-("
        Else
            s += "0)-("
        End If
        If layout.ContainsKey("x2") Then
            s &= layout("x2") & IIf(layout("rev_x2"), "R", "") & ","
        Else
            s += "max,"
        End If
        If layout.ContainsKey("y2") Then
            s &= layout("y2") & IIf(layout("rev_y2"), "R", "") & ")"""
        Else
            s += "max)"""
        End If
        Return s
    End Function

End Module
