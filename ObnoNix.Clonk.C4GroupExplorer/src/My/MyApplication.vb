' Handles the application's lifetime events. At startup it may ask for a registration key and then
' initializes temporary files; at shutdown it deletes those files and disposes shared static
' resources. A later launch is handed to the running main form, and unhandled exceptions are shown
' in an error box.
Imports ObnoNix.Clonk.C4Group

Namespace My

Partial Class MyApplication

#Region "Startup and Shutdown"

  Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
    ' Prompts only when not yet registered and the setting still allows asking.
    If Not C4Registration.Instance.Registered AndAlso My.Settings.AskForRegistrationKey Then
      C4Registration.Instance.DoRegistration(Nothing)
    End If

    TemporaryFiles.Initialize()
  End Sub

  Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shutdown
    TemporaryFiles.DeleteFiles()

    ' should be disposed by GC
    ' nah, that doesn't work since it's static...
    FileExtensionManager.Instance.FileIconImageList.Dispose()

    ConfirmOverwritingDialog.DisposeInstance()
  End Sub

  Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
    e.BringToForeground = True
    ' TypeOf is False when MainForm is Nothing, so a launch before the main form exists only
    ' brings the app to the foreground.
    If TypeOf My.Application.MainForm Is MainForm Then
      CType(My.Application.MainForm, MainForm).StartupNextInstance()
    End If
  End Sub

#End Region ' Startup and Shutdown

  Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
    Helper.ErrorBoxUnhandled(e.Exception)
  End Sub

End Class

End Namespace
