' Handles the main window's menu, mouse, drag-and-drop, text and button events for a stock chart
' viewer whose price records sit in shared 1-based parallel arrays (dt_date, dt_meigara,
' dt_hajimene, dt_owarine and others), counted by dt_ttl. The loading paths (master read, dropped
' files, daily read) fill those arrays through read_file or dailydata. They then bound the date
' pickers to the first and last record and redraw the selected stock with datalist followed by
' drawgraph. ListBox1 holds tab-separated entries whose first field is a stock code; several
' handlers search it and call ListBox1_Click to bring the chart in line. Cash and trade entries
' append to six parallel rc_ lists before addlistview2 and save_file2 run, and many handlers exit
' early while Event_sw is nonzero.
Imports System.IO
Imports System.Math
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Control fields declared WithEvents so that the Handles clauses on the handlers below can
    ''' bind to their events.
    ''' </summary>
    Friend WithEvents SaveMasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents WindowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DateResetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents SaveMasterAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label

    ''' <summary>
    ''' Frame counter for the animated window icon in Timer1_Tick; it cycles through 0 to 17 and
    ''' starts at 0 by default.
    ''' </summary>
    Dim CurrentState As Integer

    ''' <summary>
    ''' A right click prunes ListBox1 to the codes present in the loaded records and writes the
    ''' result to MeigaraList.txt. A Ctrl+left click jumps to the entry whose code equals a
    ''' 4-character clipboard text.
    ''' </summary>
    Private Sub ListBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles ListBox1.MouseDown
        '-------------------------------------------------- 銘柄リスト整理区分
        If e.Button = MouseButtons.Right Then
            Dim hantei, file_kind, meigara_kabu As String
            ' Pruning needs loaded records and at least two list entries; with dt_ttl = 0 every
            ' entry would fail the match and be removed.
            If dt_ttl = 0 Then Exit Sub
            If ListBox1.Items.Count < 2 Then Exit Sub
            '-- 銘柄リスト整理
            If MessageBox.Show("OutPut MeigaraList.txt", "CleanUp MeigaraList", _
                                   MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Dim i, w As Integer
                Dim j As Double
                w = ListBox1.Items.Count
                ' Walks backward so that RemoveAt(i) only shifts entries that have already been
                ' checked, leaving the loop's remaining indices valid.
                For i = w - 1 To 0 Step -1
                    meigara_kabu = ListBox1.Items(i)
                    ' The code is the numeric value of the first four characters, e.g.
                    ' "1234<tab>name" gives 1234, compared as a number with each dt_meigara entry.
                    Dim tigau_meigara As Integer = Val(Mid(meigara_kabu, 1, 4))
                    hantei = "NG"
                    ' Linear scan of all records from index 1 to dt_ttl; the first hit marks the
                    ' entry as in use and stops the scan.
                    For j = 1 To dt_ttl
                        '----- 使っている銘柄かどうか
                        If dt_meigara(j) = tigau_meigara Then
                            hantei = "OK"
                            Exit For
                        End If
                    Next
                    If hantei = "NG" Then
                        ListBox1.Items.RemoveAt(i)
                    End If
                Next
                Dim ii As Integer
                ' FreeFile supplies an unused VB file number; the file is created or overwritten
                ' in the current working directory, not necessarily the startup folder.
                ii = FreeFile()
                FileOpen(ii, "MeigaraList.txt", OpenMode.Output) '出力用ファイルオープン

                For i = 0 To ListBox1.Items.Count - 1
                    ' Tabs become commas, so each written line mirrors the list entry as
                    ' comma-separated fields.
                    file_kind = Replace(ListBox1.Items(i), vbTab, ",")
                    PrintLine(ii, file_kind)
                Next
                FileClose(ii)                       '出力用ファイルクローズ

            End If
        End If
        '----------------------------------------------------------- カーソルキー
        ' -- Clipboardの文字列と一致したリストの先頭にカーソルを合わせる --
        If e.Button = MouseButtons.Left And My.Computer.Keyboard.CtrlKeyDown Then
            Dim clip_junban As String
            If Clipboard.ContainsText() Then
                clip_junban = Clipboard.GetText()
                ' Anything other than exactly four characters, e.g. "12345" or "123", is ignored
                ' without feedback.
                If Len(clip_junban) <> 4 Then
                    Exit Sub
                End If
                If ListBox1.Items.Count = 0 Then Exit Sub
                Dim seeds() As String
                Dim junban As Integer
                ' The search starts at index 2, so the first two entries are never matched;
                ' Button5 and Button7 treat indexes 0 and 1 as the cash deposit and withdrawal
                ' rows.
                For junban = 2 To ListBox1.Items.Count - 1
                    '------------------------------------------------- 銘柄検索
                    seeds = Split(ListBox1.Items(junban), vbTab)
                    '-------------------------------- 一致している場合主リスト
                    If seeds(0) = clip_junban Then
                        ListBox1.SelectedIndex = junban
                        ' Calls the list's click handler directly so that the chart and views
                        ' refresh as if the user had clicked the entry.
                        ListBox1_Click(ListBox1, e)
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Replaces all loaded records with the contents of a chosen master CSV, after the user
    ''' confirms on an OK/Cancel prompt.
    ''' </summary>
    Private Sub ReadMasterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReadMasterToolStripMenuItem.Click
        ' Ignored while a file operation is in progress, which keeps the shared arrays from being
        ' reset mid-load.
        If Event_sw <> 0 Then Exit Sub
        Dim openFileDialog1 As New OpenFileDialog()
        '初期フォルダを指定する
        openFileDialog1.InitialDirectory = System.Windows.Forms.Application.StartupPath
        '[ファイルの種類]に表示される選択肢を指定する
        openFileDialog1.Filter =
            "StockMaster|*.csv|すべてのファイル(*.*)|*.*"
        'タイトルを設定する
        openFileDialog1.Title = "開くファイルを選択してください"
        openFileDialog1.CheckFileExists = True
        openFileDialog1.CheckPathExists = True
        'ダイアログを表示する
        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim kotae As DialogResult = MsgBox("データが入れ替わります。", vbOKCancel)

            If kotae = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ' errorflag is set before any file call; its consumers are not in these handlers.
            errorflag = True
            ' Each array is shrunk to one element, the unused index 0, because records are stored
            ' from index 1; dt_ttl = 0 then marks the set as empty before read_file refills it.
            ReDim dt_date(0), dt_meigara(0), dt_kubun(0), dt_hajimene(0), dt_takane(0), dt_yasune(0), dt_owarine(0)
            ReDim dt_dekidaka(0), dt_select(0)
            dt_ttl = 0
            read_file(openFileDialog1.FileName)
        End If

        openFileDialog1 = Nothing
    End Sub
    ''' <summary>
    ''' Writes the loaded records to a user-chosen CSV through save_file, passing the file_days
    ''' value along.
    ''' </summary>
    Private Sub SaveMasterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveMasterToolStripMenuItem.Click
        Dim saveFileDialog1 As New SaveFileDialog()
        '初期フォルダとはじめのファイル名を指定する
        saveFileDialog1.InitialDirectory = Application.StartupPath
        saveFileDialog1.FileName = "StockMaster.csv"
        '[ファイルの種類]に表示される選択肢を指定する
        saveFileDialog1.Filter =
            "ログファイル|*.csv|すべてのファイル(*.*)|*.*"
        'タイトルを設定する
        saveFileDialog1.Title = "保存するファイル名を入力してください"
        ' Both checks are off, so the dialog does not require the file or folder to exist.
        saveFileDialog1.CheckFileExists = False
        saveFileDialog1.CheckPathExists = False


        'ダイアログを表示する
        If saveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            errorflag = True
            save_file(saveFileDialog1.FileName, file_days)
        End If
        saveFileDialog1 = Nothing
    End Sub
    '------------------------------------------------------- FileRead Sub "K"
    Private Sub Chart1_DragDrop(sender As Object, e As DragEventArgs) Handles Chart1.DragDrop
        '----------------------------------- ファイル入力中はコマンドを受け入れ無し
        If Event_sw <> 0 Then
            MsgBox("ファイル操作中は、取り込めません")
            Exit Sub
        End If
        ListBox2.Items.Clear()
        Dim inputfile_max, inputfile_now As Integer
        ' The "FileDrop" format yields the full paths of the dropped files; Chart1_DragEnter only
        ' accepts drops that carry this format.
        Dim strFiles() As String = e.Data.GetData("FileDrop", False)
        For inputfile_now = 0 To strFiles.Length - 1
            ListBox2.Items.Add(strFiles(inputfile_now))
        Next
        inputfile_max = ListBox2.Items.Count
        If inputfile_max = 0 Then
            Exit Sub
        End If
        Dim inputfile_name As String
        '------------------------------------------------------ extract lha files
        For inputfile_now = 0 To inputfile_max - 1
            inputfile_name = ListBox2.Items(inputfile_now)
            ' The extension test is case-insensitive because both sides are upper-cased; a missing
            ' extractor at the fixed path aborts the whole drop before any CSV is read.
            If UCase(Strings.Right(inputfile_name, 4)) = ".LZH" Then
                If File.Exists("C:\Program Files (x86)\Lhasa\Lhasa.exe") Then
                    zipextract(inputfile_name)
                Else
                    MsgBox("解凍プログラムがインストールされていません")
                    Exit Sub
                End If
            End If
        Next

        '-------------------------------------------------- read exist csv files
        Dim sort_list As New ArrayList
        ' The count is read again after extraction, so the CSV pass works on ListBox2 as it stands
        ' at that point.
        inputfile_max = ListBox2.Items.Count
        For inputfile_now = 0 To inputfile_max - 1
            inputfile_name = ListBox2.Items(inputfile_now)
            If UCase(Strings.Right(inputfile_name, 4)) = ".CSV" Then
                sort_list.Add(ListBox2.Items(inputfile_now))
            End If
        Next
        ' Sorting the paths as strings fixes the load order, e.g. a.csv, then b.csv, then c.csv,
        ' whatever order they were dropped in.
        sort_list.Sort()
        Dim system_info As System.IO.FileInfo
        Dim file_size As Long

        For inputfile_now = 0 To sort_list.Count - 1
            system_info = New System.IO.FileInfo(sort_list(inputfile_now))
            file_size = system_info.Length
            ' A file over 1,000,000 bytes is loaded with read_file only while no records exist.
            ' For example, if two 2 MB files are dropped and the first loads records, the second
            ' goes to dailydata because dt_ttl is no longer 0.
            If file_size > 1000000 And dt_ttl = 0 Then
                read_file(sort_list(inputfile_now))
            Else
                dailydata(sort_list(inputfile_now))
            End If
        Next
        ' Without any records there is no date range to apply, so the pickers and menus keep their
        ' state.
        If dt_ttl = 0 Then Exit Sub
        ' Workdays
        workdays()
        DateTimePicker1.CustomFormat = "yyyy/MM/dd"
        ' The picker bounds come from the first and last record, dt_date(1) and dt_date(dt_ttl);
        ' Date.Parse throws if either string is not a valid date.
        DateTimePicker1.MinDate = Date.Parse(dt_date(1))
        DateTimePicker1.MaxDate = Date.Parse(dt_date(dt_ttl))
        DateTimePicker1.Value = Date.Parse(dt_date(1))

        DateTimePicker2.CustomFormat = "yyyy/MM/dd"
        DateTimePicker2.MaxDate = Date.Parse(dt_date(dt_ttl))
        DateTimePicker2.MinDate = Date.Parse(dt_date(1))
        DateTimePicker2.Value = Date.Parse(dt_date(dt_ttl))
        '----------------------------------------------------------- 過去チャートの表示
        If ListBox1.SelectedIndex <> -1 Then
            Dim seeds() As String
            ' The selected entry's first tab field must parse as an integer stock code for
            ' datalist.
            seeds = Split(ListBox1.Items(ListBox1.SelectedIndex), vbTab)
            datalist(Integer.Parse(seeds(0)))
            drawgraph()
        End If

        SaveMasterToolStripMenuItem.Enabled = True
        WindowsToolStripMenuItem.Enabled = True
        DateResetToolStripMenuItem.Enabled = True
        SaveMasterAllToolStripMenuItem.Enabled = True
        DateResetToolStripMenuItem.Enabled = True
        RealStocksToolStripMenuItem.Enabled = True
    End Sub

    '------------------------------------------------------- FileDrog 
    Private Sub Chart1_DragEnter(sender As Object, e As DragEventArgs) Handles Chart1.DragEnter
        '-------------------------------------------------- API message FILE_LIST
        'e.DataのGetDataPresentメソッドを呼び出す
        'DataFormats.FileDropを指定して、FileDropか調べる
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'FileDropならファイルのドロップを受け入れる
            e.Effect = DragDropEffects.Copy
        Else
            'そうでなければ受け入れない
            e.Effect = DragDropEffects.None
        End If
    End Sub


    '------------------------------------------------------- チャートクリック
    Private Sub Chart1_MouseClick(sender As Object, e As MouseEventArgs) Handles Chart1.MouseClick

        '-------------------------------------------------- チャートクリック
        Dim hit_test As New HitTestResult
        Dim chart_cnt, label_k, label_h, label_s As Integer
        hit_test = Chart1.HitTest(e.X, e.Y)
        Dim date_select, listview_select As String
        If hit_test.ChartElementType = ChartElementType.DataPoint Then
            chart_cnt = hit_test.PointIndex
            ' PointIndex is used directly as an index into dt_index, so that array must be aligned
            ' with the chart's point order.
            date_select = dt_index(chart_cnt)
            '------------------------------------------------- easy Paste
            My.Computer.Clipboard.SetText(date_select)
            '------------------------------------------------- ListView3 翻訳
            Dim ll, listview_key As Integer
            ' Every row is checked without exiting, so when several rows share the date the last
            ' one ends up selected.
            For ll = 0 To ListView3.Items.Count - 1
                listview_select = ListView3.Items(ll).SubItems(1).Text
                If listview_select = date_select Then
                    ListView3.SelectedItems.Clear()
                    ListView3.Items(ll).Selected = True
                    ' Scrolling to the last row first and then back to ll - 2 leaves the matching
                    ' row near the top with up to two rows above it.
                    ListView3.EnsureVisible(ListView3.Items.Count - 1)
                    If ll > 2 Then
                        ListView3.EnsureVisible(ll - 2)
                    Else
                        ListView3.EnsureVisible(ll)
                    End If
                End If
            Next
            '------------------------------------------------- data search
            listview_key = 0
            Dim data_date_cnt As Double
            ' The scan runs backward from the newest record. For example, with a date block at
            ' indexes 8 to 10 out of 12, indexes 12 and 11 are skipped, 10 to 8 are counted, and 7
            ' sets bit 2 and stops the loop.
            For data_date_cnt = dt_ttl To 1 Step -1
                If date_select = dt_date(data_date_cnt) Then
                    listview_key = listview_key Or 1
                    ' Close above open counts as up, below counts as down and equal counts as
                    ' same; each record falls into exactly one bucket.
                    If dt_owarine(data_date_cnt) > dt_hajimene(data_date_cnt) Then
                        label_k = label_k + 1
                    End If
                    If dt_owarine(data_date_cnt) < dt_hajimene(data_date_cnt) Then
                        label_h = label_h + 1
                    End If
                    If dt_owarine(data_date_cnt) = dt_hajimene(data_date_cnt) Then
                        label_s = label_s + 1
                    End If
                ElseIf listview_key Then
                    listview_key = listview_key Or 2
                End If
                If listview_key = 3 Then Exit For
            Next
            Label16.Text = "No. of Items  Up:" + label_k.ToString + _
                            "  Down:" + label_h.ToString + "  Same:" + label_s.ToString
        End If
    End Sub
    '------------------------------------------------------ Text Event "K"
    Private Sub TextBox1_DoubleClick(sender As Object, e As EventArgs) Handles TextBox1.DoubleClick
        ' Clearing the box also raises TextChanged, which then selects the first list entry
        ' because an empty prefix matches everything.
        TextBox1.Text = ""
    End Sub
    '------------------------------------------------------ ListBox Select Event
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        '------------------------------------------------------ listboxの選択
        Dim junban, flag As Integer
        flag = 0
        junban = ListBox1.Items.Count
        Dim seeds() As String
        '------------------------------------------------------ 年月日の一致する物
        For i = 0 To junban - 1
            seeds = Split(ListBox1.Items(i), vbTab)

            ' Mid with the typed length turns this into a prefix test, e.g. typing "12" matches
            ' code "1234" but not "3123".
            If Mid(seeds(0), 1, Len(TextBox1.Text)) = TextBox1.Text Then
                '---------------------------------------------- 一致している場合
                ListBox1.SelectedIndex = i
                flag = 1
                Exit For
            End If
        Next
        '--------------------------------------------年月日全部検索---------0---
        If flag = 0 Then
            For i = 0 To junban - 1
                seeds = Split(ListBox1.Items(i), vbTab)
                '----------------------------------------------------- メイン Item Search
                If InStr(seeds(1), TextBox1.Text) Then
                    '---------------------------------------------- 一致している場合
                    ListBox1.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
    End Sub

    '------------------------------------------Webside takeover--------A--
    Private Sub WebDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WebDataToolStripMenuItem.Click
        ' Opens the address in the system's default browser through the shell.
        System.Diagnostics.Process.Start("http://www.edatalab.net/kabu/")
    End Sub
    '-------------------------------------------------- 日次株価 ReadFile "K"
    Private Sub ReadDayToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim openFileDialog2 As New OpenFileDialog()
        '[ファイルの種類]に表示される選択肢を指定する
        openFileDialog2.Filter =
            "Daily File|*.csv|すべてのファイル(*.*)|*.*"
        'タイトルを設定する
        openFileDialog2.Title = "開くファイルを選択してください"
        openFileDialog2.CheckFileExists = True
        openFileDialog2.CheckPathExists = True
        'ダイアログを表示する
        If openFileDialog2.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            errorflag = True

            Dim system_info As System.IO.FileInfo
            Dim file_size As Long

            system_info = New System.IO.FileInfo(openFileDialog2.FileName)
            file_size = system_info.Length
            If file_size > 200000 Then
                MsgBox("サイズが大きすぎて、日次データでは無いようです")
                Exit Sub
            End If
            dailydata(openFileDialog2.FileName)

        End If
        openFileDialog2 = Nothing
        ' This refresh runs whenever records exist, even if the dialog was cancelled, and it moves
        ' both pickers to the full data range.
        If dt_ttl <> 0 Then


            DateTimePicker1.MinDate = Date.Parse(dt_date(1))
            DateTimePicker1.Value = Date.Parse(dt_date(1))
            DateTimePicker2.MaxDate = Date.Parse(dt_date(dt_ttl))
            DateTimePicker2.Value = Date.Parse(dt_date(dt_ttl))
            If ListBox1.SelectedIndex <> -1 Then
                Dim seeds() As String
                seeds = Split(ListBox1.Items(ListBox1.SelectedIndex), vbTab)
                datalist(Integer.Parse(seeds(0)))
                drawgraph()
            End If
            SaveMasterToolStripMenuItem.Enabled = True

            WindowsToolStripMenuItem.Enabled = True
            DateResetToolStripMenuItem.Enabled = True
            DateResetToolStripMenuItem.Enabled = True
            RealStocksToolStripMenuItem.Enabled = True
        End If
    End Sub

    '------------------------------------------------------ FORM closing "K"
    Private Sub EndToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EndToolStripMenuItem.Click
        End
    End Sub

    ''' <summary>
    ''' A right click inside the small client area with x from 681 to 749 and y from 551 to 579
    ''' opens a StockOne4 window, unless a file operation is running.
    ''' </summary>
    Private Sub Form1_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        If e.Button = MouseButtons.Right Then
            If e.X > 680 And e.X < 750 Then
                If e.Y > 550 And e.Y < 580 Then
                    If Event_sw <> 0 Then
                        Exit Sub
                    End If
                    Dim ff As New StockOne4
                    ff.Show()
                End If
            End If
        End If
    End Sub
    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The chart keeps 17 pixels of width and 328 pixels of height clear for the surrounding
        ' controls; e.g. a 1000x800 form gives a 983x472 chart.
        Chart1.Size = New Size(Me.Width - 17, Me.Height - 328)
    End Sub
    '------------------------------------------------------ 固有リストの作成
    Private Sub WindowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WindowsToolStripMenuItem.Click
        If Event_sw <> 0 Then
            Exit Sub
        End If
        Dim ff As New StockOne2
        ff.Show()
    End Sub

   
    ''' <summary>
    ''' Each tick shows the icon resource for the current frame and then advances the frame, so 18
    ''' ticks complete one animation cycle.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Select Case (CurrentState)
            Case 0 : Me.Icon = My.Resources._1
            Case 1 : Me.Icon = My.Resources._2
            Case 2 : Me.Icon = My.Resources._3
            Case 3 : Me.Icon = My.Resources._4
            Case 4 : Me.Icon = My.Resources._5
            Case 5 : Me.Icon = My.Resources._6
            Case 6 : Me.Icon = My.Resources._7
            Case 7 : Me.Icon = My.Resources._8
            Case 8 : Me.Icon = My.Resources._9
            Case 9 : Me.Icon = My.Resources._10
            Case 10 : Me.Icon = My.Resources._11
            Case 11 : Me.Icon = My.Resources._12
            Case 12 : Me.Icon = My.Resources._13
            Case 13 : Me.Icon = My.Resources._14
            Case 14 : Me.Icon = My.Resources._15
            Case 15 : Me.Icon = My.Resources._16
            Case 16 : Me.Icon = My.Resources._17
            Case 17 : Me.Icon = My.Resources._18
        End Select

        CurrentState = CurrentState + 1
        ' Wraps after frame 17 back to 0, keeping CurrentState inside the Select Case range.
        If (CurrentState > 17) Then
            CurrentState = 0
        End If
    End Sub


    '------------------------------------------------------ 期間設定Date reset 
    Private Sub DateResetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DateResetToolStripMenuItem.Click
        If Event_sw <> 0 Then
            Exit Sub
        End If
        Dim ff As New StockOne3
        ff.Show()
    End Sub

    '---------------------------------------------------------------------満期
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If dt_ttl = 0 Then Exit Sub
        If ComboBox1.Items(ComboBox1.SelectedIndex) <> "Over" Then
            '-------------------------------------------------- start_end 更新
            Dim Kikan_def As Integer
            ' Integer.Parse throws on any item that is neither "Over" nor a whole number.
            Kikan_def = Integer.Parse(ComboBox1.Items(ComboBox1.SelectedIndex))
          
            start_end(Kikan_def)
            Exit Sub
        End If
        start_end(dt_workdays.Count)
    End Sub
   
   
    '------------------------------------------------- ListView2
    Private Sub ListView2_Click(sender As Object, e As EventArgs) Handles ListView2.Click
        If ListView2.Items.Count = 0 Then Exit Sub
        If ListBox1.Items.Count = 0 Then Exit Sub
        ' SelectedIndices(0) requires a selected row; the code is read from SubItems(3).
        Dim check1 As String = ListView2.Items(ListView2.SelectedIndices(0)).SubItems(3).Text
        Dim seeds() As String
        For i = 0 To ListBox1.Items.Count - 1
            seeds = Split(ListBox1.Items(i), vbTab)
            If seeds(0) = check1 Then
                ListBox1.SelectedIndex = i
                ListBox1_Click(ListBox1, e)
                Exit For
            End If
        Next
        '-------------------------------------------------- easy Paste
        Clipboard.SetText(check1)
    End Sub


    Private Sub CandidateToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If Event_sw <> 0 Then
            Exit Sub
        End If
        Dim ff As New StockOne3
        ff.Show()
    End Sub

    ''' <summary>
    ''' Opens StockOne4 without the Event_sw guard used by the other window-opening handlers.
    ''' </summary>
    Private Sub TestToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim ff As New StockOne4
        ff.Show()
    End Sub
    '------------------------------------------------------ 現在のSetting再描画
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        If Event_sw <> 0 Then
            Exit Sub
        End If
        drawgraph()
    End Sub
    '--------------------------------------------------------------- SA Text 0クリアー
    Private Sub TextBox5_DoubleClick(sender As Object, e As EventArgs) Handles TextBox5.DoubleClick
        TextBox5.Text = ""
    End Sub


    '--------------------------------------------------------------- 日付検索
    Private Sub DateTimePicker2_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker2.ValueChanged
        If Event_sw <> 0 Then
            Exit Sub
        End If
        Dim date_setting As DateTime
        Dim checkdate As Double

        date_setting = DateTimePicker2.Value
        ' The backward scan stops at an exact match. Otherwise, at the first earlier date it sets
        ' Value, which raises this handler again; that second pass finds the exact match and
        ' stops, so there is no further recursion.
        For checkdate = dt_ttl To 1 Step -1
            If dt_meigara(checkdate) = 1001 AndAlso CDate(dt_date(checkdate)) = date_setting Then
                Exit For
            End If
            If dt_meigara(checkdate) = 1001 AndAlso CDate(dt_date(checkdate)) < date_setting Then
                DateTimePicker2.Value = Date.Parse(dt_date(checkdate))
                Exit For
            End If
        Next
    End Sub

    '-------------------------------------------------- 口座入金出金売買
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        If Event_sw <> 0 Then
            Exit Sub
        End If
        Dim seeds() As String
        If ListBox1.SelectedIndex = -1 Then
            Label4.Text = "リストを選択してください"
            Label4.ForeColor = Color.Red
            Exit Sub
        End If

        ' seeds(0) is the code and seeds(1) the name; both are appended to the record lists.
        seeds = ListBox1.Items(ListBox1.SelectedIndex).ToString.Split(vbTab)
        '-------------------------------------------------- 現金取扱
        If Trim(TextBox4.Text) = "" Then
            Label4.Text = "数値が入力されていません"
            Label4.ForeColor = Color.Red
        Else

            ' For cash entries TextBox4 holds the amount, stored as the price with a stock count
            ' of "1"; for trades TextBox4 is the share count and TextBox6 the unit price.
            If ListBox1.SelectedIndex = 1 Then
                '-------------------------------------------------- 出金
                rc_keitai.Add("出")
                ' The date is the first 10 characters of the picker date's default string form, so
                ' its layout follows the current culture's date format.
                rc_date.Add(Mid(DateTimePicker2.Value.Date.ToString, 1, 10))
                rc_meigara.Add(seeds(1))
                rc_code.Add(seeds(0))
                rc_stocks.Add("1")
                rc_initprice.Add(TextBox4.Text)
                Label4.Text = "口座から出金"
                Label4.ForeColor = Color.Red
                ' All six rc_ lists have just received one item each, which keeps their indexes
                ' aligned before the view is rebuilt and the file saved.
                addlistview2("add")
                save_file2(file_record)
                Exit Sub
            End If
            '-------------------------------------------------- 売買取扱
            If Trim(TextBox6.Text) = "" Then
                Label4.Text = "数値が入力されていません"
                Label4.ForeColor = Color.Red
                Exit Sub
            End If
            rc_keitai.Add("買")
            rc_date.Add(Mid(DateTimePicker2.Value.Date.ToString, 1, 10))
            rc_meigara.Add(seeds(1))
            rc_code.Add(seeds(0))
            rc_stocks.Add(TextBox4.Text)
            rc_initprice.Add(TextBox6.Text)
            Label4.Text = "株の購入"
            Label4.ForeColor = Color.Red
            addlistview2("add")
            save_file2(file_record)
        End If
    End Sub

    '-------------------------------------------------- 口座入金出金売買
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If Event_sw <> 0 Then
            Exit Sub
        End If
        Dim seeds() As String
        If ListBox1.SelectedIndex = -1 Then
            Label4.Text = "リストを選択してください"
            Label4.ForeColor = Color.Red
            Exit Sub
        End If

        seeds = ListBox1.Items(ListBox1.SelectedIndex).ToString.Split(vbTab)
        '-------------------------------------------------- 現金取扱
        If Trim(TextBox4.Text) = "" Then
            Label4.Text = "数値が入力されていません"
            Label4.ForeColor = Color.Red
        Else

            If ListBox1.SelectedIndex = 0 Then
                '-------------------------------------------------- 入金
                rc_keitai.Add("入")
                rc_date.Add(Mid(DateTimePicker2.Value.Date.ToString, 1, 10))
                rc_meigara.Add(seeds(1))
                rc_code.Add(seeds(0))
                rc_stocks.Add("1")
                rc_initprice.Add(TextBox4.Text)
                Label4.Text = "口座へ入金"
                Label4.ForeColor = Color.Red
                addlistview2("add")
                save_file2(file_record)
                Exit Sub
            End If
            '-------------------------------------------------- 売買取扱
            If Trim(TextBox6.Text) = "" Then
                Label4.Text = "数値が入力されていません"
                Label4.ForeColor = Color.Red
                Exit Sub
            End If
            rc_keitai.Add("売")
            rc_date.Add(Mid(DateTimePicker2.Value.Date.ToString, 1, 10))
            rc_meigara.Add(seeds(1))
            rc_code.Add(seeds(0))
            rc_stocks.Add(TextBox4.Text)
            rc_initprice.Add(TextBox6.Text)
            Label4.Text = "株の売却"
            Label4.ForeColor = Color.Red
            addlistview2("add")
            save_file2(file_record)
        End If
    End Sub

    Private Sub TextBox4_DoubleClick(sender As Object, e As EventArgs) Handles TextBox4.DoubleClick
        TextBox4.Text = ""

    End Sub

    Private Sub TextBox4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox4.KeyPress

        ' Any key outside 0 to 9 is swallowed, Backspace included, which is why a double-click
        ' clears the box.
        If e.KeyChar < "0"c OrElse "9"c < e.KeyChar Then
            '押されたキーが 0～9でない場合は、イベントをキャンセルする
            e.Handled = True

        End If
    End Sub

    Private Sub TextBox6_DoubleClick(sender As Object, e As EventArgs) Handles TextBox6.DoubleClick
        TextBox6.Text = ""
    End Sub

    Private Sub TextBox6_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox6.KeyPress

        ' Digits and '.' pass, so a decimal price can be typed; other keys, Backspace included,
        ' are swallowed.
        If (e.KeyChar < "0"c Or "9"c < e.KeyChar) AndAlso e.KeyChar <> "." Then
            '押されたキーが 0～9及び「.」でない場合は、イベントをキャンセルする
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Buttons 8 to 12 each redisplay ListView2 by passing a different mode string to addlistview2,
    ''' skipped during file operations.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If Event_sw <> 0 Then
            Exit Sub
        End If
        addlistview2("buy")
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        If Event_sw <> 0 Then
            Exit Sub
        End If
        addlistview2("all")
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        If Event_sw <> 0 Then
            Exit Sub
        End If
        addlistview2("sell")
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        If Event_sw <> 0 Then
            Exit Sub
        End If
        addlistview2("in")
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        If Event_sw <> 0 Then
            Exit Sub
        End If
        addlistview2("out")
    End Sub

End Class
