Imports System.Drawing

''' <summary>
''' Each test opens a fresh data window through NewData, edits cells and clicks menu items as a user
''' would, answers the dialogs these raise, and then checks cell values, messages and project
''' fields.
''' </summary>
Public Class DataWindowTests

    <Fact>
    Public Sub CellEditsAreCheckedKeptOrRefused()
        Run(Sub()
                ' Two variables and one constraint give the rows these tests use: 1 names, 2 and 3
                ' lower and upper bounds, 4 objective, 5 the constraint, 6 iteration count, then
                ' result rows 9 to 11.
                Dim frm As FGrid = NewData(MainWindow(), 2, 1, "MINIMIZE")
                Dim g = frm.grd
                ' One OK for each of the four refused edits that follow; each refusal shows one
                ' message box and leaves its cell as it was.
                Answer(DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK)
                ' A lower bound of 100 is above var1's upper bound of 99, and the test expects it
                ' to be refused as improper.
                Assert.True(Edit(g, 2, 1, "100"))
                Assert.True(Edit(g, 3, 1, "abc"))
                ' Row 6 holds the iteration count here, and zero is refused.
                Assert.True(Edit(g, 6, 1, "0"))
                ' Renaming var2 to a name that already exists is refused.
                Assert.True(Edit(g, 1, 2, "var1"))
                Assert.Equal({"Improper value.", "Numeric value expected.", "Non-negative value or zero expected.", "Variable exists."}, Messages)
                ' Each refused cell keeps its template value: the bounds -99 and 99, 1000
                ' iterations and the name var2.
                Assert.Equal({-99, 99, 1000, "var2"}, {g(2, 1), g(3, 1), g(6, 1), g(1, 2)})
                ' None of these cells opens an editor: the label column, the objective row's
                ' second column, the result rows 9 to 11, and column 2 of row 8.
                For Each cell In {({0, 0}), ({4, 2}), ({9, 1}), ({10, 1}), ({11, 1}), ({8, 2})}
                    Assert.False(Edit(g, cell(0), cell(1), "x"))
                Next

                ' Each accepted edit must reset an earlier run: a TOLERANCE result is added first,
                ' and after the edit the result list holds exactly one entry, coded NONE.
                For Each kept In {({0, 1, "MAXIMIZE"}), ({1, 1, "speed"}), ({2, 2, "-5"})}
                    frm.cp.RSS.Add(New CRes(3, 1, "TOLERANCE", New ColBase))
                    Assert.True(Edit(g, kept(0), kept(1), kept(2)))
                    Assert.Equal("NONE", frm.cp.RSS.Cast(Of CRes).Single().ResCode)
                Next
                ' The accepted edits reach the project: the goal, the first variable's name, and
                ' the second variable's lower bound as a Single.
                Assert.Equal({"MAXIMIZE", "speed", -5.0F}, {frm.cp.Objective, frm.cp.DVS(0).StrVal1, frm.cp.DVS(1).SinVal1})
                Assert.True(frm.IsDirty)
            End Sub)
    End Sub

    <Fact>
    Public Sub CopyAndPasteStayInsideTheRegion()
        Run(Sub()
                ' Three variables and no constraints give rows 0 to 10, so copying everything
                ' gives eleven CRLF-separated lines; a trailing CRLF would make the split return
                ' twelve.
                Dim frm As FGrid = NewData(MainWindow(), 3, 0, "MINIMIZE")
                Dim g = frm.grd
                frm.mnuSelectAll.PerformClick()
                frm.mnuCopyGrid.PerformClick()
                Assert.StartsWith("Goal" & vbTab & "MINIMIZE", Clipboard.GetText())
                Assert.Equal(11, Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.None).Length)

                ' Pasted at (2,1), this block fills the lower bounds of var1 and var2 and var1's
                ' upper bound as strings, and leaves var3's lower bound at -99 because that cell
                ' has no value.
                Clipboard.SetText("5" & vbTab & "2" & vbCrLf & "10")
                g.Select(2, 1)
                ' No answers are queued, because the paste is expected to raise no message box.
                Answer()
                frm.mnuPasteGrid.PerformClick()
                Assert.Empty(Messages)
                Assert.Equal({"5", "2", -99, "10"}, {g(2, 1), g(2, 2), g(2, 3), g(3, 1)})
                ' With no constraints, row 5 is the iteration count and row 6 the tolerance; only
                ' column 1 takes values there, so the 8 is dropped and the row label stays.
                Clipboard.SetText("7" & vbTab & "8" & vbCrLf & "9")
                g.Select(5, 1)
                frm.mnuPasteGrid.PerformClick()
                Assert.Equal({"7", "9", Nothing, "Tolerance Level"}, {g(5, 1), g(6, 1), g(5, 2), g(6, 0)})
                ' Four values pasted at column 2 of the names row: only a and b fit into columns 2
                ' and 3, no columns are added, and column 1 is untouched.
                Clipboard.SetText("a" & vbTab & "b" & vbTab & "c" & vbTab & "d")
                g.Select(1, 2)
                frm.mnuPasteGrid.PerformClick()
                Assert.Equal({"var1", "a", "b"}, {g(1, 1), g(1, 2), g(1, 3)})
                Assert.Equal(4, g.Cols.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub InsertAndDeleteVariablesAndConstraints()
        Run(Sub()
                ' Adding a variable appends a column with bounds -99 and 99, and rebuilds the
                ' objective and constraint templates with the new name first, followed by var1 and
                ' var2.
                Dim frm As FGrid = NewData(MainWindow(), 2, 1, "MINIMIZE")
                Dim g = frm.grd
                frm.mnuNewVariable.PerformClick()
                Dim name As String = "newvar" & ncnt_var
                Assert.Equal({name, -99.0F, 99.0F}, {g(1, 3), g(2, 3), g(3, 3)})
                Assert.Equal("1.99*" & name & "+1.99*var1+1.99*var2", g(4, 1))
                Assert.Equal("2.99*" & name & "+2.99*var1+2.99*var2>299", g(5, 1))
                ' The second constraint takes row 6, so every row below it moves down by one.
                frm.mnuNewConstraint.PerformClick()
                Assert.Equal(2, frm.nn_cn)
                Assert.Equal("Constraint[2]", g(6, 0))

                g.Select(1, 1)
                ' Yes answers the delete confirmation; removing column 1 shifts the remaining
                ' names left.
                Answer(DialogResult.Yes, DialogResult.OK)
                frm.mnuDeleteDV.PerformClick()
                Assert.Equal({"var2", name}, {g(1, 1), g(1, 2)})
                ' With only two variables left, the delete is refused, and that refusal is the
                ' only message box shown.
                Answer(DialogResult.Yes, DialogResult.OK)
                frm.mnuDeleteDV.PerformClick()
                Assert.Equal("Cannot perform delete when there are only 2 decision variables.", Messages.Single())
                Assert.Equal(2, frm.nn_dv)

                ' Row 6 is the second constraint; deleting it leaves one.
                g.Select(6, 1)
                Answer(DialogResult.Yes)
                frm.mnuDeleteConstr.PerformClick()
                Assert.Equal(1, frm.nn_cn)
                ' A bound row is not a constraint row, so the delete is refused with a single
                ' message.
                g.Select(2, 1)
                Answer(DialogResult.OK)
                frm.mnuDeleteConstr.PerformClick()
                Assert.Equal("Inappropriate selection of row containing the constraint.", Messages.Single())
            End Sub)
    End Sub

    <Fact>
    Public Sub CheckGridDataSaysOkOrNamesTheFirstProblem()
        ' Each entry pairs the message the check should start with and one change that breaks a
        ' fresh default template; the first change is valid, so the check reports OK.
        Dim breaks As New Dictionary(Of String, Action(Of FGrid)) From {
            {"The grid data format is OK.", Sub(f) f.grd(5, 1) = "var1+var2>=1"},
            {"Numeric value is expected for bounds.", Sub(f) f.grd(2, 2) = "x"},
            {"Improper values for bounds.", Sub(f) f.grd(2, 2) = 200},
            {"Non-negative value is expected for Iterations Count.", Sub(f) f.grd(6, 1) = 0},
            {"Duplicate name found.", Sub(f) f.grd(1, 2) = "var1"},
            {"There is a problem in evaluating the objective function.", Sub(f) f.grd(4, 1) = "var1+*"},
            {"Improper inequality in constraint(s).", Sub(f) f.grd(5, 1) = "var1<>1"},
            {"Equality constraint is not allowed.", Sub(f) f.grd(5, 1) = "var1=1"},
            {"RHS of a constraint should be a numeric value.", Sub(f) f.grd(5, 1) = "var1+var2>"}}
        Run(Sub()
                Dim main As FMain = MainWindow()
                For Each b In breaks
                    ' A new window for each entry, so that only one problem is present at a time.
                    Dim frm As FGrid = NewData(main, 2, 1, "MINIMIZE")
                    b.Value.Invoke(frm)
                    Answer(DialogResult.OK)
                    frm.mnuCheckGridData.PerformClick()
                    Assert.StartsWith(b.Key, Messages.Single())
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub PageSetupPreviewAndPrintGoThroughTheirDialogs()
        Run(Sub()
                Dim frm As FGrid = NewData(MainWindow(), 2, 0, "MINIMIZE")
                Dim shown As New List(Of String)
                Dim previews As New List(Of Boolean)
                ' Records each dialog's type and caption, then confirms it by clicking OK or
                ' Print, or closes it when it has no buttons; the preview dialog's caption is
                ' empty.
                Dim confirm As New Action(Of Form)(Sub(f)
                                                       shown.Add(f.GetType().Name & " " & f.Text)
                                                       ' Before the preview is closed, messages are pumped
                                                       ' for up to ten seconds until a page has been drawn,
                                                       ' so the preview's page is recorded before the
                                                       ' printer's.
                                                       Dim until As Date = Now.AddSeconds(10)
                                                       While TypeOf f Is PrintPreviewDialog AndAlso previews.Count = 0 AndAlso Now < until
                                                           Application.DoEvents()
                                                       End While
                                                       Dim buttons = f.Controls.OfType(Of Button)
                                                       If buttons.Any() Then buttons.First(Function(b) b.Text = "OK" OrElse b.Text = "Print").PerformClick() Else f.Close()
                                                   End Sub)
                Dim doc = frm.grd.PrintParameters.PrintDocument
                ' Each printed page records whether it went to the preview or to the printer.
                AddHandler doc.PrintPage, Sub() previews.Add(doc.PrintController.IsPreview)
                ' One confirm action for each of the three dialogs, in the menu order below.
                Answer(confirm, confirm, confirm)
                frm.mnuPageSetup.PerformClick()
                frm.mnuPrintPV.PerformClick()
                frm.mnuPrint.PerformClick()
                Assert.Equal({"DialogForm Page Setup", "PrintPreviewDialog ", "DialogForm Print"}, shown)
                ' One page shown in the preview, then one sent to the printer.
                Assert.Equal({True, False}, previews)
            End Sub)
    End Sub
End Class
