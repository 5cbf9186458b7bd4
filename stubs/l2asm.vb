' Stand-in for the outside program l2asm.exe. "-d DDF IN OUT", the reverse of l2disasm: skips the
' first line of the text table IN and writes OUT as the record count, then the records, their
' fields laid out as DDF lists them.
Module l2asm
    Sub Main(ByVal args() As String)
        Dim types = (From line In File.ReadAllLines(args(1)) Where line.Trim() <> "" Select line.Split()(1)).ToArray()
        Dim rows = File.ReadAllLines(args(2)).Skip(1).ToArray()
        Using output As New BinaryWriter(File.Create(args(3)))
            output.Write(rows.Length)
            For Each row As String In rows
                Dim values() As String = row.Split(CChar(vbTab))
                For i As Integer = 0 To types.Length - 1
                    Select Case types(i)
                        Case "UINT" : output.Write(UInteger.Parse(values(i)))
                        Case "HEX" : output.Write(Convert.ToByte(values(i), 16))
                        Case "UNICODE"
                            output.Write(values(i).Length)
                            output.Write(Encoding.Unicode.GetBytes(values(i)))
                    End Select
                Next
            Next
        End Using
    End Sub
End Module
