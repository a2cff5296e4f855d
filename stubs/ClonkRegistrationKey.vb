' STAND-IN: the game maker's check of a Clonk registration key file, which can't be had here.
' It refuses every key file, so the program stays unregistered; no key is made for it.
Namespace Clonk
    Public NotInheritable Class RegistrationKey
        Private Sub New()
        End Sub

        ''' <summary>
        ''' True, with the key owner's name, for a valid key file; this stand-in refuses every file.
        ''' </summary>
        Public Shared Function Check(ByVal Filename As String, ByRef Owner As String) As Boolean
            Owner = Nothing
            Return False
        End Function
    End Class
End Namespace
