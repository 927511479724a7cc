' Base grid for the designer's data tables, adding record-level keyboard shortcuts, a right-click
' menu and a single DataUpdated event. The nested keyboard operation maps Alt+Space,
' Ctrl+Alt+Space and Alt+Delete to AddRecord, CopyRecord and RemoveRecord. Subclasses supply their
' own operation through CreateKeyboardOperation and extra menu items through CreateMenu. Content
' validation, record moves, undo, redo and the record methods here all funnel into
' RaiseDataUpdated, so listeners watch one event.
Imports systembase.common
Imports systembase.table

Public Class UDataTableBase
    Inherits UInputTable

    Protected Class CKeyboardOperation
        Inherits systembase.table.CKeyboardOperation

        Public Sub New()
            ' This is set for every table that uses this operation or a subclass of it.
            ClipboardPasteAddRecord = True
        End Sub

        Overrides Function IsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal table As systembase.table.UTable, ByVal defaultValue As Boolean) As Boolean
            Select Case key
                ' Alt+Space is reported as not an input key, so ProcessDialogKey below can handle
                ' it as add-record.
                Case Keys.Space Or Keys.Alt
                    Return False
            End Select
            Return MyBase.IsInputKey(key, table, defaultValue)
        End Function


        Overrides Function ProcessDialogKey(ByVal key As System.Windows.Forms.Keys, ByVal table As systembase.table.UTable) As Boolean
            Dim tbl As UDataTableBase = table
            ' Keys are matched exactly, modifier flags included, so Ctrl+Alt+Space reaches the
            ' copy case and never the Alt+Space add case.
            Select Case key
                Case Keys.Delete Or Keys.Alt
                    tbl.RemoveRecord()
                    Return True
                Case Keys.Space Or Keys.Control Or Keys.Alt
                    tbl.CopyRecord()
                    Return True
                Case Keys.Space Or Keys.Alt
                    tbl.AddRecord()
                    Return True
                Case Else
                    Return MyBase.ProcessDialogKey(key, table)
            End Select
        End Function
    End Class

    Public Event DataUpdated()

    Public WithEvents ItmCut As New ToolStripMenuItem("切り取り")
    Public WithEvents ItmCopy As New ToolStripMenuItem("コピー")
    Public WithEvents ItmPaste As New ToolStripMenuItem("貼り付け")

    Public WithEvents ItmUndo As New ToolStripMenuItem("元に戻す")
    Public WithEvents ItmRedo As New ToolStripMenuItem("やり直し")

    Public Sub New()
        MyBase.New()

        ' This call runs inside the base constructor, so an override executes before the derived
        ' class's field initializers and must not use those fields.
        KeyboardOperation = CreateKeyboardOperation()

        Setting.UserRangeSelectable = True
    End Sub

    Protected Overridable Function CreateKeyboardOperation() As systembase.table.CKeyboardOperation
        Return New CKeyboardOperation
    End Function

    ''' <summary>
    ''' Key wrapper for fixed columns. Two FixedKeys are equal when their wrapped keys are equal,
    ''' and a FixedKey never equals a plain string, so a data column named "_" does not clash with
    ''' FixedKey("_"). The wrapped key must not be Nothing, because Equals and GetHashCode call into
    ''' it.
    ''' </summary>
    Public Class FixedKey
        Public key As Object
        Public Sub New(ByVal key As Object)
            Me.key = key
        End Sub

        Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Me Then
                Return True
            End If

            If TypeOf obj IsNot FixedKey Then
                Return False
            End If

            Return key.Equals(DirectCast(obj, FixedKey).key)
        End Function

        Overrides Function GetHashCode() As Integer
            Return key.GetHashCode
        End Function
    End Class

    ''' <summary>
    ''' Single raise point for DataUpdated; the change handlers and record methods below all go
    ''' through it.
    ''' </summary>
    Public Sub RaiseDataUpdated()
        RaiseEvent DataUpdated()
    End Sub

    Private Sub UDataTableBase_ContentSmartValidated(ByVal content As UTable.CContent, ByVal key As Object) Handles Me.ContentSmartValidated
        RaiseDataUpdated()
    End Sub
    Private Sub UDataTableBase_RecordMoved(ByVal [record] As UTable.CRecord) Handles Me.RecordMoved
        RaiseDataUpdated()
    End Sub

    Private Sub UDataTableBase_UndoRedoFinished(ByVal table As UTable, ByVal mcs As System.Collections.Generic.List(Of UTable.CModifyContainer)) Handles Me.RedoFinished, Me.UndoFinished
        RaiseDataUpdated()
    End Sub

    ''' <summary>
    ''' The strip shown on the previous right-click, kept so it can be emptied and disposed on the
    ''' next one.
    ''' </summary>
    Private lastMenu As ContextMenuStrip

    Private Sub UDataTableBase_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A new strip is built on every right-click. The shared items are taken out of the
            ' previous strip first (Mono leaves them in it), so disposing it does not dispose them.
            If lastMenu IsNot Nothing Then
                lastMenu.Items.Clear()
                lastMenu.Dispose()
            End If
            Dim menu As New ContextMenuStrip

            menu.Items.Add(ItmCut)
            menu.Items.Add(ItmCopy)
            menu.Items.Add(ItmPaste)

            menu.Items.Add(New ToolStripSeparator)
            menu.Items.Add(ItmUndo)
            ' Undo and Redo are enabled only when their buffer exists and holds entries.
            ItmUndo.Enabled = UndoBuffer IsNot Nothing AndAlso UndoBuffer.Count > 0
            menu.Items.Add(ItmRedo)
            ItmRedo.Enabled = RedoBuffer IsNot Nothing AndAlso RedoBuffer.Count > 0

            ' Subclasses append their items after the shared ones.
            CreateMenu(menu)


            lastMenu = menu
            menu.Show(Cursor.Position)
        End If
    End Sub

    Protected Overridable Sub CreateMenu(ByVal menu As ContextMenuStrip)
    End Sub

    Private Sub ItmCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItmCopy.Click
        ClipboardCopy()
    End Sub
    Private Sub ItmPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItmPaste.Click
        ClipboardPaste(True)
    End Sub
    Private Sub ItmCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItmCut.Click
        ' Cut copies first, then clears the selected range, or only the focused field when there
        ' is no range.
        ClipboardCopy()
        If SelectRange IsNot Nothing Then
            SelectRange.FieldsClear()
        ElseIf FocusField IsNot Nothing Then
            FocusField.Clear()
        End If
    End Sub
    Private Sub ItmUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItmUndo.Click
        Undo()
    End Sub
    Private Sub ItmRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItmRedo.Click
        Redo()
    End Sub

    ''' <summary>
    ''' Inserts directly below the focused record, e.g. focus on the record at index 2 gives a new
    ''' record at index 3. With no focus it appends at the end.
    ''' </summary>
    Private Function insertRecord() As UTable.CRecord
        If FocusField IsNot Nothing Then
            Return Me.Content.InsertRecord(FocusField.Record.Index + 1)
        Else
            Return Me.Content.AddRecord()
        End If

    End Function
    Public Sub AddRecord()
        AddRecord(1)
    End Sub
    ''' <summary>
    ''' A count of zero or less adds nothing but still raises DataUpdated unless
    ''' IgnoreUpdateByAddRecord is set.
    ''' </summary>
    Public Sub AddRecord(ByVal count As Integer)
        Using RenderBlock()
            For i = 0 To count - 1
                insertRecord()
            Next
        End Using
        If Not IgnoreUpdateByAddRecord Then
            RaiseDataUpdated()
        End If
    End Sub
    ''' <summary>
    ''' The copy is inserted directly below the focused record, and only fields that are IInput
    ''' receive the source values; the rest keep the new record's defaults.
    ''' </summary>
    Public Sub CopyRecord()
        If FocusField IsNot Nothing Then
            Using EditBlock()
                Using RenderBlock()
                    Dim rec As UTable.CRecord = insertRecord()
                    For Each f As UTable.CField In FocusField.Record.Fields.Values
                        If TypeOf f Is IInput Then
                            rec.Fields(f.Key).Value = f.Value
                        End If
                    Next
                End Using
            End Using
            RaiseDataUpdated()
        End If
    End Sub

    Public Sub RemoveRecord()
        ' With RecordMustExist set, the last remaining record is kept, e.g. on a table of one
        ' record the call does nothing.
        If RecordMustExist And Me.Content.Records.Count <= 1 Then
            Return
        End If
        ' Removes the focused record, or the last one when nothing has focus. An empty table is
        ' left as it is.
        If FocusField IsNot Nothing Then
            Me.Content.RemoveRecord(FocusField.Record)
            RaiseDataUpdated()
        ElseIf Me.Content.Records.Count > 0 Then
            Me.Content.RemoveRecord(Me.Content.Records.Count - 1)
            RaiseDataUpdated()
        End If

    End Sub

    ''' <summary>
    ''' When True, RemoveRecord never empties the table.
    ''' </summary>
    Public RecordMustExist As Boolean = False
    ''' <summary>
    ''' When True, AddRecord does not raise DataUpdated; CopyRecord and RemoveRecord still do.
    ''' </summary>
    Public IgnoreUpdateByAddRecord As Boolean = False


End Class
