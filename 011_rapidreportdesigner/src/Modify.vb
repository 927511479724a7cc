' Undoable edit commands over a report design's nested Hashtable and ArrayList description. They
' set or delete one key, add, move, remove or replace an item of a list, or only restore element
' selection. Each nested command finds its target table through an optional ObjectPicker (Nothing
' means the top-level desc). Commit or Revert changes the model, CommitProperty or RevertProperty
' resyncs the property table from the model, and AfterCommit or AfterRevert moves focus. Revert
' assumes the list is laid out exactly as Commit left it, and the baggage Hashtable carries
' per-execution state such as "backup" and "effected" between these calls. ToDesc and FromDesc
' turn each command into a Hashtable tagged under "t" and back.
Imports systembase.table
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

'入れ子構造専用
Public Class Modify
    Implements IInnerModify

    ''' <summary>
    ''' Path from the desc passed to Commit/Revert down to the table holding Key; Nothing means Key
    ''' is looked up directly in that desc, and GetProperties receives the same value to find the
    ''' matching property view.
    ''' </summary>
    Public ObjectPicker As ObjectPicker = Nothing
    Public Key As String
    ''' <summary>
    ''' New value for Key; Nothing means Commit deletes Key instead of setting it.
    ''' </summary>
    Public Value As Object
    ''' <summary>
    ''' When False, Commit writes Value only if Key is absent, so an existing entry is left
    ''' untouched and "effected" becomes False.
    ''' </summary>
    Public [Override] As Boolean

    '********** Image Operation *********
    Public Image As Image = Nothing
    ''' <summary>
    ''' Set only through ImageIs; tells Commit/Revert to also maintain the report design's image
    ''' cache entry for Key.
    ''' </summary>
    Public ModifyImage As Boolean = False

    ''' <summary>
    ''' Parameterless form exists only for FromDesc, which fills the fields itself.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Overload for a key on the top-level desc; the DirectCast picks the ObjectPicker overload
    ''' rather than leaving Nothing ambiguous.
    ''' </summary>
    Public Sub New(ByVal key As String, ByVal value As Object)
        Me.New(DirectCast(Nothing, ObjectPicker), key, value)
    End Sub

    Public Sub New(ByVal objectKey As ObjectPicker, ByVal key As String, ByVal value As Object)
        ' Defaults Override to True, so the value replaces any existing entry.
        Me.New(objectKey, key, value, True)
    End Sub

    Public Sub New(ByVal objectKey As ObjectPicker, ByVal key As String, ByVal value As Object, ByVal [override] As Boolean)
        Me.ObjectPicker = objectKey
        Me.Key = key
        Me.Value = value
        Me.Override = [override]
    End Sub

    '********** Image Operation *********
    Public Function ImageIs(ByVal image_ As Image) As Modify
        ' Returns Me so callers can chain it onto the constructor.
        Me.Image = image_
        Me.ModifyImage = True
        Return Me
    End Function

    ''' <summary>
    ''' Applies the set or delete and records in baggage what Revert, CommitProperty and
    ''' RevertProperty need: "backup" and "effected".
    ''' </summary>
    Public Sub Commit(ByVal reportDesign As ReportDesign, ByVal desc As Hashtable, ByVal baggage As Hashtable) Implements IInnerModify.Commit
        Dim subDesc As Hashtable = desc
        If Me.ObjectPicker IsNot Nothing Then
            subDesc = Me.ObjectPicker.Get(subDesc)
        End If

        ' Taken before any change so Revert can restore it; a missing key yields Nothing here,
        ' which Revert treats as "remove the key again".
        baggage("backup") = DesignerUtil.CloneDesc(subDesc(Me.Key))
        If Me.Value IsNot Nothing Then
            ' Example: Override False with Key already present skips the write, so "effected" is
            ' False and Revert, CommitProperty and RevertProperty all do nothing.
            If Me.Override Or Not subDesc.ContainsKey(Me.Key) Then
                ' A clone is stored so later edits to the model cannot alter Me.Value, which must
                ' stay intact for redo and ToDesc.
                subDesc.Item(Me.Key) = DesignerUtil.CloneDesc(Me.Value)
                baggage("effected") = True
            Else
                baggage("effected") = False
            End If
        Else
            ' Deleting counts as effected even if Key was already absent; Revert then finds a
            ' Nothing backup and removes Key again.
            subDesc.Remove(Me.Key)
            baggage("effected") = True
        End If

        '********** Image Operation *********
        If baggage("effected") And Me.ModifyImage Then
            If Me.Image IsNot Nothing Then
                reportDesign.CreateImageCache(subDesc, Me.Key, Me.Image)
                Me.Image = Nothing '他のコマンドで参照されるためメモリ開放
            Else
                reportDesign.RemoveImageCache(subDesc, Me.Key)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Undoes Commit only when it changed something, restoring the captured backup or removing Key
    ''' when there was none.
    ''' </summary>
    Public Sub Revert(ByVal reportDesign As ReportDesign, ByVal desc As Hashtable, ByVal baggage As Hashtable) Implements IInnerModify.Revert
        If baggage("effected") Then
            Dim subDesc As Hashtable = desc
            If Me.ObjectPicker IsNot Nothing Then
                subDesc = Me.ObjectPicker.Get(subDesc)
            End If
            Dim backup As Object = baggage("backup")

            If backup IsNot Nothing Then
                ' The backup is cloned again so baggage keeps an unshared copy and the same
                ' command can be committed and reverted repeatedly.
                subDesc.Item(Me.Key) = DesignerUtil.CloneDesc(backup)
            Else
                subDesc.Remove(Me.Key)
            End If

            '********** Image Operation *********
            If Me.ModifyImage Then
                ' The cache entry for Key is dropped on every undo of an image edit, whether the
                ' backup is restored or Key is removed.
                reportDesign.RemoveImageCache(subDesc, Me.Key)
            End If
        End If
    End Sub

    ''' <summary>
    ''' While the property table is editing, only the row for Key is redrawn, so the user's position
    ''' in the table stays put; otherwise the table is redrawn, scrolled and focused on Key.
    ''' </summary>
    Public Sub AfterCommit(ByVal controller As Controller) Implements IInnerModify.AfterCommit
        Dim properties As Properties = controller.PropertyTable.GetProperties(Me.ObjectPicker)
        If controller.PropertyTable.Editing Then
            properties.Visualize(Me.Key)
        Else
            properties.Visualize()
            properties.ScrollTo()
            properties.Focus(Me.Key)
        End If

    End Sub

    ''' <summary>
    ''' Undo always redraws the whole view and focuses Key, whatever the editing state.
    ''' </summary>
    Public Sub AfterRevert(ByVal controller As Controller) Implements IInnerModify.AfterRevert
        Dim properties As Properties = controller.PropertyTable.GetProperties(Me.ObjectPicker)
        properties.Visualize()
        properties.ScrollTo()
        properties.Focus(Me.Key)
    End Sub

    ''' <summary>
    ''' Serializes the command; "or" and "i" are written only when true, and only the image flag is
    ''' stored, never the Image itself.
    ''' </summary>
    Public Function ToDesc() As Hashtable Implements IInnerModify.ToDesc
        Dim desc As New Hashtable()
        desc.Item("t") = "m"

        If Me.ObjectPicker IsNot Nothing Then
            desc.Item("o") = Me.ObjectPicker.ToDesc
        End If

        desc.Item("k") = Me.Key
        desc.Item("v") = Me.Value
        If Me.Override Then
            desc.Item("or") = 1
        End If

        '********** Image Operation *********
        If Me.ModifyImage Then
            desc.Item("i") = 1
        End If
        Return desc
    End Function

    ''' <summary>
    ''' Missing "or" or "i" entries read as Nothing from the Hashtable and convert to False,
    ''' matching ToDesc, which omits them when false.
    ''' </summary>
    Public Shared Function FromDesc(ByVal d As Hashtable) As Modify
        Dim ret As New Modify()
        If d.ContainsKey("o") Then
            ret.ObjectPicker = ObjectPicker.FromDesc(d("o"))
        End If
        ret.Key = d("k")
        ret.Value = d("v")
        ret.Override = d("or")

        '********** Image Operation *********
        ret.ModifyImage = d("i")
        Return ret
    End Function

    ''' <summary>
    ''' Runs after Commit; the model already holds the final value, so the row is just reread from
    ''' properties.Desc inside the table's RenderBlock scope.
    ''' </summary>
    Public Sub CommitProperty(ByVal table As UPropertyTable, ByVal baggage As Hashtable) Implements IInnerModify.CommitProperty
        If baggage("effected") Then
            Dim properties As Properties = table.GetProperties(Me.ObjectPicker)

            Using table.RenderBlock()
                properties(Me.Key) = properties.Desc(Me.Key)
                properties.UpdateSummary(True)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Same resync as CommitProperty, because Revert has already put the old value or absence back
    ''' in the model.
    ''' </summary>
    Public Sub RevertProperty(ByVal table As UPropertyTable, ByVal baggage As Hashtable) Implements IInnerModify.RevertProperty
        If baggage("effected") Then
            Dim properties As Properties = table.GetProperties(Me.ObjectPicker)

            Using table.RenderBlock()
                properties(Me.Key) = properties.Desc(Me.Key)
                properties.UpdateSummary(True)
            End Using
        End If
    End Sub
End Class

'入れ子構造専用
Public Class ModifyArrayAddItem
    Implements IInnerModify

    ''' <summary>
    ''' Path to the table whose Key holds the target ArrayList; Nothing means the top-level desc.
    ''' </summary>
    Public ObjectPicker As ObjectPicker = Nothing
    Public Key As String
    ''' <summary>
    ''' Entry to append; it is cloned on every Commit, so this instance stays unchanged for redo and
    ''' ToDesc.
    ''' </summary>
    Public Value As Object

    Private Sub New()
    End Sub

    Public Sub New(ByVal key As String, ByVal desc As Object)
        Me.New(DirectCast(Nothing, ObjectPicker), key, desc)
    End Sub

    Public Sub New(ByVal objectPicker As ObjectPicker, ByVal key As String, ByVal desc As Object)
        Me.ObjectPicker = objectPicker
        Me.Key = key
        Me.Value = desc
    End Sub

    ''' <summary>
    ''' Appends a clone of Value, first creating the list when Key is absent, for example when the
    ''' first item of a sub-list is added.
    ''' </summary>
    Public Sub Commit(ByVal reportDesign As ReportDesign, ByVal desc As Hashtable, ByVal baggage As Hashtable) Implements IInnerModify.Commit
        Dim subDesc As Hashtable = desc
        If Me.ObjectPicker IsNot Nothing Then
            subDesc = Me.ObjectPicker.Get(subDesc)
        End If

        If Not subDesc.Contains(Me.Key) Then
            subDesc.Add(Me.Key, New ArrayList())
        End If

        subDesc(Me.Key).Add(DesignerUtil.CloneDesc(Me.Value))
    End Sub

    ''' <summary>
    ''' Removes the last element, on the assumption that it is the one Commit appended; its image
    ''' cache entries are removed first.
    ''' </summary>
    Public Sub Revert(ByVal reportDesign As ReportDesign, ByVal desc As Hashtable, ByVal baggage As Hashtable) Implements IInnerModify.Revert
        Dim subDesc As Hashtable = desc
        If Me.ObjectPicker IsNot Nothing Then
            subDesc = Me.ObjectPicker.Get(subDesc)
        End If
        Dim array As ArrayList = DirectCast(subDesc(Me.Key), ArrayList)
        Dim hash As Hashtable = array(array.Count - 1)
        '********** Image Operation *********
        reportDesign.RemoveImageCache(hash)
        array.RemoveAt(array.Count - 1)

        ' Mirrors Commit creating the list: when the list becomes empty the key is deleted, so an
        ' absent key, not an empty list, stands for "no items".
        If array.Count = 0 Then
            subDesc.Remove(Me.Key)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the sub-list and, when not editing, focuses the newly appended last item.
    ''' </summary>
    Public Sub AfterCommit(ByVal controller As Controller) Implements IInnerModify.AfterCommit
        Dim properties As SubListProperties = controller.PropertyTable.GetProperties(Me.ObjectPicker).SubListPropertiesMap(Me.Key)
        properties.Visualize()
        If Not controller.PropertyTable.Editing Then
            Dim item As SubListItemProperties = properties.GetItem(properties.GetCount() - 1)
            item.Visualize()
            item.ScrollTo()
            item.Focus()
        End If
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IInnerModify.AfterRevert
        Dim properties As SubListProperties = controller.PropertyTable.GetProperties(Me.ObjectPicker).SubListPropertiesMap(Me.Key)
        properties.Visualize()
        properties.Focus()
    End Sub

    ''' <summary>
    ''' Serializes the command under type tag "aa" with its optional picker, key and value.
    ''' </summary>
    Public Function ToDesc() As Hashtable Implements IInnerModify.ToDesc
        Dim desc As New Hashtable()
        desc.Item("t") = "aa"

        If Me.ObjectPicker IsNot Nothing Then
            desc.Item("o") = Me.ObjectPicker.ToDesc
        End If
        desc.Item("k") = Me.Key
        desc.Item("v") = Me.Value
        Return desc
    End Function

    ''' <summary>
    ''' Rebuilds the command from ToDesc's output; the picker is restored only when "o" is present.
    ''' </summary>
    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyArrayAddItem
        Dim ret As New ModifyArrayAddItem()
        If d.ContainsKey("o") Then
            ret.ObjectPicker = ObjectPicker.FromDesc(d("o"))
        End If
        ret.Key = d("k")
        ret.Value = d("v")
        Return ret
    End Function

    ''' <summary>
    ''' If the view already holds the same ArrayList instance as the model, one view item is added
    ''' for the new last element; otherwise Commit has just created the list, and the view is
    ''' rebound to it.
    ''' </summary>
    Public Sub CommitProperty(ByVal table As UPropertyTable, ByVal baggage As Hashtable) Implements IInnerModify.CommitProperty
        Dim properties As Properties = table.GetProperties(Me.ObjectPicker)
        Dim subListProperties As SubListProperties = properties.SubListPropertiesMap(Me.Key)

        Using table.RenderBlock()
            If subListProperties.Desc Is properties.Desc(Me.Key) Then
                subListProperties.AddItem(subListProperties.Desc(subListProperties.Desc.Count - 1), True)
            Else
                subListProperties.SetDesc(properties.Desc(Me.Key), True)
            End If
            subListProperties.UpdateSummary(True)
        End Using
    End Sub

    ''' <summary>
    ''' When the key still exists, the view is assumed to share the model list Revert already
    ''' shortened, so Desc.Count equals the index of the removed item. Example: 3 items, Revert
    ''' leaves Count 2, and RemoveItem(2) drops the third view item. If the key was deleted, the
    ''' view's list is cleared.
    ''' </summary>
    Public Sub RevertProperty(ByVal table As UPropertyTable, ByVal baggage As Hashtable) Implements IInnerModify.RevertProperty
        Dim properties As Properties = table.GetProperties(Me.ObjectPicker)
        Dim subListProperties As SubListProperties = properties.SubListPropertiesMap(Me.Key)

        Using table.RenderBlock()
            If properties.Desc(Me.Key) IsNot Nothing Then
                subListProperties.RemoveItem(subListProperties.Desc.Count)
            Else
                subListProperties.SetDesc(DirectCast(Nothing, ArrayList))
            End If
            subListProperties.UpdateSummary(True)
        End Using
    End Sub
