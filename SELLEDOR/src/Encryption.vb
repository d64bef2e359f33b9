''' <summary>
''' Turns a string into fixed-width groups of base-36 digits and back again. Encoder adds the square
''' of the message length to each character code and writes the sum as EncryptionLevel digits
''' through BaseConvert. Decoder cuts its input into groups of that width and reads each group back
''' as decimal. It then subtracts the square of the group count, which matches the original length.
''' </summary>
Public Module Encryption
    Private EncryptionLevel As Integer = 4
    Function BaseConvert(ByVal s_symbol As String, ByVal t_symbol As String, ByVal s_number As String, ByVal _len As Integer) As String
        Dim i As Integer, t_number As String = ""
        Dim s As Integer, t As Integer, n As ULong = 0, b As Integer = 0
        Dim l_chr As Integer
        s = s_symbol.Length ' Check Source symbols
        ' Characters missing from s_symbol are skipped without raising the power, so matching is
        ' case-sensitive and stray characters are ignored.
        For i = s_number.Length To 1 Step -1
            If InStr(s_symbol, Mid$(s_number, i, 1)) > 0 Then
                n = n + (InStr(s_symbol, Mid$(s_number, i, 1)) - 1) * s ^ b
                b = b + 1
            End If
        Next i
        t = t_symbol.Length 'Convert to new base
        l_chr = 0
        Do
            l_chr = n Mod t
            t_number = Mid$(t_symbol, l_chr + 1, 1) + t_number
            n = Int(n / t)
        Loop Until (n < t)
        t_number = Mid$(t_symbol, n + 1, 1) + t_number
        Do While Mid$(t_number + " ", 1, 1) = Mid$(t_symbol, 1, 1)
            t_number = Mid$(t_number, 2)
        Loop

        If t_number.Length = 0 Then t_number = Mid$(t_symbol, 1, 1)

        ' Padding only widens; a longer result is returned whole.
        If t_number.Length < _len Then t_number = StrDup(_len - t_number.Length, Mid$(t_symbol, 1, 1)) + t_number
        Return t_number
    End Function
    Function Decoder(ByVal message As String) As String
        Dim decoded As String = ""
        Dim s As Integer = message.Length / EncryptionLevel
        Dim digits As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim Numbers As String = "0123456789"
        For i As Integer = 1 To s
            decoded += ChrW(Val(BaseConvert(digits, Numbers, Mid(message, (i - 1) * EncryptionLevel + 1, EncryptionLevel), 5)) - s ^ 2)
        Next
        Return decoded
    End Function
    Function Encoder(ByVal message As String) As String
        Dim encoded As String = ""
        Dim l As Integer = message.Length
        Dim Numbers As String = "0123456789"
        Dim digits As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"

        For i As Integer = 1 To l
            ' Example: "A" alone gives 65 + 1 = 66, which is "1U" in base 36 and is padded to
            ' "001U". Decoder reads 66 back and subtracts 1.
            encoded += BaseConvert(Numbers, digits, (AscW(Mid(message, i, 1)) + message.Length ^ 2).ToString.Trim, EncryptionLevel)
        Next
        Return encoded
    End Function

End Module
