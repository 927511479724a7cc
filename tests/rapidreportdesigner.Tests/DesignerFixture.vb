Imports System.IO
Imports rapidreport.designer
Imports systembase.common
Imports systembase.common.Style
Imports Xunit

' Windows Forms runs on one thread: the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A designer as DesignerMain builds it (framework, style, Environment, Controller, FmDesigner),
''' shown without the start wizard and the version check, on a new report.
''' </summary>
Public Class DesignerFixture
    Implements IDisposable

    Public Controller As Controller
    Public Form As FmDesigner
    Public Dir As String = Path.Combine(Path.GetTempPath(), "rrd_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Dir)
        MFramework.InitializeFramework()
        MStyle.Load(New Hashtable)
        Dim env As New Environment(New Environment.StartupLogClass, New List(Of Reflection.Assembly), New List(Of Hashtable), Nothing, Nothing)
        env.DesignerSetting.SkipWizard = True
        env.DesignerSetting.SkipVersionCheck = True
        Controller = New Controller(env)
        Form = New FmDesigner(Controller, Nothing)
        Form.Show()
        Application.DoEvents()
        Controller.NewReport()
    End Sub

    Public ReadOnly Property Design As jp.co.systembase.report.ReportDesign
        Get
            Return Controller.Env.ReportDesign
        End Get
    End Property

    ''' <summary>
    ''' Closes the message boxes that a job shows when it ends (Mono draws them as forms), and keeps
    ''' their texts.
    ''' </summary>
    Public Function DismissMessageBoxes() As List(Of String)
        Dim texts As New List(Of String)
        Dim t As New Timer() With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If frm.GetType().Name.Contains("MessageBox") Then
                                       texts.Add(String.Join(" ", frm.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                       frm.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Return texts
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        Directory.Delete(Dir, True)
    End Sub

End Class
