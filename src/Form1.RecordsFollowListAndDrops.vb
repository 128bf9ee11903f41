' Handlers on the main form that edit the trade records, keep the follow list, jump from list rows
' to a stock, and import dropped price files. The records live in six parallel lists: rc_keitai,
' rc_date, rc_meigara, rc_code, rc_stocks and rc_initprice. These lists must stay index-aligned,
' so every removal or reorder here touches all six at the same index. ListView2 is refilled from
' those lists through addlistview2, and the record and follow files are rewritten whole in
' Shift_JIS after a delete. Every jump to a stock works the same way: find the ListBox1 row whose
' first tab-separated field is the code, select it, then call ListBox1_Click.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shown at the mouse position by a right click in ListView2.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip

    ''' <summary>
    ''' On any key press, not only Delete, this refills ListView2 with all records and rewrites
    ''' file_record from the lists; Delete first removes the record behind the selected row.
    ''' </summary>
    Private Sub ListView2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView2.KeyDown
        Dim selline1 As Integer
        Dim sw1 As StreamWriter
        Dim output1 As String
        Dim idx As Integer
        Dim count As Integer

        If e.KeyCode = Keys.Delete Then
            ' With no row selected, Delete does nothing.
            If ListView2.SelectedIndices.Count = 0 Then Exit Sub
            idx = ListView2.SelectedIndices(0)
            ' The view lists the records newest first, all of them or only those of one kind, so
            ' the selected row is the record of its kind with as many rows of that kind above it.
            Dim kind As String = ListView2.Items(idx).Text
            Dim above As Integer = 0
            For r As Integer = 0 To idx - 1
                If ListView2.Items(r).Text = kind Then above += 1
            Next
            ' Scanning backwards from the last list entry, each entry of the selected kind uses up
            ' one of the rows counted above, and the loop stops at the next entry of that kind.
            ' Example: rows 0 to 2 show B, A, A and row 2 is selected, so above is 1. Walking
            ' back, B is skipped, the first A lowers above to 0, and the second A is removed.
            count = rc_date.Count - 1 '末尾から何番目かで行数を判断する
            Do While rc_keitai(count) <> kind Or above > 0
                If rc_keitai(count) = kind Then above -= 1
                count -= 1
            Loop
            ' The same index is removed from all six lists so the remaining records stay aligned.
            rc_keitai.RemoveAt(count)
            rc_date.RemoveAt(count)
            rc_meigara.RemoveAt(count)
            rc_code.RemoveAt(count)
            rc_stocks.RemoveAt(count)
            rc_initprice.RemoveAt(count)
        End If
        ' The view is refilled with every kind, whatever filter it showed before.
        addlistview2("all")
        selline1 = rc_keitai.Count - 1
        output1 = ""
        ' The file is opened for overwrite before the loop, so with no records left it ends up
        ' empty. Each record becomes one line of its six fields joined by commas, in list order.
        sw1 = New StreamWriter(file_record, False, System.Text.Encoding.GetEncoding("shift_jis"))
        Try
            For idx = 0 To selline1
                output1 = rc_keitai.Item(idx).ToString & "," + rc_date.Item(idx).ToString & "," + rc_meigara.Item(idx).ToString & "," + rc_code.Item(idx).ToString & "," +
                rc_stocks.Item(idx).ToString & "," + rc_initprice.Item(idx).ToString
                sw1.WriteLine(output1)
            Next
        Catch
            ' A write failure shows a message and sets errorflag to False; because the exception
            ' is caught, the writer is still closed afterwards.
            MsgBox("Record File Save Error")
            errorflag = False
        End Try
        sw1.Close()
    End Sub

    Private Sub ListView2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseClick
        If e.Button = MouseButtons.Right Then
            ' 右クリックされた時の処理
            Dim p As System.Drawing.Point = System.Windows.Forms.Cursor.Position
            ContextMenuStrip1.Show(p)
        End If
    End Sub

    ''' <summary>
    ''' Reorders the records by date through dt_sort2 and refills ListView2. The new order stays in
    ''' memory only until something rewrites file_record. Nothing happens when file_record does not
    ''' exist, even if the lists hold records.
    ''' </summary>
    Private Sub RecordsortToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RecordsortToolStripMenuItem.Click
        Dim idx2, rec_idx As Integer
        Dim temp0() As String
        Dim temp1() As String
        Dim temp2() As String
        Dim temp3() As String
        Dim temp4() As String
        Dim temp5() As String
        Dim temp_idx() As Integer
        Dim rec_count As Integer

        If File.Exists(file_record) = False Then
            Exit Sub
        End If
        rec_count = rc_keitai.Count
        '降順を昇順にして、日付もソートする配列数をえる
        ReDim temp0(rec_count)
        ReDim temp1(rec_count)
        ReDim temp2(rec_count)
        ReDim temp3(rec_count)
        ReDim temp4(rec_count)
        ReDim temp5(rec_count)
        ReDim temp_idx(rec_count)
        ' The arrays are filled from index 1, not 0, because dt_sort2 is given the range 1 to
        ' rec_count, so each array needs rec_count + 1 slots.
        For rec_idx = 0 To rec_count - 1
            temp0(rec_idx + 1) = rc_keitai.Item(rec_idx)
            temp1(rec_idx + 1) = rc_date.Item(rec_idx)
            temp2(rec_idx + 1) = rc_meigara.Item(rec_idx)
            temp3(rec_idx + 1) = rc_code.Item(rec_idx)
            temp4(rec_idx + 1) = rc_stocks.Item(rec_idx)
            temp5(rec_idx + 1) = rc_initprice.Item(rec_idx)
            ' temp_idx starts as 1 to n, so after the sort each slot tells which original record
            ' belongs at that position.
            temp_idx(rec_idx + 1) = rec_idx + 1
        Next
        dt_sort2(temp1, temp_idx, 1, rec_count)

        ' The date is read from temp1 directly, while the other five fields go through temp_idx,
        ' so this relies on dt_sort2 moving temp1 and temp_idx together. Example: if temp_idx(1)
        ' is 3 after the sort, list entry 0 takes the kind, name, code, stocks and price of the
        ' third original record.
        For idx2 = 0 To rec_count - 1
            rc_keitai.Item(idx2) = temp0(temp_idx(idx2 + 1))
            rc_date.Item(idx2) = temp1(idx2 + 1)
            rc_meigara.Item(idx2) = temp2(temp_idx(idx2 + 1))
            rc_code.Item(idx2) = temp3(temp_idx(idx2 + 1))
            rc_stocks.Item(idx2) = temp4(temp_idx(idx2 + 1))
            rc_initprice.Item(idx2) = temp5(temp_idx(idx2 + 1))
        Next
        addlistview2("all")

    End Sub

    ''' <summary>
    ''' Takes the code from the first tab-separated field of the selected follow row and jumps to
    ''' that stock in ListBox1. The code is copied to the clipboard only when no ListBox1 row has
    ''' that code.
    ''' </summary>
    Private Sub ListBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox4.Click
        Dim temp1() As String
        Dim temp2() As String
        Dim idx As Integer
        Dim items As Integer

        If ListBox4.Items.Count = 0 Or ListBox4.SelectedIndex = -1 Then Exit Sub
        temp1 = Split(ListBox4.Items(ListBox4.SelectedIndex), Chr(9))

        items = ListBox1.Items.Count

        For idx = 0 To items - 1
            temp2 = Split(ListBox1.Items.Item(idx), Chr(9))
            If temp2(0) = temp1(0) Then
                ListBox1.SelectedIndex = idx
                ListBox1_Click(ListBox1, e)
                Exit Sub
            End If
        Next
        Clipboard.SetText(temp1(0))

    End Sub

    Private Sub ListBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox4.DoubleClick
        ' Opens a fixed ranking web page with the system's default handler for the URL.
        System.Diagnostics.Process.Start("http://info.finance.yahoo.co.jp/ranking/?kd=8&tm=d&vl=a&mk=1&p=1")
    End Sub

    Private Sub ListBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox4.KeyDown
        Dim sw As StreamWriter
        Dim idx1 As Integer
        Dim idx As Integer

        ' Delete removes the selected follow row and rewrites file_follow with the remaining rows,
        ' one per line, in list order; removing the last row leaves the file empty.
        If e.KeyCode = Keys.Delete Then
            If ListBox4.Items.Count = 0 Or ListBox4.SelectedIndex = -1 Then Exit Sub
            idx1 = ListBox4.SelectedIndex
            ListBox4.Items.RemoveAt(idx1)
            sw = New StreamWriter(file_follow, False, System.Text.Encoding.GetEncoding("shift_jis"))
            For idx = 0 To ListBox4.Items.Count - 1
                sw.WriteLine(ListBox4.Items(idx))
            Next
            sw.Close()
        End If
    End Sub

    Private Sub ListBox4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox4.MouseDown
        Dim temp2() As String
        Dim temp As String
        Dim rec_idx As Integer

        ' Ctrl with a left click looks up the clipboard text, only if it is exactly four
        ' characters, among the first fields of the follow rows. A match is selected and handled
        ' as a click, which then jumps to the stock in ListBox1.
        If e.Button = MouseButtons.Left And My.Computer.Keyboard.CtrlKeyDown Then
            If Clipboard.ContainsText Then
                temp = Clipboard.GetText
                If Len(temp) <> 4 Then
                    Exit Sub
                End If
                If ListBox4.Items.Count = 0 Then Exit Sub
                For rec_idx = 0 To ListBox4.Items.Count - 1
                    temp2 = Split(ListBox4.Items(rec_idx), Chr(9))
                    If temp2(0) = temp Then
                        ListBox4.SelectedIndex = rec_idx
                        ListBox4_Click(ListBox4, e)
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub

    Private Sub ListBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox4.SelectedIndexChanged

    End Sub

    Private Sub ListView3_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView3.DragDrop
        Dim idx, len1 As Integer
        Dim filesname() As String
        Dim workfilename As String
        Dim FileInfo As FileInfo
        Dim FileSize As Long
        Dim csvlist As ArrayList
        Dim dtsplit2() As String

        ' A nonzero Event_sw refuses the drop with a message, leaving ListBox2 untouched.
        If Event_sw <> 0 Then
            MsgBox("ファイル操作中は、取り込めません")
            Exit Sub
        End If
        Me.ListBox2.Items.Clear()
        filesname = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        For idx = 0 To filesname.Length - 1
            Me.ListBox2.Items.Add(filesname(idx))
        Next

        len1 = ListBox2.Items.Count
        If len1 = 0 Then
            Exit Sub
        End If
        For idx = 0 To len1 - 1
            workfilename = ListBox2.Items(idx)
            ' The extension test ignores case. If any .LZH file is dropped while the extractor
            ' program is absent from its fixed path, the whole drop stops before any CSV is read.
            If UCase(Strings.Right(workfilename, 4)) = ".LZH" Then
                If File.Exists("C:\Program Files (x86)\Lhasa\Lhasa.exe") Then
                    zipextract(workfilename)
                Else
                    MsgBox("解凍プログラムがインストールされていません")
                    Exit Sub
                End If
            End If
        Next

        csvlist = New ArrayList
        ' The count is read again after the extraction pass, so the CSV scan covers whatever
        ' ListBox2 holds at that point.
        len1 = ListBox2.Items.Count
        For idx = 0 To len1 - 1
            workfilename = ListBox2.Items(idx)

            If UCase(Strings.Right(workfilename, 4)) = ".CSV" Then
                csvlist.Add(ListBox2.Items(idx))
            End If
        Next
        ' Sorting the paths makes the files load in path order rather than drop order.
        csvlist.Sort()

        For idx = 0 To csvlist.Count - 1
            FileInfo = New IO.FileInfo(csvlist(idx))
            FileSize = FileInfo.Length
            ' A file over 1,000,000 bytes goes to read_file only while dt_ttl is 0. dt_ttl is
            ' tested for each file, so once it is nonzero every later file, however large, goes to
            ' dailydata.
            If FileSize > 1000000 And dt_ttl = 0 Then
                read_file(csvlist(idx))
            Else
                dailydata(csvlist(idx))
            End If
        Next
        ' With dt_ttl still 0 no dates are loaded, so the pickers and menus are left as they were.
        If dt_ttl = 0 Then
            Exit Sub
        End If

        workdays()

        ' dt_date is used from index 1 to dt_ttl. Both pickers are limited to that range; picker 1
        ' starts at the first date and picker 2 at the last.
        DateTimePicker1.CustomFormat = "yyyy/MM/dd"
        DateTimePicker1.MinDate = Date.Parse(dt_date(1))
        DateTimePicker1.MaxDate = Date.Parse(dt_date(dt_ttl))
        DateTimePicker1.Value = Date.Parse(dt_date(1))

        DateTimePicker2.CustomFormat = "yyyy/MM/dd"
        DateTimePicker2.MaxDate = Date.Parse(dt_date(dt_ttl))
        DateTimePicker2.MinDate = Date.Parse(dt_date(1))
        DateTimePicker2.Value = Date.Parse(dt_date(dt_ttl))

        If ListBox1.SelectedIndex <> -1 Then
            dtsplit2 = Split(ListBox1.Items.Item(ListBox1.SelectedIndex), Chr(9))
            ' The selected stock's first tab field is parsed as an integer code to reload its data
            ' and redraw the graph over the new dates.
            datalist(Integer.Parse(dtsplit2(0)))
            drawgraph()
        End If


        ' These menu items are enabled only after a drop has loaded dates.
        SaveMasterToolStripMenuItem.Enabled = True
        WindowsToolStripMenuItem.Enabled = True
        DateResetToolStripMenuItem.Enabled = True
        SaveMasterAllToolStripMenuItem.Enabled = True
        DateResetToolStripMenuItem.Enabled = True
        RealStocksToolStripMenuItem.Enabled = True
    End Sub

    Private Sub ListView3_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView3.DragEnter
        ' Only file drops are accepted, shown as a copy.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Jumps from a ListView1 row to the same stock in ListBox1 and sets ComboBox4 from the row's
    ''' market text.
    ''' </summary>
    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
        Dim itemflag As Integer
        Dim temp1() As String
        Dim idx, idx2 As Integer
        Dim colcount As Integer
        Dim codecol As Integer
        Dim stocks As String
        Dim keitai As String
        Dim itemsel As Integer

        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        If ListBox1.Items.Count = 0 Then
            Exit Sub
        End If
        colcount = ListView1.Columns.Count
        codecol = 0
        ' The code column is found by its header text, and column 0 is used if none matches. The
        ' market is read from the next column, so it must sit right after the code column.
        For idx = 0 To colcount - 1
            If ListView1.Columns(idx).Text = "コード" Then
                codecol = idx
                Exit For
            End If
        Next
        stocks = ListView1.Items(ListView1.SelectedIndices(0)).SubItems(codecol).Text
        keitai = ListView1.Items(ListView1.SelectedIndices(0)).SubItems(codecol + 1).Text
        ' Only these four market names set ComboBox4, to indexes 0 to 3; any other text leaves it
        ' as it was.
        Select Case keitai
            Case "東証1部"
                ComboBox4.SelectedIndex = 0
            Case "東証2部"
                ComboBox4.SelectedIndex = 1
            Case "マザーズ"
                ComboBox4.SelectedIndex = 2
            Case "東証JQS"
                ComboBox4.SelectedIndex = 3
        End Select

        itemflag = 0
        itemsel = ListBox1.SelectedIndex
        For idx2 = 0 To ListBox1.Items.Count - 1
            temp1 = Split(ListBox1.Items.Item(idx2), Chr(9))
            If temp1(0) = stocks Then
                ListBox1.SelectedIndex = idx2
                itemflag = 1
                ListBox1_Click(ListBox1, e)

                Exit For
            End If
        Next
        ' The code is copied whether or not a match was found. With no match, the earlier ListBox1
        ' selection is restored and a message is shown.
        Clipboard.SetText(stocks)
        If itemflag = 0 Then
            ListBox1.SelectedIndex = itemsel
            MsgBox("該当するコードが見つかりませんでした")
            Exit Sub
        End If


    End Sub

    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListView1.DragEnter
        ' Only file drops are accepted, shown as a copy.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

End Class
