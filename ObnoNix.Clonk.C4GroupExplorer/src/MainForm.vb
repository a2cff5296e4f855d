Imports ObnoNix.Clonk.C4Group

''' <summary>
''' The main window: each open document on a page of one TabControl, sharing the window's menu,
''' toolbar, address bar and dialogs.
''' </summary>
Public Class MainForm
    Implements IDocumentManager, IUserInterface

    ''' <summary>
    ''' The window's open documents, handed out as Documents. Entries are removed again through
    ''' Document_Closed.
    ''' </summary>
    Private ReadOnly _Documents As DocumentList
    ''' <summary>
    ''' One dialog serves every Save As, so the compression level last chosen stays set for the next
    ''' save.
    ''' </summary>
    Private ReadOnly _SaveAsDialog As New CompressionSaveFileDialog
    ' The page whose document the toolbar shows, to tell it when another page is selected.
    Private ActivePage As DocumentTabPage

    ''' <summary>
    ''' The actions must exist before UpdateActivePage runs, because it sets their Enabled. With no
    ''' page yet, that call leaves only the window's own commands enabled. Actions built with a
    ''' single argument have a menu item only.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Icon = My.Resources.ApplicationIcon
        _Documents = New DocumentList(Nothing, Me)
        GoToParentFolder = New UserAction(mnuGoToParentFolder, tbbGoToParentFolder)
        Save = New UserAction(mnuSave, tbbSave)
        SaveAs = New UserAction(mnuSaveAs)
        Properties = New UserAction(mnuProperties, tbbProperties)
        Cut = New UserAction(mnuCut, tbbCut)
        Copy = New UserAction(mnuCopy, tbbCopy)
        Paste = New UserAction(mnuPaste, tbbPaste)
        Delete = New UserAction(mnuDelete, tbbDelete)
        SelectAll = New UserAction(mnuSelectAll)
        InvertSelection = New UserAction(mnuInvertSelection)
        Rename = New UserAction(mnuRename, tbbRename)
        Extract = New UserAction(mnuExtract, tbbExtract)
        AddFile = New UserAction(mnuAddFile)
        CreateDirectory = New UserAction(mnuCreateDirectory, tbbCreateDirectory)
        dlgOpen.Filter = C4GroupDocument.FileDialogFilter
        UpdateActivePage()
    End Sub