End Class

'入れ子構造専用
Public Class ModifyArrayMoveItem
    Implements IInnerModify

    Public ObjectPicker As ObjectPicker = Nothing
    Public Key As String
    ''' <summary>
    ''' Index the item is taken from in the original list.
    ''' </summary>
    Public FromIndex As Integer
    ''' <summary>
    ''' Insertion index in the list after the item has been removed at FromIndex.
    ''' </summary>
    Public ToIndex As Integer

    Private Sub New()
    End Sub

    Public Sub New(ByVal key As String, ByVal fromIndex As Integer, ByVal toIndex As Integer)
        Me.New(DirectCast(Nothing, ObjectPicker), key, fromIndex, toIndex)
    End Sub

    Public Sub New(ByVal objectPicker As ObjectPicker, ByVal key As String, ByVal fromIndex As Integer, ByVal toIndex As Integer)
        Me.ObjectPicker = objectPicker
        Me.Key = key
        Me.FromIndex = fromIndex
        Me.ToIndex = toIndex
    End Sub

    ''' <summary>
    ''' Example: [A,B,C,D] with FromIndex 0 and ToIndex 2 removes A to give [B,C,D], then inserts it
    ''' at 2, giving [B,C,A,D]. The list must already exist under Key.
    ''' </summary>
    Public Sub Commit(ByVal reportDesign As ReportDesign, ByVal desc As Hashtable, ByVal baggage As Hashtable) Implements IInnerModify.Commit
        Dim subDesc As Hashtable = desc
        If Me.ObjectPicker IsNot Nothing Then
            subDesc = Me.ObjectPicker.Get(subDesc)
        End If

        Dim array As ArrayList = DirectCast(subDesc(Me.Key), ArrayList)
        Dim value As Object = array(Me.FromIndex)
        array.RemoveAt(Me.FromIndex)
        array.Insert(Me.ToIndex, value)
    End Sub

    ''' <summary>
    ''' Exact inverse of Commit: on [B,C,A,D] it removes index 2 and reinserts at 0, giving
    ''' [A,B,C,D] again.
    ''' </summary>
    Public Sub Revert(ByVal reportDesign As ReportDesign, ByVal desc As Hashtable, ByVal baggage As Hashtable) Implements IInnerModify.Revert
        Dim subDesc As Hashtable = desc
        If Me.ObjectPicker IsNot Nothing Then
            subDesc = Me.ObjectPicker.Get(subDesc)
        End If
        Dim array As ArrayList = DirectCast(subDesc(Me.Key), ArrayList)
        Dim value As Object = array(Me.ToIndex)
        array.RemoveAt(Me.ToIndex)
        array.Insert(Me.FromIndex, value)
    End Sub

    ''' <summary>
    ''' Focus follows the moved item to its new index, but only outside editing mode.
    ''' </summary>
    Public Sub AfterCommit(ByVal controller As Controller) Implements IInnerModify.AfterCommit
        If Not controller.PropertyTable.Editing Then
            Dim properties As SubListProperties = controller.PropertyTable.GetProperties(Me.ObjectPicker).SubListPropertiesMap(Me.Key)
            Dim item As SubListItemProperties = properties.GetItem(Me.ToIndex)
            properties.Visualize()
            item.ScrollTo()
            item.Focus()
        End If
    End Sub

    ''' <summary>
    ''' After undo the item sits at FromIndex again, so that row gets focus.
    ''' </summary>
    Public Sub AfterRevert(ByVal controller As Controller) Implements IInnerModify.AfterRevert
        Dim properties As SubListProperties = controller.PropertyTable.GetProperties(Me.ObjectPicker).SubListPropertiesMap(Me.Key)
        Dim item As SubListItemProperties = properties.GetItem(Me.FromIndex)
        properties.Visualize()
        item.ScrollTo()
        item.Focus()
    End Sub

    ''' <summary>
    ''' Serializes the command under type tag "am" with its optional picker, key and both indexes.
    ''' </summary>
    Public Function ToDesc() As Hashtable Implements IInnerModify.ToDesc
        Dim desc As New Hashtable()
        desc.Item("t") = "am"

        If Me.ObjectPicker IsNot Nothing Then
            desc.Item("o") = Me.ObjectPicker.ToDesc
        End If
        desc.Item("k") = Me.Key
        desc.Item("fr") = Me.FromIndex
        desc.Item("to") = Me.ToIndex
        Return desc
    End Function

    ''' <summary>
    ''' Rebuilds the command from ToDesc's output; "fr" and "to" become the from and to indexes.
    ''' </summary>
    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyArrayMoveItem
        Dim ret As New ModifyArrayMoveItem()
        If d.ContainsKey("o") Then
            ret.ObjectPicker = ObjectPicker.FromDesc(d("o"))
        End If
        ret.Key = d("k")
        ret.FromIndex = d("fr")
        ret.ToIndex = d("to")
        Return ret
    End Function

    ''' <summary>
    ''' While the table is editing, only the summary is refreshed and the view items are not moved;
    ''' otherwise the view performs the same move as the model.
    ''' </summary>
    Public Sub CommitProperty(ByVal table As UPropertyTable, ByVal baggage As Hashtable) Implements IInnerModify.CommitProperty
        Dim subListProperties As SubListProperties = table.GetProperties(Me.ObjectPicker).SubListPropertiesMap(Me.Key)
        If table.Editing Then
            subListProperties.UpdateSummary(True)
        Else
            Using table.RenderBlock
                subListProperties.MoveItem(Me.FromIndex, Me.ToIndex)
                subListProperties.UpdateSummary(True)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Undo always moves the view item back, from ToIndex to FromIndex, whatever the editing state.
    ''' </summary>
    Public Sub RevertProperty(ByVal table As UPropertyTable, ByVal baggage As Hashtable) Implements IInnerModify.RevertProperty
        Dim subListProperties As SubListProperties = table.GetProperties(Me.ObjectPicker).SubListPropertiesMap(Me.Key)
        Using table.RenderBlock()
            subListProperties.MoveItem(Me.ToIndex, Me.FromIndex)
            subListProperties.UpdateSummary(True)
        End Using
    End Sub
End Class

'入れ子構造専用
Public Class ModifyArrayRemoveItem
    Implements IInnerModify

    Public ObjectPicker As ObjectPicker = Nothing
    Public Key As String
    ''' <summary>
    ''' Position of the removed entry; Revert reinserts the backup at this same position.
    ''' </summary>
    Public Index As Integer

    Private Sub New()
    End Sub

    Public Sub New(ByVal key As String, ByVal index As Integer)
        Me.New(DirectCast(Nothing, ObjectPicker), key, index)
    End Sub

    Public Sub New(ByVal objectPicker As ObjectPicker, ByVal key As String, ByVal index As Integer)
        Me.ObjectPicker = objectPicker
        Me.Key = key
        Me.Index = index
    End Sub

    ''' <summary>
    ''' The entry's image cache is removed and a clone is saved to "backup" before RemoveAt, because
    ''' the element cannot be reached afterwards.
    ''' </summary>
    Public Sub Commit(ByVal reportDesign As ReportDesign, ByVal desc As Hashtable, ByVal baggage As Hashtable) Implements IInnerModify.Commit
        Dim subDesc As Hashtable = desc
        If Me.ObjectPicker IsNot Nothing Then
            subDesc = Me.ObjectPicker.Get(subDesc)
        End If

        Dim array As ArrayList = DirectCast(subDesc(Me.Key), ArrayList)
        '********** Image Operation *********
        reportDesign.RemoveImageCache(array(Me.Index))
        baggage("backup") = DesignerUtil.CloneDesc(array(Me.Index))
        array.RemoveAt(Me.Index)
        ' Example: removing the only item leaves Count 0, so Key is deleted; Revert then recreates
        ' an empty ArrayList before inserting.
        If array.Count = 0 Then
            subDesc.Remove(Me.Key)
        End If
    End Sub

    ''' <summary>
    ''' Recreates the list if Commit deleted the key, then reinserts a fresh clone of the backup at
    ''' Index so baggage keeps its own copy.
    ''' </summary>
    Public Sub Revert(ByVal reportDesign As ReportDesign, ByVal desc As Hashtable, ByVal baggage As Hashtable) Implements IInnerModify.Revert
        Dim subDesc As Hashtable = desc
        If Me.ObjectPicker IsNot Nothing Then
            subDesc = Me.ObjectPicker.Get(subDesc)
        End If

        If Not subDesc.ContainsKey(Me.Key) Then
            subDesc.Add(Me.Key, New ArrayList())
        End If
        DirectCast(subDesc(Me.Key), ArrayList).Insert(Me.Index, DesignerUtil.CloneDesc(baggage("backup")))
    End Sub

    ''' <summary>
    ''' Refreshes the sub-list; the removed item no longer exists, so focus goes to the list itself,
    ''' and only when not editing.
    ''' </summary>
    Public Sub AfterCommit(ByVal controller As Controller) Implements IInnerModify.AfterCommit
        Dim properties As SubListProperties = controller.PropertyTable.GetProperties(Me.ObjectPicker).SubListPropertiesMap(Me.Key)
        properties.Visualize()
        If Not controller.PropertyTable.Editing Then
            properties.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The reinserted item is back at Index, so that row is redrawn, scrolled into view and
    ''' focused.
    ''' </summary>
    Public Sub AfterRevert(ByVal controller As Controller) Implements IInnerModify.AfterRevert
        Dim item As SubListItemProperties = controller.PropertyTable.GetProperties(Me.ObjectPicker).SubListPropertiesMap(Me.Key).GetItem(Me.Index)
        item.Visualize()
        item.ScrollTo()
        item.Focus()
    End Sub

    ''' <summary>
    ''' Serializes the command under type tag "ar" with its optional picker, key and index.
    ''' </summary>
    Public Function ToDesc() As Hashtable Implements IInnerModify.ToDesc
        Dim desc As New Hashtable()
        desc.Item("t") = "ar"

        If Me.ObjectPicker IsNot Nothing Then
            desc.Item("o") = Me.ObjectPicker.ToDesc
        End If
        desc.Item("k") = Me.Key
        desc.Item("i") = Me.Index
        Return desc
    End Function

    ''' <summary>
    ''' Rebuilds the command from ToDesc's output; "i" becomes the index.
    ''' </summary>
    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyArrayRemoveItem
        Dim ret As New ModifyArrayRemoveItem()

        If d.ContainsKey("o") Then
            ret.ObjectPicker = ObjectPicker.FromDesc(d("o"))
        End If
        ret.Key = d("k")
        ret.Index = d("i")
        Return ret
    End Function

    ''' <summary>
    ''' If the key survived, only the view item at Index goes; if Commit deleted the emptied list,
    ''' the view's list is set to Nothing.
    ''' </summary>
    Public Sub CommitProperty(ByVal table As UPropertyTable, ByVal baggage As Hashtable) Implements IInnerModify.CommitProperty
        Dim properties As Properties = table.GetProperties(Me.ObjectPicker)
        Dim subListProperties As SubListProperties = properties.SubListPropertiesMap(Me.Key)
        Using table.RenderBlock()
            If properties.Desc(Me.Key) IsNot Nothing Then
                subListProperties.RemoveItem(Me.Index)
            Else
                subListProperties.SetDesc(DirectCast(Nothing, ArrayList))
            End If
            subListProperties.UpdateSummary(True)
        End Using
    End Sub

    ''' <summary>
    ''' If the view still has a list, the restored model entry at Index is reinserted into the view;
    ''' otherwise the view is rebound to the list Revert recreated in the model.
    ''' </summary>
    Public Sub RevertProperty(ByVal table As UPropertyTable, ByVal baggage As Hashtable) Implements IInnerModify.RevertProperty
        Dim properties As Properties = table.GetProperties(Me.ObjectPicker)
        Dim subListProperties As SubListProperties = properties.SubListPropertiesMap(Me.Key)

        Using table.RenderBlock()
            If subListProperties.Desc IsNot Nothing Then
                subListProperties.InsertItem(Me.Index, subListProperties.Desc(Me.Index))
            Else
                subListProperties.SetDesc(properties.Desc(Me.Key))
            End If
            subListProperties.UpdateSummary(True)
        End Using
    End Sub
