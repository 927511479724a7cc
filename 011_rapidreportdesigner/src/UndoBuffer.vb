' Holds the designer's undo history as a list of modify transactions with a cursor, plus a copy of
' the design it started from. Index is the last applied transaction (-1 for none) and SavedIndex
' the position at the last save, so Modified compares the two. Push discards everything past the
' cursor. A separate tour list stores recorded steps that are replayed through Redo. ReturnToTour
' restores those steps after the user branches off. ToDesc and FromDesc serialize the base copy
' and the applied transactions.
Imports systembase.table

Public Class UndoBuffer

    Public Const TOUR_START_MESSAGE = "学習ツアーを開始します。" & vbCrLf &
                                      "「やり直し（Ctrl+Y）」を繰り返し実行することで、サンプル帳票を作成する手順を再生できます。" & vbCrLf &
                                      "途中で帳票に編集を加えることもできますが、その場合はツアーが中断されます。" & vbCrLf &
                                      vbCrLf &
                                      "「ツール」＞「プレビュー」を表示しながら実行すると、帳票の出力イメージを確認しながら進めることができます。" & vbCrLf &
                                      "プレビュー画面でデータを編集しても、ツアーが中断することはありません。"

    ''' <summary>
    ''' Copy of the design before the first transaction, written as "bs" by ToDesc.
    ''' </summary>
    Public BaseDesc As Hashtable = Nothing
    Public Buff As List(Of IModifyTransaction)
    Public Index As Integer
    ''' <summary>
    ''' -1 means the design was saved before any transaction. -2 means the base itself is unsaved, a
    ''' value Index never takes.
    ''' </summary>
    Public SavedIndex As Integer

    Public TourBuff As List(Of IModifyTransaction) = Nothing
    ''' <summary>
    ''' Number of leading Buff entries that still match the tour steps, or -1 when no tour exists.
    ''' </summary>
    Public TourHeadIndex As Integer

    ''' <summary>
    ''' Passing baseModified as True sets SavedIndex to -2. The design then counts as modified until
    ''' SetSavePoint, and return-to-save-point stays disabled.
    ''' </summary>
    Public Sub Clear(ByVal initialDesc As Hashtable, ByVal baseModified As Boolean)
        Me.BaseDesc = DesignerUtil.CloneDesc(initialDesc)
        Me.Buff = New List(Of IModifyTransaction)
        Me.TourBuff = Nothing
        Me.Index = -1
        If baseModified Then
            Me.SavedIndex = -2
        Else
            Me.SavedIndex = -1
        End If
        Me.TourHeadIndex = -1
    End Sub

    ''' <summary>
    ''' Pushing after undos drops the undone entries. If the cut reaches into tour steps,
    ''' TourHeadIndex drops to the new entry's position. Example: with a 10-step tour and Index 2,
    ''' Push keeps 3 entries, appends at 3, and TourHeadIndex becomes 3.
    ''' </summary>
    Public Sub Push(ByVal trans As IModifyTransaction)
        If Index < Buff.Count - 1 Then
            Buff.RemoveRange(Index + 1, Buff.Count - (Index + 1))
        End If
        Buff.Add(trans)
        Index = Buff.Count - 1
        If Index < TourHeadIndex Then
            TourHeadIndex = Index
        End If
    End Sub

    Public Function UndoEnabled() As Boolean
        Return Me.Index >= 0
    End Function

    Public Function RedoEnabled() As Boolean
        Return Me.Index < Me.Buff.Count - 1
    End Function

    ''' <summary>
    ''' False when the base was marked modified (-2) or when the cursor already sits at the save
    ''' point.
    ''' </summary>
    Public Function ReturnToSavePointEnabled() As Boolean
        Return Me.SavedIndex >= -1 And
               Me.Index <> Me.SavedIndex
    End Function

    Public Function UndoAllEnabled() As Boolean
        Return Me.Index > -1
    End Function

    Public Function RedoAllEnabled() As Boolean
        Return Me.Index < Me.Buff.Count - 1
    End Function

    ''' <summary>
    ''' Requires a base copy and at least one applied transaction, which is what ToDesc writes.
    ''' </summary>
    Public Function SaveTourEnabled() As Boolean
        Return Me.BaseDesc IsNot Nothing AndAlso
               Not Me.Index < 0
    End Function

    ''' <summary>
    ''' True only after Push has cut into the tour, leaving TourHeadIndex below the tour length.
    ''' </summary>
    Public Function ReturnToTourEnabled() As Boolean
        Return Me.TourBuff IsNot Nothing AndAlso
               Me.TourHeadIndex < Me.TourBuff.Count
    End Function

    ''' <summary>
    ''' True while tour steps remain to redo. With a 10-step tour, Index 8 gives True and Index 9
    ''' gives False.
    ''' </summary>
    Public Function OnTour() As Boolean
        Return Me.Index < Me.TourHeadIndex - 1
    End Function

    ''' <summary>
    ''' Callers check UndoEnabled first, because at Index -1 the list access throws. The caller must
    ''' reverse the returned transaction.
    ''' </summary>
    Public Function Undo() As IModifyTransaction
        Dim trans As IModifyTransaction = Me.Buff(Me.Index)
        Me.Index -= 1
        Return trans
    End Function

    ''' <summary>
    ''' Callers check RedoEnabled first. The caller must apply the returned transaction.
    ''' </summary>
    Public Function Redo() As IModifyTransaction
        Dim trans As IModifyTransaction = Me.Buff(Me.Index + 1)
        Me.Index += 1
        Return trans
    End Function

    Public Sub SetSavePoint()
        Me.SavedIndex = Me.Index
    End Sub

    Public Function Modified() As Boolean
        ' Any position inside the tour steps counts as unmodified. With a 10-step tour, Index 4
        ' returns False whatever SavedIndex holds.
        If Me.TourHeadIndex >= 0 And Me.Index < Me.TourHeadIndex Then
            Return False
        End If
        Return Me.SavedIndex <> Me.Index
    End Function

    Public Function HasMessage() As Boolean
        If Me.Index >= 0 Then
            Return Me.Buff(Index).Message IsNot Nothing
        End If
        Return False
    End Function

    Public Sub ClearMessage()
        If Me.Index >= 0 Then
            Me.Buff(Me.Index).Message = Nothing
        End If
    End Sub

    Public Property Message() As String
        Get
            ' Searches back from the cursor for the newest non-Nothing message. With none found,
            ' the tour start text is shown while a tour exists.
            For idx As Integer = Me.Index To 0 Step -1
                If Me.Buff(idx).Message IsNot Nothing Then
                    Return Me.Buff(idx).Message
                End If
            Next
            If TourBuff IsNot Nothing Then
                Return TOUR_START_MESSAGE
            End If
            Return Nothing
        End Get
        Set(ByVal value As String)
            Dim newMessage As String = value
            ' Nothing becomes "", which still stops the backward search in the getter and so hides
            ' older messages. ClearMessage's Nothing lets them show again. The setter is ignored
            ' when nothing is applied.
            If newMessage Is Nothing Then
                newMessage = ""
            End If
            If Me.Index >= 0 Then
                Me.Buff(Me.Index).Message = newMessage
            End If
        End Set
    End Property

    ''' <summary>
    ''' Copies the whole Buff, including undone entries, as the tour. The head is placed past its
    ''' end, so Modified reports False at every position.
    ''' </summary>
    Public Sub SetUpTour()
        Me.TourBuff = New List(Of IModifyTransaction)
        Me.TourBuff.AddRange(Me.Buff)
        Me.TourHeadIndex = Me.Buff.Count
    End Sub

    ''' <summary>
    ''' Removes the user's entries from the divergence point on and re-appends the remaining tour
    ''' steps. The head returns to the full tour length and Index is left unchanged. TourBuff must
    ''' be set, as ReturnToTourEnabled checks.
    ''' </summary>
    Public Sub ReturnToTour()
        If Me.TourHeadIndex < Me.Buff.Count Then
            Me.Buff.RemoveRange(Me.TourHeadIndex, Me.Buff.Count - Me.TourHeadIndex)
        End If
        If Me.TourHeadIndex < Me.TourBuff.Count Then
            Me.Buff.AddRange(Me.TourBuff.GetRange(Me.TourHeadIndex, Me.TourBuff.Count - Me.TourHeadIndex))
        End If
        Me.TourHeadIndex = Me.TourBuff.Count
    End Sub

    ''' <summary>
    ''' Only entries up to Index are written, so undone transactions are lost. Messages are stored
    ''' as "msg" only when non-empty.
    ''' </summary>
    Public Function ToDesc() As Hashtable
        Dim desc As New Hashtable
        desc("lt") = True
        desc("bs") = Me.BaseDesc
        Dim values As New ArrayList
        For idx As Integer = 0 To Me.Index
            Dim trans As IModifyTransaction = Me.Buff(idx)
            Dim subDesc As Hashtable = trans.ToDesc()
            If Not String.IsNullOrEmpty(trans.Message) Then
                subDesc("msg") = trans.Message
            End If
            values.Add(subDesc)
        Next
        desc("md") = values

        Return desc
    End Function

    ''' <summary>
    ''' The restored buffer starts with nothing applied and counts as saved there, so the steps are
    ''' replayed with Redo. A missing "msg" key gives Nothing. TourBuff stays Nothing until
    ''' SetUpTour is called.
    ''' </summary>
    Public Shared Function FromDesc(ByVal d As Hashtable) As UndoBuffer
        Dim undoBuff As New UndoBuffer
        undoBuff.BaseDesc = DirectCast(d("bs"), Hashtable)
        undoBuff.Buff = New List(Of IModifyTransaction)
        For Each subDesc As Hashtable In CType(d("md"), IEnumerable)
            Dim trans As IModifyTransaction = DescToModify.GetModifyTransaction(subDesc)
            trans.Message = subDesc("msg")
            undoBuff.Buff.Add(trans)
        Next
        undoBuff.Index = -1
        undoBuff.SavedIndex = -1

        Return undoBuff
    End Function

End Class
