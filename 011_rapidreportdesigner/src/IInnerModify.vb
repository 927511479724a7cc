' Contract for a reversible change in two forms. Commit/Revert apply or undo it against a
' ReportDesign from a descriptor Hashtable. The property variants act on a UPropertyTable, and
' both forms also take a baggage Hashtable. ToDesc builds the descriptor.
Imports jp.co.systembase.report

Public Interface IInnerModify

	'コミット(情報量縮小ver)
	Sub Commit(ByVal reportDesign As ReportDesign, ByVal desc As Hashtable, ByVal baggage As Hashtable)

	'リバート(情報量縮小ver)
	Sub Revert(ByVal reportDesign As ReportDesign, ByVal desc As Hashtable, ByVal baggage As Hashtable)

	'コミット
	Sub CommitProperty(ByVal table As UPropertyTable, ByVal baggage As Hashtable)

	'リバート
	Sub RevertProperty(ByVal table As UPropertyTable, ByVal baggage As Hashtable)

	'コミット後処理
	Sub AfterCommit(ByVal controller As Controller)

	'リバート後処理
	Sub AfterRevert(ByVal controller As Controller)

	'復旧情報作成
	Function ToDesc() As Hashtable

End Interface
