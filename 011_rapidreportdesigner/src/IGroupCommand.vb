' Narrower designer contract for a group command, covering drawing, mouse-up and mouse-move
' handling, plus edit-status text.
Imports System.Drawing

Public Interface IGroupCommand

    '描画
    Sub Render(ByVal g As Graphics)

    'マウスアップ処理
    Sub MouseUp(ByVal e As DesignerMouseEventArgs)

    'マウス移動処理
    Sub MouseMove(ByVal e As DesignerMouseEventArgs)

    'デザイナーの編集情報
    Function GetEditInfo() As String

End Interface
