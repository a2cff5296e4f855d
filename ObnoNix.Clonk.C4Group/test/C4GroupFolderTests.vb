Imports System.IO
Imports System.Text
Imports ObnoNix.Clonk.C4Group
Imports ObnoNix.Clonk.C4Group.GZip
Imports Xunit

''' <summary>
''' xUnit makes a new instance for each test, so each test gets its own temp folder: it is created
''' in the constructor and deleted with all its contents in Dispose.
''' </summary>
Public Class C4GroupFolderTests
    Implements IDisposable

    ''' <summary>
    ''' The "N" format gives 32 hex digits without dashes, so the folder name is a valid path part
    ''' and differs for every instance.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "C4GroupTests" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Entry Content is a String, so the tests turn bytes into text and back with this single-byte
    ''' encoding and compare the bytes.
    ''' </summary>
    Private Shared ReadOnly Windows1252 As Encoding = Encoding.GetEncoding("Windows-1252")

    Public Sub New()
        Directory.CreateDirectory(Dir)
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>
    ''' Builds a plain file entry with the given name and text.
    ''' </summary>
    Private Shared Function Text(ByVal Name As String, ByVal Content As String) As C4GroupEntry
        Return New C4GroupEntry With {.FileName = Name, .Content = Content}
    End Function

    ''' <summary>Root: "Bom.txt" (EF BB BF first), "Sub" (with "x.txt" and "Deep" holding "y.txt").</summary>
    Private Function MakeArchive(ByVal Name As String, Optional ByVal Level As Integer = -1) As String
        ' The root's author, original-package flag and fixed time are what ReadsBackWhatWasSaved
        ' checks after loading.
        Dim Root As New C4GroupFolder With {.Author = "Tester", .IsOriginalPackage = True, .LastModifyTime = #3/4/2020 5:06:07 AM#}
        ' The content starts with the UTF-8 byte order mark bytes EF BB BF, followed by "A" (65).
        ' Reading it back checks that these come back as ordinary content and are not dropped.
        Root.SubEntries.Add(Text("Bom.txt", Windows1252.GetString(New Byte() {&HEF, &HBB, &HBF, 65})))
        Dim SubFolder As New C4GroupFolder With {.FileName = "Sub", .Author = "Other"}
        SubFolder.SubEntries.Add(Text("x.txt", "hello"))
        Dim Deep As New C4GroupFolder With {.FileName = "Deep"}
        Deep.SubEntries.Add(Text("y.txt", "deep"))
        SubFolder.SubEntries.Add(Deep)
        Root.SubEntries.Add(SubFolder)
        Dim FileName As String = Path.Combine(Dir, Name)
        ' The default Level of -1 is passed on to Save unchanged; tests that need a set
        ' compression pass 0 or 9.
        Root.Save(FileName, Level)
        Return FileName
    End Function

    ''' <summary>
    ''' Decompresses a saved archive through GZipInputStream, so the game's magic is accepted, and
    ''' returns the raw folder data inside it.
    ''' </summary>
    Private Shared Function Uncompressed(ByVal FileName As String) As Byte()
        ' Both resources are disposed at the end. Disposing the gzip reader disposes its
        ' MagicStream and, through it, the file.
        Using Input As New GZipInputStream(File.OpenRead(FileName)), Output As New MemoryStream()
            Input.CopyTo(Output)
            Return Output.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub ReadsBackWhatWasSaved()
        ' All 256 byte values, 0 to 255, in order.
        Dim AllBytes(255) As Byte
        For N As Integer = 0 To 255 : AllBytes(N) = CByte(N) : Next
        Dim Root As New C4GroupFolder(MakeArchive("A.c4g"))
        Assert.Equal("A.c4g", Root.FileName)
        Assert.Equal("Tester", Root.Author)
        Assert.True(Root.IsOriginalPackage)
        Assert.Equal(#3/4/2020 5:06:07 AM#, Root.LastModifyTime)
        ' Entries come back in the order they were added, so index 0 is "Bom.txt" and index 1 is
        ' "Sub".
        Assert.Equal(New Byte() {&HEF, &HBB, &HBF, 65}, Windows1252.GetBytes(DirectCast(Root.SubEntries(0), C4GroupEntry).Content))
        Dim SubFolder = DirectCast(Root.SubEntries(1), C4GroupFolder)
        Assert.Equal("Other", SubFolder.Author)
        ' "Sub" never had IsOriginalPackage set, so the root's flag must not carry over to it on
        ' load.
        Assert.False(SubFolder.IsOriginalPackage)
        Assert.Equal("hello", DirectCast(SubFolder.SubEntries(0), C4GroupEntry).Content)
        Assert.Equal("deep", DirectCast(DirectCast(SubFolder.SubEntries(1), C4GroupFolder).SubEntries(0), C4GroupEntry).Content)

        ' Every byte value survives an entry's round trip.
        DirectCast(Root.SubEntries(0), C4GroupEntry).Content = Windows1252.GetString(AllBytes)
        ' Saved without a level, then loaded from the new file.
        Root.Save(Path.Combine(Dir, "B.c4g"))
        Dim Again As New C4GroupFolder(Path.Combine(Dir, "B.c4g"))
        Assert.Equal(AllBytes, Windows1252.GetBytes(DirectCast(Again.SubEntries(0), C4GroupEntry).Content))
        ' The asserted FileSize is 256, the byte count of the content.
        Assert.Equal(256, Again.SubEntries(0).FileSize)
    End Sub

    <Fact>
    Public Sub SaveWithLevelCompressesAccordingly()
        ' The same tree saved at level 0 and at level 9. The stored file must be larger, and must
        ' still load.
        Dim Stored As String = MakeArchive("Stored.c4g", 0), Best As String = MakeArchive("Best.c4g", 9)
        Assert.True(New FileInfo(Stored).Length > New FileInfo(Best).Length)
        Assert.Equal("hello", DirectCast(DirectCast(New C4GroupFolder(Stored).SubEntries(1), C4GroupFolder).SubEntries(0), C4GroupEntry).Content)
    End Sub

    <Fact>
    Public Sub GZipMagicIsTheGamesOnWriteAndEitherOnRead()
        Dim FileName As String = MakeArchive("A.c4g")
        Dim Head() As Byte = File.ReadAllBytes(FileName)
        ' A default save writes the game's 1E 8C as the first two bytes.
        Assert.Equal(New Byte() {&H1E, &H8C}, New Byte() {Head(0), Head(1)})

        ' The same archive in plain gzip (1F 8B) opens too.
        Dim Plain As String = Path.Combine(Dir, "Plain.c4g")
        ' The raw folder data is recompressed with .NET's own GZipStream, which writes the
        ' standard 1F 8B header.
        Dim Raw() As Byte = Uncompressed(FileName)
        ' Leaving the Using block writes the gzip trailer and closes the file before it is read
        ' below.
        Using Output As New Compression.GZipStream(File.Create(Plain), Compression.CompressionMode.Compress)
            Output.Write(Raw, 0, Raw.Length)
        End Using
        Assert.Equal(&H1F, File.ReadAllBytes(Plain)(0))
        Assert.Equal("Tester", New C4GroupFolder(Plain).Author)
        Assert.True(C4GroupFolder.CheckC4Group(Plain))
    End Sub

    <Fact>
    Public Sub CheckC4GroupTellsArchivesApart()
        Dim FileName As String = MakeArchive("A.c4g")
        Dim Other As String = Path.Combine(Dir, "other.txt")
        File.WriteAllText(Other, "no archive")
        Assert.True(C4GroupFolder.CheckC4Group(FileName))
        Assert.False(C4GroupFolder.CheckC4Group(Other))
        ' A missing file gives False, not an exception.
        Assert.False(C4GroupFolder.CheckC4Group(Path.Combine(Dir, "missing.c4g")))
        ' Folder data without gzip, as a nested folder is stored.
        Assert.True(C4GroupFolder.CheckC4Group(Uncompressed(FileName), False))
        Assert.False(C4GroupFolder.CheckC4Group(Uncompressed(FileName), True))
    End Sub

    <Fact>
    Public Sub LoadEntryLoadsArchivesAsFoldersAndOtherFilesAsEntries()
        Dim Other As String = Path.Combine(Dir, "bom.txt")
        ' A non-archive that starts with the BOM bytes and holds a byte above 127 (200) must come
        ' back byte for byte as entry content.
        File.WriteAllBytes(Other, New Byte() {&HEF, &HBB, &HBF, 65, 200})
        Assert.Equal("Tester", DirectCast(C4GroupFolder.LoadEntry(MakeArchive("A.c4g")), C4GroupFolder).Author)
        Dim Entry = DirectCast(C4GroupFolder.LoadEntry(Other), C4GroupEntry)
        Assert.Equal("bom.txt", Entry.FileName)
        Assert.Equal(New Byte() {&HEF, &HBB, &HBF, 65, 200}, Windows1252.GetBytes(Entry.Content))
        ' A missing path throws FileNotFoundException rather than returning Nothing.
        Assert.Throws(Of FileNotFoundException)(Function() C4GroupFolder.LoadEntry(Path.Combine(Dir, "missing")))
    End Sub

    <Fact>
    Public Sub UnpackGoesOneLevelDeep()
        Dim FileName As String = MakeArchive("A.c4g")
        ' A file is placed at the archive name plus ".000". The test then checks that it stays
        ' untouched and that no ".000.000" file is left behind.
        File.WriteAllText(FileName & ".000", "in the way")
        ' With one argument, the archive file is replaced by a directory of the same path.
        C4GroupFolder.Unpack(FileName)
        Assert.True(Directory.Exists(FileName))
        ' "Sub" stays an archive file inside the new directory, so only one level is unpacked.
        Assert.True(C4GroupFolder.CheckC4Group(Path.Combine(FileName, "Sub")))
        ' Four bytes: the BOM bytes are written to disk along with "A".
        Assert.Equal(4, File.ReadAllBytes(Path.Combine(FileName, "Bom.txt")).Length)
        Assert.Equal("in the way", File.ReadAllText(FileName & ".000"))
        Assert.False(File.Exists(FileName & ".000.000"))

        ' With a second argument, the contents go to that destination folder instead.
        C4GroupFolder.Unpack(Path.Combine(FileName, "Sub"), Path.Combine(Dir, "Out"))
        Assert.Equal("hello", File.ReadAllText(Path.Combine(Dir, "Out", "x.txt")))
        Assert.True(C4GroupFolder.CheckC4Group(Path.Combine(Dir, "Out", "Deep")))
    End Sub

    <Fact>
    Public Sub ExplodeGoesEveryLevelDeep()
        Dim FileName As String = MakeArchive("A.c4g")
        File.WriteAllText(FileName & ".000", "in the way")
        ' Every nested group becomes a directory, down to "Deep".
        C4GroupFolder.Explode(FileName)
        Assert.Equal("deep", File.ReadAllText(Path.Combine(FileName, "Sub", "Deep", "y.txt")))
        Assert.Equal("in the way", File.ReadAllText(FileName & ".000"))
        ' The file in the way is kept, and no ".001" file is left over.
        Assert.False(File.Exists(FileName & ".001"))

        C4GroupFolder.Explode(MakeArchive("B.c4g"), Path.Combine(Dir, "Out"))
        Assert.Equal("hello", File.ReadAllText(Path.Combine(Dir, "Out", "Sub", "x.txt")))
    End Sub

    <Fact>
    Public Sub EntryNamesOutsideTheDestinationAreRefused()
        Dim Root As New C4GroupFolder()
        ' A name with ".." would resolve outside the destination folder.
        Root.SubEntries.Add(Text("../escape.txt", "x"))
        Dim FileName As String = Path.Combine(Dir, "Bad.c4g")
        Root.Save(FileName)
        Assert.Throws(Of C4GroupException)(Sub() C4GroupFolder.Unpack(FileName, Path.Combine(Dir, "Out")))
        Assert.Throws(Of C4GroupException)(Sub() C4GroupFolder.Explode(FileName, Path.Combine(Dir, "Out")))
        ' Both calls throw before anything is written above the destination.
        Assert.False(File.Exists(Path.Combine(Dir, "escape.txt")))
    End Sub

    <Fact>
    Public Sub FindsEntries()
        Dim Root As New C4GroupFolder(MakeArchive("A.c4g"))
        ' By default the lookup ignores case, so "SUB" finds "Sub". Passing
        ' StringComparison.Ordinal makes it case-sensitive.
        Dim SubFolder = DirectCast(Root.GetEntryByFilename("SUB"), C4GroupFolder)
        Assert.Same(Root.SubEntries(1), SubFolder)
        Assert.Null(Root.GetEntryByFilename("SUB", StringComparison.Ordinal))
        ' Only direct children are searched: "x.txt" lies inside "Sub".
        Assert.Null(Root.GetEntryByFilename("x.txt"))

        Dim Deep = SubFolder.GetEntryByFilename("Deep")
        Assert.True(Root.Contains(SubFolder))
        ' Contains looks at direct children only, unless its second argument is True; even then it
        ' never looks upward.
        Assert.False(Root.Contains(Deep))
        Assert.True(Root.Contains(Deep, True))
        Assert.False(SubFolder.Contains(Root, True))

        ' BuildPath joins the names from the root's file name down to the entry, using "/" unless
        ' another separator is given.
        Assert.Equal("A.c4g/Sub/Deep/y.txt", DirectCast(Deep, C4GroupFolder).SubEntries(0).BuildPath())
        Assert.Equal("A.c4g\Sub", SubFolder.BuildPath("\"c))
        Dim Fresh As New C4GroupFolder()
        Dim Entry = Text("x.txt", "")
        Fresh.SubEntries.Add(Entry)
        ' A root without a file name gives an empty first part, so the path starts with the
        ' separator.
        Assert.Equal("/x.txt", Entry.BuildPath())
    End Sub
End Class
