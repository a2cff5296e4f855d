' STAND-IN for the FileDlgExtenders library, whose base control hooks a user control into the
' Windows file dialog and can't be had here. This one shows the standard save dialog first, then
' the derived control in a small modal window of its own.
Namespace FileDlgExtenders
    Public Class FileDialogControlBase
        Inherits UserControl

        Public Property FileDlgFileName As String
        Public Property FileDlgFilter As String

        ''' <summary>
        ''' OK only when both the file and the options are confirmed; FileDlgFileName is then the
        ''' chosen file.
        ''' </summary>
        Public Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
            Using FileDialog As New SaveFileDialog With {.Filter = FileDlgFilter, .FileName = FileDlgFileName}
                If FileDialog.ShowDialog(owner) <> DialogResult.OK Then Return DialogResult.Cancel
                Dim Result As DialogResult
                Using Window As New Form With {.Text = FileDialog.Title, .FormBorderStyle = FormBorderStyle.FixedDialog,
                        .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterParent}
                    Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 35, .FlowDirection = FlowDirection.RightToLeft}
                    Dim CancelButton As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
                    Dim OKButton As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
                    Buttons.Controls.AddRange(New Control() {CancelButton, OKButton})
                    Window.AcceptButton = OKButton
                    Window.CancelButton = CancelButton
                    Window.ClientSize = New Size(Width, Height + Buttons.Height)
                    Dock = DockStyle.Fill
                    Window.Controls.Add(Me)
                    Window.Controls.Add(Buttons)
                    Result = Window.ShowDialog(owner)
                    ' The control outlives the window, for the next call.
                    Window.Controls.Remove(Me)
                End Using
                If Result <> DialogResult.OK Then Return DialogResult.Cancel
                FileDlgFileName = FileDialog.FileName
                Return DialogResult.OK
            End Using
        End Function
    End Class
End Namespace
