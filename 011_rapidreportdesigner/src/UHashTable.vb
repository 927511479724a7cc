' Edits an ordered list of key/value pairs as a three-column grid: an auto-numbered No column, a
' key column and a value column. Initialize must run before LoadHashData, because the "key" and
' "value" fields exist only after its record provider is set. LoadHashData replaces all records
' from Hashtables with "key" and "value" entries, and CreateHashData reads them back in the same
' shape.
Imports systembase.common
Imports systembase.table
Public Class UHashTable
    Inherits UDataTableBase

    Public FixedKeyNo As New FixedKey("_")

    Public Sub Initialize()
        Dim ipt As New InputRecordProvider

        Dim lbd As New CLayoutBuilder
        ipt.AddField(FixedKeyNo, New CCaptionFieldProvider("No", True), lbd.Next).Setting.HorizontalAlignment = EHAlign.hCenter
        ' Keys take up to 100 characters; values take up to 10000 and are not trimmed.
        ipt.AddField(SCM.String(100, ImeMode.Disable).KeyIs("key").CaptionIs("キー"), lbd.Next)
        ipt.AddField(SCM.String(10000, ImeMode.Disable).TextTrimIs(False).ImeModeIs(ImeMode.NoControl).KeyIs("value").CaptionIs("値"), lbd.Next)
        lbd = Nothing

        Me.Content.SetRecordProvider(ipt)
        Me.CreateCaption()

        Me.SetAutoNumber(FixedKeyNo)

        Me.Cols.SetSize(30, 100, 200)
        Me.FixedCols = 1
        Me.NotSelectableCols = 1

        Me.HeaderContent.Setting = Style.MStyle.GetTableSetting("_table_header")
        Me.HeaderContent.BorderSetting = Style.MStyle.GetTableBorderSetting("_table_header_border")

        ' Adding records does not raise DataUpdated in this table.
        Me.IgnoreUpdateByAddRecord = True
    End Sub

    Public Sub LoadHashData(ByVal data As ArrayList)
        ' Loading is kept out of the undo history.
        Me.UndoBufferEnabled = False
        Using Me.RenderBlock
            Me.Content.ClearRecord()
            For Each item As Hashtable In data
                Dim rec As UTable.CRecord = Me.Content.AddRecord
                rec.Fields("key").Value = item("key")
                rec.Fields("value").Value = item("value")
            Next
        End Using
        Me.UndoBufferEnabled = True
    End Sub
    Public Function CreateHashData() As ArrayList
        Dim ret As New ArrayList
        For Each rec As UTable.CRecord In Me.Content.Records
            ' Rows whose key is Nothing or empty are dropped, e.g. rows ("a","1") and ("","2")
            ' give one item. Duplicate keys are kept in row order.
            If String.IsNullOrEmpty(rec.Fields("key").Value) Then
                Continue For
            End If
            Dim item As New Hashtable
            item("key") = rec.Fields("key").Value
            item("value") = rec.Fields("value").Value
            ret.Add(item)
        Next
        Return ret
    End Function
End Class
