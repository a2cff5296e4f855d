Imports System.ComponentModel
Imports System.Collections.ObjectModel

''' List of documents (sub class wrapper for Collection(Of BaseDocument))
<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class DocumentList
    Inherits Collection(Of BaseDocument)

    ''' Initializes the document list with the given parent
    <DebuggerHidden()> _
    Protected Friend Sub New(ByVal [Parent] As BaseDocument, ByVal Manager As IDocumentManager)
        ' Every document added to the list takes this owner as its parent and this manager.
        Me.Parent = [Parent]
        Me.Manager = Manager
    End Sub

    ''' The manager of the sub document
    Protected ReadOnly Manager As IDocumentManager

    ''' The sub document's parent
    Protected ReadOnly [Parent] As BaseDocument


    ' Manipulates add/remove operations

    ''' Finalizes the addition of an item
    <DebuggerHidden()> _
    Protected Sub OnAddItem(ByVal Item As BaseDocument)
        ' Runs after the base insert or replace, so the item is already in the list when it
        ' gets its parent and manager.
        Item._Parent = [Parent]
        Item._Manager = Manager
    End Sub

    ''' <summary>Finalizes the removal of an item</summary>
    <DebuggerHidden()> _
    Protected Sub OnRemoveItem(ByVal Item As BaseDocument)
        ' Only the links are cleared; the document itself is not closed.
        Item._Parent = Nothing
        Item._Manager = Nothing
    End Sub

    <DebuggerHidden()> _
    Protected Overrides Sub ClearItems()
        ' Each item is detached while the list can still be enumerated, before the base
        ' empties it.
        For Each CItem As BaseDocument In Me
            OnRemoveItem(CItem)
        Next
        MyBase.ClearItems()
    End Sub

    <DebuggerHidden()> _
    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As BaseDocument)
        MyBase.InsertItem(index, item)
        OnAddItem(item)
    End Sub

    <DebuggerHidden()> _
    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        ' The item is read before removal, because the index no longer points at it
        ' afterwards.
        OnRemoveItem(Me(index))
        MyBase.RemoveItem(index)
    End Sub

    <DebuggerHidden()> _
    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As BaseDocument)
        ' Replacing an item detaches the old document and then attaches the new one.
        OnRemoveItem(Me(index))
        MyBase.SetItem(index, item)
        OnAddItem(item)
    End Sub

End Class
