''' <summary>
''' Wizard step form where the user edits sample data for the report's "[root]" data set before
''' design starts. The constructor sets Wizard.Step to CANCEL, and the load handler fills TblData
''' from Wizard.Data("data")("[root]"). The import, column and record buttons then change only
''' TblData. Back and Next write TblData.CreateData into that same slot, set Wizard.Step by
''' TemplateType and close the form. Closing any other way leaves Step at CANCEL.
''' </summary>
Public Class FmWizardData
    Inherits systembase.common.UForm

    Private Class _DataImport
        Inherits DataImportBase
        Public TblData As UDataTable

        Public Sub New(ByVal appController As Controller, ByVal table As UDataTable)
            MyBase.New(appController)
            Me.TblData = table
        End Sub

        Public Overrides Function GetTitle() As String
            Return ""
        End Function
        ''' <summary>
        ''' If the import yields no rows, one row holding Nothing per column is added before
        ''' initializing the table. For example, 3 columns give one row of 3 Nothing values.
        ''' </summary>
        Public Overrides Sub [Store](ByVal data As System.Collections.Hashtable)
            If data("data").Count = 0 Then
                'データのコピーが無い場合、空レコードを追加
                Dim blank As New ArrayList
                For n As Integer = 0 To data("cols").Count - 1
                    blank.Add(Nothing)
                Next
                data("data").Add(blank)
            End If
            Me.TblData.Initialize(data)
        End Sub
    End Class

    Public Wizard As Wizard

    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub
    Public Sub New(ByVal newWizard As Wizard)
        InitializeComponent()
        Me.Wizard = newWizard
        ' Back and Next are the only handlers that overwrite this, so any other close reports
        ' CANCEL.
        Me.Wizard.Step = rapidreport.designer.Wizard.EStep.CANCEL
        Select Case Me.Wizard.TemplateType
            Case rapidreport.designer.Wizard.ETemplateType.BLANK
                Me.Text = "新しい帳票"
                Me.LblGuide.Text = My.Resources.wizard_guide_data
                Me.BtnNext.Text = "デザイン開始"
            Case rapidreport.designer.Wizard.ETemplateType.SINGLE
                Me.Text = "新しい帳票 単票形式(" & Me.Wizard.PaperType.ToUpper() & _
                            IIf(Me.Wizard.Landscape, "横", "") & ")" & "：" & Me.Wizard.Title
                Me.LblGuide.Text = My.Resources.wizard_guide_gen_data
                Me.BtnNext.Text = "次へ"
            Case rapidreport.designer.Wizard.ETemplateType.MULTI
                Me.Text = "新しい帳票 一覧表形式(" & Me.Wizard.PaperType.ToUpper() & _
                            IIf(Me.Wizard.Landscape, "横", "") & ")" & "：" & Me.Wizard.Title
                Me.LblGuide.Text = My.Resources.wizard_guide_gen_data
                Me.BtnNext.Text = "次へ"
        End Select
    End Sub
    Private Sub FmWizardData_SafeLoad(ByVal sender As systembase.common.UForm) Handles Me.SafeLoad
        Me.TblData.Initialize(Me.Wizard.Data("data")("[root]"))
        ' Set after loading, so the table keeps at least one record.
        Me.TblData.RecordMustExist = True
    End Sub

    Private Sub BtnDataImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDataImport.Click
        Dim f As New _DataImport(Me.Wizard.Controller, Me.TblData)
        f.Run()
    End Sub

    Private Sub BtnSetUpCols_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetUpCols.Click
        ' The dialog edits a copy built from the table. When the dialog's Result is Nothing,
        ' nothing is applied and the table stays as it was.
        Dim data = Me.TblData.CreateData
        Dim fm As New FmWizardDataCols(data)
        fm.ShowDialog()
        If fm.Result IsNot Nothing Then
            ' The rows are reshaped to the chosen columns through Map, then the table is reloaded
            ' and listeners are told the data changed.
            PreviewDataUtil.DataColRefact(data, fm.Result.Map, fm.Result.Cols)
            Me.TblData.Initialize(data)
            Me.TblData.RaiseDataUpdated()
        End If
        fm.Dispose()
    End Sub

    Private _addRecordSpecCount As Boolean = False
    Private Sub BtnAddRecord_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnAddRecord.MouseDown
        ' A press more than 52 pixels from the button's left edge selects count entry. For
        ' example, X=60 opens the count dialog, while X=30 adds one record.
        If e.Location.X > 52 Then
            _addRecordSpecCount = True
        End If
    End Sub

    Private Sub BtnAddRecord_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnAddRecord.MouseUp
        ' Clears the flag so count entry lasts for a single press only.
        _addRecordSpecCount = False
    End Sub

    Private Sub BtnAddRecord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAddRecord.Click
        If (_addRecordSpecCount) Then
            '件数指定フォームを表示
            Dim f As New FmRecordCount()
            ' Places the dialog at the button's lower-left corner, converting from the parent's
            ' client coordinates to screen coordinates.
            f.Location = BtnAddRecord.Parent.PointToScreen(New Point(BtnAddRecord.Left, BtnAddRecord.Bottom))
            f.ShowDialog()
            ' A Nothing result or a count of zero adds no records.
            If f.Result IsNot Nothing AndAlso f.Result.Count > 0 Then
                Me.TblData.AddRecord(f.Result.Count)
            End If
            f.Dispose()
            _addRecordSpecCount = False
        Else
            '１件追加
            Me.TblData.AddRecord()
        End If
    End Sub

    Private Sub BtnCopyRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCopyRecord.Click
        Me.TblData.CopyRecord()
    End Sub

    Private Sub BtnRemoveRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRemoveRecord.Click
        Me.TblData.RemoveRecord()
    End Sub

    Private Sub BtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBack.Click
        Select Case Me.Wizard.TemplateType
            Case Wizard.ETemplateType.BLANK
                _DoBack_Blank()
            Case Wizard.ETemplateType.SINGLE _
                , Wizard.ETemplateType.MULTI
                _DoBack_Template()
        End Select
    End Sub
    Private Sub _DoBack_Blank()
        ' Storing before closing keeps the edits in the wizard data when going back.
        Me.Wizard.Data("data")("[root]") = Me.TblData.CreateData
        Me.Wizard.Step = rapidreport.designer.Wizard.EStep.START
        Me.Close()
    End Sub
    Private Sub _DoBack_Template()
        Me.Wizard.Data("data")("[root]") = Me.TblData.CreateData
        Me.Wizard.Step = rapidreport.designer.Wizard.EStep.SETUP
        Me.Close()
    End Sub
    Private Sub BtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext.Click
        Select Case Me.Wizard.TemplateType
            Case Wizard.ETemplateType.BLANK
                _DoNext_Blank()
            Case Wizard.ETemplateType.SINGLE _
                , Wizard.ETemplateType.MULTI
                _DoNext_Template()
        End Select
    End Sub
    Private Sub _DoNext_Blank()
        Dim data = Me.TblData.CreateData
        Me.Wizard.Data("data")("[root]") = data
        ' A blank report skips the column check and goes straight to EXECUTE.
        Me.Wizard.CreateColsType()

        Me.Wizard.Step = rapidreport.designer.Wizard.EStep.EXECUTE
        Me.Close()
    End Sub
    Private Sub _DoNext_Template()
        Dim data = Me.TblData.CreateData
        ' The data is stored before the check, so a rejected Next still keeps the edits. The form
        ' then stays open, and Step stays at CANCEL.
        Me.Wizard.Data("data")("[root]") = data

        If CType(data("cols"), ArrayList).Count = 0 Then
            MessageBox.Show("列を必ず1つ以上定義して下さい")
            Return
        End If

        Me.Wizard.CreateColsType()

        ' Template types move on to SELECT only when at least one column exists.
        Me.Wizard.Step = rapidreport.designer.Wizard.EStep.SELECT
        Me.Close()
    End Sub

End Class
