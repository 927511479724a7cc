' Holds a group's list of locate entries, creating a GroupLocateProperties for each item record in
' the list.
Imports jp.co.systembase.report.component
Public Class GroupLocateListProperties
    Inherits SubListProperties

    Public Sub New(ByVal record As systembase.table.UTable.CRecord, ByVal key As String, _
            ByVal jaCaption As String)
        MyBase.New(record, key, jaCaption)
    End Sub

    Public Overrides Function GetItemProperties(ByVal record As systembase.table.UTable.CRecord) As SubListItemProperties
        Return New GroupLocateProperties(record)
    End Function

End Class
