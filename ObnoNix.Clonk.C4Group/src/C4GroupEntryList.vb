' Keeps each entry's Parent in step with the folder list that holds it. Every insert, replace,
' remove and clear goes through the Collection(Of T) overrides below, which set or clear _Parent.
Imports System.ComponentModel, System.Collections.ObjectModel

<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public NotInheritable Class C4GroupEntryList
    Inherits Collection(Of C4GroupBaseEntry)

    Protected ReadOnly Parent As C4GroupFolder
    Protected Friend Sub New(ByVal Parent As C4GroupFolder)
        MyBase.New()
        Me.Parent = Parent
    End Sub

    Protected Sub OnAddItem(ByVal Item As C4GroupBaseEntry)
        Item._Parent = Me.Parent
    End Sub
    Protected Sub OnRemoveItem(ByVal Item As C4GroupBaseEntry)
        Item._Parent = Nothing
    End Sub
    Protected Overrides Sub ClearItems()
        For Each Item As C4GroupBaseEntry In Me
            OnRemoveItem(Item)
        Next
        MyBase.ClearItems()
    End Sub
    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As C4GroupBaseEntry)
        MyBase.InsertItem(index, item)
        OnAddItem(item)
    End Sub
    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        ' The parent is cleared before removal because the item can no longer be reached by index
        ' once the base removes it.
        OnRemoveItem(Me(index))
        MyBase.RemoveItem(index)
    End Sub
    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As C4GroupBaseEntry)
        ' Replacing detaches the old item first and then attaches the new one, so neither ends up
        ' pointing at the wrong folder.
        OnRemoveItem(Me(index))
        MyBase.SetItem(index, item)
        OnAddItem(item)
    End Sub

End Class
