Imports System.Collections.ObjectModel
Imports System.Linq
Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices
Imports ObnoNix.Clonk.C4Group
Imports Xunit
Imports ExplorerMy = ObnoNix.Clonk.C4GroupExplorer.My

''' <summary>The window's own jobs, and the application's start, second start and error box.</summary>
Public Class WindowJobTests
    Inherits ProgramTestBase

    Private ReadOnly App As New ExplorerMy.MyApplication
    Private ReadOnly Settings As ExplorerMy.MySettings = ExplorerMy.MySettings.Default

    ''' <summary>Raises one of the application's events, as the application model does.</summary>
    Private Sub RaiseApplicationEvent(ByVal Handler As String, ByVal Args As EventArgs)
        GetType(ExplorerMy.MyApplication).GetMethod(Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(App, New Object() {App, Args})
    End Sub

    <Fact>
    Public Sub StartsWithTheRegistrationPrompt()
        Dim Prompts = WhenShown(Of RegistrationForm)(Sub(Form) Form.btnCancel.PerformClick(), Asked:=Function(f) f.AskForRegistration & f.RegistrationFile, Times:=2)
        Dim Start As New StartupEventArgs(New ReadOnlyCollection(Of String)(New String() {}))
        RaiseApplicationEvent("MyApplication_Startup", Start)
        Assert.Equal("True", Prompts.Single())
        ' A registered user is not asked.
        SetRegistered(True, "Tester")
        RaiseApplicationEvent("MyApplication_Startup", Start)
        Assert.Single(Prompts)
    End Sub

    <Fact>
    Public Sub RegistrationFromTheMenuRefusesAnInvalidKeyAndKeepsTheAskChoice()
        Dim Warned As List(Of String) = Nothing
        WhenShown(Of RegistrationForm)(
            Sub(Form)
                Form.txtFile.Text = MakeFile("key.c4k", "no key")
                Form.chkAskForRegistration.Checked = False
                Warned = AnswerMessageBox(DialogResult.Yes)
                Form.btnOK.PerformClick()
            End Sub)
        Try
            Window.mnuRegistration.PerformClick()
            Assert.Contains("not a valid Clonk registration key", Warned.Single())
            Assert.False(C4Registration.Instance.Registered)
            Assert.Equal("", C4Registration.Instance.Author)
            Assert.Equal("", Settings.RegistrationKey)
            Settings.Save()
            Settings.Reload()
            Assert.False(Settings.AskForRegistrationKey)
        Finally
            Settings.AskForRegistrationKey = True
            Settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub ClosesDocumentsAndExitsAskingAboutUnsavedChanges()
        SetRegistered(True, "Tester")
        Dim FileName As String = MakeArchive()
        Window.OpenDocument(FileName)
        Window.mnuCreateDirectory.PerformClick()
        Dim Asked = AnswerMessageBox(DialogResult.Cancel)
        Window.mnuClose.PerformClick()
        Assert.Equal("The document contains unsaved changes. Do you want to save them?", Asked.Single())
        Assert.Single(Window.Documents)
        AnswerMessageBox(DialogResult.Yes)
        Window.mnuClose.PerformClick()
        Assert.Empty(Window.Documents)
        Assert.Empty(Window.tcDocuments.TabPages)
        Assert.NotNull(New C4GroupFolder(FileName).GetEntryByFilename("New folder"))
        ' With no document open only the window's own commands stay enabled.
        Assert.False(Window.Save.Enabled OrElse Window.Cut.Enabled OrElse Window.AddFile.Enabled)
        Assert.Equal("", Window.Address)

        ' Closing the shown one of two documents shows the other.
        Window.mnuNew.PerformClick()
        Window.mnuNew.PerformClick()
        Window.tcDocuments.SelectedIndex = 0
        Window.mnuClose.PerformClick()
        Assert.True(Window.tcDocuments.SelectedTab.Visible)
        Window.mnuCreateDirectory.PerformClick()
        AnswerMessageBox(DialogResult.Cancel)
        Window.mnuExit.PerformClick()
        Assert.False(Window.IsDisposed)
        AnswerMessageBox(DialogResult.No)
        Window.mnuExit.PerformClick()
        Assert.True(Window.IsDisposed)
    End Sub

    <Fact>
    Public Sub ShowsTheAboutBox()
        Dim Seen As String = Nothing
        WhenShown(Of AboutForm)(
            Sub(About)
                About.lbLibraries.SelectedIndex = 0
                Seen = String.Join("|", About.Text, About.LabelVersion.Text, About.lbLibraries.Items.Count, About.txtLibraryDescription.Text.Split(" "c)(0))
                About.OKButton.PerformClick()
            End Sub)
        Window.mnuAbout.PerformClick()
        Assert.Equal("About C4Group Explorer|Version 1.0.0.0|2|SharpZipLib", Seen)
    End Sub

    <Fact>
    Public Sub ASecondStartBringsTheWindowForward()
        GetType(WindowsFormsApplicationBase).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(App, Window)
        Window.WindowState = FormWindowState.Minimized
        RaiseApplicationEvent("MyApplication_StartupNextInstance", New StartupNextInstanceEventArgs(New ReadOnlyCollection(Of String)(New String() {}), False))
        Assert.Equal(FormWindowState.Normal, Window.WindowState)
    End Sub

    <Fact>
    Public Sub ShowsUnhandledErrorsInTheErrorBox()
        Dim Shown = AnswerMessageBox(DialogResult.OK)
        RaiseApplicationEvent("MyApplication_UnhandledException", New UnhandledExceptionEventArgs(True, New InvalidOperationException("boom")))
        Assert.StartsWith("An unexpected error occurred:", Shown.Single())
        Assert.Contains("boom", Shown.Single())
    End Sub

    <Fact>
    Public Sub EveryResourceHasItsValue()
        For Each Resource In GetType(ExplorerMy.Resources.Resources).GetProperties(BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public)
            If Resource.Name <> "Culture" Then Assert.NotNull(Resource.GetValue(Nothing))
        Next
    End Sub
End Class
