''' <summary>
''' Conversions between bytes and text with one character per byte both ways, so that positions
''' in the text are byte offsets; and the rich text on the clipboard.
''' </summary>
Public Module StringHelper

    Public Function TextStringToByteArray(ByVal Text As String) As Byte()
        Dim Bytes(Len(Text) - 1) As Byte
        For i As Integer = 0 To Bytes.Length - 1
            Bytes(i) = CByte(AscW(Text.Chars(i)) And &HFF)
        Next
        Return Bytes
    End Function

    Public Function ByteArrayToTextString(ByVal Bytes As Byte()) As String
        Dim Chars(Bytes.Length - 1) As Char
        For i As Integer = 0 To Bytes.Length - 1
            Chars(i) = ChrW(Bytes(i))
        Next
        Return New String(Chars)
    End Function

    ''' <summary>The clipboard's rich text; plain text when it holds no rich text.</summary>
    Public ReadOnly Property ClipboardRTF() As String
        Get
            If Clipboard.ContainsText(TextDataFormat.Rtf) Then Return Clipboard.GetText(TextDataFormat.Rtf)
            Return Clipboard.GetText()
        End Get
    End Property
End Module
