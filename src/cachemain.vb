''' <summary>
''' Moves downloaded UT2004 cache files into their proper install folders, under their real names,
''' when the form loads. The install root is read from config.ini, or asked for through a file
''' dialog and then saved there. It is kept in utDir(0), and every path below is built on it. The
''' Cache\cache.ini entries, each in the form name=realfile.ext, are split by translate into four
''' parallel arrays that share one index. renameFiles then copies each file, deletes the cached copy
''' and rewrites the index with any entries that failed.
''' </summary>
Public Class cachemain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private cacheNames() As String
    Private fileNames() As String
    Private fileExtens() As String
    Private dataLoaded() As String
    Private utDir() As String
    ''' <summary>
    ''' Resolved against the working directory when the form is created, so the config is read from
    ''' wherever the program is started.
    ''' </summary>
    Private cfgFile As String = System.Environment.CurrentDirectory & "\config.ini"
    Private outText() As String

    Private Sub cachemain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A config with any counted line supplies the install root as its first entry; otherwise
        ' the user is asked for it.
        If loadSize(cfgFile) > 0 Then
            ReDim utDir(0 To loadSize(cfgFile))
            utDir = loadFile(cfgFile)
        Else
            ReDim utDir(0 To 0)
            configTrans()
        End If
        Dim cacheIni As String = utDir(0) & "Cache\cache.ini"
        ' The counted lines include the [Cache] header, so a count above one means at least one
        ' entry is present.
        If loadSize(cacheIni) > 1 Then
            ' Kept as read so renameFiles can write a failed entry back unchanged; its index
            ' matches the arrays that translate fills from a second read of the same file.
            dataLoaded = loadData()
            translate(loadData)
            renameFiles()
        Else
            txtMain.Text = "No Cache Files Found."
        End If
    End Sub

    Private Sub configTrans()
        fileDialog.Filter = "Unreal Tournament 2004 (UT2004.exe)|UT2004.exe"
        System.Windows.Forms.MessageBox.Show("Please locate your Unreal Tournament 2004 installation.")
        Dim resultDialog As System.Windows.Forms.DialogResult = fileDialog.ShowDialog
        If resultDialog = DialogResult.OK Then
            utDir(0) = fileDialog.FileName
            ' For a path ending in System\UT2004.exe, which is 17 characters, this leaves the root
            ' with its trailing backslash, which later code joins straight onto Cache\ and the
            ' target folders.
            utDir(0) = utDir(0).Remove(utDir(0).Length - 17, 17)
        Else
            Dim noConfig As DialogResult
            noConfig = System.Windows.Forms.MessageBox.Show("You have not configured this program yet." & vbNewLine & "Do you want to quit?", "Error", System.Windows.Forms.MessageBoxButtons.YesNo)
            If noConfig = DialogResult.Yes Then
                End
            Else
                configTrans()
            End If
        End If
        If saveFile(cfgFile, utDir) <> 0 Then
            System.Windows.Forms.MessageBox.Show("Could not save " & cfgFile)
        End If
    End Sub

    Private Function loadData()
        Dim inCache() As String
        Dim fileN As String = utDir(0) & "Cache\cache.ini"
        inCache = loadFile(fileN)
        Return inCache
    End Function

    Private Sub translate(ByRef allNames() As String)
        For indexLoc As Int32 = 0 To allNames.Length - 1
            If allNames(indexLoc) <> "[Cache]" Then
                ' For abc123=Map.ut2, cacheLoc is 6 and fileSize is 7, giving cache name abc123
                ' and file Map.ut2; the first dot is at 10, so the extension is ut2 and outText
                ' gets the three characters Map.
                Dim cacheLoc As Int32 = allNames(indexLoc).IndexOf("=")
                Dim fileSize As Int32 = allNames(indexLoc).Length - (cacheLoc + 1)
                Dim fileExtLoc As Int32 = allNames(indexLoc).IndexOf(".")
                Dim fileExtSize As Int32 = allNames(indexLoc).Length - (fileExtLoc + 1)
                ' The four arrays grow together, so one index names the same entry in each.
                ReDim Preserve cacheNames(0 To indexLoc)
                ReDim Preserve fileNames(0 To indexLoc)
                ReDim Preserve fileExtens(0 To indexLoc)
                ReDim Preserve outText(0 To indexLoc)
                cacheNames(indexLoc) = allNames(indexLoc).Substring(0, cacheLoc)
                fileNames(indexLoc) = allNames(indexLoc).Substring(cacheLoc + 1, fileSize)
                fileExtens(indexLoc) = allNames(indexLoc).Substring(fileExtLoc + 1, fileExtSize)
                outText(indexLoc) = allNames(indexLoc).Substring(cacheLoc + 1, fileExtLoc - (cacheLoc + 1))
            End If
        Next
    End Sub

    Private Sub renameFiles()
        Dim cacheIniW(0) As String
        Dim indexLoc As Int32
        For indexLoc = 0 To cacheNames.Length - 1
            Dim cacheFile As String = utDir(0) & "Cache\" & cacheNames(indexLoc) & ".uxx"
            Dim newFile As String
            Dim utFolder As String = ""
            ' An extension not listed here leaves utFolder empty, so that file lands directly in
            ' the install root.
            Select Case fileExtens(indexLoc)
                Case "ukx"
                    utFolder = "Animations\"
                Case "ka"
                    utFolder = "KarmaData\"
                Case "ut2"
                    utFolder = "Maps\"
                    ' Each map name is put in front of the existing text, so the last map moved is
                    ' shown first.
                    txtMain.Text = outText(indexLoc) & vbNewLine & txtMain.Text
                Case "ogg"
                    utFolder = "Music\"
                Case "uax"
                    utFolder = "Sounds\"
                Case "usx"
                    utFolder = "StaticMeshes\"
                Case "u"
                    utFolder = "System\"
                Case "ucl"
                    utFolder = "System\"
                Case "upl"
                    utFolder = "System\"
                Case "utx"
                    utFolder = "Textures\"
            End Select
            newFile = utDir(0) & utFolder & fileNames(indexLoc)
            Try
                ' The cached copy is deleted only after the copy succeeds; if either step throws,
                ' the entry is kept for the rewritten index.
                FileCopy(cacheFile, newFile)
                Kill(utDir(0) & "Cache\" & cacheNames(indexLoc) & ".uxx")
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
                ' A failed entry is kept, so the cached file can still be found by its real name.
                ReDim Preserve cacheIniW(0 To cacheIniW.Length)
                cacheIniW(cacheIniW.Length - 1) = dataLoaded(indexLoc)
            End Try
        Next
        ' The index is rewritten with its header and the failed entries, which clears the rest.
        cacheIniW(0) = "[Cache]"
        Dim cname As String = utDir(0) & "Cache\cache.ini"
        If saveFile(cname, cacheIniW) <> 0 Then
            MessageBox.Show("Could not save " & cname)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        End
    End Sub
End Class
