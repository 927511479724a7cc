' Input table using MyKeyboardOperation, where Enter moves to the next row and focus does not
' leave from the last field.
Imports systembase.common
Imports systembase.table

Public Class UInputTable
    Inherits UInputTableBase

    Public Sub New()
        MyBase.New()

        Me.KeyboardOperation = New MyKeyboardOperation()
        Me.KeyboardOperation.EnterBehavior = CKeyboardOperation.EBehavior.MOVE_NEXT_ROW
        Me.KeyboardOperation.LeaveFromLastField = False
    End Sub

    Public Class InputRecordProvider
        Inherits UInputTableBase.CInputRecordProviderBase

        ''' <summary>
        ''' Record rows get their field providers from CInputFieldProvider.
        ''' </summary>
        Protected Overrides Function GetInputFieldProvider(schema As CInputSchema) As CInputFieldProviderBase
            Return New CInputFieldProvider(schema)
        End Function
    End Class

End Class
