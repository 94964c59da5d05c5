Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Runs each test body on one thread that owns every window, and answers the modal dialogs that
''' the program opens, as a user would: a DialogResult for a message box, a path for a file dialog,
''' or an action on any other dialog.
''' </summary>
Module Ui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly uiThread As Thread = StartThread()
    Private ReadOnly answers As New Queue(Of Object)
    Private ReadOnly answered As New HashSet(Of Form)
    Private timer As System.Windows.Forms.Timer
    ''' <summary>The text of every message box answered since the last Answer call.</summary>
    Public ReadOnly Messages As New List(Of String)

    Private Function StartThread() As Thread
        Dim t As New Thread(Sub()
                                For Each job As Action In work.GetConsumingEnumerable()
                                    job()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim
            work.Add(Sub()
                         Try
                             Messages.Clear()
                             answers.Clear()
                             answered.Clear()
                             body()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             If timer IsNot Nothing Then timer.Stop()
                             frm_form1 = Nothing : frm_Fgraph = Nothing : frm_event = Nothing
                             For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                 f.Dispose()
                             Next
                             done.Set()
                         End Try
                     End Sub)
            If Not done.Wait(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("The test did not finish.")
        End Using
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Queues answers for the next dialogs, in turn; a message box with none left gets OK.</summary>
    Public Sub Answer(ByVal ParamArray items() As Object)
        Messages.Clear()
        For Each item As Object In items
            answers.Enqueue(item)
        Next
        If timer Is Nothing Then
            timer = New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick, AddressOf OnTick
        End If
        timer.Start()
    End Sub

    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)
        Dim dlg As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If dlg Is Nothing OrElse answered.Contains(dlg) Then Exit Sub
        answered.Add(dlg)
        Dim item As Object = If(answers.Count > 0, answers.Dequeue(), DialogResult.OK)
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        If dlg.GetType().Name = "MessageBoxForm" Then
            Messages.Add(CStr(dlg.GetType().GetField("msgbox_text", flags).GetValue(dlg)))
            dlg.DialogResult = CType(item, DialogResult)
        ElseIf TypeOf item Is String Then
            Dim name As ComboBox = dlg.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
            name.Text = CStr(item)
            dlg.BeginInvoke(New Action(AddressOf dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick))
        Else
            ' Run from the dialog's own loop, not inside this tick, so that the timer answers what it opens.
            dlg.BeginInvoke(item, dlg)
        End If
    End Sub

    ''' <summary>Calls a handler or routine that the program keeps private.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Return target.GetType().GetMethod(name, flags, Nothing, args.Select(Function(a) a.GetType()).ToArray(), Nothing).Invoke(target, args)
    End Function

    ''' <summary>The main window as Sub Main makes it, shown.</summary>
    Public Function MainWindow() As FMain
        SetDefaultOptions()
        frm_main = New FMain
        frm_main.WindowState = FormWindowState.Normal
        frm_main.Show()
        Return frm_main
    End Function

    ''' <summary>File > New > Data Editor with the settings given; returns the new data window.</summary>
    Public Function NewData(ByVal main As FMain, ByVal dvs As Integer, ByVal cns As Integer, ByVal goal As String) As FGrid
        Answer(New Action(Of Form)(Sub(f)
                                       Dim o As FOptions = CType(f, FOptions)
                                       o.numDV.Value = dvs : o.numCN.Value = cns : o.cmbObj.Text = goal
                                       o.btnOK.PerformClick()
                                   End Sub))
        main.mnuEditorTemplate.PerformClick()
        Return Newest(main)
    End Function

    ''' <summary>The data window opened last.</summary>
    Public Function Newest(ByVal main As FMain) As FGrid
        Return main.MdiChildren.OfType(Of FGrid).Last()
    End Function

    ''' <summary>Types text into a cell as a user does (F2, the text, Enter); False when no editor opens.</summary>
    Public Function Edit(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal row As Integer, ByVal col As Integer, ByVal text As String) As Boolean
        grd.Select(row, col)
        CallPrivate(grd, "OnKeyDown", New KeyEventArgs(Keys.F2))
        If grd.Editor Is Nothing Then Return False
        grd.Editor.Text = text
        grd.FinishEditing()
        Return True
    End Function
End Module
