' Moves to the next row starting from the focused field's bottom layout row, so multi-row fields
' are stepped past; nothing happens without a next field.
Imports systembase.table

Friend Class MyKeyboardOperation
    Inherits CKeyboardOperation

    Protected Overrides Sub nextRow(ByVal table As UTable)
        table.FocusGrid.Row = table.FocusField.Desc.Layout.BottomRow
        Dim field As systembase.table.UTable.CField = nextRowField(table.FocusGrid, table.FocusRecord)
        If field IsNot Nothing Then
            table.MoveFocusField(field)
        End If
    End Sub
End Class
