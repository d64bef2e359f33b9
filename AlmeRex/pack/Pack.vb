' Build tool: writes <id><s>offset</s><l>length</l></id> for each file into the index and the
' files end to end into the blob, the format AlmeRexulumu.GetResource reads. The id is the file name.
' Usage: Pack <index file> <blob file> <file>...
Module Pack
    Sub Main(Args As String())
        Dim Index As New System.Text.StringBuilder
        Using Blob As New IO.FileStream(Args(1), IO.FileMode.Create)
            For Each FilePath In Args.Skip(2)
                Dim Bytes As Byte() = IO.File.ReadAllBytes(FilePath)
                Dim Id As String = IO.Path.GetFileName(FilePath)
                Index.Append("<" & Id & "><s>" & Blob.Position & "</s><l>" & Bytes.Length & "</l></" & Id & ">")
                Blob.Write(Bytes, 0, Bytes.Length)
            Next
        End Using
        IO.File.WriteAllText(Args(0), Index.ToString())
    End Sub
End Module
