' The folder check (job 5) and the jobs on its list: choose the folder (6), write a local reference list (7), export
' (8), and the help (9).
Public Class FolderCheckTests

    ' The form started in a working folder whose list names some of the fixture's files, with every check listed.
    Private Shared Function StartListingAll(ParamArray args() As String) As FrmVersionChecker
        ' The list names equal, older, newer and text but not unknown.exe or sub\deep.dll. The
        ' folder is made current before the form starts, since the form reads
        ' ./RentevanVersions.txt as it starts.
        WorkFolder(FixtureList)
        StartListingAll = StartForm(args)
        ' ChkDifferents is left as the form starts it, so these two boxes add the unknown and
        ' up-to-date rows. With them, every fixture file can appear.
        StartListingAll.ChkInconnus.Checked = True
        StartListingAll.ChkOk.Checked = True
    End Function

    <Fact>
    Public Sub VerifierListsEachFolderAsAGroupWithEachFilesColumns()
        OnUi(Sub()
                 Dim form As FrmVersionChecker = StartListingAll()
                 ' Subfolders are searched, so deep.dll in sub is listed with the five top-level
                 ' files. The names are sorted because the dictionary keeps the list's row order.
                 Assert.Equal({"deep.dll", "equal.exe", "newer.dll", "older.exe", "text.exe", "unknown.exe"}, Check(form, Fixture).Keys.OrderBy(Function(name) name))
                 ' One group is made per folder searched, headed by its full path, with the chosen
                 ' folder first.
                 Assert.Equal({Fixture, Path.Combine(Fixture, "sub")}, form.LviExeDLL.Groups.Cast(Of ListViewGroup).Select(Function(group) group.Header))
                 Dim rows As List(Of ListViewItem) = form.LviExeDLL.Items.Cast(Of ListViewItem).ToList()
                 Assert.Same(form.LviExeDLL.Groups(1), rows.Single(Function(row) row.Text = "deep.dll").Group)
                 ' The columns for equal.exe are its file version, company and product attributes,
                 ' and product version, then the check. They are followed by runtime, PE kinds,
                 ' namespaces and references: the fixture defines one type, Fixture.equal, which
                 ' gives the namespace "Fixture | ".
                 Assert.Equal({"equal.exe", "1.2.0.0", "Fixture Co", "Fixture", "1.2.0.0", "A jour", "v4.0.30319", "ILOnly, I386", "Fixture | ", "mscorlib ; "},
                              rows.Single(Function(row) row.Text = "equal.exe").SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(column) column.Text))
                 Assert.True(form.BtnUpdate.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub TheDllAndSubfolderOptions()
        OnUi(Sub()
                 Dim form As FrmVersionChecker = StartListingAll()
                 form.ChkDLL.Checked = False
                 ' Clearing ChkDLL drops both .dll files: newer.dll at the top and deep.dll in
                 ' sub.
                 Assert.Equal({"equal.exe", "older.exe", "text.exe", "unknown.exe"}, Check(form, Fixture).Keys.OrderBy(Function(name) name))
                 form.ChkDLL.Checked = True
                 ' Clearing ChkSubFolders drops only deep.dll and leaves a single group for the
                 ' chosen folder.
                 form.ChkSubFolders.Checked = False
                 Assert.Equal({"equal.exe", "newer.dll", "older.exe", "text.exe", "unknown.exe"}, Check(form, Fixture).Keys.OrderBy(Function(name) name))
                 Assert.Equal(1, form.LviExeDLL.Groups.Count)
             End Sub)
    End Sub

    ' Versions compare as System.Version reads them (1.10 is newer than 1.9), else in string order (2.0a before 2.0b).
    <Fact>
    Public Sub EachListFilterAndTheVersionComparison()
        OnUi(Sub()
                 WorkFolder(FixtureList)
                 Dim form As FrmVersionChecker = StartForm()
                 form.ChkDifferents.Checked = False
                 form.ChkOk.Checked = True
                 Assert.Equal(New Dictionary(Of String, String) From {{"equal.exe", "A jour"}}, Check(form, Fixture))
                 form.ChkOk.Checked = False
                 form.ChkDifferents.Checked = True
                 Assert.Equal(New Dictionary(Of String, String) From {
                              {"older.exe", "ANCIEN !  Référence=1.1.0.0"}, {"newer.dll", "Nouveau !  Référence=1.9.0.0"}, {"text.exe", "ANCIEN !  Référence=2.0b"}},
                              Check(form, Fixture))
                 form.ChkDifferents.Checked = False
                 form.ChkInconnus.Checked = True
                 ' Files the list doesn't name get a single space as their check, whichever folder
                 ' they are in.
                 Assert.Equal(New Dictionary(Of String, String) From {{"unknown.exe", " "}, {"deep.dll", " "}}, Check(form, Fixture))
             End Sub)
    End Sub

    <Fact>
    Public Sub AFolderThatDoesNotExistGivesItsErrorAndAnEmptyList()
        Dim missing As String = Path.Combine(Fixture, "missing")
        OnUi(Sub()
                 WorkFolder(FixtureList)
                 ' No row is listed, and the one dialog names the missing path; it is answered
                 ' with the single "OK".
                 Assert.Empty(Check(StartForm(), missing))
                 Assert.Contains(missing, Said.Single())
             End Sub, "OK")
    End Sub

    <Fact>
    Public Sub TheFolderDialogChoiceBecomesThePath()
        Dim personal As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        OnUi(Sub()
                 WorkFolder()
                 Dim form As FrmVersionChecker = StartForm()
                 ' The box is emptied before each way of opening the dialog, so the assert can
                 ' only pass on the dialog's choice. The harness selects the "Personal" node under
                 ' the tree's root and presses OK.
                 form.TxtFolder.Text = ""
                 form.BtnSelect.PerformClick()
                 Assert.Equal(personal, form.TxtFolder.Text)
                 form.TxtFolder.Text = ""
                 DoubleClick(form.TxtFolder)
                 Assert.Equal(personal, form.TxtFolder.Text)
             End Sub, "Personal", "Personal")
    End Sub

    <Fact>
    Public Sub GenererWritesTheListedRowsAfterTheYesOnly()
        OnUi(Sub()
                 ' The "UPDATE" argument is what shows the Générer button.
                 Dim form As FrmVersionChecker = StartListingAll("UPDATE")
                 Assert.True(form.BtnUpdate.Visible)
                 Check(form, Fixture)
                 form.BtnUpdate.PerformClick()
                 ' The first click is answered "No", so the list is left exactly as written.
                 Assert.Equal(FixtureList, File.ReadAllText("RentevanVersions.txt"))
                 form.BtnUpdate.PerformClick()
                 Assert.Equal({"unknown.exe" & vbTab & "3.0.0.0", "text.exe" & vbTab & "2.0a", "older.exe" & vbTab & "1.0.0.0",
                               "newer.dll" & vbTab & "1.10.0.0", "equal.exe" & vbTab & "1.2.0.0", "deep.dll" & vbTab & "1.0.0.0"},
                              File.ReadAllLines("RentevanVersions.txt"))
             End Sub, "No", "Yes")
    End Sub

    <Fact>
    Public Sub ExporterWritesTheListAsCsvToTheFileNamed()
        OnUi(Sub()
                 Dim form As FrmVersionChecker = StartListingAll()
                 Check(form, Fixture)
                 form.BtnPrint.PerformClick()
                 Dim lines() As String = File.ReadAllLines("export.csv")
                 Assert.StartsWith("Analyse des versions;;;;;;", lines(0))
                 ' The file starts with four lines before the rows: title, folder, a blank line
                 ' and the column header. That makes 4 + 6 lines for the six files.
                 Assert.Equal({"Dossier :" & Fixture, "", "Chemin;Programme;Version;Société;Produit;Version Produit;Vérification;Framework;Architecture;Namespsaces;Dependances;"}, lines.Skip(1).Take(3))
                 Assert.Equal(4 + 6, lines.Length)
                 Assert.Contains(Fixture & ";older.exe;1.0.0.0;Fixture Co;Fixture;1.0.0.0;ANCIEN !  Référence=1.1.0.0;v4.0.30319;ILOnly, I386;Fixture | ;mscorlib ; ;", lines)
                 File.Delete("export.csv")
                 ' The input box is answered with an empty text, which the harness turns into
                 ' Cancel, so nothing is written.
                 form.BtnPrint.PerformClick()
                 Assert.False(File.Exists("export.csv"))
                 ' The name typed points into a subfolder of the work folder that doesn't exist,
                 ' so saving fails. Its message is answered with the last "OK".
                 form.BtnPrint.PerformClick()
                 Assert.StartsWith("Sauvegarde impossible : ", Said.Last())
             End Sub, "export.csv", "", Path.Combine("missing", "export.csv"), "OK")
    End Sub

    <Fact>
    Public Sub HelpShowsTheHelpText()
        OnUi(Sub()
                 WorkFolder()
                 StartForm().BtnHelp.PerformClick()
                 ' One dialog opens, and it is answered with "OK".
                 Assert.StartsWith("Ce logiciel permet de vérifier les versions des programmes conçus par ObtaFen.", Said.Single())
             End Sub, "OK")
    End Sub

End Class
