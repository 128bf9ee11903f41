Imports Stock1
Imports Stock1.ListViewItemComparer

' The rules the jobs rest on, where a job's own test does not reach them.
Public Class RuleTests

    ' Dates must rise through the data: a master out of order, or a daily file older than the data, is reported.
    <Fact>
    Public Sub DatesOutOfOrderAreReported()
        Dim master = ProgramRun.Master(3)
        Dim lines = master.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ProgramRun.Start(
            Sub(run)
                Const Warning As String = "データの日付順に矛盾が有ります。マスターを作り直してください。"
                Assert.Equal({Warning}, run.Messages.Distinct())
                run.Messages.Clear()
                run.Write("ok.csv", ProgramRun.Master(3))
                run.Files.Enqueue("ok.csv")
                run.Form1.ReadMasterToolStripMenuItem.PerformClick()
                Assert.Equal({"データが入れ替わります。"}, run.Messages)
                run.Write("old.csv", lines(0) & vbCrLf)
                ProgramRun.Drop(run.Form1.Chart1, Path.Combine(run.Folder, "old.csv"))
                Assert.Equal(Warning, run.Messages.Last())
            End Sub, "StockMeigara.csv", ProgramRun.Meigara(), "StockMaster.csv", String.Join(vbCrLf, lines.Skip(4).Take(4).Concat(lines.Take(4)).Concat(lines.Skip(8))) & vbCrLf)
    End Sub

    ' Each average covers the n closes before its point; points up to n keep their own close.
    ' Fewer than n closes leave the previous averages.
    <Fact>
    Public Sub MovingAveragesCoverTheClosesBeforeEachPoint()
        Dim closes As Single() = {0, 1, 2, 4, 8, 16, 32}
        Module1.mave1(closes, 2)
        Module1.mave2(closes, 2)
        Assert.Equal(New Single() {1, 2, 1.5, 3, 6, 12}, Module1.dt_mave1.Skip(1).Take(6))
        Assert.Equal(Module1.dt_mave1.Take(7), Module1.dt_mave2.Take(7))
        Module1.mave1(New Single() {0, 5, 6}, 3)
        Module1.mave2(New Single() {0, 5, 6}, 3)
        Assert.Equal(12.0F, Module1.dt_mave1(6))
        Assert.Equal(12.0F, Module1.dt_mave2(6))
    End Sub

    ' The list keeps codes whose latest close lies within the chosen share of their range above the low.
    <Fact>
    Public Sub CandidateThresholdKeepsCodesNearTheirLow()
        Dim falling As New System.Text.StringBuilder
        Dim dates = ProgramRun.Dates()
        For day As Integer = 1 To 30
            falling.Append(dates(day - 1) & ",1301,1,500,510,490," & If(day = 30, 374, 400 - day) & ",100" & vbCrLf)
        Next
        ProgramRun.Start(
            Sub(run)
                Dim f = run.Form1
                Clipboard.SetText("2024/01/04")
                f.Button17.PerformClick()
                f.ComboBox5.SelectedIndex = 1
                f.Button20.PerformClick()
                Assert.Empty(f.ListBox3.Items)
                f.ComboBox5.SelectedIndex = 2
                f.Button20.PerformClick()
                Assert.Equal({"1301" & vbTab & "399" & vbTab & "371" & vbTab & "374"}, f.ListBox3.Items.Cast(Of String)())
            End Sub, "StockMeigara.csv", ProgramRun.Meigara(), "StockMaster.csv", ProgramRun.Master() & falling.ToString())
    End Sub

    ' A bad stock list, master or daily file is reported, and a failed master read or save leaves
    ' the program taking files again.
    <Fact>
    Public Sub BadFilesAreReported()
        ProgramRun.Start(
            Sub(run)
                Assert.Equal({"銘柄コード ファイル　エラー"}, run.Messages)
                Assert.Equal({"銘柄コードが有りません"}, run.Form1.ListBox1.Items.Cast(Of String)())
                run.Write("bad.csv", "2024/02/15,x,1,1,1,1,1,1" & vbCrLf)
                run.Files.Enqueue("bad.csv")
                run.Form1.ReadMasterToolStripMenuItem.PerformClick()
                Assert.Equal("Master File Read Error", run.Messages.Last())
                run.Files.Enqueue(Path.Combine("missing", "m.csv"))
                run.Form1.SaveMaster100ToolStripMenuItem.PerformClick()
                Assert.Equal("Master File Save Error", run.Messages.Last())
                ProgramRun.Drop(run.Form1.Chart1, Path.Combine(run.Folder, "bad.csv"))
                Assert.Equal("日のデータ ファイル　エラー" & Path.Combine(run.Folder, "bad.csv"), run.Messages.Last())
            End Sub, "StockMeigara.csv", "7203 トヨタ" & vbCrLf)
    End Sub

    <Fact>
    Public Sub ListViewItemComparerComparesByColumnModeAndOrder()
        Dim later As New ListViewItem({"b", "10", "2024/01/05"})
        Dim earlier As New ListViewItem({"a", "9", "2024/01/04"})
        Dim comparer As New ListViewItemComparer()
        Assert.True(comparer.Compare(later, earlier) > 0)
        comparer.Column = 1
        Assert.True(comparer.Compare(later, earlier) < 0)
        comparer.Mode = ComparerMode.Integer
        Assert.True(comparer.Compare(later, earlier) > 0)
        comparer.Column = 1
        Assert.Equal(SortOrder.Descending, comparer.Order)
        Assert.True(comparer.Compare(later, earlier) < 0)
        comparer = New ListViewItemComparer(2, SortOrder.Ascending, ComparerMode.DateTime)
        Assert.True(comparer.Compare(later, earlier) > 0)
        comparer.ColumnModes = {ComparerMode.String, ComparerMode.Integer, ComparerMode.String}
        comparer.Column = 1
        Assert.True(comparer.Compare(later, earlier) > 0)
        comparer.Order = SortOrder.None
        Assert.Equal(0, comparer.Compare(later, earlier))
    End Sub

End Class
