' Fills three read-only tables with help entries for fields, methods and operators, and splices a
' double-clicked entry into the shared expression box TxtExp at the caret. Load translates the
' help texts and builds the tables. Each tab's layout handler splits the tab into a table and a
' help box. FieldEnter shows translated help for method and operator rows. The double-click
' handlers take the text before the caret from getPreExp and the text after the selection from
' getPostExp, pad with spaces, rebuild TxtExp and put the caret after the inserted text. TxtExp
' and Context must be assigned before Load, because Load and every handler read them.
Imports systembase.table
Imports systembase.table.UTable
Imports systembase.common.Style

Public Class EditExp
    Public TxtExp As TextBox
    Public Context As EditContext
    Private Sub EditExp_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' In the designer Context is not assigned, so returning early avoids reading it.
        If Me.DesignMode Then Return

        TxtHelpField.Text = Context.Controller.Translate(My.Resources.help_field)
        TxtHelpExp.Text = Context.Controller.Translate(My.Resources.help_exp)
        TxtHelpExpAdvance.Text = Context.Controller.Translate(My.Resources.help_exp_advance)

        Call setUpFieldTable()
        Call setUpMethodTable()
        Call setUpOperatorTable()
    End Sub

    Private Sub setUpFieldTable()
        ' The "help" column holds the help object itself, and the FieldEnter and double-click
        ' handlers read it back from the record.
        Dim prov As New UInputTable.InputRecordProvider
        With New CLayoutBuilder
            prov.AddField( _
                "field", New CFieldProvider, .Next)
            prov.AddField( _
                "help", New CFieldProvider)
        End With
        With TblField
            .Setting.HScrollBarHide = True
            .Setting.Editable = UTable.EAllow.No
            .Content.SetRecordProvider(prov)
            .Content.Setting = MStyle.GetTableSetting("_editexp")
            'items
            For Each fld As EditContext.FieldHelp In Context.CollectFieds.List
                Dim rec = .Content.AddRecord
                ' The visible text is the entry's expression, while the help object is kept
                ' alongside it for later insertion.
                rec.Fields("field").Value = fld.GetExp
                rec.Fields("help").Value = fld
            Next
        End With

    End Sub

    Private Sub setUpMethodTable()
        Dim prov As New UInputTable.InputRecordProvider
        With New CLayoutBuilder
            prov.AddField( _
                "method", New CFieldProvider, .Next)
            prov.AddField( _
                "help", New CFieldProvider)
        End With
        With TblMethod
            .Setting.HScrollBarHide = True
            .Setting.Editable = UTable.EAllow.No
            .Content.SetRecordProvider(prov)
            .Content.Setting = MStyle.GetTableSetting("_editexp")
            'items
            For Each fld As EditContext.MethodHelp In Context.CollectMethods
                ' The empty Then branch means skip: entries marked GroupLayoutOnly appear only
                ' when the context is a group layout. Every other entry adds one row per detail.
                If fld.GroupLayoutOnly And Not Context.GroupLayout Then
                Else
                    For Each methd As EditContext.MethodHelpDetail In fld.Details
                        Dim rec = .Content.AddRecord
                        rec.Fields("method").Value = methd.GetExp
                        rec.Fields("help").Value = methd
                    Next
                End If
            Next
        End With

    End Sub

    Private Sub setUpOperatorTable()
        Dim prov As New UInputTable.InputRecordProvider
        With New CLayoutBuilder
            prov.AddField( _
                "operator", New CFieldProvider, .Next)
            prov.AddField( _
                "help", New CFieldProvider)
        End With
        With TblOperator
            .Setting.HScrollBarHide = True
            .Setting.Editable = UTable.EAllow.No
            .Content.SetRecordProvider(prov)
            .Content.Setting = MStyle.GetTableSetting("_editexp")
            'items
            For Each fld As EditContext.OperatorHelp In Context.Controller.Env.OperatorHelpSet.List
                Dim rec = .Content.AddRecord
                rec.Fields("operator").Value = fld.Key
                rec.Fields("help").Value = fld
            Next
        End With

    End Sub

