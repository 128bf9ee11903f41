''' <summary>
''' Drives the stock program's main form through xUnit facts, each handing ProgramRun.Start file
''' names with their contents and a body that clicks, types and raises events on the form. The
''' bodies then assert on controls, on files the program wrote, on the messages it showed and on
''' shared Module1 state such as dt_ttl and dt_index. Start pairs the default stock list and price
''' master with any extra name-and-content pairs a test passes, while tests needing another master
''' call ProgramRun.Start directly. Steps inside a body run in order, since selections, queued file
''' names and filters build on one another. One fact instead runs the built program as its own
''' process and drives its window with xdotool.
''' </summary>
Public Class Form1Tests
    ''' <summary>
    ''' Alternating file names and contents; the default master loads as 120 rows (the drop test's
    ''' 121 less its one dropped row), thirty dates for each of its four codes.
    ''' </summary>
    Private Shared ReadOnly Data As String() = {"StockMeigara.csv", ProgramRun.Meigara(), "StockMaster.csv", ProgramRun.Master()}

    Private Shared Sub Start(body As Action(Of ProgramRun), ParamArray more() As String)
        ' Extra pairs go after the defaults, so a test adds files such as StockRecording.rec or
        ' StockFollow.txt without restating the data files.
        ProgramRun.Start(body, Data.Concat(more).ToArray())
    End Sub

    ' The master's last line is the only row of its date: the newest row is read too.
    <Fact>
    Public Sub StartLoadsTheDataFilesAndShowsTheFirstStock()
        ' One more 1001 row dated 2024/02/15 makes that the newest date, so the code's table and
        ' candle series grow from 30 to 31 rows, with that date on top and in the picker.
        Dim master As String = ProgramRun.Master() & "2024/02/15,1001,1,1400,1420,1380,1405,5000" & vbCrLf
        ProgramRun.Start(
            Sub(run)
                Dim f = run.Form1
                ' Six entries: the cash rows 0001 and 0002, which the list-drop test also shows at
                ' the top, and the four codes with data, 1001, 6758, 7203 and 9984; the selection
                ' is the first stock, not a cash row.
                Assert.Equal(6, f.ListBox1.Items.Count)
                Assert.Equal("1001" & vbTab & "日経平均", f.ListBox1.SelectedItem)
                Assert.Equal(31, f.ListView3.Items.Count)
                Assert.Equal("2024/02/15", f.ListView3.Items(0).SubItems(1).Text)
                Assert.Equal(New Date(2024, 2, 15), f.DateTimePicker2.Value)
                Assert.Equal(31, f.Chart1.Series.Single(Function(s) s.Name = "ローソク").Points.Count)
                Assert.True(f.Timer1.Enabled)
                ' The icon is kept so the Tick raised next can be checked to have replaced it.
                Dim icon = f.Icon
                ProgramRun.Raise(f.Timer1, "Tick", EventArgs.Empty)
                Assert.NotSame(icon, f.Icon)
            End Sub, "StockMeigara.csv", ProgramRun.Meigara(), "StockMaster.csv", master)
    End Sub

    <Fact>
    Public Sub ReadMasterReplacesAllData()
        Start(Sub(run)
                  ' Master(10) holds ten dates of four codes, hence dt_ttl 40, ten table rows for
                  ' the shown code and a newest date of 2024/01/17.
                  run.Write("other.csv", ProgramRun.Master(10))
                  ' The name is queued before the click that asks for a file; every save and load
                  ' below follows the same order.
                  run.Files.Enqueue("other.csv")
                  run.Form1.ReadMasterToolStripMenuItem.PerformClick()
                  ' Lets the form finish handling the messages the click posted before the
                  ' assertions read its state.
                  Application.DoEvents()
                  Assert.Equal({"データが入れ替わります。"}, run.Messages)
                  Assert.Equal(40, Stock1.Module1.dt_ttl)
                  Assert.Equal(10, run.Form1.ListView3.Items.Count)
                  Assert.Equal(New Date(2024, 1, 17), run.Form1.DateTimePicker2.Value)
                  Assert.True(run.Form1.SaveMasterToolStripMenuItem.Enabled)
              End Sub)
    End Sub

    ' Save Master (100) writes the newest 100 whole dates of 101 (four codes each, the oldest
    ' too), (All) every row.
    <Fact>
    Public Sub SaveMasterWritesTheNewestDays()
        ProgramRun.Start(
            Sub(run)
                ' Both names are queued ahead of their clicks, in the order the two menu items use
                ' them.
                run.Files.Enqueue("m100.csv")
                run.Form1.SaveMaster100ToolStripMenuItem.PerformClick()
                run.Files.Enqueue("all.csv")
                run.Form1.SaveMasterAllToolStripMenuItem1.PerformClick()
                ' Master(1) is the text of the oldest date's rows alone, so cutting its length off
                ' the front of Master(101) leaves exactly the newest 100 dates.
                Dim newest = ProgramRun.Master(101).Substring(ProgramRun.Master(1).Length)
                Assert.Equal(newest, run.Read("m100.csv"))
                Assert.Equal(ProgramRun.Master(101), run.Read("all.csv"))
            End Sub, "StockMeigara.csv", ProgramRun.Meigara(), "StockMaster.csv", ProgramRun.Master(101))
    End Sub

    <Fact>
    Public Sub RecordingFileMenusMakeAndReadRecordFiles()
        Start(Sub(run)
                  ' Written by the test rather than seeded, so only the Read item brings it in;
                  ' the single row asserted below shows the seeded purchase row is no longer
                  ' listed.
                  run.Write("other.rec", "売,2024/01/10,ソニー,6758,10,3000" & vbCrLf)
                  run.Files.Enqueue("empty.rec")
                  run.Form1.MakeRecordingFileToolStripMenuItem.PerformClick()
                  ' Make Recording File leaves the queued file empty.
                  Assert.Equal("", run.Read("empty.rec"))
                  run.Files.Enqueue("other.rec")
                  run.Form1.ReadRecordingFileToolStripMenuItem.PerformClick()
                  ' Quantity and price are padded to nine characters; the last two cells are
                  ' profit and current price: for this sale (3,000 − 3,305) × 10 = −3,050.
                  Assert.Equal({"売", "2024/01/10", "ソニー", "6758", "       10", "    3,000", "-3,050", "3,305"}, ProgramRun.Rows(run.Form1.ListView2).Single())
              End Sub, "StockRecording.rec", "買,2024/01/05,トヨタ自動車,7203,100,2000" & vbCrLf)
    End Sub

    Private Shared Function Xdotool(ParamArray args() As String) As String
        ' Each xdotool call runs under timeout 30, so a hung call ends after 30 seconds; only
        ' standard output is captured and returned.
        Dim info As New ProcessStartInfo("timeout", "30 xdotool " & String.Join(" ", args)) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(info)
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    ' End ends the whole process, so the program runs as a process of its own, driven with xdotool:
    ' click File, then the last item, End.
    <Fact>
    Public Sub EndEndsTheProgram()
        ' A fresh temp folder holding only the stock list, written in Shift_JIS, becomes the
        ' working directory of the real run.
        Dim folder = Path.Combine(Path.GetTempPath(), "stock1-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "StockMeigara.csv"), ProgramRun.Meigara(), ProgramRun.ShiftJis)
        Dim info As New ProcessStartInfo("mono", Chr(34) & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Stock1.exe") & Chr(34)) With {.WorkingDirectory = folder, .UseShellExecute = False}
        Using program = Process.Start(info)
            ' With --sync, xdotool waits until a window whose name matches the anchored pattern,
            ' exactly Stock One Thousand, exists and prints its id.
            Dim window = Xdotool("search", "--sync", "--name", Chr(34) & "^Stock One Thousand$" & Chr(34)).Trim()
            Threading.Thread.Sleep(3000)
            ' With --shell, xdotool prints KEY=VALUE lines (WINDOW, X, Y, WIDTH, HEIGHT, SCREEN);
            ' each is split at the equals sign into the dictionary.
            Dim lines = Xdotool("getwindowgeometry", "--shell", window).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim geometry = lines.Select(Function(l) l.Split("="c)).ToDictionary(Function(kv) kv(0), Function(kv) CInt(kv(1)))
            ' Clicks 20 px right of and 12 px below the window origin, on the File menu.
            Xdotool("mousemove", CStr(geometry("X") + 20), CStr(geometry("Y") + 12), "click", "1")
            Threading.Thread.Sleep(1000)
            ' Up from the opened menu's first item wraps to its last item, End, and Return chooses
            ' it.
            Xdotool("key", "Up", "Return")
            ' Waits up to 20 seconds; a process still running is killed before the assertion
            ' fails, so it does not outlive the test.
            Dim ended = program.WaitForExit(20000)
            If Not ended Then program.Kill()
            Assert.True(ended)
        End Using
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub SelectingAStockShowsItsTableAndChart()
        Start(Sub(run)
                  Dim f = run.Form1
                  ' 7203 has 30 rows in the default master, all shown, with the code in the third
                  ' column.
                  run.SelectCode("7203")
                  Assert.Equal(30, f.ListView3.Items.Count)
                  Assert.All(ProgramRun.Rows(f.ListView3), Sub(r) Assert.Equal("7203", r(2)))
                  Assert.Equal("トヨタ自動車", f.Chart1.Titles.Single())
                  Dim candles = f.Chart1.Series.Single(Function(s) s.Name = "ローソク").Points
                  ' Y values in high, low, open, close order, the order DrawCandle reads.
                  Assert.Equal({2030.0, 1990.0, 2010.0, 2015.0}, candles(0).YValues)
                  ' Selecting a stock puts its code on the clipboard and labels the trade buttons
                  ' Sell and Buy.
                  Assert.Equal("7203", Clipboard.GetText())
                  Assert.Equal({"Sell", "Buy"}, {f.Button5.Text, f.Button7.Text})
                  ' Index 0 is the deposit row 0001 and index 1 the withdrawal row 0002; each
                  ' relabels the buttons and enables only its own one.
                  f.ListBox1.SelectedIndex = 0
                  ProgramRun.Click(f.ListBox1)
                  Assert.Equal({"入金", "出金"}, {f.Button5.Text, f.Button7.Text})
                  Assert.Equal({True, False}, {f.Button5.Enabled, f.Button7.Enabled})
                  f.ListBox1.SelectedIndex = 1
                  ProgramRun.Click(f.ListBox1)
                  Assert.Equal({False, True}, {f.Button5.Enabled, f.Button7.Enabled})
              End Sub)
    End Sub

    ' A listed code with no price rows leaves the table empty and says so.
    <Fact>
    Public Sub SelectingAStockWithoutRowsWarns()
        ProgramRun.Start(
            Sub(run)
                run.SelectCode("1301")
                Assert.Equal({"市場区分の選択が適当ではないようです"}, run.Messages)
            End Sub, "StockMeigara.csv", ProgramRun.Meigara() & "1301,""極洋""" & vbCrLf, "StockMaster.csv", ProgramRun.Master())
    End Sub

    <Fact>
    Public Sub SearchFindsByCodePrefixOrName()
        Start(Sub(run)
                  Dim f = run.Form1
                  ' A code prefix picks the first code starting with it, 6758, and a name fragment
                  ' picks 9984; a double click then clears the box.
                  f.TextBox1.Text = "67"
                  Assert.StartsWith("6758", CStr(f.ListBox1.SelectedItem))
                  f.TextBox1.Text = "ソフト"
                  Assert.StartsWith("9984", CStr(f.ListBox1.SelectedItem))
                  ProgramRun.Raise(f.TextBox1, "DoubleClick", EventArgs.Empty)
                  Assert.Equal("", f.TextBox1.Text)
              End Sub)
    End Sub

    <Fact>
    Public Sub DroppedDailyFilesAreMergedAfterTheLoadedRows()
        Start(Sub(run)
                  Dim f = run.Form1
                  ' d1's header line is not counted: 120 loaded rows plus its one row give dt_ttl
                  ' 121, and its 2/15 row tops the 1001 table.
                  run.Write("d1.csv", "日付,コード" & vbCrLf & "2024/02/15,1001,1,1400,1420,1380,1405,5000" & vbCrLf)
                  run.Write("d2.csv", "2024/02/16,1001,1,1410,1430,1390,1415,6000" & vbCrLf)
                  ProgramRun.Drop(f.Chart1, Path.Combine(run.Folder, "d1.csv"))
                  Assert.Equal(121, Stock1.Module1.dt_ttl)
                  Assert.Equal("2024/02/15", f.ListView3.Items(0).SubItems(1).Text)
                  ' A file dropped on the table is merged as well: 2/16 becomes the newest date
                  ' and the table holds 32 rows.
                  ProgramRun.Drop(f.ListView3, Path.Combine(run.Folder, "d2.csv"))
                  Assert.Equal(New Date(2024, 2, 16), f.DateTimePicker2.Value)
                  Assert.Equal(32, f.ListView3.Items.Count)
                  ' An .LZH name only brings the message about no unpacking program; d.LZH is
                  ' never written, so the file need not exist.
                  ProgramRun.Drop(f.Chart1, Path.Combine(run.Folder, "d.LZH"))
                  Assert.Equal({"解凍プログラムがインストールされていません"}, run.Messages)
              End Sub)
    End Sub

    ' With nothing loaded, a CSV of over 1,000,000 bytes dropped on the chart is read as master.
    <Fact>
    Public Sub ALargeDroppedCsvIsReadAsMasterWhileNothingIsLoaded()
        ProgramRun.Start(
            Sub(run)
                Dim sb As New System.Text.StringBuilder
                ' 250 dates × 100 codes give 25,000 rows of 44 bytes each with ten-character dates
                ' and CR LF, 1,100,000 bytes in all; no StockMaster.csv is seeded, so nothing is
                ' loaded before the drop.
                For Each d In ProgramRun.Dates(250)
                    For code As Integer = 2000 To 2099
                        sb.Append(d).Append(",").Append(code).Append(",1,1000,1100,900,1050,10000").Append(vbCrLf)
                    Next
                Next
                run.Write("big.csv", sb.ToString())
                ProgramRun.Drop(run.Form1.Chart1, Path.Combine(run.Folder, "big.csv"))
                Assert.Equal(25000, Stock1.Module1.dt_ttl)
                Assert.Equal(Date.Parse(ProgramRun.Dates(250).Last()), run.Form1.DateTimePicker2.Value)
            End Sub, "StockMeigara.csv", ProgramRun.Meigara())
    End Sub

    <Fact>
    Public Sub DroppingAStockListReplacesTheList()
        Start(Sub(run)
                  run.Write("list.csv", "7203,""トヨタ自動車""" & vbCrLf & "8306,""三菱UFJ""" & vbCrLf)
                  ' Dropping a two-code list replaces the stocks, while the cash rows 0001 and
                  ' 0002 stay first.
                  ProgramRun.Drop(run.Form1.ListBox1, Path.Combine(run.Folder, "list.csv"))
                  Assert.Equal({"0001" & vbTab & "入金", "0002" & vbTab & "出金", "7203" & vbTab & "トヨタ自動車", "8306" & vbTab & "三菱UFJ"},
                               run.Form1.ListBox1.Items.Cast(Of String)())
              End Sub)
    End Sub

    <Fact>
    Public Sub RightClickCleansTheListToTheCodesInTheData()
        ProgramRun.Start(
            Sub(run)
                ' The seeded list also names 1301, which has no rows; the written list keeps only
                ' codes found in the master, as code,name lines.
                ProgramRun.Raise(run.Form1.ListBox1, "MouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                Assert.Equal({"OutPut MeigaraList.txt"}, run.Messages)
                Assert.Equal("1001,日経平均" & vbCrLf & "6758,ソニー" & vbCrLf & "7203,トヨタ自動車" & vbCrLf & "9984,ソフトバンク" & vbCrLf, run.Read("MeigaraList.txt"))
            End Sub, "StockMeigara.csv", ProgramRun.Meigara() & "1301,""極洋""" & vbCrLf, "StockMaster.csv", ProgramRun.Master())
    End Sub

    <Fact>
    Public Sub CtrlClickJumpsToTheCodeOnTheClipboard()
        Start(Sub(run)
                  Dim f = run.Form1
                  ' With Ctrl held, a left press on the main list jumps to the clipboard's code;
                  ' on the follow list it selects the matching entry, index 1 for 7203, and the
                  ' main list follows.
                  Clipboard.SetText("9984")
                  ProgramRun.HoldCtrl(True)
                  ProgramRun.Raise(f.ListBox1, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                  Assert.StartsWith("9984", CStr(f.ListBox1.SelectedItem))
                  Clipboard.SetText("7203")
                  ProgramRun.Raise(f.ListBox4, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                  ProgramRun.HoldCtrl(False)
                  Assert.Equal(1, f.ListBox4.SelectedIndex)
                  Assert.StartsWith("7203", CStr(f.ListBox1.SelectedItem))
              End Sub, "StockFollow.txt", "6758" & vbTab & "ソニー" & vbCrLf & "7203" & vbTab & "トヨタ自動車" & vbCrLf)
    End Sub

    <Fact>
    Public Sub FollowListAddsSelectsAndDeletes()
        Start(Sub(run)
                  Dim f = run.Form1
                  run.SelectCode("7203")
                  ' The second double click on 7203 adds no duplicate; Shift's KeyUp adds 6758
                  ' after it, and the file keeps that order.
                  ProgramRun.Raise(f.ListBox1, "DoubleClick", EventArgs.Empty)
                  ProgramRun.Raise(f.ListBox1, "DoubleClick", EventArgs.Empty)
                  run.SelectCode("6758")
                  ProgramRun.Raise(f.ListBox1, "KeyUp", New KeyEventArgs(Keys.ShiftKey))
                  Assert.Equal({"7203" & vbTab & "トヨタ自動車", "6758" & vbTab & "ソニー"}, run.Lines("StockFollow.txt"))
                  f.ListBox4.SelectedIndex = 1
                  ProgramRun.Click(f.ListBox4)
                  Assert.StartsWith("7203", CStr(f.ListBox1.SelectedItem))
                  ' Delete removes the selected follow entry; with nothing selected it leaves the
                  ' file unchanged.
                  ProgramRun.Key(f.ListBox4, Keys.Delete)
                  Assert.Equal({"6758" & vbTab & "ソニー"}, run.Lines("StockFollow.txt"))
                  f.ListBox4.SelectedIndex = -1
                  ProgramRun.Click(f.ListBox4)
                  ProgramRun.Key(f.ListBox4, Keys.Delete)
                  Assert.Equal({"6758" & vbTab & "ソニー"}, run.Lines("StockFollow.txt"))
              End Sub)
    End Sub

    <Fact>
    Public Sub ClickingTheChartSelectsThatDate()
        Start(Sub(run)
                  Dim f = run.Form1
                  run.SelectCode("7203")
                  ' Candle index 4 is the fifth date from the oldest, 2024/01/10; the click copies
                  ' that date and selects its table row.
                  ProgramRun.ClickPoint(f.Chart1, "ローソク", 4)
                  Assert.Equal("2024/01/10", Clipboard.GetText())
                  Assert.Equal("2024/01/10", f.ListView3.SelectedItems(0).SubItems(1).Text)
                  Assert.Equal("No. of Items  Up:2  Down:1  Same:1", f.Label16.Text)
              End Sub)
    End Sub

    <Fact>
    Public Sub ChartSettingsRedrawTheChart()
        Start(Sub(run)
                  Dim f = run.Form1
                  run.SelectCode("7203")
                  Dim candles = Function() f.Chart1.Series.Single(Function(s) s.Name = "ローソク").Points
                  ' Index 5 of ComboBox1 keeps 30 candles; index 5 of ComboBox2 is a 25-day
                  ' average, applied once SelectionChangeCommitted is raised.
                  f.ComboBox1.SelectedIndex = 5
                  Assert.Equal(30, candles().Count)
                  f.ComboBox2.SelectedIndex = 5
                  ProgramRun.Raise(f.ComboBox2, "SelectionChangeCommitted", EventArgs.Empty)
                  Assert.Equal("25", f.ComboBox2.Text)
                  Dim average = f.Chart1.Series.Single(Function(s) s.Name = "Line2").Points
                  ' The 30th point of Line2 must equal the mean of the 25 closes
                  ' ProgramRun.ClosePrice gives for 7203 at 5 through 29, compared after rounding
                  ' to zero decimals.
                  Assert.Equal(ProgramRun.Dates().Skip(4).Take(25).Select(Function(d, i) CDbl(ProgramRun.ClosePrice(7203, i + 5))).Average(), average(29).YValues(0), 0)
                  f.TextBox5.Text = "2100"
                  ' Enter in TextBox5 redraws the Line series flat at the entered price.
                  ProgramRun.Key(f.TextBox5, Keys.Enter)
                  Assert.All(f.Chart1.Series.Single(Function(s) s.Name = "Line").Points, Sub(p) Assert.Equal(2100.0, p.YValues(0)))
                  ' 2024/02/11 is a Sunday with no data and snaps back to Friday 02/09; Button15
                  ' steps back to 02/08, and two Button16 steps go to 02/09, then across the
                  ' weekend to 02/12.
                  f.DateTimePicker2.Value = New Date(2024, 2, 11)
                  Assert.Equal(New Date(2024, 2, 9), f.DateTimePicker2.Value)
                  f.Button15.PerformClick()
                  Assert.Equal(New Date(2024, 2, 8), f.DateTimePicker2.Value)
                  f.Button16.PerformClick()
                  f.Button16.PerformClick()
                  Assert.Equal(New Date(2024, 2, 12), f.DateTimePicker2.Value)
                  f.ComboBox1.SelectedIndex = 0
                  ' Range index 0 then ends the date index at the picker's date, 2024/02/12.
                  Assert.Equal("2024/02/12", Stock1.Module1.dt_index(Stock1.Module1.dt_index.Count - 1))
              End Sub)
    End Sub

    ' Zero suppress leaves out days with a zero price.
    <Fact>
    Public Sub ZeroSuppressDropsDaysWithAZeroPrice()
        ' A zero row dated 2024/01/03 gives 7203 a 31st date; with the check box set and Button6
        ' pressed, that date is dropped, back to 30.
        ProgramRun.Start(
            Sub(run)
                run.SelectCode("7203")
                Assert.Equal(31, Stock1.Module1.dt_index.Count)
                run.Form1.CheckBox1.Checked = True
                run.Form1.Button6.PerformClick()
                Assert.Equal(30, Stock1.Module1.dt_index.Count)
            End Sub, "StockMeigara.csv", ProgramRun.Meigara(), "StockMaster.csv", "2024/01/03,7203,1,0,0,0,0,0" & vbCrLf & ProgramRun.Master())
    End Sub

    <Fact>
    Public Sub TradingRecordsAreKeptFilteredAndValued()
        Start(Sub(run)
                  Dim f = run.Form1
                  run.SelectCode("7203")
                  ' Button7 refuses while the quantity (TextBox4) or the price (TextBox6) is
                  ' empty, then records a purchase dated 2024/02/14, the newest date.
                  f.Button7.PerformClick()
                  Assert.Equal("数値が入力されていません", f.Label4.Text)
                  f.TextBox4.Text = "100"
                  f.Button7.PerformClick()
                  Assert.Equal("数値が入力されていません", f.Label4.Text)
                  f.TextBox6.Text = "1000"
                  f.Button7.PerformClick()
                  Assert.Equal("株の購入", f.Label4.Text)
                  run.SelectCode("6758")
                  f.TextBox6.Text = "3500"
                  f.Button5.PerformClick()
                  ' For the deposit, the amount typed in TextBox4 becomes the record's last field
                  ' with quantity 1, as the expected file line shows.
                  f.ListBox1.SelectedIndex = 0
                  ProgramRun.Click(f.ListBox1)
                  f.TextBox4.Text = "50000"
                  f.Button5.PerformClick()
                  Assert.Equal({"買,2024/02/14,トヨタ自動車,7203,100,1000", "売,2024/02/14,ソニー,6758,100,3500", "入,2024/02/14,入金,0001,1,50000"},
                               run.Lines("StockRecording.rec"))
                  ' 130,000 + 19,500 = 149,500, the deposit adding nothing: the purchase gains
                  ' (2,300 − 1,000) × 100 and the sale (3,500 − 3,305) × 100, at current prices
                  ' 2,300 and 3,305.
                  f.Button14.PerformClick()
                  Assert.Equal("Total P/L : 149,500", f.Label14.Text)
                  ' Buttons 8, 10, 11 and 12 each leave one kind of record: purchases, sales,
                  ' deposits and withdrawals, of which there are none.
                  f.Button8.PerformClick()
                  Assert.Equal({"130,000"}, ProgramRun.Rows(f.ListView2).Select(Function(r) r(6)))
                  f.Button10.PerformClick()
                  Assert.Equal({"19,500"}, ProgramRun.Rows(f.ListView2).Select(Function(r) r(6)))
                  f.Button11.PerformClick()
                  Assert.Equal({"入"}, ProgramRun.Rows(f.ListView2).Select(Function(r) r(0)))
                  f.Button12.PerformClick()
                  Assert.Empty(f.ListView2.Items)
                  ' Button9 lists all three again; the row at index 2 is the purchase, as clicking
                  ' it selects 7203.
                  f.Button9.PerformClick()
                  f.ListView2.Items(2).Selected = True
                  ProgramRun.Click(f.ListView2)
                  Assert.StartsWith("7203", CStr(f.ListBox1.SelectedItem))
                  ' One date back, the purchase is revalued at 128,500, which is (2,285 − 1,000) ×
                  ' 100.
                  f.Button15.PerformClick()
                  Assert.Equal("128,500", f.ListView2.Items(2).SubItems(6).Text)
                  f.ListView2.Items(2).Selected = True
                  ' Deleting the selected row rewrites the file without it; with no selection,
                  ' Delete changes nothing.
                  ProgramRun.Key(f.ListView2, Keys.Delete)
                  Assert.Equal({"売,2024/02/14,ソニー,6758,100,3500", "入,2024/02/14,入金,0001,1,50000"}, run.Lines("StockRecording.rec"))
                  f.Button10.PerformClick()
                  f.ListView2.Items(0).Selected = True
                  ProgramRun.Key(f.ListView2, Keys.Delete)
                  Assert.Equal({"入,2024/02/14,入金,0001,1,50000"}, run.Lines("StockRecording.rec"))
                  f.ListView2.SelectedItems.Clear()
                  ProgramRun.Key(f.ListView2, Keys.Delete)
                  Assert.Equal({"入,2024/02/14,入金,0001,1,50000"}, run.Lines("StockRecording.rec"))
              End Sub)
    End Sub

    ' Records and follow entries the program wrote in Shift_JIS read back intact after a restart.
    <Fact>
    Public Sub RecordsAndFollowEntriesReadBackAfterARestart()
        Start(Sub(run)
                  Dim f = run.Form1
                  run.SelectCode("7203")
                  f.TextBox4.Text = "100"
                  f.TextBox6.Text = "1000"
                  f.Button7.PerformClick()
                  ProgramRun.Raise(f.ListBox1, "DoubleClick", EventArgs.Empty)
                  run.Restart()
                  ' Restart brings up a new form, so f is taken again.
                  f = run.Form1
                  ' Read back, the purchase is valued at the current 2,300: (2,300 − 1,000) × 100
                  ' = 130,000.
                  Assert.Equal({"買", "2024/02/14", "トヨタ自動車", "7203", "      100", "    1,000", "130,000", "2,300"}, ProgramRun.Rows(f.ListView2).Single())
                  Assert.Equal("Total P/L : 130,000", f.Label14.Text)
                  f.Button8.PerformClick()
                  Assert.Equal(1, f.ListView2.Items.Count)
                  Assert.Equal({"7203" & vbTab & "トヨタ自動車"}, f.ListBox4.Items.Cast(Of String)())
              End Sub)
    End Sub

    ' Record_sort orders the records by date; the file keeps its order until it is next written.
    <Fact>
    Public Sub RecordSortOrdersByDate()
        Start(Sub(run)
                  run.Form1.RecordsortToolStripMenuItem.PerformClick()
                  ' Newest first: 01/12, 01/10, 01/05, each kind staying with its row.
                  Assert.Equal({"2024/01/12", "2024/01/10", "2024/01/05"}, ProgramRun.Rows(run.Form1.ListView2).Select(Function(r) r(1)))
                  Assert.Equal({"出", "売", "買"}, ProgramRun.Rows(run.Form1.ListView2).Select(Function(r) r(0)))
              End Sub, "StockRecording.rec", "売,2024/01/10,ソニー,6758,10,3000" & vbCrLf & "出,2024/01/12,出金,0002,1,500" & vbCrLf & "買,2024/01/05,トヨタ自動車,7203,100,2000" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Header lines, one name each, then space-separated rows; the pasted table is expected to show
    ''' 取引値 twice, six headers over five cells a row.
    ''' </summary>
    Friend Const RankingWithRank As String = "ランキング" & vbCrLf & "順位" & vbCrLf & vbCrLf & "コード" & vbCrLf & "市場" & vbCrLf & "名称" & vbCrLf & "取引値" & vbCrLf &
        "1 6758 東証2部 ソニー 3,300" & vbCrLf & "2 7203 東証1部 トヨタ自動車 2,300" & vbCrLf & vbCrLf
    ''' <summary>
    ''' Three column names, then one cell per line, three lines to a row: the 7203 and 9984 rows.
    ''' </summary>
    Friend Const RankingByCell As String = "銘柄一覧" & vbCrLf & "コード" & vbCrLf & "市場" & vbCrLf & "名称" & vbCrLf &
        "7203" & vbCrLf & "東証1部" & vbCrLf & "トヨタ自動車" & vbCrLf & "9984" & vbCrLf & "東証1部" & vbCrLf & "ソフトバンク" & vbCrLf & "コード"

    Friend Shared Sub Paste(view As ListView, text As String)
        ' The text goes on the clipboard first, since the Ctrl+V on the view reads it from there.
        Clipboard.SetText(text)
        ProgramRun.Key(view, Keys.Control Or Keys.V)
    End Sub

    <Fact>
    Public Sub RankingTablesArePastedSavedLoadedAndClicked()
        Start(Sub(run)
                  Dim f = run.Form1
                  Paste(f.ListView1, RankingWithRank)
                  Assert.Equal({"順位", "コード", "市場", "名称", "取引値", "取引値"}, f.ListView1.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text))
                  Assert.Equal({"1", "6758", "東証2部", "ソニー", "3,300"}, ProgramRun.Rows(f.ListView1)(0))
                  f.ListView1.Items(0).Selected = True
                  ProgramRun.Click(f.ListView1)
                  Assert.StartsWith("6758", CStr(f.ListBox1.SelectedItem))
                  run.Files.Enqueue("rank.txt")
                  ' Save writes the headers and rows as tab-separated lines; Button1 then clears
                  ' the table, columns included.
                  f.Button2.PerformClick()
                  Assert.Equal({"順位" & vbTab & "コード" & vbTab & "市場" & vbTab & "名称" & vbTab & "取引値" & vbTab & "取引値",
                                "1" & vbTab & "6758" & vbTab & "東証2部" & vbTab & "ソニー" & vbTab & "3,300",
                                "2" & vbTab & "7203" & vbTab & "東証1部" & vbTab & "トヨタ自動車" & vbTab & "2,300"}, run.Lines("rank.txt"))
                  f.Button1.PerformClick()
                  Assert.Equal(0, f.ListView1.Columns.Count)
                  Paste(f.ListView1, RankingByCell)
                  Assert.Equal({"コード", "市場", "名称"}, f.ListView1.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text))
                  Assert.Equal({"9984", "東証1部", "ソフトバンク"}, ProgramRun.Rows(f.ListView1)(1).Take(3))
                  run.Files.Enqueue("table.txt")
                  f.Button2.PerformClick()
                  Assert.Equal("コード" & vbTab & "市場" & vbTab & "名称" & vbCrLf & "7203" & vbTab & "東証1部" & vbTab & "トヨタ自動車" & vbCrLf &
                               "9984" & vbTab & "東証1部" & vbTab & "ソフトバンク" & vbCrLf, run.Read("table.txt"))
                  f.Button1.PerformClick()
                  run.Files.Enqueue("table.txt")
                  ' Loading the saved table.txt gives back its two rows.
                  f.Button3.PerformClick()
                  Assert.Equal(2, f.ListView1.Items.Count)
                  Assert.Equal("ソフトバンク", f.ListView1.Items(1).SubItems(2).Text)
              End Sub)
    End Sub

    ' A paste cut off in the middle of a row is refused with the format message.
    <Fact>
    Public Sub ACutOffPasteIsRefused()
        Start(Sub(run)
                  ' After the three headers come five cell lines, one whole row and two cells of
                  ' the next, which is not a multiple of three.
                  Paste(run.Form1.ListView1, "銘柄一覧" & vbCrLf & "コード" & vbCrLf & "市場" & vbCrLf & "名称" & vbCrLf & "7203" & vbCrLf & "東証1部" & vbCrLf &
                        "トヨタ自動車" & vbCrLf & "9984" & vbCrLf & "東証1部")
                  Assert.Equal({"フォーマットが準備されてた物ではありません"}, run.Messages)
              End Sub)
    End Sub

    <Fact>
    Public Sub PriceTableAndListAreSaved()
        Start(Sub(run)
                  run.SelectCode("9984")
                  run.Files.Enqueue("table9984.txt")
                  ' A header and 30 rows of 9984, newest first, numbered down from 30 with
                  ' thousands separators: 31 lines.
                  run.Form1.Button4.PerformClick()
                  Dim lines = run.Lines("table9984.txt")
                  Assert.Equal("No." & vbTab & "日付" & vbTab & "銘柄" & vbTab & "区分" & vbTab & "始値" & vbTab & "高値" & vbTab & "安値" & vbTab & "終値" & vbTab & "出来高", lines(0))
                  Assert.Equal("30" & vbTab & "2024/02/14" & vbTab & "9984" & vbTab & "1" & vbTab & "4,300" & vbTab & "4,320" & vbTab & "4,280" & vbTab & "4,295" & vbTab & "30,000", lines(1))
                  Assert.Equal(31, lines.Length)
                  ' With no selection, Button13 saves the whole main list, one entry a line.
                  run.Form1.ListBox1.SelectedIndex = -1
                  run.Files.Enqueue("list.csv")
                  run.Form1.Button13.PerformClick()
                  Assert.Equal(run.Form1.ListBox1.Items.Cast(Of String)(), run.Lines("list.csv"))
              End Sub)
    End Sub

    <Fact>
    Public Sub CandidateFinderListsCodesNearTheBottomOfTheirRange()
        Start(Sub(run)
                  Dim f = run.Form1
                  ' Button17 takes its start date from the clipboard and shows it as its caption.
                  Clipboard.SetText("2024/01/04")
                  f.Button17.PerformClick()
                  Assert.Equal("2024/01/04", f.Button17.Text)
                  ' With ComboBox5 at index 10, Button20 reports 4's; picking the third result
                  ' selects 7203, whose maximum shows in full-width digits as 2,300.
                  f.ComboBox5.SelectedIndex = 10
                  f.Button20.PerformClick()
                  Assert.Equal("4's", f.Label20.Text)
                  f.ListBox3.SelectedIndex = 2
                  Assert.StartsWith("7203", CStr(f.ListBox1.SelectedItem))
                  Assert.Equal("最大：２，３００", f.Label17.Text)
                  ' Button19 narrows the results to the codes in the pasted ranking, 6758 and
                  ' 7203.
                  Paste(f.ListView1, RankingWithRank)
                  f.Button19.PerformClick()
                  Assert.Equal({"6758", "7203"}, f.ListBox3.Items.Cast(Of String)().Select(Function(s) s.Split(vbTab(0))(0)))
              End Sub)
    End Sub

    ' The clipboard must hold a date, and the range must be ten days at least.
    <Fact>
    Public Sub CandidateFinderRefusesWrongDates()
        Start(Sub(run)
                  Dim f = run.Form1
                  ' Three refusals in order: no start date, a clipboard holding a code, and a
                  ' start of 2024/02/10, which leaves only 02/12, 02/13 and 02/14 of the data.
                  f.Button20.PerformClick()
                  Clipboard.SetText("7203")
                  f.Button17.PerformClick()
                  Clipboard.SetText("2024/02/10")
                  f.Button17.PerformClick()
                  f.Button20.PerformClick()
                  Assert.Equal({"計算開始日が設定されていません", "日付データでは、ないようです", "日付をもう少し広げてください"}, run.Messages)
              End Sub)
    End Sub

    <Fact>
    Public Sub TaskMenuOpensTheOtherWindows()
        Start(Sub(run)
                  Dim f = run.Form1
                  ' The three menu items and a right click on the form at (700, 560) open four
                  ' windows between them; sorted by name they are StockOne2, StockOne3 and
                  ' StockOne4 twice.
                  f.WindowsToolStripMenuItem.PerformClick()
                  f.DateResetToolStripMenuItem.PerformClick()
                  f.RealStocksToolStripMenuItem.PerformClick()
                  ProgramRun.Raise(f, "MouseClick", New MouseEventArgs(MouseButtons.Right, 1, 700, 560, 0))
                  Dim names = Application.OpenForms.Cast(Of Form)().Select(Function(w) w.Name).ToList()
                  Assert.Equal({"StockOne2", "StockOne3", "StockOne4", "StockOne4"}, names.Where(Function(n) n.StartsWith("StockOne")).OrderBy(Function(n) n))
              End Sub)
    End Sub

    <Fact>
    Public Sub DoubleClickWidensTheFormAndTheChartFollows()
        Start(Sub(run)
                  Dim f = run.Form1
                  ' A double click widens the form to the primary screen, and the chart stays 17
                  ' px narrower and 328 px shorter than the form.
                  ProgramRun.Raise(f, "DoubleClick", EventArgs.Empty)
                  Assert.Equal(Screen.PrimaryScreen.Bounds.Width, f.Width)
                  Assert.Equal(New Drawing.Size(f.Width - 17, f.Height - 328), f.Chart1.Size)
              End Sub)
    End Sub

End Class
