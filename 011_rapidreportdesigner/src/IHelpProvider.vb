' Contract that takes a UTable record and returns two key strings (GetKey, GetKeyJa) and help text
' for it.
Imports System.Drawing.Printing
Imports systembase.table

Public Interface IHelpProvider

	Function GetKey(ByVal record As UTable.CRecord) As String

	Function GetKeyJa(ByVal record As UTable.CRecord) As String

	Function GetHelp(ByVal record As UTable.CRecord) As String

End Interface
