''' <summary>
''' Writes each array element as its own line to a file opened for output, replacing any earlier
''' contents, and returns 0 on success or 1 if any step throws.
''' </summary>
Module Saving
    Function saveFile(ByRef fName As String, ByRef output() As String)
        Dim success As Byte = 0
        Dim indexLoc As Int32
        Dim fNumber As Int32 = FreeFile()
        Try
            FileOpen(fNumber, fName, OpenMode.Output)
            For indexLoc = 0 To output.Length - 1
                PrintLine(fNumber, output(indexLoc))
            Next
            FileClose(fNumber)
            success = 0
        Catch
            success = 1
        End Try
        Return success
    End Function
End Module
