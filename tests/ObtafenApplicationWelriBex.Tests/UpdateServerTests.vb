' The reference list kept in step with the update server (job 3) and a version sent to it (job 10), against the
' update-server stand-in.
Public Class UpdateServerTests

    <Fact>
    Public Sub ANewerListIsDownloadedThenTheNextStartSaysAJour()
        OnUi(Sub()
                 ' The server's list holds a higher version than the local one.
                 Serve(OwnFile & vbTab & "0.0.0.2")
                 WorkFolder(OwnFile & vbTab & "0.0.0.1")
                 ' Back-dating the local list makes the server's freshly written copy the newer
                 ' one.
                 File.SetLastWriteTime("RentevanVersions.txt", New Date(2020, 1, 1))
                 Dim form As FrmVersionChecker = StartForm()
                 ' The old list is kept as RentevanVersions.bak before the server's list replaces
                 ' it.
                 Assert.Equal(OwnFile & vbTab & "0.0.0.1", File.ReadAllText("RentevanVersions.bak"))
                 Assert.Equal(OwnFile & vbTab & "0.0.0.2", File.ReadAllText("RentevanVersions.txt"))
                 Assert.StartsWith("Version actuelle :" & File.GetLastWriteTime("RentevanVersions.txt").ToString("dd/MM/yyyy HH:mm:ss"), form.LblDateFile.Text)
                 Assert.Equal("Nouveau !  Référence=0.0.0.2", form.LviExeDLL.Items(0).SubItems(5).Text)
                 form.Close()
                 ' At the next start, the downloaded list is no newer on the server, so the label
                 ' ends in "A jour".
                 Assert.EndsWith("  A jour", StartForm().LblDateFile.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub WithTheServerDownTheLocalListStays()
        OnUi(Sub()
                 ' No Serve call here, so the proxy points at a port where nothing listens.
                 WorkFolder(OwnFile & vbTab & "0.0.0.1")
                 File.SetLastWriteTime("RentevanVersions.txt", New Date(2020, 1, 1))
                 Assert.Contains("  Vérification impossible", StartForm().LblDateFile.Text)
                 Assert.Equal(OwnFile & vbTab & "0.0.0.1", File.ReadAllText("RentevanVersions.txt"))
                 ' Failing to reach the server leaves the list untouched and makes no backup.
                 Assert.False(File.Exists("RentevanVersions.bak"))
             End Sub)
    End Sub

    <Fact>
    Public Sub ADoubleClickInInternalModeSendsAnUnknownFilesVersion()
        ' Internal mode depends on this domain name, and LblInternal shows it.
        Assert.Equal("RENTEVAN", Environment.UserDomainName) ' the tests run on a host named RENTEVAN (see README)
        Dim central As String = Nothing
        OnUi(Sub()
                 central = Serve("equal.exe" & vbTab & "1.2.0.0")
                 WorkFolder()
                 Dim form As FrmVersionChecker = StartForm()
                 Assert.True(form.LblInternal.Visible)
                 form.ChkInconnus.Checked = True
                 Check(form, Fixture)
                 form.LviExeDLL.Items.Cast(Of ListViewItem).Single(Function(row) row.Text = "unknown.exe").Selected = True
                 DoubleClick(form.LviExeDLL)
                 Assert.Equal("Mettre à jour la version WEB ?", Said(0))
                 ' The answers run as follows: "Yes" confirms the send, and "OK" closes the
                 ' result. The result shows the server's reply, which means the day's secu code
                 ' was accepted.
                 Assert.StartsWith("Envoie : OK" & vbNewLine & "Réponse :  OK unknown.exe=3.0.0.0", Said(1))
                 NoServer()
                 ' The second send, to an unreachable port, reaches Said(3) after its own
                 ' confirmation in Said(2) and has no reply part.
                 DoubleClick(form.LviExeDLL)
                 Assert.StartsWith("Envoie : ", Said(3))
                 Assert.DoesNotContain("Réponse", Said(3))
             End Sub, "Yes", "OK", "Yes", "OK")
        ' Only the first send reached the server, which added the new name after the existing
        ' line.
        Assert.Equal({"equal.exe" & vbTab & "1.2.0.0", "unknown.exe" & vbTab & "3.0.0.0"}, File.ReadAllLines(Path.Combine(central, "RentevanVersions.txt")))
    End Sub

End Class
