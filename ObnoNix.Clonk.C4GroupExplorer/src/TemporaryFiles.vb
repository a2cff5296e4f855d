' Writes group entries out as real files, each in its own fresh numbered folder under the system
' temp path. The path is cached per entry so repeat requests reuse the existing copy.
' `ForceUpdate` drops cached copies of an entry, or of any folder containing it, so the next
' `GetTempFileName` call writes a new copy. `DeleteFiles` later removes all cached files and
' dropped files, then the folders.
Imports System.IO

Imports ObnoNix.Clonk.C4Group

Public Class TemporaryFiles
Private Delegate Sub DeleteMethod(ByVal Path As String)

''' <summary>The dictionary with all entries in the temporary folder, matched with the actual paths.</summary>
Private Shared TempEntries As New Dictionary(Of C4GroupBaseEntry, String)
''' <summary>A list of all files to delete on termination.</summary>
Private Shared TempFiles As New List(Of String)
''' <summary>A list of all folders to delete on termination.</summary>
Private Shared TempFolders As New List(Of String)

Public Shared Sub Initialize()
End Sub

Public Shared Function GetTempFileName(ByVal entry As C4GroupBaseEntry) As String
 ' A cache hit returns the earlier path without saving the entry again.
 If TempEntries.ContainsKey(entry) Then Return TempEntries(entry)

 Dim pattern As String = Path.Combine(Path.GetTempPath, "C4GroupExplorer ({0})")
 Dim i As Integer = 0
 ' Takes the first free index: if "(0)" and "(1)" exist, "(2)" is used.
 While Directory.Exists(String.Format(pattern, i))
  i += 1
 End While
 Dim tempdir As String = String.Format(pattern, i)
 Dim tempfile As String = Path.GetFullPath(Path.Combine(tempdir, entry.FileName))
 ' The trailing separator stops "(1)" from matching "(10)". If the file name resolves outside the
 ' folder (for example "..\x"), the code throws before anything is created or recorded.
 Dim tempdirPrefix As String = Path.GetFullPath(tempdir).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
 If Not tempfile.StartsWith(tempdirPrefix, StringComparison.OrdinalIgnoreCase) Then _
  Throw New IOException("The entry name does not denote a file inside the temporary folder.")
 ' The folder is recorded before it is created, so it is removed on exit.
 TempFolders.Add(tempdir)
 Directory.CreateDirectory(tempdir)
 TempEntries.Add(entry, tempfile)
 Try
  entry.Save(tempfile)
 Catch
  ' Not kept as extracted, so the next request writes it again; what the save left is deleted on exit.
  TempEntries.Remove(entry)
  TempFiles.Add(tempfile)
  Throw
 End Try
 Return tempfile
End Function

Public Shared Sub ForceUpdate(ByVal entry As C4GroupBaseEntry)
 ' Iterates over a copy of the keys, because removing from the dictionary during enumeration would
 ' throw.
 For Each curEntry As C4GroupBaseEntry In New List(Of C4GroupBaseEntry)(TempEntries.Keys)
  If curEntry Is entry OrElse (TypeOf curEntry Is C4GroupFolder AndAlso _
   DirectCast(curEntry, C4GroupFolder).Contains(entry, True)) Then

   ' The stale copy is only queued for deletion, not deleted now.
   TempFiles.Add(TempEntries(curEntry))
   TempEntries.Remove(curEntry)
  End If
 Next
End Sub

Public Shared Sub DeleteFiles()
 Dim success As Boolean = True
 ' Files go first because `Directory.Delete` without recursion fails on a non-empty folder. Using
 ' `And` rather than `AndAlso` still processes every list after a failure.
 success = success And DeleteFiles(TempEntries.Values, AddressOf File.Delete)
 success = success And DeleteFiles(TempFiles, AddressOf File.Delete)
 success = success And DeleteFiles(TempFolders, AddressOf Directory.Delete)

 ' Lists are cleared even when deletion failed, so failed paths are not retried.
 TempEntries.Clear()
 TempFiles.Clear()
 TempFolders.Clear()

 If Not success Then _
  MessageBox.Show(My.Resources.ErrorTempFiles, My.Resources.ErrorBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
End Sub

Private Shared Function DeleteFiles(ByVal files As ICollection(Of String), ByVal DeleteMethod As DeleteMethod) As Boolean
 Dim success As Boolean = True

 For Each file As String In files
  Try
   ' Each failure is swallowed, so the remaining paths are still attempted.
   DeleteMethod.Invoke(file)
  Catch ex As Exception
   success = False
  End Try
 Next file

 Return success
End Function
End Class
