''' <summary>
''' Runs a real-valued genetic search over the design variables in cpp, keeping the population cch
''' sorted best-first. MakeInitPopAndEval runs first: it draws random chromosomes within each
''' variable's bounds, keeps those whose constraints and objective evaluate, and sorts them. Each
''' generation, MakeNewOffsprings blends random pairs from the best frc_sel share into cch_off, and
''' MigrateAndEvaluate writes those offspring over the worst entries and re-sorts. Candidates reach
''' EvaluateExpr as a comma-separated value list plus gvar_str, and -999999 marks a failed
''' evaluation.
''' </summary>
Module ModGenetic
    Public cch As ColChrom ' population of chromosomes
    ''' <summary>
    ''' Supplies the bounds in DVS, the constraints in CNS, the objective expression and the
    ''' MAXIMIZE or MINIMIZE choice.
    ''' </summary>
    Public cpp As CEvolPro
    Dim cch_sel As ColChrom ' set of chromosomes selected for crossover
    Dim cch_off As ColChrom ' set of offspring produced in crossover
    Public gvar_str As String
    Public Const frc_sel As Single = 0.3 'fraction of population that undergoes crossover

    Public Sub MigrateAndEvaluate()
        'worst chromosomes replaced by best offsprings
        Dim k As Integer, count As Integer, lastpos As Integer
        ' Since cch is sorted best-first, the last count slots hold the worst entries: with 20
        ' chromosomes and 6 offspring, slots 14 to 19 take offspring 0 to 5. Objective values are
        ' copied from the offspring, not recomputed.
        count = cch_off.Count
        lastpos = cch.Count
        For k = (lastpos - count) To lastpos - 1
            cch(k).Chrom = cch_off(k - (lastpos - count)).Chrom
            cch(k).ChromObjVal = cch_off(k - (lastpos - count)).ChromObjVal
            cch(k).ChromRank = 0
        Next
        ' Re-sorting restores best-first order and renumbers ranks, since the new entries may
        ' belong anywhere.
        Call SortChroms(cch, cpp.Objective) 'sort chromosomes
    End Sub

    Public Sub MakeNewOffsprings(ByVal fk As FEvent)
        Dim i As Integer, j As Integer, k As Integer
        Dim obj_val As Single

        ' make set of chromosomes selected for crossover (first 30% of chroms)
        Dim pm As Integer ' pool size for mating
        ' Assigning the Single product to an Integer rounds it, so 20 chromosomes give a pool of
        ' 6; the pool is the head of the sorted population, so only the best mate.
        pm = cch.Count * frc_sel
        cch_sel = New ColChrom
        cch_off = New ColChrom
        For k = 0 To pm - 1
            cch_sel.Add(New CChrom(cch(k).Chrom, 0, 0))
        Next
        ' make offsprings and check errors
        For k = 0 To pm - 1
fk_label:
            System.Windows.Forms.Application.DoEvents()
            ' Checked on every attempt, retries included, so a pair that keeps failing can still
            ' be stopped by the user.
            If fk.suspend_opt = True Then
                Call fk.AbortWhileOffSpring()
                Exit Sub
            End If
            'pick two random chromosome positions bet 0 and pm-1 for crossover
            i = 0
            j = 0
            ' CInt rounds, so positions 0 and pm-1 come up about half as often as inner positions.
            Do While i = j
                Randomize()
                i = CInt((pm - 1) * Rnd())
                Randomize()
                j = CInt((pm - 1) * Rnd())
            Loop
            Dim cx1 As CChrom
            Dim cx2 As CChrom
            Dim chromx As ColBase
            chromx = New ColBase
            cx1 = cch_sel(i)
            cx2 = cch_sel(j)
            ' blend values component by component
            Dim ix As Integer
            Dim rx, vx, vy As Single
            For ix = 0 To cx1.Chrom.Count - 1
                Randomize()
                rx = Rnd()
                Randomize()
                vy = 0.005 * (0.5 - Rnd())
                ' Each gene is a random weighted average of the parents, nudged by at most 0.25%
                ' either way: parents 2 and 4 with rx 0.25 give 3.5, and vy 0.001 makes it 3.5035,
                ' before clamping to the bounds.
                vx = (cx1.Chrom(ix).SinVal1 * rx + cx2.Chrom(ix).SinVal1 * (1 - rx)) * (1 + vy)
                If vx < cpp.DVS(ix).SinVal1 Then vx = cpp.DVS(ix).SinVal1
                If vx > cpp.DVS(ix).SinVal2 Then vx = cpp.DVS(ix).SinVal2
                chromx.Add(New CBase("xx", vx, 0, "xx", 0))
            Next
            'check for constraint violation
            Dim val_str As String, vals() As Single, iy As Integer, qz As Integer
            val_str = ""
            ReDim vals(cpp.DVS.Count - 1)
            For iy = 0 To cpp.DVS.Count - 1
                vals(iy) = chromx(iy).SinVal1
            Next
            For iy = 0 To cpp.DVS.Count - 2
                ' Invariant culture keeps a dot as decimal separator in any locale, giving a list
                ' such as 3.5035,1.2.
                val_str = val_str + vals(iy).ToString(Globalization.CultureInfo.InvariantCulture) + ","
            Next
            val_str = val_str + vals(cpp.DVS.Count - 1).ToString(Globalization.CultureInfo.InvariantCulture)
            Dim cond_val As Integer, cond As String
            For qz = 0 To cpp.CNS.Count - 1
                ' Each constraint becomes one expression text from its two string parts and its
                ' numeric limit.
                cond = cpp.CNS(qz).StrVal1 + cpp.CNS(qz).StrVal2 + cpp.CNS(qz).SinVal1.ToString(Globalization.CultureInfo.InvariantCulture)
                cond_val = EvaluateExpr(cond, gvar_str, val_str)
                ' Here a result of 0 counts as a violated constraint, and so does a failed
                ' evaluation (-999999).
                If cond_val = 0 Or cond_val = -999999 Then GoTo fk_label
            Next
            'obtain the objective function value
            obj_val = EvaluateExpr(cpp.ObjFun, gvar_str, val_str)
            ' Any failure jumps back to fk_label for a new pair at the same k, so cch_off gets
            ' exactly pm entries unless the run is suspended.
            If obj_val = -999999 Then GoTo fk_label
            cch_off.Add(New CChrom(chromx, obj_val, 0))
        Next
    End Sub

    Public Sub MakeInitPopAndEval(ByVal fk As FEvent)
        Dim i As Integer, j As Integer, trials As Integer
        Dim obj_val As Single, progress As Single
        Dim chromx As ColBase, answer As MsgBoxResult
        '-------------------------------------------------------------------------------
        '                    create initial population 
        '-------------------------------------------------------------------------------
        cch = New ColChrom
        For i = 1 To MEvolPro.opt_nos_chrom
            ' Share of chromosomes already made, rounded: with 50 chromosomes, i = 26 shows 50%.
            progress = Math.Round(((i - 1) * 100) / MEvolPro.opt_nos_chrom, 0)
            fk.Label1.Text = "Initializing...  " + progress.ToString() + "% completed"
            'create and evaluate a random population
            trials = 0
loop_label1:
            Do While (True)
                System.Windows.Forms.Application.DoEvents()
                trials = trials + 1
                ' The prompt appears only while progress rounds to 0; with 300 chromosomes that is
                ' i = 1 or 2. Answering Yes resets trials for another round.
                If trials = MAX_RPT_CNT And progress = 0 Then
                    answer = MsgBox("Maximum number of trials attempted to initialize population." + vbNewLine + "Feasiblity of solution subject to the bounds and constraints is suspected." + vbNewLine + "Try again?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
                    If answer = MsgBoxResult.No Then
                        fk.suspend_opt = True
                        Call fk.AbortWhileInit(False)
                        Exit Sub
                    Else
                        trials = 0
                    End If
                End If
                If fk.suspend_opt = True Then
                    Call fk.AbortWhileInit()
                    Exit Sub
                End If

                Dim val_str As String, vals() As Single, iy As Integer, qz As Integer
                val_str = ""
                ReDim vals(cpp.DVS.Count - 1)
                For iy = 0 To cpp.DVS.Count - 1
                    Randomize()
                    ' Drawn uniformly between the lower bound SinVal1 and the upper bound SinVal2.
                    vals(iy) = cpp.DVS(iy).SinVal1 + (cpp.DVS(iy).SinVal2 - cpp.DVS(iy).SinVal1) * Rnd()
                Next
                For iy = 0 To cpp.DVS.Count - 2
                    val_str = val_str + vals(iy).ToString(Globalization.CultureInfo.InvariantCulture) + ","
                Next
                val_str = val_str + vals(cpp.DVS.Count - 1).ToString(Globalization.CultureInfo.InvariantCulture)
                Dim cond_val As Integer
                Dim cond As String
                For qz = 0 To cpp.CNS.Count - 1
                    cond = cpp.CNS(qz).StrVal1 + cpp.CNS(qz).StrVal2 + cpp.CNS(qz).SinVal1.ToString(Globalization.CultureInfo.InvariantCulture)
                    cond_val = EvaluateExpr(cond, gvar_str, val_str)
                    ' This restarts the draw without resetting trials, so trials counts failed
                    ' attempts. A failed evaluation (-999999) counts as a violation too.
                    If cond_val = 0 Or cond_val = -999999 Then GoTo loop_label1
                Next
                obj_val = EvaluateExpr(cpp.ObjFun, gvar_str, val_str)
                If obj_val = -999999 Then GoTo loop_label1
                chromx = New ColBase
                For j = 0 To cpp.DVS.Count - 1
                    chromx.Add(New CBase("xx", vals(j), 0, "xx", 0))
                Next
                ' Only candidates passing every constraint with a valid objective are added, so an
                ' unaborted run yields opt_nos_chrom of them.
                cch.Add(New CChrom(chromx, obj_val, 0))
                Exit Do
            Loop
        Next
        'sort population in order of objective function value 
        Call SortChroms(cch, cpp.Objective)
    End Sub

    ''' <summary>
    ''' Selection sort: each pass takes the best remaining entry of ccx into sorted, so cost grows
    ''' with the square of the population. MAXIMIZE puts the largest value first, MINIMIZE the
    ''' smallest.
    ''' </summary>
    Public Sub SortChroms(ByRef ccx As ColChrom, ByVal objx As String)
        Dim k As Integer, q As Integer, best As Integer
        Dim sorted As ColChrom
        Dim max_val As Single, min_val As Single
        sorted = New ColChrom
        While (ccx.Count > 0)
            max_val = Single.MinValue
            min_val = Single.MaxValue
            ' Scanning backwards with a strict comparison makes equal values keep their order. For
            ' any other objx, best stays 0 and the order is kept as is.
            For k = ccx.Count - 1 To 0 Step -1
                If objx = "MAXIMIZE" Then
                    If ccx(k).ChromObjVal > max_val Then
                        max_val = ccx(k).ChromObjVal
                        best = k
                    End If
                End If
                If objx = "MINIMIZE" Then
                    If ccx(k).ChromObjVal < min_val Then
                        min_val = ccx(k).ChromObjVal
                        best = k
                    End If
                End If
            Next
            sorted.Add(New CChrom(ccx(best).Chrom, ccx(best).ChromObjVal, 0))
            ccx.Remove(best)
        End While
        For q = 0 To sorted.Count - 1
            ' Rank equals position, 0 being best: MINIMIZE over values 5, 2, 9 gives 2, 5, 9
            ' ranked 0, 1, 2.
            sorted(q).ChromRank = q
        Next
        ' ByRef lets the caller's variable take the newly built collection.
        ccx = sorted
    End Sub
End Module