End Class

'入れ子構造専用
Public Class ModifyArrayReplaceItem
    Implements IInnerModify

    Public ObjectPicker As ObjectPicker = Nothing
    Public Key As String
    ''' <summary>
    ''' Position of the entry being replaced; the list must already exist under Key with an item
    ''' there.
    ''' </summary>
    Public Index As Integer
    Public Value As Object

    Private Sub New()
    End Sub

    Public Sub New(ByVal objectPicker As ObjectPicker, ByVal key As String, ByVal index As Integer, ByVal desc As Object)
        Me.ObjectPicker = objectPicker
        Me.Key = key
        Me.Index = index
        Me.Value = desc
    End Sub

    ''' <summary>
    ''' The old entry is backed up and its image cache removed before being overwritten with a clone
    ''' of Value, which keeps Value unshared.
    ''' </summary>
    Public Sub Commit(ByVal reportDesign As ReportDesign, ByVal desc As Hashtable, ByVal baggage As Hashtable) Implements IInnerModify.Commit
        Dim subDesc As Hashtable = desc
        If Me.ObjectPicker IsNot Nothing Then
            subDesc = Me.ObjectPicker.Get(subDesc)
        End If

        Dim array As ArrayList = DirectCast(subDesc(Me.Key), ArrayList)
        baggage("backup") = DesignerUtil.CloneDesc(array(Me.Index))
        '********** Image Operation *********
        reportDesign.RemoveImageCache(array(Me.Index))
        array(Me.Index) = DesignerUtil.CloneDesc(Me.Value)
    End Sub

    ''' <summary>
    ''' The cache for the current entry is removed before the backup clone takes its place; no cache
    ''' is rebuilt here for the restored entry.
    ''' </summary>
    Public Sub Revert(ByVal reportDesign As ReportDesign, ByVal desc As Hashtable, ByVal baggage As Hashtable) Implements IInnerModify.Revert
        Dim subDesc As Hashtable = desc
        If Me.ObjectPicker IsNot Nothing Then
            subDesc = Me.ObjectPicker.Get(subDesc)
        End If

        Dim array As ArrayList = DirectCast(subDesc(Me.Key), ArrayList)
        '********** Image Operation *********
        reportDesign.RemoveImageCache(array(Me.Index))
        array(Me.Index) = DesignerUtil.CloneDesc(baggage("backup"))
    End Sub

    ''' <summary>
    ''' Both branches redraw the item; scrolling and focus happen only outside editing mode.
    ''' </summary>
    Public Sub AfterCommit(ByVal controller As Controller) Implements IInnerModify.AfterCommit
        Dim properties As SubListItemProperties = controller.PropertyTable.GetProperties(Me.ObjectPicker).SubListPropertiesMap(Me.Key).GetItem(Me.Index)
        If controller.PropertyTable.Editing Then
            properties.Visualize()
        Else
            properties.Visualize()
            properties.ScrollTo()
            properties.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Undo always redraws, scrolls to and focuses the item at Index, whatever the editing state.
    ''' </summary>
    Public Sub AfterRevert(ByVal controller As Controller) Implements IInnerModify.AfterRevert
        Dim properties As SubListItemProperties = controller.PropertyTable.GetProperties(Me.ObjectPicker).SubListPropertiesMap(Me.Key).GetItem(Me.Index)
        properties.Visualize()
        properties.ScrollTo()
        properties.Focus()
    End Sub

    ''' <summary>
    ''' Serializes the command under type tag "arp" with its optional picker, key, index and value.
    ''' </summary>
    Public Function ToDesc() As Hashtable Implements IInnerModify.ToDesc
        Dim desc As New Hashtable()
        desc.Item("t") = "arp"
        If Me.ObjectPicker IsNot Nothing Then
            desc.Item("o") = Me.ObjectPicker.ToDesc
        End If
        desc.Item("k") = Me.Key
        desc.Item("i") = Me.Index
        desc.Item("v") = Me.Value
        Return desc
    End Function

    ''' <summary>
    ''' Rebuilds the command from ToDesc's output; "i" becomes the index and "v" the replacement
    ''' value.
    ''' </summary>
    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyArrayReplaceItem
        Dim ret As New ModifyArrayReplaceItem()
        If d.ContainsKey("o") Then
            ret.ObjectPicker = ObjectPicker.FromDesc(d("o"))
        End If
        ret.Key = d("k")
        ret.Index = d("i")
        ret.Value = d("v")
        Return ret
    End Function

    ''' <summary>
    ''' The item view is rebound to whatever the sub-list's desc now holds at Index, which is the
    ''' new entry after Commit.
    ''' </summary>
    Public Sub CommitProperty(ByVal table As UPropertyTable, ByVal baggage As Hashtable) Implements IInnerModify.CommitProperty
        Dim subListProperties As SubListProperties = table.GetProperties(Me.ObjectPicker).SubListPropertiesMap(Me.Key)
        Using table.RenderBlock()
            Dim subListItemProperties As SubListItemProperties = subListProperties.GetItem(Me.Index)
            subListItemProperties.SetDesc(subListProperties.Desc(Me.Index))
            subListProperties.UpdateSummary(True)
        End Using
    End Sub

    ''' <summary>
    ''' Same rebinding as CommitProperty; after Revert the entry at Index is the restored backup.
    ''' </summary>
    Public Sub RevertProperty(ByVal table As UPropertyTable, ByVal baggage As Hashtable) Implements IInnerModify.RevertProperty
        Dim subListProperties As SubListProperties = table.GetProperties(Me.ObjectPicker).SubListPropertiesMap(Me.Key)
        Using table.RenderBlock()
            Dim subListItemProperties As SubListItemProperties = subListProperties.GetItem(Me.Index)
            subListItemProperties.SetDesc(subListProperties.Desc(Me.Index))
            subListProperties.UpdateSummary(True)
        End Using
    End Sub
