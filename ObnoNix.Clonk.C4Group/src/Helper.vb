Imports System.Text

Module Helper
    'internal structures
    Friend Function Compare(ByVal array1() As Byte, ByVal array2() As Byte) As Boolean
        ' This function is used to determine if two byte arrays are equal for 
        ' the purpose of avoiding circular group extraction.
        If array1.Length <> array2.Length Then
            Return False
        End If
        For X As Integer = 0 To array1.Length - 1
            For Y As Integer = 0 To array2.Length - 1
                If array1(X) <> array2(X) Then
                    Return False
                End If
            Next Y
        Next X
        Return True
    End Function

    Friend Function Compare(ByVal array1() As Byte, ByVal array2() As Byte, ByVal count As Integer) As Boolean
        ' A count of zero or less always returns True.
        If array1.Length < count OrElse array2.Length < count Then
            Return False
        End If
        For N As Integer = 0 To count - 1
            If array1(N) <> array2(N) Then
                Return False
            End If
        Next N
        Return True
    End Function

    Friend Sub MemScramble(ByRef Buffer() As Byte)
        Dim N As Integer
        Dim k As Byte
        For N = 0 To Buffer.Length - 1
            Buffer(N) = CType(Buffer(N) Xor &HED, Byte)
        Next N
        N = 0
        ' Each full group of three bytes has its first and third bytes swapped, and a trailing one
        ' or two bytes are only XORed. The XOR and the swap undo themselves and do not affect each
        ' other, so running this routine twice restores the buffer.
        While N + 2 < Buffer.Length
            k = Buffer(N)
            Buffer(N) = Buffer(N + 2)
            Buffer(N + 2) = k
            N += 3
        End While
    End Sub

    'public shared members
    Public ReadOnly Property StdEncoding() As Encoding
        Get
            Static Instance As System.Text.Encoding = System.Text.Encoding.GetEncoding("Windows-1252")
            Return Instance
        End Get
    End Property

    Private Const BaseDate As Date = #1/1/1970 1:00:00 AM#
    ''' <summary>
    ''' A value of 3600 gives one hour after BaseDate.
    ''' </summary>
    Friend Function ConvertDate(ByVal value As Integer) As Date
        ' Gets the DateTime from previously computed Clonk Time
        Dim Span As New TimeSpan(0, 0, value)
        Return BaseDate.Add(Span)
    End Function
    ''' <summary>
    ''' Fractional seconds are rounded, and a span beyond the Integer range throws
    ''' OverflowException.
    ''' </summary>
    Friend Function ConvertDate(ByVal value As Date) As Integer
        ' Subtracting the base time from value so that this new time 
        ' is relative to the base first, then taking the number of 
        ' seconds as a double, and finally converting the value to 
        ' integer to store as Clonk Time
        Return CType(value.Subtract(BaseDate).TotalSeconds, Integer)
    End Function
End Module
