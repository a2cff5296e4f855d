''' <summary>
''' Lets the user pick a registration key file and choose whether to be asked about registration
''' again. Callers set and read both values through the two properties, which map directly to the
''' checkbox and the path text box. OK closes the form only after the file exists and
''' C4Registration.Instance.CheckRegistration accepts it, or after the user agrees to continue
''' unregistered.
''' </summary>
Public Class RegistrationForm
    <System.Diagnostics.DebuggerHidden()> _
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Icon = My.Resources.c4k
    End Sub
    Public Property AskForRegistration() As Boolean
        <System.Diagnostics.DebuggerHidden()> _
        Get
            Return chkAskForRegistration.Checked
        End Get
        <System.Diagnostics.DebuggerHidden()> _
        Set(ByVal value As Boolean)
            chkAskForRegistration.Checked = value
        End Set
    End Property
    Public Property RegistrationFile() As String
        <System.Diagnostics.DebuggerHidden()> _
        Get
            Return txtFile.Text
        End Get
        <System.Diagnostics.DebuggerHidden()> _
        Set(ByVal value As String)
            txtFile.Text = value
        End Set
    End Property
    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFile.Click
        ' The file picker starts at the current path only when that file exists.
        If IO.File.Exists(txtFile.Text) Then OpenFileDialog.FileName = txtFile.Text
        ' Cancelling the picker leaves the typed path unchanged.
        If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return
        txtFile.Text = OpenFileDialog.FileName
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sRegFileName As String = txtFile.Text
        ' OrElse skips the key check when the file is missing.
        If Not IO.File.Exists(sRegFileName) OrElse Not C4Registration.Instance.CheckRegistration(sRegFileName) Then
            ' Answering No, the default button, leaves the form open so another file can be
            ' chosen.
            If MessageBox.Show("The file does not exist or it is not a valid Clonk registration key." & Environment.NewLine & "Do you want to use the program unregistered?", "No valid key", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Return
        End If
        ' OK is returned both for a valid key and for accepted unregistered use, so OK alone does
        ' not prove the key is valid.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
