Imports System.IO

Namespace GZip
    ''' <summary>
    ''' SharpZipLib's gzip reader that also takes the game's magic bytes 1E 8C in place of 1F 8B.
    ''' </summary>
    Public Class GZipInputStream
        Inherits ICSharpCode.SharpZipLib.GZip.GZipInputStream

        ''' <summary>
        ''' The reader sees 1F 8B where a file starts with the game's 1E 8C, so SharpZipLib's header
        ''' check accepts both kinds of file; one that already starts with 1F 8B passes unchanged.
        ''' </summary>
        Public Sub New(ByVal BaseStream As Stream)
            MyBase.New(New MagicStream(BaseStream, &H1E, &H8C, &H1F, &H8B))
        End Sub
    End Class

    ''' <summary>
    ''' SharpZipLib's gzip writer that writes the game's magic bytes 1E 8C in place of 1F 8B.
    ''' </summary>
    Public Class GZipOutputStream
        Inherits ICSharpCode.SharpZipLib.GZip.GZipOutputStream

        ''' <summary>
        ''' SharpZipLib writes the standard 1F 8B header, and MagicStream turns those first two
        ''' bytes into 1E 8C on their way to the base stream.
        ''' </summary>
        Public Sub New(ByVal BaseStream As Stream)
            MyBase.New(New MagicStream(BaseStream, &H1F, &H8B, &H1E, &H8C))
        End Sub
    End Class

    ''' <summary>
    ''' Passes a stream through, replacing its first two bytes From0 From1 by To0 To1 where they
    ''' stand there, in whichever direction the stream is used.
    ''' </summary>
    Friend NotInheritable Class MagicStream
        Inherits Stream

        ''' <summary>
        ''' The wrapped stream. Disposing this wrapper disposes it too, so closing the gzip stream
        ''' also closes the file under it.
        ''' </summary>
        Private ReadOnly BaseStream As Stream
        Private ReadOnly FromMagic(), ToMagic() As Byte
        ' The first two bytes read, once read; served before the rest of the base stream.
        Private Head() As Byte
        ''' <summary>
        ''' How many bytes of Head the reads have handed out so far; once it reaches Head.Length,
        ''' reads go straight to BaseStream.
        ''' </summary>
        Private HeadPosition As Integer
        ''' <summary>
        ''' Total bytes written so far. Only while it is below 2 is a write copied and checked
        ''' against FromMagic, so later writes pass the caller's buffer through as it is.
        ''' </summary>
        Private Written As Long

        Public Sub New(ByVal BaseStream As Stream, ByVal From0 As Byte, ByVal From1 As Byte, ByVal To0 As Byte, ByVal To1 As Byte)
            Me.BaseStream = BaseStream
            FromMagic = New Byte() {From0, From1}
            ToMagic = New Byte() {To0, To1}
        End Sub

        ''' <summary>
        ''' The first call reads ahead up to two bytes and keeps them in Head. Every later call
        ''' serves from Head until Head is used up, then reads from the base stream.
        ''' </summary>
        Public Overrides Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            If Head Is Nothing Then
                Dim Buffered(1) As Byte, Length As Integer = 0, N As Integer
                Do
                    ' Stream.Read may return fewer bytes than asked, so the loop repeats. It stops
                    ' at end of stream (N = 0) or once two bytes are in.
                    N = BaseStream.Read(Buffered, Length, 2 - Length)
                    Length += N
                Loop While N > 0 AndAlso Length < 2
                ' The bytes are swapped only when both match. A stream of 0 or 1 bytes, or any
                ' other pair, is kept as read.
                If Length = 2 AndAlso Buffered(0) = FromMagic(0) AndAlso Buffered(1) = FromMagic(1) Then Buffered = ToMagic
                ' This trims to the bytes actually read: Length 0 gives an empty Head, and every
                ' read then goes to BaseStream; Length 1 keeps one byte.
                ReDim Preserve Buffered(Length - 1)
                Head = Buffered
            End If
            ' A call served from Head returns only Head bytes, even when more were asked for.
            ' Example: a first Read with count 512 returns the 2 magic bytes, and the next call
            ' reads on from the base stream. Callers must accept such short reads. A count of 0
            ' skips Head and goes to the base stream.
            If HeadPosition < Head.Length AndAlso count > 0 Then
                Dim N As Integer = Math.Min(count, Head.Length - HeadPosition)
                Array.Copy(Head, HeadPosition, buffer, offset, N)
                HeadPosition += N
                Return N
            End If
            Return BaseStream.Read(buffer, offset, count)
        End Function

        ''' <summary>
        ''' Only positions 0 and 1 of the whole output are ever patched. Each byte is compared with
        ''' the FromMagic byte of its own position, so a header split over two writes is still
        ''' handled.
        ''' </summary>
        Public Overrides Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
            If Written < 2 AndAlso count > 0 Then
                ' The patch goes into a copy so that the caller's buffer is never altered.
                Dim Patched(count - 1) As Byte
                Array.Copy(buffer, offset, Patched, 0, count)
                ' Example: after one byte has been written (Written = 1), a write of 10 bytes
                ' checks only Patched(0), against FromMagic(1). After two bytes, this loop is not
                ' reached.
                For N As Integer = 0 To CInt(Math.Min(count, 2 - Written)) - 1
                    If Patched(N) = FromMagic(CInt(Written) + N) Then Patched(N) = ToMagic(CInt(Written) + N)
                Next
                buffer = Patched
                offset = 0
            End If
            BaseStream.Write(buffer, offset, count)
            Written += count
        End Sub

        Public Overrides Sub Flush()
            BaseStream.Flush()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then BaseStream.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides ReadOnly Property CanRead As Boolean
            Get
                Return BaseStream.CanRead
            End Get
        End Property
        Public Overrides ReadOnly Property CanWrite As Boolean
            Get
                Return BaseStream.CanWrite
            End Get
        End Property
        ''' <summary>
        ''' Reads serve buffered bytes ahead of the base stream and writes patch the header, so
        ''' positions do not map one to one. Seeking, Length and Position are therefore refused with
        ''' NotSupportedException.
        ''' </summary>
        Public Overrides ReadOnly Property CanSeek As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property Length As Long
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Public Overrides Property Position As Long
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As Long)
                Throw New NotSupportedException()
            End Set
        End Property
        Public Overrides Function Seek(ByVal offset As Long, ByVal origin As SeekOrigin) As Long
            Throw New NotSupportedException()
        End Function
        Public Overrides Sub SetLength(ByVal value As Long)
            Throw New NotSupportedException()
        End Sub
    End Class
End Namespace
