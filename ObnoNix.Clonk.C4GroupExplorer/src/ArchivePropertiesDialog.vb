''' <summary>
''' Dialog whose three properties read and write checkbox and text box state directly, so callers
''' set them before showing it and read them after it closes.
''' </summary>
Public Class ArchivePropertiesDialog

    Public Property IsOriginalPackage() As Boolean
        Set(ByVal Value As Boolean)
            chkOriginalPackage.Checked = Value
        End Set
        Get
            Return chkOriginalPackage.Checked
        End Get
    End Property

    Public Property Author() As String
        Get
            Return txtAuthor.Text
        End Get
        Set(ByVal Value As String)
            txtAuthor.Text = Value
        End Set
    End Property

    Public Property ApplyChangesToSubFolders() As Boolean
        Get
            Return chkApplyToSubFolders.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkApplyToSubFolders.Checked = Value
        End Set
    End Property

    Private Sub ArchivePropertiesDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Load runs when the dialog is shown, so any ApplyChangesToSubFolders value set before
        ' showing is reset to False.
        chkApplyToSubFolders.Checked = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult closes a modally shown dialog and becomes ShowDialog's return
        ' value.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
