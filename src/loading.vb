Module Loading
    ''' <summary>
    ''' Counts lines that are not blank and do not start with REM, in any case. A missing file is
    ''' reported and counts as 0.
    ''' </summary>
    Function loadSize(ByRef fileN As String)
        Dim lineCount As Int32 = 0
        Dim fileNum As Int32 = FreeFile()
        Try
            FileOpen(fileNum, fileN, OpenMode.Input)
            Do Until EOF(fileNum)
                Dim tmpInput As String = LineInput(fileNum)
                If tmpInput <> "" And Left(tmpInput, 3).ToUpper <> "REM" Then
                    lineCount += 1
                End If
            Loop
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        Finally
            FileClose(fileNum)
        End Try
        Return lineCount
    End Function

    Function loadFile(ByRef fileName As String)
        Dim fNumber As Int32 = FreeFile()
        Dim input As String
        Dim output() As String
        Dim outSize As Int32
        Try
            FileOpen(fNumber, fileName, OpenMode.Input)
            Do Until EOF(fNumber)
                ' output is Nothing until the first line is kept, so Length throws and the size
                ' starts at 0.
                Try
                    outSize = output.Length
                Catch
                    outSize = 0
                End Try
                input = LineInput(fNumber)
                ' Header lines, whatever their case, and blank lines are dropped, so callers get only
                ' entries.
                If input.ToUpper <> "[CACHE]" And input <> "" Then
                    ReDim Preserve output(0 To outSize)
                    output(output.Length - 1) = input
                End If
            Loop
            FileClose(fNumber)
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
        ' Returns Nothing when no line was kept.
        Return output
    End Function
End Module
