''' <summary>
''' Tests the main window and project files: starting with default options or with a project path on
''' the command line, making the default template, importing CSV data, saving, reopening and
''' refusing bad files, the save prompts on close and exit, and the About box. Each test runs its
''' body through Run on the shared window thread, queues answers with Answer for the dialogs in the
''' order they appear, and reads results from grid cells or the Messages list. TempPath and Csv
''' supply new temporary files for the file dialogs.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Combines the temp directory, a GUID in N form (32 hex digits, no hyphens) and the extension,
    ''' so each call gives a new name.
    ''' </summary>
    Private Shared Function TempPath(ByVal ext As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ext)
    End Function

    ''' <summary>
    ''' Writes each line followed by a line break to a new temp .csv and returns its path, ready to
    ''' answer the import's file dialog.
    ''' </summary>
    Private Shared Function Csv(ByVal ParamArray lines() As String) As String
        Dim p As String = TempPath(".csv")
        File.WriteAllLines(p, lines)
        Return p
    End Function

    <Fact>
    Public Sub StartOpensMainWindowWithDefaults()
        Run(Sub()
                Dim shown As FMain = Nothing
                ' The answer timer acts only on modal forms, so Main must show the main window
                ' modally; closing it lets Main return so the defaults can be checked.
                Answer(New Action(Of Form)(Sub(f)
                                               shown = CType(f, FMain)
                                               f.Close()
                                           End Sub))
                MEvolPro.Main()
                Assert.Equal(1000, opt_max_nos_iter)
                Assert.Equal(200, opt_nos_chrom)
                Assert.Equal(0.00001F, opt_toll_obj)
                Assert.Equal("EVOLPRO - Evolutionary Programming Software", shown.Text)
                Assert.Equal({"File", "Windows", "Help"}, shown.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray())
            End Sub)
    End Sub

    ''' <summary>Sets the arguments that Environment.GetCommandLineArgs, and so Command(), give.</summary>
    <Runtime.InteropServices.DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv() As String) As Integer
    End Function

    <Fact>
    Public Sub ProjectNamedOnTheCommandLineOpens()
        Run(Sub()
                ' The folder name holds a space, so the project path, passed as a single argument,
                ' must survive it.
                Dim p As String = Path.Combine(Path.GetTempPath(), "a b", Guid.NewGuid().ToString("N") & ".evolpro")
                Directory.CreateDirectory(Path.GetDirectoryName(p))
                ' Saving through Save As, answered with p, gives Main a real project file to open.
                Dim frm As FGrid = NewData(MainWindow(), 2, 0, "MINIMIZE")
                Answer(p)
                frm.mnuSaveProjectAs.PerformClick()
                ' GetLongName is expected to return an empty string for a path that does not
                ' exist.
                Assert.Equal("", GetLongName(p & ".none"))
                Dim args() As String = Environment.GetCommandLineArgs()
                Dim opened() As String = Nothing
                ' Records the captions of the data windows that Main opened, then closes the main
                ' window so that Main returns.
                Answer(New Action(Of Form)(Sub(f)
                                               opened = f.MdiChildren.Select(Function(c) c.Text).ToArray()
                                               f.Close()
                                           End Sub))
                ' Replaces the process arguments with the executable and the project path; the
                ' Finally restores the real ones, because later tests run in the same process.
                mono_runtime_set_main_args(2, {args(0), p})
                Try
                    MEvolPro.Main()
                Finally
                    mono_runtime_set_main_args(args.Length, args)
                End Try
                Assert.Equal({p}, opened)
            End Sub)
    End Sub

    <Fact>
    Public Sub DataEditorMakesTheDefaultTemplate()
        Run(Sub()
                ' With two constraints, the rows after them move down by two: 7 iterations, 8
                ' tolerance, 10 variable values, 11 objective value, 12 status.
                Dim frm As FGrid = NewData(MainWindow(), 3, 2, "MAXIMIZE")
                Dim g = frm.grd
                Assert.StartsWith("Unnamed_", frm.Text)
                ' The objective template sums 1.99 times each variable, and each constraint
                ' template sums 2.99 times each with right-hand side 299, so both constraints
                ' start the same.
                Assert.Equal({"MAXIMIZE", "var1", "var3", -99, 99, "1.99*var1+1.99*var2+1.99*var3"}, {g(0, 1), g(1, 1), g(1, 3), g(2, 2), g(3, 3), g(4, 1)})
                Assert.Equal("2.99*var1+2.99*var2+2.99*var3>299", g(5, 1))
                Assert.Equal("2.99*var1+2.99*var2+2.99*var3>299", g(6, 1))
                Assert.Equal({1000, 0.00001F, 9.99, 9.99, 9999, "NONE"}, {g(7, 1), g(8, 1), g(10, 1), g(10, 3), g(11, 1), g(12, 1)})
            End Sub)
    End Sub

    <Fact>
    Public Sub DataImportOpensAWellFormedFile()
        Run(Sub()
                Dim main As FMain = MainWindow()
                For Each constraint As String In {"a+b<12", "a+b<=12"}
                    ' CSV lines in order: goal, names, lower bounds, upper bounds, objective, one
                    ' constraint, iteration count, tolerance, each with a trailing comma; the
                    ' lower-case goal comes back upper-case and both < and <= are kept as written.
                    Answer(Csv("maximize,", "a,b", "0,1", "10,5", "a*b,", constraint & ",", "50,", "0.001,"))
                    main.mnuDataImport.PerformClick()
                    Dim frm As FGrid = Newest(main)
                    ' Imported data takes the Unnamed_ caption numbered by fcnt_data.
                    Assert.Equal("Unnamed_" & fcnt_data, frm.Text)
                    Assert.Equal({"MAXIMIZE", "a", "b", 0.0F, 5.0F, "a*b", constraint, 50.0F, 0.001F},
                                 {frm.grd(0, 1), frm.grd(1, 1), frm.grd(1, 2), frm.grd(2, 1), frm.grd(3, 2), frm.grd(4, 1), frm.grd(5, 1), frm.grd(6, 1), frm.grd(7, 1)})
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub DataImportRefusesEachProblemWithItsMessage()
        ' Each case breaks one thing in an otherwise valid file and maps to part of the expected
        ' message: a missing tolerance line, a bad goal, a name starting with a digit, a lower
        ' bound of 5 over an upper bound of 1, an equality, a variable as right-hand side, and an
        ' empty right-hand side.
        Dim cases = New Dictionary(Of String, String()) From {
            {"Insufficient number of data rows", {"MINIMIZE,", "a,b", "0,0", "1,1", "a+b,", "50,"}},
            {"Incorrect objective", {"LARGEST,", "a,b", "0,0", "1,1", "a+b,", "50,", "0.1,"}},
            {"should start with a character a-z", {"MINIMIZE,", "a,2b", "0,0", "1,1", "a+b,", "a<1,", "50,", "0.1,"}},
            {"Upper-bounds should be grater", {"MINIMIZE,", "a,b", "0,5", "1,1", "a+b,", "a<1,", "50,", "0.1,"}},
            {"Equality constraint is not allowed", {"MINIMIZE,", "a,b", "0,0", "1,1", "a+b,", "a=1,", "50,", "0.1,"}},
            {"RHS of a constraint should be a numeric", {"MINIMIZE,", "a,b", "0,0", "1,1", "a+b,", "a>b,", "50,", "0.1,"}},
            {"RHS of a constraint should be a numeric value.", {"MINIMIZE,", "a,b", "0,0", "1,1", "a+b,", "a+b>,", "50,", "0.1,"}}}
        Run(Sub()
                Dim main As FMain = MainWindow()
                For Each c In cases
                    ' The path answers the file dialog and OK the single error box; no data window
                    ' may stay open afterwards.
                    Answer(Csv(c.Value), DialogResult.OK)
                    main.mnuDataImport.PerformClick()
                    Assert.Contains(c.Key, Messages.Single())
                    Assert.Empty(main.MdiChildren)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub SavedDataOpensOnceAndABadFileIsRefused()
        Run(Sub()
                Dim main As FMain = MainWindow()
                Dim p As String = TempPath(".evolpro")
                Dim frm As FGrid = NewData(main, 2, 1, "MAXIMIZE")
                ' Sets var2's upper bound to 50 so the round trip carries an edit and not only the
                ' template.
                Assert.True(Edit(frm.grd, 3, 2, "50"))
                Answer(p)
                frm.mnuSaveProjectAs.PerformClick()
                Assert.Equal(p, frm.Text)
                ' Dispose rather than Close, so that no save prompt appears.
                frm.Dispose()
                Answer(p)
                main.mnuOpen.PerformClick()
                Dim g = Newest(main).grd
                ' After reopening, every number comes back as a Single.
                Assert.Equal({"MAXIMIZE", "var1", "var2", -99.0F, 50.0F, "1.99*var1+1.99*var2", "2.99*var1+2.99*var2>299", 1000.0F, 0.00001F, 9.99F, 9999.0F, "NONE"},
                             {g(0, 1), g(1, 1), g(1, 2), g(2, 1), g(3, 2), g(4, 1), g(5, 1), g(6, 1), g(7, 1), g(9, 1), g(10, 1), g(11, 1)})
                ' Opening the same path while its window is still open is refused with one
                ' message, and no second window appears.
                Answer(p, DialogResult.OK)
                main.mnuOpen.PerformClick()
                Assert.Equal({"File is corrupted or is being used."}, Messages)
                Answer(DialogResult.OK)
                ' A file that is not a project at all is refused.
                main.GetProjectData(Csv("not a project"))
                Assert.Equal({"Error opening the data."}, Messages)
                ' A file holding a serialized object of a type outside the program must also be
                ' refused; Built staying False shows that its deserialization callback never ran.
                Dim other As String = TempPath(".evolpro")
                Using fs As New FileStream(other, FileMode.Create)
                    Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(fs, New Foreign)
                End Using
                Answer(DialogResult.OK)
                main.GetProjectData(other)
                Assert.Equal({"Error opening the data."}, Messages)
                Assert.False(Foreign.Built)
                Assert.Single(main.MdiChildren)
            End Sub)
    End Sub

    ''' <summary>A type from outside the program, which records that a file made it.</summary>
    <Serializable>
    Private Class Foreign
        Implements Runtime.Serialization.IDeserializationCallback
        ''' <summary>
        ''' Set by the callback, which runs after the whole object graph has been deserialized.
        ''' </summary>
        Public Shared Built As Boolean
        Public Sub OnDeserialization(ByVal sender As Object) Implements Runtime.Serialization.IDeserializationCallback.OnDeserialization
            Built = True
        End Sub
    End Class

    <Fact>
    Public Sub SaveOfUnnamedDataAsksForANameAndClosingAsksToSave()
        Run(Sub()
                Dim main As FMain = MainWindow()
                Dim p As String = TempPath(".evolpro")
                Dim frm As FGrid = NewData(main, 2, 1, "MINIMIZE")
                ' Save on an unnamed window asks for a file name, which p answers.
                Answer(p)
                frm.mnuSaveProject.PerformClick()
                Assert.True(File.Exists(p))
                frm.grd.Select(5, 1)
                ' Yes confirms deleting constraint 1; Cancel answers the save prompt on close,
                ' which keeps the window open.
                Answer(DialogResult.Yes, DialogResult.Cancel)
                frm.mnuDeleteConstr.PerformClick()
                frm.Close()
                Assert.Equal({"Delete constraint 1 from the project?", "Save the data?"}, Messages)
                ' The window is still usable after the cancelled close, and this edit changes its
                ' data before the next close.
                Assert.True(Edit(frm.grd, 2, 1, "1"))
                Answer(DialogResult.Cancel)
                frm.Close()
                Assert.Equal({"Save the data?"}, Messages)
                Assert.False(frm.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExitClosesEveryDataWindowUnlessOneIsKept()
        Run(Sub()
                Dim main As FMain = MainWindow()
                NewData(main, 2, 0, "MINIMIZE")
                ' Activating the second window and pumping messages merges its menu into the main
                ' menu, which then shows Computation.
                NewData(main, 2, 0, "MINIMIZE").Activate()
                Application.DoEvents()
                Assert.Contains("Computation", main.ActiveMdiChild.MergedMenu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
                ' Each data window is asked once by FMain.OnClosing and once more by the framework.
                Answer(DialogResult.No, DialogResult.Cancel, DialogResult.No, DialogResult.Cancel)
                ' The Cancel answers stop the exit: one data window stays open and the main window
                ' survives.
                main.mnuExit.PerformClick()
                Assert.Single(main.MdiChildren)
                Assert.False(main.IsDisposed)
                ' The one remaining window is asked twice, and declining to save both times lets
                ' the exit finish.
                Answer(DialogResult.No, DialogResult.No)
                main.mnuExit.PerformClick()
                Assert.All(Messages, Sub(m) Assert.Equal("Save the data?", m))
                Assert.True(main.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsNameVersionAndSystemInfo()
        Run(Sub()
                Dim texts As String() = Nothing
                ' Reads the name and version labels, then System Info raises a message box,
                ' answered by the queued OK, before the About box is closed with OK.
                Answer(New Action(Of Form)(Sub(f)
                                               Dim a As frmAbout = CType(f, frmAbout)
                                               texts = {a.lblName.Text, a.lblVersion.Text}
                                               a.btnSysInfo.PerformClick()
                                               a.btnOK.PerformClick()
                                           End Sub), DialogResult.OK)
                MainWindow().mnuHelpAbout.PerformClick()
                Assert.Equal({"EvolPro", "Version: 1.0.26012006"}, texts)
                Assert.Equal({"System Information Is Unavailable At This Time"}, Messages)
            End Sub)
    End Sub
End Class
