' Tests of STOinstall under Mono on an X display. Each drives the wizard as FrmMain joins its pages,
' on a host folder laid out by stubs/host/setup.sh. A timer closes the message boxes the code
' raises, keeping their captions, and answers the folder browser with the Personal folder.
Module Tests
    ''' <summary>
    ''' Captions of the message boxes that CloseDialogs closed during the current test, in order.
    ''' Main clears the list before each test, so a test can compare its count or exact sequence.
    ''' </summary>
    Private Captions As New List(Of String)
    ''' <summary>
    ''' Every FrmMain that Start opened. Main disposes them all after each test, passed or failed,
    ''' so no wizard window carries over into the next test.
    ''' </summary>
    Private Wizards As New List(Of Form)
    ''' <summary>
    ''' Four folder levels up from the executable's folder. Host looks for stubs/host/setup.sh under
    ''' it, so the test binary must sit at that depth.
    ''' </summary>
    Private Root As String = Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "..", "..", ".."))
    Private Temp As String

    ''' <summary>
    ''' The WinForms forms and the modal folder browser the tests open need a single-threaded
    ''' apartment.
    ''' </summary>
    <STAThread()>
    Function Main() As Integer
        ' This is a Forms timer, so its Tick runs on the UI thread whenever messages are pumped.
        ' That includes the message loop of a modal dialog, which is how it closes boxes that
        ' block the code under test.
        Dim Closer As New Timer With {.Interval = 100}
        AddHandler Closer.Tick, AddressOf CloseDialogs
        Closer.Start()
        Dim Passed, Failed As Integer
        ' Tests are found by reflection: each public method whose name starts with "Test", in
        ' whatever order GetMethods returns them. The helpers are private and have other names, so
        ' they are never run as tests.
        For Each T In GetType(Tests).GetMethods().Where(Function(M) M.Name.StartsWith("Test"))
            Temp = Path.Combine(Path.GetTempPath(), "stoinstall-tests", T.Name)
            ' The per-test folder is deleted and recreated, so files left by an earlier run of the
            ' same test never affect its checks.
            If Directory.Exists(Temp) Then Directory.Delete(Temp, True)
            Directory.CreateDirectory(Temp)
            Captions.Clear()
            Try
                T.Invoke(Nothing, Nothing)
                Passed += 1
                Console.WriteLine("PASS " & T.Name)
            Catch ex As Reflection.TargetInvocationException
                Failed += 1
                Console.WriteLine("FAIL " & T.Name & ": " & ex.InnerException.Message)
            End Try
            For Each W In Wizards
                W.Dispose()
            Next
            Wizards.Clear()
        Next
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        ' The process exit code is 0 only when no test failed, and 1 otherwise.
        Return If(Failed = 0, 0, 1)
    End Function

    Private Sub CloseDialogs(ByVal sender As Object, ByVal e As EventArgs)
        ' The modal forms are copied with ToList before any is closed, because closing a form
        ' changes Application.OpenForms while the loop is still running.
        For Each F In Application.OpenForms.Cast(Of Form)().Where(Function(Open) Open.Modal).ToList()
            If F.GetType().Name = "MessageBoxForm" Then
                Captions.Add(F.Text)
                F.Close()
            Else
                ' Any other modal form is treated as the folder browser. It must hold a TreeView
                ' whose first root node, once expanded, has a child named "Personal"; that child
                ' is selected and OK is clicked.
                Dim Tree = F.Controls.OfType(Of TreeView)().First()
                Tree.Nodes(0).Expand()
                Tree.SelectedNode = Tree.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(N) N.Text = "Personal")
                F.Controls.OfType(Of Button)().First(Function(B) B.Text = "OK").PerformClick()
            End If
        Next
    End Sub

    ''' <summary>
    ''' A failed condition throws with the description as its message, which Main prints after FAIL.
    ''' </summary>
    Private Sub Check(ByVal Condition As Boolean, ByVal What As String)
        If Not Condition Then Throw New Exception(What)
    End Sub

    ''' <summary>
    ''' Pumps messages every 20 ms. With no condition it runs for 0.3 s. With a condition it stops
    ''' once the condition holds, or after 10 s without raising; a timeout is left for the following
    ''' Checks to report.
    ''' </summary>
    Private Sub Pump(Optional ByVal Until As Func(Of Boolean) = Nothing)
        Dim Deadline = Date.Now.AddSeconds(If(Until Is Nothing, 0.3, 10))
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop Until Date.Now > Deadline OrElse (Until IsNot Nothing AndAlso Until())
    End Sub

    Private Function Start() As FrmMain
        Dim W As New FrmMain
        Wizards.Add(W)
        W.Show()
        Pump()
        Return W
    End Function

    ''' <summary>
    ''' The last control in Panel1 is taken as the wizard's current step, cast to Form.
    ''' </summary>
    Private Function Page(ByVal W As FrmMain) As Form
        Dim Pages = W.Controls("Panel1").Controls
        Return CType(Pages(Pages.Count - 1), Form)
    End Function

    ''' <summary>
    ''' After the click, Pump gives the click handlers and any page change 0.3 s to run before the
    ''' caller checks the result.
    ''' </summary>
    Private Sub Click(ByVal F As Control, ByVal Name As String)
        CType(F.Controls(Name), Button).PerformClick()
        Pump()
    End Sub

    Private Function Host(Optional ByVal Name As String = "host") As String
        ' Both the script path and the target folder are quoted, so a path with spaces stays a
        ' single argument to sh.
        Dim Setup As New ProcessStartInfo("sh", """" & Root & "/stubs/host/setup.sh"" """ & Temp & "/" & Name & """") With {.UseShellExecute = False}
        Process.Start(Setup).WaitForExit()
        Return Temp & "/" & Name
    End Function

    ''' <summary>
    ''' Install writes each of these files into the install folder, with its own name as content.
    ''' TestFilesMoveToHostFolders then checks where each one ends up.
    ''' </summary>
    Private ReadOnly AddOns() As String = {"Заказ_наряд.bk", "Заказ_нарядRu.bk", "Template.dbt", "_СТАНЦИЯ_ТЕХ_ОБСЛУЖИВАНИЯ.ydb"}

    ''' <summary>
    ''' Goes from step 1 to step 3 with the given folder and options, and waits for step 3's work.
    ''' </summary>
    Private Function Install(ByVal Folder As String, ByVal Template As Boolean, ByVal Demo As Boolean, ByVal DBupdate As Boolean) As FrmMain
        Dim W = Start()
        ' FolderInstall is set before step 1 is left, so step 3 takes the files from this test's
        ' own folder.
        W.FolderInstall = Temp & "/install"
        Directory.CreateDirectory(W.FolderInstall)
        For Each F In AddOns
            File.WriteAllText(W.FolderInstall & "/" & F, F)
        Next
        Page(W).Controls("BoxFolder").Text = Folder
        Click(W, "Button2")
        ' The options map in order to CheckBox1, CheckBox2 and CheckBox3. For example, Install(F,
        ' True, False, False) ticks only CheckBox1.
        Dim Options() As Boolean = {Template, Demo, DBupdate}
        For i = 0 To 2
            CType(Page(W).Controls("CheckBox" & (i + 1)), CheckBox).Checked = Options(i)
        Next
        Click(W, "Button2")
        ' Button2 becoming visible on the current page is taken as the sign that step 3's work has
        ' finished, with a 10 s limit.
        Pump(Function() Page(W).Controls("Button2").Visible)
        Return W
    End Function

    Private Function Scalar(ByVal DBfile As String, ByVal Sql As String) As Object
        ' Each call opens its own connection and closes it with Using. The values read are those
        ' the wizard wrote, not a cached copy.
        Using Connection As New SqliteConnection("Data Source=" & DBfile)
            Connection.Open()
            Return New SqliteCommand(Sql, Connection).ExecuteScalar()
        End Using
    End Function

    Public Sub TestStartOnStep1()
        Dim W = Start()
        Check(TypeOf Page(W) Is Frm1 AndAlso Page(W).Visible, "step 1 shown in the panel")
        Check(Not W.Controls("Button1").Enabled And W.Controls("Button2").Enabled, "Back disabled, Next enabled")
    End Sub

    Public Sub TestStep1KeepsWizardUntilPredprIsThere()
        Dim Folder = Host()
        Dim W = Start()
        ' Both are refused: the empty name, and Temp, which holds the host folder only one level
        ' down. So step 1 accepts only the typed folder itself.
        For Each Tried In {"", Temp}
            Page(W).Controls("BoxFolder").Text = Tried
            Click(W, "Button2")
            Check(TypeOf Page(W) Is Frm1 AndAlso Page(W).Controls("ButFind").Visible, "stays on step 1 with Find shown for '" & Tried & "'")
        Next
        Check(Captions.Count = 2, "a message for each refusal")
        Page(W).Controls("BoxFolder").Text = Folder
        Click(W, "Button2")
        Check(TypeOf Page(W) Is Frm2 AndAlso W.FolderPredpr = Folder, "the folder with Predpr.exe is taken")
        Check(W.Controls("Button1").Enabled And W.Controls("Button2").Enabled, "both buttons on step 2")
        Click(W, "Button1")
        Check(TypeOf Page(W) Is Frm1 AndAlso Page(W).Controls("BoxFolder").Text = Folder, "Back shows the chosen folder")
    End Sub

    Public Sub TestFindSearchesDepthFirst()
        ' Only c/d holds Predpr.exe; a/b holds nothing and c/d/e lies below the match.
        Directory.CreateDirectory(Temp & "/tree/a/b")
        Directory.CreateDirectory(Temp & "/tree/c/d/e")
        File.WriteAllText(Temp & "/tree/c/d/Predpr.exe", "")
        Dim W = Start()
        ' GetAppFolder is private, so it is called by reflection on the step 1 form.
        Dim Search = GetType(Frm1).GetMethod("GetAppFolder", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Check(CStr(Search.Invoke(Page(W), {Temp & "/tree"})) = Temp & "/tree/c/d", "found below the root")
        ' The label should show c/d, where the file was found, not the deeper c/d/e.
        Check(Page(W).Controls("LabelInfo").Text = Temp & "/tree/c/d", "progress shows the folder searched")
        Check(CStr(Search.Invoke(Page(W), {Temp & "/tree/a"})) = "", "nothing in a tree without it")
    End Sub

    Public Sub TestFolderButtonFillsBox()
        Dim W = Start()
        ' The click opens the folder browser modally; the timer answers it with Personal, and Pump
        ' lets the box update.
        Click(Page(W), "ButSelFolder")
        Check(Page(W).Controls("BoxFolder").Text = Environment.GetFolderPath(Environment.SpecialFolder.Personal), "chosen folder in the box")
    End Sub

    Public Sub TestOptionsSetWizardFlags()
        Dim W = Start()
        Page(W).Controls("BoxFolder").Text = Host()
        Click(W, "Button2")
        ' The flags are read fresh on each call, so every check sees the state right after its box
        ' changed.
        Dim Flags As Func(Of Boolean()) = Function() {W.NeedTemplate, W.NeedDemo, W.NeedDBupdate}
        For Each Value In {False, True}
            For i = 1 To 3
                CType(Page(W).Controls("CheckBox" & i), CheckBox).Checked = Value
                Check(Flags()(i - 1) = Value, "CheckBox" & i & " sets its flag to " & Value)
            Next
        Next
    End Sub

    Public Sub TestFilesMoveToHostFolders()
        Dim Folder = Host()
        Install(Folder, True, True, False)
        For Each F In {"PrintForm/Заказ_наряд.bk", "PrintForm/Заказ_нарядRu.bk", "Files/Template.dbt", "DataBase/Example/_СТАНЦИЯ_ТЕХ_ОБСЛУЖИВАНИЯ.ydb"}
            Check(File.Exists(Folder & "/" & F), F & " moved in")
        Next
        Check(Directory.GetFiles(Temp & "/install").Length = 0, "install folder emptied")
        ' The second run uses a new host folder, but Install writes all four files again. With
        ' neither option, only the two print forms move, leaving the template and the demo base,
        ' so two files remain.
        Folder = Host("other")
        Install(Folder, False, False, False)
        Check(File.Exists(Folder & "/PrintForm/Заказ_наряд.bk") And Not File.Exists(Folder & "/Files/Template.dbt") And Not File.Exists(Folder & "/DataBase/Example/_СТАНЦИЯ_ТЕХ_ОБСЛУЖИВАНИЯ.ydb"), "only the print forms without the options")
        Check(Directory.GetFiles(Temp & "/install").Length = 2, "template and demo left behind")
    End Sub

    Public Sub TestCopyErrorShowsRetryText()
        Dim Folder = Host()
        ' Without the PrintForm folder the copy fails. Exactly one message box with the copy error
        ' caption is expected.
        Directory.Delete(Folder & "/PrintForm")
        Dim W = Install(Folder, True, True, True)
        Check(Captions.SequenceEqual({"Ошибка Copy_Module"}), "copy error shown")
        Check(Page(W).Controls("Label1").Text.StartsWith("Файлы не были скопированы/обновлены."), "retry text")
    End Sub

    Public Sub TestDatabaseUpdate()
        Dim Folder = Host()
        Dim DB = Folder & "/DataBase/Firma.ydb"
        Dim W = Install(Folder, True, True, True)
        Check(Page(W).Controls("Label1").Text.StartsWith("В текущую базу данных (Firma.ydb) были внесены изменения."), "label names the database")
        Dim Blank = Scalar(DB, "SELECT ID FROM BlankForms WHERE Blank = 'Работы/материалы'")
        Check(CLng(Scalar(DB, "SELECT BlankID FROM BuhTempls WHERE ID = 101")) = CLng(Blank), "template 101 prints the new form")
        Check(CLng(Scalar(DB, "SELECT count(*) FROM BlankFormRows WHERE BlankID = " & Blank)) = 2, "UA and RU print forms")
        Check(CLng(Scalar(DB, "SELECT count(*) FROM ColumnSetup WHERE [Column] = 'DocMemo' AND Show = -1 AND Width = 170")) = 2, "memo column shown")
        Check(CLng(Scalar(DB, "SELECT count(*) FROM ColumnSetup WHERE [Column] = 'DocText' AND Show = 0")) = 2, "text column hidden")
        Dim Number = Scalar(DB, "SELECT ID FROM DocumentParamNames WHERE ParamName = 'гос_номер'")
        Check(CLng(Scalar(DB, "SELECT count(*) FROM ColumnSetup WHERE [Column] = '" & Number & "'")) = 2, "number column in both lists")
        Dim Master = Scalar(DB, "SELECT ID FROM RowParamNames WHERE ParamName = 'Мастер'")
        Check(CLng(Scalar(DB, "SELECT count(*) FROM ColumnSetup WHERE Form = 'FrmNakl_out' AND [Column] = '" & Master & "'")) = 1, "master column in the invoice")
        Check(CLng(Scalar(DB, "SELECT count(*) FROM ReportARows JOIN ReportA ON RepID = ReportA.ID WHERE TextName = 'Мастер-Сумма'")) = 2, "master report rows")
        Check(Scalar(DB, "SELECT sql FROM sqlite_master WHERE name = 'Param_rows_" & Master & "'").ToString().Contains("LEFT JOIN Persons"), "master query joins Persons")
        ' Eleven views are expected, each one made through CreateQueryDef.
        Check(CLng(Scalar(DB, "SELECT count(*) FROM sqlite_master WHERE type = 'view'")) = 11, "a query for each parameter but the flagged one")
        ' A second run on the same database must raise no message. It must also add no duplicate
        ' parameters, so ColumnSetup still holds 7 rows.
        Install(Folder, True, True, True)
        Check(Captions.Count = 0, "no error on the second run")
        Check(CLng(Scalar(DB, "SELECT count(*) FROM RowParamNames WHERE ParamName = 'Мастер'")) = 1 And CLng(Scalar(DB, "SELECT count(*) FROM DocumentParamNames WHERE ParamName = 'гос_номер'")) = 1, "no second Мастер or гос_номер")
        Check(CLng(Scalar(DB, "SELECT count(*) FROM ColumnSetup")) = 7, "no column set up twice")
        Check(CStr(Scalar(DB, "SELECT group_concat(ItemID) FROM ReportARows JOIN ReportA ON RepID = ReportA.ID WHERE TextName LIKE 'Марка%' AND Param = 'Documents'")) = CStr(Scalar(DB, "SELECT ID FROM DocumentParamNames WHERE ParamName = 'марка'")), "brand report row points at марка on a rerun")
    End Sub

    Public Sub TestMissingDatabaseFallsBackToHints()
        Dim Folder = Host()
        Registry.CurrentUser.CreateSubKey("SOFTWARE\Zenrefen\Predprinim4\Dblast").SetValue("Last1", Temp & "/missing.ydb")
        Dim W = Install(Folder, True, True, True)
        Check(Captions.SequenceEqual({"Ошибка при изменении текущей базы (missing.ydb)"}), "error names the database")
        Check(Page(W).Controls("Label1").Text.StartsWith("Создайте новую базу данных (Файл/Создать)"), "hint for template and demo")
        Check(Not File.Exists(Temp & "/missing.ydb"), "no database made")
    End Sub

    Public Sub TestHintsFitTheOptions()
        Dim Folder = Host()
        ' All three runs reuse one host folder; each checks only how the step 3 label starts.
        Check(Page(Install(Folder, True, False, False)).Controls("Label1").Text.StartsWith("Создайте новую базу данных (Файл/Создать_базу_данных)"), "template hint")
        Check(Page(Install(Folder, False, True, False)).Controls("Label1").Text.StartsWith("Можно открыть демонстрационный пример"), "demo hint")
        Check(Page(Install(Folder, False, False, False)).Controls("Label1").Text = "", "no hint without options")
    End Sub

    Public Sub TestCloseEndsAndWritesDelBat()
        Dim Bat = Application.StartupPath & "/del.bat"
        ' The old del.bat is deleted first, so the check reads a file written by this run. Button2
        ' on step 3 closes the wizard.
        File.Delete(Bat)
        Dim W = Install(Host(), False, False, False)
        Click(Page(W), "Button2")
        Check(W.IsDisposed, "wizard closed")
        Check(File.ReadAllText(Bat).Contains("\Interop.DAO.dll"""), "del.bat deletes the DAO library")
    End Sub
End Module
