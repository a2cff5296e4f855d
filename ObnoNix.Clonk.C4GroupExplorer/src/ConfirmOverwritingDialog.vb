''' <summary>
''' Asks the user what to do about a file that already exists, using one shared modal form that is
''' reused across calls, and returns the choice as a Result value. ShowBox fills the description
''' from a resource format string, resets the stored choice to Cancel and shows the form modally.
''' Each button writes the shadowing DialogResult property, which stores the choice and closes the
''' form, ending ShowDialog. DisposeInstance releases the shared form, so the next ShowBox builds a
''' fresh one.
''' </summary>
Public Class ConfirmOverwritingDialog
    Private Shared _Instance As ConfirmOverwritingDialog
    Public Shared Function ShowBox(ByVal Filepath As String, Optional ByVal owner As IWin32Window = Nothing) As Result
        ' The form is built only on the first call and kept afterwards, so later calls reuse the
        ' same window until DisposeInstance runs.
        If _Instance Is Nothing Then _Instance = New ConfirmOverwritingDialog
        ' A bare name such as "a.txt" has an empty directory part, so the format text without a
        ' folder is used.
        If String.IsNullOrEmpty(IO.Path.GetDirectoryName(Filepath)) Then
            _Instance.lblDescription.Text = String.Format(My.Resources.ConfirmOverwritingTextNoDirectory, IO.Path.GetFileName(Filepath))
        Else
            _Instance.lblDescription.Text = String.Format(My.Resources.ConfirmOverwritingText, IO.Path.GetFileName(Filepath), IO.Path.GetDirectoryName(Filepath))
        End If
        ' Load fires only on a form's first display, so this reset is what gives a reused form the
        ' Cancel default when it is closed without pressing a button.
        _Instance._Result = Result.Cancel
        _Instance.ShowDialog(owner)
        ' This reads the shadowing property, so the stored Result is returned rather than the base
        ' form's dialog result.
        Return _Instance.DialogResult
    End Function
    Public Shared Sub DisposeInstance()
        If _Instance IsNot Nothing Then
            _Instance.Dispose()
            _Instance = Nothing
        End If
    End Sub
    Private _Result As Result
    Private Sub ConfirmOverwritingDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _Result = Result.Cancel
    End Sub
    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        Me.DialogResult = Result.Yes
    End Sub
    Private Sub btnAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAll.Click
        Me.DialogResult = Result.All
    End Sub
    Private Sub btnAutoRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoRename.Click
        Me.DialogResult = Result.AutoRename
    End Sub
    Private Sub btnAutoRenameAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAutoRenameAll.Click
        Me.DialogResult = Result.AutoRenameAll
    End Sub
    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        Me.DialogResult = Result.No
    End Sub
    Private Sub btnNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNone.Click
        Me.DialogResult = Result.None
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Result.Cancel
    End Sub
    ''' <summary>
    ''' Shadows the form's DialogResult with the Result enum; setting it closes the form, which is
    ''' how every button ends the modal call.
    ''' </summary>
    Public Shadows Property DialogResult() As Result
        Get
            Return _Result
        End Get
        Set(ByVal value As Result)
            _Result = value
            Me.Close()
        End Set
    End Property
    Public Enum Result
        Yes
        All
        AutoRename
        AutoRenameAll
        No
        None
        Cancel
    End Enum
End Class
