''' <summary>
''' Groups IModify edits, read by index and counted by Size.
''' </summary>
Public Interface IModifyTransaction

	'処理数
	Function Size() As Integer

	'処理取得（getter of iterator)
	Function GetModify(ByVal i As Integer) As IModify

	'復旧情報作成
	Function ToDesc() As Hashtable

	'トランザクションメッセージ
	Property Message() As String

End Interface
