''' <summary>
''' Turns text into fixed-width base-36 blocks and back, with BaseConvert doing the base arithmetic
''' for both directions. Encoder adds the square of the message length to each character code and
''' writes that sum in base 36, padded to EncryptionLevel digits. Decoder cuts the input into
''' EncryptionLevel-wide blocks, converts each back to decimal and subtracts the square of the block
''' count, which equals the original length. Both directions must share the same EncryptionLevel
''' width.
''' </summary>
Public Module Encryption
    Private EncryptionLevel As Integer = 4
    Public Function BaseConvert(ByVal s_symbol As String, ByVal t_symbol As String, ByVal s_number As String, _len As Integer) As String
        'Converts number between different bases
        BaseConvert = ""
        Dim l1 As Integer = s_symbol.Length
        Dim l2 As Integer
        Dim s1, s2 As String
        Dim split As Integer
        Dim value As ULong = 0
        Dim n2 As Integer = 0

        ' Digits are read right to left. A character missing from s_symbol is skipped and takes no
        ' place value.
        For n1 As Integer = s_number.Length To 1 Step -1
            If InStr(s_symbol, Mid(s_number, n1, 1)) > 0 Then
                value = value + (InStr(s_symbol, Mid(s_number, n1, 1)) - 1) * l1 ^ n2
                n2 = n2 + 1
            End If
        Next

        l2 = t_symbol.Length

        Do
            split = value Mod CLng(l2)
            BaseConvert = Mid(t_symbol, split + 1, 1) & BaseConvert
            value = Int(value / l2)
        Loop While value >= l2

        BaseConvert = Mid(t_symbol, value + 1, 1) & BaseConvert

        'rid the leading zeros
        s1 = Mid(BaseConvert & " ", 1, 1)
        s2 = Mid(t_symbol, 1, 1)
        Do While s1 = s2
            BaseConvert = Mid(BaseConvert, 2)
            s1 = Mid(BaseConvert & " ", 1, 1)
        Loop
        ' A zero value is stripped to nothing above, so one zero symbol is put back.
        If BaseConvert.Length = 0 Then BaseConvert = Mid(t_symbol, 1, 1)

        'pad the number with leading zeros if the len is specified
        If BaseConvert.Length < _len Then
            BaseConvert = StrDup(_len - BaseConvert.Length, Mid(t_symbol, 1, 1)) _
            & BaseConvert
        End If
    End Function
    Public Function Decoder(ByVal message As String) As String
        Dim Result As String = ""
        Dim cnt As Integer = message.Length / EncryptionLevel
        Dim SourceBase As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim DestBase As String = "0123456789"
        For p As Integer = 1 To cnt
            ' For example, "A" (code 65) encodes with length 1 as 66, which is "1U" in base 36 and
            ' padded to "001U". Decoding gives cnt 1, so 66 - 1 = 65.
            Result &= ChrW(Val(BaseConvert(SourceBase, DestBase, Mid(message, ((p - 1) * EncryptionLevel) + 1, EncryptionLevel), 5)) - (cnt ^ 2))
        Next
        Return Result
    End Function

    Public Function Encoder(ByVal message As String) As String
        Dim Result As String = ""
        Dim cnt As Integer = message.Length
        Dim DestBase As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim SourceBase As String = "0123456789"

        For p As Integer = 1 To cnt
            Result &= BaseConvert(SourceBase, DestBase, (AscW(Mid(message, p, 1)) + (message.Length ^ 2)).ToString.Trim, EncryptionLevel)
        Next
        Return Result
    End Function
End Module
