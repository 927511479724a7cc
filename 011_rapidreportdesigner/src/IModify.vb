''' <summary>
''' Contract for a reversible edit with paired commit and revert methods at the controller,
''' component-tree and property-table levels. AfterCommit and AfterRevert do follow-up work on the
''' controller, and ToDesc builds a restore-info Hashtable.
''' </summary>
Public Interface IModify

	'コミット
	Sub Commit(ByVal controller As Controller)

	'リバート
	Sub Revert(ByVal controller As Controller)

	'コンポーネントコミット
	Sub CommitComponent(ByVal tree As UComponentTree)

	'コンポーネントリバート
	Sub RevertComponent(ByVal tree As UComponentTree)

	'プロパティコミット
	Sub CommitProperty(ByVal table As UPropertyTable)

	'プロパティリバート
	Sub RevertProperty(ByVal table As UPropertyTable)

	'コミット後処理
	Sub AfterCommit(ByVal controller As Controller)

	'リバート後処理
	Sub AfterRevert(ByVal controller As Controller)

	'復旧情報作成
	Function ToDesc() As Hashtable

End Interface
