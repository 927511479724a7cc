Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

''' <summary>
''' Lets the designer's report show, of a group whose contents are alternatives
''' ("alternative_content"), only the content chosen in Env.AlternativeContentMap.
''' </summary>
Public Class DesignCustomizer
    Implements IReportCustomizer

    Public Controller As Controller

    Public Sub New(ByVal controller As Controller)
        Me.Controller = controller
    End Sub

    Public Function IsContentVisible(ByVal groupDesign As GroupDesign, ByVal contentDesign As ContentDesign) As Boolean Implements IReportCustomizer.IsContentVisible
        Dim map As Dictionary(Of GroupDesign, ContentDesign) = Controller.Env.AlternativeContentMap
        If map Is Nothing OrElse Not map.ContainsKey(groupDesign) Then
            Return True
        End If
        Return map(groupDesign) Is contentDesign
    End Function

End Class
