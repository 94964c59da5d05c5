Option Explicit On

Imports System.IO
Imports C1.Win.C1FlexGrid
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' MDI parent window: each data set, whether imported from CSV, built from a template or read from
''' a project file, opens in its own FGrid child window.
''' </summary>
Public Class FMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Reads the CSV into lines and has TestImportedData check them. On success, the CEvolPro that
    ''' TestImportedData built is handed to a new FGrid child. On Error sends any runtime failure,
    ''' including ones raised inside ReadDataFile, to the single message at Flag.
    ''' </summary>
    Private Sub mnuDataImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataImport.Click
        On Error GoTo Flag
        Dim MyOpenFileDialog As New OpenFileDialog
        Dim mmline() As String
        Dim mySTR As String
        Dim pp As Integer, cp_tmp As CEvolPro

        With MyOpenFileDialog
            .Title = "Import Excel Data"
            .Filter = "Data files (*.csv)|*.csv"
            .FilterIndex = 1
            .RestoreDirectory = True
        End With

        If MyOpenFileDialog.ShowDialog() = DialogResult.OK Then

            mmline = Nothing
            Call ReadDataFile(MyOpenFileDialog.FileName, mmline)

            ' ReadDataFile always stores the Nothing that ends its read loop as the last element,
            ' so pp becomes the number of real lines; an 8-line file gives a 9-element array and
            ' pp = 8.
            If mmline(mmline.Length - 1) Is Nothing Then pp = mmline.Length - 1

            mySTR = Nothing
            cp_tmp = Nothing
            ' On failure mySTR comes back non-empty and cp_tmp stays Nothing; cp_tmp is only
            ' assigned once every check has passed.
            Call TestImportedData(mmline, pp, mySTR, cp_tmp)

            If mySTR <> "" Then
                MsgBox(mySTR, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Dim myform As New FGrid

            myform.MdiParent = Me
            ' fcnt_data is the counter that mnuEditorTemplate_Click also increments, so unnamed
            ' windows from either menu get distinct numbers.
            fcnt_data += 1
            myform.Text = "Unnamed_" & fcnt_data
            myform.file_name = "Unnamed_" & fcnt_data
            myform.cp = cp_tmp
            Call myform.PopulateGridAndData()
            myform.Show()
        End If

        Exit Sub
Flag:
        MsgBox("File is corrupted or is being used by some other application.", MsgBoxStyle.Critical)

    End Sub

    ''' <summary>
    ''' Expects the rows in this order: row 0 objective sense, row 1 variable names, rows 2 and 3
    ''' lower and upper bounds, row 4 objective expression, rows 5 to pp-3 constraints, row pp-2
    ''' iterations, row pp-1 tolerance. The rows are loaded into an off-screen grid and checked in
    ''' that order. The first failure writes msgstr and returns; only a full pass builds cp and sets
    ''' msgstr to "".
    ''' </summary>
    Private Sub TestImportedData(ByVal mmline() As String, ByVal pp As Integer, ByRef msgstr As String, ByRef cp As CEvolPro)
        'this subroutine tests whether the data read from the file is appropriately formulated
        Dim line_str As String
        Dim row_fields() As String, first_row() As String
        Dim i As Integer, j As Integer
        Dim xval() As Single
        Dim expr_val As Single
        Dim cv() As String
        Dim val_str As String, var_str As String
        Dim op_rhs As String, op_str As String
        On Error GoTo Flag
        Dim myGrid As New C1.Win.C1FlexGrid.C1FlexGrid

        ' Seven rows is the minimum because constraints are optional; with pp = 7 the constraint
        ' loop runs from 5 to 4 and does nothing.
        Select Case pp
            Case Is < 7
                msgstr = "Insufficient number of data rows from the import file." & vbCrLf & _
                   "Minimum requirement: 1: Objective row " & vbCrLf & _
                           "                     2: Decision variables row " & vbCrLf & _
                   "                     3: Lower bounds row " & vbCrLf & _
                   "                     4: Upper bounds row " & vbCrLf & _
                   "                     5: Objective function row " & vbCrLf & _
                   "                     5+: Constraint rows (optional) " & vbCrLf & _
                   "                     One before last: Number of iterations row " & vbCrLf & _
                   "                     Last: Tolerance row "
                Exit Sub
        End Select

        line_str = mmline(0)
        first_row = line_str.Split(","c)
        ' A constraint row is split into columns 0 to 2, which two variables alone do not give.
        myGrid.Cols.Count = Math.Max(first_row.Length, 3)
        myGrid.Rows.Count = pp

        For i = 0 To pp - 1
            line_str = mmline(i)
            row_fields = line_str.Split(","c)
            ' The first row fixes the column count. A later row with fewer fields raises an index
            ' error that lands at Flag, and extra fields are ignored.
            For j = 0 To first_row.Length - 1
                myGrid(i, j) = row_fields(j)
            Next
        Next

        ' Only cell (0,0) is checked, and the comparison ignores case.
        If CStr(myGrid(0, 0)).ToUpper = "MINIMIZE" Or CStr(myGrid(0, 0)).ToUpper = "MAXIMIZE" Then
        Else
            msgstr = "Incorrect objective. Required: MINIMIZE or MAXIMIZE"
            Exit Sub
        End If

        For j = 0 To first_row.Length - 1
            If CStr(myGrid(1, j)).Trim = "" Then
                msgstr = "Inappropriate decision variable name(s) found in the import file." & vbCrLf & _
                        "Requirement: Nmae should start with at least one alpha-numeric character. "
                Exit Sub
            End If
            ' The character code of the first trimmed character must fall in 65-90 (A-Z) or 97-122
            ' (a-z).
            Dim nascii As Integer = Asc(myGrid(1, j).Trim.Substring(0, 1))
            If (nascii > 64 And nascii < 91) Or (nascii > 96 And nascii < 123) Then
            Else
                msgstr = "Inappropriate names of decision variable found in the import file." & vbCrLf & _
                        "Requirement: Nmae should start with a character a-z or A-Z. "
                Exit Sub
            End If
        Next

        For j = 0 To first_row.Length - 1
            If IsNumeric(myGrid(2, j)) Then
            Else
                msgstr = "Numeric values are expected for lower-bounds."
                Exit Sub
            End If
            If IsNumeric(myGrid(3, j)) Then
            Else
                msgstr = "Numeric values are expected for upper-bounds."
                Exit Sub
            End If
            ' Equal bounds pass, which fixes that variable at a single value in the sampling loop
            ' below.
            If CSng(myGrid(3, j)) < CSng(myGrid(2, j)) Then
                msgstr = "Upper-bounds should be grater than or equal to their corresponding lower-bounds."
                Exit Sub
            End If
        Next

        ' Up to three tries to evaluate the objective at a random point inside the bounds.
        ' EvaluateExpr returning -999999 is treated as failure. A variable with bounds 2 and 6 and
        ' Rnd() = 0.25 gets 2 + 4 * 0.25 = 3.
        For i = 1 To 3
            val_str = ""
            var_str = ""
            ReDim xval(first_row.Length - 1)
            For j = 0 To first_row.Length - 1
                If myGrid(2, j) = myGrid(3, j) Then
                    xval(j) = CSng(myGrid(2, j))
                Else
                    Randomize()
                    ' Rnd() lies in [0,1), so the sampled value stays at or above the lower bound
                    ' and below the upper one.
                    xval(j) = CSng(myGrid(2, j) + (myGrid(3, j) - myGrid(2, j)) * Rnd())
                End If
            Next

            ' Builds parallel lists such as "x,y" and "3,1.5" with no trailing comma. Invariant
            ' culture keeps the decimal point from clashing with the comma separator.
            For j = 0 To first_row.Length - 2
                var_str += myGrid(1, j) & ","
                val_str += xval(j).ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Next
            var_str += myGrid(1, first_row.Length - 1)
            val_str += xval(first_row.Length - 1).ToString(Globalization.CultureInfo.InvariantCulture)

            expr_val = EvaluateExpr(CStr(myGrid(4, 0)), var_str, val_str)

            ' Stops at the first successful evaluation. var_str and val_str from that attempt are
            ' reused for the constraint checks below.
            If expr_val <> -999999 Then Exit For
            If i >= 3 Then
                msgstr = "There is a problem in evaluating the objective function." & vbCrLf & _
                    "Check the syntax of objective function or the data bounds."
                Exit Sub

            End If
        Next

        ' A constraint cell must split on CONSTRAINT_OPS into exactly two parts, the left-hand
        ' expression and the right-hand side.
        For j = 5 To pp - 3
            cv = Nothing

            cv = CStr(myGrid(j, 0)).Split(CONSTRAINT_OPS, StringSplitOptions.None)

            If cv.Length <> 2 Then
                msgstr = "Improper inequality in constraint(s)." & vbCrLf & _
                    "Check the syntax of constraints"
                Exit Sub
            End If

            ' Recovers the operator as the text between the two parts. If "x+y<=10" splits into
            ' "x+y" and "10", op_rhs is "<=10" and op_str is "<=".
            op_rhs = CStr(myGrid(j, 0)).Substring(cv(0).Length)
            op_str = op_rhs.Substring(0, op_rhs.Length - cv(1).Length)

            If op_str.Trim = "=" Then
                msgstr = "Equality constraint is not allowed." & vbCrLf & _
                    "Re-cast it using Abs function and appropriate tolerance."
                Exit Sub
            End If

            ' The left-hand side is evaluated at the same sampled point that made the objective
            ' evaluate.
            expr_val = EvaluateExpr(cv(0), var_str, val_str)

            If expr_val = -999999 Then
                msgstr = "There is a problem in evaluating a constraint." & vbCrLf & _
                    "Check the syntax of constraints."
                Exit Sub
            End If


            If IsNumeric(cv(1)) Then
            Else
                msgstr = "RHS of a constraint should be a numeric value."
                Exit Sub
            End If

            ' Rewrites the row as expression, operator and right-hand side in columns 0-2; the CNS
            ' loop below reads these columns.
            myGrid(j, 0) = cv(0)
            myGrid(j, 1) = op_str.Trim
            myGrid(j, 2) = cv(1)

        Next

        ' The numeric check comes first so the comparison below never sees non-numeric text.
        If IsNumeric(myGrid(pp - 1, 0)) Then
        Else
            msgstr = "Tolerance should be a positive numeric value."
            Exit Sub
        End If

        If myGrid(pp - 1, 0) < 0 Then
            msgstr = "Tolerance should be a positive numeric value."
            Exit Sub
        End If

        If IsNumeric(myGrid(pp - 2, 0)) Then
        Else
            msgstr = "Number of iterations should be a positive numeric value > 1."
            Exit Sub
        End If

        If myGrid(pp - 2, 0) < 1 Then
            msgstr = "Number of iterations should be a positive numeric value > 1."
            Exit Sub
        End If

        ' All checks have passed here, so the conversions below work on values already tested as
        ' numeric.
        cp = New CEvolPro()

        cp.Objective = CStr(myGrid(0, 0)).ToUpper
        cp.ObjFun = CStr(myGrid(4, 0))

        For j = 0 To first_row.Length - 1
            ' Each decision variable is stored with its name, its lower bound and its upper bound.
            cp.DVS.Add(New CBase(CStr(myGrid(1, j)), CSng(myGrid(2, j)), 0, "xx", CSng(myGrid(3, j))))
        Next

        For i = 5 To pp - 3
            ' Reads the split constraint columns: expression from column 0, numeric right-hand
            ' side from column 2, operator from column 1.
            cp.CNS.Add(New CBase(CStr(myGrid(i, 0)), CSng(myGrid(i, 2)), 0, CStr(myGrid(i, 1)), 0))
        Next

        cp.OPS.Add(New CBase("Iterations", CSng(myGrid(pp - 2, 0)), 0, "xx", 0))
        cp.OPS.Add(New CBase("Tolerance", CSng(myGrid(pp - 1, 0)), 0, "xx", 0))

        ' RSS is seeded with one CRes whose ColBase has one placeholder CBase per decision
        ' variable, so its entry count matches DVS.
        Dim tcb As New ColBase

        For i = 0 To first_row.Length - 1
            tcb.Add(New CBase("xx", 9.99, 0, "xx", 0))
        Next

        cp.RSS.Add(New CRes(0, 9999, "NONE", tcb))

        msgstr = ""

        Exit Sub
