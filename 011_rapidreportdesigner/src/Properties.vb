' Builds and drives one page of a property editor: each SetUp method adds a caption, an input
' field, sometimes a button, and a "_help" field to a record of a UPropertyTable, and seeds the
' input from the Desc Hashtable. Plain fields, sub-property groups and sub-list groups are kept in
' separate key maps, and the default Value property reads and writes through them in that order.
' When an input validates, IsValid either rejects the value, restoring it from Desc, or lets it be
' committed as a designer.Modify that targets GetKey. The constructor creates the maps, so every
' SetUp call depends on ResetPropertyMap having run.
Imports System.ComponentModel
Imports jp.co.systembase.report.component
Imports System.Drawing
Imports systembase.table
Imports systembase.common
Imports systembase.common.SCM
Imports System.Windows.Forms

Public MustInherit Class Properties

    ''' <summary>
    ''' Called once for every plain property row and once for each sub-property or sub-list group,
    ''' with that row's key and Japanese caption, to build the value stored in its help field.
    ''' </summary>
    Public MustOverride Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider

    ''' <summary>
    ''' The default returns Nothing, and this value becomes the target of every designer.Modify
    ''' built by GetModifyTransaction and CommitImage, so a subclass that commits edits needs to
    ''' override it.
    ''' </summary>
    Public Overridable Function [GetKey]() As ObjectPicker
        Return Nothing
    End Function

    Public PropertyTable As UPropertyTable
    ''' <summary>
    ''' Every SetUp method reads Desc(key) to seed its field, and fieldValidating reads it again to
    ''' restore a rejected value, so it has to be set before any SetUp call.
    ''' </summary>
    Public Desc As Hashtable = Nothing
    ''' <summary>
    ''' Holds fields that take focus in place of the input field, for example the select button of
    ''' an image row, whose input field has no layout position.
    ''' </summary>
    Public FocusFieldMap As Dictionary(Of String, UTable.CField)
    ''' <summary>
    ''' Like the other maps, it is filled with Dictionary.Add, so the same key can be set up only
    ''' once between calls to ResetPropertyMap; a second Add throws ArgumentException.
    ''' </summary>
    Public PropertyFieldMap As Dictionary(Of String, CInputField)
    Public SubPropertiesMap As Dictionary(Of String, SubProperties)
    Public SubListPropertiesMap As Dictionary(Of String, SubListProperties)

    ''' <summary>
    ''' Lookup order is plain field, then sub-property group, then sub-list group. An unknown key
    ''' reads as Nothing, and writing to one does nothing.
    ''' </summary>
    Default Public Overridable Property Value(ByVal key As String) As Object
        Get
            If PropertyFieldMap.ContainsKey(key) Then
                Return PropertyFieldMap(key).Value

            ElseIf SubPropertiesMap.ContainsKey(key) Then
                ' A group is read as its whole Desc, not as a single field value.
                Return SubPropertiesMap(key).Desc

            ElseIf SubListPropertiesMap.ContainsKey(key) Then
                Return SubListPropertiesMap(key).Desc
            End If

            Return Nothing
        End Get
        Set(ByVal value As Object)
            If PropertyFieldMap.ContainsKey(key) Then
                PropertyFieldMap(key).Value = value
                Exit Property
            End If
            If SubPropertiesMap.ContainsKey(key) Then
                ' The value is cast with CType, so anything other than a Hashtable or Nothing
                ' throws InvalidCastException; the sub-list branch below expects an ArrayList in
                ' the same way.
                SubPropertiesMap(key).SetDesc(CType(value, Hashtable))
                Exit Property
            End If
            If SubListPropertiesMap.ContainsKey(key) Then
                SubListPropertiesMap(key).SetDesc(CType(value, ArrayList))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepting everything means fieldValidating commits every edit unless a subclass overrides
    ''' this.
    ''' </summary>
    Public Overridable Function IsValid(ByVal key As String, ByVal value As Object) As Boolean
        Return True
    End Function

    Public Overridable Sub UpdateSummary(ByVal recursive As Boolean)
    End Sub

    Public Function GetEnv() As Environment
        Return PropertyTable.Controller.Env
    End Function

    ''' <summary>
    ''' Returns both scrollbars to zero inside the table's render block; Focus(key) calls it before
    ''' it moves focus.
    ''' </summary>
    Public Overridable Sub ScrollTo()
        Using PropertyTable.RenderBlock
            PropertyTable.SetVScrollValue(0)
            PropertyTable.SetHScrollValue(0)
        End Using
    End Sub

    Public Overridable Sub Focus()
    End Sub

    ''' <summary>
    ''' Tries the maps in a fixed order, with FocusFieldMap first, so an image row focuses its
    ''' button and not its input field. For groups it focuses their default field. A Nothing or
    ''' unknown key only resets the scroll position.
    ''' </summary>
    Public Overridable Sub Focus(ByVal key As String)
        Using PropertyTable.RenderBlock
            ScrollTo()
            If Not key Is Nothing Then
                If FocusFieldMap.ContainsKey(key) Then
                    FocusFieldMap(key).Focus()
                    Exit Sub
                End If
                If PropertyFieldMap.ContainsKey(key) Then
                    PropertyFieldMap(key).Focus()
                    Exit Sub
                End If
                If SubPropertiesMap.ContainsKey(key) Then
                    SubPropertiesMap(key).GetDefaultField.Focus()
                    Exit Sub
                End If
                If SubListPropertiesMap.ContainsKey(key) Then
                    SubListPropertiesMap(key).GetDefaultField.Focus()
                    Exit Sub
                End If
            End If
        End Using
    End Sub

    Public Overridable Sub Enter()
    End Sub

    Public Sub New(ByVal propertyTable As UPropertyTable)
        Me.New(propertyTable, Nothing)
    End Sub

    ''' <summary>
    ''' desc may be Nothing here, but it must be assigned before any SetUp method runs.
    ''' </summary>
    Public Sub New(ByVal propertyTable As UPropertyTable, ByVal desc As Hashtable)
        Me.PropertyTable = propertyTable
        Me.Desc = desc
        ResetPropertyMap()
    End Sub

    ''' <summary>
    ''' Assigns new dictionaries and does not clear the old ones, so fields created earlier keep
    ''' their SmartValidating handlers but can no longer be found by key.
    ''' </summary>
    Public Sub ResetPropertyMap()
        FocusFieldMap = New Dictionary(Of String, UTable.CField)
        PropertyFieldMap = New Dictionary(Of String, CInputField)
        SubPropertiesMap = New Dictionary(Of String, SubProperties)
        SubListPropertiesMap = New Dictionary(Of String, SubListProperties)
    End Sub

    ''' <summary>
    ''' Shared pattern of every row: caption, then input field, then registration in
    ''' PropertyFieldMap. The field is seeded through Me(key) only after it is registered, because
    ''' the Value setter finds the field through the map. Last comes the "_help" field, which has no
    ''' layout position.
    ''' </summary>
    Public Sub SetUpProperty(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String, ByVal schema As CInputSchema)
        Dim layout As New CLayoutBuilder()

        ' GetEnv.GetCaption receives both the key and the Japanese caption, and the text it
        ' returns is used as the row caption.
        MPropertyUtil.SetUpCaption(record, layout, GetEnv.GetCaption(key, jaCaption))

        Dim f As CInputField = record.AddField(key, New CInputFieldProvider(schema), layout.Next(1, 4))
        AddHandler f.SmartValidating, AddressOf _SmartValidating
        PropertyFieldMap.Add(key, f)

        Me(key) = Desc(key)

        record.AddField("_help", New CFieldProvider()).Value = CreateHelpProvider(key, jaCaption)
    End Sub

    Public Sub SetUpTextProperty(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String, ByVal context As EditContext, ByVal imeControl As Boolean)
        Dim layout As New CLayoutBuilder()

        MPropertyUtil.SetUpCaption(record, layout, GetEnv.GetCaption(key, jaCaption))

        ' Multi-line input that keeps leading and trailing spaces; the IME is switched on only
        ' when the caller asks for it.
        Dim s = MPropertyUtil.GetStringSchema.MultiLineIs(True).TextTrimIs(False)
        If imeControl Then
            s.ImeModeIs(ImeMode.On)
        End If

        Dim f As CInputField = record.AddField(key, New CInputFieldProvider(s), layout.Next(1, 3))
        AddHandler f.SmartValidating, AddressOf _SmartValidating
        PropertyFieldMap.Add(key, f)

        Me(key) = Desc(key)

        ' The button takes the layout slot after the input and is set to TabSkip, so tabbing moves
        ' from input to input.
        record.AddField("_btn_text", New TextButtonFieldProvider(key, context, imeControl), layout.Next()).Setting.TabStop = UTable.ETabStop.TabSkip

        record.AddField("_help", New CFieldProvider()).Value = CreateHelpProvider(key, jaCaption)
    End Sub

    Public Sub SetUpCommentProperty(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String, ByVal imeControl As Boolean)
        Dim layout As New CLayoutBuilder()

        MPropertyUtil.SetUpCaption(record, layout, GetEnv.GetCaption(key, jaCaption))

        Dim s = MPropertyUtil.GetStringSchema.MultiLineIs(True).TextTrimIs(False)
        If imeControl Then
            s.ImeModeIs(ImeMode.On)
        End If

        Dim f As CInputField = record.AddField(key, New CInputFieldProvider(s), layout.Next(1, 3))
        AddHandler f.SmartValidating, AddressOf _SmartValidating
        PropertyFieldMap.Add(key, f)

        Me(key) = Desc(key)

        ' Same layout as the text row, but the button gets no EditContext.
        record.AddField("_btn_comment", New CommentButtonFieldProvider(key, imeControl), layout.Next()).Setting.TabStop = UTable.ETabStop.TabSkip

        record.AddField("_help", New CFieldProvider()).Value = CreateHelpProvider(key, jaCaption)
    End Sub

    Public Sub SetUpKeysProperty(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String, ByVal context As EditContext)
        Dim layout As New CLayoutBuilder()

        Dim caption As String = GetEnv.GetCaption(key, jaCaption)
        MPropertyUtil.SetUpCaption(record, layout, caption)

        ' Unlike text and comment rows, the IME is always NoControl here, whatever the designer
        ' setting says.
        Dim s = MPropertyUtil.GetStringSchema.MultiLineIs(True).TextTrimIs(False).ImeModeIs(ImeMode.NoControl)
        Dim f As CInputField = record.AddField(key, New CInputFieldProvider(s), layout.Next(1, 3))
        AddHandler f.SmartValidating, AddressOf _SmartValidating
        PropertyFieldMap.Add(key, f)

        Me(key) = Desc(key)

        ' The button receives the caption text computed above, and not only the key.
        record.AddField("_btn_keys", New KeysButtonFieldProvider(key, caption, context), layout.Next()).Setting.TabStop = UTable.ETabStop.TabSkip

        record.AddField("_help", New CFieldProvider()).Value = CreateHelpProvider(key, jaCaption)
    End Sub

    Public Sub SetUpCheckProperty(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String)
        Dim layout As New CLayoutBuilder()

        MPropertyUtil.SetUpCaption(record, layout, GetEnv.GetCaption(key, jaCaption))

        ' The check box takes one layout slot, and the "_" placeholder caption fills the span
        ' after it.
        Dim f As CInputField = record.AddField(key, New CInputFieldProvider(MSCM.Bool(Nothing)), layout.Next())
        record.AddField("_", New CCaptionFieldProvider(), layout.Next(1, 3)).Setting = Style.MStyle.GetTableSetting("_placeholder")
        AddHandler f.SmartValidating, AddressOf _SmartValidating
        PropertyFieldMap.Add(key, f)

        Me(key) = Desc(key)

        record.AddField("_help", New CFieldProvider()).Value = CreateHelpProvider(key, jaCaption)
    End Sub

    Public Sub SetUpComboProperty(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String, ByVal selectList As Object())
        Dim layout As New CLayoutBuilder()

        MPropertyUtil.SetUpCaption(record, layout, GetEnv.GetCaption(key, jaCaption))

        Dim f As CInputField = record.AddField(key, New CInputFieldProvider(MPropertyUtil.GetComboSchema), layout.Next(1, 4))
        ' The choices come from the given list through MPropertyUtil.GetSelectTable.
        f.InputFieldProvider.SelectTable = MPropertyUtil.GetSelectTable(selectList)
        AddHandler f.SmartValidating, AddressOf _SmartValidating
        PropertyFieldMap.Add(key, f)

        Me(key) = Desc(key)

        record.AddField("_help", New CFieldProvider()).Value = CreateHelpProvider(key, jaCaption)
    End Sub

    Public Sub SetUpDropDownProperty(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String, ByVal table As DataTable)
        Dim layout As New CLayoutBuilder()

        MPropertyUtil.SetUpCaption(record, layout, GetEnv.GetCaption(key, jaCaption))

        ' FieldNameIs("value") ties the input to a column named "value", so a DataTable passed in
        ' must have that column, as the one built by SetUpFontNameProperty does.
        Dim s = MPropertyUtil.GetStringSchema.FieldNameIs("value").TextTrimIs(False)
        Dim f As CInputField = record.AddField(key, New CInputFieldProvider(s), layout.Next(1, 4))
        f.InputFieldProvider.SelectTable = table
        AddHandler f.SmartValidating, AddressOf _SmartValidating
        PropertyFieldMap.Add(key, f)

        Me(key) = Desc(key)

        record.AddField("_help", New CFieldProvider()).Value = CreateHelpProvider(key, jaCaption)
    End Sub

    ''' <summary>
    ''' Turns the names into a one-column "value" table, one row per name in list order; an empty
    ''' list gives an empty drop-down.
    ''' </summary>
    Public Sub SetUpFontNameProperty(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String, ByVal fontNames As List(Of String))
        Dim t As New DataTable
        t.Columns.Add("value", GetType(String))
        For Each fontName As String In fontNames
            t.Rows.Add(New Object() {fontName})
        Next
        SetUpDropDownProperty(record, key, jaCaption, t)
    End Sub

    Public Sub SetUpExpProperty(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String, ByVal context As EditContext)
        Dim layout As New CLayoutBuilder()

        MPropertyUtil.SetUpCaption(record, layout, GetEnv.GetCaption(key, jaCaption))

        Dim f As CInputField = record.AddField(key, New CInputFieldProvider(MPropertyUtil.GetStringSchema.MultiLineIs(True)), layout.Next(1, 3))
        AddHandler f.SmartValidating, AddressOf _SmartValidating
        PropertyFieldMap.Add(key, f)

        Me(key) = Desc(key)

        record.AddField("_btn_exp", New ExpButtonFieldProvider(key, context), layout.Next()).Setting.TabStop = UTable.ETabStop.TabSkip

        record.AddField("_help", New CFieldProvider()).Value = CreateHelpProvider(key, jaCaption)
    End Sub

    Public Sub SetUpColorProperty(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String)
        Dim layout As New CLayoutBuilder()

        MPropertyUtil.SetUpCaption(record, layout, GetEnv.GetCaption(key, jaCaption))

        ' The color indicator comes before the text input and is skipped by Tab; the color button
        ' after the input is skipped the same way.
        record.AddField("_color_indicate", New ColorIndicateFieldProvider(key), layout.Next()).Setting.TabStop = UTable.ETabStop.TabSkip

        Dim s = MPropertyUtil.GetStringSchema
        Dim f As CInputField = record.AddField(key, New CInputFieldProvider(s), layout.Next(1, 2))
        AddHandler f.SmartValidating, AddressOf _SmartValidating
        PropertyFieldMap.Add(key, f)

        Me(key) = Desc(key)

        record.AddField("_btn_color", New ColorButtonFieldProvider(key), layout.Next()).Setting.TabStop = UTable.ETabStop.TabSkip

        record.AddField("_help", New CFieldProvider()).Value = CreateHelpProvider(key, jaCaption)
    End Sub

    Public Sub SetUpImageProperty(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String)
        Dim layout As New CLayoutBuilder()

        MPropertyUtil.SetUpCaption(record, layout, GetEnv.GetCaption(key, jaCaption))

        ' An image row has a thumbnail, a select button registered for focus, and a clear button
        ' that starts out non-editable.
        record.AddField("_image_thumbnail", New CImageThumbnailFieldProvider(key), layout.Next(1, 2)).Setting.TabStop = UTable.ETabStop.TabSkip

        FocusFieldMap.Add(key, record.AddField("_btn_image", New CImageButtonFieldProvider(key), layout.Next()))

        With record.AddField("_btn_clear", New CImageClearButtonFieldProvider(key), layout.Next())
            .Setting.TabStop = UTable.ETabStop.TabSkip
            .Setting.Editable = UTable.EAllow.Deny
        End With

        ' The input field holds the image object itself and has no layout position; its
        ' ValueChanged handler keeps the clear button in step with the value.
        Dim f As CInputField = record.AddField(key, New CInputFieldProvider(MSCM.Object()))
        AddHandler f.SmartValidating, AddressOf _SmartValidating
        AddHandler f.ValueChanged, AddressOf _imageFieldValueChanged
        PropertyFieldMap.Add(key, f)

        Me(key) = Desc(key)

        ' The first row is set to height 48 to make room for the thumbnail.
        record.Rows(0).Size = 48

        record.AddField("_help", New CFieldProvider()).Value = CreateHelpProvider(key, jaCaption)
    End Sub

    ''' <summary>
    ''' The clear button can be used only while the field holds an image; setting the value to
    ''' Nothing turns it off again.
    ''' </summary>
    Private Sub _imageFieldValueChanged(ByVal field As UTable.CField)
        If Not field.Value Is Nothing Then
            field.Record.Fields("_btn_clear").Setting.Editable = UTable.EAllow.Allow
        Else
            field.Record.Fields("_btn_clear").Setting.Editable = UTable.EAllow.Deny
        End If
    End Sub

    ''' <summary>
    ''' A "values" entry in d takes priority over "type": a number entry with values still becomes a
    ''' combo. A missing or unknown type falls through to a plain string row. For text, comment and
    ''' default rows, the IME is on only when both d("ime") and the designer's ImeControl setting
    ''' are true.
    ''' </summary>
    Public Sub SetUpDynamicProperty(ByVal record As UTable.CRecord, ByVal d As Hashtable, ByVal contentDesign As ContentDesign)
        Dim key As String = CType(d("key"), String)
        Dim ja As String = CType(d("ja"), String)

        If d.ContainsKey("values") Then
            ' d("values") is called late-bound, so whatever it holds must have a ToArray method.
            SetUpComboProperty(record, key, ja, d("values").ToArray())
            Exit Sub
        End If

        Select Case d("type")
            Case "number"
                SetUpProperty(record, key, ja, MPropertyUtil.GetNum10Schema)
            Case "bool"
                SetUpCheckProperty(record, key, ja)
            Case "font"
                SetUpSubProperties(New FontProperties(record, key, ja))
            Case "formatter"
                SetUpSubProperties(New FormatterProperties(record, key, ja, contentDesign))
            Case "layout"
                SetUpSubProperties(New ElementLayoutProperties(record, key, ja))
            Case "margin"
                SetUpSubProperties(New ElementMarginProperties(record, key, ja))
            Case "color"
                SetUpColorProperty(record, key, ja)
            Case "image"
                SetUpImageProperty(record, key, ja)
            Case "rect"
                SetUpSubProperties(New ElementRectProperties(record, key, ja))
            Case "text"
                Dim table = CType(record.Table(), UPropertyTable)
                ' Text, expression and customize rows build their EditPageContext from the
                ' controller of the record's own table.
                Dim context = New EditPageContext(table.Controller, contentDesign)
                SetUpTextProperty(record, key, ja, context, d("ime") And PropertyTable.Controller.Env.DesignerSetting.ImeControl)
            Case "comment"
                Dim table = CType(record.Table(), UPropertyTable)
                SetUpCommentProperty(record, key, ja, d("ime") And PropertyTable.Controller.Env.DesignerSetting.ImeControl)
            Case "expression"
                Dim table = CType(record.Table(), UPropertyTable)
                Dim context = New EditPageContext(table.Controller, contentDesign)
                SetUpExpProperty(record, key, ja, context)
            Case "customize"
                Dim table = CType(record.Table(), UPropertyTable)
                Dim context = New EditPageContext(table.Controller, contentDesign)
                SetUpSubListProperties(New ElementCustomizeListProperties(record, key, ja, context))
            Case Else
                Dim s = MPropertyUtil.GetStringSchema()
                If d("ime") And PropertyTable.Controller.Env.DesignerSetting.ImeControl Then
                    s.ImeModeIs(ImeMode.On)
                End If
                SetUpProperty(record, key, ja, s)
        End Select
    End Sub

    ''' <summary>
    ''' The group is registered under its Key before it builds its rows, and gets a help provider
    ''' for its own key and caption.
    ''' </summary>
    Public Sub SetUpSubProperties(ByVal subProperties As SubProperties)
        SubPropertiesMap.Add(subProperties.Key, subProperties)
        subProperties.SetUp(CreateHelpProvider(subProperties.Key, subProperties.JaCaption))
    End Sub

    Public Sub SetUpSubListProperties(ByVal subListProperties As SubListProperties)
        SubListPropertiesMap.Add(subListProperties.Key, subListProperties)
        subListProperties.SetUp(CreateHelpProvider(subListProperties.Key, subListProperties.JaCaption))
    End Sub

    Public Overridable Sub Visualize()
    End Sub

    ''' <summary>
    ''' The parameterless Visualize always runs first, then the named group's Visualize. A plain
    ''' field key adds nothing beyond that first call.
    ''' </summary>
    Public Overridable Sub Visualize(ByVal key As String)
        Using PropertyTable.RenderBlock
            Visualize()
            If SubPropertiesMap.ContainsKey(key) Then
                SubPropertiesMap(key).Visualize()
                Exit Sub
            End If
            If SubListPropertiesMap.ContainsKey(key) Then
                SubListPropertiesMap(key).Visualize()
                Exit Sub
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The sender is passed on as the CInputField that raised the event; e.Cancel is never set, so
    ''' a rejected value is handled by the restore in fieldValidating and not by cancelling.
    ''' </summary>
    Private Sub _SmartValidating(ByVal sender As Object, ByVal e As CancelEventArgs)
        fieldValidating(sender)
    End Sub

    ''' <summary>
    ''' When IsValid rejects the value, the table's LeavingDirection is cleared, the field is
    ''' unlocked and its value is reset to Desc(field.Key), and nothing is committed. Otherwise the
    ''' current value is committed as one transaction.
    ''' </summary>
    Protected Overridable Sub fieldValidating(ByVal field As CInputField)
        If Not IsValid(field.Key, field.Value) Then
            field.Table().LeavingDirection = Nothing
            field.Locked = False
            Me(field.Key) = Desc(field.Key)
            Exit Sub
        End If

        PropertyTable.Commit(GetModifyTransaction(field.Key))
    End Sub

    ''' <summary>
    ''' Wraps a designer.Modify of GetKey, the key and the field's current value through
    ''' PropertyTable.Properties.GetModify.
    ''' </summary>
    Public Overridable Function GetModifyTransaction(ByVal key As String) As IModifyTransaction
        Return PropertyTable.Properties.GetModify(New designer.Modify([GetKey], key, Me(key)))
    End Function

    ''' <summary>
    ''' Lets callers that built their own inner modify, such as group editors, commit through the
    ''' same table.
    ''' </summary>
    Public Sub Commit(ByVal innerModify As IInnerModify)
        PropertyTable.Commit(PropertyTable.Properties.GetModify(innerModify))
    End Sub
    ''' <summary>
    ''' Same as GetModifyTransaction, except that the image is attached to the Modify with ImageIs
    ''' before it is wrapped and committed.
    ''' </summary>
    Public Sub CommitImage(ByVal key As String, ByVal image As Image)
        PropertyTable.Commit(PropertyTable.Properties.GetModify(New designer.Modify(Me.GetKey(), key, Me(key)).ImageIs(image)))
    End Sub

End Class
