' Shared helpers for the property grid that build header and caption fields, hidden nested child
' contents, input schemas and combo option tables. A properties object is attached to a record's
' "properties" field by SetProperties or SetListProperties and read back by the Get*Properties
' overloads. The field overloads look first at the field's own record and then at the parent
' record of its content. Comma lists are converted between text and ArrayList, and the small
' button images are drawn on first request and cached in module fields.
Imports System
Imports System.Data
Imports System.Collections
Imports System.Drawing
Imports System.Windows.Forms
Imports systembase.common.MEnum
Imports systembase.table
Imports systembase.common
Imports systembase.common.SCM
Imports systembase.common.Style

Module MPropertyUtil
    ''' <summary>
    ''' Each image stays Nothing until its getter first draws it; after that the same Image instance
    ''' is handed to every caller.
    ''' </summary>
    Private _addButtonImage As Image = Nothing
    Private _deleteButtonImage As Image = Nothing
    Private _disableButtonImage As Image = Nothing
    ''' <summary>
    ''' Builds the single header row (narrow, property, value columns) and then applies the header
    ''' table and border settings by their style keys.
    ''' </summary>
    Public Sub SetUpHeader(ByVal table As UTable)
        Dim lb As New CLayoutBuilder
        With table.HeaderContent.AddRecord  'ヘッダー
            .AddField("_narrow", New CCaptionFieldProvider, lb.Next)                                                      'ナローフィールド
            .AddField("_prop", New CCaptionFieldProvider("プロパティ"), lb.Next)                                          'プロパティ名表示フィールド
            .AddField("_value", New CCaptionFieldProvider("値"), lb.Next(1, 4))                                           '値表示フィールド
        End With
        table.HeaderContent.Setting = GetTableSetting("_table_header")                                                    'ヘッダーのテーブル設定を設定
        table.HeaderContent.BorderSetting = GetTableBorderSetting("_table_header_border")                                 'ヘッダーのテーブル罫線設定を設定
    End Sub
    ''' <summary>
    ''' When narrow is True the first field is a CNarrowChildFieldProvider with the "_narrow" style,
    ''' otherwise an empty caption with the "_placeholder" style. The caption is indented by one
    ''' space per nesting level of the record's content, so a caption at level 2 gets two leading
    ''' spaces.
    ''' </summary>
    Public Sub SetUpCaption(ByVal record As UTable.CRecord, ByVal lb As CLayoutBuilder, ByVal caption As String, Optional ByVal narrow As Boolean = False, Optional ByVal draggable As Boolean = False)
        If narrow Then
            record.AddField("_narrow", New CNarrowChildFieldProvider, lb.Next()).Setting = GetTableSetting("_narrow")  'ナローフィールド
        Else
            record.AddField("_narrow", New CCaptionFieldProvider, lb.Next()).Setting = GetTableSetting("_placeholder") 'ナローフィールド
        End If
        record.AddField("_caption", New CCaptionFieldProvider("".PadLeft(record.Content.Level()) & caption, draggable), lb.Next())                  '項目名表示フィールド
    End Sub
    ''' <summary>
    ''' Records built without SetUpCaption have no "_caption" field and are left unchanged.
    ''' </summary>
    Public Sub UpdateCaption(ByVal record As UTable.CRecord, ByVal caption As String)
        If record.Fields.ContainsKey("_caption") Then
            record.Fields("_caption").Value = caption
        End If
    End Sub
    ''' <summary>
    ''' The child starts hidden and is shown later by Visualize. Its style follows the parent's
    ''' nesting level: 0 gives "_nest0", 1 gives "_nest1", and every deeper level shares "_nest2".
    ''' </summary>
    Public Sub CreateChildContent(ByVal record As UTable.CRecord, ByVal limitIncludeFocusColor As Boolean)
        Dim child As UTable.CContent = record.CreateChild
        child.LimitIncludeFocusColor = limitIncludeFocusColor
        child.Visible = False
        Select Case record.Content.Level
            Case 0
                child.Setting = GetTableSetting("_nest0")
            Case 1
                child.Setting = GetTableSetting("_nest1")
            Case Else
                child.Setting = GetTableSetting("_nest2")
        End Select
    End Sub
    Public Function GetStringSchema() As CInputSchema
        Return MSCM.String(100000, ImeMode.NoControl, False, Nothing)
    End Function
    ''' <summary>
    ''' Differs from GetNum10Schema only in the first size argument (8 against 14) and in not
    ''' enabling negative values.
    ''' </summary>
    Public Function GetNumSchema() As CInputSchema
        Return MSCM.Number(8, 4, False, False, False).TrimFracIs(True).HAlignIs(UTable.EHAlign.Right)
    End Function
    Public Function GetNum10Schema() As CInputSchema
        Return MSCM.Number(14, 4, False, False, False).TrimFracIs(True).HAlignIs(UTable.EHAlign.Right).AllowNegativeIs(True)
    End Function
    Public Function GetIntSchema() As CInputSchema
        Return MSCM.Number(10, 0, False, False, False).HAlignIs(UTable.EHAlign.Right)
    End Function
    ''' <summary>
    ''' The combo reads its choices from a column named "value", which is the single column
    ''' GetSelectTable creates; an empty selection is not allowed.
    ''' </summary>
    Public Function GetComboSchema() As CInputSchema
        Dim schema As CInputSchema = MSCM.String(100, ImeMode.Disable, False, Nothing)
        schema.ControlTypeIs(EControlType.ComboPanel)
        schema.FieldNameIs("value")
        schema.ComboAllowNullIs(False)
        Return schema
    End Function
    ''' <summary>
    ''' Each item becomes one row. Items are iterated as String, so every element must convert to
    ''' String. An empty array yields a table with the column and no rows.
    ''' </summary>
    Public Function GetSelectTable(ByVal items() As Object) As DataTable
        Dim t As New DataTable
        t.Columns.Add("value", GetType(String))
        For Each i As String In items
            t.Rows.Add(New Object() {i})
        Next
        Return t
    End Function
    ''' <summary>
    ''' A record counts as a property root only after SetProperties or SetListProperties has added
    ''' its "properties" field.
    ''' </summary>
    Public Function IsPropertyRoot(ByVal record As UTable.CRecord) As Boolean
        Return record.Fields.ContainsKey("properties")
    End Function
    Public Sub SetProperties(ByVal record As UTable.CRecord, ByVal properties As Properties)
        record.AddField("properties", New CFieldProvider).Value = properties
    End Sub
    Public Sub SetListProperties(ByVal record As UTable.CRecord, ByVal listProperties As SubListProperties)
        record.AddField("properties", New CFieldProvider).Value = listProperties
    End Sub
    ''' <summary>
    ''' Expects the record to already carry a "properties" field; returns Nothing when the stored
    ''' object is of another type.
    ''' </summary>
    Public Function GetProperties(ByVal record As UTable.CRecord) As Properties
        Dim p As Object = record.Fields("properties").Value
        If TypeOf p Is Properties Then
            Return CType(p, Properties)
        Else
            Return Nothing
        End If
    End Function
    Public Function GetListProperties(ByVal record As UTable.CRecord) As SubListProperties
        Dim p As Object = record.Fields("properties").Value
        If TypeOf p Is SubListProperties Then
            Return CType(p, SubListProperties)
        Else
            Return Nothing
        End If
    End Function
    Public Function GetListItemProperties(ByVal record As UTable.CRecord) As SubListItemProperties
        Dim p As Object = record.Fields("properties").Value
        If TypeOf p Is SubListItemProperties Then
            Return CType(p, SubListItemProperties)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Resolves in at most three steps: the field's own record if it is a property root, else the
    ''' parent record of its content (read without a root check), else the root Properties of the
    ''' table, which must be a UPropertyTable.
    ''' </summary>
    Public Function GetProperties(ByVal field As UTable.CField) As Properties
        If IsPropertyRoot(field.Record) Then
            Return GetProperties(field.Record)
        ElseIf Not field.Content.ParentRecord Is Nothing Then
            Return GetProperties(field.Content.ParentRecord)
        Else
            Return CType(field.Table, UPropertyTable).Properties
        End If
    End Function
    ''' <summary>
    ''' Same lookup as the Properties overload but without the table-level fallback, so a field
    ''' outside any list gets Nothing.
    ''' </summary>
    Public Function GetListProperties(ByVal field As UTable.CField) As SubListProperties
        If IsPropertyRoot(field.Record) Then
            Return GetListProperties(field.Record)
        ElseIf Not field.Content.ParentRecord Is Nothing Then
            Return GetListProperties(field.Content.ParentRecord)
        Else
            Return Nothing
        End If
    End Function
    Public Function GetListItemProperties(ByVal field As UTable.CField) As SubListItemProperties
        If IsPropertyRoot(field.Record) Then
            Return GetListItemProperties(field.Record)
        ElseIf Not field.Content.ParentRecord Is Nothing Then
            Return GetListItemProperties(field.Content.ParentRecord)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Splits on commas, trims each part and drops empty ones, so " a, ,b " gives [a, b]. An empty
    ''' string gives an empty list, while Nothing stays Nothing.
    ''' </summary>
    Public Function StrToArray(ByVal value As String) As ArrayList
        If Not value Is Nothing Then
            Dim array As New ArrayList
            For Each s As String In value.Split(","c)
                Dim v As String = s.Trim()
                If Not String.IsNullOrEmpty(v) Then
                    array.Add(v)
                End If
            Next
            Return array
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' An empty list returns Nothing rather than "", because result only gets a value inside the
    ''' loop. [" a", "b "] gives "a,b".
    ''' </summary>
    Public Function ArrayToStr(ByVal array As ArrayList) As String
        If array Is Nothing Then
            Return Nothing
        Else
            Dim result As String = Nothing
            For Each s As String In array
                If Not result Is Nothing Then
                    result = result & ","
                End If
                result = result & s.Trim
            Next
            Return result
        End If
    End Function
    ''' <summary>
    ''' Draws a plus sign on a 10x10 bitmap, with a vertical and a horizontal 3-pixel stroke
    ''' crossing at (4,4).
    ''' </summary>
    Public Function GetAddButtonImage() As Image
        If _addButtonImage Is Nothing Then
            _addButtonImage = New Bitmap(10, 10)
            Dim g As Graphics = Graphics.FromImage(_addButtonImage)
            Using p As New Pen(Color.FromArgb(255, 80, 128, 192), 3)
                g.DrawLine(p, 4, 0, 4, 9)
                g.DrawLine(p, 0, 4, 9, 4)
            End Using
            g.Dispose()
        End If
        Return _addButtonImage
    End Function

    ''' <summary>
    ''' Uses the same caching and draws an X from corner to corner.
    ''' </summary>
    Public Function GetDeleteButtonImage() As Image
        If _deleteButtonImage Is Nothing Then
            _deleteButtonImage = New Bitmap(10, 10)
            Dim g As Graphics = Graphics.FromImage(_deleteButtonImage)
            Using p As New Pen(Color.FromArgb(255, 192, 96, 80), 3)
                g.DrawLine(p, 0, 0, 9, 9)
                g.DrawLine(p, 0, 9, 9, 0)
            End Using
            g.Dispose()
        End If
        Return _deleteButtonImage
    End Function

    ''' <summary>
    ''' Uses the same caching and draws one horizontal bar at y=4.
    ''' </summary>
    Public Function GetDisableButtonImage() As Image
        If _disableButtonImage Is Nothing Then
            _disableButtonImage = New Bitmap(10, 10)
            Dim g As Graphics = Graphics.FromImage(_disableButtonImage)
            Using p As New Pen(Color.FromArgb(255, 192, 96, 80), 3)
                g.DrawLine(p, 0, 4, 9, 4)
            End Using
            g.Dispose()
        End If
        Return _disableButtonImage
    End Function
End Module