' Any runtime error, such as a short row or a failed conversion, discards a partly built cp and
' reports a generic message.
Flag:
        If Not cp Is Nothing Then cp = Nothing
        msgstr = "Unexpected error in processing the imported data."
        Exit Sub
    End Sub

    ''' <summary>
    ''' FOptions supplies the variable count, the constraint count and the objective sense. These
    ''' must be assigned before SetUpNewGrid, which lays out the empty grid from them.
    ''' </summary>
    Private Sub mnuEditorTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditorTemplate.Click
        Dim newvar As New FOptions
        Dim dvs As Integer, cns As Integer

        newvar.ShowDialog(Me)

        If newvar.DialogResult = DialogResult.OK Then
            dvs = CInt(newvar.numDV.Value)
            cns = CInt(newvar.numCN.Value)

            Dim myform As New FGrid

            myform.nn_dv = dvs
            myform.nn_cn = cns
            myform.obj_str = newvar.cmbObj.Text
            myform.SetUpNewGrid()

            myform.MdiParent = Me
            fcnt_data += 1
            myform.Text = "Unnamed_" & fcnt_data
            myform.file_name = "Unnamed_" & fcnt_data
            myform.Show()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds a saved CEvolPro with BinaryFormatter, limited by ProjectBinder to the listed
    ''' types, and shows it in a new child. file_name holds the full path, which CheckPreviousOpen
    ''' later compares. On any error the stream is closed and a message is shown.
    ''' </summary>
    Public Sub GetProjectData(ByVal data_file As String)
        'this subroutine deserializes the data from the file indicated by data_file and opens it
        On Error GoTo Flag
        Dim fi As FileStream
        Dim formatter As BinaryFormatter
        Dim project As CEvolPro
        fi = New FileStream(data_file, FileMode.Open, FileAccess.Read)
        formatter = New BinaryFormatter
        formatter.Binder = New ProjectBinder
        project = CType(formatter.Deserialize(fi), CEvolPro)
        fi.Close()

        Dim myform As New FGrid
        myform.MdiParent = Me
        myform.Text = DirDisplyName(data_file)
        myform.file_name = data_file
        myform.cp = project
        myform.PopulateGridAndData()
        myform.Show()
        Exit Sub
Flag:
        If Not fi Is Nothing Then fi.Close()
        If Not myform Is Nothing Then myform = Nothing
        MsgBox("Error opening the data.", MsgBoxStyle.Critical)
    End Sub

    ''' <summary>Lets a project file name the project's own classes and the list inside them, and no other type.</summary>
    Private Class ProjectBinder
        Inherits System.Runtime.Serialization.SerializationBinder
        ''' <summary>
        ''' A type is accepted only when both its full name and its simple assembly name match an
        ''' entry in the list. Anything else throws, and the exception surfaces at GetProjectData's
        ''' Flag.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            For Each t As Type In New Type() {GetType(CEvolPro), GetType(ColBase), GetType(CBase), GetType(ColRes), GetType(CRes), GetType(ArrayList)}
                If t.FullName = typeName AndAlso t.Assembly.GetName().Name = New System.Reflection.AssemblyName(assemblyName).Name Then Return t
            Next
            Throw New System.Runtime.Serialization.SerializationException("Type not allowed in a project file: " & typeName)
        End Function
    End Class

    ''' <summary>
    ''' The returned array always ends with a Nothing element; an empty file yields a single
    ''' Nothing. Errors opening or reading the file are not handled here and reach the caller's
    ''' error handler.
    ''' </summary>
    Public Sub ReadDataFile(ByVal myfile As String, ByRef mytext() As String)
        'this subroutine reads the myfile and generates an array of mytext
        Dim i_count_row As Integer
        Dim temp As String
        Dim MyStreamRead As New System.IO.StreamReader(myfile)
        i_count_row = 0
        Dim lines() As String

        Do
            temp = MyStreamRead.ReadLine()
            ReDim Preserve lines(i_count_row)
            lines(i_count_row) = temp
            i_count_row += 1
        Loop Until temp Is Nothing

        MyStreamRead.Close()
        mytext = lines
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim myform As New frmAbout

        myform.ShowDialog(Me)
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        Dim MyOpenFileDialog As New OpenFileDialog

        With MyOpenFileDialog
            .Filter = "EVOLPRO files (*.evolpro)|*.evolpro"
            .FilterIndex = 1
            .RestoreDirectory = True
        End With

        If MyOpenFileDialog.ShowDialog() = DialogResult.OK Then
            ' A path that is already open in a child window is refused rather than loaded a second
            ' time.
            If CheckPreviousOpen(MyOpenFileDialog.FileName) = False Then
                Call GetProjectData(MyOpenFileDialog.FileName)
            Else
                MsgBox("File is corrupted or is being used.", MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Matches the exact file_name string of each FGrid child; other child form types are skipped.
    ''' </summary>
    Private Function CheckPreviousOpen(ByVal file_namex As String) As Boolean
        'this function checks whether the file being attempted to open is already open
        Dim ff As FGrid
        For Each FRM As Form In Me.MdiChildren
            If TypeOf FRM Is FGrid Then
                ff = CType(FRM, FGrid)
                If ff.file_name = file_namex Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Asks every child to close. Any child that stays open keeps the main form from closing.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        'this subroutine closes all child windows of this form that have the same parent
        'even if they are not active
        For Each FRM As Form In Me.MdiChildren
            FRM.Close()
        Next
        If Me.MdiChildren.Length > 0 Then e.Cancel = True
    End Sub

    Private Sub mnuHelpEvolpro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpEvolpro.Click
        ' Opens the overview topic inside the help file named by HelpProvider1's HelpNamespace.
        Help.ShowHelp(Me, Me.HelpProvider1.HelpNamespace, HelpNavigator.Topic, "evp_overview.htm")
    End Sub

End Class
