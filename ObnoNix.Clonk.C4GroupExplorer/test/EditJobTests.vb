Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports ObnoNix.Clonk.C4Group
Imports Xunit

''' <summary>The editing jobs, which begin behind the registration check.</summary>
Public Class EditJobTests
    Inherits ProgramTestBase

    Private ReadOnly Document As C4GroupDocument

    Public Sub New()
        SetRegistered(True, "Tester")
        Document = Window.OpenDocument(MakeArchive())
    End Sub

    <Fact>
    Public Sub EditingNeedsARegistration()
        SetRegistered(False)
        Dim Told = AnswerMessageBox(DialogResult.OK)
        Window.mnuCreateDirectory.PerformClick()
        Assert.Equal("This action requires a valid Clonk registration.", Told.Single())
        OpenItem(Document, "x.txt")
        Assert.True(Document.SubDocuments.Single().UserInterface.Container.Controls.OfType(Of TextBox)().Single().ReadOnly)
        Assert.Equal("x.txt:hello|Sub:folder", Shown(Document))
        Assert.False(Document.Unsaved)
    End Sub

    <Fact>
    Public Sub AddsFilesFromTheDialogADropAndThePasteboard()
        AnswerFileDialog(MakeFile("a.txt", "from the dialog"))
        Window.mnuAddFile.PerformClick()
        Raise(ListOf(Document), "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {MakeFile("b.txt", "dropped")}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Clipboard.SetFileDropList(New Specialized.StringCollection From {MakeFile("c.c4g", "pasted")})
        Window.mnuPaste.PerformClick()
        Assert.Equal("x.txt:hello|Sub:folder|a.txt:from the dialog|b.txt:dropped|c.c4g:pasted", Shown(Document))
        Assert.True(Document.Unsaved)
        Assert.Equal("Tester", Document.RootFolder.Author)
    End Sub

    <Theory>
    <InlineData("btnYes btnNo", 2, "Sub:folder|x.txt:new x")>
    <InlineData("btnAll", 1, "x.txt:new x|Sub:new sub")>
    <InlineData("btnAutoRename btnNo", 2, "x.txt:hello|Sub:folder|x (2).txt:new x")>
    <InlineData("btnAutoRenameAll", 1, "x.txt:hello|Sub:folder|x (2).txt:new x|Sub (2):new sub")>
    <InlineData("btnNo btnNo", 2, "x.txt:hello|Sub:folder")>
    <InlineData("btnNone", 1, "x.txt:hello|Sub:folder")>
    <InlineData("btnCancel", 1, "x.txt:hello|Sub:folder")>
    Public Sub AddingAsksBeforeOverwriting(ByVal Answers As String, ByVal Prompts As Integer, ByVal Expected As String)
        Dim Asked = AnswerOverwriting(Answers.Split(" "c))
        Document.AddFile({MakeFile("in/x.txt", "new x"), MakeFile("in/Sub", "new sub")})
        Assert.Equal(Expected, Shown(Document))
        Assert.Equal(Prompts, Asked.Count)
        Assert.Contains("""x.txt""", Asked(0))
    End Sub

    <Fact>
    Public Sub CreatesNumberedFolders()
        Window.mnuCreateDirectory.PerformClick()
        Window.mnuCreateDirectory.PerformClick()
        Assert.Equal("x.txt:hello|Sub:folder|New folder:folder|New folder (2):folder", Shown(Document))
        Assert.True(Document.Unsaved)
    End Sub

    <Fact>
    Public Sub RenamesInPlace()
        SelectItems(Document, "x.txt")
        Window.mnuCopy.PerformClick()
        ' What the list view reports once the user has typed a name.
        Raise(ListOf(Document), "OnAfterLabelEdit", New LabelEditEventArgs(0, "a/b.txt"))
        Assert.Equal("a_b.txt:hello|Sub:folder", Shown(Document))
        Assert.Equal("a_b.txt", ListOf(Document).Items(0).Text)
        Window.mnuCopy.PerformClick()
        Assert.Equal("a_b.txt", Path.GetFileName(Clipboard.GetFileDropList()(0)))
        Raise(ListOf(Document), "OnAfterLabelEdit", New LabelEditEventArgs(0, "SUB"))
        Assert.Equal("a_b.txt:hello|Sub:folder", Shown(Document))
        Assert.True(Document.Unsaved)
    End Sub

    <Fact>
    Public Sub DeletesAfterConfirmation()
        SelectItems(Document, "x.txt")
        AnswerMessageBox(DialogResult.No)
        Window.mnuDelete.PerformClick()
        Assert.Equal("x.txt:hello|Sub:folder", Shown(Document))
        AnswerMessageBox(DialogResult.Yes)
        Window.mnuDelete.PerformClick()
        Assert.Equal("Sub:folder", Shown(Document))
        Assert.True(Document.Unsaved)
    End Sub

    <Fact>
    Public Sub CutsCopiesAndPastes()
        SelectItems(Document, "x.txt")
        Window.mnuCopy.PerformClick()
        OpenItem(Document, "Sub")
        Window.mnuPaste.PerformClick()
        Assert.Equal("y.txt:why|x.txt:hello", Shown(Document))
        SelectItems(Document, "y.txt")
        Window.mnuCut.PerformClick()
        Assert.Equal("x.txt:hello", Shown(Document))
        Window.mnuGoToParentFolder.PerformClick()
        Window.mnuPaste.PerformClick()
        Assert.Equal("x.txt:hello|Sub:folder|y.txt:why", Shown(Document))

        ' Dragged out and dropped back onto the list, an entry arrives as a file with its content
        Dim List = ListOf(Document), Released As Boolean = False
        AddHandler List.GiveFeedback,
            Sub()
                If Released Then Return
                Released = True
                ' The list has accepted the drag: release the button, which Mono's drag loop reads from its queue
                Dim Msg = GetType(Control).Assembly.GetType("System.Windows.Forms.Msg")
                GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", BindingFlags.NonPublic Or BindingFlags.Static, Nothing,
                    {GetType(IntPtr), Msg, GetType(IntPtr), GetType(IntPtr)}, Nothing).Invoke(Nothing, {List.Handle, [Enum].Parse(Msg, "WM_LBUTTONUP"), IntPtr.Zero, IntPtr.Zero})
            End Sub
        Dim Asked = AnswerOverwriting("btnAutoRename")
        Cursor.Position = List.PointToScreen(New Drawing.Point(List.Width \ 2, List.Height \ 2))
        SelectItems(Document, "x.txt")
        Raise(List, "OnItemDrag", New ItemDragEventArgs(MouseButtons.Left, List.SelectedItems(0)))
        Dim Deadline = Date.Now.AddSeconds(10)
        While Asked.Count = 0 AndAlso Date.Now < Deadline
            Application.DoEvents()
        End While
        Assert.Equal("x.txt:hello|Sub:folder|y.txt:why|x (2).txt:hello", Shown(Document))
    End Sub

    <Fact>
    Public Sub ExtractsOneOrSeveralEntries()
        SelectItems(Document, "x.txt")
        AnswerFileDialog(Path.Combine(Dir, "one.txt"))
        Window.mnuExtract.PerformClick()
        Assert.Equal("hello", File.ReadAllText(Path.Combine(Dir, "one.txt")))

        SelectItems(Document, "x.txt", "Sub")
        Window.ExtractToFolderDialog.SelectedPath = Path.Combine(Dir, "out")
        Directory.CreateDirectory(Window.ExtractToFolderDialog.SelectedPath)
        WhenShown(Of Form)(Sub(Dialog) Dialog.DialogResult = DialogResult.OK, Function(f) f.Text = "Browse For Folder")
        Window.mnuExtract.PerformClick()
        Assert.Equal("hello", File.ReadAllText(Path.Combine(Dir, "out", "x.txt")))
        Assert.True(C4GroupFolder.CheckC4Group(Path.Combine(Dir, "out", "Sub")))
    End Sub

    <Theory>
    <InlineData("btnYes btnNo", 2, "Sub:old sub|x.txt:hello")>
    <InlineData("btnAll", 1, "Sub:archive|x.txt:hello")>
    <InlineData("btnAutoRename btnNo", 2, "Sub:old sub|x (2).txt:hello|x.txt:old x")>
    <InlineData("btnAutoRenameAll", 1, "Sub:old sub|Sub (2):archive|x (2).txt:hello|x.txt:old x")>
    <InlineData("btnNo btnNo", 2, "Sub:old sub|x.txt:old x")>
    <InlineData("btnNone", 1, "Sub:old sub|x.txt:old x")>
    <InlineData("btnCancel", 1, "Sub:old sub|x.txt:old x")>
    Public Sub ExtractingAsksBeforeOverwriting(ByVal Answers As String, ByVal Prompts As Integer, ByVal Expected As String)
        Dim Out As String = Path.GetDirectoryName(MakeFile("out/x.txt", "old x"))
        MakeFile("out/Sub", "old sub")
        SelectItems(Document, "x.txt", "Sub")
        Window.ExtractToFolderDialog.SelectedPath = Out
        WhenShown(Of Form)(Sub(Dialog) Dialog.DialogResult = DialogResult.OK, Function(f) f.Text = "Browse For Folder")
        Dim Asked = AnswerOverwriting(Answers.Split(" "c))
        Window.mnuExtract.PerformClick()
        Assert.Equal(Expected, String.Join("|", Directory.GetFiles(Out).OrderBy(Function(f) f, StringComparer.Ordinal).Select(
            Function(f) Path.GetFileName(f) & ":" & If(C4GroupFolder.CheckC4Group(f), "archive", File.ReadAllText(f)))))
        Assert.Equal(Prompts, Asked.Count)
    End Sub

    <Fact>
    Public Sub SelectsAllAndInvertsTheSelection()
        Dim Selected = Function() String.Join(",", ListOf(Document).SelectedItems.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        Window.mnuSelectAll.PerformClick()
        Assert.Equal("x.txt,Sub", Selected())
        SelectItems(Document, "x.txt")
        Window.mnuInvertSelection.PerformClick()
        Assert.Equal("Sub", Selected())
    End Sub
End Class
