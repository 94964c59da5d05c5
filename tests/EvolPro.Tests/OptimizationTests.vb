Imports C1.Win.C1FlexGrid

''' <summary>
''' Runs the genetic optimizer end to end through a data window, and checks its evaluator, sorting
''' and initial population directly; Problem builds a test problem whose minimum is 0 at var1 = 3,
''' var2 = -1.
''' </summary>
Public Class OptimizationTests

    ''' <summary>A data window holding MINIMIZE (var1-3)^2+(var2+1)^2 with bounds -10 to 10.</summary>
    Private Function Problem(ByVal main As FMain, ByVal constraint As String) As FGrid
        ' One constraint row only when a constraint is given.
        Dim frm As FGrid = NewData(main, 2, If(constraint Is Nothing, 0, 1), "MINIMIZE")
        Dim n As Integer = frm.nn_cn
        ' Row 4 is the objective, row 5 the first constraint, and rows 2 and 3 the lower and upper
        ' bounds of each variable.
        Assert.True(Edit(frm.grd, 4, 1, "(var1-3)^2+(var2+1)^2"))
        If constraint IsNot Nothing Then Assert.True(Edit(frm.grd, 5, 1, constraint))
        For c As Integer = 1 To 2
            Assert.True(Edit(frm.grd, 2, c, "-10"))
            Assert.True(Edit(frm.grd, 3, c, "10"))
        Next
        Return frm
    End Function

    Private Function Result(ByVal frm As FGrid, ByVal row As Integer, Optional ByVal col As Integer = 1) As Object
        ' The rows after the constraints shift with their count, so row is an offset from nn_cn: 5
        ' iterations, 6 tolerance, 8 variable values, 9 objective value, 10 run status.
        Return frm.grd(frm.nn_cn + row, col)
    End Function

    ''' <summary>Also where a comma separates decimals.</summary>
    <Fact>
    Public Sub RunEndsAtToleranceNearTheMinimum()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Runs once in the current culture and once in German, where a comma separates decimals.
        For Each name As String In {culture.Name, "de-DE"}
            Run(Sub()
                    ' Set inside the job because Run executes it on the shared window thread; the
                    ' Finally restores the culture so later tests on that thread keep it.
                    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(name)
                    Try
                        Dim frm As FGrid = Problem(MainWindow(), Nothing)
                        frm.mnuDoOptimization.PerformClick()
                        ' Expected end: tolerance reached, var1 near 3, var2 near -1, and the
                        ' objective within 0.25 of its minimum of 0.
                        Assert.Equal("TOLERANCE", Result(frm, 10))
                        Assert.InRange(CSng(Result(frm, 8, 1)), 2.5F, 3.5F)
                        Assert.InRange(CSng(Result(frm, 8, 2)), -1.5F, -0.5F)
                        Assert.InRange(CSng(Result(frm, 9)), 0.0F, 0.25F)
                        Assert.True(frm_event.IsDisposed)
                    Finally
                        Threading.Thread.CurrentThread.CurrentCulture = culture
                    End Try
                End Sub)
        Next
    End Sub

    <Fact>
    Public Sub RunEndsAtMaxIterationsWithTheChosenPopulationAndMeetsItsConstraint()
        Run(Sub()
                ' The unconstrained minimum (3, -1) sums to 2, so var1+var2>4 is binding and the
                ' best point found must lie above it.
                Dim frm As FGrid = Problem(MainWindow(), "var1+var2>4")
                ' Five iterations.
                Assert.True(Edit(frm.grd, frm.nn_cn + 5, 1, "5"))
                ' Three tries in one dialog: a non-number and a size under 20 are each refused
                ' with a message box, answered by the two queued OKs, and then 50 is accepted.
                Answer(New Action(Of Form)(Sub(f)
                                               CType(f, FPop).txtPop.Text = "abc" : CType(f, FPop).btnOK.PerformClick()
                                               CType(f, FPop).txtPop.Text = "10" : CType(f, FPop).btnOK.PerformClick()
                                               CType(f, FPop).txtPop.Text = "50" : CType(f, FPop).btnOK.PerformClick()
                                           End Sub), DialogResult.OK, DialogResult.OK)
                frm.mnuPopSize.PerformClick()
                Assert.Equal({"Numeric value is required.", "Minimum size of population is 20."}, Messages)
                Assert.Equal(50, opt_nos_chrom)
                frm.mnuDoOptimization.PerformClick()
                Assert.Equal("MAX. ITERATIONS", Result(frm, 10))
                ' Five iterations leave six entries in the result list.
                Assert.Equal(6, frm.cp.RSS.Count)
                Assert.Equal(50, ModGenetic.cch.Count)
                Assert.True(CSng(Result(frm, 8, 1)) + CSng(Result(frm, 8, 2)) > 4)
            End Sub)
    End Sub

    <Fact>
    Public Sub StopEndsTheRunAsAborted()
        Run(Sub()
                Dim frm As FGrid = Problem(MainWindow(), Nothing)
                ' A large iteration count and a tiny tolerance keep the run going until it is
                ' stopped.
                Assert.True(Edit(frm.grd, frm.nn_cn + 5, 1, "10000"))
                Assert.True(Edit(frm.grd, frm.nn_cn + 6, 1, "1E-30"))
                ' Polls every 20 ms and, once the progress label shows an iteration, stops polling
                ' and presses Stop, so the run is aborted after it has begun iterating.
                Dim stopper As New Timer With {.Interval = 20}
                AddHandler stopper.Tick, Sub()
                                             If frm_event.Label1.Text.StartsWith("Iteration: ") Then stopper.Stop() : frm_event.btnStop.PerformClick()
                                         End Sub
                stopper.Start()
                frm.mnuDoOptimization.PerformClick()
                Assert.Equal("ABORTED", Result(frm, 10))
                ' At least one result and at most 100.
                Assert.InRange(frm.cp.RSS.Count, 1, 100)
                Assert.True(frm_event.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub InfeasibleProblemAsksToTryAgainAndNoEndsTheRun()
        Run(Sub()
                ' Bounds of -10 to 10 never allow var1 > 500, so no candidate meets the
                ' constraint.
                Dim frm As FGrid = Problem(MainWindow(), "var1>500")
                ' No declines the Try again prompt, which ends the run with the status still NONE.
                Answer(DialogResult.No)
                frm.mnuDoOptimization.PerformClick()
                Assert.Contains("Try again?", Messages.Single())
                Assert.True(frm_event.IsDisposed)
                Assert.Equal("NONE", Result(frm, 10))
            End Sub)
    End Sub

    <Fact>
    Public Sub SummaryAndGraphShowTheLatestRun()
        Run(Sub()
                Dim frm As FGrid = Problem(MainWindow(), Nothing)
                frm.mnuDoOptimization.PerformClick()
                Dim n As Integer = frm.cp.RSS.Count
                frm.mnuViewTableau.PerformClick()
                Dim grd2 As C1FlexGrid = frm_form1.grd2
                ' The summary grid has a header row plus one row per result, and its last row
                ' shows the last result's objective value.
                Assert.Equal(n + 1, grd2.Rows.Count)
                Assert.Equal({"Iteration", "Objective function", "var1", "var2"}, Enumerable.Range(0, 4).Select(Function(c) grd2(0, c)).ToArray())
                Assert.Equal(frm.cp.RSS(n - 1).ObjVal, grd2(n, 1))
                ' No editor opens in the summary grid.
                Assert.False(Edit(grd2, 1, 1, "5"))
                ' Ctrl+A then Ctrl+C copy every row, header included.
                CallPrivate(grd2, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.A))
                CallPrivate(grd2, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.C))
                Assert.StartsWith("Iteration" & vbTab & "Objective function" & vbTab & "var1", Clipboard.GetText())
                Assert.Equal(n + 1, Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.None).Length)

                frm.MenuCGraph.PerformClick()
                Assert.Equal(n, frm_Fgraph.rowcount)
                ' Paints the graph into a 400 by 300 bitmap to check that drawing completes
                ' without throwing.
                Using bmp As New Drawing.Bitmap(400, 300), g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
                    CallPrivate(frm_Fgraph, "OnPaint", New PaintEventArgs(g, New Drawing.Rectangle(0, 0, 400, 300)))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub EvaluateExprGivesValuesComparisonsAndFailures()
        ' Values are matched to the comma-separated names by position: 2*5+3 = 13.
        Assert.Equal(13.0F, EvaluateExpr("2*x+y", "x,y", "5,3"))
        ' A comparison gives 1 when true and 0 when false: 5+3 = 8 is greater than 4.
        Assert.Equal(1.0F, EvaluateExpr("x+y>4", "x,y", "5,3"))
        Assert.Equal(0.0F, EvaluateExpr("x+y<4", "x,y", "5,3"))
        ' -999999 marks a failure: here the names repeat x and leave y undefined, then there are
        ' fewer values than names, then the expression is malformed.
        Assert.Equal(-999999.0F, EvaluateExpr("x+y", "x,x", "5,3"))
        Assert.Equal(-999999.0F, EvaluateExpr("x+y", "x,y", "5"))
        Assert.Equal(-999999.0F, EvaluateExpr("x+*y", "x,y", "5,3"))
    End Sub

    <Fact>
    Public Sub SortChromsPutsTheBestFirstForEitherGoal()
        For Each goal As String In {"MINIMIZE", "MAXIMIZE"}
            Dim ccx As New ColChrom
            ' Objective values 3, 1 and 2, in that order.
            For Each v As Single In {3, 1, 2}
                ccx.Add(New CChrom(New ColBase, v, 0))
            Next
            SortChroms(ccx, goal)
            Dim expected() As Single = If(goal = "MINIMIZE", {1.0F, 2.0F, 3.0F}, {3.0F, 2.0F, 1.0F})
            Assert.Equal(expected, Enumerable.Range(0, 3).Select(Function(i) ccx(i).ChromObjVal).ToArray())
            ' Ranks are renumbered from 0 in sorted order.
            Assert.Equal({0, 1, 2}, Enumerable.Range(0, 3).Select(Function(i) ccx(i).ChromRank).ToArray())
        Next
    End Sub

    <Fact>
    Public Sub InitialPopulationMeetsEveryConstraint()
        Run(Sub()
                ' Sets the module's project state directly, without a window; gvar_str lists the
                ' variable names used in evaluation.
                ModGenetic.cpp = New CEvolPro With {.Objective = "MINIMIZE", .ObjFun = "x+y"}
                ModGenetic.cpp.DVS.Add(New CBase("x", 0, 0, "xx", 10))
                ModGenetic.cpp.DVS.Add(New CBase("y", 0, 0, "xx", 10))
                ModGenetic.cpp.CNS.Add(New CBase("x-y", 5, 0, ">", 0))
                ModGenetic.gvar_str = "x,y"
                opt_nos_chrom = 30
                MakeInitPopAndEval(New FEvent)
                Assert.Equal(30, cch.Count)
                For Each c As CChrom In cch
                    ' Every chromosome satisfies x - y > 5.
                    Assert.True(c.Chrom(0).SinVal1 - c.Chrom(1).SinVal1 > 5)
                Next
                ' A constraint that cannot be evaluated is met by no candidate.
                ModGenetic.cpp.CNS(0).StrVal1 = "x-z"
                ' The progress form gets a data window as its sender, reset by DefaultNonResults,
                ' and No declines the retry, so the population stays empty.
                Dim fk As New FEvent With {.my_sender = NewData(MainWindow(), 2, 0, "MINIMIZE")}
                fk.my_sender.DefaultNonResults()
                Answer(DialogResult.No)
                MakeInitPopAndEval(fk)
                Assert.Contains("Try again?", Messages.Single())
                Assert.Empty(cch)
            End Sub)
    End Sub
End Class
