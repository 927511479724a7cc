Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

''' <summary>
''' What an expression may use where it is edited: the fields (the design's own data fields and
''' the columns of the preview data), the methods allowed in the context, and the operators. The
''' help classes below hold the texts that the expression editor shows.
''' </summary>
Public MustInherit Class EditContext

    Public Enum EFieldType
        sys
        list
        method
        param
        variable
        FIELD
        DB_FIELD
        BranchName
        CellValue
    End Enum

    Public Controller As Controller
    Public GroupLayout As Boolean = False
    ''' <summary>Leaves out the field that the group's split string makes (while editing that split string).</summary>
    Public SkipSplitString As Boolean = False
    ''' <summary>The methods allowed in this context: ANY methods everywhere, CONTENT methods in a
    ''' content and in its elements (PAGE), PAGE methods in elements only.</summary>
    Protected EvalContext As Report.EEvalContext

    Protected Sub New(ByVal controller As Controller, ByVal evalContext As Report.EEvalContext)
        Me.Controller = controller
        Me.EvalContext = evalContext
    End Sub

    ''' <summary>The group whose data the expression reads, or Nothing for the whole report.</summary>
    Protected MustOverride Function GetGroupDesign() As GroupDesign

    ''' <summary>
    ''' Data fields first (those the group's contents already use, then the preview data's
    ''' columns), then the group's custom fields as variables.
    ''' </summary>
    Public Function CollectFieds() As FieldHelpSet
        Dim ret As New FieldHelpSet
        Dim g As GroupDesign = GetGroupDesign()
        Dim groupDescs As New List(Of Hashtable)
        If g IsNot Nothing Then
            groupDescs.Add(g.Desc)
        Else
            For Each gd As GroupDesign In Controller.Env.ReportDesign.AllGroupDesigns()
                groupDescs.Add(gd.Desc)
            Next
        End If
        Dim parser As New expression.Parser(Controller.Env.ReportSetting)
        AddHandler parser.CreateMethod,
            Sub(method As method.IMethod, methodKey As String, param As String, scope As String, unit As String)
                If methodKey Is Nothing OrElse Controller.Env.FieldAccessors.Contains(methodKey) Then
                    ret.Add(New FieldHelp(param, EFieldType.FIELD))
                End If
            End Sub
        For Each d As Hashtable In groupDescs
            _CollectExps(d("contents"), parser)
        Next
        Dim preview As Hashtable = Controller.Env.PreviewData
        If preview IsNot Nothing AndAlso TypeOf preview("data") Is Hashtable Then
            Dim id As String = If(g Is Nothing OrElse g.Id Is Nothing, "[root]", g.Id)
            Dim data As Hashtable = preview("data")(id)
            If data IsNot Nothing Then
                For Each c As Object In data("cols")
                    ret.Add(New FieldHelp(CStr(c), EFieldType.DB_FIELD))
                Next
            End If
        End If
        If g IsNot Nothing AndAlso g.SplitString IsNot Nothing AndAlso g.SplitString.Key IsNot Nothing AndAlso Not SkipSplitString Then
            ret.Add(New FieldHelp(g.SplitString.Key, EFieldType.FIELD))
        End If
        If g IsNot Nothing AndAlso TypeOf g.Desc("custom_fields") Is Hashtable Then
            For Each k As String In CType(g.Desc("custom_fields"), Hashtable).Keys
                ret.Add(New FieldHelp(k, EFieldType.variable))
            Next
        End If
        Return ret
    End Function

    Private Sub _CollectExps(ByVal o As Object, ByVal parser As expression.Parser)
        If TypeOf o Is ArrayList Then
            For Each x As Object In o
                _CollectExps(x, parser)
            Next
        ElseIf TypeOf o Is Hashtable Then
            For Each k As String In CType(o, Hashtable).Keys
                ' A content's child group has data of its own.
                If k = "group" Then Continue For
                Dim v As Object = o(k)
                If (k = "exp" OrElse k.EndsWith("_exp")) AndAlso TypeOf v Is String Then
                    Try
                        parser.Parse(v)
                    Catch ex As Exception
                    End Try
                Else
                    _CollectExps(v, parser)
                End If
            Next
        End If
    End Sub

    Public Function CollectMethods() As List(Of MethodHelp)
        Dim ret As New List(Of MethodHelp)
        For Each m As MethodHelp In Controller.Env.MethodHelpSet.List
            If m.Context = Report.EEvalContext.ANY OrElse m.Context = EvalContext OrElse
                (EvalContext = Report.EEvalContext.PAGE AndAlso m.Context = Report.EEvalContext.CONTENT) Then
                ret.Add(m)
            End If
        Next
        Return ret
    End Function

    Public Class FieldHelp
        Public Key As String
        Public Type As EFieldType
        Public Method As String
        Public Sub New(ByVal key As String, ByVal type As EFieldType)
            Me.New(key, type, Nothing)
        End Sub
        Public Sub New(ByVal key As String, ByVal type As EFieldType, ByVal method As String)
            Me.Key = key
            Me.Type = type
            Me.Method = method
        End Sub
        ''' <summary>The field as an expression names it: "." and the name, quoted where needed.</summary>
        Public Function GetField() As String
            Return "." & DesignerUtil.SanitizeField(Key)
        End Function
        Public Function GetMethod() As String
            Return If(Method, "")
        End Function
        Public Function GetExp() As String
            Return GetMethod() & GetField()
        End Function
    End Class

    Public Class FieldHelpSet
        Public List As New List(Of FieldHelp)
        ''' <summary>A key already listed is not added again.</summary>
        Public Sub Add(ByVal help As FieldHelp)
            For Each h As FieldHelp In List
                If h.Key = help.Key Then Return
            Next
            List.Add(help)
        End Sub
    End Class

    Public Class MethodHelp
        Public Key As String
        Public Context As Report.EEvalContext
        Public GroupLayoutOnly As Boolean
        Public Details As New List(Of MethodHelpDetail)
        Public Sub New(ByVal key As String, ByVal context As Report.EEvalContext, ByVal groupLayoutOnly As Boolean)
            Me.Key = key
            Me.Context = context
            Me.GroupLayoutOnly = groupLayoutOnly
        End Sub
        Public Sub AddDetail(ByVal detail As MethodHelpDetail)
            detail.Method = Me
            Details.Add(detail)
        End Sub
        Public Sub ClearDetails()
            Details.Clear()
        End Sub
    End Class

    Public Class MethodHelpDetail
        Public Method As MethodHelp
        Public Param As String
        Public Help As String
        Public Sub New(ByVal param As String, ByVal help As String)
            Me.Param = param
            Me.Help = help
        End Sub
        ''' <summary>"key.param", or "key." when the method takes no fixed parameter.</summary>
        Public Function GetExp() As String
            Return Method.Key & "." & If(Param, "")
        End Function
    End Class

    Public Class MethodHelpSet
        Public Map As New Dictionary(Of String, MethodHelp)
        Public List As New List(Of MethodHelp)
        Public Sub Put(ByVal help As MethodHelp)
            If Map.ContainsKey(help.Key) Then
                List.Remove(Map(help.Key))
            End If
            Map(help.Key) = help
            List.Add(help)
        End Sub
        ''' <summary>Lists the methods by key.</summary>
        Public Sub SetUp()
            List.Sort(Function(a, b) String.CompareOrdinal(a.Key, b.Key))
        End Sub
    End Class

    Public Class OperatorHelp
        Public Key As String
        Public Help As String
        Public Sub New(ByVal key As String, ByVal help As String)
            Me.Key = key
            Me.Help = help
        End Sub
    End Class

    Public Class OperatorHelpSet
        Public Map As New Dictionary(Of String, OperatorHelp)
        Public List As New List(Of OperatorHelp)
        Public Sub Put(ByVal help As OperatorHelp)
            If Map.ContainsKey(help.Key) Then
                List.Remove(Map(help.Key))
            End If
            Map(help.Key) = help
            List.Add(help)
        End Sub
    End Class

End Class

''' <summary>An expression evaluated anywhere in a group, or in the whole report.</summary>
Public Class EditAnyContext : Inherits EditContext
    Private _GroupDesign As GroupDesign
    Public Sub New(ByVal controller As Controller, ByVal groupDesign As GroupDesign)
        MyBase.New(controller, Report.EEvalContext.ANY)
        _GroupDesign = groupDesign
    End Sub
    Public Sub New(ByVal controller As Controller, ByVal reportDesign As ReportDesign)
        Me.New(controller, reportDesign.GroupDesign)
    End Sub
    Protected Overrides Function GetGroupDesign() As GroupDesign
        Return _GroupDesign
    End Function
End Class

''' <summary>An expression evaluated in a content, with its record.</summary>
Public Class EditContentContext : Inherits EditContext
    Private _ContentDesign As ContentDesign
    Public Sub New(ByVal controller As Controller, ByVal contentDesign As ContentDesign)
        MyBase.New(controller, Report.EEvalContext.CONTENT)
        _ContentDesign = contentDesign
    End Sub
    Protected Overrides Function GetGroupDesign() As GroupDesign
        Return _ContentDesign.ParentGroupDesign
    End Function
End Class

''' <summary>An expression of an element of a content, evaluated when the page is laid out.</summary>
Public Class EditPageContext : Inherits EditContext
    Private _ContentDesign As ContentDesign
    Public Sub New(ByVal controller As Controller, ByVal contentDesign As ContentDesign)
        MyBase.New(controller, Report.EEvalContext.PAGE)
        _ContentDesign = contentDesign
    End Sub
    Protected Overrides Function GetGroupDesign() As GroupDesign
        Return _ContentDesign.ParentGroupDesign
    End Function
End Class
