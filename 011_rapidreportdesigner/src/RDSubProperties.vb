' Edits report variables held as a list: the list object keeps an EditContext and creates one item
' object per record. Each item edits a variable name and an expression, using its list's context
' for the expression field.
Imports System
Imports System.Windows.Forms
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component
Imports systembase.table
Imports systembase.common
Imports systembase.common.SCM
Imports systembase.common.Style

Public Class VariableProperties
    Inherits SubListItemProperties
    Public Sub New(ByVal record As UTable.CRecord)
        MyBase.New(record, "variable", "変数")
    End Sub
    Public Overrides Sub SetUpDetail()
        Dim detailContent As UTable.CContent = Record.Child
        SetUpProperty(detailContent.AddRecord, "key", "変数名", GetStringSchema)
        ' The cast assumes the enclosing list is a VariableListProperties, whose Context the
        ' expression editor needs.
        Dim lp As VariableListProperties = CType(GetListProperties(), VariableListProperties)
        SetUpExpProperty(detailContent.AddRecord, "exp", "式", lp.Context)
    End Sub
    ''' <summary>
    ''' Both keys must be present: key "total" with exp "a + b" gives "total = a + b". A missing
    ''' Desc or either missing key gives "---".
    ''' </summary>
    Public Overrides Function GetSummary() As String
        Dim summary As String
        If Not Desc Is Nothing AndAlso (Desc.ContainsKey("key") And Desc.ContainsKey("exp")) Then
            summary = Desc("key") & " = " & Desc("exp")
        Else
            summary = "---"
        End If
        Return summary
    End Function
    ''' <summary>
    ''' Help text comes from the environment's "variable" help table, indexed by the property key.
    ''' </summary>
    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Return New HelpProvider( _
            key, _
            keyJa, _
            PropertyTable.Controller.Env.PropertyHelp("variable")(key) _
        )
    End Function
End Class

Public Class VariableListProperties
    Inherits SubListProperties
    Public Context As EditContext
    Public Sub New(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String, ByVal context As EditContext)
        MyBase.New(record, key, jaCaption)
        Me.Context = context
    End Sub
    Public Overrides Function GetItemProperties(ByVal record As UTable.CRecord) As SubListItemProperties
        Return New VariableProperties(record)
    End Function
End Class
