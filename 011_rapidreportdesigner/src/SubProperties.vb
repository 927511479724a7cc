' Abstract base for a property group that sits on a record under a parent and can be switched on
' or off. SetUp builds the row (caption, summary, add and disable buttons, help) and then loads
' the group's desc from the parent's Desc under Key. SetDesc gives one shared layout slot to one
' of the two buttons. When desc is present, SetDesc also rebuilds a hidden child content that
' SetUpDetail fills. The buttons commit a Modify keyed by the parent's key path, setting the entry
' either to an initial Hashtable or to Nothing.
Imports System
Imports System.Windows.Forms
Imports System.Collections
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component
Imports systembase.table
Imports systembase.common
Imports systembase.common.SCM
Imports systembase.common.Style

Public MustInherit Class SubProperties
    Inherits Properties
    Public Record As UTable.CRecord
    Public Key As String
    Public JaCaption As String
    Public MustOverride Sub SetUpDetail()
    ''' <summary>
    ''' Both buttons share the ButtonLayout region; SetDesc assigns it to one of them and sets the
    ''' other's layout to Nothing.
    ''' </summary>
    Public WithEvents AddButtonField As UTable.CField
    Public WithEvents DisableButtonField As UTable.CField
    Public ButtonLayout As UTable.CGrid.CRegion
    Public SummaryField As UTable.CField

    Public Sub New( _
        ByVal record As UTable.CRecord, _
        ByVal key As String, _
        ByVal jaCaption As String)
        MyBase.New(CType(record.Table, UPropertyTable))
        Me.Record = record
        Me.Key = key
        Me.JaCaption = jaCaption
        ' Registering the object on its record lets GetProperties find it from this record and,
        ' through the parent-record lookup, from its child records.
        SetProperties(Me.Record, Me)
    End Sub
    ''' <summary>
    ''' The root fields must exist before SetDesc runs, because SetDesc switches the button layouts
    ''' and writes SummaryField. A missing entry in the parent's Desc yields Nothing, which leaves
    ''' the group in the disabled state.
    ''' </summary>
    Public Sub SetUp(ByVal helpProvider As IHelpProvider)
        Using PropertyTable.RenderBlock()
            SetUpRoot(helpProvider)
            SetDesc(CType(GetParentProperties.Desc(Key), Hashtable))
        End Using
    End Sub
    Public Overridable Sub SetUpRoot(ByVal helpProvider As IHelpProvider)
        Using PropertyTable.RenderBlock()
            Dim lb As New CLayoutBuilder
            SetUpCaption(Record, lb, GetCaption, True)
            SetUpSummary(Record, lb)
            setUpButtons(lb)
            Record.AddField("_help", New CFieldProvider).Value = helpProvider
        End Using
    End Sub
    Protected Sub setUpButtons(ByVal lb As CLayoutBuilder)
        AddButtonField = Record.AddField("_add", New CButtonFieldProvider(Nothing, "設定", GetAddButtonImage))
        DisableButtonField = Record.AddField("_delete", New CButtonFieldProvider(Nothing, "無効", GetDisableButtonImage))
        ButtonLayout = lb.Next
        AddButtonField.Setting.TabStop = UTable.ETabStop.ENABLED
        DisableButtonField.Setting.TabStop = UTable.ETabStop.ENABLED
    End Sub
    Public Overridable Sub SetDesc(ByVal desc As Hashtable)
        Using PropertyTable.RenderBlock()
            Me.Desc = desc
            ' Any previous detail is discarded, so SetUpDetail always starts from a fresh child.
            If Not Record.Child Is Nothing Then
                Record.RemoveChild()
            End If
            ResetPropertyMap()
            If Not Me.Desc Is Nothing Then
                AddButtonField.Desc.Layout = Nothing
                DisableButtonField.Desc.Layout = ButtonLayout
                ' Focus leaves the button that is losing its layout and moves to the one now
                ' shown.
                If AddButtonField.Focused Then
                    DisableButtonField.Focus()
                End If
                ' The child is created hidden; Visualize makes it visible.
                CreateChildContent(Record, False)
                SetUpDetail()
            Else
                AddButtonField.Desc.Layout = ButtonLayout
                DisableButtonField.Desc.Layout = Nothing
                If DisableButtonField.Focused Then
                    AddButtonField.Focus()
                End If
            End If
            ' Non-recursive, so parent summaries are not refreshed here.
            UpdateSummary(False)
        End Using
    End Sub
    Public Sub SetUpSummary(ByVal r As UTable.CRecord, ByVal lb As CLayoutBuilder)
        SummaryField = r.AddField( _
                "summary", _
                New CCaptionFieldProvider, _
                lb.Next(1, 3))
        SummaryField.Setting = GetTableSetting("_placeholder")
    End Sub
    Public Function GetParentProperties() As Properties
        ' A record with no parent record belongs directly to the table's root Properties.
        If Not Record.Content.ParentRecord Is Nothing Then
            Return GetProperties(Record.Content.ParentRecord)
        Else
            Return CType(Record.Table, UPropertyTable).Properties
        End If
    End Function
    ''' <summary>
    ''' Relies on SetUpCaption having added the "_narrow" field.
    ''' </summary>
    Public Function GetDefaultField() As UTable.CField
        Return Record.Fields("_narrow")
    End Function
    Public Overrides Sub Visualize()
        Using PropertyTable.RenderBlock()
            GetDefaultField.Visualize()
            If Not Record.Child Is Nothing Then
                Record.Child.Visible = True
            End If
        End Using
    End Sub
    Public Overrides Sub ScrollTo()
        ' The layout is updated first so that LayoutCache.Top holds the record's current position.
        PropertyTable.UpdateLayout()
        PropertyTable.SetVScrollValue(Record.LayoutCache.Top)
        PropertyTable.SetHScrollValue(0)
    End Sub
    Public Overrides Sub Focus()
        Using PropertyTable.RenderBlock()
            ScrollTo()
            GetDefaultField.Focus()
        End Using
    End Sub
    Public Overrides Sub Enter()
        GetParentProperties.Enter()
    End Sub
    ''' <summary>
    ''' Starts with a picker for Key. When the parent returns a picker, this one is set as that
    ''' picker's Child and the parent's picker is returned instead.
    ''' </summary>
    Public Overrides Function GetKey() As ObjectPicker
        Dim picker As New ObjectPicker(Me.Key)
        Dim parentKey As ObjectPicker = GetParentProperties().GetKey()
        If Not parentKey Is Nothing Then
            parentKey.Child = picker
            picker = parentKey
        End If
        Return picker
    End Function
    ''' <summary>
    ''' With recursive True, the update climbs through SubProperties and SubListItemProperties
    ''' parents, and any other parent type ends the climb.
    ''' </summary>
    Public Overrides Sub UpdateSummary(ByVal recursive As Boolean)
        If Not SummaryField Is Nothing Then
            SummaryField.Value = GetSummary()
        End If
        If recursive Then
            Dim parent As Properties = GetParentProperties()
            If TypeOf parent Is SubProperties Then
                CType(parent, SubProperties).UpdateSummary(True)
            ElseIf TypeOf parent Is SubListItemProperties Then
                CType(parent, SubListItemProperties).UpdateSummary(True)
            End If
        End If
    End Sub
    Public Overridable Function GetSummary() As String
        Return Nothing
    End Function
    Public Overridable Function GetCaption() As String
        Return GetEnv.GetCaption(Key, JaCaption)
    End Function
    Public Overridable Function GetInitialDesc() As Hashtable
        Return New Hashtable
    End Function
    ''' <summary>
    ''' Enabling writes GetInitialDesc (an empty Hashtable unless overridden) under Key in the
    ''' parent; the disable handler below writes Nothing instead.
    ''' </summary>
    Private Sub AddButtonField_ButtonClick(ByVal field As UTable.CField) Handles AddButtonField.ButtonClick
        Commit(New Modify(GetParentProperties().GetKey, Key, GetInitialDesc, False))
    End Sub

    Private Sub DisableButtonField_ButtonClick(ByVal field As UTable.CField) Handles DisableButtonField.ButtonClick
        Commit(New Modify(GetParentProperties().GetKey, Key, Nothing, False))
    End Sub
End Class
