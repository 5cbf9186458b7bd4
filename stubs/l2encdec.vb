' Stand-in for the outside program l2encdec.exe, which encodes and decodes the game client's .dat
' files. Here an encoded file is a "Ver" & version line, then the data packed with Deflate.
Module l2encdec
    Function Main(ByVal args() As String) As Integer
        If args(0) = "-s" Then
            ' -s FILE: decodes FILE into "dec-" & FILE.
            Dim data() As Byte = File.ReadAllBytes(args(1))
            Dim body As Integer = Array.IndexOf(data, CByte(10)) + 1
            If body = 0 OrElse Encoding.ASCII.GetString(data, 0, Math.Min(3, data.Length)) <> "Ver" Then
                Console.Error.WriteLine(args(1) & " is not an encoded file")
                Return 1
            End If
            Using input As New DeflateStream(New MemoryStream(data, body, data.Length - body), CompressionMode.Decompress), output As FileStream = File.Create("dec-" & args(1))
                input.CopyTo(output)
            End Using
        Else
            ' -h VER IN OUT: encodes IN into OUT with a header that holds VER.
            Dim header() As Byte = Encoding.ASCII.GetBytes("Ver" & args(1) & vbLf)
            Dim data() As Byte = File.ReadAllBytes(args(2))
            Using output As FileStream = File.Create(args(3))
                output.Write(header, 0, header.Length)
                Using packer As New DeflateStream(output, CompressionMode.Compress)
                    packer.Write(data, 0, data.Length)
                End Using
            End Using
        End If
        Return 0
    End Function
End Module
