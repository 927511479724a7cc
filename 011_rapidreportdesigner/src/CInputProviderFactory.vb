' Maps each EControlType to a concrete input provider, handing the schema and the nested flag
' straight through. TableProvider gives the combo, number and string providers a way to create
' UInputTable instances and CInputFieldProvider field providers, so any table they build uses this
' project's classes. The combo and label providers also receive the factory itself.
Imports systembase.common
Imports systembase.common.MEnum

Public Class TableProvider
    Implements ITableProvider

    Public Function CreateTable() As UInputTableBase Implements ITableProvider.CreateTable
        Return New UInputTable()
    End Function

    Public Function CreateFieldProvider(schema As CInputSchema) As CInputFieldProviderBase Implements ITableProvider.CreateFieldProvider
        Return New CInputFieldProvider(schema)
    End Function
End Class

Public Class CInputProviderFactory
    Implements IInputProviderFactory

    ''' <summary>
    ''' Any control type not listed below yields Nothing, so callers must be ready for a missing
    ''' provider.
    ''' </summary>
    Public Overridable Function [Get](ByVal schema As CInputSchema, ByVal controlType As EControlType, Optional nested As Boolean = False) As IInputProvider Implements IInputProviderFactory.Get
        Select Case controlType
            Case EControlType.CHECK
                Return New CCheckInputProvider(schema, nested)
            Case EControlType.COMBO
                Return New CRichComboInputProvider(schema, Me, New TableProvider, nested)
            Case EControlType.DATE
                Return New CDateInputProvider(schema, nested)
            Case EControlType.LABEL
                Return New CLabelInputProvider(schema, Me, nested)
            Case EControlType.NUMBER
                Return New CNumberInputProvider(schema, New TableProvider, nested)
            Case EControlType.POSTAL
                Return New CPostalInputProvider(schema, nested)
            Case EControlType.STRING
                Return New CTextInputProvider(schema, New TableProvider, nested)
            Case EControlType.DEFAULT
                Return New CDefaultInputProvider(schema, nested)
            Case Else
                Return Nothing
        End Select
    End Function

End Class
