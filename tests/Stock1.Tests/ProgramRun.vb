Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs the program inside a test: a fresh working folder holding the test's
' data files, Form1 made and shown through My.Forms as the program's start does it, and every
' modal box answered (file dialogs from Files, message boxes from BoxAnswers, else OK or Yes)
' so that none hangs the run.
Public Class ProgramRun
    Public Shared ReadOnly ShiftJis As Encoding = Encoding.GetEncoding(932)
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "stock1-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Files As New Queue(Of String)
    Public ReadOnly BoxAnswers As New Queue(Of DialogResult)
    Private ReadOnly answers As New Dictionary(Of Form, DialogResult)
    Private WithEvents watcher As New System.Windows.Forms.Timer With {.Interval = 30}

    ' Four codes over 30 weekdays from 2024/01/04. Day i of code k opens at base + 10 i and closes
    ' 5 higher, 5 lower or level as (i + k) Mod 3 gives, so each date has one up, one down, one same
    ' among 7203, 6758 and 9984, and 1001 moves as 9984 does. Rows of a date are in code order.
    Public Shared Function Meigara() As String
        Return "1001,""日経平均""" & vbCrLf & "7203,""トヨタ自動車""" & vbCrLf & "6758,""ソニー""" & vbCrLf & "9984,""ソフトバンク""" & vbCrLf
    End Function

    Public Shared Function Dates(Optional count As Integer = 30) As List(Of String)
        Dim result As New List(Of String)
        Dim d As New Date(2024, 1, 4)
        While result.Count < count
            If d.DayOfWeek <> DayOfWeek.Saturday AndAlso d.DayOfWeek <> DayOfWeek.Sunday Then result.Add(d.ToString("yyyy/MM/dd"))
            d = d.AddDays(1)
        End While
        Return result
    End Function

    Public Shared Function ClosePrice(code As Integer, day As Integer) As Integer
        Dim k As Integer = Array.IndexOf({1001, 7203, 6758, 9984}, code)
        Return 1000 * (k + 1) + 10 * day + ((day + k) Mod 3 - 1) * 5
    End Function

    Public Shared Function MasterLine(code As Integer, day As Integer) As String
        Dim open As Integer = 1000 * (Array.IndexOf({1001, 7203, 6758, 9984}, code) + 1) + 10 * day
        Return String.Join(",", Dates(day)(day - 1), code, 1, open, open + 20, open - 20, ClosePrice(code, day), 1000 * day)
    End Function

    Public Shared Function Master(Optional days As Integer = 30) As String
        Dim sb As New StringBuilder
        For day As Integer = 1 To days
            For Each code In {1001, 6758, 7203, 9984}
                sb.Append(MasterLine(code, day)).Append(vbCrLf)
            Next
        Next
        Return sb.ToString()
    End Function

    ' Mono's X11 driver answers clipboard requests on the thread that first used it, so every run
    ' goes to one long-lived thread.
    Private Shared ReadOnly work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private Shared ReadOnly uiThread As Thread = StartUiThread()

    Private Shared Function StartUiThread() As Thread
        Dim t As New Thread(Sub()
                                For Each job In work.GetConsumingEnumerable()
                                    job()
                                Next
                            End Sub) With {.IsBackground = True}
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ' Runs body against a started program whose folder holds the given files (name, text pairs).
    Public Shared Sub Start(body As Action(Of ProgramRun), ParamArray files() As String)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim
        work.Add(
            Sub()
                Dim run As New ProgramRun
                Try
                    Directory.CreateDirectory(run.Folder)
                    For i As Integer = 0 To files.Length - 1 Step 2
                        run.Write(files(i), files(i + 1))
                    Next
                    Directory.SetCurrentDirectory(run.Folder)
                    run.watcher.Start()
                    run.Restart()
                    body(run)
                Catch ex As Exception
                    failure = ex
                Finally
                    CloseWindows()
                    run.watcher.Stop()
                    Directory.SetCurrentDirectory(Path.GetTempPath())
                    Directory.Delete(run.Folder, True)
                    done.Set()
                End Try
            End Sub)
        If Not done.Wait(TimeSpan.FromSeconds(120)) Then Throw New TimeoutException("the program did not finish")
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ' Closes every window and starts the program again in the same folder. The program keeps its
    ' data in Module1, so that is set back to what a fresh process holds.
    Public Sub Restart()
        CloseWindows()
        Reset()
        Stock1.My.MyProject.Forms.Form1.Show()
        Application.DoEvents()
    End Sub

    Private Shared Sub CloseWindows()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
    End Sub

    Private Shared Sub Reset()
        Stock1.Module1.dt_ttl = 0
        Stock1.Module1.Event_sw = 0
        Stock1.Module1.file_days = "1000"
        For Each list In {Stock1.Module1.dt_workdays, Stock1.Module1.dt_setsumei, Stock1.Module1.dt_setsumei2,
                          Stock1.Module1.dt_index, Stock1.Module1.dt_index2, Stock1.Module1.dt_index3,
                          Stock1.Module1.rc_keitai, Stock1.Module1.rc_date, Stock1.Module1.rc_meigara,
                          Stock1.Module1.rc_code, Stock1.Module1.rc_stocks, Stock1.Module1.rc_initprice}
            list.Clear()
        Next
    End Sub

    Public ReadOnly Property Form1 As Stock1.Form1
        Get
            Return Stock1.My.MyProject.Forms.Form1
        End Get
    End Property

    Public Sub Write(name As String, text As String)
        File.WriteAllText(Path.Combine(Folder, name), text, ShiftJis)
    End Sub

    Public Function Read(name As String) As String
        Return File.ReadAllText(Path.Combine(Folder, name), ShiftJis)
    End Function

    Public Function Lines(name As String) As String()
        Return File.ReadAllLines(Path.Combine(Folder, name), ShiftJis)
    End Function

    ' Holds the Ctrl key down (or lets it go) in the keyboard state Mono's X11 driver keeps.
    Public Shared Sub HoldCtrl(down As Boolean)
        Dim x11 As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim keyboard As Object = x11.GetField("Keyboard", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        CType(Field(keyboard, "key_state_table"), Byte())(Keys.ControlKey) = If(down, CByte(&H80), CByte(0))
    End Sub

    ' Raises an event through the control's own On<Event> method, as a user's action would.
    Public Shared Sub Raise(target As Object, eventName As String, e As EventArgs)
        Dim t As Type = target.GetType()
        Dim m As MethodInfo = Nothing
        While m Is Nothing
            m = t.GetMethod("On" & eventName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing)
            If m Is Nothing Then m = t.GetMethod("On" & eventName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            t = t.BaseType
        End While
        m.Invoke(target, {e})
        Application.DoEvents()
    End Sub

    Public Shared Sub Click(target As Control)
        Raise(target, "Click", EventArgs.Empty)
    End Sub

    Public Shared Sub Key(target As Control, keyData As Keys)
        Raise(target, "KeyDown", New KeyEventArgs(keyData))
    End Sub

    Public Shared Sub Drop(target As Control, ParamArray paths() As String)
        Dim data As New DataObject(DataFormats.FileDrop, paths)
        Raise(target, "DragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ' Selects the entry of the code in a stock list and clicks it.
    Public Shared Sub Pick(list As ListBox, code As String)
        list.SelectedIndex = list.Items.Cast(Of String)().ToList().FindIndex(Function(s) s.StartsWith(code & vbTab))
        Click(list)
    End Sub

    Public Sub SelectCode(code As String)
        Pick(Form1.ListBox1, code)
    End Sub

    ' Finds where the chart draws point index of the named series, and clicks there.
    Public Shared Function PointAt(chart As System.Windows.Forms.DataVisualization.Charting.Chart, name As String, index As Integer) As Drawing.Point
        For x As Integer = 0 To chart.Width - 1
            For y As Integer = 0 To chart.Height - 1 Step 3
                Dim hit = chart.HitTest(x, y)
                If hit.Series IsNot Nothing AndAlso hit.Series.Name = name AndAlso hit.PointIndex = index Then Return New Drawing.Point(x, y)
            Next
        Next
        Throw New InvalidOperationException("point not drawn")
    End Function

    Public Shared Sub ClickPoint(chart As System.Windows.Forms.DataVisualization.Charting.Chart, name As String, index As Integer)
        Dim p = PointAt(chart, name, index)
        Raise(chart, "MouseClick", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
    End Sub

    Public Shared Function Rows(view As ListView) As List(Of String())
        Return view.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()).ToList()
    End Function

    Private Shared Function Field(target As Object, name As String) As Object
        Dim t As Type = target.GetType()
        While t IsNot Nothing
            Dim f As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic)
            If f IsNot Nothing Then Return f.GetValue(target)
            t = t.BaseType
        End While
        Return Nothing
    End Function

    ' A modal form is answered once it runs its loop, and again on each tick until it has closed.
    Private Sub Answer(sender As Object, e As EventArgs) Handles watcher.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal Then Continue For
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    If Not answers.ContainsKey(f) Then
                        Messages.Add(CStr(Field(f, "msgbox_text")))
                        answers(f) = If(BoxAnswers.Count > 0, BoxAnswers.Dequeue(),
                                        If(Field(f, "msgbox_buttons").ToString().StartsWith("Yes"), DialogResult.Yes, DialogResult.OK))
                    End If
                    f.DialogResult = answers(f)
                Case "DialogForm"
                    If Not answers.ContainsKey(f) Then
                        Dim name As String = If(Files.Count > 0, Files.Dequeue(), Nothing)
                        answers(f) = If(name Is Nothing, DialogResult.Cancel, DialogResult.OK)
                        If name IsNot Nothing Then
                            Dim dialog As Object = Field(f, "owner")
                            GetType(FileDialog).GetField("fileNames", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(dialog, {Path.Combine(Folder, name)})
                            GetType(FileDialog).GetField("disable_form_closed_event", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(dialog, True)
                        End If
                    End If
                    f.DialogResult = answers(f)
            End Select
        Next
    End Sub
End Class
