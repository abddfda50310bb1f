' Test harness: runs the tests one at a time on one UI thread, as the program runs, starts the main form as the
' program does, gives each test a working folder and the update-server stand-in, and plays the user who answers
' the dialogs that the form opens.
Imports System.Collections.Concurrent
Imports System.Collections.ObjectModel
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Microsoft.VisualBasic.ApplicationServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Harness

    Friend Const OwnFile As String = "obtafenapplicationwelribex.exe"

    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly UiThread As Thread = StartUiThread()

    ' What the dialogs said, in the order they opened, since the test began.
    Friend ReadOnly Said As New List(Of String)
    Private ReadOnly Answers As New Queue(Of String)
    Private ReadOnly Answered As New List(Of Form)
    Private ReadOnly Servers As New List(Of HttpListener)

    Private Function StartUiThread() As Thread
        Dim ui As New Thread(Sub()
                                 Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                                 AddHandler timer.Tick, AddressOf AnswerDialogs
                                 timer.Start()
                                 For Each body As Action In Work.GetConsumingEnumerable()
                                     body()
                                 Next
                             End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Return ui
    End Function

    ' Runs a test's body on the UI thread, with the update server out of reach unless the body serves it, and the
    ' user's answers to the dialogs it opens in turn: a button's text, the text typed into an input box before OK, or
    ' the folder chosen in a folder dialog before OK. Every form and server is closed after it; a failure is passed on.
    Sub OnUi(body As Action, ParamArray userAnswers() As String)
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim()
            Work.Add(Sub()
                         Said.Clear()
                         Answered.Clear()
                         Answers.Clear()
                         For Each answer As String In userAnswers
                             Answers.Enqueue(answer)
                         Next
                         Try
                             NoServer()
                             body()
                         Catch ex As Exception
                             failure = ExceptionDispatchInfo.Capture(ex)
                         Finally
                             For Each open As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form).ToList()
                                 open.Close()
                             Next
                             Servers.ForEach(Sub(server) server.Close())
                             Servers.Clear()
                             done.Set()
                         End Try
                     End Sub)
            If Not done.Wait(TimeSpan.FromMinutes(1)) Then Throw New TimeoutException("The UI thread is still busy: a dialog left open?")
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ' Answers the dialog that is open, as a user would; one left without an answer is closed.
    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each dialog As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form).ToList()
            If Not dialog.Modal OrElse Answered.Contains(dialog) Then Continue For
            Answered.Add(dialog) ' until it hides: a dialog can be shown again
            AddHandler dialog.VisibleChanged, Sub() If Not dialog.Visible Then Answered.Remove(dialog)
            Dim message As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Said.Add(If(message Is Nothing, dialog.Text, CStr(message.GetValue(dialog))))
            If Answers.Count = 0 Then
                dialog.Close()
                Continue For
            End If
            Dim answer As String = Answers.Dequeue()
            Dim input As TextBox = dialog.Controls.OfType(Of TextBox).FirstOrDefault()
            If input IsNot Nothing Then
                input.Text = answer
                answer = If(answer = "", "Cancel", "OK")
            End If
            Dim folders As TreeView = Descendants(dialog).OfType(Of TreeView).FirstOrDefault()
            If folders IsNot Nothing Then
                folders.SelectedNode = folders.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(node) node.Text = answer)
                answer = "OK"
            End If
            Descendants(dialog).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = answer).PerformClick()
        Next
    End Sub

    Private Function Descendants(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    ' The main form as the program makes it (My.Forms, as My.MyApplication.OnCreateMainForm), shown. As at the
    ' program's start, My.Application describes the program's own file and holds its arguments.
    Function StartForm(ParamArray args() As String) As FrmVersionChecker
        GetType(ApplicationBase).GetField("m_AssemblyInfo", BindingFlags.NonPublic Or BindingFlags.Instance).
            SetValue(My.Application, New AssemblyInfo(GetType(FrmVersionChecker).Assembly))
        GetType(ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).
            SetValue(My.Application, New ReadOnlyCollection(Of String)(args))
        Dim form As FrmVersionChecker = My.Forms.FrmVersionChecker
        form.Show()
        Return form
    End Function

    ' A fresh working folder, made the current one (the program reads ./RentevanVersions.txt), with the given list.
    Function WorkFolder(Optional list As String = Nothing) As String
        Dim folder As String = NewFolder("work", list)
        Environment.CurrentDirectory = folder
        Return folder
    End Function

    ' A fresh temporary folder, holding the given reference list if any.
    Private Function NewFolder(kind As String, Optional list As String = Nothing) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "welribex-" & kind & "-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        If list IsNot Nothing Then File.WriteAllText(Path.Combine(folder, "RentevanVersions.txt"), list)
        Return folder
    End Function

    ' Starts the update-server stand-in on a free port with the given central list in the returned folder, and points
    ' the program's requests at it, as the http_proxy setting does.
    Function Serve(list As String) As String
        Dim folder As String = NewFolder("server", list)
        Dim port As Integer = FreePort()
        Servers.Add(UpdateServer.Start(folder, port))
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
        Return folder
    End Function

    ' Points the program's requests at a port where nothing listens: the server can't be asked.
    Sub NoServer()
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & FreePort())
    End Sub

    Private Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    ' Vérifier on the folder: each row's name and check.
    Function Check(form As FrmVersionChecker, folder As String) As Dictionary(Of String, String)
        form.TxtFolder.Text = folder
        form.BtnVerif.PerformClick()
        Return form.LviExeDLL.Items.Cast(Of ListViewItem).ToDictionary(Function(row) row.Text, Function(row) row.SubItems(5).Text)
    End Function

    ' A user's double click on the control.
    Sub DoubleClick(target As Control)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    ' A folder of small assemblies with known file versions, one in a subfolder; FixtureList names some of them.
    Friend ReadOnly Fixture As String = MakeFixture()
    Friend ReadOnly FixtureList As String = String.Join(vbLf, "equal.exe" & vbTab & "1.2.0.0", "older.exe" & vbTab & "1.1.0.0",
                                                        "newer.dll" & vbTab & "1.9.0.0", "text.exe" & vbTab & "2.0b")

    Private Function MakeFixture() As String
        Dim folder As String = NewFolder("fixture")
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        WriteAssembly(folder, "equal.exe", "1.2.0.0")
        WriteAssembly(folder, "older.exe", "1.0.0.0")
        WriteAssembly(folder, "newer.dll", "1.10.0.0")
        WriteAssembly(folder, "text.exe", "2.0a")
        WriteAssembly(folder, "unknown.exe", "3.0.0.0")
        WriteAssembly(Path.Combine(folder, "sub"), "deep.dll", "1.0.0.0")
        Return folder
    End Function

    Private Sub WriteAssembly(folder As String, fileName As String, fileVersion As String)
        Dim name As New AssemblyName(Path.GetFileNameWithoutExtension(fileName))
        Dim version As Version = Nothing
        If Version.TryParse(fileVersion, version) Then name.Version = version
        Dim builder As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(name, AssemblyBuilderAccess.Save, folder)
        builder.SetCustomAttribute(New CustomAttributeBuilder(GetType(AssemblyFileVersionAttribute).GetConstructor({GetType(String)}), {fileVersion}))
        builder.SetCustomAttribute(New CustomAttributeBuilder(GetType(AssemblyCompanyAttribute).GetConstructor({GetType(String)}), {"Fixture Co"}))
        builder.SetCustomAttribute(New CustomAttributeBuilder(GetType(AssemblyProductAttribute).GetConstructor({GetType(String)}), {"Fixture"}))
        builder.DefineVersionInfoResource()
        builder.DefineDynamicModule(name.Name, fileName).DefineType("Fixture." & name.Name, TypeAttributes.Public).CreateType()
        builder.Save(fileName)
    End Sub

End Module
