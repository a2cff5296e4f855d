''' <summary>
''' Fills the About box when the form loads, taking the caption, labels and version from the
''' assembly info and listing bundled libraries from the fixed LibraryList dictionary. The
''' dictionary is shared state: the load handler fills it, its keys become the list box items, and
''' the selection handler looks those keys up again to show the matching text. The link labels open
''' their targets through OpenURL, which shows launch failures in an error box instead of throwing.
''' </summary>
Public NotInheritable Class AboutForm
    Private LibraryList As New Dictionary(Of String, String)

    Private Sub AboutForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim AppTitle As String
        ' An empty title falls back to the assembly name without extension.
        If My.Application.Info.Title <> "" Then
            AppTitle = My.Application.Info.Title
        Else
            AppTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ' AppTitle fills any {0} placeholder in the AboutCaption resource string.
        Me.Text = String.Format(My.Resources.AboutCaption, AppTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright

        ' Fill library list
        LibraryList.Add("#ziplib (SharpZipLib)", "SharpZipLib is a Zip, GZip, Tar and BZip2 library written entirely in C# for the .NET platform." & Environment.NewLine & "http://www.icsharpcode.com/")
        ' Dictionary.Add throws on a duplicate key, so every library name added here must be
        ' distinct.
        LibraryList.Add("FileDlgExtenders", "Copyright (c) 2006, Alex Example" & Environment.NewLine & "Copyright © Sam Sample 2007" & Environment.NewLine & "E-Mail: sam.sample@mail.example" & Environment.NewLine & "E-Mail: alex.example@mail.example" & Environment.NewLine & "All rights reserved.")

        ' Only the keys go into the list box, so selected items can be matched back to their
        ' descriptions.
        For Each entry As String In LibraryList.Keys
            lbLibraries.Items.Add(entry)
        Next

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub lnkClonk_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkClonk.LinkClicked
        OpenURL("http://www.clonk.de/")
    End Sub

    Private Sub lnkMail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMail.LinkClicked
        OpenURL("mailto:author@mail.example")
    End Sub

    Private Sub OpenURL(ByVal URL As String)
        Try
            Using MyProcess As New Process
                With MyProcess
                    .StartInfo.FileName = URL
                    .StartInfo.Arguments = Nothing
                    ' Shell execution lets the operating system open the URL or mail link with its
                    ' default handler.
                    .StartInfo.UseShellExecute = True
                    .StartInfo.WindowStyle = ProcessWindowStyle.Normal
                    .StartInfo.RedirectStandardError = False
                    .Start()
                End With
            End Using
        Catch ex As Exception
            Helper.ErrorBox(ex)
        End Try
    End Sub

    Private Sub lbLibraries_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbLibraries.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected.
        If lbLibraries.SelectedIndex < 0 Then Exit Sub
        Dim Key As String = TryCast(lbLibraries.Items(lbLibraries.SelectedIndex), String)

        If Key IsNot Nothing AndAlso LibraryList.ContainsKey(Key) Then
            txtLibraryDescription.Text = LibraryList(Key)
        Else
            ' An item missing from the dictionary shows its own text as the description.
            txtLibraryDescription.Text = Key
        End If
    End Sub

End Class
