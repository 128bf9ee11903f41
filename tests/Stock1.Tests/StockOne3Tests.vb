Imports Stock1

''' <summary>
''' Tests for the StockOne3 window, driven through the ProgramRun harness. Each test starts from
''' Open, works the controls with simulated clicks, keys and clipboard text, and then checks the
''' list, tree, chart, files or messages that result.
''' </summary>
Public Class StockOne3Tests
    ' A subheading before any heading and an entry with a five-character code are passed over.
    Private Const Glossary As String = vbTab & "前書き" & vbCrLf & "指標" & vbCrLf & vbTab & "財務" & vbCrLf & "7203" & vbTab & "トヨタ自動車" & vbTab & "自動車メーカー" & vbCrLf &
        "12345" & vbTab & "長いコード" & vbTab & "説明" & vbCrLf & "6758" & vbTab & "ソニー" & vbTab & "電機" & vbCrLf
    Private Const Table As String = "SC" & vbTab & "名称" & vbTab & "PER" & vbTab & "PBR" & vbCrLf & "7203" & vbTab & "トヨタ自動車" & vbTab & "10.5" & vbTab & "1.2" & vbCrLf &
        "6758" & vbTab & "ソニー" & vbTab & "20.1" & vbTab & "2.5" & vbCrLf & "9984" & vbTab & "ソフトバンク" & vbTab & "8.2" & vbTab & "3.1"

    ' Data & Graph opened from Form1's Task menu, with the table pasted when paste is set.
    Private Shared Sub Open(body As Action(Of ProgramRun, StockOne3), Optional paste As Boolean = True)
        ' The arguments after the callback alternate file names and contents, so the program
        ' starts with the stock CSVs and the glossary text above.
        ProgramRun.Start(
            Sub(run)
                run.Form1.DateResetToolStripMenuItem.PerformClick()
                ' Single fails the test unless the menu click left exactly one StockOne3 open.
                Dim w = Application.OpenForms.OfType(Of StockOne3)().Single()
                ' Tests that pass paste:=False start with an empty list and check only the tree or
                ' the picture box.
                If paste Then Form1Tests.Paste(w.ListView1, Table)
                body(run, w)
            End Sub, "StockMeigara.csv", ProgramRun.Meigara(), "StockMaster.csv", ProgramRun.Master(), "stock銘柄リスト.txt", Glossary)
    End Sub

    ''' <summary>
    ''' Reads one cell from each row in display order, so a sort shows up as a changed sequence.
    ''' </summary>
    Private Shared Function Column(w As StockOne3, index As Integer) As IEnumerable(Of String)
        Return ProgramRun.Rows(w.ListView1).Select(Function(r) r(index))
    End Function

    ''' <summary>
    ''' Items in ListBox1 and ListBox2 mirror the column headers, so 2 and 3 select PER as X and PBR
    ''' as Y. A click follows each selection.
    ''' </summary>
    Private Shared Sub Choose(w As StockOne3, x As Integer, y As Integer)
        w.ListBox1.SelectedIndex = x
        ProgramRun.Click(w.ListBox1)
        w.ListBox2.SelectedIndex = y
        ProgramRun.Click(w.ListBox2)
        w.Chart1.Refresh()
    End Sub

    <Fact>
    Public Sub OpensBesideForm1WithTheGlossaryTree()
        ' No table is pasted, so the tree here comes from the glossary text alone.
        Open(Sub(run, w)
                 Assert.Equal(run.Form1.Location.X, w.Location.X)
                 Assert.Equal("指標", w.TreeView1.Nodes(0).Text)
                 Assert.Equal("財務", w.TreeView1.Nodes(0).Nodes(0).Text)
                 ' Each child node joins the code and name with a space, and the glossary's third
                 ' field is left out of the node text.
                 Assert.Equal({"7203 トヨタ自動車", "6758 ソニー"}, w.TreeView1.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
             End Sub, paste:=False)
    End Sub

    <Fact>
    Public Sub PastedTableGetsDataColumnsAndAxisLists()
        Open(Sub(run, w)
                 ' Data-1, Data-2 and Mask are added after the four pasted columns. ListBox2
                 ' offers every column except Mask.
                 Assert.Equal({"SC", "名称", "PER", "PBR", "Data-1", "Data-2", "Mask"}, w.ListView1.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text))
                 Assert.Equal({"SC", "名称", "PER", "PBR", "Data-1", "Data-2"}, w.ListBox2.Items.Cast(Of String)())
                 ' The added cells start as "-".
                 Assert.Equal({"7203", "トヨタ自動車", "10.5", "1.2", "-", "-", "-"}, ProgramRun.Rows(w.ListView1)(0))
                 ' A second paste replaces the rows instead of adding to them, and the trailing
                 ' CRLF adds no blank row, so the count stays 3.
                 Form1Tests.Paste(w.ListView1, Table & vbCrLf)
                 Assert.Equal(3, w.ListView1.Items.Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub ScatterChartAndClickedPoint()
        Open(Sub(run, w)
                 ' Index 1 is 名称, a text column, so the first message is the refusal and no chart
                 ' is drawn.
                 w.ListBox1.SelectedIndex = 1
                 ProgramRun.Click(w.ListBox1)
                 Assert.Equal({"グラフには使えません"}, run.Messages)
                 Choose(w, 2, 3)
                 Dim points = w.Chart1.Series.Single(Function(s) s.Name = "散布図").Points
                 ' Values are rounded to one decimal before they are compared with the pasted PER
                 ' and PBR values.
                 Assert.Equal({10.5, 20.1, 8.2}, points.Select(Function(p) Math.Round(p.XValue, 1)))
                 Assert.Equal({1.2, 2.5, 3.1}, points.Select(Function(p) Math.Round(p.YValues(0), 1)))
                 ' Clicking point 0 copies its code, selects its row, and adds a blue series 散布図1
                 ' with that one point. The title becomes "code name description", then "heading :
                 ' <tab>subheading" from the glossary.
                 ProgramRun.ClickPoint(w.Chart1, "散布図", 0)
                 Assert.Equal("7203", Clipboard.GetText())
                 Assert.True(w.ListView1.Items(0).Selected)
                 Dim blue = w.Chart1.Series.Single(Function(s) s.Name = "散布図1")
                 Assert.Equal(Drawing.Color.Blue, blue.Color)
                 Assert.Equal(10.5, Math.Round(blue.Points.Single().XValue, 1))
                 Assert.Equal("7203 トヨタ自動車 自動車メーカー" & vbCrLf & "指標 : " & vbTab & "財務", w.Chart1.Titles.Single())
                 ProgramRun.ClickPoint(w.Chart1, "散布図", 1)
                 ' The clipboard is overwritten with "0000", so the next assertion shows that the
                 ' click on 散布図1 copied 6758 again. The highlight had moved to point 1 by then.
                 Clipboard.SetText("0000")
                 ProgramRun.ClickPoint(w.Chart1, "散布図1", 0)
                 Assert.Equal("6758", Clipboard.GetText())
                 Assert.True(w.ListView1.Items(1).Selected)
                 ' Clearing both selections to -1 and clicking must not fail.
                 w.ListBox1.SelectedIndex = -1
                 ProgramRun.Click(w.ListBox1)
                 w.ListBox2.SelectedIndex = -1
                 ProgramRun.Click(w.ListBox2)
             End Sub)
    End Sub

    ' Numeric columns sort as numbers, others as text; Ctrl reverses.
    <Fact>
    Public Sub ColumnHeaderClickSorts()
        Open(Sub(run, w)
                 ' Column 2 is PER, so the ascending order is 8.2 (9984), 10.5 (7203), 20.1
                 ' (6758). Holding Ctrl on the same column gives the reverse.
                 ProgramRun.Raise(w.ListView1, "ColumnClick", New ColumnClickEventArgs(2))
                 Assert.Equal({"9984", "7203", "6758"}, Column(w, 0))
                 ProgramRun.HoldCtrl(True)
                 ProgramRun.Raise(w.ListView1, "ColumnClick", New ColumnClickEventArgs(2))
                 ProgramRun.HoldCtrl(False)
                 Assert.Equal({"6758", "7203", "9984"}, Column(w, 0))
                 ' Column 1 sorts as text: ソニー comes before ソフトバンク because ニ precedes フ.
                 ProgramRun.Raise(w.ListView1, "ColumnClick", New ColumnClickEventArgs(1))
                 Assert.Equal({"ソニー", "ソフトバンク", "トヨタ自動車"}, Column(w, 1))
             End Sub)
    End Sub

    <Fact>
    Public Sub MaskKeysMaskUnmaskAndClear()
        Open(Sub(run, w)
                 w.ListView1.Items(0).Selected = True
                 ' Delete writes "Mask" in column 6 of each selected row.
                 ProgramRun.Key(w.ListView1, Keys.Delete)
                 Assert.Equal({"Mask", "-", "-"}, Column(w, 6))
                 Choose(w, 2, 3)
                 ' The masked row is left out of the chart, so three rows give two points.
                 Assert.Equal(2, w.Chart1.Series.Single().Points.Count)
                 ' Insert sets the selected row back to "-".
                 ProgramRun.Key(w.ListView1, Keys.Insert)
                 Assert.Equal({"-", "-", "-"}, Column(w, 6))
                 w.ListView1.Items(0).Selected = False
                 w.ListView1.Items(2).Selected = True
                 ProgramRun.Key(w.ListView1, Keys.Delete)
                 Assert.Equal({"-", "-", "Mask"}, Column(w, 6))
                 ' Ctrl+Backspace removes the mask that row 2 received just before.
                 ProgramRun.Key(w.ListView1, Keys.Control Or Keys.Back)
                 Assert.Equal({"-", "-", "-"}, Column(w, 6))
                 ' With nothing selected, Delete and Insert leave every row unchanged.
                 w.ListView1.SelectedItems.Clear()
                 ProgramRun.Key(w.ListView1, Keys.Delete)
                 ProgramRun.Key(w.ListView1, Keys.Insert)
                 Assert.Equal({"-", "-", "-"}, Column(w, 6))
             End Sub)
    End Sub

    <Fact>
    Public Sub ListIsSavedLoadedOrDropped()
        Open(Sub(run, w)
                 w.ListView1.Items(1).Selected = True
                 ProgramRun.Key(w.ListView1, Keys.Delete)
                 ' The queued name is the file the next save or open step uses.
                 run.Files.Enqueue("list.txt")
                 w.Button1.PerformClick()
                 Assert.Equal("SC" & vbTab & "名称" & vbTab & "PER" & vbTab & "PBR" & vbTab & "Data-1" & vbTab & "Data-2" & vbTab & "Mask", run.Lines("list.txt")(0))
                 ' Line index 2 is the second data row, 6758, which carries the mask set above.
                 Assert.Equal("6758" & vbTab & "ソニー" & vbTab & "20.1" & vbTab & "2.5" & vbTab & "-" & vbTab & "-" & vbTab & "Mask", run.Lines("list.txt")(2))
                 w.ListView1.Clear()
                 run.Files.Enqueue("list.txt")
                 ' Loading the saved file restores three rows. ListBox1 lists every column but
                 ' Mask.
                 w.Button2.PerformClick()
                 Assert.Equal(3, w.ListView1.Items.Count)
                 Assert.Equal({"SC", "名称", "PER", "PBR", "Data-1", "Data-2"}, w.ListBox1.Items.Cast(Of String)())
                 run.Write("plain.txt", "SC" & vbTab & "PER" & vbCrLf & "7203" & vbTab & "10.5" & vbCrLf)
                 ' A dropped file replaces the list with its own two columns, and no Data or Mask
                 ' columns are added.
                 ProgramRun.Drop(w.ListView1, Path.Combine(run.Folder, "plain.txt"))
                 Assert.Equal({"7203", "10.5"}, ProgramRun.Rows(w.ListView1).Single())
                 w.ListView1.Items(0).Selected = True
                 ' With no Mask column, Delete only reports that the column was not found.
                 ProgramRun.Key(w.ListView1, Keys.Delete)
                 Assert.Equal({"Mask列が見つかりませんでした"}, run.Messages)
             End Sub)
    End Sub

    ' % change of close from the start to the end date, written into Data-1 once the codes are sorted;
    ' a row without a code gets none, and a list without Data-1 is refused.
    <Fact>
    Public Sub DataOneGetsThePercentChangeBetweenTwoDates()
        Open(Sub(run, w)
                 ' A fourth row with code "-" is added to check the row that gets no value.
                 Form1Tests.Paste(w.ListView1, Table & vbCrLf & "-" & vbTab & "未定" & vbTab & "-" & vbTab & "-")
                 ' Button4 takes the start date and Button5 the end date from the clipboard. The
                 ' hyphenated form is rejected as not a date, which gives the first message.
                 Clipboard.SetText("2024-01-04")
                 w.Button4.PerformClick()
                 Clipboard.SetText("2024/01/18")
                 w.Button5.PerformClick()
                 ' A start equal to the 2024/01/18 end date is refused with the second message.
                 ' The start is then set to 2024/01/04.
                 Clipboard.SetText("2024/01/18")
                 w.Button4.PerformClick()
                 Clipboard.SetText("2024/01/04")
                 w.Button4.PerformClick()
                 ' The first Button6 press is refused because the codes are unsorted. After
                 ' sorting on column 0, the "-" row comes first, then 6758, 7203 and 9984.
                 w.Button6.PerformClick()
                 ProgramRun.Raise(w.ListView1, "ColumnClick", New ColumnClickEventArgs(0))
                 w.Button6.PerformClick()
                 Assert.Equal({"日付データでは、ないようです", "日付は、計算終了日よりも前にしてください", "SCコードをソートしてから計算してください"}, run.Messages)
                 Dim changes = Column(w, 4).ToList()
                 ' The row without a code keeps "-". Each other row gets its percentage, checked
                 ' only by its leading digits.
                 Assert.Equal("-", changes(0))
                 Assert.StartsWith("3.49", changes(1))
                 Assert.StartsWith("4.46", changes(2))
                 Assert.StartsWith("2.61", changes(3))
                 run.Write("plain.txt", "SC" & vbTab & "PER" & vbCrLf & "7203" & vbTab & "10.5" & vbCrLf)
                 ProgramRun.Drop(w.ListView1, Path.Combine(run.Folder, "plain.txt"))
                 ' The dropped list has no Data-1, so the calculation stops with a message and
                 ' leaves the row as it was.
                 w.Button6.PerformClick()
                 Assert.Equal("データの格納場所が見つかりません", run.Messages.Last())
                 Assert.Equal({"7203", "10.5"}, ProgramRun.Rows(w.ListView1).Single())
             End Sub)
    End Sub

    <Fact>
    Public Sub RowsTreeAndCodeSearchSelectEachOther()
        Open(Sub(run, w)
                 w.ListView1.Items(1).Selected = True
                 ' Clicking a row selects the matching code in Form1's ListBox1.
                 ProgramRun.Click(w.ListView1)
                 Assert.StartsWith("6758", CStr(run.Form1.ListBox1.SelectedItem))
                 ' Typing "99" selects the row for 9984, the only code containing those digits.
                 w.TextBox1.Text = "99"
                 Assert.True(w.ListView1.Items(2).Selected)
                 w.TreeView1.SelectedNode = w.TreeView1.Nodes(0).Nodes(0).Nodes(0)
                 ' DoEvents lets the tree's selection handling run before Form1 and the list are
                 ' checked.
                 Application.DoEvents()
                 Assert.StartsWith("7203", CStr(run.Form1.ListBox1.SelectedItem))
                 Assert.True(w.ListView1.Items(0).Selected)
                 Clipboard.SetText("6758")
                 ' Button9 finds the clipboard code in the tree and selects that node.
                 w.Button9.PerformClick()
                 Assert.Equal("6758 ソニー", w.TreeView1.SelectedNode.Text)
             End Sub)
    End Sub

    ' Mono's clipboard hands back no image here, so only the path without one can run: nothing is saved.
    <Fact>
    Public Sub ClickingThePictureWithoutAnImageSavesNothing()
        Open(Sub(run, w)
                 Dim folder = Path.Combine(Application.StartupPath, "data", "image")
                 ' Counts the existing files first, using 0 when the folder does not exist yet.
                 Dim before = If(Directory.Exists(folder), Directory.GetFiles(folder).Length, 0)
                 Clipboard.SetText("7203")
                 ProgramRun.Click(w.PictureBox1)
                 Assert.Null(w.PictureBox1.Image)
                 ' The click creates the image folder even when it adds no file to it.
                 Assert.True(Directory.Exists(folder))
                 Assert.Equal(before, Directory.GetFiles(folder).Length)
             End Sub, paste:=False)
    End Sub

End Class
