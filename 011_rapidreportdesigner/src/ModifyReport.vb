''' <summary>
''' Applies a report-level edit by passing the report design, its raw Desc and a Baggage table to an
''' IInnerModify, then calling LoadDesc so the design reflects the edited desc. Baggage lives on
''' this instance between Commit and Revert, which lets the inner edit keep data for undoing;
''' FromDesc starts with an empty table. Tree hooks do nothing, property hooks forward only when the
''' table shows this report design, and the after-hooks select the report before the inner edit's
''' own step runs.
''' </summary>
Public Class ModifyReport : Inherits ModifyTransactionUnit : Implements IModify

	Public InnerModify As IInnerModify
	Public Baggage As Hashtable = New Hashtable()


	Public Overloads Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent

	End Sub

	Public Overloads Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent

	End Sub

	Private Sub New()
	End Sub

	Public Sub New(ByVal innerModify As IInnerModify)

		Me.InnerModify = innerModify

	End Sub

	Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit

		Dim reportDesign As jp.co.systembase.report.ReportDesign = controller.Env.ReportDesign
		Me.InnerModify.Commit(reportDesign, reportDesign.Desc, Me.Baggage)
		' The reload must follow the inner edit, otherwise objects built from the old desc stay in
		' use.
		reportDesign.LoadDesc()

	End Sub

	Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert

		Dim reportDesign As jp.co.systembase.report.ReportDesign = controller.Env.ReportDesign
		Me.InnerModify.Revert(reportDesign, reportDesign.Desc, Me.Baggage)
		reportDesign.LoadDesc()

	End Sub

	Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
		controller.SelectReport()
		InnerModify.AfterCommit(controller)
	End Sub

	Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
		controller.SelectReport()
		Me.InnerModify.AfterRevert(controller)
	End Sub

    Public Overrides Function ToDesc() As System.Collections.Hashtable
        Return New Hashtable() From { _
            {"t", "r"}, _
            {"in", InnerModify.ToDesc()} _
        }
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyReport
        Return New ModifyReport() With { _
            .InnerModify = DescToModify.GetInnerModify(d("in")) _
        }
    End Function

	Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty

		' A reference comparison, so an equal but separate design does not match.
		If System.Object.ReferenceEquals( _
			table.Controller.Env.ReportDesign, _
			table.GetSelectedReportDesign() _
		) Then
			Me.InnerModify.CommitProperty(table, Me.Baggage)
		End If

	End Sub

	Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty

		If System.Object.ReferenceEquals( _
			table.Controller.Env.ReportDesign, _
			table.GetSelectedReportDesign() _
		) Then
			Me.InnerModify.RevertProperty(table, Me.Baggage)
		End If

	End Sub
End Class
