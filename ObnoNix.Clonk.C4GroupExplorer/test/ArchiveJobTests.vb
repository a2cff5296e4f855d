Imports System.IO
Imports System.Linq
Imports ObnoNix.Clonk.C4Group
Imports Xunit

''' <summary>The archive jobs of the window, as a user runs them.</summary>
Public Class ArchiveJobTests
    Inherits ProgramTestBase

    ''' <summary>
    ''' The file dialog's answer is set up before the menu click, which shows the dialog.
    ''' </summary>
    <Fact>
    Public Sub OpensAnArchiveAndListsItsEntries()
        Dim FileName As String = MakeArchive()
        AnswerFileDialog(FileName)
        Window.mnuOpen.PerformClick()
        Dim Document = DirectCast(Window.Documents.Single(), C4GroupDocument)
        ' The tab shows only the file name, not its folder.
        Assert.Equal("A.c4g", Window.tcDocuments.SelectedTab.Text)
        Dim Items = ListOf(Document).Items
        ' Columns are name, type, size and date. The image key is the lower-case extension with
        ' its dot, and "hello" gives "5 B".
        Assert.Equal({"x.txt", "TXT file", "5 B", ".txt"}, {Items(0).Text, Items(0).SubItems(1).Text, Items(0).SubItems(2).Text, Items(0).ImageKey})
        ' A folder shows "Folder" as its type, an empty size and the "folder" image key.
        Assert.Equal({"Sub", "Folder", "", "folder"}, {Items(1).Text, Items(1).SubItems(1).Text, Items(1).SubItems(2).Text, Items(1).ImageKey})
        Assert.Equal(Document.RootFolder.SubEntries(0).LastModifyTime.ToShortDateString(), Items(0).SubItems(3).Text.Split(" "c)(0))
        Assert.True(FileExtensionManager.Instance.FileIconImageList.Images.ContainsKey(".txt"))
        ' 1536 / 1024 = 1.5 gives "1.5 KB". 2097152 / 1048576 = 2 gives "2 MB", because the "0.#"
        ' format drops a zero fraction.
        Assert.Equal({"1.5 KB", "2 MB"}, {FileExtensionManager.Instance.FileSizeToString(1536), FileExtensionManager.Instance.FileSizeToString(2097152)})

        ' A file that is no archive is reported, and no document opens.
        Dim Reported = AnswerMessageBox(DialogResult.OK)
        Assert.Null(Window.OpenDocument(MakeFile("no.c4g", "no archive")))
        Assert.StartsWith("An error occurred:", Reported.Single())
        Assert.Single(Window.Documents)
    End Sub

    <Fact>
    Public Sub BrowsesIntoFoldersAndBack()
        Dim Document = Window.OpenDocument(MakeArchive())
        Assert.Equal("A.c4g", Window.Address)
        ' At the archive's root there is no parent to go to, so the command is disabled.
        Assert.False(Window.GoToParentFolder.Enabled)
        OpenItem(Document, "Sub")
        Assert.Equal("A.c4g/Sub", Window.Address)
        Assert.Equal("y.txt:why", Shown(Document))
        Window.mnuGoToParentFolder.PerformClick()
        Assert.Equal("A.c4g", Window.Address)
        Assert.Equal("x.txt:hello|Sub:folder", Shown(Document))
    End Sub

    <Fact>
    Public Sub ViewsEditsAndSavesATextEntryInItsOwnTab()
        ' A registered user may edit, and the user's name is stamped into saved archives.
        SetRegistered(True, "Tester")
        Dim FileName As String = MakeArchive()
        Dim Document = Window.OpenDocument(FileName)
        SelectItems(Document, "x.txt")
        ' Copying before the edit means the later copy must extract the entry again, not reuse the
        ' earlier copy.
        Window.mnuCopy.PerformClick()
        OpenItem(Document, "x.txt")
        ' Opening a text entry adds one sub document on its own tab, which becomes the selected
        ' one.
        Dim TextDocument = Document.SubDocuments.Single()
        Assert.True(Window.IsDocumentActive(TextDocument))
        Assert.Equal("A.c4g/x.txt", Window.Address)
        Dim Box = TextDocument.UserInterface.Container.Controls.OfType(Of TextBox)().Single()
        Assert.Equal("hello", Box.Text)
        Box.Text = "changed"
        ' The edit marks the tab with "*" and marks the archive document as unsaved as well.
        Assert.Equal("x.txt*", Window.tcDocuments.SelectedTab.Text)
        Assert.True(Document.Unsaved)
        Window.mnuSave.PerformClick()
        Assert.Equal("x.txt", Window.tcDocuments.SelectedTab.Text)
        ' Closed while the user's typing has the focus in it.
        Window.Activate()
        Box.Focus()
        Window.mnuClose.PerformClick()
        ' The archive's tab, the one before, is selected once the text tab is gone.
        Assert.True(Window.IsDocumentActive(Document))
        Assert.Empty(Document.SubDocuments)
        ' Copied again, the entry is extracted afresh with the saved text.
        SelectItems(Document, "x.txt")
        Window.mnuCopy.PerformClick()
        Assert.Equal("changed", File.ReadAllText(Clipboard.GetFileDropList()(0)))
        ' This Save writes the archive file, which is then read back to check the edited text and
        ' the author.
        Window.mnuSave.PerformClick()
        Dim Saved As New C4GroupFolder(FileName)
        Assert.Equal("changed", DirectCast(Saved.SubEntries(0), C4GroupEntry).Content)
        Assert.Equal("Tester", Saved.Author)
    End Sub

    <Fact>
    Public Sub CreatesANewArchiveAndSavesItWithTheChosenCompression()
        SetRegistered(True, "Tester")
        Window.mnuNew.PerformClick()
        Dim Document = DirectCast(Window.Documents.Single(), C4GroupDocument)
        ' A new document has no file name and is shown as "[Untitled]".
        Assert.Equal("[Untitled]", Window.tcDocuments.SelectedTab.Text)
        Document.AddFile(MakeFile("big.txt", String.Concat(Enumerable.Repeat("some text to compress ", 1000))))
        ' The first Save of an untitled document asks through SaveAsDialog; it is answered with
        ' level 0.
        AnswerSaveAs(Path.Combine(Dir, "Stored.c4g"), 0)
        Window.mnuSave.PerformClick()
        AnswerSaveAs(Path.Combine(Dir, "Best.c4g"), 9)
        ' Save As at level 9 moves the document to the new file and clears Unsaved.
        Window.mnuSaveAs.PerformClick()
        Assert.Equal(Path.Combine(Dir, "Best.c4g"), Document.Filename)
        Assert.False(Document.Unsaved)
        Assert.True(New FileInfo(Path.Combine(Dir, "Stored.c4g")).Length > New FileInfo(Document.Filename).Length)
        Assert.Equal("Tester", New C4GroupFolder(Document.Filename).Author)

        ' Save writes to the same file without asking.
        Window.CreateDirectory.Enabled = True
        ' No dialog answer is set up for this save. The document already has a file, so Save
        ' writes to it directly.
        Document.CreateDirectory("Folder")
        Window.mnuSave.PerformClick()
        Assert.NotNull(New C4GroupFolder(Document.Filename).GetEntryByFilename("Folder"))
    End Sub

    ''' <summary>
    ''' Runs once with the flag applied to sub folders and once without.
    ''' </summary>
    <Theory, InlineData(False), InlineData(True)>
    Public Sub PropertiesSetTheOriginalPackageFlag(ByVal ToSubFolders As Boolean)
        SetRegistered(True, "Tester")
        Dim FileName As String = MakeArchive()
        Dim Document = Window.OpenDocument(FileName)
        ' The handler is set up before the click because the dialog blocks while it is shown.
        WhenShown(Of ArchivePropertiesDialog)(
            Sub(Dialog)
                Dialog.chkOriginalPackage.Checked = True
                Dialog.chkApplyToSubFolders.Checked = ToSubFolders
                Dialog.btnOK.PerformClick()
            End Sub)
        Window.mnuProperties.PerformClick()
        Assert.True(Document.Unsaved)
        Window.mnuSave.PerformClick()
        Dim Saved As New C4GroupFolder(FileName)
        Assert.True(Saved.IsOriginalPackage)
        ' "Sub" gets the flag only when it was applied to sub folders.
        Assert.Equal(ToSubFolders, DirectCast(Saved.GetEntryByFilename("Sub"), C4GroupFolder).IsOriginalPackage)
        Assert.Equal("Tester", Saved.Author)
    End Sub
End Class