End Class

''' <summary>
''' Selection-only command: its Commit, Revert and component and property hooks are empty, so it
''' only reselects elements or their content after an undo or redo. Elements are kept as a
''' ContentPicker plus positions in the content's "elements" list, not as Hashtables, so they can be
''' serialized and found again in the current design.
''' </summary>
Public Class ModifyElementsSelect
    Implements IModify

    Public ContentPicker As ContentPicker
    ''' <summary>
    ''' Positions in the content's "elements" list; AfterCommit and AfterRevert look them up again
    ''' at run time.
    ''' </summary>
    Public Indexes As List(Of Integer)
    ''' <summary>
    ''' When True, AfterCommit selects the indexed elements; when False, it selects only the
    ''' content.
    ''' </summary>
    Public OnCommit As Boolean
    ''' <summary>
    ''' When True, AfterRevert selects the indexed elements; when False, it selects only the
    ''' content.
    ''' </summary>
    Public OnRevert As Boolean

    Private Sub New()
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign, ByVal elementDescs As List(Of Hashtable), ByVal onCommit As Boolean, ByVal onRevert As Boolean)
        Me.ContentPicker = New ContentPicker(contentDesign)
        Me.Indexes = New List(Of Integer)
        For Each elementDesc As Hashtable In elementDescs
            ' IndexOf matches by reference, so each elementDesc must be the very Hashtable stored
            ' in the list; one not found records -1.
            Me.Indexes.Add(contentDesign.Desc("elements").IndexOf(elementDesc))
        Next
        Me.OnCommit = onCommit
        Me.OnRevert = onRevert
    End Sub

    ''' <summary>
    ''' Targets elements about to be appended. Example: content holding 3 elements with elementCount
    ''' 2 gives Indexes [3,4]; a missing "elements" key starts at 0.
    ''' </summary>
    Public Sub New(ByVal contentDesign As ContentDesign, ByVal elementCount As Integer)
        Me.ContentPicker = New ContentPicker(contentDesign)
        Dim elementsIndex As Integer = 0
        If contentDesign.Desc.ContainsKey("elements") Then
            elementsIndex = contentDesign.Desc("elements").Count
        End If

        Me.Indexes = New List(Of Integer)
        For i As Integer = 0 To elementCount - 1
            Me.Indexes.Add(elementsIndex + i)
        Next
        ' Those elements exist only after commit, so redo selects them and undo falls back to
        ' selecting the content.
        Me.OnCommit = True
        Me.OnRevert = False
    End Sub

    ''' <summary>
    ''' Resolves the content against the controller's current report design, then selects either the
    ''' indexed elements or the content.
    ''' </summary>
    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        If Me.OnCommit Then
            Dim elementDescs As New List(Of Hashtable)
            For Each index As Integer In Indexes
                elementDescs.Add(contentDesign.Desc("elements")(index))
            Next
            controller.SelectElements(contentDesign, elementDescs, True)
        Else
            controller.SelectContent(contentDesign)
        End If
    End Sub

    ''' <summary>
    ''' Resolves the content the same way as AfterCommit, but OnRevert decides between element and
    ''' content selection.
    ''' </summary>
    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        If Me.OnRevert Then
            Dim elementDescs As New List(Of Hashtable)
            For Each index As Integer In Indexes
                elementDescs.Add(contentDesign.Desc("elements")(index))
            Next
            controller.SelectElements(contentDesign, elementDescs, True)
        Else
            controller.SelectContent(contentDesign)
        End If
    End Sub

    ''' <summary>
    ''' Serializes the command under type tag "ess"; the List(Of Integer) is copied into an
    ''' ArrayList, and "oc" and "or" are written only when true.
    ''' </summary>
    Public Function ToDesc() As Hashtable Implements IModify.ToDesc
        Dim desc As New Hashtable()
        desc.Item("t") = "ess"
        desc.Item("c") = Me.ContentPicker.Indexes
        Dim elementIndexes As New ArrayList()
        For Each elementIndex As Integer In Me.Indexes
            elementIndexes.Add(elementIndex)
        Next
        desc.Item("i") = elementIndexes
        If Me.OnCommit Then
            desc.Item("oc") = 1
        End If
        If Me.OnRevert Then
            desc.Item("or") = 1
        End If
        Return desc
    End Function

    ''' <summary>
    ''' Missing "oc" or "or" entries read as Nothing and convert to False, matching ToDesc, which
    ''' omits them when false.
    ''' </summary>
    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyElementsSelect
        Dim ret As New ModifyElementsSelect()
        ret.ContentPicker = ContentPicker.FromDesc(d("c"))
        ret.Indexes = New List(Of Integer)
        ' Each stored index is converted to Integer as the loop runs over the "i" list.
        For Each indexValue As Integer In d("i")
            ret.Indexes.Add(indexValue)
        Next
        ret.OnCommit = d("oc")
        ret.OnRevert = d("or")
        Return ret
    End Function

    ''' <summary>
    ''' Nothing to change in the model; the selection work happens in AfterCommit and AfterRevert.
    ''' </summary>
    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
    End Sub

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
    End Sub

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
    End Sub
End Class
