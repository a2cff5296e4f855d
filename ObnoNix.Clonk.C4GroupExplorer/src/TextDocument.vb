' Presents a C4Group entry's content as editable plain text in a text box hosted inside the
' document's own UI container. The constructor creates the UI first, then InitView builds the text
' box, wires the shared Save, Cut, Copy, Paste, Delete and SelectAll actions plus the registration
' event, and activates the view; Close unwires the same handlers before removing the UI. Because
' the shared actions fire for every open document, each handler acts only when the manager reports
' this document as active. Saving writes the text back into the entry.
Imports System.Windows.Forms

''' <summary>A text document for the C4GroupExplorer</summary>
Public Class TextDocument
    Inherits C4GroupEntryDocument

    ''' The document's user interface (also see UserInterface)
    Protected WithEvents UI As IDocumentUI

    ''' The text box object containing the document TextContent
    Private WithEvents TextBox As TextBox


    ''' Initializes the document and sets up the user interface
    Public Sub New(ByVal Manager As IDocumentManager, ByVal Entry As C4Group.C4GroupEntry)
        MyBase.New(Manager, Entry)

        SuspendUpdate()

        Filename = Entry.FileName

        ' The UI must exist before InitView, which adds the text box to UI.Container and activates
        ' it through UI.Activate.
        UI = Manager.UserInterface.CreateDocumentUI(Me)

        ResumeUpdate()

        InitView()
    End Sub

    ''' Sets up the document's view, begins updating, activates the document
    Private Sub InitView()
        SuspendUpdate()

        TextBox = New TextBox()
        TextBox.ScrollBars = ScrollBars.Both
        TextBox.BorderStyle = BorderStyle.FixedSingle
        TextBox.Multiline = True
        TextBox.Font = New Drawing.Font("Courier New", 10)
        TextBox.Dock = DockStyle.Fill
        TextBox.Text = Entry.Content
        TextBox.HideSelection = False
        TextBox.WordWrap = False
        ' Unregistered installations get a read-only box; C4Registration_RegisteredChanged
        ' re-evaluates this whenever the state changes.
        TextBox.ReadOnly = Not C4Registration.Instance.Registered
        UI.Container.Controls.Add(TextBox)

        ' These actions are shared by all documents, so every handler checks for the active
        ' document; Close removes the same handlers, otherwise a closed document would keep
        ' reacting to them.
        AddHandler Manager.UserInterface.Save.Action, AddressOf Save
        AddHandler Manager.UserInterface.Cut.Action, AddressOf Cut
        AddHandler Manager.UserInterface.Copy.Action, AddressOf Copy
        AddHandler Manager.UserInterface.Paste.Action, AddressOf Paste
        AddHandler Manager.UserInterface.Delete.Action, AddressOf Delete
        AddHandler Manager.UserInterface.SelectAll.Action, AddressOf SelectAll
        AddHandler C4Registration.Instance.RegisteredChanged, AddressOf C4Registration_RegisteredChanged

        Activate()

        TextBox.Text = Entry.Content
        ' Assigning Text fires TextChanged, which sets Unsaved, so the flag is cleared afterwards
        ' to start unmodified.
        Unsaved = False

        ResumeUpdate()

        UpdateView(True)
    End Sub


    ''' Closes the document
    Public Overrides Function Close(Optional ByVal Force As Boolean = False) As Boolean
        ' When the unsaved check declines (and Force is not set), nothing is unwired and the
        ' document stays fully working.
        If Not CheckUnsaved(Force) Then Return False

        RemoveHandler Manager.UserInterface.Save.Action, AddressOf Save
        RemoveHandler Manager.UserInterface.Cut.Action, AddressOf Cut
        RemoveHandler Manager.UserInterface.Copy.Action, AddressOf Copy
        RemoveHandler Manager.UserInterface.Paste.Action, AddressOf Paste
        RemoveHandler Manager.UserInterface.Delete.Action, AddressOf Delete
        RemoveHandler Manager.UserInterface.SelectAll.Action, AddressOf SelectAll
        RemoveHandler C4Registration.Instance.RegisteredChanged, AddressOf C4Registration_RegisteredChanged

        Manager.UserInterface.RemoveDocumentUI(UI)

        Return MyBase.Close(Force)
    End Function


    ''' Saves the document
    Private Overloads Sub Save(ByVal sender As Object, ByVal e As EventArgs)
        ' Only the active document writes its text, and no dialog is ever shown from the toolbar
        ' action.
        If Manager.IsDocumentActive(Me) Then Save(False)
    End Sub

    ''' Saves the document
    Public Overrides Sub Save(ByVal ShowDialog As Boolean)
        ' Only the entry's Content is updated here; this method does not write the group file
        ' itself.
        Entry.Content = TextBox.Text
        Unsaved = False
    End Sub


    ''' Cuts the used text (ctrl-x)
    Private Sub Cut(ByVal sender As Object, ByVal e As EventArgs)
        If Manager.IsDocumentActive(Me) Then TextBox.Cut()
    End Sub

    ''' Copies the used text (ctrl-c)
    Private Sub Copy(ByVal sender As Object, ByVal e As EventArgs)
        If Manager.IsDocumentActive(Me) Then TextBox.Copy()
    End Sub

    ''' Pastes text (ctrl-v)
    Private Sub Paste(ByVal sender As Object, ByVal e As EventArgs)
        If Manager.IsDocumentActive(Me) Then TextBox.Paste()
    End Sub

    ''' Deletes the used text (del)
    Private Sub Delete(ByVal sender As Object, ByVal e As EventArgs)
        ' Replacing the selection with an empty string removes it; with no selection the text is
        ' unchanged.
        If Manager.IsDocumentActive(Me) Then TextBox.SelectedText = ""
    End Sub

    ''' Selects all text (ctrl-a)
    Private Sub SelectAll(ByVal sender As Object, ByVal e As EventArgs)
        If Manager.IsDocumentActive(Me) Then TextBox.SelectAll()
    End Sub


    ''' Sets text box to read only on need
    Private Sub C4Registration_RegisteredChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Open documents lock or unlock immediately, without being reopened.
        TextBox.ReadOnly = Not C4Registration.Instance.Registered
        UpdateView(False)
    End Sub

    ''' Sets itself as active
    Public Overrides Sub Activate()
        UI.Activate()
    End Sub


    ''' The path relative to a RootGroup
    Default Public Overrides ReadOnly Property InnerPath(ByVal IncludeRoot As Boolean) As String
        Get
            If IncludeRoot Then Return Entry.BuildPath("/"c)

            Dim Result As String = Entry.BuildPath("/"c)
            If String.IsNullOrEmpty(Result) Then Return Result

            ' Without IncludeRoot the first path segment is dropped, e.g.
            ' "Root.c4d/Sub.c4d/Script.c" becomes "Sub.c4d/Script.c"; an empty path or one without
            ' a slash is returned unchanged.
            Dim FSIndex As Integer = Result.IndexOf("/"c)
            If FSIndex = -1 Then Return Result
            Return Result.Substring(FSIndex + 1)
        End Get
    End Property

    ''' Returns the system interface window
    Public Overrides ReadOnly Property UserInterface() As IDocumentUI
        <DebuggerHidden()> _
        Get
            Return UI
        End Get
    End Property


    ''' Does this document sit in a group?
    Public Overrides ReadOnly Property VirtualFile() As Boolean
        <DebuggerHidden()> _
        Get
            ' True because the content lives inside a group entry rather than a standalone file.
            Return True
        End Get
    End Property

    ''' If text is changed, set the file to be modified
    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.TextChanged
        ' Also fires for programmatic assignments such as those in InitView.
        Unsaved = True
    End Sub


    ''' Refreshes the document specific UI components
    Protected Overrides Sub UpdateUI()
        ' Set view title
        UI.ContainerTitle = Title

        ' Upper part
        If Manager.IsDocumentActive(Me) Then
            Manager.UserInterface.Address = InnerPath(True)

            ' Cut, Copy and Delete need a non-empty selection; Paste depends only on the clipboard
            ' holding text.
            Dim ExistsText As Boolean = TextBox.SelectionLength > 0

            ' Group-browsing commands do not apply to a text view and stay disabled while it is
            ' active.
            Manager.UserInterface.SaveAs.Enabled = False
            Manager.UserInterface.Properties.Enabled = False
            Manager.UserInterface.Cut.Enabled = ExistsText
            Manager.UserInterface.Copy.Enabled = ExistsText
            Manager.UserInterface.Paste.Enabled = My.Computer.Clipboard.ContainsText()
            Manager.UserInterface.Delete.Enabled = ExistsText
            Manager.UserInterface.SelectAll.Enabled = True
            Manager.UserInterface.InvertSelection.Enabled = False
            Manager.UserInterface.Rename.Enabled = False
            Manager.UserInterface.Extract.Enabled = False
            Manager.UserInterface.AddFile.Enabled = False
            Manager.UserInterface.CreateDirectory.Enabled = False
            Manager.UserInterface.GoToParentFolder.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Nothing to refresh; the text box receives the entry's content only in InitView.
    ''' </summary>
    Protected Overrides Sub UpdateContent()
    End Sub

End Class
