' Abstract base for top-level property sets bound directly to a property table. Subclasses build
' their rows in SetUp and turn an inner modification into a transaction through GetModify.
Imports jp.co.systembase.report.component
Imports systembase.table
Imports systembase.common
Imports System.Collections

Public MustInherit Class RootProperties
    Inherits Properties
    Public MustOverride Sub SetUp()
    Public MustOverride Function GetModify(ByVal innerModify As IInnerModify) As IModifyTransaction
    Public Sub New(ByVal propertyTable As UPropertyTable)
        MyBase.New(propertyTable)
    End Sub
    Public Sub New(ByVal propertyTable As UPropertyTable, ByVal desc As Hashtable)
        MyBase.New(propertyTable, desc)
    End Sub
End Class
