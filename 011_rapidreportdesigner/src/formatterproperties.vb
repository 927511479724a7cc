' Edits a formatter entry as a nested property row: a type selector whose choices come from the
' environment's formatter types, then one dynamic row per property that the selected type defines.
' SetUpRoot builds the type field and a placeholder caption that share one layout region. SetDesc
' decides which of the two occupies that region, and SetUpDetail reads Desc to build the detail
' rows. Picking a new type commits a merged desc through Modify and refreshes the table layout.
' Help text is looked up in the selected type's property definitions.
Imports System.ComponentModel
Imports systembase.table
Imports systembase.table.UTable
Imports systembase.common
Imports systembase.common.Style
Imports jp.co.systembase.report

Public Class FormatterProperties
    Inherits SubProperties

    Public WithEvents TypeField As CInputField
    Public TypePlaceHolderField As CField
    ''' <summary>
    ''' Grid region shared by TypeField and TypePlaceHolderField; SetDesc gives it to exactly one of
    ''' them at a time.
    ''' </summary>
    Public TypeLayout As CGrid.CRegion
    ''' <summary>
    ''' Handed unchanged to every dynamic property row built in SetUpDetail.
    ''' </summary>
    Public ContentDesign As jp.co.systembase.report.component.ContentDesign

    Public Sub New(ByVal record As CRecord, ByVal key As String, ByVal jaCaption As String,
            ByVal contentDesign As jp.co.systembase.report.component.ContentDesign)
        MyBase.New(record, key, jaCaption)
        Me.ContentDesign = contentDesign
    End Sub

    Public Overrides Sub SetUpRoot(ByVal helpProvider As IHelpProvider)
        Using PropertyTable.RenderBlock()
            Dim builder As New CLayoutBuilder()
            MPropertyUtil.SetUpCaption(Record, builder, GetCaption, True, False)
            ' Reserved before setUpButtons uses the same builder, and kept in TypeLayout so
            ' SetDesc can hand the region out later.
            TypeLayout = builder.Next(1, 3)
            TypeField = Record.AddField("type", New CInputFieldProvider(MPropertyUtil.GetStringSchema.FieldNameIs("value")))
            TypeField.InputFieldProvider.SelectTable = getTypeSelectTable()
            TypeField.InputFieldProvider.TabOrder = 1
            TypePlaceHolderField = Record.AddField("type_placeholder", New CCaptionFieldProvider())
            TypePlaceHolderField.Setting = MStyle.GetTableSetting("_placeholder")

            setUpButtons(builder)

            Record.AddField("_help", New CFieldProvider).Value = helpProvider
        End Using
    End Sub

    Private Function getTypeSelectTable() As DataTable
        Dim typeValues As New ArrayList()
        ' The choices keep the order of Env.FormatterTypes, with each entry contributing its
        ' "type" value and duplicates not removed.
        For Each formatterType As Hashtable In PropertyTable.Controller.Env.FormatterTypes
            typeValues.Add(formatterType("type"))
        Next
        Return MPropertyUtil.GetSelectTable(typeValues.ToArray)
    End Function

    Public Overrides Sub SetDesc(ByVal desc As System.Collections.Hashtable)
        Using PropertyTable.RenderBlock()

            ' With a desc, the editable selector takes the region and shows the current type; with
            ' none, the empty placeholder caption takes it instead.
            If desc IsNot Nothing Then
                TypeField.Desc.Layout = TypeLayout
                TypePlaceHolderField.Desc.Layout = Nothing
                TypeField.Value = desc("type")
            Else
                TypeField.Desc.Layout = Nothing
                TypePlaceHolderField.Desc.Layout = TypeLayout
                TypePlaceHolderField.Value = Nothing
            End If

            ' The base SetDesc runs inside the same RenderBlock, after the layout swap.
            MyBase.SetDesc(desc)
        End Using
    End Sub

    Public Overrides Sub SetUpDetail()
        Dim content As UTable.CContent = Record.Child

        ' No detail rows are built when "type" is absent, when it is Nothing, or when
        ' FormatterTypeMap returns Nothing for it.
        If Me.Desc.ContainsKey("type") Then

            Dim formatterTypeProperties As Hashtable = Nothing
            Dim typeValue As Object = Me.Desc("type")
            If typeValue IsNot Nothing Then
                formatterTypeProperties = PropertyTable.Controller.Env.FormatterTypeMap(typeValue)
            End If
            If formatterTypeProperties IsNot Nothing Then
                For Each propertyDef As Hashtable In formatterTypeProperties("properties")
                    SetUpDynamicProperty(content.AddRecord,
                            propertyDef, ContentDesign)
                Next
            End If
        End If
    End Sub

    Public Overrides Function GetInitialDesc() As System.Collections.Hashtable
        Return DesignerUtil.GetInitialFormatterDesc()
    End Function

    ''' <summary>
    ''' The new desc merges the property definitions of both the newly chosen and the current type
    ''' names, then merges the current desc into that result, and finally records the chosen type.
    ''' </summary>
    Private Sub TypeField_SmartValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TypeField.SmartValidating
        Dim names As New List(Of String)
        Dim currentSrcDescs As New List(Of Hashtable)

        names.Add(TypeField.Value)
        names.Add(Me.Desc("type"))
        currentSrcDescs.Add(Me.Desc)
        Dim desc As Hashtable = _
                DesignerUtil.MergeDescs(DesignerUtil.MergePropertyDefs(Me.GetEnv(), names), currentSrcDescs)
        ' Relies on the merged desc not already holding "type", because Hashtable.Add throws on an
        ' existing key.
        desc.Add("type", TypeField.Value)

        ' Committed under the parent's key and this property's own key; UpdateLayout then lets the
        ' table rebuild its rows for the new type.
        Commit(New Modify(GetParentProperties.GetKey, Key, desc))

        Record.Table.UpdateLayout()
    End Sub

    Public Overrides Function CreateHelpProvider(key As String, keyJa As String) As IHelpProvider
        ' Help is the "help" entry of the first property definition whose "key" matches. With no
        ' type entry, no "properties" list or no match, help stays Nothing.
        Dim ftype As Hashtable = PropertyTable.Controller.Env.FormatterTypeMap(Desc("type"))
        Dim help As String = Nothing
        If ftype IsNot Nothing AndAlso ftype.ContainsKey("properties") Then
            Dim properties As ArrayList = ftype("properties")
            For Each propertyDef As Hashtable In properties
                If propertyDef("key") = key Then
                    help = propertyDef("help")
                    Exit For
                End If
            Next
        End If
        Return New HelpProvider(key, keyJa, help)
    End Function

End Class
