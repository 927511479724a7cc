''' <summary>
''' Contract for an element designer. Implementations draw onto a Graphics, react to mouse and key
''' events, and fill a ContextMenuStrip for an element held in a Hashtable. They also return
''' edit-status text and help text, and report whether the Alt-key quick menu is turned off.
''' MouseDownPre is a separate step beside MouseDown, and the interface fixes no order between them.
''' </summary>
Public Interface IElementDesigner 

    '描画
    Sub Render(ByVal g As System.Drawing.Graphics)

    'マウスダウン処理
    Sub MouseDown(ByVal e As rapidreport.designer.DesignerMouseEventArgs)

    'マウスダウン前処理
    Sub MouseDownPre(ByVal e As rapidreport.designer.DesignerMouseEventArgs)

    'マウスアップ処理
    Sub MouseUp(ByVal e As rapidreport.designer.DesignerMouseEventArgs)

    'マウス移動処理
    Sub MouseMove(ByVal e As rapidreport.designer.DesignerMouseEventArgs)

    'マウスダブルクリック処理
    Sub MouseDoubleClick(ByVal e As rapidreport.designer.DesignerMouseEventArgs)

    'キーダウン処理
    Sub KeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

    'キーアップ処理
    Sub KeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)

    'コンテキストメニュー作成メソッド
    Sub CreateMenu(ByVal menu As System.Windows.Forms.ContextMenuStrip, ByVal element As System.Collections.Hashtable)

    'デザイナーの編集情報
    Function GetEditInfo() As String

    'デザイナーの操作ヘルプ
    Function GetHelpInfo() As String

    '簡易メニュー（Altキー押下メニュー）を使用しないならTrue
    Function AltMenuDisabled() As Boolean

End Interface
