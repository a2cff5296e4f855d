' Presents one C4Group archive as an editable document: a details ListView lists the entries of
' whichever folder is active, and every edit (add, paste, drop, delete, rename, create folder,
' properties) goes straight into the in-memory C4GroupFolder tree below the root. After an edit
' the document is marked unsaved and redrawn. Both constructors build the root folder and the
' document UI before InitView, which needs that UI's container and hooks the manager's shared menu
' actions; Close unhooks the same set. Most changing actions first require C4Registration to
' report a registration, and each change stamps the registered author on the changed folder and
' its ancestors and calls TemporaryFiles.ForceUpdate. Entries opened by activation become
' TextDocuments tracked as sub-documents, whose unsaved and closed events flow back here.
Imports ObnoNix.Clonk.C4Group

''' <summary>
''' Keeps two folder positions: the fixed root, which Save writes, and the active folder, which the
''' ListView shows and which every add, delete, rename and name lookup works on; navigation moves
''' only the active one.
''' </summary>
Public Class C4GroupDocument
    Inherits BaseDocument

#Region "Info"
    ' A C4GroupDocument represents an open C4Group file. 
    ' It was the very first document of C4GroupExplorer, but there are two more types of 
    ' documents by now:
    '   - TextDocument shows the content of a loose file
    '   - C4GroupEntryDocument shows the content of a C4Group entry


    ' Term:
    '   - Files = all kinds of files (.c4f, .c4g, .txt, ...)
    '   - Entries = the files in group file
    '   -> C4Group contains entries, and entries can be Groups or files

    ' So C4GroupDocument can contain lots of C4GroupEntryDocuments etc.
#End Region

#Region "Common"
    ' Shows everything the user can see of a document
    Private WithEvents UI As IDocumentUI

    ' ListView which shows the files
    Private WithEvents ListView As ListView

    ' RootFolder = the outermost folder, in most cases the archive file of a document
    Private ReadOnly _RootFolder As C4GroupFolder

    ' ActiveFolder = the folder that is currently being shown
    Private _ActiveFolder As C4GroupFolder

    ''' <summary>
    ''' Kept in fields so UpdateUI can toggle each item to mirror the enabled state of the matching
    ''' manager action; each menu item calls the same handler as its menu bar counterpart.
    ''' </summary>
    Private WithEvents ContextMenu As ContextMenuStrip
    Private ContextMenuCut, ContextMenuCopy, ContextMenuPaste, ContextMenuDelete, _
        ContextMenuRename, ContextMenuExtract, ContextMenuAddFile, _
        ContextMenuCreateDirectory, ContextMenuSeparator0, ContextMenuSeparator1 As ToolStripItem

    ' List of opened files. Every file on every level can be openend and manipulated here.
    ' The user needs to save every sub document separately. The root document does no save
    ' the folder that has been opened as a sub-document, and the user will be asked if that
    ' is intentionally.
    Private _SubDocuments As New DocumentList(MyBase.Parent, MyBase.Manager)
#End Region

#Region "Construction, destruction & (de-)activation"
    ' Constructor
    Public Sub New(ByVal Manager As IDocumentManager)
        MyBase.New(Manager)

        ' Builds an empty, untitled archive authored by the registered user. Filename is left as
        ' Nothing so that the first Save finds it empty and opens the save dialog. UI must be
        ' created before InitView, which adds the ListView to UI.Container.
        SuspendUpdate()

        ' Create a new and empty C4Group
        _RootFolder = New C4GroupFolder
        _RootFolder.FileName = My.Resources.Untitled
        _RootFolder.Author = C4Registration.Instance.Author
        _ActiveFolder = _RootFolder

        ' Let Filename be Nothing to indicate that there's no such file (yet)
        Filename = Nothing

        ' Create document UI
        UI = Manager.UserInterface.CreateDocumentUI(Me)

        ResumeUpdate()

        ' Initialise view
        InitView()
    End Sub

    ' Constructor
    Public Sub New(ByVal Manager As IDocumentManager, ByVal Filename As String)
        MyBase.New(Manager)

        ' The archive is loaded from disk by the C4GroupFolder constructor; if that throws, this
        ' constructor is left before any UI is created. Filename is set, so a later Save writes
        ' back to the same path without asking.
        SuspendUpdate()

        ' Load group file
        _RootFolder = New C4GroupFolder(Filename)
        _ActiveFolder = _RootFolder
        Me.Filename = Filename

        ' Create document UI
        UI = Manager.UserInterface.CreateDocumentUI(Me)

        ResumeUpdate()

        ' Initialise view
        InitView()
    End Sub

    ' Initialises the UI of the document
    Private Sub InitView()

        SuspendUpdate()

        ' The context menu is built first so it can be assigned to the ListView below. Each item
        ' takes its text and image from the manager action of the same kind and calls the same
        ' handler.
        ContextMenu = New ContextMenuStrip
        ContextMenuCut = ContextMenu.Items.Add(MyBase.Manager.UserInterface.Cut.Text, _
                                                MyBase.Manager.UserInterface.Cut.Image, _
                                                AddressOf Cut)

        ContextMenuCopy = ContextMenu.Items.Add(MyBase.Manager.UserInterface.Copy.Text, _
                                                MyBase.Manager.UserInterface.Copy.Image, _
                                                AddressOf Copy)

        ContextMenuPaste = ContextMenu.Items.Add(MyBase.Manager.UserInterface.Paste.Text, _
                                                 MyBase.Manager.UserInterface.Paste.Image, _
                                                 AddressOf Paste)

        ContextMenuDelete = ContextMenu.Items.Add(MyBase.Manager.UserInterface.Delete.Text, _
                                                  MyBase.Manager.UserInterface.Delete.Image, _
                                                  AddressOf Delete)

        ' Separators are kept in fields so UpdateUI can hide each one when neither of the two
        ' items after it is visible.
        ContextMenuSeparator0 = New ToolStripSeparator
        ContextMenu.Items.Add(ContextMenuSeparator0)

        ContextMenuRename = ContextMenu.Items.Add(MyBase.Manager.UserInterface.Rename.Text, _
                                                  MyBase.Manager.UserInterface.Rename.Image, _
                                                  AddressOf Rename)

        ContextMenuExtract = ContextMenu.Items.Add(MyBase.Manager.UserInterface.Extract.Text, _
                                                   MyBase.Manager.UserInterface.Extract.Image, _
                                                   AddressOf Extract)

        ContextMenuSeparator1 = New ToolStripSeparator
        ContextMenu.Items.Add(ContextMenuSeparator1)

        ContextMenuAddFile = ContextMenu.Items.Add(MyBase.Manager.UserInterface.AddFile.Text, _
                                                        MyBase.Manager.UserInterface.AddFile.Image, _
                                                        AddressOf AddFile)

        ContextMenuCreateDirectory = ContextMenu.Items.Add(MyBase.Manager.UserInterface.CreateDirectory.Text, _
                                                           MyBase.Manager.UserInterface.CreateDirectory.Image, _
                                                           AddressOf CreateDirectory)



        ' Create view
        ListView = New ListView

        ListView.FullRowSelect = True
        ListView.Dock = DockStyle.Fill
        ListView.AllowColumnReorder = True
        ListView.AllowDrop = True
        ListView.ContextMenuStrip = ContextMenu
        ListView.HideSelection = False
        ' Inline renaming is only possible when registered; C4Registration_RegisteredChanged keeps
        ' this in step if the state changes later.
        ListView.LabelEdit = C4Registration.Instance.Registered
        ' Both views share the extension icon list; UpdateListViewItem sets each row's ImageKey to
        ' a lowercased extension or "folder".
        ListView.LargeImageList = FileExtensionManager.Instance.FileIconImageList
        ListView.SmallImageList = FileExtensionManager.Instance.FileIconImageList
        ListView.UseCompatibleStateImageBehavior = False
        ListView.View = View.Details

        ' Add columns
        ListView.Columns.Add(My.Resources.ColumnHeaderFilename, 210, HorizontalAlignment.Left)
        ListView.Columns.Add(My.Resources.ColumnHeaderType, 120, HorizontalAlignment.Left)
        ListView.Columns.Add(My.Resources.ColumnHeaderSize, 90, HorizontalAlignment.Right)
        ListView.Columns.Add(My.Resources.ColumnHeaderModifyTime, 100, HorizontalAlignment.Left)

        ' Requires UI to be set already, which is why both constructors create it before calling
        ' InitView.
        UI.Container.Controls.Add(ListView)

        ' Init events
        AddHandler MyBase.Manager.UserInterface.Save.Action, AddressOf Save
        ' These actions belong to the manager and are shared by all open documents, so each
        ' handler checks IsDocumentActive before acting. Close removes exactly this set of
        ' handlers again.
        AddHandler MyBase.Manager.UserInterface.SaveAs.Action, AddressOf SaveAs
        AddHandler MyBase.Manager.UserInterface.Properties.Action, AddressOf Properties
        AddHandler MyBase.Manager.UserInterface.Cut.Action, AddressOf Cut
        AddHandler MyBase.Manager.UserInterface.Copy.Action, AddressOf Copy
        AddHandler MyBase.Manager.UserInterface.Paste.Action, AddressOf Paste
        AddHandler MyBase.Manager.UserInterface.Delete.Action, AddressOf Delete
        AddHandler MyBase.Manager.UserInterface.SelectAll.Action, AddressOf SelectAll
        AddHandler MyBase.Manager.UserInterface.InvertSelection.Action, AddressOf InvertSelection
        AddHandler MyBase.Manager.UserInterface.Rename.Action, AddressOf Rename
        AddHandler MyBase.Manager.UserInterface.Extract.Action, AddressOf Extract
        AddHandler MyBase.Manager.UserInterface.AddFile.Action, AddressOf AddFile
        AddHandler MyBase.Manager.UserInterface.CreateDirectory.Action, AddressOf CreateDirectory
        AddHandler MyBase.Manager.UserInterface.GoToParentFolder.Action, AddressOf GoToParentFolder
        AddHandler C4Registration.Instance.RegisteredChanged, AddressOf C4Registration_RegisteredChanged
        ' Activate only brings the UI forward; the list itself is filled by the UpdateView(True)
        ' call after ResumeUpdate.
        Activate()

        ResumeUpdate()

        UpdateView(True)
    End Sub

    ' Copies and drags are not allowed in NFR
    Private Sub RegistrationRequired()
        ' Shown by every action that requires registration, in place of doing the action.
        MessageBox.Show("This action requires a valid Clonk registration.", "Registration required", _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ' Something has been modified: Update the author tag
    Private Sub UpdateAuthor(ByVal entry As C4GroupBaseEntry)
        ' Starts at the entry itself if it is a folder, otherwise at its containing folder, then
        ' follows Parent links up to the root, setting the registered author on each. Example:
        ' renaming a file in Root/A/B sets the author on B, A and Root, but not on the file
        ' itself. Nothing is ignored.
        Dim Folder As C4GroupFolder

        If entry Is Nothing Then Exit Sub

        If TypeOf entry Is C4GroupFolder Then
            Folder = entry
        Else
            Folder = entry.Parent
        End If

        Do While Folder IsNot Nothing
            Folder.Author = C4Registration.Instance.Author

            Folder = Folder.Parent
        Loop
    End Sub
#End Region

#Region "Saving"
    ' GUI
    Private Overloads Sub Save(ByVal sender As Object, ByVal e As EventArgs)
        ' Only the active document reacts to the shared Save action. Exceptions from writing are
        ' shown in an error box so they do not escape the menu event.
        If MyBase.Manager.IsDocumentActive(Me) Then
            Try
                Save(False)
            Catch ex As Exception
                ErrorBox(ex)
            End Try
        End If
    End Sub

    ' GUI
    Private Sub SaveAs(ByVal sender As Object, ByVal e As EventArgs)
        ' Save As always passes True, so the dialog appears even when the document already has a
        ' file name.
        If MyBase.Manager.IsDocumentActive(Me) Then
            Try
                Save(True)
            Catch ex As Exception
                ErrorBox(ex)
            End Try
        End If
    End Sub

    ' Shows a file dialog and saves the archive there
    Public Overrides Sub Save(ByVal ShowDialog As Boolean)
        ' Unregistered users get the notice and nothing is written.
        If Not C4Registration.Instance.Registered Then
            ' Saving is not possible in the NFR version
            RegistrationRequired()
            Exit Sub
        End If

        If RootFolder Is Nothing Then Exit Sub

        ' CompressionRate stays -1 unless the save dialog runs and supplies a value; it is passed
        ' unchanged to RootFolder.Save.
        Dim FN = Me.Filename, CompressionRate As Integer = -1

        ' Show file dialog
        If ShowDialog OrElse String.IsNullOrEmpty(FN) Then
            ' The dialog appears for Save As and for any document without a file name, such as a
            ' new untitled archive; it is prefilled with the current name and the C4Group filter.
            MyBase.Manager.UserInterface.SaveAsDialog.FileDlgFileName = FN
            MyBase.Manager.UserInterface.SaveAsDialog.FileDlgFilter = FileDialogFilter

            If MyBase.Manager.UserInterface.SaveAsDialog.ShowDialog(My.Forms.MainForm) = DialogResult.Cancel Then
                Exit Sub
            End If

            FN = MyBase.Manager.UserInterface.SaveAsDialog.FileDlgFileName
            CompressionRate = MyBase.Manager.UserInterface.SaveAsDialog.CompressionRate
        End If

        MyBase.Manager.UserInterface.Cursor = Cursors.WaitCursor

        ' Filename and the unsaved flag change only after RootFolder.Save returns. If it throws,
        ' the Finally restores the cursor, the exception reaches the caller (for example the GUI
        ' handler's error box), and the document stays unsaved under its old name.
        Try
            ' Save

            RootFolder.Save(FN, CompressionRate)

            Me.Filename = FN
            Unsaved = False ' no longer unsaved
        Finally
            MyBase.Manager.UserInterface.Cursor = Cursors.Default
        End Try
    End Sub

    ' File dialog filter
    Public Shared ReadOnly Property FileDialogFilter() As String
        Get
            ' Two filter entries: the C4Group extensions (label text, then the same list as
            ' pattern) and an all-files entry, with labels from resources. AddFile's open dialog
            ' uses the same filter.
            Return String.Format("{0} (*.c4g; *.c4f; *.c4s; *.c4d; *.c4p; *.c4i; *.c4l; *.c4u)|*.c4g; *.c4f; *.c4s; *.c4d; *.c4p; *.c4i; *.c4l; *.c4u|{1} (*.*)|*.*", _
                                 My.Resources.Filter_C4Group, My.Resources.Filter_AllFiles)
        End Get
    End Property
#End Region

#Region "File Operations"
    ' Show the properties dialog
    Private Sub Properties(ByVal sender As Object, ByVal e As EventArgs)
        ' Reacts only when this is the active document, like the other shared-action handlers.
        If MyBase.Manager.IsDocumentActive(Me) Then EditProperties()
    End Sub

    ' Show the properties dialog
    Public Sub EditProperties()
        ' Works on the active folder, not the root. The dialog is prefilled from that folder; on
        ' OK the original-package flag is applied, to nested folders as well when the dialog asks
        ' for it, and the registered author is stamped up the parent chain. Cancel leaves
        ' everything unchanged.
        Using dlg As New ArchivePropertiesDialog
            ' Prepare dialog
            dlg.IsOriginalPackage = _ActiveFolder.IsOriginalPackage
            dlg.Author = _ActiveFolder.Author

            ' Show dialog
            If dlg.ShowDialog(MyBase.Manager.UserInterface.Form) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            SetOriginalPackage(_ActiveFolder, dlg.IsOriginalPackage, dlg.ApplyChangesToSubFolders)
            UpdateAuthor(_ActiveFolder)
            TemporaryFiles.ForceUpdate(_ActiveFolder)
            Unsaved = True
            ' False is passed where the set of entries is unchanged; the callers that add, remove
            ' or navigate pass True.
            UpdateView(False)
        End Using
    End Sub

    ' Sets the flag on the folder and, with SubFolders, on every folder below it
    Private Shared Sub SetOriginalPackage(ByVal Folder As C4GroupFolder, ByVal Value As Boolean, ByVal SubFolders As Boolean)
        ' Recurses depth-first through folders only; file entries are skipped. Example: with
        ' SubFolders True on Root containing A/B and a file, Root, A and B all get the flag; with
        ' False only Root does.
        Folder.IsOriginalPackage = Value
        If Not SubFolders Then Exit Sub
        For Each entry In Folder.SubEntries
            If TypeOf entry Is C4GroupFolder Then SetOriginalPackage(entry, Value, True)
        Next
    End Sub


    ' GUI
    Private Sub Cut(ByVal sender As Object, ByVal e As EventArgs)
        ' GUI handlers for Cut, Copy and Paste, each limited to the active document.
        If MyBase.Manager.IsDocumentActive(Me) Then Cut()
    End Sub

    ' GUI
    Private Sub Copy(ByVal sender As Object, ByVal e As EventArgs)
        If MyBase.Manager.IsDocumentActive(Me) Then Copy()
    End Sub

    ' GUI
    Private Sub Paste(ByVal sender As Object, ByVal e As EventArgs)
        If MyBase.Manager.IsDocumentActive(Me) Then Paste()
    End Sub

    ' Copies the selected file (files) to the clipboard
    Public Sub Copy()
        ' Puts a file drop list on the clipboard holding, for each selected row, the path that
        ' TemporaryFiles.GetTempFileName returns for its entry (the row's Tag). Paste, or any
        ' program that accepts file drops, can read it. An empty selection does nothing.
        If Not C4Registration.Instance.Registered Then
            RegistrationRequired()
            Exit Sub
        End If

        If ListView.SelectedIndices.Count <= 0 Then Exit Sub

        Dim Content As New Collections.Specialized.StringCollection

        For Each item As ListViewItem In ListView.SelectedItems
            Content.Add(TemporaryFiles.GetTempFileName(item.Tag))
        Next

        My.Computer.Clipboard.SetFileDropList(Content)
    End Sub

    ' Removes the selected file (files) from this folder and copies them to the clipboard
    Public Sub Cut()
        ' Fills the clipboard exactly as Copy does, then removes the selected entries with
        ' Delete(False), so there is no confirmation prompt. The paths are collected before the
        ' entries are removed.
        If Not C4Registration.Instance.Registered Then
            RegistrationRequired()
            Exit Sub
        End If

        If ListView.SelectedIndices.Count <= 0 Then Exit Sub

        Dim Content As New Collections.Specialized.StringCollection

        For Each item As ListViewItem In ListView.SelectedItems
            Content.Add(TemporaryFiles.GetTempFileName(item.Tag))
        Next

        My.Computer.Clipboard.SetFileDropList(Content)

        Delete(False)
    End Sub

    ' Pastes files from the clipboard
    Public Sub Paste()
        ' Only a file drop list is accepted. The StringCollection is copied into an array so it
        ' goes through the same AddFile(String()) path as drops and the add-file dialog. An empty
        ' list gives an empty array and adds nothing.
        If Not C4Registration.Instance.Registered Then
            RegistrationRequired()
            Exit Sub
        End If

        If My.Computer.Clipboard.ContainsFileDropList Then
            Dim content As Collections.Specialized.StringCollection, arr() As String

            content = My.Computer.Clipboard.GetFileDropList

            ReDim arr(0 To content.Count - 1)
            content.CopyTo(arr, 0)
            AddFile(arr)
        End If
    End Sub

    ''' <summary>
    ''' Unregistered users simply get no drag, without the notice. The drag offers only Copy (plus
    ''' scrolling), so the entries stay in the archive.
    ''' </summary>
    Private Sub ListView_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles ListView.ItemDrag
        If Not C4Registration.Instance.Registered Then Exit Sub

        ' Store the content temporarily
        Dim Content As New List(Of String)

        For Each item As ListViewItem In ListView.SelectedItems
            Content.Add(TemporaryFiles.GetTempFileName(item.Tag))
        Next

        ' Mono's SetFileDropList stores a StringCollection, which no drop target can read: hand a String()
        Dim dat As New DataObject(DataFormats.FileDrop, Content.ToArray())

        ListView.DoDragDrop(dat, DragDropEffects.Copy Or DragDropEffects.Scroll)
    End Sub

    ''' <summary>
    ''' Only file drops are accepted. Masking with AllowedEffect yields Copy when the source permits
    ''' it and None otherwise, and None refuses the drop.
    ''' </summary>
    Private Sub ListView_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListView.DragEnter
        If Not C4Registration.Instance.Registered Then Exit Sub

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = e.AllowedEffect And DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Dropped paths go through AddFile(String()), so clashes with existing names are resolved by
    ''' the same overwrite dialog as Paste.
    ''' </summary>
    Private Sub ListView_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListView.DragDrop
        If Not C4Registration.Instance.Registered Then
            ' Not allowed in NFR
            RegistrationRequired()
            Exit Sub
        End If

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            AddFile(DirectCast(e.Data.GetData(DataFormats.FileDrop), String()))
        End If
    End Sub

    ' GUI
    Private Sub Delete(ByVal sender As Object, ByVal e As EventArgs)
        ' Shared Delete action; the confirmation prompt is shown, because the optional parameter
        ' defaults to True.
        If MyBase.Manager.IsDocumentActive(Me) Then Delete()
    End Sub

    ' Deletes the selected file (files)
    Public Sub Delete(Optional ByVal AskForConfirmation As Boolean = True)
        ' Asks a Yes/No question whose default button is No; Cut passes False to skip it. Each
        ' selected row's entry is removed from the active folder and the row is dropped, between
        ' SuspendUpdate and ResumeUpdate, followed by one UpdateView(True).
        If Not C4Registration.Instance.Registered Then
            ' Not allowed in NFR
            RegistrationRequired()
            Exit Sub
        End If

        If ListView.SelectedIndices.Count = 0 Then Exit Sub

        ' Ask for confirmation
        If AskForConfirmation Then
            If MessageBox.Show(My.Resources.DeleteFile, _
                               My.Resources.DeleteFileCaption, _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        SuspendUpdate()

        ' Remove all entries
        For Each Item As ListViewItem In ListView.SelectedItems
            If Item.Selected Then
                Delete(DirectCast(Item.Tag, C4GroupBaseEntry))
                ListView.Items.Remove(Item)
            End If
        Next

        ResumeUpdate()
        UpdateView(True)
    End Sub

    ' Removes an entry from the active folder 
    Protected Function Delete(ByVal entry As C4GroupBaseEntry) As Boolean
        ' Removal is always from the active folder's SubEntries. If it throws, the error is shown
        ' and False is returned, but the Finally still runs first, so the temp files, unsaved flag
        ' and view are refreshed whether or not removal succeeded.
        Try
            _ActiveFolder.SubEntries.Remove(entry)

            UpdateAuthor(_ActiveFolder)

        Catch ex As Exception
            ErrorBox(ex)
            Return False
        Finally
            TemporaryFiles.ForceUpdate(ActiveFolder)

            Unsaved = True
            UpdateView(True)
        End Try

        Return True
    End Function

    ' GUI
    Private Sub SelectAll(ByVal sender As Object, ByVal e As EventArgs)
        If MyBase.Manager.IsDocumentActive(Me) Then SelectAll()
    End Sub

    ' GUI
    Private Sub InvertSelection(ByVal sender As Object, ByVal e As EventArgs)
        If MyBase.Manager.IsDocumentActive(Me) Then InvertSelection()
    End Sub

    ' Selects all files
    Public Sub SelectAll()
        ' Setting Selected on each item raises ItemSelectionChanged, whose handler refreshes the
        ' enabled state of the actions.
        For Each item As ListViewItem In ListView.Items
            item.Selected = True
        Next
    End Sub

    ' Inverts the selection
    Public Sub InvertSelection()
        For Each item As ListViewItem In ListView.Items
            item.Selected = Not item.Selected
        Next
    End Sub

    ' GUI
    Private Sub Rename(ByVal sender As Object, ByVal e As EventArgs)
        If MyBase.Manager.IsDocumentActive(Me) Then Rename()
    End Sub

    ' Renames a file
    Public Sub Rename()
        ' Only starts inline editing of the first selected row. The actual change happens in
        ' ListView_AfterLabelEdit when the user confirms. LabelEdit is off for unregistered users,
        ' which matches this check.
        If Not C4Registration.Instance.Registered Then
            RegistrationRequired()
            Exit Sub
        End If

        If ListView.SelectedItems.Count = 0 Then Exit Sub

        ListView.SelectedItems.Item(0).BeginEdit()
    End Sub

    ' Changes the file name of an entry
    Protected Function Rename(ByVal entry As C4GroupBaseEntry, ByVal NewFilename As String) As Boolean
        ' Empty string
        If String.IsNullOrEmpty(NewFilename) Then Return False

        ' Filter invalid characters
        If NewFilename.IndexOfAny(IO.Path.GetInvalidFileNameChars) >= 0 Then
            ' Every invalid file-name character becomes an underscore; for example "a:b?.txt"
            ' becomes "a_b_.txt" before the clash check.
            For Each c As Char In IO.Path.GetInvalidFileNameChars
                NewFilename = NewFilename.Replace(c, "_"c)
            Next
        End If

        ' Is there an existing file with this name?
        For Each iEntry In _ActiveFolder.SubEntries
            ' Names compare case-insensitively and the entry itself is skipped, so changing only
            ' the case ("foo.txt" to "Foo.txt") succeeds. A clash with a sibling returns False
            ' with no message, and nothing changes.
            If iEntry IsNot entry AndAlso _
               String.Equals(iEntry.FileName, NewFilename, StringComparison.OrdinalIgnoreCase) Then
                Return False
            End If
        Next

        ' Rename the file
        entry.FileName = NewFilename
        ' Stamps the author on the entry's folder chain (or, for a folder, on the folder itself
        ' and above).
        UpdateAuthor(entry)

        TemporaryFiles.ForceUpdate(entry)

        Unsaved = True
        UpdateView(False)

        ' Only non-folder entries can be open as sub-documents; any that are open are refreshed so
        ' their views show the new name.
        If TypeOf entry Is C4GroupEntry Then
            UpdateSubDocument(entry, False)
        End If

        Return True
    End Function

    ''' <summary>
    ''' e.Label is Nothing when the user ends editing without a change, and Rename rejects that. The
    ''' edit is always cancelled so the ListView never applies the raw typed text; on success the
    ''' row is rewritten from the entry and shows the sanitized name.
    ''' </summary>
    Private Sub ListView_AfterLabelEdit(ByVal sender As Object, ByVal e As LabelEditEventArgs) Handles ListView.AfterLabelEdit
        Dim entry As C4GroupBaseEntry = ListView.Items.Item(e.Item).Tag

        If Rename(entry, e.Label) Then
            UpdateListViewItem(ListView.Items.Item(e.Item), entry)
        End If

        e.CancelEdit = True
    End Sub

    ' GUI
    Private Sub Extract(ByVal sender As Object, ByVal e As EventArgs)
        If MyBase.Manager.IsDocumentActive(Me) Then Extract()
    End Sub

    ' Extracts the selected file (files)
    Public Sub Extract()
        ' With nothing selected this does nothing. With one entry it asks for a target file. With
        ' several it asks for a folder and then deals with existing files one at a time.
        If Not C4Registration.Instance.Registered Then
            ' Not allowed in NFR
            RegistrationRequired()
            Exit Sub
        End If

        Select Case ListView.SelectedIndices.Count
            Case 0

            Case 1
                ' Cast Tag which is always a C4GroupFile
                Dim tag As C4GroupBaseEntry = TryCast(ListView.SelectedItems(0).Tag, C4GroupBaseEntry)

                If tag Is Nothing Then Exit Sub

                ' Initial path
                If Not String.IsNullOrEmpty(Filename) Then
                    ' The save dialog starts in the archive's own directory when the document has
                    ' a file name.
                    MyBase.Manager.UserInterface.ExtractSingleFileDialog.InitialDirectory = IO.Path.GetDirectoryName(Filename)
                End If

                ' A single file
                MyBase.Manager.UserInterface.ExtractSingleFileDialog.FileName = tag.FileName
                If MyBase.Manager.UserInterface.ExtractSingleFileDialog.ShowDialog(MyBase.Manager.UserInterface.Form) = _
                    DialogResult.Cancel Then Exit Sub

                ' Extract(entry, path) catches its own errors, so the cursor is always restored
                ' here.
                MyBase.Manager.UserInterface.Cursor = Cursors.WaitCursor
                Extract(tag, MyBase.Manager.UserInterface.ExtractSingleFileDialog.FileName)
                MyBase.Manager.UserInterface.Cursor = Cursors.Default

            Case Else
                ' Many files -> extract to folder

                ' Initial path
                If MyBase.Manager.UserInterface.ExtractToFolderDialog.SelectedPath = "" AndAlso Not String.IsNullOrEmpty(Filename) Then
                    MyBase.Manager.UserInterface.ExtractToFolderDialog.SelectedPath = IO.Path.GetDirectoryName(Filename)
                End If

                ' Show dialog
                If MyBase.Manager.UserInterface.ExtractToFolderDialog.ShowDialog(My.Forms.MainForm) = Windows.Forms.DialogResult.Cancel Then Exit Sub
                MyBase.Manager.UserInterface.Cursor = Cursors.WaitCursor

                ' Extract all files
                Dim OverwriteAll As Integer = 0 ' 0=No; 1=Yes; 2=None; 3=Autorename

                ' OverwriteAll states: 0 asks on each clash, 1 overwrites the rest, 2 skips the
                ' rest, 3 auto-renames the rest. Trace: a Yes answer leaves 0, matches no case
                ' below and overwrites only this file; AutoRenameAll sets 3 and the Select below
                ' renames this file as well; Cancel leaves the loop, and files already extracted
                ' remain.
                For Each item As ListViewItem In ListView.SelectedItems
                    Dim tag As C4GroupBaseEntry = TryCast(item.Tag, C4GroupBaseEntry)
                    If tag Is Nothing Then Continue For

                    ' Entry names come from the archive, so the combined path is resolved and must
                    ' stay below the chosen folder; a name such as "..\x.txt" is skipped without a
                    ' message.
                    Dim DestinationFile As String = IO.Path.Combine(MyBase.Manager.UserInterface.ExtractToFolderDialog.SelectedPath, tag.FileName)

                    ' The entry must end up inside the chosen folder
                    If Not IsInsideFolder(MyBase.Manager.UserInterface.ExtractToFolderDialog.SelectedPath, DestinationFile) Then Continue For

                    ' Does the file already exist?
                    If OverwriteAll <> 1 AndAlso IO.File.Exists(DestinationFile) Then
                        If OverwriteAll = 0 Then
                            Select Case ConfirmOverwritingDialog.ShowBox(DestinationFile, MyBase.Manager.UserInterface.Form)
                                Case ConfirmOverwritingDialog.Result.All
                                    OverwriteAll = 1
                                Case ConfirmOverwritingDialog.Result.AutoRename
                                    ' Renames only this file; the next clash asks again.
                                    DestinationFile = ExtractAutoRename(DestinationFile)
                                Case ConfirmOverwritingDialog.Result.AutoRenameAll
                                    OverwriteAll = 3
                                Case ConfirmOverwritingDialog.Result.No
                                    Continue For
                                Case ConfirmOverwritingDialog.Result.None
                                    OverwriteAll = 2
                                    Continue For
                                Case ConfirmOverwritingDialog.Result.Cancel
                                    Exit For
                            End Select
                        End If

                        Select Case OverwriteAll
                            Case 2 : Continue For
                            Case 3 : DestinationFile = ExtractAutoRename(DestinationFile)
                        End Select
                    End If

                    ' Extract
                    Extract(tag, DestinationFile)
                Next

                MyBase.Manager.UserInterface.Cursor = Cursors.Default
        End Select
    End Sub

    ' Checks whether a path lies below the given folder
    Private Shared Function IsInsideFolder(ByVal folder As String, ByVal path As String) As Boolean
        ' Turns the folder into a full path ending in exactly one separator, then compares
        ' prefixes without regard to case. Example: for folder "C:\out", "C:\out\a.txt" passes;
        ' "C:\out\..\a.txt" resolves to "C:\a.txt" and fails; "C:\outer\a.txt" fails because of
        ' the trailing separator.
        Dim root As String = IO.Path.GetFullPath(folder).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        Return IO.Path.GetFullPath(path).StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function ExtractAutoRename(ByVal filename As String) As String
        ' Builds the format pattern "name ({0}).ext" in the same directory and counts up from 2
        ' until no file with that name exists on disk. Example: for "C:\out\Map.c4s" with "Map
        ' (2).c4s" already present, the result is "C:\out\Map (3).c4s".
        Dim baseFilename As String = IO.Path.Combine(IO.Path.GetDirectoryName(filename), _
                                                     IO.Path.GetFileNameWithoutExtension(filename) & " ({0})" & _
                                                     IO.Path.GetExtension(filename))
        Dim i As Integer = 2

        Do While IO.File.Exists(String.Format(baseFilename, i))
            i += 1
        Loop

        Return String.Format(baseFilename, i)
    End Function

    ' Extracts an entry
    Protected Function Extract(ByVal entry As C4GroupBaseEntry, ByVal DestinationFile As String) As Boolean
        ' A failed write is shown and returns False; in the multi-file loop the next entry is
        ' still extracted.
        Try
            entry.Save(DestinationFile)
        Catch ex As Exception
            ErrorBox(ex)
            Return False
        End Try

        Return True
    End Function

    ' GUI
    Private Sub AddFile(ByVal sender As Object, ByVal e As EventArgs)
        ' Uses the same archive filter as Save. The dialog may return several names, and all of
        ' them go to AddFile(String()).
        If MyBase.Manager.IsDocumentActive(Me) Then

            ' Not allowed in NFR
            If Not C4Registration.Instance.Registered Then
                RegistrationRequired()
                Exit Sub
            End If

            MyBase.Manager.UserInterface.AddFileDialog.Filter = FileDialogFilter
            If MyBase.Manager.UserInterface.AddFileDialog.ShowDialog(MyBase.Manager.UserInterface.Form) = Windows.Forms.DialogResult.Cancel Then Exit Sub

            AddFile(MyBase.Manager.UserInterface.AddFileDialog.FileNames)
        End If
    End Sub

    ' Adds a file to the active folder
    Public Function AddFile(ByVal Filename As String) As C4GroupBaseEntry
        ' Not allowed in NFR
        If Not C4Registration.Instance.Registered Then
            RegistrationRequired()
            Return Nothing
        End If

        ' File doesn't exist?
        If Not IO.File.Exists(Filename) Then Return Nothing

        ' Add file
        Dim entry As C4GroupBaseEntry

        ' Paths that do not exist return Nothing silently; a load error is shown and also returns
        ' Nothing, leaving the folder unchanged.
        Try
            entry = C4GroupFolder.LoadEntry(Filename)
        Catch ex As Exception
            ErrorBox(ex)
            Return Nothing
        End Try

        ' Appended without a name check; AddFile(String()) resolves clashes before it calls here.
        _ActiveFolder.SubEntries.Add(entry)
        UpdateAuthor(_ActiveFolder)

        TemporaryFiles.ForceUpdate(_ActiveFolder)

        Unsaved = True
        UpdateView(True)

        Return entry
    End Function

    ''' <summary>
    ''' Adds many paths with one overwrite dialog flow and a single refresh at the end; paths that
    ''' are not existing files add nothing.
    ''' </summary>
    Public Sub AddFile(ByVal files() As String)
        ' Not allowed in NFR
        If Not C4Registration.Instance.Registered Then
            RegistrationRequired()
            Exit Sub
        End If

        ' Add multiple files
        SuspendUpdate()

        MyBase.Manager.UserInterface.Cursor = Cursors.WaitCursor

        ' OverwriteStatus: 0 asks on each clash, 1 overwrites every later clash, 2 skips them, 3
        ' auto-renames them, and 4 overwrites only the current one. Trace: a Yes answer sets 4,
        ' the Select below deletes the old entries, then 4 is reset to 0 so the next clash asks
        ' again.
        Dim OverwriteStatus As Integer = 0

        For Each filename As String In files
            ' File
            If IO.File.Exists(filename) Then
                ' The name the entry will carry inside the archive; clashes are checked against
                ' this name, ignoring case.
                Dim apparentFilename As String = IO.Path.GetFileName(filename)

                ' Does the file already exist?
                If ActiveFolderContainsFilename(apparentFilename) Then
                    If OverwriteStatus = 0 Then
                        Select Case ConfirmOverwritingDialog.ShowBox(apparentFilename, MyBase.Manager.UserInterface.Form)
                            Case ConfirmOverwritingDialog.Result.Yes
                                OverwriteStatus = 4
                            Case ConfirmOverwritingDialog.Result.All
                                OverwriteStatus = 1
                            Case ConfirmOverwritingDialog.Result.AutoRename
                                apparentFilename = AddAutoRename(apparentFilename)
                            Case ConfirmOverwritingDialog.Result.AutoRenameAll
                                OverwriteStatus = 3
                            Case ConfirmOverwritingDialog.Result.No
                                Continue For
                            Case ConfirmOverwritingDialog.Result.None
                                OverwriteStatus = 2
                                Continue For
                            Case ConfirmOverwritingDialog.Result.Cancel
                                Exit For
                        End Select
                    End If

                    Select Case OverwriteStatus
                        Case 2 : Continue For
                        Case 1, 4
                            ' Overwrite -> find old files
                            Dim olds As New List(Of C4GroupBaseEntry)

                            ' Matching entries are collected first and deleted afterwards because
                            ' Delete removes from the very SubEntries collection being enumerated
                            ' here.
                            For Each entry In _ActiveFolder.SubEntries
                                If String.Equals(entry.FileName, apparentFilename, StringComparison.OrdinalIgnoreCase) Then
                                    olds.Add(entry)
                                End If
                            Next

                            For Each old In olds
                                Delete(old)
                            Next

                            If OverwriteStatus = 4 Then OverwriteStatus = 0
                        Case 3
                            apparentFilename = AddAutoRename(apparentFilename)
                    End Select
                End If

                ' AddFile loads and appends the entry under its loaded name, and the name is then
                ' replaced by the chosen one, which may be auto-renamed. Nothing means the file
                ' could not be added and it is skipped.
                Dim added As C4GroupBaseEntry = AddFile(filename)
                If added IsNot Nothing Then added.FileName = apparentFilename
            ElseIf IO.Directory.Exists(filename) Then
                ' Folder
            End If
        Next

        MyBase.Manager.UserInterface.Cursor = Cursors.Default

        ' The final UpdateView(True) rebuilds the rows, so renamed entries appear under their
        ' final names.
        ResumeUpdate()
        UpdateView(True)
    End Sub

    ' Add file: Auto-rename 
    '              I find a name which does not yet exist
    Private Function AddAutoRename(ByVal filename As String) As String
        ' Uses the same numbering as ExtractAutoRename but checks names in the active folder
        ' rather than on disk. Example: "Objects.c4d" with "Objects (2).c4d" present yields
        ' "Objects (3).c4d".
        Dim baseFilename = IO.Path.GetFileNameWithoutExtension(filename) & " ({0})" & IO.Path.GetExtension(filename)
        Dim i As Integer = 2

        Do While ActiveFolderContainsFilename(String.Format(baseFilename, i))
            i += 1
        Loop

        Return String.Format(baseFilename, i)
    End Function
