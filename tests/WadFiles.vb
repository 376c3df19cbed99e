Imports System.IO

''' <summary>
''' Writes WAD headers for the tests: folder at 3100, title at 3104, region at 3740, entry count
''' at 3806 and 36-byte entries (flag at +6, big-endian size at +12) from 3812.
''' </summary>
Module WadFiles
    Function WriteWad(ByVal path As String, ByVal title As String, ByVal region As Integer, ParamArray entries As Integer()()) As String
        Dim data(3811 + 36 * entries.Length) As Byte
        data(3101) = 1 : data(3103) = 1
        Text.Encoding.ASCII.GetBytes(title, 0, 4, data, 3104)
        data(3741) = CByte(region)
        data(3807) = CByte(entries.Length)
        For i As Integer = 0 To entries.Length - 1
            data(3812 + 36 * i + 6) = CByte(entries(i)(0))
            Dim size() As Byte = BitConverter.GetBytes(entries(i)(1))
            Array.Reverse(size)
            Array.Copy(size, 0, data, 3812 + 36 * i + 12, 4)
        Next
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        File.WriteAllBytes(path, data)
        Return path
    End Function

    Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function
End Module
