' Clears the aggregate_src flag on every other content of the same parent group by queuing
' ModifyContent entries in the given transaction.
Imports jp.co.systembase.report.component
Module MModifyUtil
    Public Sub AddExcludeAggregateSrc(ByVal trans As ModifyTransaction, ByVal cd As ContentDesign)
        For Each c As ContentDesign In cd.ParentGroupDesign.ContentDesigns
            If Not c Is cd And c.AggregateSrc Then
                trans.Modifies.Add(New ModifyContent(c, New Modify("aggregate_src", False)))
            End If
        Next
    End Sub
End Module
