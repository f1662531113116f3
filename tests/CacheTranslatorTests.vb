''' <summary>
''' Runs the form as the program does, on a trial install in a temp folder. The tests share one class
''' because they change the working folder that the form reads config.ini from.
''' </summary>
Public Class CacheTranslatorTests

    ''' <summary>
    ''' Builds a trial install under a random temp folder, ending in "/" so later concatenations
    ''' such as utRoot &amp; "Cache" form paths, and writes cache.ini as a [Cache] header followed
    ''' directly by cacheLines.
    ''' </summary>
    Private Function makeInstall(ByVal cacheLines As String) As String
        Dim utRoot As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"
        For Each folder As String In New String() {"Cache", "Maps", "Music", "Textures"}
            Directory.CreateDirectory(utRoot & folder)
        Next
        File.WriteAllText(utRoot & "Cache/cache.ini", "[Cache]" & vbCrLf & cacheLines)
        Dim runDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(runDir)
        ' config.ini holds only the install root, on its first line, in a separate run folder.
        File.WriteAllText(Path.Combine(runDir, "config.ini"), utRoot & vbCrLf)
        ' The working folder is process-wide state, so each test must call this before runForm,
        ' and tests that run together would disturb one another.
        Environment.CurrentDirectory = runDir
        Return utRoot
    End Function

    ''' <summary>
    ''' Shows the form and returns what txtMain holds once Show has returned, so the test expects
    ''' the translation to finish during Show.
    ''' </summary>
    Private Function runForm() As String
        Using form As New cachemain(), closer As New Timer()
            ' Closes each message box the form shows, as a user pressing OK would.
            AddHandler closer.Tick, Sub()
                                        Dim openForms As FormCollection = Application.OpenForms
                                        ' The last open form is the newest window, so any window
                                        ' other than the form under test is taken to be a message
                                        ' box and closed.
                                        If openForms(openForms.Count - 1) IsNot form Then openForms(openForms.Count - 1).Close()
                                    End Sub
            closer.Start()
            form.Show()
            Return form.Controls("txtMain").Text
        End Using
    End Function

    <Fact>
    Public Sub TranslateMovesEachCachedFileAndListsTheMaps()
        ' A blank line is no entry, and an entry whose cached file is missing stays in the index.
        Dim utRoot As String = makeInstall(vbCrLf & "A1=DM-One.ut2" & vbCrLf & "A2=CTF-Two.ut2" & vbCrLf & _
            "A3=Skin.utx" & vbCrLf & "A4=Tune.ogg" & vbCrLf & "A5=Odd.xyz" & vbCrLf & "A6=Gone.utx" & vbCrLf)
        ' Only A1 to A5 get a cached file, so A6 tests the missing case; for example A1.uxx holds
        ' "data1", which must reach Maps/DM-One.ut2.
        For indexLoc As Int32 = 1 To 5
            File.WriteAllText(utRoot & "Cache/A" & indexLoc & ".uxx", "data" & indexLoc)
        Next

        Dim text As String = runForm()

        ' Map names lose their extension and appear as CTF-Two before DM-One, the reverse of their
        ' index order, each followed by a newline.
        Assert.Equal("CTF-Two" & vbNewLine & "DM-One" & vbNewLine, text)
        Assert.Equal("data1", File.ReadAllText(utRoot & "Maps/DM-One.ut2"))
        Assert.Equal("data2", File.ReadAllText(utRoot & "Maps/CTF-Two.ut2"))
        Assert.Equal("data3", File.ReadAllText(utRoot & "Textures/Skin.utx"))
        Assert.Equal("data4", File.ReadAllText(utRoot & "Music/Tune.ogg"))
        ' An unknown extension such as .xyz places the file in the install root.
        Assert.Equal("data5", File.ReadAllText(utRoot & "Odd.xyz"))
        Assert.Empty(Directory.GetFiles(utRoot & "Cache", "*.uxx"))
        ' Moved entries and the blank line leave the index, and only A6 remains after the header.
        Assert.Equal(New String() {"[Cache]", "A6=Gone.utx"}, File.ReadAllLines(utRoot & "Cache/cache.ini"))
    End Sub

    <Fact>
    Public Sub HeaderOnlyCacheMovesNothing()
        ' An empty string leaves cache.ini holding only its header.
        Dim utRoot As String = makeInstall("")
        File.WriteAllText(utRoot & "Cache/A1.uxx", "data")

        Assert.Equal("No Cache Files Found.", runForm())
        Assert.True(File.Exists(utRoot & "Cache/A1.uxx"))
        Assert.Empty(Directory.GetFiles(utRoot & "Maps"))
    End Sub

    <Fact>
    Public Sub LoadingAndSavingRules()
        Dim fileN As String = Path.GetTempFileName()
        File.WriteAllLines(fileN, New String() {"rem one", "REM two", "[cache]", "first", "[CACHE]", "second"})
        ' Header lines are dropped in any letter case while "rem" lines are kept, so six lines
        ' count as four.
        Assert.Equal(4, loadSize(fileN))
        Assert.Equal(New String() {"rem one", "REM two", "first", "second"}, loadFile(fileN))

        Assert.Equal(0, saveFile(fileN, New String() {"x", "y"}))
        Assert.Equal(New String() {"x", "y"}, File.ReadAllLines(fileN))
        ' The random folder is never created, so the write fails and saveFile returns 1, while it
        ' returned 0 on success.
        Dim badPath As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "out.ini")
        Assert.Equal(1, saveFile(badPath, New String() {"x"}))
    End Sub
End Class
