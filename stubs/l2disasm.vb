' Stand-in for the outside program l2disasm.exe. "-d DDF IN OUT": DDF lists the fields of a record,
' one "name TYPE" a line; IN is a record count, then the records; OUT is a text table, the field
' names on its first line, then one line a record, fields separated by tabs.
Module l2disasm
    Sub Main(ByVal args() As String)
        Dim fields = (From line In File.ReadAllLines(args(1)) Where line.Trim() <> "" Select line.Split()).ToArray()
        Dim values(fields.Length - 1) As String
        Using input As New BinaryReader(File.OpenRead(args(2))), output As New StreamWriter(args(3))
            output.WriteLine(String.Join(vbTab, From field In fields Select field(0)))
            For record As Integer = 1 To input.ReadInt32()
                For i As Integer = 0 To fields.Length - 1
                    Select Case fields(i)(1)
                        Case "UINT" : values(i) = input.ReadUInt32().ToString()
                        Case "HEX" : values(i) = input.ReadByte().ToString("X2")
                        Case "UNICODE" : values(i) = Encoding.Unicode.GetString(input.ReadBytes(input.ReadInt32() * 2))
                    End Select
                Next
                output.WriteLine(String.Join(vbTab, values))
            Next
        End Using
    End Sub
End Module
