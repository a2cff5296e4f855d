Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports ObnoNix.Clonk.C4Group
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's window as the program joins it, in a folder of its own. Modal dialogs and
''' message boxes are answered by the test from a timer of their modal loop.
''' </summary>
Public MustInherit Class ProgramTestBase
    Implements IDisposable

    Protected ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "ExplorerTests" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly Window As MainForm
    Private ReadOnly Timers As New List(Of Timer)

    Protected Sub New()
        Directory.CreateDirectory(Dir)
        ' Mono's file dialogs start on the desktop folder and refuse typed paths while it is missing.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Window = New MainForm()
        Window.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SetRegistered(False)
        Timers.ForEach(Sub(t) t.Dispose())
        Window.Dispose()
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>The test's own call into the registration's private state.</summary>
    Protected Shared Sub SetRegistered(ByVal Registered As Boolean, Optional ByVal Author As String = "")
        GetType(C4Registration).GetField("_Registered", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(C4Registration.Instance, Registered)
        GetType(C4Registration).GetField("_Author", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(C4Registration.Instance, Author)
    End Sub

    ''' <summary>
    ''' Runs Answer on each newly shown form of type T (the window aside) that Which accepts, from a
    ''' timer of the modal loop, until Times forms are answered. Returns what each was asked.
    ''' </summary>
    Protected Function WhenShown(Of T As Form)(ByVal Answer As Action(Of T), Optional ByVal Which As Func(Of T, Boolean) = Nothing,
                                               Optional ByVal Asked As Func(Of T, String) = Nothing, Optional ByVal Times As Integer = 1) As List(Of String)
        Dim Answered As New List(Of String), Timer As New Timer With {.Interval = 50}
        Timers.Add(Timer)
        AddHandler Timer.Tick,
            Sub()
                Dim Shown = Application.OpenForms.OfType(Of T)().FirstOrDefault(
                    Function(f) f IsNot Window AndAlso f.Visible AndAlso (Which Is Nothing OrElse Which(f)) AndAlso
                                (Asked Is Nothing OrElse Not Answered.Contains(Asked(f))))
                If Shown Is Nothing Then Return
                Answered.Add(If(Asked Is Nothing, Shown.Text, Asked(Shown)))
                If Answered.Count >= Times Then Timer.Stop()
                Answer(Shown)
            End Sub
        Timer.Start()
        Return Answered
    End Function

    ''' <summary>Answers the next message box; returns its text once answered.</summary>
    Protected Function AnswerMessageBox(ByVal Result As DialogResult) As List(Of String)
        Return WhenShown(Of Form)(Sub(Box) Box.DialogResult = Result, Function(f) f.GetType().Name = "MessageBoxForm",
                                  Function(f) CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
    End Function

    ''' <summary>Answers overwrite prompts with these buttons in turn; returns the texts asked.</summary>
    Protected Function AnswerOverwriting(ByVal ParamArray Buttons() As String) As List(Of String)
        Dim Count As Integer = 0
        Return WhenShown(Of ConfirmOverwritingDialog)(
            Sub(Dialog)
                Count += 1
                DirectCast(Dialog.Controls.Find(Buttons(Count - 1), True)(0), Button).PerformClick()
            End Sub, Asked:=Function(f) f.lblDescription.Text, Times:=Buttons.Length)
    End Function

    ''' <summary>Types FileName into the next file dialog and presses its Open or Save button.</summary>
    Protected Sub AnswerFileDialog(ByVal FileName As String)
        WhenShown(Of Form)(
            Sub(Dialog)
                Dim Controls = AllControls(Dialog)
                Dim Name = Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First()
                Dim OK = Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save")
                Name.Text = FileName
                OK.PerformClick()
            End Sub, Function(f) f.GetType().Name = "DialogForm")
    End Sub

    ''' <summary>Answers Save As: the file, then the compression level.</summary>
    Protected Sub AnswerSaveAs(ByVal FileName As String, ByVal Level As Integer)
        AnswerFileDialog(FileName)
        WhenShown(Of Form)(
            Sub(Options)
                AllControls(Options).OfType(Of NumericUpDown)().Single().Value = Level
                DirectCast(Options.AcceptButton, Button).PerformClick()
            End Sub, Function(f) AllControls(f).OfType(Of CompressionSaveFileDialog)().Any())
    End Sub

    Protected Shared Function AllControls(ByVal Parent As Control) As List(Of Control)
        Dim Result As New List(Of Control) From {Parent}
        For Each Child As Control In Parent.Controls
            Result.AddRange(AllControls(Child))
        Next
        Return Result
    End Function

    ''' <summary>An archive with "x.txt" ("hello") and "Sub", which holds "y.txt".</summary>
    Protected Function MakeArchive(Optional ByVal Name As String = "A.c4g") As String
        Dim Root As New C4GroupFolder
        Root.SubEntries.Add(New C4GroupEntry With {.FileName = "x.txt", .Content = "hello"})
        Dim SubFolder As New C4GroupFolder With {.FileName = "Sub"}
        SubFolder.SubEntries.Add(New C4GroupEntry With {.FileName = "y.txt", .Content = "why"})
        Root.SubEntries.Add(SubFolder)
        Dim FileName As String = Path.Combine(Dir, Name)
        Root.Save(FileName)
        Return FileName
    End Function

    Protected Function MakeFile(ByVal Name As String, ByVal Content As String) As String
        Dim FileName As String = Path.Combine(Dir, Name)
        Directory.CreateDirectory(Path.GetDirectoryName(FileName))
        File.WriteAllText(FileName, Content)
        Return FileName
    End Function

    Protected Shared Function ListOf(ByVal Document As BaseDocument) As ListView
        Return Document.UserInterface.Container.Controls.OfType(Of ListView)().Single()
    End Function

    ''' <summary>The shown folder as "name:content" pairs, folders as "name:folder".</summary>
    Protected Shared Function Shown(ByVal Document As C4GroupDocument) As String
        Return String.Join("|", Document.ActiveFolder.SubEntries.Select(
            Function(e) e.FileName & ":" & If(TypeOf e Is C4GroupEntry, DirectCast(e, C4GroupEntry).Content, "folder")))
    End Function

    ''' <summary>Selects the named items only, as a click would.</summary>
    Protected Shared Sub SelectItems(ByVal Document As C4GroupDocument, ByVal ParamArray Selected() As String)
        For Each Item As ListViewItem In ListOf(Document).Items
            Item.Selected = Selected.Contains(Item.Text)
        Next
    End Sub

    ''' <summary>Opens the named item, as a double click would.</summary>
    Protected Shared Sub OpenItem(ByVal Document As C4GroupDocument, ByVal Name As String)
        SelectItems(Document, Name)
        Raise(ListOf(Document), "OnItemActivate", EventArgs.Empty)
    End Sub

    ''' <summary>Calls a control's protected On... method, as the control does on user input.</summary>
    Protected Shared Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {Args.GetType()}, Nothing).Invoke(Target, New Object() {Args})
    End Sub
End Class
