''' <summary>
''' The user's Clonk registration. Editing needs a valid key; the key file is checked by the game
''' maker's key check (see stubs/ and README.md).
''' </summary>
Public Class C4Registration
    Public Shared ReadOnly Property Instance As New C4Registration

    Private _Registered As Boolean
    Private _Author As String = ""

    ''' <summary>
    ''' A key kept from an earlier start is checked again, so a registered user is not asked.
    ''' </summary>
    Private Sub New()
        If Not String.IsNullOrEmpty(My.Settings.RegistrationKey) Then CheckRegistration(My.Settings.RegistrationKey)
    End Sub

    Public Event RegisteredChanged As EventHandler

    Public ReadOnly Property Registered As Boolean
        Get
            Return _Registered
        End Get
    End Property

    ''' <summary>
    ''' The key owner's name, stamped into new and edited archives; empty while unregistered.
    ''' </summary>
    Public ReadOnly Property Author As String
        Get
            Return _Author
        End Get
    End Property

    ''' <summary>
    ''' For a valid key file registers its owner and keeps its path; any other file changes nothing.
    ''' </summary>
    Public Function CheckRegistration(ByVal Filename As String) As Boolean
        Dim Owner As String = Nothing
        If Not Global.Clonk.RegistrationKey.Check(Filename, Owner) Then Return False
        _Author = Owner
        _Registered = True
        My.Settings.RegistrationKey = Filename
        RaiseEvent RegisteredChanged(Me, EventArgs.Empty)
        Return True
    End Function

    Public Sub DoRegistration(ByVal owner As IWin32Window)
        Using Form As New RegistrationForm
            Form.RegistrationFile = My.Settings.RegistrationKey
            Form.AskForRegistration = My.Settings.AskForRegistrationKey
            If Form.ShowDialog(owner) = DialogResult.OK Then My.Settings.AskForRegistrationKey = Form.AskForRegistration
        End Using
    End Sub
End Class
