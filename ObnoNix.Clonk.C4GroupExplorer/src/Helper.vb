' Shows an exception to the user in a modal error message box, with separate wording for unhandled
' exceptions.
Imports System.Windows.Forms

<HideModuleName()> _
Friend Module Helper
    Public Sub ErrorBox(ByVal ex As Exception)
        ' The template's placeholder receives a blank line followed by ex.ToString, which includes
        ' type, message and stack trace.
        Dim Message As String = String.Format(My.Resources.ErrorBox, Environment.NewLine & Environment.NewLine & ex.ToString)
        MessageBox.Show(Message, My.Resources.ErrorBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Sub ErrorBoxUnhandled(ByVal ex As Exception)
        Dim Message As String = String.Format(My.Resources.ErrorBoxUnhandled, Environment.NewLine & Environment.NewLine & ex.ToString)
        MessageBox.Show(Message, My.Resources.ErrorBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Module
