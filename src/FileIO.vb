''' <summary>Whole-file reads and writes of bytes.</summary>
Public Class FileIO

    ''' <summary>Reads the file (an empty array when it cannot), or writes it whole.</summary>
    Public Shared Property File(ByVal FileName As String, ByVal Write As Boolean) As Byte()
        Get
            Try
                Return IO.File.ReadAllBytes(FileName)
            Catch ex As Exception
                Return New Byte() {}
            End Try
        End Get
        Set(ByVal value As Byte())
            IO.File.WriteAllBytes(FileName, value)
        End Set
    End Property

    ''' <summary>Appends the bytes to the end of the file; True when that succeeded.</summary>
    Public Shared Function AppendByteToFileOnDisk(ByVal FileName As String, ByVal Bytes As Byte()) As Boolean
        Try
            Using Stream As New IO.FileStream(FileName, IO.FileMode.Append, IO.FileAccess.Write)
                Stream.Write(Bytes, 0, Bytes.Length)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
