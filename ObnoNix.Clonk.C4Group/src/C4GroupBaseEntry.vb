''' <summary>
''' Common base for files and folders in a group. It stores the name, the timestamp, and the
''' internal size and offset used while loading and saving. It also tracks the owning folder, which
''' the entry list sets.
''' </summary>
Public MustInherit Class C4GroupBaseEntry


    Public Property FileName As String
    Friend Property FileSizeInternal As Integer
    Friend Property FileOffsetInternal As Integer
    Public Property LastModifyTime As DateTime

    Friend _Parent As C4GroupFolder
    Public ReadOnly Property Parent As C4GroupFolder
        Get
            Return _Parent
        End Get
    End Property

    ''' <summary>
    ''' Walks the Parent links up to the root and prepends each folder name, so "b.txt" in "Sub" in
    ''' "Pack.c4g" gives "Pack.c4g/Sub/b.txt".
    ''' </summary>
    Public Function BuildPath(Optional ByVal PathSeparator As Char = "/"c) As String
        Dim Result As String = Me.FileName
        Dim CurrParent As C4GroupFolder = Me.Parent
        Do Until CurrParent Is Nothing
            Result = CurrParent.FileName & PathSeparator & Result
            CurrParent = CurrParent.Parent
        Loop
        Return Result
    End Function

    Public MustOverride ReadOnly Property FileSize As Integer
    Friend MustOverride ReadOnly Property IsGroup As Boolean
    Public MustOverride Sub Save(ByVal Filename As String)
End Class
