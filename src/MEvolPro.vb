' Holds shared state and helpers: default limits, open forms, and the run options that dialogs
' such as the population form edit. Main resets the options to their defaults, opens a project
' passed on the command line after expanding its short path, and shows the main form modally.
' EvaluateExpr evaluates an expression with comma-separated variable names and values, and returns
' -999999 on any error.
Imports info.lundin.Math
Module MEvolPro
    'Constants    
    Public Const MAX_NOS_ITER As Integer = 1000
    Public Const TOLL_OBJ As Single = 0.00001
    Public Const NOS_CHROM As Integer = 200
    Public Const MAX_RPT_CNT As Integer = 2000
    ' Constraint operators, the two-character ones first, so that splitting on them leaves the two sides.
    Public ReadOnly CONSTRAINT_OPS() As String = {"<=", ">=", "<", ">", "="}

    Public frm_main As FMain
    Public frm_form1 As Form1
    Public frm_event As FEvent
    Public frm_Fgraph As FGraph
    Public opt_max_nos_iter As Integer
    Public opt_nos_chrom As Integer
    Public opt_toll_obj As Single

    Public fcnt_data As Integer = 0
    Public ncnt_var As Integer = 0

    ''' <summary>
    ''' Shortens a backslash path for display by keeping the root and the last two parts. For
    ''' example, C:\a\b\c\d.txt splits into 5 parts and becomes C:\...\c\d.txt. Paths of three parts
    ''' or fewer come back unchanged.
    ''' </summary>
    Public Function DirDisplyName(ByVal data_file As String) As String
        Dim dir() As String = data_file.Split("\")
        If dir.Length > 3 Then
            Return dir(0) & "\...\" & dir(dir.Length - 2) & "\" & dir(dir.Length - 1)
        Else
            Return data_file
        End If
    End Function

    <STAThread()> _
     Public Sub Main()
        Dim frm As New FMain

        Dim path As String
        Call SetDefaultOptions()
        frm_main = frm
        ' Command() returns the raw argument text, so trimming quotes handles a path that was
        ' quoted because of spaces.
        path = Command().Trim(""""c)
        If path <> "" Then
            Dim fi As IO.FileInfo
            fi = New IO.FileInfo(path)
            If fi.Exists Then
                frm.GetProjectData(GetLongName(fi.FullName))
            End If
        End If
        frm.ShowDialog()
    End Sub

    Declare Function GetLongPathName Lib "kernel32" _
      Alias "GetLongPathNameA" _
      (ByVal lpszShortPath As String, _
      ByVal lpszLongPath As String, _
      ByVal cchBuffer As Integer) As Integer

    Function GetLongName(ByVal sShortFileName As String) As String
        ' Value to hold long file name.
        Dim sLongFileName As String

        ' Increase string length as needed.
        sLongFileName = Space(255)
        ' Length of string.
        Dim iLen As Integer = Len(sLongFileName)
        ' Return value. Return 0 means error.

        Dim iRet As Long

        iRet = GetLongPathName(sShortFileName, _
          sLongFileName, iLen)
        ' The API returns the length it copied into the padded buffer, so Left keeps just the long
        ' name. On failure it returns 0 and the result is empty.
        GetLongName = Left(sLongFileName, iRet)

    End Function

    Public Sub SetDefaultOptions()
        opt_max_nos_iter = MAX_NOS_ITER
        opt_nos_chrom = NOS_CHROM
        opt_toll_obj = TOLL_OBJ
    End Sub
    Public Function EvaluateExpr(ByVal str1 As String, ByVal var_str As String, ByVal val_str As String) As Single
        On Error GoTo err_punt
        Dim var_name() = var_str.Split(",")
        Dim var_val() = val_str.Split(",")
        Dim i As Integer
        Dim ep As New ExpressionParser
        For i = 0 To var_name.Length - 1
            ' Names and values pair by index. Fewer values than names raises an error, which
            ' yields the sentinel.
            ep.Values.Add(var_name(i), var_val(i))
        Next
        'The values given enable to override default values for constants like PI
        EvaluateExpr = CSng(ep.Parse(str1))
        Exit Function
err_punt:
        EvaluateExpr = -999999

    End Function
End Module
