Imports System.Windows.Forms.DataVisualization.Charting
Imports Stock1

''' <summary>
''' Drives the StockOne2 window opened from Form1's Task menu through ProgramRun, which runs the
''' program in a fresh folder over the four-code, 30-day master and answers every box. Tests press
''' its buttons, pick list entries, click chart points and set the clipboard, then check the lists,
''' the chart series, the ListView rows, the labels and the messages ProgramRun gathered. The test
''' sequences depend on state built up along the way: the second list must be filled (Button2 and
''' others) before it can be picked, and the statistics need a stock plus a start and an end date
''' set in turn.
''' </summary>
Public Class StockOne2Tests

    ' Form1 with 7203 selected and Plus Windows opened from its Task menu.
    Private Shared Sub Open(body As Action(Of ProgramRun, StockOne2), ParamArray more() As String)
        ' The extra name and text pairs are written after the defaults, so a pair named
        ' StockMeigara.csv or StockMaster.csv replaces the default file.
        ProgramRun.Start(
            Sub(run)
                run.SelectCode("7203")
                run.Form1.WindowsToolStripMenuItem.PerformClick()
                ' Single fails unless the menu leaves exactly one StockOne2 open.
                body(run, Application.OpenForms.OfType(Of StockOne2)().Single())
            End Sub, {"StockMeigara.csv", ProgramRun.Meigara(), "StockMaster.csv", ProgramRun.Master()}.Concat(more).ToArray())
    End Sub

    ''' <summary>
    ''' The series is looked up by name, so Single fails if no series or two series carry that name.
    ''' </summary>
    Private Shared Function Points(w As StockOne2, name As String) As DataPointCollection
        w.Chart1.Refresh()
        Return w.Chart1.Series.Single(Function(s) s.Name = name).Points
    End Function

    ' With the deposit or withdrawal row chosen in Form1, no stock is selected here; an entry of
    ' the second list still shows its table.
    <Fact>
    Public Sub OpensWithTheListAndTheSelectedStocksChart()
        Open(Sub(run, w)
                 Assert.Equal(4, w.ListBox1.Items.Count)
                 Assert.StartsWith("7203", CStr(w.ListBox1.SelectedItem))
                 Assert.Equal("トヨタ自動車", w.Chart1.Titles.Single())
                 Assert.Equal(30, Points(w, "ローソク").Count)
                 ' 7203 is the second code, so day 1 opens at 2000 + 10 = 2010 with high 2030 and
                 ' low 1990, and closes at 2010 + ((1 + 1) Mod 3 - 1) * 5 = 2015; the order is
                 ' high, low, open, close.
                 Assert.Equal({2030.0, 1990.0, 2010.0, 2015.0}, Points(w, "ローソク")(0).YValues)
                 ' Each pass closes the window first, so the Single below finds only the window
                 ' reopened for that row.
                 For Each row In {0, 1}
                     w.Close()
                     run.Form1.ListBox1.SelectedIndex = row
                     ProgramRun.Click(run.Form1.ListBox1)
                     run.Form1.WindowsToolStripMenuItem.PerformClick()
                     w = Application.OpenForms.OfType(Of StockOne2)().Single()
                     Assert.Equal(-1, w.ListBox1.SelectedIndex)
                     w.Button2.PerformClick()
                     ProgramRun.Pick(w.ListBox2, "6758")
                     Assert.Equal(30, w.ListView1.Items.Count)
                 Next
             End Sub)
    End Sub

    ''' <summary>
    ''' The master adds a 2024/01/03 row of zeros for 7203 ahead of the 30 days, giving 31 candles
    ''' until the check box is set and the list is clicked to redraw.
    ''' </summary>
    <Fact>
    Public Sub ZeroSuppressDropsDaysWithAZeroPrice()
        ProgramRun.Start(
            Sub(run)
                run.SelectCode("7203")
                run.Form1.WindowsToolStripMenuItem.PerformClick()
                Dim w = Application.OpenForms.OfType(Of StockOne2)().Single()
                Assert.Equal(31, Points(w, "ローソク").Count)
                w.CheckBox1.Checked = True
                ProgramRun.Click(w.ListBox1)
                Assert.Equal(30, Points(w, "ローソク").Count)
            End Sub, "StockMeigara.csv", ProgramRun.Meigara(), "StockMaster.csv", "2024/01/03,7203,1,0,0,0,0,0" & vbCrLf & ProgramRun.Master())
    End Sub

    <Fact>
    Public Sub SecondListIsFilledFromListTableFollowListOrDroppedFiles()
        Open(Sub(run, w)
                 w.Button2.PerformClick()
                 Assert.Equal(w.ListBox1.Items.Cast(Of String)(), w.ListBox2.Items.Cast(Of String)())
                 ' Button4 takes the codes from Form1's table after this paste; with this data
                 ' that gives 7203 and 9984.
                 Form1Tests.Paste(run.Form1.ListView1, Form1Tests.RankingByCell)
                 w.Button4.PerformClick()
                 Assert.Equal({"7203" & vbTab & "トヨタ自動車", "9984" & vbTab & "ソフトバンク"}, w.ListBox2.Items.Cast(Of String)())
                 ' Button7 reads StockFollow.txt, which this test writes with the single entry
                 ' 6758.
                 run.Form1.ListBox4.SelectedIndex = 0
                 w.Button7.PerformClick()
                 Assert.Equal({"6758" & vbTab & "ソニー"}, w.ListBox2.Items.Cast(Of String)())
                 ' usdjpy.csv is not among this test's files, so the entry is built from the
                 ' dropped path alone, with the folder as its third field.
                 ProgramRun.Drop(w.ListBox2, Path.Combine(run.Folder, "usdjpy.csv"), Path.Combine(run.Folder, "notes.txt"))
                 Assert.Equal("0001" & vbTab & "usdjpy.csv" & vbTab & run.Folder, w.ListBox2.Items(0))
             End Sub, "StockFollow.txt", "6758" & vbTab & "ソニー" & vbCrLf)
    End Sub

    <Fact>
    Public Sub ClickingTheSecondListShowsBothSeries()
        Dim rates As New System.Text.StringBuilder("日付,始値,高値,安値,終値" & vbCrLf)
        For Each d In ProgramRun.Dates()
            rates.Append(d & ",140,141,139,140.5" & vbCrLf)
        Next
        Open(Sub(run, w)
                 w.Button2.PerformClick()
                 ProgramRun.Pick(w.ListBox2, "6758")
                 Assert.Equal(30, w.ListView1.Items.Count)
                 ' The table lists newest first, so the oldest day is the last row: 6758 is the
                 ' third code, so it opens at 3010 and closes at 3010 + ((1 + 2) Mod 3 - 1) * 5 =
                 ' 3005.
                 Assert.Equal({"30", "2024/01/04", "6758", "3,010", "3,030", "2,990", "3,005"}, ProgramRun.Rows(w.ListView1).Last())
                 Assert.Equal(AxisType.Secondary, w.Chart1.Series.Single(Function(s) s.Name = "ローソク2").YAxisType)
                 Assert.Equal({3030.0, 2990.0, 3010.0, 3005.0}, Points(w, "ローソク2")(0).YValues)
                 Assert.Equal(Points(w, "ローソク").Count, Points(w, "ローソク2").Count)
                 ' Index 2 is the third weekday from 2024/01/04 (the 6th and 7th are a weekend),
                 ' so the click copies 2024/01/08 and selects that row.
                 ProgramRun.ClickPoint(w.Chart1, "ローソク2", 2)
                 Assert.Equal("2024/01/08", Clipboard.GetText())
                 Assert.Equal("2024/01/08", w.ListView1.SelectedItems(0).SubItems(1).Text)
                 ProgramRun.Drop(w.ListBox2, Path.Combine(run.Folder, "usdjpy.csv"))
                 w.ListBox2.SelectedIndex = 0
                 ProgramRun.Click(w.ListBox2)
                 Assert.Equal({"No.", "日付", "File", "始値", "高値", "安値", "終値", " "}, w.ListView1.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text))
                 ' Day 30 is 2024/02/14; the rate file's header line yields no row.
                 Assert.Equal({"29", "2024/02/14", "usdjpy.csv", "140", "141", "139", "140.5"}, ProgramRun.Rows(w.ListView1)(0))
                 Assert.Equal({141.0, 139.0, 140.0, 140.0}, Points(w, "ローソク2")(0).YValues)
                 ProgramRun.Drop(w.ListBox2, Path.Combine(run.Folder, "bad.csv"))
                 w.ListBox2.SelectedIndex = 0
                 ProgramRun.Click(w.ListBox2)
                 ' A file holding only a header is refused, and it is the only box of the whole
                 ' run.
                 Assert.Equal({"為替ファイルの読み込みエラー"}, run.Messages)
             End Sub, "usdjpy.csv", rates.ToString(), "bad.csv", "日付" & vbCrLf)
    End Sub

    ' 1001 and 9984 move alike, so their correlation is 1; the batch writes one line a code. 1301
    ' moves as 1001 on its last 20 days only: the correlation is the same whichever is selected,
    ' and with the data size Over as well.
    <Fact>
    Public Sub CorrelationAndBatchRun()
        Dim master As New System.Text.StringBuilder
        For day As Integer = 1 To 30
            For Each code In {1001, 6758, 7203, 9984}
                master.Append(ProgramRun.MasterLine(code, day)).Append(vbCrLf)
            Next
            ' 1301 copies 1001's lines from day 11 on, so the two share only their last 20 days.
            If day > 10 Then master.Append(ProgramRun.MasterLine(1001, day).Replace(",1001,", ",1301,")).Append(vbCrLf)
        Next
        Open(Sub(run, w)
                 w.Button2.PerformClick()
                 ProgramRun.Pick(w.ListBox1, "1001")
                 ProgramRun.Pick(w.ListBox2, "9984")
                 w.Button5.PerformClick()
                 ' 9984's closes are 1001's plus 3000 day by day (k = 3 gives the same (day + k)
                 ' Mod 3 as k = 0), so the correlation is exactly 1 and its square 100%.
                 Assert.Equal("相関　：  1.000", w.Label1.Text)
                 Assert.Equal("寄与率： 100.0%", w.Label2.Text)
                 w.Button6.PerformClick()
                 Dim lines = run.Lines("StockCorrelation.txt")
                 Assert.StartsWith("Data: 200" & vbTab, lines(0))
                 Assert.Equal({"1001" & vbTab & "日経平均" & vbTab & "1.000", "9984" & vbTab & "ソフトバンク" & vbTab & "1.000"}, {lines(1), lines(5)})
                 Assert.StartsWith("End" & vbTab, lines(6))
                 ' The posted click can run only while the batch started by Button6 is handling
                 ' messages, which is what stops it partway.
                 w.BeginInvoke(New MethodInvoker(Sub() w.Button8.PerformClick()))
                 w.Button6.PerformClick()
                 Assert.Equal({"処理を中止します"}, run.Messages)
                 Assert.StartsWith("End" & vbTab, run.Lines("StockCorrelation.txt")(8))
                 ProgramRun.Pick(w.ListBox2, "1301")
                 w.Button5.PerformClick()
                 Assert.Equal("相関　：  .665", w.Label1.Text)
                 ProgramRun.Pick(w.ListBox1, "1301")
                 ProgramRun.Pick(w.ListBox2, "1001")
                 w.Button5.PerformClick()
                 Assert.Equal("相関　：  .665", w.Label1.Text)
                 run.Form1.ComboBox1.SelectedIndex = 5
                 ' Clearing the label makes the check below prove that the correlation was
                 ' computed again.
                 w.Label1.Text = ""
                 w.Button5.PerformClick()
                 Assert.Equal("相関　：  .665", w.Label1.Text)
                 w.Button6.PerformClick()
                 Assert.StartsWith("Data: 30" & vbTab, run.Lines("StockCorrelation.txt")(9))
             End Sub, "StockMeigara.csv", ProgramRun.Meigara() & "1301,""極洋""" & vbCrLf, "StockMaster.csv", master.ToString())
    End Sub

    ' Mean, σ and N of 7203's closes from 2024/01/04 to 2024/01/18, bands around the last close.
    <Fact>
    Public Sub StatisticsOfOneStockBetweenTwoDates()
        Open(Sub(run, w)
                 w.Button2.PerformClick()
                 ProgramRun.Pick(w.ListBox2, "7203")
                 Clipboard.SetText("2024/01/04")
                 w.Button3.PerformClick()
                 Clipboard.SetText("2024/01/18")
                 w.Button9.PerformClick()
                 w.Button10.PerformClick()
                 ' 7203's closes over these 11 days run 2015 to 2105 around a mean of 2060;
                 ' squared deviations sum to 10800, and 10800 / 11 gives σ 31.3, dividing by N.
                 Assert.Equal("Ave: 2060 σ: 31 N: 11", w.Label5.Text)
                 ' The bands sit around the last close 2105: 2105 ± 31.3 rounds to 2136 and 2074,
                 ' and 2105 ± 94 gives 2199 and 2011.
                 Assert.Equal({"68%", "2136", "2074"}, ProgramRun.Rows(w.ListView2)(0))
                 Assert.Equal({"99.7%", "2199", "2011"}, ProgramRun.Rows(w.ListView2)(2))
                 Clipboard.SetText("2023/01/04")
                 w.Button3.PerformClick()
                 Clipboard.SetText("2023/01/18")
                 w.Button9.PerformClick()
                 w.Button10.PerformClick()
                 ' No data lies in 2023, so N is 0, the mean shows 0 and σ NaN.
                 Assert.Equal("Ave: 0 σ: NaN N: 0", w.Label5.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub StatisticsRefuseMissingOrWrongDates()
        Open(Sub(run, w)
                 w.Button10.PerformClick()
                 w.Button2.PerformClick()
                 ProgramRun.Pick(w.ListBox2, "7203")
                 w.Button10.PerformClick()
                 Clipboard.SetText("7203")
                 w.Button3.PerformClick()
                 Clipboard.SetText("2024/01/10")
                 w.Button9.PerformClick()
                 ' The start date was refused as not a date, so it is still unset here.
                 w.Button10.PerformClick()
                 Clipboard.SetText("2024/01/12")
                 w.Button3.PerformClick()
                 Clipboard.SetText("2024/01/04")
                 w.Button3.PerformClick()
                 ' 2024/01/04 to 2024/01/10 spans only five weekdays, which is refused, while the
                 ' eleven of the previous test pass.
                 w.Button10.PerformClick()
                 Assert.Equal({"銘柄が選択されていません", "計算開始日が設定されていません", "日付データでは、ないようです", "計算開始日が設定されていません",
                               "日付は、計算終了日よりも前にしてください", "日付をもう少し広げてください"}, run.Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub CtrlClickJumpsToTheClipboardCode()
        Open(Sub(run, w)
                 w.Button2.PerformClick()
                 Clipboard.SetText("9984")
                 ' With Ctrl held, a mouse down on a list jumps to the code on the clipboard
                 ' instead of the entry under the pointer.
                 ProgramRun.HoldCtrl(True)
                 ProgramRun.Raise(w.ListBox1, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                 ProgramRun.Raise(w.ListBox2, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                 ProgramRun.HoldCtrl(False)
                 Assert.StartsWith("9984", CStr(w.ListBox1.SelectedItem))
                 Assert.StartsWith("9984", CStr(w.ListBox2.SelectedItem))
                 ' Jumping in the second list also fills the table with 9984's 30 days.
                 Assert.Equal(30, w.ListView1.Items.Count)
             End Sub)
    End Sub

End Class
