''' <summary>
''' Raised by the group reader and the extraction path check when data is malformed or an entry name
''' leaves the target folder; every constructor forwards to ApplicationException.
''' </summary>
<Serializable()> Public Class C4GroupException
    Inherits ApplicationException

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
        ByVal context As System.Runtime.Serialization.StreamingContext)

        MyBase.New(info, context)
    End Sub
    Public Sub New()
    End Sub
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
End Class
