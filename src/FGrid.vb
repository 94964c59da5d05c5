' Edits one optimization project as a grid and runs an evolutionary search on it. Column 0 holds
' labels and each later column holds one decision variable. Rows 0 to 4 hold the goal, names,
' bounds and objective, then one row per constraint, then iterations, tolerance and three result
' rows. Cell edits are checked in grd_ValidateEdit and then as a whole by IsGridDataOK, which on
' success rebuilds the project object cp from the grid through GridToObject; PopulateGridAndData
' draws cp back onto the grid. Adding or deleting a variable or constraint changes cp first and
' then redraws, and edits and structural changes reset stored results through DefaultNonResults.
Imports C1.Win.C1FlexGrid
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Form for one project: the grid is what the user sees and edits, and cp is what gets saved and
''' optimized, so the two must be brought back in line after every change.
''' </summary>
Public Class FGrid
    ''' <summary>
    ''' Shared by every open data window. Each run sizes it to its iteration count; each index holds
    ''' one objective value per iteration of the latest run.
    ''' </summary>
    Public Shared obj(10000) As Single
    ''' <summary>
    ''' Cells that may never be edited: the label column, the rest of row 0, the results header row,
    ''' and the unused columns beside the result value and termination code. grd_BeforeEdit cancels
    ''' edits in them.
    ''' </summary>
    Dim db1, db2, db3, db4 As CellRange
    ''' <summary>
    ''' Columns 2 onward of the objective, constraint and option rows, which use only column 1, so
    ''' they are locked too.
    ''' </summary>
    Dim dw1 As CellRange
    ''' <summary>
    ''' The single goal cell (row 0, column 1), which gets the MINIMIZE/MAXIMIZE drop-down in
    ''' grd_BeforeEdit.
    ''' </summary>
    Dim cb1 As CellRange
    ''' <summary>
    ''' anr1 is the row of variable names and anr2 the objective-plus-constraint rows in column 1.
    ''' Both are rebuilt by PopulateGridLayout whenever the grid size changes.
    ''' </summary>
    Dim anr1, anr2 As CellRange
    ''' <summary>
    ''' nr1 covers the lower and upper bound rows and nr2 the iteration and tolerance cells, the
    ''' numeric regions checked by IsGridDataOK and grd_ValidateEdit.
    ''' </summary>
    Dim nr1, nr2 As CellRange
    ''' <summary>
    ''' Result cells: rs1 holds the variable values and rs2 the objective value and termination
    ''' code. They are shown read-only.
    ''' </summary>
    Dim rs1, rs2 As CellRange
    ''' <summary>
    ''' The project model; GridToObject and SetUpNewGrid replace it with a new instance, so other
    ''' code should not keep its own reference across those calls.
    ''' </summary>
    Public cp As New CEvolPro
    ''' <summary>
    ''' Variable and constraint counts that fix the grid shape: nn_cn + 11 rows and nn_dv + 1
    ''' columns. SetUpNewGrid needs both set before it is called.
    ''' </summary>
    Public nn_dv, nn_cn As Integer
    ''' <summary>
    ''' Goal text written into the goal cell by SetUpNewGrid.
    ''' </summary>
    Public obj_str As String
    Public IsDirty As Boolean = False
    ''' <summary>
    ''' Names starting with "Unnamed_" make Save ask for a file name and make closing always offer
    ''' to save.
    ''' </summary>
    Public file_name As String
    ''' <summary>
    ''' Page settings from the last accepted Page Setup dialog, in the order margins, paper size,
    ''' paper source, landscape, resolution, printer; the print handlers read them back by that
    ''' index.
    ''' </summary>
    Dim pgsetup() As Object
    ''' <summary>
    ''' Holds the placeholder result list that DefaultNonResults builds and assigns to cp.RSS.
    ''' </summary>
    Private sol_array As New ColRes

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Returns "OK" or a message for the first problem found. The checks run in order, so later
    ''' ones can assume earlier ones passed. Only on success does it call GridToObject, so cp
    ''' matches the grid only after a passing check.
    ''' </summary>
    Private Function IsGridDataOK() As String
        If Not Me.grd.Editor Is Nothing Then
            If Me.grd.Editor.Text <> Me.grd.Item(Me.grd.Row, Me.grd.Col) Then
                Me.grd.EndInit()
            End If
        End If
        Dim i, j, r1, r2, c1, c2 As Integer
        Dim expr As String
        Dim ExprVal As Single
        'Check the bounds of the decision variables---------------------------
        With nr1 : r1 = .r1 : r2 = .r2 : c1 = .c1 : c2 = .c2 : End With
        ' Every bound cell must be numeric; the offending cell is selected so the user can see it.
        For i = r1 To r2
            For j = c1 To c2
                If Not IsNumeric(Me.grd.Item(i, j)) Then
                    Me.grd.RowSel = i
                    Me.grd.ColSel = j
                    Return "Numeric value is expected for bounds."
                End If
            Next
        Next
        ' Compared as numbers once the loop above has found every bound numeric. Equal bounds
        ' are allowed.
        For j = 1 To nn_dv
            If CSng(Me.grd.Item(2, j)) > CSng(Me.grd.Item(3, j)) Then
                Return "Improper values for bounds."
            End If
        Next
        'Check the iterations and tolerance values----------------------------
        With nr2 : r1 = .r1 : r2 = .r2 : c1 = .c1 : c2 = .c2 : End With
        ' Blank option cells pass this loop; the following positive-value tests catch them.
        For i = r1 To r2
            For j = c1 To c2
                If CStr(Me.grd.Item(i, j)) <> "" Then
                    If Not IsNumeric(Me.grd.Item(i, j)) Then
                        Return "Numeric value is expected for maximum iteration/tolerance."
                    End If
                End If
            Next
        Next
        If Not (Me.grd.Item(nn_cn + 5, 1) > 0) Then
            Return "Non-negative value is expected for Iterations Count."
        End If
        If Not (Me.grd.Item(nn_cn + 6, 1) > 0) Then
            Return "Non-negative value os expected for Tolerance."
        End If
        'Check the valid names-------------------------------------------------
        With anr1 : r1 = .r1 : r2 = .r2 : c1 = .c1 : c2 = .c2 : End With
        ' Every variable name must be non-empty. The same anr1 bounds, still in r1..c2, drive the
        ' duplicate loop below.
        For i = r1 To r2
            For j = c1 To c2
                If CStr(Me.grd.Item(i, j)).Length <= 0 Then
                    Return "Valid name is expected."
                End If
            Next
        Next
        'Check the duplicity of names------------------------------------------------------
        For i = r1 To r2
            For j = c1 To c2
                expr = Me.grd.Item(i, j)
                ' IsDupVar skips the name's own column, so a name only clashes with a different
                ' column holding the same text.
                If IsDupVar(expr, j) Then
                    Return "Duplicate name found."
                End If
            Next
        Next
        'Check the valid expression for objective function and constraints
        Dim vv() As Single
        Dim var_str, val_str, vstr(), vnn As String
        var_str = ""
        val_str = ""
        ' Objective and constraints are test-evaluated at one random point inside the bounds. A
        ' variable with equal bounds uses that value exactly; otherwise it is lower + (upper -
        ' lower) * Rnd(), e.g. bounds 0 and 10 with Rnd() = 0.25 gives 2.5.
        ReDim vv(nn_dv - 1)
        For j = 0 To nn_dv - 1 : If Me.grd.Item(2, j + 1) = Me.grd.Item(3, j + 1) Then : vv(j) = Me.grd.Item(2, j + 1) : Else : Randomize() : vv(j) = Me.grd.Item(2, j + 1) + (Me.grd.Item(3, j + 1) - Me.grd.Item(2, j + 1)) * Rnd() : End If : Next
        ' Builds parallel comma lists for EvaluateExpr, e.g. names x,y and values "2.5,7".
        ' Invariant culture keeps the decimal point a dot, so a comma decimal separator cannot
        ' break the list.
        For j = 0 To nn_dv - 2
            var_str = var_str + (Me.grd.Item(1, j + 1) & ",")
            val_str = val_str + vv(j).ToString(Globalization.CultureInfo.InvariantCulture) & ","
        Next
        var_str = var_str + Me.grd.Item(1, nn_dv)
        val_str = val_str + vv(nn_dv - 1).ToString(Globalization.CultureInfo.InvariantCulture)
        ' EvaluateExpr reports failure as -999999, so any syntax error or bad name in the
        ' objective stops the check here.
        ExprVal = MEvolPro.EvaluateExpr(Me.grd.Item(4, 1), var_str, val_str)
        If ExprVal = -999999 Then Return "There is a problem in evaluating the objective function." & ControlChars.CrLf & "Check the syntax of objective function or the data bounds."
        For j = 5 To nn_cn + 4
            ' Splits on the operator, <=, >=, <, > or =, so one operator leaves exactly two parts.
            ' "x+y>=5" splits into "x+y" and "5"; "x+y<>5" splits into three parts and is rejected
            ' as improper.
            vstr = CStr(Me.grd.Item(j, 1)).Split(CONSTRAINT_OPS, StringSplitOptions.None)
            If vstr.Length <> 2 Then Return "Improper inequality in constraint(s)." & ControlChars.CrLf & "Check the syntax of constraints."
            ' The operator's first character follows the left side. For "2*a+b>10" it is ">".
            vnn = CStr(Me.grd.Item(j, 1)).Substring(vstr(0).Length, 1)
            If vnn.Trim = "=" Then Return "Equality constraint is not allowed." & ControlChars.CrLf & "Re-cast it using Abs function and appropriate tolerance."
            ' Only the left side is evaluated; the right side must be a plain number, checked
            ' next.
            If MEvolPro.EvaluateExpr(vstr(0), var_str, val_str) = -999999 Then Return "There is a problem in evaluating a constraint." & ControlChars.CrLf & "Check the syntax of constraints."
            If Not IsNumeric(vstr(1)) Then Return "RHS of a constraint should be a numeric value."
        Next
        'Now copy grid to object ------------------------
        GridToObject()
        Return "OK"
    End Function
    ''' <summary>
    ''' True if any other column (1..nn_dv, skipping column jj) already holds the name vnn.
    ''' </summary>
    Private Function IsDupVar(ByVal vnn As String, ByVal jj As Integer) As Boolean
        For i As Integer = 1 To nn_dv
            If i <> jj Then
                If Me.grd.Item(1, i) = vnn Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Redraws the whole grid from cp: it resizes the grid, rebuilds labels and regions, then fills
    ''' every data row. It also copies the iteration and tolerance options into the shared MEvolPro
    ''' settings used by the optimizer.
    ''' </summary>
    Public Sub PopulateGridAndData()
        'Get sizes and set grid size
        nn_dv = cp.DVS.Count
        nn_cn = cp.CNS.Count
        Me.grd.Cols.Count = nn_dv + 1
        Me.grd.Rows.Count = nn_cn + 11
        'Get layout information set
        PopulateGridLayout()
        'Get objective values
        Me.grd.Item(0, 1) = cp.Objective
        'Get decision variables values
        For i As Integer = 1 To nn_dv
            ' Name, lower bound and upper bound go into rows 1, 2 and 3 of the variable's column.
            With Me.grd : .Item(1, i) = cp.DVS(i - 1).StrVal1 : .Item(2, i) = cp.DVS(i - 1).SinVal1 : .Item(3, i) = cp.DVS(i - 1).SinVal2 : End With
        Next
        'Get objective function
        Me.grd.Item(4, 1) = cp.ObjFun
        'Get constraints
        Dim expr As String
        For j As Integer = 1 To nn_cn
            ' The constraint text is rebuilt by joining the left side, the operator and the
            ' right-hand number, e.g. "x+y", ">=", 5 becomes "x+y>=5".
            expr = cp.CNS(j - 1).StrVal1 + cp.CNS(j - 1).StrVal2 + cp.CNS(j - 1).SinVal1.ToString
            Me.grd.Item(4 + j, 1) = expr
        Next
        'Get Options Count for Iterations and Tolerance, set the global variables too
        For j As Integer = 0 To cp.OPS.Count - 1
            If cp.OPS(j).StrVal1 = "Iterations" Then
                Me.grd.Item(nn_cn + 5, 1) = cp.OPS(j).SinVal1
                MEvolPro.opt_max_nos_iter = cp.OPS(j).SinVal1
                Exit For
            End If
        Next
        For j As Integer = 0 To cp.OPS.Count - 1
            If cp.OPS(j).StrVal1 = "Tolerance" Then
                Me.grd.Item(nn_cn + 6, 1) = cp.OPS(j).SinVal1
                MEvolPro.opt_toll_obj = cp.OPS(j).SinVal1
                Exit For
            End If
        Next
        ' With no stored results placeholders are shown. Otherwise the last record, which is the
        ' latest iteration, fills the three result rows.
        If cp.RSS.Count = 0 Then
            DefaultNonResults()
        Else
            For j As Integer = 1 To nn_dv
                Me.grd.Item(nn_cn + 8, j) = cp.RSS(cp.RSS.Count - 1).RDVS(j - 1).SinVal1
            Next
            Me.grd.Item(nn_cn + 9, 1) = cp.RSS(cp.RSS.Count - 1).ObjVal
            Me.grd.Item(nn_cn + 10, 1) = cp.RSS(cp.RSS.Count - 1).ResCode
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds cp from the grid, carrying over the existing result list. Variables, constraints
    ''' and options are re-created, so any changes made to cp and not yet shown in the grid are
    ''' lost. It ends by marking the project dirty.
    ''' </summary>
    Private Sub GridToObject()
        Dim cb As ColBase
        Dim rr As ColBase
        Dim oc1 As ColRes = New ColRes
        Dim op_rhs, op_str As String
        Dim ss1() As String
        Dim vstr As String
        ' Results are copied out before cp is replaced, since the new CEvolPro would otherwise
        ' drop them.
        If cp.RSS.Count > 0 Then
            For i As Integer = 0 To cp.RSS.Count - 1
                oc1.Add(cp.RSS(i))
            Next
        End If
        cp = New CEvolPro
        cp.Objective = Me.grd.Item(0, 1)
        cp.RSS = oc1
        cp.ObjFun = Me.grd.Item(4, 1)
        'Add Decision Variables
        cb = New ColBase
        For i As Integer = 1 To nn_dv
            cb.Add(New CBase(Me.grd.Item(1, i), Me.grd.Item(2, i), 0, "xx", Me.grd.Item(3, i)))
        Next
        cp.DVS = cb
        'Add constraints last
        rr = New ColBase
        For i As Integer = 1 To nn_cn
            vstr = Me.grd.Item(4 + i, 1)
            ss1 = vstr.Split(CONSTRAINT_OPS, StringSplitOptions.None)
            ' Constraint text must hold exactly one operator here. IsGridDataOK checks this before
            ' it calls this routine.
            If ss1.Length <> 2 Then MsgBox("Problem with constraint(s) found. Check data.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : Exit Sub
            ' Cutting the left side and then the right side leaves just the operator: "x+y>=5"
            ' gives ">=5" and then ">=".
            op_rhs = vstr.Replace(ss1(0), "")
            op_str = op_rhs.Replace(ss1(1), "")
            rr.Add(New CBase(ss1(0), CSng(ss1(1)), 0, op_str, 0))
        Next
        cp.CNS = rr
        'Always add Options last
        cp.OPS.Add(New CBase("Iterations", CSng(Me.grd.Item(nn_cn + 5, 1)), 0, "xx", 0))
        cp.OPS.Add(New CBase("Tolerance", CSng(Me.grd.Item(nn_cn + 6, 1)), 0, "xx", 0))
        Me.IsDirty = True
    End Sub
    ''' <summary>
    ''' Sets up a fresh project of nn_dv variables and nn_cn constraints with sample data. The
    ''' caller must set nn_dv, nn_cn and obj_str first. With nn_dv = 2 the objective becomes
    ''' "1.99*var1+1.99*var2" and each constraint "2.99*var1+2.99*var2&gt;299".
    ''' </summary>
    Public Sub SetUpNewGrid()
        'This routine sets the default data items when a new grid is required, typically by a new file
        'being brought in so that the defaults can be set. In this way, only the data is part of 
        'the grid. We need to set the defaults as well.
        cp = New CEvolPro
        Me.grd.Cols.Count = nn_dv + 1
        Me.grd.Rows.Count = nn_cn + 11
        PopulateGridLayout()
        Me.grd.Item(0, 1) = obj_str
        For j As Integer = 1 To nn_dv
            With Me.grd
                ' Default names var1, var2 and so on, bounds -99 to 99, and placeholder result
                ' 9.99 per variable.
                .Item(1, j) = "var" & CStr(j) : .Item(2, j) = -99 : .Item(3, j) = 99 : .Item(nn_cn + 8, j) = 9.99
            End With
        Next
        Me.grd.Item(nn_cn + 10, 1) = "NONE"
        Me.grd.Item(nn_cn + 9, 1) = 9999
        Dim s_var As String = ""
        Dim sexp As String
        For i As Integer = 1 To nn_dv - 1
            s_var = s_var + "1.99*var" + CStr(i) + "+"
        Next
        s_var = s_var + "1.99*var" + CStr(nn_dv)
        Me.grd.Item(4, 1) = s_var
        For j As Integer = 1 To nn_cn
            sexp = ""
            For i As Integer = 1 To nn_dv - 1
                sexp = sexp + "2.99*var" + CStr(i) + "+"
            Next
            sexp = sexp + "2.99*var" + CStr(nn_dv) + ">299"
            Me.grd.Item(4 + j, 1) = sexp
        Next
        '*************************Just so that I don't have to put it again and again
        Me.grd.Item(nn_cn + 5, 1) = MAX_NOS_ITER
        Me.grd.Item(nn_cn + 6, 1) = TOLL_OBJ
        '************************************************************
        GridToObject()  'This is necessary, but make sure that the structure gets filled before this call
    End Sub
    ''' <summary>
    ''' Clears the grid, then defines the row and column regions for the current nn_dv and nn_cn and
    ''' writes the row labels. It must run after the grid is resized, as every region is computed
    ''' from the counts. Example: with nn_cn = 2 the iteration row is 7, tolerance 8, results header
    ''' 9, variable results 10, objective value 11 and termination code 12.
    ''' </summary>
    Public Sub PopulateGridLayout()
        Me.grd.Clear(ClearFlags.All)
        Dim s1 As C1.Win.C1FlexGrid.CellStyle = Me.grd.Styles.Add("myBlue")
        Dim s2 As C1.Win.C1FlexGrid.CellStyle = Me.grd.Styles.Add("myWhite")
        Dim s3 As C1.Win.C1FlexGrid.CellStyle = Me.grd.Styles.Add("myYellow")
        s1.BackColor = Color.LightBlue : s1.TextAlign = TextAlignEnum.LeftCenter
        s2.TextAlign = TextAlignEnum.LeftCenter
        s3.BackColor = Color.LightYellow : s3.TextAlign = TextAlignEnum.LeftCenter
        '***************** demarcation of regions on the grid
        cb1 = Me.grd.GetCellRange(0, 1)
        db1 = Me.grd.GetCellRange(0, 0, nn_cn + 10, 0)
        db2 = Me.grd.GetCellRange(0, 2, 0, nn_dv)
        db3 = Me.grd.GetCellRange(nn_cn + 7, 1, nn_cn + 7, nn_dv)
        db4 = Me.grd.GetCellRange(nn_cn + 9, 2, nn_cn + 10, nn_dv)
        dw1 = Me.grd.GetCellRange(4, 2, nn_cn + 6, nn_dv)
        anr1 = Me.grd.GetCellRange(1, 1, 1, nn_dv)
        anr2 = Me.grd.GetCellRange(4, 1, nn_cn + 4, 1)
        nr1 = Me.grd.GetCellRange(2, 1, 3, nn_dv)
        nr2 = Me.grd.GetCellRange(nn_cn + 5, 1, nn_cn + 6, 1)
        rs1 = Me.grd.GetCellRange(nn_cn + 8, 1, nn_cn + 8, nn_dv)
        rs2 = Me.grd.GetCellRange(nn_cn + 9, 1, nn_cn + 10, 1)
        db2.Style = s1 : db3.Style = s1 : db4.Style = s1 : db1.Style = s1
        anr1.Style = s2 : anr2.Style = s2
        nr1.Style = s2 : nr2.Style = s2
        rs1.Style = s3 : rs2.Style = s3

        '*****************
        Me.grd.Cols(0).Width = 120
        Me.grd.Item(0, 0) = "Goal"
        Me.grd.Item(1, 0) = "Decision Variable"
        Me.grd.Item(2, 0) = "Lower Bound"
        Me.grd.Item(3, 0) = "Upper Bound"
        Me.grd.Item(4, 0) = "Objective Function"
        For i As Integer = 5 To nn_cn + 4
            Me.grd.Item(i, 0) = "Constraint[" + (i - 4).ToString + "]"
        Next
        Me.grd.Item(nn_cn + 5, 0) = "Iteration Number"
        Me.grd.Item(nn_cn + 6, 0) = "Tolerance Level"
        Me.grd.Item(nn_cn + 7, 0) = "Results"
        Me.grd.Item(nn_cn + 8, 0) = "Decision Variable"
        Me.grd.Item(nn_cn + 9, 0) = "Objective Function"
        Me.grd.Item(nn_cn + 10, 0) = "Termination Code"
    End Sub
    ''' <summary>
    ''' Validates first, which also brings cp in line with the grid, then adds a variable named from
    ''' a shared counter. The new variable is added with a 1.99 term to the objective and a 2.99
    ''' term to each constraint left side, so expressions stay consistent with the new column.
    ''' </summary>
    Private Sub mnuNewVariable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewVariable.Click
        Dim check As String = IsGridDataOK()
        If check <> "OK" Then
            MsgBox("Cannot do this operation. " & check, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        MEvolPro.ncnt_var += 1
        Dim new_var_name As String = "newvar" & CStr(MEvolPro.ncnt_var)
        'Add it to the decision variables structure
        cp.DVS.Add(New CBase(new_var_name, -99, 0, "xx", 99))
        'Update the objective function
        cp.ObjFun = "1.99*" & new_var_name & "+" & cp.ObjFun
        'Update the constraint functions
        For i As Integer = 0 To nn_cn - 1
            cp.CNS(i).StrVal1 = "2.99*" & new_var_name & "+" & cp.CNS(i).StrVal1
        Next
        ' nn_dv must be updated before DefaultNonResults so the placeholder result has one value
        ' per variable, including the new one.
        nn_dv = cp.DVS.Count
        DefaultNonResults()
        PopulateGridAndData()
        IsDirty = True
    End Sub
    ''' <summary>
    ''' Validates, then appends a constraint "2.99*var1+...+2.99*varN &gt; 299" built from the
    ''' variable positions. Redraw gives it a new row before the option rows.
    ''' </summary>
    Private Sub mnuNewConstraint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewConstraint.Click
        Dim check As String = IsGridDataOK()
        If check <> "OK" Then : MsgBox("Cannot do this operation. " & check, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : Exit Sub : End If
        Dim s_var As String = ""
        For i As Integer = 1 To nn_dv - 1 : s_var = s_var + "2.99*var" + CStr(i) + "+" : Next
        s_var = s_var + "2.99*var" + CStr(nn_dv)
        cp.CNS.Add(New CBase(s_var, 299, 0, ">", 0))
        DefaultNonResults()
        PopulateGridAndData()
        IsDirty = True
    End Sub
    ''' <summary>
    ''' Runs before every cell edit: it turns on the drop-down only for the goal cell and cancels
    ''' editing in labels, locked cells and results.
    ''' </summary>
    Private Sub grd_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grd.BeforeEdit
        If cb1.Contains(e.Row, e.Col) Then : Me.grd.ComboList = "MINIMIZE|MAXIMIZE" : Else : Me.grd.ComboList = "" : End If
        If db1.Contains(e.Row, e.Col) Or db2.Contains(e.Row, e.Col) Or db3.Contains(e.Row, e.Col) Or db4.Contains(e.Row, e.Col) _
            Or dw1.Contains(e.Row, e.Col) Or rs1.Contains(e.Row, e.Col) Or rs2.Contains(e.Row, e.Col) Then
            e.Cancel = True : Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Replaces the results with one placeholder record: iteration 0, objective 9999, code "NONE"
    ''' and 9.99 for each of nn_dv variables, the same values SetUpNewGrid writes into the grid.
    ''' </summary>
    Public Sub DefaultNonResults()
        Dim cb As ColBase
        cb = New ColBase
        sol_array = New ColRes
        For i As Integer = 1 To nn_dv
            cb.Add(New CBase("xx", 9.99, 0, "xx", 0))
        Next
        sol_array.Add(New CRes(0, 9999, "NONE", cb))
        cp.RSS = sol_array
    End Sub
    ''' <summary>
    ''' Checks a single edit before it is committed. Bound, option and name edits are written
    ''' straight into cp and clear the results. Returning with e.Cancel set keeps the old cell
    ''' value. Any conversion error falls through to the handler at the end.
    ''' </summary>
    Private Sub grd_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grd.ValidateEdit
        On Error GoTo grd_ValidateEdit_Err
        'First deal with bounds---------------------------------------------------------------
        If nr1.Contains(e.Row, e.Col) Then
            If Not IsNumeric(Me.grd.Editor.Text) Then : MsgBox("Numeric value expected.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : e.Cancel = True : Exit Sub : End If
            ' A new lower bound (row 2) may not exceed the current upper bound in row 3, and a new
            ' upper bound may not fall below the lower. Equal bounds pass.
            If Me.grd.Row = 2 And CSng(Me.grd.Editor.Text) > Me.grd.Item(3, e.Col) Then
                MsgBox("Improper value.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : e.Cancel = True : Exit Sub
            ElseIf Me.grd.Row = 3 And CSng(Me.grd.Editor.Text) < Me.grd.Item(2, e.Col) Then
                MsgBox("Improper value.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : e.Cancel = True : Exit Sub
            Else
                If Me.grd.Row = 2 Then
                    cp.DVS(e.Col - 1).SinVal1 = CSng(Me.grd.Editor.Text)
                ElseIf Me.grd.Row = 3 Then
                    cp.DVS(e.Col - 1).SinVal2 = CSng(Me.grd.Editor.Text)
                End If
                DefaultNonResults()
                IsDirty = True
                Me.grd.Update()
            End If
        End If
        'Option counts------------------------------------------------------------------------
        If nr2.Contains(e.Row, e.Col) Then
            If Not IsNumeric(Me.grd.Editor.Text) Then : MsgBox("Numeric value expected.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : e.Cancel = True : Exit Sub : End If
            If Not (CSng(Me.grd.Editor.Text) > 0) Then : MsgBox("Non-negative value or zero expected.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : e.Cancel = True : Exit Sub : End If
            ' Iteration and tolerance are told apart by row (nn_cn + 5 or + 6) and stored into the
            ' matching named option.
            If e.Row = 5 + nn_cn Then
                For i As Integer = 0 To cp.OPS.Count - 1
                    If cp.OPS(i).StrVal1 = "Iterations" Then : cp.OPS(i).SinVal1 = CSng(Me.grd.Editor.Text) : Exit For : End If
                Next
            ElseIf e.Row = 6 + nn_cn Then
                For i As Integer = 0 To cp.OPS.Count - 1
                    If cp.OPS(i).StrVal1 = "Tolerance" Then : cp.OPS(i).SinVal1 = CSng(Me.grd.Editor.Text) : Exit For : End If
                Next
            End If
            DefaultNonResults()
            IsDirty = True
            Me.grd.Update()
        End If
        'Variable names-----------------------------------------------------------------------
        If anr1.Contains(e.Row, e.Col) Then
            If Me.grd.Editor.Text.Length > 0 Then
                Dim txt_old, txt_new As String
                txt_old = Me.grd.Item(e.Row, e.Col)
                txt_new = Me.grd.Editor.Text
                ' An unchanged name is cancelled so no reset or dirty flag follows. A name already
                ' used by any variable is refused.
                If txt_old = txt_new Then
                    e.Cancel = True
                    Exit Sub
                Else
                    For i As Integer = 0 To cp.DVS.Count - 1
                        If txt_new = cp.DVS(i).StrVal1 Then
                            MsgBox("Variable exists.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                            e.Cancel = True
                            Exit Sub
                        End If
                    Next
                    cp.DVS(e.Col - 1).StrVal1 = txt_new
                    DefaultNonResults()
                    IsDirty = True
                    Me.grd.Update()
                End If
            Else
                e.Cancel = True
                Exit Sub
            End If
        End If
        'Objective function and constraints
        If anr2.Contains(e.Row, e.Col) Then
            DefaultNonResults()
            IsDirty = True
        End If


        Exit Sub
' The edit is cancelled after the message, so the value that failed stays out of the grid.
grd_ValidateEdit_Err:
        MsgBox("An error occurred in the new data.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        e.Cancel = True
        Exit Sub
    End Sub
    ''' <summary>
    ''' Runs after an edit is committed: the goal cell goes into cp, objective and constraint edits
    ''' reset the results. Then a full check runs, and on success the grid is redrawn from the cp
    ''' that check rebuilt; otherwise the problem is shown and the grid is left as typed.
    ''' </summary>
    Private Sub grd_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grd.AfterEdit

        If cb1.Contains(e.Row, e.Col) Then
            cp.Objective = Me.grd.Item(e.Row, e.Col)
            DefaultNonResults()
            IsDirty = True
        End If
        If anr2.Contains(e.Row, e.Col) Then
            If IsGridDataOK() <> "OK" Then : MsgBox("There is a problem with the new data.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : Exit Sub : End If
            DefaultNonResults()
            For i As Integer = 1 To nn_dv : Me.grd.Item(nn_cn + 8, i) = 9.99 : Next
            Me.grd.Item(nn_cn + 10, 1) = "NONE"
            Me.grd.Item(nn_cn + 9, 1) = 9999
        End If
        'Now do the gridcheck again
        Dim check As String = IsGridDataOK()
        If check = "OK" Then
            PopulateGridAndData()
        Else
            MsgBox(check, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End If
    End Sub
    ''' <summary>
    ''' Saves only data that passes the full check. An unnamed project asks for a file and takes
    ''' that name; a named one is written only when dirty.
    ''' </summary>
    Private Sub mnuSaveProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveProject.Click
        Dim check As String = IsGridDataOK()
        If check <> "OK" Then : MsgBox("Cannot save. " & check, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : Exit Sub : End If
        If Me.file_name.Substring(0, 8) = "Unnamed_" Then
            Dim [of] As New SaveFileDialog
            [of].Filter = "EVOLPRO files (*.evolpro)|*.evolpro"
            [of].FilterIndex = 1
            [of].RestoreDirectory = True

            If [of].ShowDialog() = DialogResult.OK Then
                SaveData([of].FileName)
                Me.IsDirty = False
                Me.file_name = [of].FileName
                Me.Text = MEvolPro.DirDisplyName(Me.file_name)
            End If
        Else
            If Me.IsDirty Then SaveData(Me.file_name) : Me.IsDirty = False
        End If
    End Sub
    ''' <summary>
    ''' Writes cp, including its results, to the file with BinaryFormatter. FileMode.Create
    ''' overwrites an existing file.
    ''' </summary>
    Private Sub SaveData(ByVal data_file As String)
        Dim fs As FileStream = New FileStream(data_file, FileMode.Create, FileAccess.Write)
        Dim formatter As New BinaryFormatter
        'First serialize to the filestream
        formatter.Serialize(fs, cp)
        fs.Close()
    End Sub
    Private Function IsEditorON() As Boolean
        If Not Me.grd.Editor Is Nothing Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Yes commits the pending editor text and keeps the cell selected; No and Cancel drop it.
    ''' Nothing happens if the text is unchanged.
    ''' </summary>
    Private Sub HandleEditor(ByVal ans1 As MsgBoxResult)
        If Me.grd.Editor.Text <> Me.grd.Item(Me.grd.Row, Me.grd.Col) Then
            ' No and Cancel pass True to FinishEditing, which discards the pending text.
            If ans1 = MsgBoxResult.Cancel Then : Me.grd.FinishEditing(True) : ElseIf ans1 = MsgBoxResult.Yes Then : Me.grd.FinishEditing() : Me.grd.Select(Me.grd.Row, Me.grd.Col) : ElseIf ans1 = MsgBoxResult.No Then : Me.grd.FinishEditing(True) : End If
        End If
    End Sub
    ''' <summary>
    ''' A pending edit can be committed, dropped or can cancel the close. Then a dirty or unnamed
    ''' project offers to save. IsDirty still being True after the save call means nothing was
    ''' written (failed check or cancelled dialog), so the user confirms closing anyway.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        If Not Me.grd.Editor Is Nothing Then
            If Me.grd.Editor.Text <> Me.grd.Item(Me.grd.Row, Me.grd.Col) Then
                Dim answ As MsgBoxResult = MsgBox("Data is being edited. End Edit?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
                If answ = MsgBoxResult.Cancel Then
                    e.Cancel = True
                ElseIf answ = MsgBoxResult.Yes Then
                    Me.grd.EndInit()
                End If
            End If
        End If
        If Me.IsDirty = True Or Me.file_name.Substring(0, 8) = "Unnamed_" Then
            Dim ans As MsgBoxResult = MsgBox("Save the data?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
            If ans = MsgBoxResult.Yes Then
                mnuSaveProject_Click(Me, e)
                If Me.IsDirty Then
                    Dim ans1 As MsgBoxResult = MsgBox("Close anyway?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                    If ans1 = MsgBoxResult.No Then : e.Cancel = True : End If
                End If
            ElseIf ans = MsgBoxResult.Cancel Then : e.Cancel = True : End If
        End If
    End Sub
    Private Sub mnuSaveProjectAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveProjectAs.Click
        Dim check As String = IsGridDataOK()
        If check <> "OK" Then : MsgBox("Cannot save. " & check, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly) : Exit Sub : End If
        Dim [of] As New SaveFileDialog
        [of].Filter = "EVOLPRO files (*.evolpro)|*.evolpro"
        [of].FilterIndex = 1
        [of].RestoreDirectory = True

        If [of].ShowDialog() = DialogResult.OK Then
            SaveData([of].FileName)
            Me.file_name = [of].FileName
            Me.Text = MEvolPro.DirDisplyName(Me.file_name)
            Me.IsDirty = False
        End If
    End Sub
    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        Me.grd.Select(0, 0, Me.grd.Rows.Count - 1, Me.grd.Cols.Count - 1)
    End Sub
    Private Sub mnuCopyGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyGrid.Click
        Clipboard.SetDataObject(Me.grd.Clip)
    End Sub
    ''' <summary>
    ''' Pastes clipboard text starting at the current cell. The selection is stretched to the
    ''' bottom-right of the region holding that cell, so pasted data cannot spill into other
    ''' regions. Pasting bypasses grd_ValidateEdit, so the full check runs afterward and only
    ''' reports problems.
    ''' </summary>
    Private Sub mnuPasteGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPasteGrid.Click
        On Error GoTo PasteErr
        Dim ss As IDataObject = System.Windows.Forms.Clipboard.GetDataObject
        If (ss.GetDataPresent(DataFormats.Text)) Then
            If nr1.Contains(Me.grd.Row, Me.grd.Col) Then
                Me.grd.Select(Me.grd.Row, Me.grd.Col, Me.nr1.r2, Me.nr1.c2, False)
                Me.grd.Clip = CStr(ss.GetData(DataFormats.Text))
            End If
            If nr2.Contains(Me.grd.Row, Me.grd.Col) Then
                Me.grd.Select(Me.grd.Row, Me.grd.Col, Me.nr2.r2, Me.nr2.c2, False)
                Me.grd.Clip = CStr(ss.GetData(DataFormats.Text))
            End If
            If anr1.Contains(Me.grd.Row, Me.grd.Col) Then
                Me.grd.Select(Me.grd.Row, Me.grd.Col, Me.anr1.r2, Me.anr1.c2, False)
                Me.grd.Clip = CStr(ss.GetData(DataFormats.Text))
            End If
            If anr2.Contains(Me.grd.Row, Me.grd.Col) Then
                Me.grd.Select(Me.grd.Row, Me.grd.Col, Me.anr2.r2, Me.anr2.c2, False)
                Me.grd.Clip = CStr(ss.GetData(DataFormats.Text))
            End If

            ' Collapses the stretched selection back to the current cell before checking.
            Me.grd.Select(Me.grd.Row, Me.grd.Col, False)
            'Now do the grid check
            Dim check As String = IsGridDataOK()
            If check <> "OK" Then : MsgBox(check, MsgBoxStyle.Information + MsgBoxStyle.OkOnly) : End If
            IsDirty = True
        End If
        Exit Sub
PasteErr:
        MsgBox("Unexpected error resulted while pasting data.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Any pending edit is resolved first so the check sees the typed value. On failure the message
    ''' comes from a second call, which samples new random values.
    ''' </summary>
    Private Sub mnuCheckGridData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckGridData.Click
        If IsEditorON() Then
            Dim ans1 As MsgBoxResult = MsgBox("Data is being edited. Save edited data?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
            HandleEditor(ans1)
        End If
        If IsGridDataOK() = "OK" Then
            MsgBox("The grid data format is OK.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
        Else
            MsgBox(IsGridDataOK(), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End If
    End Sub
    ''' <summary>
    ''' Validates, resets results and redraws, which also loads the iteration and tolerance
    ''' settings. It then hands cp and the comma-separated variable names to ModGenetic and runs
    ''' iterations 0 to opt_max_nos_iter. The FEvent window shows progress, and its suspend_opt flag
    ''' ends the run early without writing results here.
    ''' </summary>
    Private Sub mnuDoOptimization_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDoOptimization.Click
        On Error GoTo DoOptimization_Err
        If IsEditorON() Then
            Dim ans1 As MsgBoxResult = MsgBox("Data is being edited. Save edited data?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
            HandleEditor(ans1)
        End If
        If IsGridDataOK() <> "OK" Then : MsgBox("The grid data has some problem.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : Exit Sub : End If
        'Set defaults
        DefaultNonResults()
        PopulateGridAndData()
        Dim i, j As Integer
        Dim cb As ColBase
        Dim rs As ColRes
        Dim var_strs As String
        Dim obj1, obj2 As Single
        var_strs = Nothing
        For i = 0 To nn_dv - 2 : var_strs = var_strs + (Me.grd.Item(1, i + 1) & ",") : Next
        var_strs = var_strs + Me.grd.Item(1, nn_dv)
        ModGenetic.cpp = Me.cp : ModGenetic.gvar_str = var_strs
        Dim frm1 As New FEvent
        MEvolPro.frm_event = frm1
        frm1.Label1.Text = "Initializing..." : frm1.Label2.Text = ""
        frm1.my_sender = Me
        frm1.Show()
        ' Sized to opt_max_nos_iter so indexes 0 through opt_max_nos_iter exist, one per loop
        ' pass.
        ReDim FGrid.obj(MEvolPro.opt_max_nos_iter)
        '----------Begin iterative optimization
        For iter As Integer = 0 To MEvolPro.opt_max_nos_iter
            ' Keeps the window responsive so the progress form can set suspend_opt between
            ' iterations.
            Application.DoEvents()
            If iter = 0 Then
                ' Iteration 0 builds and evaluates the first population and overwrites the
                ' placeholder record RSS(0) with the best member cch(0).
                ModGenetic.MakeInitPopAndEval(frm1)
                If frm1.suspend_opt Then Exit Sub
                cb = New ColBase
                For i = 1 To nn_dv : cb.Add(New CBase(cp.DVS(i - 1).StrVal1, ModGenetic.cch(0).Chrom(i - 1).SinVal1, 0, "xx", 0)) : Next
                cp.RSS(0).CntIter = 0
                obj1 = ModGenetic.cch(0).ChromObjVal
                cp.RSS(0).ObjVal = obj1 : FGrid.obj(0) = obj1
                cp.RSS(0).ResCode = "NONE"
                cp.RSS(0).RDVS = cb
            Else
                frm1.Label1.Text = "Iteration: " + iter.ToString
                frm1.Label2.Text = "Last objective value: " + ModGenetic.cch(0).ChromObjVal.ToString
                ' FGrid.obj holds indexes 0 to opt_max_nos_iter for this run. The value is taken
                ' before new offspring are made, so it is the best value carried into this
                ' iteration.
                FGrid.obj(iter) = ModGenetic.cch(0).ChromObjVal
                frm1.Refresh()
                ModGenetic.MakeNewOffsprings(frm1)
                If frm1.suspend_opt Then Exit Sub
                ' After offspring and migration a result record is added per iteration. The run
                ' stops when the objective values of cch(0) and cch(2) differ by less than the
                ' tolerance. Example: tolerance 0.001, values 10.0004 and 10.0010 differ by
                ' 0.0006, so the code becomes "TOLERANCE".
                ModGenetic.MigrateAndEvaluate()
                obj2 = ModGenetic.cch(0).ChromObjVal
                obj1 = ModGenetic.cch(2).ChromObjVal
                cb = New ColBase
                For j = 1 To nn_dv : cb.Add(New CBase(cp.DVS(j - 1).StrVal1, ModGenetic.cch(0).Chrom(j - 1).SinVal1, 0, "xx", 0)) : Next
                cp.RSS.Add(New CRes(iter, obj2, "NONE", cb))
                If Math.Abs(obj1 - obj2) < MEvolPro.opt_toll_obj Then cp.RSS(cp.RSS.Count - 1).ResCode = "TOLERANCE" : Exit For
                obj1 = obj2
            End If
        Next iter
        '--------------end iterative optimization
        frm1.suspend_opt = True
        ' Without an early stop the list holds the iteration 0 record plus one per later
        ' iteration, e.g. 101 records for 100 iterations.
        If cp.RSS.Count = MEvolPro.opt_max_nos_iter + 1 Then cp.RSS(cp.RSS.Count - 1).ResCode = "MAX. ITERATIONS"
        UpdateResults(False)
        Exit Sub
DoOptimization_Err:
        MsgBox("Unexpected error in computation. Check data.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
    End Sub
    ''' <summary>
    ''' Shows the last result record in the result rows. abb = True marks it "ABORTED" first. If a
    ''' progress window exists it is flagged to stop and closed.
    ''' </summary>
    Public Sub UpdateResults(ByVal abb As Boolean)
        For j As Integer = 1 To nn_dv : Me.grd(nn_cn + 8, j) = cp.RSS(cp.RSS.Count - 1).RDVS(j - 1).SinVal1 : Next
        If abb Then cp.RSS(cp.RSS.Count - 1).ResCode = "ABORTED"
        Me.grd.Item(nn_cn + 10, 1) = cp.RSS(cp.RSS.Count - 1).ResCode
        Me.grd.Item(nn_cn + 9, 1) = cp.RSS(cp.RSS.Count - 1).ObjVal
        If MEvolPro.frm_event Is Nothing Then Exit Sub
        MEvolPro.frm_event.suspend_opt = True
        MEvolPro.frm_event.Close()
    End Sub
    ''' <summary>
    ''' Column 0 is labels, so a selection there is refused, and at least two variables must remain.
    ''' The variable's name is removed from cp, but objective and constraint text are left as they
    ''' were.
    ''' </summary>
    Private Sub mnuDeleteDV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteDV.Click
        If Me.grd.ColSel <= 0 Then : MsgBox("Inappropriate selection of column containing the decision variable.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation) : Exit Sub : End If
        If nn_dv = 2 Then : MsgBox("Cannot perform delete when there are only 2 decision variables.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : Exit Sub : End If
        Dim ans As MsgBoxResult = MsgBox("Delete decision variable " & Me.grd.Item(1, Me.grd.ColSel) & " from the project?", _
            MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If ans = MsgBoxResult.No Then Exit Sub
        DeleteDV(Me.grd.Item(1, Me.grd.ColSel))
        MsgBox("This operation requires suitable follow-up adjustments in the Objective Function and constraints.", _
            MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
    End Sub
    ''' <summary>
    ''' Removes the first variable with this name, then resets results and redraws.
    ''' </summary>
    Private Sub DeleteDV(ByVal var1 As String)
        For i As Integer = 0 To cp.DVS.Count - 1
            If cp.DVS(i).StrVal1 = var1 Then : cp.DVS.Remove(i) : Exit For : End If
        Next
        DefaultNonResults()
        PopulateGridAndData()
        IsDirty = True
    End Sub
    Private Sub mnuDeleteConstr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteConstr.Click
        ' Only rows 5 to nn_cn + 4 hold constraints; row r is constraint r - 4 and list index r -
        ' 5, e.g. row 5 is constraint 1 at index 0.
        If Not (Me.grd.RowSel > 4 And Me.grd.RowSel < 5 + nn_cn) Then : MsgBox("Inappropriate selection of row containing the constraint.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly) : Exit Sub : End If
        Dim ans As MsgBoxResult = MsgBox("Delete constraint " & (Me.grd.RowSel - 4).ToString & " from the project?", _
            MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If ans = MsgBoxResult.No Then Exit Sub
        DeleteConstr(Me.grd.RowSel)
    End Sub
    Private Sub DeleteConstr(ByVal rr As Integer)
        cp.CNS.Remove(rr - 5)
        DefaultNonResults()
        PopulateGridAndData()
        IsDirty = True
    End Sub
    ''' <summary>
    ''' Keeps the chosen page settings for the print and preview handlers; cancelling keeps the
    ''' previous ones.
    ''' </summary>
    Private Sub mnuPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageSetup.Click
        Dim psd As New PageSetupDialog
        psd.PageSettings = New System.Drawing.Printing.PageSettings
        psd.PrinterSettings = New System.Drawing.Printing.PrinterSettings
        psd.ShowNetwork = False

        Dim d As DialogResult = psd.ShowDialog()
        If d = DialogResult.OK Then
            pgsetup = New Object() {psd.PageSettings.Margins, psd.PageSettings.PaperSize, psd.PageSettings.PaperSource, psd.PageSettings.Landscape, psd.PageSettings.PrinterResolution, psd.PageSettings.PrinterSettings}
        End If

    End Sub
    ''' <summary>
    ''' Applies stored page settings, if any, before showing the preview; otherwise the grid's print
    ''' defaults apply.
    ''' </summary>
    Private Sub mnuPrintPV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintPV.Click
        Dim pdoc As System.Drawing.Printing.PrintDocument
        pdoc = Me.grd.PrintParameters.PrintDocument

        If Not pgsetup Is Nothing Then
            With pdoc.DefaultPageSettings
                .Margins = pgsetup(0)
                .PaperSize = pgsetup(1)
                .PaperSource = pgsetup(2)
                .Landscape = pgsetup(3)
                .PrinterResolution = pgsetup(4)
                .PrinterSettings = pgsetup(5)
            End With
        End If
        Me.grd.PrintGrid("Evolpro Grid", PrintGridFlags.ShowPreviewDialog)
    End Sub
    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
        Dim pdoc As System.Drawing.Printing.PrintDocument
        pdoc = Me.grd.PrintParameters.PrintDocument
        If Not pgsetup Is Nothing Then
            With pdoc.DefaultPageSettings
                .Margins = pgsetup(0)
                .PaperSize = pgsetup(1)
                .PaperSource = pgsetup(2)
                .Landscape = pgsetup(3)
                .PrinterResolution = pgsetup(4)
                .PrinterSettings = pgsetup(5)
            End With
        End If
        Me.grd.PrintGrid("Evolpro Grid", PrintGridFlags.ShowPrintDialog)
    End Sub
    ''' <summary>
    ''' Lists every result record in one shared results window, created once and then reused. Row 0
    ''' holds headers and row i + 1 holds record i: its iteration, objective value and one column
    ''' per variable value.
    ''' </summary>
    Private Sub mnuViewTableau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewTableau.Click
        Dim frm1 As Form1
        If MEvolPro.frm_form1 Is Nothing Then
            frm1 = New Form1
            frm1.MdiParent = MEvolPro.frm_main
            MEvolPro.frm_form1 = frm1
        Else
            frm1 = MEvolPro.frm_form1
            frm1.Activate()
            frm1.grd2.Clear(ClearFlags.All)
        End If
        frm1.grd2.Cols(1).Width = 105
        frm1.grd2.Rows.Count = cp.RSS.Count + 1
        frm1.grd2.Cols.Count = 2 + cp.DVS.Count
        frm1.grd2.Item(0, 0) = "Iteration"
        frm1.grd2.Item(0, 1) = "Objective function"
        For j As Integer = 0 To cp.DVS.Count - 1
            frm1.grd2.Item(0, j + 2) = cp.DVS(j).StrVal1
        Next
        For i As Integer = 0 To cp.RSS.Count - 1
            frm1.grd2.Item(i + 1, 0) = cp.RSS(i).CntIter
            frm1.grd2.Item(i + 1, 1) = cp.RSS(i).ObjVal
            For j As Integer = 0 To cp.DVS.Count - 1
                frm1.grd2.Item(i + 1, j + 2) = cp.RSS(i).RDVS(j).SinVal1
            Next
        Next
        frm1.Show()
    End Sub
    ''' <summary>
    ''' Opens the population-size dialog showing the current shared population setting.
    ''' </summary>
    Private Sub mnuPopSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopSize.Click
        Dim frmpop As New FPop
        frmpop.txtPop.Text = MEvolPro.opt_nos_chrom
        frmpop.ShowDialog()
    End Sub
    ''' <summary>
    ''' Opens the single shared graph window and gives it the number of result records in this
    ''' project.
    ''' </summary>
    Private Sub MenuCGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCGraph.Click
        Dim frm As FGraph
        If MEvolPro.frm_Fgraph Is Nothing Then
            frm = My.Forms.FGraph
            frm.MdiParent = MEvolPro.frm_main
            MEvolPro.frm_Fgraph = frm
        Else
            frm = MEvolPro.frm_Fgraph
            frm.Activate()
        End If
        My.Forms.FGraph.rowcount = cp.RSS.Count
        frm.Show()
    End Sub
End Class