#Region "Window commands"
    Private Sub mnuNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNew.Click, tbbNew.Click
        ' A document made without a file name; its first Save asks for one through SaveAsDialog.
        AddDocument(New C4GroupDocument(Me))
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpen.Click, tbbOpen.Click
        If dlgOpen.ShowDialog(Me) = DialogResult.OK Then OpenDocument(dlgOpen.FileName)
    End Sub

    ''' <summary>
    ''' Opens an archive in a new document; a file that is no archive is reported and Nothing returned.
    ''' </summary>
    Public Function OpenDocument(ByVal Filename As String) As C4GroupDocument
        Try
            ' The document constructor throws for a file that is no archive. The Catch then
            ' reports it, and no document is added.
            Dim Document As New C4GroupDocument(Me, Filename)
            AddDocument(Document)
            Return Document
        Catch ex As Exception
            ErrorBox(ex)
            Return Nothing
        End Try
    End Function

    Private Sub AddDocument(ByVal Document As BaseDocument)
        _Documents.Add(Document)
        ' Without this handler a closed document would stay in _Documents.
        AddHandler Document.Closed, AddressOf Document_Closed
    End Sub

    Private Sub Document_Closed(ByVal sender As Object, ByVal e As EventArgs)
        ' The handler is removed so the window keeps no reference through a closed document's
        ' event.
        RemoveHandler DirectCast(sender, BaseDocument).Closed, AddressOf Document_Closed
        _Documents.Remove(DirectCast(sender, BaseDocument))
    End Sub

    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuClose.Click
        ' Only the selected page's document is closed, together with its sub documents.
        If ActivePage IsNot Nothing Then CloseDocument(ActivePage.Document)
    End Sub

    ''' <summary>
    ''' Closes a document after its sub documents; False when one of them refuses.
    ''' </summary>
    Private Shared Function CloseDocument(ByVal Document As BaseDocument) As Boolean
        If Document.HasSubDocuments Then
            ' The loop runs over a copy, because closing a sub document may change SubDocuments,
            ' and changing a List during For Each would throw.
            For Each SubDocument In New List(Of BaseDocument)(Document.SubDocuments)
                If Not CloseDocument(SubDocument) Then Return False
            Next
        End If
        Return Document.Close()
    End Function

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Stops at the first document that refuses and cancels the window's closing. Documents
        ' closed before that stay closed.
        For Each Document In New List(Of BaseDocument)(_Documents)
            If Not CloseDocument(Document) Then
                e.Cancel = True
                Return
            End If
        Next
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        Close()
    End Sub

    Private Sub mnuRegistration_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRegistration.Click
        C4Registration.Instance.DoRegistration(Me)
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAbout.Click
        Using About As New AboutForm
            About.ShowDialog(Me)
        End Using
    End Sub

    Private Sub Menu_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFile.DropDownOpening, mnuEdit.DropDownOpening
        ' Lets the documents set each command's Enabled before the menu is shown.
        RaiseEvent CheckUserActions(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' A second start of the program brings this window forward.
    ''' </summary>
    Public Sub StartupNextInstance()
        ' A minimized window is restored first; Activate alone would leave it minimized.
        If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
        Activate()
    End Sub
#End Region

#Region "IDocumentManager"
    Public ReadOnly Property UserInterface As IUserInterface Implements IDocumentManager.UserInterface
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Documents As IList(Of BaseDocument) Implements IDocumentManager.Documents
        Get
            Return _Documents
        End Get
    End Property

    ''' <summary>
    ''' Compares with the tab that is selected right now, not with ActivePage, so it is correct even
    ''' before UpdateActivePage has run.
    ''' </summary>
    Public Function IsDocumentActive(ByVal Document As BaseDocument) As Boolean Implements IDocumentManager.IsDocumentActive
        Dim Page = TryCast(tcDocuments.SelectedTab, DocumentTabPage)
        Return Page IsNot Nothing AndAlso Page.Document Is Document
    End Function
#End Region

#Region "IUserInterface"
    Public Function CreateDocumentUI(ByVal Document As BaseDocument) As IDocumentUI Implements IUserInterface.CreateDocumentUI
        Dim Page As New DocumentTabPage(Document)
        tcDocuments.TabPages.Add(Page)
        ' Adding a page can change the selection. UpdateActivePage returns early when the selected
        ' page is already the active one, so calling it here again does no harm.
        UpdateActivePage()
        Return Page
    End Function

    Public Sub RemoveDocumentUI(ByVal UI As IDocumentUI) Implements IUserInterface.RemoveDocumentUI
        ' Once the selected page is removed, Mono's TabControl shows none of the others, or fails when the
        ' focus moves on: the page before it, else the one after it (or none), is selected first.
        If tcDocuments.SelectedTab Is UI Then
            ' Examples: selected index 0 of 3 tabs selects 1; index 2 selects 1; index 0 of 1 tab
            ' gives -1, so nothing is selected.
            tcDocuments.SelectedIndex = If(tcDocuments.SelectedIndex = 0 AndAlso tcDocuments.TabCount > 1, 1, tcDocuments.SelectedIndex - 1)
        End If
        tcDocuments.TabPages.Remove(DirectCast(UI, DocumentTabPage))
        ' The removed page is disposed here, along with the controls on it.
        DirectCast(UI, DocumentTabPage).Dispose()
        UpdateActivePage()
    End Sub

    ''' <summary>
    ''' Tells the pages that became, or stopped being, the selected one, and lets the selected
    ''' document set the toolbar. With no document open only the window's own commands stay enabled.
    ''' </summary>
    Private Sub UpdateActivePage() Handles tcDocuments.SelectedIndexChanged
        Dim Page = TryCast(tcDocuments.SelectedTab, DocumentTabPage)
        ' Reselecting the same page does nothing. When no page is selected, the code goes on even
        ' if ActivePage is already Nothing, and simply disables the commands again.
        If Page IsNot Nothing AndAlso Page Is ActivePage Then Return
        Dim Previous = ActivePage
        ActivePage = Page
        ' The previous page is told it was deactivated before the new one is activated.
        If Previous IsNot Nothing Then Previous.OnSelectedChanged(False)
        ' Save is set here for both branches, which is why the list below leaves it out.
        Save.Enabled = Page IsNot Nothing
        If Page Is Nothing Then
            Address = ""
            For Each Action In New IUserAction() {GoToParentFolder, SaveAs, Properties, Cut, Copy, Paste, Delete, SelectAll, InvertSelection, Rename, Extract, AddFile, CreateDirectory}
                Action.Enabled = False
            Next
        Else
            Page.OnSelectedChanged(True)
            ' With a page selected, the document itself sets the address and the other commands.
            Page.Document.UpdateView(False)
        End If
    End Sub

    Public Event CheckUserActions As EventHandler Implements IUserInterface.CheckUserActions

    Public ReadOnly Property Window As IWin32Window Implements IUserInterface.Form
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Private, and named apart from the window's Cursor, which it reads and sets; the interface
    ''' sees it as Cursor.
    ''' </summary>
    Private Property UICursor As Cursor Implements IUserInterface.Cursor
        Get
            Return Cursor
        End Get
        Set(ByVal value As Cursor)
            Cursor = value
        End Set
    End Property

    Public ReadOnly Property AddFileDialog As OpenFileDialog Implements IUserInterface.AddFileDialog
        Get
            Return dlgAddFile
        End Get
    End Property

    ''' <summary>
    ''' Always the same dialog instance created with the window.
    ''' </summary>
    Public ReadOnly Property SaveAsDialog As CompressionSaveFileDialog Implements IUserInterface.SaveAsDialog
        Get
            Return _SaveAsDialog
        End Get
    End Property

    Public ReadOnly Property ExtractSingleFileDialog As SaveFileDialog Implements IUserInterface.ExtractSingleFileDialog
        Get
            Return dlgExtractSingleFile
        End Get
    End Property

    Public ReadOnly Property ExtractToFolderDialog As FolderBrowserDialog Implements IUserInterface.ExtractToFolderDialog
        Get
            Return dlgExtractToFolder
        End Get
    End Property

    Public Property Address As String Implements IUserInterface.Address
        Get
            Return txtAddress.Text
        End Get
        Set(ByVal value As String)
            txtAddress.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only auto-properties, each set once in the constructor.
    ''' </summary>
    Public ReadOnly Property GoToParentFolder As IUserAction Implements IUserInterface.GoToParentFolder
    Public ReadOnly Property Save As IUserAction Implements IUserInterface.Save
    Public ReadOnly Property SaveAs As IUserAction Implements IUserInterface.SaveAs
    Public ReadOnly Property Properties As IUserAction Implements IUserInterface.Properties
    Public ReadOnly Property Cut As IUserAction Implements IUserInterface.Cut
    Public ReadOnly Property Copy As IUserAction Implements IUserInterface.Copy
    Public ReadOnly Property Paste As IUserAction Implements IUserInterface.Paste
    Public ReadOnly Property Delete As IUserAction Implements IUserInterface.Delete
    Public ReadOnly Property SelectAll As IUserAction Implements IUserInterface.SelectAll
    Public ReadOnly Property InvertSelection As IUserAction Implements IUserInterface.InvertSelection
    Public ReadOnly Property Rename As IUserAction Implements IUserInterface.Rename
    Public ReadOnly Property Extract As IUserAction Implements IUserInterface.Extract
    Public ReadOnly Property AddFile As IUserAction Implements IUserInterface.AddFile
    Public ReadOnly Property CreateDirectory As IUserAction Implements IUserInterface.CreateDirectory
#End Region
End Class