#Region "layout"
    Private Sub TabField_Layout(sender As Object, e As LayoutEventArgs) Handles TabField.Layout
        ' The table gets one third of the tab and the help box the remaining two thirds. For a
        ' width of 601, 601/3 = 200.33 rounds to 200, so column 0 is 199, and the help box starts
        ' at x=200 with width 400.
        Dim width = CInt(TabField.Size.Width / 3)
        Dim height = TabField.Size.Height

        'table
        If TblField.Cols.Count > 0 Then
            TblField.Cols(0).Size = width - 1
        End If
        TblField.Location = New Point(0, 0)
        TblField.Size = New Size(width, height)

        'helper
        TxtHelpField.Location = New Point(width, 0)
        TxtHelpField.Size = New Size(width * 2, height)

    End Sub

    Private Sub TabMethod_Layout(sender As Object, e As LayoutEventArgs) Handles TabMethod.Layout
        Dim width = CInt(TabMethod.Size.Width / 3)
        Dim height = TabMethod.Size.Height

        'table
        If TblMethod.Cols.Count > 0 Then
            TblMethod.Cols(0).Size = width - 1
        End If
        TblMethod.Location = New Point(0, 0)
        TblMethod.Size = New Size(width, height)

        'helper
        TxtHelpMethod.Location = New Point(width, 0)
        TxtHelpMethod.Size = New Size(width * 2, height)

    End Sub

    Private Sub TabOperator_Layout(sender As Object, e As LayoutEventArgs) Handles TabOperator.Layout
        Dim width = CInt(TabOperator.Size.Width / 3)
        Dim height = TabOperator.Size.Height

        'table
        If TblOperator.Cols.Count > 0 Then
            TblOperator.Cols(0).Size = width - 1
        End If
        TblOperator.Location = New Point(0, 0)
        TblOperator.Size = New Size(width, height)

        'helper
        TxtHelpOperator.Location = New Point(width, 0)
        TxtHelpOperator.Size = New Size(width * 2, height)

    End Sub

#End Region

#Region "event"
    Private Sub TblMethod_FieldEnter(field As systembase.table.UTable.CField) Handles TblMethod.FieldEnter
        ' The help column holds a MethodHelpDetail because setUpMethodTable stored one there.
        Dim help As EditContext.MethodHelpDetail = field.Record.Fields("help").Value
        TxtHelpMethod.Text = Context.Controller.Translate(help.Help)

    End Sub

    Private Sub TblOperator_FieldEnter(field As systembase.table.UTable.CField) Handles TblOperator.FieldEnter
        Dim help As EditContext.OperatorHelp = field.Record.Fields("help").Value
        TxtHelpOperator.Text = Context.Controller.Translate(help.Help)
    End Sub

