' Reads a whole text file into one string, joining its lines with no separator between them.
Imports EDI_835_Parser

Public Class EDI835Reader

    Public Function ReadFile(ByVal path As String) As String
        Dim bill As String = ""
        Using reader As New System.IO.StreamReader(path)
            Do While Not reader.EndOfStream
                ' ReadLine drops each line break, so the lines "A" and "B" become "AB"; an empty
                ' file gives "".
                bill += reader.ReadLine()
            Loop
        End Using
        Return bill
    End Function

End Class
