Imports System.IO
Imports System.Net
Imports System.Reflection

Public Class FrmVersionChecker

    ''' <summary>
    ''' Maps each lower-cased, trimmed file name from the reference versions file to its reference
    ''' version string. LoadExe fills it and AddExe reads it to set each row's status text.
    ''' </summary>
    Private Exe As New Dictionary(Of String, String) ' Table des reponses du fichier référence
    ''' <summary>
    ''' When True, AddExe extracts each file's associated icon into ImlIco. It is set for the
    ''' startup row and for any scanned folder whose path does not begin with two backslashes.
    ''' </summary>
    Private IconDisplay As Boolean

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fonction de démarrage de la fiche - ' Fonction de démarrage de la fiche - ' Fonction de démarrage de la fiche
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub FrmVersionChecker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The order of calls matters. LoadExe sets the date label that CheckWeb's FileInfo calls
        ' append to, and fills Exe from the local file. CheckWeb may then replace and reload that
        ' file. Only after that does MyIcon list this program against the final table.
        Cursor.Current = Cursors.WaitCursor
        ' Shows the form before the blocking network check, so the window is on screen while it
        ' waits.
        Show() ' Affiche la fiche
        LoadExe()
        CheckWeb() ' Recherche de la mise à jour du fichier REF sur le WEB avant de charger l'image de l'exe
        MyIcon()

        ' The expert update button appears only when the command line carries the exact argument
        ' UPDATE.
        If My.Application.CommandLineArgs.Contains("UPDATE") Then ' Vérification de la présence du mode update
            BtnUpdate.Visible = True
        End If
        ' The internal label shows only when the user's domain name equals this fixed value; the
        ' same test gates web updates in LviExeDLL_DoubleClick.
        If Environment.UserDomainName = "RENTEVAN" Then ' Vérification de la présence du mode niveau
            LblInternal.Visible = True
        End If

        ' Pressing Enter anywhere on the form runs the scan.
        AcceptButton = BtnVerif

        ' The folder dialog starts at the program's own base directory.
        SelectFolder.SelectedPath = AppDomain.CurrentDomain.BaseDirectory

        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Lists this program's own executable, built from the application folder and assembly name, as
    ''' a single ungrouped row. This shows its status against the reference table at startup.
    ''' </summary>
    Private Sub MyIcon()
        IconDisplay = True
        LviExeDLL.Items.Clear()
        AddExe(Path.Combine(My.Application.Info.DirectoryPath, My.Application.Info.AssemblyName & ".exe"), Nothing)
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fonction d'ajout d'une ligne d'un exe - ' Fonction d'ajout d'une ligne d'un exe - ' Fonction d'ajout d'une ligne d'un exe - ' 
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub AddExe(fn As String, lvg As ListViewGroup)
        ' Stays -1 until a row is added, so the final catch writes an error only into a row that
        ' exists.
        Dim i As Integer = -1
        ' An empty txtinfo means the file gets no row at all. A known file gets a status text and
        ' an unknown one gets a single space.
        Dim txtinfo As String = ""

        ' Lower-cased to match the keys LoadExe stores in Exe.
        Dim fname As String = Path.GetFileName(fn).ToLower

        Try
            ' If reading the version resource throws, the outer catch runs with i still -1 and the
            ' file is silently left out.
            Dim fileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(fn)

            ' link check with RentevanVersions.txt
            Dim Retour As Integer
            Dim InAsm As Assembly
            Try
                ' LoadFrom fails for files that are not managed assemblies. InAsm then stays
                ' Nothing, and the assembly-based columns fall back to empty text or
                ' FileVersionInfo data.
                InAsm = Assembly.LoadFrom(fn)
            Catch ex As Exception
                InAsm = Nothing
            End Try

            Try ' erreur sur EXE non preprgrammé

                ' A known file whose status filter is unticked keeps txtinfo empty and gets no
                ' row. For example, with only ChkDifferents ticked, a file whose version equals
                ' the reference is hidden.
                If Exe.ContainsKey(fname) Then
                    ' 1 Clée existante
                    Retour = Compare(fileVersionInfo.FileVersion, Exe(fname))
                    If ChkOk.Checked AndAlso Retour = 0 Then txtinfo = "A jour"
                    If ChkDifferents.Checked AndAlso Retour < 0 Then txtinfo = "ANCIEN !  Référence=" & Exe(fname)
                    If ChkDifferents.Checked AndAlso Retour > 0 Then txtinfo = "Nouveau !  Référence=" & Exe(fname)
                ElseIf ChkInconnus.Checked Then
                    ' 2 clé non existante
                    txtinfo = " "
                End If

            Catch ex As Exception
                ' 3 lecture impossible
                txtinfo = ""
            End Try

            ' Columns are appended in a fixed order: name, file version (1), company (2), product
            ' (3), assembly or product version (4), status (5), framework (6), PE kind (7),
            ' namespaces (8), dependencies (9). BtnUpdate_Click and LviExeDLL_DoubleClick read
            ' subitems 1 and 5 by index, so this order must be kept. Each column has its own Try,
            ' so a failure still adds a placeholder and keeps later columns aligned.
            If txtinfo <> "" Then
                If IconDisplay Then
                    Try
                        Dim MyIcone = Drawing.Icon.ExtractAssociatedIcon(fn)
                        ' Each row adds its own image, so the row's image index is the image count
                        ' minus one.
                        ImlIco.Images.Add(MyIcone)
                    Catch ex As Exception
                        ' On extraction failure the first image is appended again, so index
                        ' Count-1 still matches this row.
                        ImlIco.Images.Add(ImlIco.Images(0))
                    End Try
                    i = LviExeDLL.Items.Add(fname, ImlIco.Images.Count - 1).Index
                Else
                    i = LviExeDLL.Items.Add(fname).Index
                End If
                LviExeDLL.Items(i).SubItems.Add(fileVersionInfo.FileVersion)
                Try
                    LviExeDLL.Items(i).SubItems.Add(fileVersionInfo.CompanyName)
                Catch ex As Exception
                    LviExeDLL.Items(i).SubItems.Add("")
                End Try
                Try
                    LviExeDLL.Items(i).SubItems.Add(fileVersionInfo.ProductName)
                Catch ex As Exception
                    LviExeDLL.Items(i).SubItems.Add("")
                End Try
                Try
                    If IsNothing(InAsm) Then
                        LviExeDLL.Items(i).SubItems.Add(fileVersionInfo.ProductVersion)
                    Else
                        ' For managed assemblies the assembly version is shown instead of the
                        ' product version.
                        LviExeDLL.Items(i).SubItems.Add(InAsm.GetName.Version.ToString)
                    End If
                Catch ex As Exception
                    LviExeDLL.Items(i).SubItems.Add("")
                End Try
                Try
                    LviExeDLL.Items(i).SubItems.Add(txtinfo)
                Catch ex As Exception
                    LviExeDLL.Items(i).SubItems.Add("")
                End Try
                ' Set in the framework block and read when building the PE kind column, so those
                ' two blocks must keep this order.
                Dim ISDebug As Boolean
                Try
                    If Not IsNothing(InAsm) Then

                        ' Get The Runtime Framework Version
                        Try
                            Dim MyCustomAttributes() As Object = InAsm.GetCustomAttributes(True)
                            ' First throws when the assembly has no TargetFrameworkAttribute. The
                            ' catch then shows ImageRuntimeVersion instead, and ISDebug stays
                            ' False.
                            Dim TargetFrameworkAttribute As System.Runtime.Versioning.TargetFrameworkAttribute = MyCustomAttributes.OfType(Of System.Runtime.Versioning.TargetFrameworkAttribute).First
                            LviExeDLL.Items(i).SubItems.Add(TargetFrameworkAttribute.FrameworkDisplayName)

                            ' Get the is debug from Debug attribut
                            Dim DebuggableAttribute As System.Diagnostics.DebuggableAttribute = MyCustomAttributes.OfType(Of System.Diagnostics.DebuggableAttribute).FirstOrDefault
                            If Not IsNothing(DebuggableAttribute) Then
                                ' JIT tracking being enabled is taken as the sign of a debug build
                                ' and adds ", Debug" to the next column.
                                ISDebug = DebuggableAttribute.IsJITTrackingEnabled
                            Else
                                ISDebug = False
                            End If

                        Catch ex As Exception
                            LviExeDLL.Items(i).SubItems.Add(InAsm.ImageRuntimeVersion)
                        End Try
                    Else
                        LviExeDLL.Items(i).SubItems.Add("")
                    End If
                Catch ex As Exception
                    LviExeDLL.Items(i).SubItems.Add("")
                End Try
                Try
                    If Not IsNothing(InAsm) Then
                        Try
                            Dim machine As Reflection.ImageFileMachine
                            Dim peKind As Reflection.PortableExecutableKinds

                            ' Fills both out parameters. For example, peKind ILOnly and machine
                            ' I386 with ISDebug set give the text "ILOnly, I386, Debug".
                            InAsm.ManifestModule.GetPEKind(peKind, machine)
                            If ISDebug Then
                                LviExeDLL.Items(i).SubItems.Add(peKind.ToString & ", " & machine.ToString & ", Debug")
                            Else
                                LviExeDLL.Items(i).SubItems.Add(peKind.ToString & ", " & machine.ToString)
                            End If
                        Catch ex As Exception
                            LviExeDLL.Items(i).SubItems.Add(InAsm.ImageRuntimeVersion)
                        End Try
                    Else
                        LviExeDLL.Items(i).SubItems.Add("")
                    End If
                Catch ex As Exception
                    LviExeDLL.Items(i).SubItems.Add("")
                End Try
                Try
                    Dim Namespaces As String = ""
                    If Not IsNothing(InAsm) Then
                        ' Takes the distinct namespaces of all types. GetTypes can throw when
                        ' dependent assemblies cannot be loaded, and the catch then leaves this
                        ' column empty.
                        Dim NS = From c In InAsm.GetTypes() Select c.Namespace Distinct
                        For Each Str As String In NS
                            ' Skips types with no namespace and the VB My namespaces (those ending
                            ' in .My or containing .My.), then joins the rest, each followed by "
                            ' | ".
                            If Str IsNot Nothing AndAlso (Not Str.EndsWith(".My") And Not Str.Contains(".My.")) Then
                                Namespaces &= Str & " | "
                            End If
                        Next
                    End If
                    LviExeDLL.Items(i).SubItems.Add(Namespaces)
                Catch ex As Exception
                    LviExeDLL.Items(i).SubItems.Add("")
                End Try

                Try

                    Dim Dependencies As String = ""
                    If Not IsNothing(InAsm) Then
                        Dim listAssemblies() As AssemblyName = InAsm.GetReferencedAssemblies
                        ' Referenced assembly names are deduplicated and each is followed by " ;
                        ' ".
                        Dim RefNames As List(Of String) = (From r In listAssemblies Select r.Name _
                                   Distinct).ToList
                        For Each refName As String In RefNames
                            Dependencies &= refName & " ; "
                        Next
                    End If
                    LviExeDLL.Items(i).SubItems.Add(Dependencies)
                Catch ex As Exception
                    LviExeDLL.Items(i).SubItems.Add("")
                End Try

                ' Rows from AddFolder join their folder's group. The startup row from MyIcon
                ' passes Nothing and stays ungrouped.
                If Not IsNothing(lvg) Then  ' gestion des groupes de LVI
                    Try
                        LviExeDLL.Items(i).Group = lvg
                    Catch ex As Exception
                    End Try
                End If
            End If
        Catch ex As Exception
            ' An error raised after the row exists is appended as an extra trailing cell; raised
            ' earlier, the file simply does not appear.
            If i >= 0 Then LviExeDLL.Items(i).SubItems.Add("Err:" & ex.Message)
        End Try
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fonction d'appel verification versions  - ' Fonction d'appel verification versions  - ' Fonction d'appel verification versions  -' 
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub BtnVerif_Click(sender As Object, e As EventArgs) Handles BtnVerif.Click
        Cursor.Current = Cursors.WaitCursor
        pbRun.BringToFront()
        pbRun.Show()

        ' gestion dynamique de la visibilité de l'icone par rapport au mode fichie local ou réseau
        IconDisplay = Not (TxtFolder.Text.StartsWith("\\"))

        ' Layout is suspended while the whole list is rebuilt. The Clear below also drops the
        ' startup row and all previous groups.
        LviExeDLL.SuspendLayout()

        LviExeDLL.Items.Clear()
        LviExeDLL.Groups.Clear()
        AddFolder(TxtFolder.Text)

        LviExeDLL.ResumeLayout()
        ' The reference-file writer is offered only once there is at least one row to write.
        BtnUpdate.Enabled = (LviExeDLL.Items.Count > 0)

        pbRun.Hide()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds one list group per folder, keyed and named by its full path, then rows for its files.
    ''' When ChkSubFolders is ticked it recurses depth first into each subfolder. Export reads the
    ''' group name back as the path column.
    ''' </summary>
    Private Sub AddFolder(folder As String)

        Dim lvg As ListViewGroup = LviExeDLL.Groups.Add(folder, folder)
        lvg.Name = folder
        ' The bar cycles as an activity marker, not a percentage: it climbs by one per folder and
        ' jumps back to 5 on reaching Maximum minus one.
        If pbRun.Value = pbRun.Maximum - 1 Then
            pbRun.Value = 5
        Else
            pbRun.Value += 1
        End If

        Try
            Dim files As IEnumerable
            If ChkDLL.Checked Then
                ' With ChkDLL ticked, a folder's DLLs are listed before its EXEs.
                files = Directory.GetFiles(folder, "*.dll").Concat(Directory.GetFiles(folder, "*.exe"))
            Else
                files = Directory.GetFiles(folder, "*.exe")
            End If

            For Each fileName As String In files
                Try
                    AddExe(fileName, lvg)
                Catch ex As Exception
                End Try
            Next

            If ChkSubFolders.Checked Then
                For Each Sfolder As String In Directory.GetDirectories(folder)
                    Try
                        AddFolder(Sfolder)
                    Catch ex As Exception

                    End Try
                Next
            End If
        Catch ex As Exception
            ' A folder that cannot be listed shows one message box and returns. Its group stays,
            ' empty, and a recursive caller carries on with the next sibling folder.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fonction d'enregistrement du fichier de versions - ' Fonction d'enregistrement du fichier de versions - ' Fonction d'enregistrement du fichier de versions
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub BtnUpdate_Click(sender As Object, e As EventArgs) Handles BtnUpdate.Click
        Dim Tcom As Integer = LviExeDLL.Items.Count
        Dim i As Integer
        ' A VB array declared with bound Tcom has Tcom+1 slots, so the last slot stays Nothing.
        ' Sort places Nothing first, Reverse moves it last, and the IsNothing test below skips it.
        Dim tab(Tcom) As String
        Dim tabSplit() As String
        Dim Last As String = ""
        Dim separator As Char = ControlChars.Tab

        If MsgBox("Attention écrase le fichier des versions actuelles !" & vbNewLine &
                  "Génère un fichier local des versions qui sera privilégié sur celui présent en ligne." & vbNewLine &
                  "Ce mode est a utliser seulement par des personnes expertes !" & vbNewLine &
                  "Voulez vous continuer ?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Expert mode") = MsgBoxResult.No Then
            Exit Sub
        End If


        Cursor.Current = Cursors.WaitCursor
        Try
            ' Uses the same relative path as LoadExe and CheckWeb, resolved against the current
            ' directory, and overwrites the file rather than appending.
            Using LeFichier As New StreamWriter("./RentevanVersions.txt", False)
                For i = 0 To Tcom - 1
                    ' Names are padded to 100 characters, so sorting whole lines orders by name
                    ' first and then by version text.
                    tab(i) = LviExeDLL.Items(i).Text.PadRight(100).ToLower & ControlChars.Tab & LviExeDLL.Items(i).SubItems(1).Text
                Next
                Array.Sort(tab)
                ' Descending order puts the highest version text first for each repeated name, and
                ' Last keeps only that first line per name. For example, rows a.dll 1.0 and a.dll
                ' 2.0 write only a.dll 2.0. The comparison with Last uses the padded name.
                Array.Reverse(tab)
                For i = 0 To tab.Length - 1
                    If Not IsNothing(tab(i)) Then
                        tabSplit = tab(i).Split(separator)
                        If tabSplit(0) <> Last Then
                            ' Written as trimmed name, tab, version, which is the format LoadExe
                            ' splits.
                            LeFichier.WriteLine(tabSplit(0).Trim & ControlChars.Tab & tabSplit(1).Trim)
                            Last = tabSplit(0)
                        End If
                    End If
                Next
            End Using
        Catch ex As Exception
            MsgBox("Sauvegarde impossible : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fonction de chargement du fichier des version - ' Fonction de chargement du fichier des version - ' Fonction de chargement du fichier des version - '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub LoadExe()
        ' Reads the reference file line by line into Exe and stamps the label with the file's last
        ' write time.
        Dim RL, ts(), r0, r1 As String
        Dim separator As Char = ControlChars.Tab
        Dim Dbp As String = ""

        ' With no file present, Exe keeps its current content and the label is left unchanged.
        If File.Exists("./RentevanVersions.txt") Then

            Try
                ' Cleared so that a reload after a download replaces entries rather than merging
                ' them.
                Exe.Clear()
                LblDateFile.Text = "Version actuelle :" & File.GetLastWriteTime("./RentevanVersions.txt").ToString("dd/MM/yyyy HH:mm:ss") & " "
                Using LeFichier As New StreamReader("./RentevanVersions.txt")
                    While LeFichier.EndOfStream = False
                        RL = LeFichier.ReadLine
                        If RL <> "" Then
                            ts = RL.Split(separator)
                            r0 = ts(0).Trim.ToLower
                            ' A non-empty line without a tab throws here. The outer catch reports
                            ' it, and lines after it are not loaded, so Exe is left partly filled.
                            r1 = ts(1).Trim
                            Try
                                ' Dictionary.Add throws on a duplicate key. The first value is
                                ' kept, and both values are collected in Dbp for one message after
                                ' the read.
                                Exe.Add(r0, r1)
                            Catch ex As Exception
                                Dbp &= "  " & ts(0) & "=" & ts(1) & "    " & ts(0) & "=" & Exe(r0) & vbNewLine
                            End Try
                        End If

                    End While
                End Using
                If Dbp <> "" Then MsgBox("Doubles définitions :" & vbNewLine & Dbp)
            Catch ex As Exception
                MsgBox("Lecture impossible du fichier RentevanVersions.txt : " & ex.Message & vbNewLine & vbNewLine &
                       "S'il est inexistant il va être téléchargé.", MsgBoxStyle.Exclamation)
            End Try
        End If
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fonction de vérification du fichier sur le web - ' Fonction de vérification du fichier sur le web - ' Fonction de vérification du fichier sur le web
    ' copie si plus récent du fichier WEB versions - ' copie si plus récent du fichier WEB versions - ' copie si plus récent du fichier WEB versions
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub CheckWeb()
        ' Asks the server for a date text and downloads a new reference file only when that date
        ' is later than the local file's last write time. During the swap the old file is kept as
        ' a .bak copy.
        Dim myWebClient As New WebClient()
        Dim TxtDate As String

        Try
            If My.Computer.Network.IsAvailable Then
                TxtDate = myWebClient.DownloadString("http://update.vendor.example/API/version.php")

                ' Vérification de la date retournée
                If IsDate(TxtDate) Then
                    ' The date and time parts are combined into one DateTime for the comparison.
                    Dim Datev As DateTime = DateValue(TxtDate).Date
                    Datev += TimeValue(TxtDate).TimeOfDay

                    ' Zero or negative seconds means the remote date is not newer. When the local
                    ' file is missing, GetLastWriteTime returns a far-past placeholder, so any
                    ' valid remote date triggers a download.
                    If DateDiff(DateInterval.Second, File.GetLastWriteTime("./RentevanVersions.txt"), Datev) <= 0 Then
                        FileInfo("A jour", TxtDate)
                    Else
                        ' Suppression du fichier back s'il est présent
                        If FileIO.FileSystem.FileExists("./RentevanVersions.bak") Then FileIO.FileSystem.DeleteFile("./RentevanVersions.bak")
                        ' The file is renamed rather than copied, so the download writes a fresh
                        ' file, and the .bak can be restored on failure.
                        If FileIO.FileSystem.FileExists("./RentevanVersions.txt") Then FileIO.FileSystem.RenameFile("./RentevanVersions.txt", "RentevanVersions.bak")

                        Try
                            myWebClient.DownloadFile("http://update.vendor.example/RentevanVersions.txt", "RentevanVersions.txt")
                            FileInfo("Nouveau fichier téléchargé", TxtDate)
                            ' Reloads so that Exe reflects the downloaded file.
                            LoadExe()
                        Catch ex As Exception
                            FileInfo("Téléchargement impossible", ex.Message)
                            ' Copies the previous file back. If no .bak exists to restore, this
                            ' throws, and the outer catch reports that message instead.
                            FileIO.FileSystem.CopyFile("./RentevanVersions.bak", "./RentevanVersions.txt")
                        End Try
                    End If
                Else
                    ' Any reply that does not parse as a date is shown as the tooltip detail.
                    FileInfo("Vérification impossible", TxtDate)
                End If
            Else
                FileInfo("Vérification impossible", "Pas de réseau")
            End If

        Catch ex As Exception
            FileInfo("Vérification impossible", ex.Message)
        End Try
    End Sub

    ''''''''''''''''''''''''''''''''''''''
    ' Fonction de mise à jour de l'info  - ' Fonction de mise à jour de l'info  - ' Fonction de mise à jour de l'info  - 
    ' sur le fichier version: date ou internet - ' sur le fichier version: date ou internet - ' sur le fichier version: date ou internet
    ''''''''''''''''''''''''''''''''''''''
    Private Sub FileInfo(ms As String, mstt As String)
        ' Appends the short status to the date label and puts the detail in its tooltip. Several
        ' calls stack their statuses on the label, while the tooltip keeps only the last detail.
        LblDateFile.Text &= "  " & ms
        MyToolTips.SetToolTip(LblDateFile, mstt)
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fonction de séléction du répertoire à analyser - ' Fonction de séléction du répertoire à analyser - ' Fonction de séléction du répertoire à analyser - 
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub BtnSelect_Click(sender As Object, e As EventArgs) Handles BtnSelect.Click
        If SelectFolder.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Blank selections are ignored, which keeps the previous folder text.
            If SelectFolder.SelectedPath.Trim <> "" Then
                TxtFolder.Text = SelectFolder.SelectedPath
            End If
        End If
    End Sub
    Private Sub TxtFolder_DoubleClick(sender As Object, e As EventArgs) Handles TxtFolder.DoubleClick
        ' Opens the same folder dialog when the folder box is double-clicked.
        BtnSelect_Click(Nothing, Nothing)
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fonction de double clic sur un item de la liste - ' Fonction de double clic sur un item de la liste - ' Fonction de double clic sur un item de la liste - '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub LviExeDLL_DoubleClick(sender As Object, e As EventArgs) Handles LviExeDLL.DoubleClick
        ' Acts only for the fixed domain name, and only on rows whose status (subitem 5) is newer
        ' than the reference or a single space for an unknown file. It posts the file name and
        ' file version (subitem 1) as form fields to the update API, then shows the HTTP status
        ' and reply body.
        Dim sfn As String
        Dim f As String
        Dim rs As String

        If Environment.UserDomainName = "RENTEVAN" Then

            ' Si l'élément sélectionné exis pas dans la base web
            If (LviExeDLL.SelectedItems(0).SubItems(5).Text.Contains("Nouveau !") _
      Or LviExeDLL.SelectedItems(0).SubItems(5).Text = " ") _
     AndAlso MsgBox("Mettre à jour la version WEB ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                sfn = LviExeDLL.SelectedItems(0).Text
                f = LviExeDLL.SelectedItems(0).SubItems(1).Text

                Dim req As WebRequest
                req = WebRequest.Create("http://update.vendor.example/API/update.php")
                req.Method = "POST"

                ' Builds a number from the current day, month and year and sends it as the secu
                ' form field.
                Dim mm As String = ((Now.Day * 100) + (Now.Month * 10) + Now.Year).ToString
                Dim content As String = "key=" & WebUtility.UrlEncode(sfn) & "&value=" & WebUtility.UrlEncode(f) & "&secu=" & mm
                Dim bin() As Byte = System.Text.Encoding.UTF8.GetBytes(content)
                CType(req, HttpWebRequest).UserAgent = "ObtaFen Update"
                req.ContentType = "application/x-www-form-urlencoded"
                ' The content length must be set to the byte count before the request stream is
                ' opened.
                req.ContentLength = bin.Length

                Try
                    Dim os As Stream = req.GetRequestStream()
                    os.Write(bin, 0, bin.Length)
                    os.Close()

                    Using response As WebResponse = req.GetResponse()
                        rs = CType(response, HttpWebResponse).StatusDescription & vbNewLine & "Réponse : "
                        os = response.GetResponseStream()
                        Dim sr As StreamReader = New StreamReader(os)
                        Dim txt As String = sr.ReadToEnd()
                        rs &= " " & txt
                        sr.Close()
                        os.Close()
                    End Using
                Catch ex As Exception
                    ' A failed post, or an error status raised by GetResponse, lands here, and its
                    ' message is shown instead of a reply.
                    rs = ex.Message
                End Try

                ' The reference file is fetched only by CheckWeb at startup, hence the restart
                ' hint.
                MsgBox("Envoie : " & rs & vbNewLine & vbNewLine &
                "Pensez à relancer les logiciel pour obtenir la nouvelle verison du fichier", MsgBoxStyle.Information)
            End If

        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fonction de comparaison de versions - ' Fonction de comparaison de versions - ' Fonction de comparaison de versions - 
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function Compare(exeVer As String, ref As String) As Integer
        If exeVer = ref Then Return 0
        Try
            Dim v1 As New Version(exeVer.Replace(",", "."))
            Dim v2 As New Version(ref.Replace(",", "."))
            Return (v1.CompareTo(v2))
        Catch ex As Exception
            ' 1.02>1.01
            If exeVer < ref Then Return -1 Else Return 1

        End Try
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fonction de présentation - ' Fonction de présentation - ' Fonction de présentation -
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub BtnHelp_Click(sender As Object, e As EventArgs) Handles BtnHelp.Click
        ' The help text is built line by line and shown in a single message box.
        Dim aide As String = ""
        aide &= "Ce logiciel permet de vérifier les versions des programmes conçus par ObtaFen." & vbNewLine
        aide &= "Pour obtenir les mises à jour contactez votre revendeur." & vbNewLine
        aide &= "La vérification s'effectue par rapport à une liste se trouvant sur un des serveurs de ObtaFen." & vbNewLine
        aide &= "La liste est synchronisée à chaque démarrage si la version locale est plus ancienne que la version centrale." & vbNewLine & vbNewLine
        aide &= "Pour toute question veuillez contactez par mail : support@vendor.example" & vbNewLine
        aide &= "Attention le temps d'analyse peut être long sur de grandes arborescences." & vbNewLine

        MsgBox(aide)
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Fonction d'exportation' Fonction d'exportation' Fonction d'exportation' Fonction d'exportation' 
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub BtnPrint_Click(sender As Object, e As EventArgs) Handles BtnPrint.Click

        ' Writes a semicolon-separated file: a title line with the current date and time, the
        ' folder line, a blank line, a header of "Chemin" plus every column title, then one line
        ' per row.
        Dim rs As String = InputBox("Nom du fichier : ", "Export", "export.csv")
        Dim txt As String
        Cursor.Current = Cursors.WaitCursor
        ' Cancelling the InputBox returns an empty string, so nothing is written.
        If Not String.IsNullOrWhiteSpace(rs) Then
            Try
                ' A relative name resolves against the current directory, and Encoding.Default
                ' uses the platform's default text encoding.
                Using LeFichier As New StreamWriter(rs, False, System.Text.Encoding.Default)
                    LeFichier.WriteLine("Analyse des versions" & ";;;;;;" & Now.ToLongDateString & " " & Now.ToShortTimeString)
                    LeFichier.WriteLine("Dossier :" & TxtFolder.Text)
                    LeFichier.WriteLine("")
                    txt = "Chemin" & ";"
                    For i As Integer = 0 To LviExeDLL.Columns.Count - 1
                        txt &= LviExeDLL.Columns(i).Text & ";"
                    Next
                    LeFichier.WriteLine(txt)
                    For i As Integer = 0 To LviExeDLL.Items.Count - 1
                        txt = ""
                        ' The group name is the folder path. The ungrouped startup row has no path
                        ' cell, so its values sit one column left of the header.
                        If Not IsNothing(LviExeDLL.Items(i).Group) Then
                            txt &= LviExeDLL.Items(i).Group.Name & ";"
                        End If
                        ' An error text appended by AddExe appears here as an extra trailing cell.
                        For j As Integer = 0 To LviExeDLL.Items(i).SubItems.Count - 1
                            txt &= LviExeDLL.Items(i).SubItems(j).Text & ";"
                        Next
                        LeFichier.WriteLine(txt)
                    Next
                End Using
            Catch ex As Exception
                MsgBox("Sauvegarde impossible : " & ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End If
        Cursor.Current = Cursors.Default
    End Sub


End Class
