' Reads, writes, checks and extracts group archives: a gzip-compressed root holding a 204-byte
' header, one 316-byte table-of-contents record per child, then a data section. Nested groups sit
' uncompressed inside their parent's data section, so loading and saving recurse through
' LoadUncompressed and SaveUncompressed while only the root passes through gzip. Header bytes go
' through Helper.MemScramble both after reading and before writing; TOC records do not. Saving
' computes each child's size and offset before the table that records them is written.
Imports System.IO, System.Text, System.ComponentModel, ObnoNix.Clonk.C4Group.GZip, System
Public Class C4GroupFolder
    Inherits C4GroupBaseEntry

    ''' <summary>
    ''' Byte offsets of the header fields; the numeric fields are 32-bit values read and written
    ''' with BitConverter in host byte order.
    ''' </summary>
    Protected NotInheritable Class Header
        Public Const Length As Integer = &HCC '=204
        Public Const OffsetIdentifier As Integer = 0
        Public Const OffsetVersionMajor As Integer = 28
        Public Const OffsetVersionMinor As Integer = 32
        Public Const OffsetCount As Integer = 36
        Public Const OffsetAuthor As Integer = 40
        Public Const OffsetLastModifyTime As Integer = 104
        Public Const OffsetIsOriginalPackage As Integer = 108

        Public Const IsOriginalPackageTrueValue As UInteger = 1234567UI

        Private Sub New()
        End Sub
        ''' <summary>
        ''' The Static local returns the same array on every call, so callers must not modify it; it
        ''' is 25 bytes long, and identity checks compare only the first 24.
        ''' </summary>
        Public Shared ReadOnly Property GroupIdentifier() As Byte()
            Get
                Static _GroupIdentifier() As Byte = New Byte() { _
                    82, 101, 100, 87, 111, 108, 102, 32, 68, 101, 115, 105, 103, 110, 32, 71, _
                    114, 112, 70, 111, 108, 100, 101, 114, &H0}
                Return _GroupIdentifier
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Offsets inside each 316-byte TOC record; the name field spans 0x100 bytes ahead of the flag
    ''' and number fields.
    ''' </summary>
    Protected NotInheritable Class TOCEntry
        Public Const Length As Integer = &H13C '=316
        Public Const OffsetFilename As Integer = &H0
        Public Const OffsetIsPacked As Integer = &H104
        Public Const OffsetIsGroup As Integer = &H108
        Public Const OffsetFileSize As Integer = &H10C
        Public Const OffsetFileOffset As Integer = &H114
        Public Const OffsetLastModifyTime As Integer = &H118

        Private Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' A folder has no size of its own until it is serialized; SaveUncompressed stores its real
    ''' byte length in FileSizeInternal instead.
    ''' </summary>
    Public Overrides ReadOnly Property FileSize() As Integer
        Get
            Return -1
        End Get
    End Property

    Friend Property VersionMajor As Integer
    Friend Property VersionMinor As Integer
    Public Property Author As String
    Public Property IsOriginalPackage As Boolean

    Public ReadOnly Property SubEntries As IList(Of C4GroupBaseEntry)
        Get
            Return Me._SubEntries
        End Get
    End Property
    ''' <summary>
    ''' Created with Me as owner, so every child added to this list gets its Parent pointed at this
    ''' folder.
    ''' </summary>
    Private _SubEntries As New C4GroupEntryList(Me)

    ''' <summary>
    ''' Checks direct children first using the collection's default equality, then, only if asked,
    ''' recurses depth-first into child folders; a file two levels down is found only with
    ''' SearchSubFolders set to True.
    ''' </summary>
    Public Function Contains(ByVal Entry As C4GroupBaseEntry, Optional ByVal SearchSubFolders As Boolean = False) As Boolean
        If Me._SubEntries.Contains(Entry) Then
            Return True
        End If
        If SearchSubFolders Then
            For Each SubEntry In Me._SubEntries
                If TypeOf SubEntry Is C4GroupFolder AndAlso CType(SubEntry, C4GroupFolder).Contains(Entry, True) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function
    ''' <summary>
    ''' Scans only direct children in list order and returns the first match, or Nothing; with the
    ''' default ignore-case comparison, "Readme.txt" matches "README.TXT".
    ''' </summary>
    Public Function GetEntryByFilename(ByVal Filename As String, Optional ByVal ComparisonType As StringComparison = StringComparison.OrdinalIgnoreCase) As C4GroupBaseEntry
        For Each Entry In Me._SubEntries
            If String.Equals(Entry.FileName, Filename, ComparisonType) Then
                Return Entry
            End If
        Next
        Return Nothing
    End Function

    Friend Overrides ReadOnly Property IsGroup As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Starts at version 1.2 with an empty name and author, so a new folder can be serialized
    ''' without further setup.
    ''' </summary>
    Public Sub New()
        Me.VersionMajor = 1
        Me.VersionMinor = 2
        Me.Author = ""
        Me.IsOriginalPackage = False
        Me.LastModifyTime = Date.Now()
        Me.FileName = ""
    End Sub
    ''' <summary>
    ''' Opens the file read-only, gunzips the whole stream into one string, then parses it; only the
    ''' file-name part is kept, so BuildPath starts at e.g. "Pack.c4g".
    ''' </summary>
    Public Sub New(ByVal FileName As String)
        Using fs As New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim gzInput = New GZipInputStream(fs)
            Dim sr As New StreamReader(gzInput, Helper.StdEncoding)
            Me.LoadUncompressed(sr.ReadToEnd())
            Me.FileName = Path.GetFileName(FileName)
            sr.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Parses one group image in order: header, then cEntries TOC records, then the remaining bytes
    ''' as the data section, recursing into child folders over their slices of that section.
    ''' </summary>
    Protected Sub LoadUncompressed(ByVal szData As String)
        ' The layout is recovered from this string only if Helper.StdEncoding round-trips every
        ' byte value unchanged.
        Dim msData As New MemoryStream(Helper.StdEncoding.GetBytes(szData))
        Dim bHeader(Header.Length - 1) As Byte
        If msData.Read(bHeader, 0, Header.Length) < Header.Length Then
            Throw New C4GroupException("C4Group file is too short to contain a valid header.")
        End If
        ' The header is unscrambled in place before any field is read from it.
        Helper.MemScramble(bHeader)
        If bHeader.Length <> Header.Length Then
            Throw New C4GroupException("Invalid Header length!")
        End If
        If Not Helper.Compare(bHeader, Header.GroupIdentifier, 24) Then
            Throw New C4GroupException("C4Group header identification string does not match")
        End If
        Me.VersionMajor = CInt(BitConverter.ToUInt32(bHeader, Header.OffsetVersionMajor))
        Me.VersionMinor = CInt(BitConverter.ToUInt32(bHeader, Header.OffsetVersionMinor))
        ' cEntries fixes how many 316-byte records follow the header; for example, 3 entries place
        ' the data section at byte 204 + 948 = 1152.
        Dim cEntries As Integer = CInt(BitConverter.ToUInt32(bHeader, Header.OffsetCount))
        Me.Author = Helper.StdEncoding.GetString(bHeader, Header.OffsetAuthor, &H20).TrimEnd(Convert.ToChar(0))
        Me.LastModifyTime = Helper.ConvertDate(CInt(BitConverter.ToUInt32(bHeader, Header.OffsetLastModifyTime)))
        ' Only the exact marker value counts as True; any other stored value, including 1, reads
        ' as False.
        Me.IsOriginalPackage = BitConverter.ToUInt32(bHeader, Header.OffsetIsOriginalPackage) = Header.IsOriginalPackageTrueValue

        Dim abTOCEntry() As Byte

        ReDim abTOCEntry(TOCEntry.Length - 1)
        For i As Integer = 0 To cEntries - 1
            If msData.Read(abTOCEntry, 0, TOCEntry.Length) < TOCEntry.Length Then
                Throw New C4GroupException("C4Group file does not contain a complete table of contents!")
            End If

            Dim newEntry As C4GroupBaseEntry
            ' Any nonzero flag makes a folder, which matches the CUInt(True) that the writer
            ' stores.
            If BitConverter.ToUInt32(abTOCEntry, TOCEntry.OffsetIsGroup) <> 0 Then
                newEntry = New C4GroupFolder()
            Else
                newEntry = New C4GroupEntry()
            End If
            newEntry.FileName = Helper.StdEncoding.GetString(abTOCEntry, TOCEntry.OffsetFilename, &H100).TrimEnd(Convert.ToChar(0))
            ' Size and offset are relative to the start of the data section, not to the whole
            ' image.
            newEntry.FileSizeInternal = CInt(BitConverter.ToUInt32(abTOCEntry, TOCEntry.OffsetFileSize))
            newEntry.FileOffsetInternal = CInt(BitConverter.ToUInt32(abTOCEntry, TOCEntry.OffsetFileOffset))
            newEntry.LastModifyTime = Helper.ConvertDate(CInt(BitConverter.ToUInt32(abTOCEntry, TOCEntry.OffsetLastModifyTime)))

            Me._SubEntries.Add(newEntry)
        Next
        ' The stream already sits past the header and TOC, so ReadToEnd yields exactly the data
        ' section; byte-order-mark detection is off so that leading data bytes are not consumed as
        ' a BOM.
        Dim srData As New StreamReader(msData, Helper.StdEncoding, False)
        Dim szDataSection As String = srData.ReadToEnd()
        For Each Entry As C4GroupBaseEntry In Me.SubEntries
            If TypeOf Entry Is C4GroupEntry Then
                ' Offsets and sizes act as character indices here, so they match the byte layout
                ' only when each byte decodes to one character; a range past the section end
                ' throws ArgumentOutOfRangeException.
                CType(Entry, C4GroupEntry).Content = szDataSection.Substring(Entry.FileOffsetInternal, Entry.FileSizeInternal)
            ElseIf TypeOf Entry Is C4GroupFolder Then
                ' A nested group's slice is parsed directly, with no gzip step.
                CType(Entry, C4GroupFolder).LoadUncompressed(szDataSection.Substring(Entry.FileOffsetInternal, Entry.FileSizeInternal))
            End If
        Next
        msData.Close()
    End Sub

    Public Overrides Sub Save(ByVal Filename As String)
        ' A level of -1 keeps the gzip stream's default compression level.
        Me.Save(Filename, -1)
    End Sub
    Public Overloads Sub Save(ByVal Filename As String, ByVal Level As Integer)
        Using fsData As New FileStream(Filename, FileMode.Create, FileAccess.Write, FileShare.None)
            Dim gzOutput As New GZipOutputStream(fsData)
            If Level <> -1 Then
                gzOutput.SetLevel(Level)
            End If
            ' The whole group is built in memory first and then compressed in a single write.
            Dim abData() As Byte = Me.SaveUncompressed()
            gzOutput.Write(abData, 0, abData.Length)
            gzOutput.Flush()
            gzOutput.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Serializes children first so their sizes and offsets are known, then builds the header and
    ''' TOC, and finally appends the data section after them.
    ''' </summary>
    Protected Function SaveUncompressed() As Byte()
        Dim abData() As Byte
        Dim msTOC As New MemoryStream()
        Dim msData As New MemoryStream()
        For i As Integer = 0 To Me.SubEntries.Count - 1
            Dim curEntry As C4GroupBaseEntry = Me.SubEntries(i)
            If TypeOf curEntry Is C4GroupEntry Then
                Dim ce As C4GroupEntry = DirectCast(curEntry, C4GroupEntry)
                abData = Helper.StdEncoding.GetBytes(ce.Content)
                ce.FileSizeInternal = abData.Length
                ' The offset is the position within the data section, so children of 10 and 5
                ' bytes get offsets 0 and 10.
                ce.FileOffsetInternal = CInt(msData.Position)
                msData.Write(abData, 0, abData.Length)
            ElseIf TypeOf curEntry Is C4GroupFolder Then
                Dim ce As C4GroupFolder = DirectCast(curEntry, C4GroupFolder)
                ' Recursion: a subfolder's complete header, TOC and data become one uncompressed
                ' blob inside this data section.
                abData = ce.SaveUncompressed()
                ce.FileSizeInternal = abData.Length
                ce.FileOffsetInternal = CInt(msData.Position)
                msData.Write(abData, 0, abData.Length)
            End If
        Next

        ReDim abData(Header.Length - 1)
        Array.Copy(Header.GroupIdentifier, 0, abData, Header.OffsetIdentifier, Header.GroupIdentifier.Length)
        Array.Copy(BitConverter.GetBytes(CUInt(Me.VersionMajor)), 0, abData, Header.OffsetVersionMajor, 4)
        Array.Copy(BitConverter.GetBytes(CUInt(Me.VersionMinor)), 0, abData, Header.OffsetVersionMinor, 4)
        Array.Copy(BitConverter.GetBytes(CUInt(Me.SubEntries.Count)), 0, abData, Header.OffsetCount, 4)
        ' Copies at most 32 characters of Author into the zero-filled buffer; Author must not be
        ' Nothing at this point.
        Helper.StdEncoding.GetBytes(Me._Author, 0, Math.Min(Me._Author.Length, 32), abData, Header.OffsetAuthor)
        Array.Copy(BitConverter.GetBytes(CUInt(Helper.ConvertDate(Me.LastModifyTime))), 0, abData, Header.OffsetLastModifyTime, 4)
        If Me._IsOriginalPackage Then
            Array.Copy(BitConverter.GetBytes(Header.IsOriginalPackageTrueValue), 0, abData, Header.OffsetIsOriginalPackage, 4)
        Else
            ' A false flag is stored as zero, so only the marker value reads back as True.
            Array.Copy(BitConverter.GetBytes(0I), 0, abData, Header.OffsetIsOriginalPackage, 4)
        End If
        ' Scrambled only after every field is placed, mirroring the unscramble step in
        ' LoadUncompressed.
        Helper.MemScramble(abData)
        msTOC.Write(abData, 0, Header.Length)

        For Each curEntry As C4GroupBaseEntry In Me.SubEntries
            ReDim abData(TOCEntry.Length - 1)

            ' Names are cut to 256 characters to fit the 0x100-byte field; the rest stays zero,
            ' which the loader trims away.
            Helper.StdEncoding.GetBytes(curEntry.FileName, 0, Math.Min(&H100I, curEntry.FileName.Length), abData, TOCEntry.OffsetFilename)
            ' IsPacked is always written as all ones, and the loader never reads it.
            Array.Copy(BitConverter.GetBytes(&HFFFFFFFFUI), 0, abData, TOCEntry.OffsetIsPacked, 4)
            Array.Copy(BitConverter.GetBytes(CUInt(curEntry.IsGroup)), 0, abData, TOCEntry.OffsetIsGroup, 4)
            ' These values were set by the first loop, which is why this TOC pass must run after
            ' it.
            Array.Copy(BitConverter.GetBytes(CUInt(curEntry.FileSizeInternal)), 0, abData, TOCEntry.OffsetFileSize, 4)
            Array.Copy(BitConverter.GetBytes(CUInt(curEntry.FileOffsetInternal)), 0, abData, TOCEntry.OffsetFileOffset, 4)
            Array.Copy(BitConverter.GetBytes(CUInt(Helper.ConvertDate(curEntry.LastModifyTime))), 0, abData, TOCEntry.OffsetLastModifyTime, 4)
            msTOC.Write(abData, 0, TOCEntry.Length)
        Next
        abData = msData.ToArray()
        ' The data section follows the last TOC record directly, which is where the loader starts
        ' reading it.
        msTOC.Write(abData, 0, abData.Length)
        msData.Close()
        msTOC.Close()
        ' MemoryStream.ToArray still returns the contents after Close.
        Return msTOC.ToArray()
    End Function

    ''' <summary>
    ''' Returns False for a missing file instead of throwing; by default the file is treated as a
    ''' gzipped root archive.
    ''' </summary>
    Public Shared Function CheckC4Group(ByVal Filename As String, Optional ByVal IsRootArchive As Boolean = True) As Boolean
        If Not IO.File.Exists(Filename) Then
            Return False
        End If
        Using fs As New FileStream(Filename, FileMode.Open, FileAccess.Read, FileShare.Read)
            Return CheckC4Group(fs, IsRootArchive)
        End Using
    End Function
    Public Shared Function CheckC4Group(ByVal Bytes As Byte(), ByVal IsRootArchive As Boolean) As Boolean
        Using Stream As New MemoryStream(Bytes)
            Return CheckC4Group(Stream, IsRootArchive)
        End Using
    End Function
    ''' <summary>
    ''' Reads only an identifier's worth of bytes, through gzip for a root archive and raw for a
    ''' nested image; a short read or any exception from the gzip read yields False.
    ''' </summary>
    Private Shared Function CheckC4Group(ByVal stream As Stream, ByVal IsRootArchive As Boolean) As Boolean
        Dim bHeader(Header.GroupIdentifier.Length - 1) As Byte
        If IsRootArchive Then
            Dim gzInput As New GZipInputStream(stream)
            Try
                If gzInput.Read(bHeader, 0, Header.GroupIdentifier.Length) < Header.GroupIdentifier.Length Then
                    Return False
                End If
            Catch
                Return False
            Finally
                gzInput.Close()
            End Try
        Else
            If stream.Read(bHeader, 0, Header.GroupIdentifier.Length) < Header.GroupIdentifier.Length Then
                Return False
            End If
            stream.Close()
        End If

        ' Only this prefix is unscrambled and compared, so a file that passes here can still fail
        ' the full parse in LoadUncompressed.
        Helper.MemScramble(bHeader)
        If Not Helper.Compare(bHeader, Header.GroupIdentifier, 24) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Replaces a group file with a directory of the same name. The file is moved to a free name by
    ''' appending ".000" until one is unused (e.g. "a.c4g" becomes "a.c4g.000", or "a.c4g.000.000"
    ''' if that is taken), then unpacked, then deleted.
    ''' </summary>
    Public Shared Sub Unpack(ByVal Filename As String)
        Dim DataFile As String = Filename
        Do While File.Exists(DataFile)
            DataFile &= ".000"
        Loop
        File.Move(Filename, DataFile)
        Unpack(DataFile, Filename)
        File.Delete(DataFile)
    End Sub
    ''' <summary>
    ''' Unpacks one level only: child files become plain files, and child folders are saved as
    ''' separate gzipped group files rather than directories.
    ''' </summary>
    Public Shared Sub Unpack(ByVal Filename As String, ByVal Destination As String)
        Dim group As New C4GroupFolder(Filename)
        If Not Directory.Exists(Destination) Then
            Directory.CreateDirectory(Destination)
        End If
        For Each Entry As C4GroupBaseEntry In group._SubEntries
            If TypeOf Entry Is C4GroupFolder Then
                CType(Entry, C4GroupFolder).Save(CombineEntryPath(Destination, Entry.FileName))
            ElseIf TypeOf Entry Is C4GroupEntry Then
                IO.File.WriteAllText(CombineEntryPath(Destination, Entry.FileName), CType(Entry, C4GroupEntry).Content, Helper.StdEncoding)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resolves the target against the full destination path and throws unless it starts,
    ''' case-insensitively, with that directory plus a separator, so names like "../x" or rooted
    ''' paths are rejected; the returned path is built from the original Destination.
    ''' </summary>
    Private Shared Function CombineEntryPath(ByVal Destination As String, ByVal EntryName As String) As String
        Dim BasePath As String = Path.GetFullPath(Destination)
        Dim FullPath As String = Path.GetFullPath(Path.Combine(BasePath, EntryName))
        Dim BasePrefix As String = BasePath.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        If Not FullPath.StartsWith(BasePrefix, StringComparison.OrdinalIgnoreCase) Then
            Throw New C4GroupException("C4Group entry name """ & EntryName & """ points outside the destination folder.")
        End If
        Return Path.Combine(Destination, EntryName)
    End Function

    ''' <summary>
    ''' Works like Unpack but picks the first free numbered suffix: "a.c4g.000", then ".001", and so
    ''' on.
    ''' </summary>
    Public Shared Sub Explode(ByVal Filename As String)
        Dim DataFile As String = Filename & "."
        Dim Level As Integer = 0
        Do While File.Exists(DataFile & Level.ToString("000"))
            Level += 1
        Loop
        DataFile &= Level.ToString("000")
        File.Move(Filename, DataFile)
        Explode(DataFile, Filename)
        File.Delete(DataFile)
    End Sub
    Public Shared Sub Explode(ByVal Filename As String, ByVal Destination As String)
        Dim group As New C4GroupFolder(Filename)
        Explode(group, Destination)
    End Sub
    ''' <summary>
    ''' Recurses into child folders and creates one directory per nested group, so the whole tree is
    ''' written out as directories and plain files.
    ''' </summary>
    Private Shared Sub Explode(ByVal Group As C4GroupFolder, ByVal Destination As String)
        If Not Directory.Exists(Destination) Then
            Directory.CreateDirectory(Destination)
        End If
        For Each Entry As C4GroupBaseEntry In Group._SubEntries
            If TypeOf Entry Is C4GroupFolder Then
                Explode(CType(Entry, C4GroupFolder), CombineEntryPath(Destination, Entry.FileName))
            ElseIf TypeOf Entry Is C4GroupEntry Then
                IO.File.WriteAllText(CombineEntryPath(Destination, Entry.FileName), CType(Entry, C4GroupEntry).Content, Helper.StdEncoding)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Throws when the file is missing. A gzipped group yields a folder; anything else, including a
    ''' raw nested group image, is loaded as a plain text entry.
    ''' </summary>
    Public Shared Function LoadEntry(ByVal Filename As String) As C4GroupBaseEntry
        If Not File.Exists(Filename) Then
            Throw New FileNotFoundException("File not found: """ & Filename & """", Filename)
        End If
        If CheckC4Group(Filename) Then
            Return New C4GroupFolder(Filename)
        Else
            Return New C4GroupEntry(Filename)
        End If
    End Function
End Class
