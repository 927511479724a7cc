
''' <summary>
''' A wizard page that lets the user edit the title, paper size and orientation held in a shared
''' Wizard object, plus a simple-mode flag for list-style templates. Load copies the wizard's values
''' into the controls. Back and Next copy them back through _UpdateSettings, set Wizard.Step to
''' START or DATA, and close the form, so the caller reads Step to choose the next page.
''' </summary>
Public Class FmWizardSetUp
    Public Wizard As Wizard

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal wizard As Wizard)
        InitializeComponent()

        Me.Wizard = wizard
        ' Step starts as CANCEL, so closing the form without Back or Next tells the caller the
        ' wizard was cancelled.
        Me.Wizard.Step = Wizard.EStep.CANCEL

        Select Case Me.Wizard.TemplateType
            Case Wizard.ETemplateType.SINGLE
                Me.Text = "新しい帳票 単票形式"
                Me.GrpSimpleMode.Visible = False
            Case Wizard.ETemplateType.MULTI
                Me.Text = "新しい帳票 一覧表形式"
                Me.GrpSimpleMode.Visible = True
        End Select

        With Me.CmbPaperType
            .DataSource = New ComboItem() _
                {New ComboItem("A3", "a3") _
               , New ComboItem("A4", "a4") _
               , New ComboItem("A5", "a5") _
               , New ComboItem("B4", "b4") _
               , New ComboItem("B5", "b5") _
                }
            .DisplayMember = "Caption"
            .ValueMember = "Value"
            ' a4 is only the default; Load replaces it with the wizard's stored PaperType.
            .SelectedValue = "a4"
        End With
    End Sub

    Private Sub FmWizardSetUp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TxtTitle.Text = Me.Wizard.Title
        Me.CmbPaperType.SelectedValue = Me.Wizard.PaperType
        Me.ChkLandscape.Checked = Me.Wizard.Landscape
        Select Case Me.Wizard.TemplateType
            Case Wizard.ETemplateType.MULTI
                ' Setting Checked to true fires CheckedChanged, which disables the title, paper
                ' and orientation controls.
                ChkSimpleMode.Checked = Me.Wizard.ExcelMode
        End Select
        Me.TxtTitle.SelectAll()
    End Sub

    Private Sub ChkSimpleMode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkSimpleMode.CheckedChanged
        TxtTitle.Enabled = Not ChkSimpleMode.Checked
        CmbPaperType.Enabled = Not ChkSimpleMode.Checked
        ChkLandscape.Enabled = Not ChkSimpleMode.Checked
    End Sub

    Private Sub BtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBack.Click
        _UpdateSettings()

        Me.Wizard.Step = Wizard.EStep.START
        Me.Close()
    End Sub

    Private Sub BtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext.Click
        _UpdateSettings()

        Me.Wizard.Step = Wizard.EStep.DATA
        Me.Close()
    End Sub

    Private Sub _UpdateSettings()
        Me.Wizard.Title = Me.TxtTitle.Text
        ' The stored value is the lowercase code, such as "a4", not the caption.
        Me.Wizard.PaperType = CStr(Me.CmbPaperType.SelectedValue)
        Me.Wizard.Landscape = Me.ChkLandscape.Checked
        Select Case Me.Wizard.TemplateType
            Case Wizard.ETemplateType.MULTI
                Me.Wizard.ExcelMode = ChkSimpleMode.Checked
        End Select
        ' Runs after every field is copied, so the layout is rebuilt from the new settings.
        Me.Wizard.UpdateLayout()
    End Sub

End Class
