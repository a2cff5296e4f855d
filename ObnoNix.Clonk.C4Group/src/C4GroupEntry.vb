''' <summary>
''' Holds a plain file inside a group as decoded text. It is created empty, read from disk, or
''' filled by the folder loader through Content, and it is written back as text with
''' Helper.StdEncoding.
''' </summary>
Public Class C4GroupEntry
    Inherits C4GroupBaseEntry

    Public Overrides Sub Save(ByVal Filename As String)
        IO.File.WriteAllText(Filename, Me.Content, Helper.StdEncoding)
    End Sub

    Public Sub New()
        Me.FileName = ""
        Me.Content = ""
        Me.LastModifyTime = Date.Now()
    End Sub
    Friend Sub New(ByVal Filename As String)
        Me.Content = Helper.StdEncoding.GetString(IO.File.ReadAllBytes(Filename))
        ' Keeps only the name part, so BuildPath on this entry never includes the source
        ' directory.
        Me.FileName = IO.Path.GetFileName(Filename)
        Me.LastModifyTime = IO.File.GetLastWriteTime(Filename)
    End Sub

    Private _Content As String
    Public Property Content As String
        Get
            Return _Content
        End Get
        Set(ByVal value As String)
            Me._Content = value
            Me.FileSizeInternal = _Content.Length
        End Set
    End Property

    Public Overrides ReadOnly Property FileSize() As Integer
        Get
            ' Counts the encoded bytes on each call, which is the same measure that
            ' SaveUncompressed writes into the table of contents.
            Return Helper.StdEncoding.GetByteCount(Me.Content)
        End Get
    End Property
    Friend Overrides ReadOnly Property IsGroup As Boolean
        Get
            Return False
        End Get
    End Property
    
End Class
