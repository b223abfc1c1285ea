' Stand-in for the licence check (outside code): it stays in force. No key is valid and nothing is
' licensed.

''' <summary>Checks licence keys against the seed it is made with; every key is refused.</summary>
Public Class LicKey
    Private ReadOnly Seed As String

    Public Sub New(ByVal Seed As String)
        Me.Seed = Seed
    End Sub

    Public Function LicenseValid(ByVal Key As String) As Boolean
        Return False
    End Function

    Public Shared Function IsAnythingLicensed() As Boolean
        Return False
    End Function
End Class
