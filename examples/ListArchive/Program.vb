Imports ObnoNix.Clonk.C4Group

''' <summary>
''' Usage: ListArchive.exe ARCHIVE [FOLDER]. Says whether ARCHIVE is an archive, lists every entry
''' with its path and size, and with FOLDER explodes the archive into it.
''' </summary>
Module Program
    Function Main(ByVal Args() As String) As Integer
        If Args.Length < 1 Then
            Console.WriteLine("Usage: ListArchive.exe ARCHIVE [FOLDER]")
            Return 2
        End If
        If Not C4GroupFolder.CheckC4Group(Args(0)) Then
            Console.WriteLine(Args(0) & " is not an archive.")
            Return 1
        End If
        Console.WriteLine(Args(0) & " is an archive.")
        List(New C4GroupFolder(Args(0)))
        If Args.Length > 1 Then
            C4GroupFolder.Explode(Args(0), Args(1))
            Console.WriteLine("Exploded into " & Args(1))
        End If
        Return 0
    End Function

    Private Sub List(ByVal Folder As C4GroupFolder)
        For Each Entry As C4GroupBaseEntry In Folder.SubEntries
            Console.WriteLine("{0,10}  {1}", If(TypeOf Entry Is C4GroupFolder, "<folder>", Entry.FileSize.ToString()), Entry.BuildPath())
            If TypeOf Entry Is C4GroupFolder Then List(DirectCast(Entry, C4GroupFolder))
        Next
    End Sub
End Module
