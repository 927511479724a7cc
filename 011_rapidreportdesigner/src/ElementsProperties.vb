' Edits several elements of one content at once in a single property table. The constructor merges
' the property definitions of all the elements' types and merges the element descriptions against
' them. SetUp then builds one dynamic row per merged definition, and edits go through one
' ModifyElements covering the whole list.
Option Strict Off
Option Explicit On

Imports jp.co.systembase.report.component
Imports System.Collections

Imports jp.co.systembase.report
Imports systembase.table

''' <summary>
''' ElementsProperties の概要の説明です
''' </summary>
Public Class ElementsProperties
    Inherits RootProperties

    Public ContentDesign As ContentDesign

    Public ElementDescs As List(Of Hashtable)
    Public ElementsMergedDesc As Hashtable
    Public ElementsPropertyDef As ArrayList

    Public Sub New( _
        ByVal propertyTable As UPropertyTable, _
        ByVal contentDesign As ContentDesign, _
        ByVal elementDescs As List(Of Hashtable) _
    )
        ' The base gets no description. Desc is set below from the merged descriptions, which need
        ' the merged definitions first.
        MyBase.New(propertyTable)

        Dim types As List(Of String) = DesignerUtil.GetTypes(elementDescs)
        Me.ElementsPropertyDef = DesignerUtil.MergePropertyDefs(GetEnv(), types)
        Me.Desc = DesignerUtil.MergeDescs(Me.ElementsPropertyDef, elementDescs)

        Me.ContentDesign = contentDesign
        Me.ElementDescs = elementDescs
    End Sub

    Public Overrides Sub SetUp()
        MPropertyUtil.SetUpHeader(PropertyTable)

        Dim content As UTable.CContent = CType(PropertyTable, UTable).Content

        For Each propDesc As Hashtable In Me.ElementsPropertyDef
            SetUpDynamicProperty(content.AddRecord(), propDesc, Me.ContentDesign)
        Next

        CType(PropertyTable, UTable).Setting.VScrollToEdge = False
        CType(PropertyTable, UTable).Setting.VScrollToEdgeLevel = 0
    End Sub

    Public Overrides Function GetModify(ByVal innerModify As IInnerModify) As IModifyTransaction
        Dim modify As New ModifyTransaction()
        modify.Modifies.Add(New ModifyElements(Me.ContentDesign, Me.ElementDescs, innerModify))

        Return modify
    End Function

    ''' <summary>
    ''' True when both lists have the same count and each held description is found in the other.
    ''' Hashtable equality is by reference, so this compares identity, not contents.
    ''' </summary>
    Public Function DescsEq(ByVal descs As List(Of Hashtable)) As Boolean
        If Me.ElementDescs.Count <> descs.Count Then Return False

        For Each desc As Hashtable In Me.ElementDescs
            If Not descs.Contains(desc) Then
                Return False
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Help comes from the first merged definition whose key matches, otherwise Nothing.
    ''' </summary>
    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Dim helpStr As String = Nothing
        For Each propertyDesc As Hashtable In Me.ElementsPropertyDef
            If propertyDesc("key") = key Then
                helpStr = CStr(propertyDesc("help"))
                Exit For
            End If
        Next
        Return New HelpProvider(key, keyJa, helpStr)
    End Function

End Class
