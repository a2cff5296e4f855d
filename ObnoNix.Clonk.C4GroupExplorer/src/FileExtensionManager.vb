''' <summary>
''' Icons and type texts of the list views, keyed by the lower-case extension with its dot, or
''' "folder". There is no shell file-type registry to ask here, so every extension gets the
''' Document image and a type text made from the extension.
''' </summary>
Public Class FileExtensionManager
    Public Shared ReadOnly Property Instance As New FileExtensionManager

    Public ReadOnly Property FileIconImageList As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}
    Private ReadOnly FileTypes As New Dictionary(Of String, String)

    Private Sub New()
        FileIconImageList.Images.Add("folder", My.Resources.Folder)
        FileTypes.Add("folder", My.Resources.FolderType)
    End Sub

    ''' <summary>
    ''' Registers the image and type text of the file's extension, once per extension:
    ''' "a.c4d" gives "C4D file", a name with no extension "File".
    ''' </summary>
    Public Sub LoadExtensionInfo(ByVal FileName As String)
        Dim Extension As String = IO.Path.GetExtension(FileName).ToLowerInvariant
        If FileTypes.ContainsKey(Extension) Then Return
        FileIconImageList.Images.Add(Extension, My.Resources.Document)
        FileTypes.Add(Extension, If(Extension = "", "File", Extension.Substring(1).ToUpperInvariant & " file"))
    End Sub

    Public Function GetFileType(ByVal Extension As String) As String
        Dim Result As String = Nothing
        FileTypes.TryGetValue(Extension, Result)
        Return Result
    End Function

    Public Function FolderHasIcon(ByVal Extension As String) As Boolean
        Return FileIconImageList.Images.ContainsKey(Extension)
    End Function

    ''' <summary>
    ''' A folder's size (-1) is empty text; 512 gives "512 B", 1536 "1.5 KB".
    ''' </summary>
    Public Function FileSizeToString(ByVal Size As Integer) As String
        If Size = -1 Then Return ""
        If Size < 1024 Then Return Size & " B"
        If Size < 1048576 Then Return (Size / 1024).ToString("0.#") & " KB"
        Return (Size / 1048576).ToString("0.#") & " MB"
    End Function
End Class