#End Region

#Region "Create directory"
    ' GUI
    Private Sub CreateDirectory(ByVal sender As Object, ByVal e As EventArgs)
        ' Shared CreateDirectory action, limited to the active document.
        If MyBase.Manager.IsDocumentActive(Me) Then CreateDirectory()
    End Sub

    ' Creates a new folder
    Public Function CreateDirectory(ByVal Filename As String) As C4GroupFolder
        ' Not allowed in NFR
        If Not C4Registration.Instance.Registered Then
            RegistrationRequired()
            Return Nothing
        End If

        ' Invalid name
        If String.IsNullOrEmpty(Filename) Then Return Nothing

        ' Check if there's a file with this name
        For Each entry In _ActiveFolder.SubEntries
            ' Any sibling with the same name in any case, file or folder, makes this return
            ' Nothing without a message; CreateDirectory() relies on that to try the next name.
            If String.Equals(entry.FileName, Filename, StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Next

        ' Create directory
        Dim f As New C4GroupFolder

        f.FileName = Filename
        ' A new folder takes the original-package flag of the folder it is created in.
        f.IsOriginalPackage = _ActiveFolder.IsOriginalPackage
        _ActiveFolder.SubEntries.Add(f)
        ' Since f is a folder, the author is stamped on it and on every folder above it.
        UpdateAuthor(f)

        TemporaryFiles.ForceUpdate(ActiveFolder)

        Unsaved = True
        UpdateView(True)

        Return f
    End Function

    ''' <summary>
    ''' Tries the resource name, then "name (2)" up to "name (99)", which is 99 attempts in total.
    ''' If all are taken it gives up silently. Otherwise the new folder's row is put into label
    ''' editing so the user can name it at once.
    ''' </summary>
    Public Sub CreateDirectory()
        ' Not allowed in NFR
        If Not C4Registration.Instance.Registered Then
            RegistrationRequired()
            Exit Sub
        End If

        ' Create a directory
        SuspendUpdate()

        Dim f As C4GroupFolder
        Dim Filename As String = My.Resources.NewDirectory
        Dim Index As Integer = 1

        Do
            f = CreateDirectory(Filename)

            If f IsNot Nothing Then
                Exit Do
            End If

            Index += 1
            ' Index reaches 100 only after "name (99)" has also been taken.
            If Index >= 100 Then
                ResumeUpdate()
                Exit Sub
            End If

            Filename = My.Resources.NewDirectory + String.Format(" ({0})", Index)
        Loop

        ' The confirmed label goes through ListView_AfterLabelEdit and Rename, so the same name
        ' checks apply.
        AddListViewItem(f).BeginEdit()

        ResumeUpdate()
        UpdateView(False)
    End Sub
#End Region

#Region "Sub files"
    ''' <summary>
    ''' Acts only when exactly one row is selected. Folders become the active folder. Other entries
    ''' open in a TextDocument, or the one already open for the same entry instance is brought
    ''' forward instead of creating another.
    ''' </summary>
    Private Sub ListView_ItemActivate(ByVal sender As Object, ByVal e As EventArgs) Handles ListView.ItemActivate
        ' Open a subfile
        If ListView.SelectedIndices.Count <> 1 Then Exit Sub

        Dim tag As Object = ListView.SelectedItems(0).Tag

        If TypeOf tag Is C4GroupFolder Then
            ' Activate subfolder
            ActivateSubFolder(tag)

        ElseIf TypeOf tag Is C4GroupEntry Then
            ' Try to find an existing document
            Dim entry As C4GroupEntry = tag

            For Each document In _SubDocuments
                If TypeOf document Is TextDocument AndAlso DirectCast(document, TextDocument).Entry Is entry Then
                    ' This entry is already opened -> activate it and we're done
                    document.Activate()
                    Return
                End If
            Next

            ' Create a new document
            Dim subDocument As New TextDocument(MyBase.Manager, entry)

            ' Tracked and subscribed so that edits in the new document mark this archive unsaved
            ' and closing it removes it from the list.
            _SubDocuments.Add(subDocument)
            AddHandler subDocument.BecameUnsaved, AddressOf SubDocument_BecameUnsaved
            AddHandler subDocument.Closed, AddressOf SubDocument_Closed
        End If
    End Sub

    ' A SubDocument becomes unsaved.
    ' It's interesting for the RootDocument because then it needs to be saved, too.
    Private Sub SubDocument_BecameUnsaved(ByVal sender As Object, ByVal e As EventArgs)
        ' An edit in a sub-document changes an entry of this archive, so this document becomes
        ' unsaved too. For entry documents, the author chain and TemporaryFiles for that entry are
        ' refreshed as well.
        Unsaved = True

        ' Different stuff can be unsaved; only modifications of entries 
        ' are relevant for the author tag 
        If TypeOf sender Is C4GroupEntryDocument Then
            UpdateAuthor(DirectCast(sender, C4GroupEntryDocument).Entry)
            TemporaryFiles.ForceUpdate(DirectCast(sender, C4GroupEntryDocument).Entry)
        End If
    End Sub

    ' A SubDocument is closed.
    ' As the parent it must remove the link to the SubDocument
    Private Sub SubDocument_Closed(ByVal sender As Object, ByVal e As EventArgs)
        ' Unsubscribes before dropping the document from the list, so this document keeps no
        ' further link to it, then brings its own UI back to the front.
        Dim doc As BaseDocument = TryCast(sender, BaseDocument)

        If doc Is Nothing Then Exit Sub

        RemoveHandler doc.BecameUnsaved, AddressOf SubDocument_BecameUnsaved
        RemoveHandler doc.Closed, AddressOf SubDocument_Closed

        _SubDocuments.Remove(doc)
        Activate()
    End Sub

    ' Returns a list of sub documents
    Public Overrides ReadOnly Property SubDocuments() As System.Collections.Generic.IList(Of BaseDocument)
        Get
            ' A read-only wrapper over the live list rather than a snapshot, so later opens and
            ' closes show through it.
            Return New System.Collections.ObjectModel.ReadOnlyCollection(Of BaseDocument)(_SubDocuments)
        End Get
    End Property

    ' Updates the UI of a sub document
    Protected Sub UpdateSubDocument(ByVal entry As C4GroupEntry, ByVal UpdateContent As Boolean)
        ' Matches by entry instance rather than by name, which is why Rename still finds the
        ' document after the name has changed.
        For Each doc As BaseDocument In _SubDocuments
            If TypeOf doc Is C4GroupEntryDocument AndAlso DirectCast(doc, C4GroupEntryDocument).Entry Is entry Then
                doc.UpdateView(UpdateContent)
            End If
        Next
    End Sub
#End Region

#Region "Activation & deactivation"
    ' Activates the document
    Public Overrides Sub Activate()
        ' Activate the document; besides that don't do anyting as we already did in InitView
        UI.Activate()
    End Sub

    ''' <summary>
    ''' Returns False and stays open when CheckUnsaved declines. The handler list mirrors the one
    ''' added in InitView; a handler left attached would keep reacting to the shared actions after
    ''' closing.
    ''' </summary>
    Public Overrides Function Close(Optional ByVal Force As Boolean = False) As Boolean
        If Not CheckUnsaved(Force) Then Return False

        ' Deactivate the document -> Remove all events
        RemoveHandler MyBase.Manager.UserInterface.Save.Action, AddressOf Save
        RemoveHandler MyBase.Manager.UserInterface.SaveAs.Action, AddressOf SaveAs
        RemoveHandler MyBase.Manager.UserInterface.Properties.Action, AddressOf Properties
        RemoveHandler MyBase.Manager.UserInterface.Cut.Action, AddressOf Cut
        RemoveHandler MyBase.Manager.UserInterface.Copy.Action, AddressOf Copy
        RemoveHandler MyBase.Manager.UserInterface.Paste.Action, AddressOf Paste
        RemoveHandler MyBase.Manager.UserInterface.Delete.Action, AddressOf Delete
        RemoveHandler MyBase.Manager.UserInterface.SelectAll.Action, AddressOf SelectAll
        RemoveHandler MyBase.Manager.UserInterface.InvertSelection.Action, AddressOf InvertSelection
        RemoveHandler MyBase.Manager.UserInterface.Rename.Action, AddressOf Rename
        RemoveHandler MyBase.Manager.UserInterface.Extract.Action, AddressOf Extract
        RemoveHandler MyBase.Manager.UserInterface.AddFile.Action, AddressOf AddFile
        RemoveHandler MyBase.Manager.UserInterface.CreateDirectory.Action, AddressOf CreateDirectory
        RemoveHandler MyBase.Manager.UserInterface.GoToParentFolder.Action, AddressOf GoToParentFolder
        RemoveHandler C4Registration.Instance.RegisteredChanged, AddressOf C4Registration_RegisteredChanged

        ' The document UI is taken off the manager before the base class finishes closing.
        MyBase.Manager.UserInterface.RemoveDocumentUI(UI)

        Return MyBase.Close(Force)
    End Function
#End Region

#Region "Low-level stuff"
    ' UI
    Public Overrides ReadOnly Property UserInterface() As IDocumentUI
        Get
            Return UI
        End Get
    End Property

    ' The outermost folder of the archive. Represents the file/archive directly
    Public ReadOnly Property RootFolder() As C4GroupFolder
        Get
            Return _RootFolder
        End Get
    End Property

    ' The folder that is shown at the moment
    Public ReadOnly Property ActiveFolder() As C4GroupFolder
        Get
            Return _ActiveFolder
        End Get
    End Property

    ' Activates a subfolder
    Public Sub ActivateSubFolder(ByVal folder As C4GroupFolder)
        ' Only a direct child of the active folder is accepted; anything else, including deeper
        ' descendants, is ignored.
        If _ActiveFolder Is Nothing OrElse Not _ActiveFolder.SubEntries.Contains(folder) Then Exit Sub

        ' Do it
        _ActiveFolder = folder

        UpdateView(True)
    End Sub

    ' Goes to the parent folder (folder above the current one)
    Public Sub GoToParentFolder()
        ' At the root Parent is Nothing, so this does nothing there; UpdateUI also disables the
        ' action in that case.
        If _ActiveFolder Is Nothing OrElse _ActiveFolder.Parent Is Nothing Then Exit Sub

        ' Do it
        _ActiveFolder = _ActiveFolder.Parent

        UpdateView(True)
    End Sub

    ' GUI
    Private Sub GoToParentFolder(ByVal sender As Object, ByVal e As EventArgs)
        GoToParentFolder()
    End Sub

    ' Checks if the active folder contains a file with this name
    Public Function ActiveFolderContainsFilename(ByVal Filename As String) As Boolean
        ' Empty
        If String.IsNullOrEmpty(Filename) Then Return False

        ' Is there an existing file with this name?
        For Each entry In _ActiveFolder.SubEntries
            ' Case-insensitive, like every name check in this document, so "Map.c4s" and "map.C4S"
            ' count as the same name.
            If String.Equals(entry.FileName, Filename, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function
#End Region

#Region "General purpose, UI update, ..."
    ' Inner path
    ' For C4GroupDocument it returns the path of the active folder (= the folder that is
    ' currently being displayed)
    Default Public Overrides ReadOnly Property InnerPath(ByVal IncludeRoot As Boolean) As String
        Get
            ' With IncludeRoot, the active folder's path comes from BuildPath with '/' as
            ' separator; UpdateUI shows it in the manager's address field.
            If IncludeRoot Then
                ' Return the full path of active folder inside the group file
                Return _ActiveFolder.BuildPath("/"c)
            Else
                ' Not yet supported
                Return "Not yet supported (C4GroupDocument.InnerPath(False))"
            End If
        End Get
    End Property

    ' Is this file virtual (on file system or in another file)?
    ' No.
    Public Overrides ReadOnly Property VirtualFile() As Boolean
        Get
            Return False
        End Get
    End Property

    ' Updates the UI of the entire document
    Protected Overrides Sub UpdateUI()
        ' Update container title
        UI.ContainerTitle = Title

        ' Active document -> Update the toolbar/menubar in the MainForm
        If MyBase.Manager.IsDocumentActive(Me) Then
            ' Toolbar and menu state are changed only when this is the active document, because
            ' the actions are shared. The selection drives Cut, Copy, Delete, Rename and Extract;
            ' Paste depends on a file drop list being on the clipboard.
            Dim ListsEmpty = ListView.Items.Count <= 0, SomethingSelected = ListView.SelectedIndices.Count > 0

            MyBase.Manager.UserInterface.Address = InnerPath(True)

            ' File stuff
            MyBase.Manager.UserInterface.SaveAs.Enabled = True
            MyBase.Manager.UserInterface.Properties.Enabled = True

            ' Edit
            MyBase.Manager.UserInterface.Cut.Enabled = SomethingSelected
            MyBase.Manager.UserInterface.Copy.Enabled = SomethingSelected
            MyBase.Manager.UserInterface.Paste.Enabled = My.Computer.Clipboard.ContainsFileDropList
            MyBase.Manager.UserInterface.Delete.Enabled = SomethingSelected
            MyBase.Manager.UserInterface.SelectAll.Enabled = Not ListsEmpty
            MyBase.Manager.UserInterface.InvertSelection.Enabled = Not ListsEmpty
            MyBase.Manager.UserInterface.Rename.Enabled = SomethingSelected
            MyBase.Manager.UserInterface.Extract.Enabled = SomethingSelected
            MyBase.Manager.UserInterface.AddFile.Enabled = True
            MyBase.Manager.UserInterface.CreateDirectory.Enabled = True

            ' Navigation
            MyBase.Manager.UserInterface.GoToParentFolder.Enabled = _RootFolder IsNot _ActiveFolder

            ' Update context menu
            ContextMenuCut.Visible = MyBase.Manager.UserInterface.Cut.Enabled
            ContextMenuCopy.Visible = MyBase.Manager.UserInterface.Copy.Enabled
            ' Paste alone is disabled rather than hidden. The other items are hidden when
            ' unavailable, and each separator is hidden when neither of the two items after it is
            ' visible.
            ContextMenuPaste.Enabled = MyBase.Manager.UserInterface.Paste.Enabled
            ContextMenuDelete.Visible = MyBase.Manager.UserInterface.Delete.Enabled
            ContextMenuSeparator0.Visible = MyBase.Manager.UserInterface.Rename.Enabled OrElse MyBase.Manager.UserInterface.Extract.Enabled
            ContextMenuRename.Visible = MyBase.Manager.UserInterface.Rename.Enabled
            ContextMenuExtract.Visible = MyBase.Manager.UserInterface.Extract.Enabled
            ContextMenuSeparator1.Visible = MyBase.Manager.UserInterface.AddFile.Enabled OrElse MyBase.Manager.UserInterface.CreateDirectory.Enabled
            ContextMenuAddFile.Visible = MyBase.Manager.UserInterface.AddFile.Enabled
            ContextMenuCreateDirectory.Visible = MyBase.Manager.UserInterface.CreateDirectory.Enabled
        End If
    End Sub

    ' Updates the content
    Protected Overrides Sub UpdateContent()
        ' Clear list
        ListView.Items.Clear()

        ' Rebuilds every row from the active folder's entries in collection order; Clear drops the
        ' current selection.
        If Not _ActiveFolder Is Nothing Then
            For Each entry As C4GroupBaseEntry In _ActiveFolder.SubEntries
                AddListViewItem(entry)
            Next
        End If
    End Sub

#Region "Context menu"
    ''' <summary>
    ''' Recomputes enabled and visible states just before the menu appears, so Paste, for example,
    ''' reflects a file copied in another program since the last refresh.
    ''' </summary>
    Private Sub ContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenu.Opening
        UpdateView(False)
    End Sub
#End Region

#End Region

#Region "ListView-related"
    Private Function AddListViewItem(ByVal entry As C4GroupBaseEntry) As ListViewItem
        Dim item As ListViewItem

        ' Four empty texts, one per column added in InitView, so UpdateListViewItem can index
        ' SubItems(0) to SubItems(3).
        item = New ListViewItem(New String() {"", "", "", ""})

        UpdateListViewItem(item, entry)

        ListView.Items.Add(item)

        Return item
    End Function

    Private Sub UpdateListViewItem(ByVal item As ListViewItem, ByVal entry As C4GroupBaseEntry)
        ' The lowercased extension serves both as the type lookup and as the icon key. Example: a
        ' folder "Objects.C4D" gives ".c4d"; if there is no folder icon for it, the key becomes
        ' "folder". In every other case, folders with an icon included, LoadExtensionInfo runs for
        ' the name first.
        Dim Extension As String = IO.Path.GetExtension(entry.FileName).ToLowerInvariant

        If TypeOf entry Is C4GroupFolder AndAlso Not FileExtensionManager.Instance.FolderHasIcon(Extension) Then
            Extension = "folder" ' <- no icon (for folders)
        Else
            FileExtensionManager.Instance.LoadExtensionInfo(entry.FileName)
        End If

        item.SubItems(0).Text = entry.FileName
        item.SubItems(1).Text = FileExtensionManager.Instance.GetFileType(Extension)
        item.SubItems(2).Text = FileExtensionManager.Instance.FileSizeToString(entry.FileSize)
        ' Date and time use the current culture's short formats.
        item.SubItems(3).Text = entry.LastModifyTime.ToShortDateString & " " & entry.LastModifyTime.ToShortTimeString

        item.ImageKey = Extension
        ' The entry stored in Tag is where copy, cut, drag, delete, extract, rename and activation
        ' get their entry from.
        item.Tag = entry
    End Sub

    ''' <summary>
    ''' Selection changes alter which actions apply, so the states are refreshed on every change.
    ''' </summary>
    Private Sub ListView_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView.ItemSelectionChanged
        UpdateView(False)
    End Sub

    ''' <summary>
    ''' Refreshes the shared toolbar when this document's UI becomes the active one, because the
    ''' previous document left its own states there.
    ''' </summary>
    Private Sub UI_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles UI.Activated
        UpdateView(False)
    End Sub

    ''' <summary>
    ''' Label editing follows the registration state, and the view is refreshed so the action states
    ''' match.
    ''' </summary>
    Private Sub C4Registration_RegisteredChanged(ByVal sender As Object, ByVal e As EventArgs)
        ListView.LabelEdit = C4Registration.Instance.Registered

        UpdateView(False)
    End Sub
#End Region
End Class
