' The start (jobs 1, 2, 4) and the path kept from last time (job 11).
Public Class StartTests

    <Fact>
    Public Sub StartShowsTheWindowTheListsDateAndTheProgramsOwnFile()
        OnUi(Sub()
                 ' OnUi leaves the server unreachable, so this list is the one the form loads.
                 WorkFolder(OwnFile & vbTab & "0.0.0.1")
                 Dim form As FrmVersionChecker = StartForm()
                 Assert.NotNull(form.Icon)
                 Assert.All({form.ChkDLL, form.ChkSubFolders, form.ChkInconnus, form.ChkDifferents, form.ChkOk}, Sub(box) Assert.NotNull(box.Image))
                 Assert.Equal("Question.ico", form.ImlIco.Images.Keys(0))
                 ' The label shows the local list's last write time in day/month/year form.
                 Assert.StartsWith("Version actuelle :" & File.GetLastWriteTime("RentevanVersions.txt").ToString("dd/MM/yyyy HH:mm:ss"), form.LblDateFile.Text)
                 Dim own As ListViewItem = form.LviExeDLL.Items.Cast(Of ListViewItem).Single()
                 Assert.Equal(OwnFile, own.Text)
                 ' The only row is the program's own file. Its check reads Nouveau because its
                 ' version is above the listed 0.0.0.1.
                 Assert.Equal("Nouveau !  Référence=0.0.0.1", own.SubItems(5).Text)
                 ' A clean start opens no dialog.
                 Assert.Empty(Said)
             End Sub)
    End Sub

    <Fact>
    Public Sub LoadReportsNamesGivenTwiceAndAListItCannotRead()
        OnUi(Sub()
                 ' Names that differ only in case count as the same one. The message shows the
                 ' later line first.
                 WorkFolder("one.exe" & vbTab & "1.0" & vbLf & "One.exe" & vbTab & "2.0")
                 StartForm()
                 Assert.Equal("Doubles définitions :" & vbNewLine & "  One.exe=2.0    One.exe=1.0" & vbNewLine, Said.Single())
             End Sub, "OK")
        OnUi(Sub()
                 ' A line with no tab makes the whole list unreadable.
                 WorkFolder("one.exe 1.0")
                 StartForm()
                 Assert.StartsWith("Lecture impossible du fichier RentevanVersions.txt : ", Said.Single())
             End Sub, "OK")
    End Sub

    <Fact>
    Public Sub ThePathTypedComesBackAtTheNextStart()
        Dim typed As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        OnUi(Sub()
                 WorkFolder()
                 StartForm().TxtFolder.Text = typed
                 ' Closing the form alone doesn't store the path. The shutdown step below does,
                 ' and Reload reads back what was stored rather than the value in memory.
                 My.Forms.FrmVersionChecker.Close()
                 ' What the application framework does when the main form has closed.
                 GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnShutdown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(My.Application, Nothing)
                 My.Settings.Reload()
                 Assert.Equal(typed, StartForm().TxtFolder.Text)
             End Sub)
    End Sub

End Class
