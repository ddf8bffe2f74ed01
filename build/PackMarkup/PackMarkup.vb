' Packs the compiled pages' static markup into a Win32 resource file (type 0xEBB, id 101), the
' string resource that the pages read with WriteUTF8ResourceString at the offsets written in
' their classes. Arguments: the .res file to write, then the pages' markup files
' (ASP/<Page>.aspx.markup beside ASP/<Page>.aspx.vb). A markup file holds the page's chunks in the
' order of its calls, each separated by a line "<%-- next chunk --%>". A chunk longer than its slot
' fails; a shorter one is padded with spaces.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Module PackMarkup
    Function Main(ByVal args() As String) As Integer
        Dim data As New List(Of Byte)
        For Each markupPath As String In args.Skip(1)
            Dim classPath As String = markupPath.Substring(0, markupPath.Length - ".markup".Length) & ".vb"
            Dim chunks() As String = Regex.Split(File.ReadAllText(markupPath), "\r?\n<%-- next chunk --%>\r?\n")
            Dim calls = Regex.Matches(File.ReadAllText(classPath), "WriteUTF8ResourceString\(\w+, (\d+), (\d+),")
            If calls.Count <> chunks.Length Then
                Console.Error.WriteLine(markupPath & ": " & chunks.Length & " chunks for " & calls.Count & " slots")
                Return 1
            End If
            For i As Integer = 0 To calls.Count - 1
                Dim offset As Integer = CInt(calls(i).Groups(1).Value), size As Integer = CInt(calls(i).Groups(2).Value)
                Dim bytes() As Byte = Encoding.UTF8.GetBytes(chunks(i))
                If bytes.Length > size Then
                    Console.Error.WriteLine(markupPath & ": chunk " & (i + 1) & " is " & bytes.Length & " bytes, its slot " & size)
                    Return 1
                End If
                While data.Count < offset + size
                    data.Add(32)
                End While
                For j As Integer = 0 To bytes.Length - 1
                    data(offset + j) = bytes(j)
                Next
            Next
        Next
        While data.Count Mod 4 <> 0
            data.Add(32)
        End While
        Using w As New BinaryWriter(File.Create(args(0)))
            ' An empty entry opens a .res file; then type 0xEBB, id 101
            For Each entry In {New Integer() {0, 0, 0, 0}, New Integer() {data.Count, &HEBB, 101, &H30}}
                w.Write(entry(0)) : w.Write(32)
                w.Write(CUShort(&HFFFF)) : w.Write(CUShort(entry(1)))
                w.Write(CUShort(&HFFFF)) : w.Write(CUShort(entry(2)))
                w.Write(0) : w.Write(CUShort(entry(3))) : w.Write(CUShort(0)) : w.Write(0) : w.Write(0)
            Next
            w.Write(data.ToArray())
        End Using
        Return 0
    End Function
End Module