#Region "double click"
    Private Sub TblField_FieldDoubleClick(field As systembase.table.UTable.CField, location As System.Drawing.Point, e As System.Windows.Forms.MouseEventArgs) Handles TblField.FieldDoubleClick
        ' The selected text is replaced: before ends at the caret, minus one trailing "." or "(",
        ' and after starts at the end of the selection.
        Dim before = Me.getPreExp
        Dim after = Me.getPostExp

        Dim help As EditContext.FieldHelp = field.Record.Fields("help").Value
        Dim xc As String = ""
        Select Case help.Type
            Case EditContext.EFieldType.sys, EditContext.EFieldType.list, EditContext.EFieldType.FIELD, EditContext.EFieldType.DB_FIELD
                ' A leading space is added unless before is empty, ends in a space or newline, or
                ' its last word is a field accessor. With "obj." before the caret, before becomes
                ' "obj", getLastMethod returns "obj", and if that is an accessor the field is
                ' appended with no gap.
                If before.Length > 0 And Not before.EndsWith(" ") And Not before.EndsWith(vbCrLf) And _
                    Not Context.Controller.Env.FieldAccessors.Contains(getLastMethod(before)) Then
                    xc = " " & help.GetField
                Else
                    xc = help.GetField
                End If

            Case EditContext.EFieldType.method, EditContext.EFieldType.param, EditContext.EFieldType.variable
                ' If the word just before the caret is already this entry's method, only the field
                ' part is added, so the method is not written twice.
                If getLastMethod(before) = help.GetMethod Then
                    xc = help.GetField
                Else
                    xc = help.GetMethod() & help.GetField()
                End If
                If before.Length > 0 And Not before.EndsWith(" ") And Not before.EndsWith(vbCrLf) Then
                    xc = " " & xc
                End If

        End Select
        ' A trailing space separates the insertion from following text, except before a space or a
        ' closing parenthesis.
        If after.Length > 0 And Not after.StartsWith(" ") And Not after.StartsWith(")") Then
            xc = xc & " "
        End If

        Dim ex As String = before & xc
        TxtExp.Text = ex & after
        ' The caret lands after the inserted text, before the preserved remainder.
        TxtExp.SelectionStart = ex.Length
        TxtExp.Focus()
    End Sub

    Private Sub TblMethod_FieldDoubleClick(field As systembase.table.UTable.CField, location As System.Drawing.Point, e As System.Windows.Forms.MouseEventArgs) Handles TblMethod.FieldDoubleClick
        Dim before = Me.getPreExp
        Dim after = Me.getPostExp

        Dim help As EditContext.MethodHelpDetail = field.Record.Fields("help").Value
        Dim xc As String = help.GetExp()
        If before.Length > 0 And Not before.EndsWith(" ") And Not before.EndsWith(vbCrLf) Then
            xc = " " & xc
        End If
        ' A following "." is also left attached, so a method call can be chained onto existing
        ' text.
        If after.Length > 0 And Not after.StartsWith(" ") And Not after.StartsWith(".") And Not after.StartsWith(")") Then
            xc = xc & " "
        End If

        Dim ex As String = before & xc
        TxtExp.Text = ex & after
        TxtExp.SelectionStart = ex.Length
        TxtExp.Focus()
    End Sub

    Private Sub TblOperator_FieldDoubleClick(field As systembase.table.UTable.CField, location As System.Drawing.Point, e As System.Windows.Forms.MouseEventArgs) Handles TblOperator.FieldDoubleClick
        Dim before = Me.getPreExp
        Dim after = Me.getPostExp

        Dim help As EditContext.OperatorHelp = field.Record.Fields("help").Value
        ' The operator opens a bracketed form and the closing ")" goes after the caret. With
        ' before "a", after empty and key "+", the text becomes "a (+ )" with the caret after "(+
        ' ", ready for operands.
        Dim xc As String = "(" & help.Key & " "
        Dim cx As String = ")"
        If before.Length > 0 And Not before.EndsWith(" ") And Not before.EndsWith(vbCrLf) Then
            xc = " " & xc
        End If
        If after.Length > 0 And Not after.StartsWith(" ") And Not after.StartsWith(")") Then
            cx = cx & " "
        End If

        Dim ex As String = before & xc
        TxtExp.Text = ex & cx & after
        TxtExp.SelectionStart = ex.Length
        TxtExp.Focus()
    End Sub

    Private Function getPreExp() As String
        Dim ex As String = ""
        If TxtExp.Text IsNot Nothing Then
            Dim startPos = TxtExp.SelectionStart
            ' With the caret at position 0 or no text, the prefix is empty and nothing is trimmed.
            If 0 < startPos Then
                ex = TxtExp.Text.Substring(0, startPos)
                ' Only one trailing "." or "(" is dropped, so inserted entries replace that
                ' character rather than follow it.
                If ex.EndsWith(".") Or ex.EndsWith("(") Then
                    ex = ex.Substring(0, ex.Length - 1)
                End If
            End If
        End If
        Return ex
    End Function

    Private Function getPostExp() As String
        Dim ex As String = ""
        If TxtExp.Text IsNot Nothing Then
            ' Adding the selection length skips the selected text, so it is dropped from the
            ' rebuilt expression.
            Dim endPos = TxtExp.SelectionStart + TxtExp.SelectionLength
            Dim Text As String = TxtExp.Text
            If endPos < Text.Length Then
                ex = Text.Substring(endPos, Text.Length - endPos)
            End If
        End If
        Return ex
    End Function

    Private Function getLastMethod(preExp As String) As String
        ' Scans backward from the end. A "." returns Nothing. A space or parenthesis returns the
        ' text after it, but only if at least two characters follow; one in the last two positions
        ' is skipped. For "x (foo" the "(" at 2 yields "foo". For "ab c" the space at 2 is skipped
        ' and, with no earlier separator, the whole string is returned.
        For i = 0 To preExp.Length - 1
            Dim pos = preExp.Length - i - 1
            Dim c As Char = preExp(pos)
            If c = "." Then
                Return Nothing
            ElseIf (c = " " Or c = "(" Or c = ")") And pos < preExp.Length - 2 Then
                Return preExp.Substring(pos + 1, preExp.Length - pos - 1)
            End If
        Next
        ' When no separator qualifies, the whole prefix counts as the last word, and an empty
        ' prefix returns empty.
        Return preExp
    End Function
#End Region
#End Region

End Class
