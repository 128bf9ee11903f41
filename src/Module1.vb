''' <summary>
''' Keeps daily price rows for many codes in parallel module-level arrays, loads and saves them as
''' comma-separated text, and draws a candlestick chart with two moving averages on Form1 for one
''' selected code. read_file fills the arrays from a master file and dailydata appends further daily
''' files; both call workdays, which rebuilds the distinct-date list that drawgraph, read_file and
''' start_end rely on. A second set of parallel ArrayLists holds trade records read by
''' file_record_read and appended by save_file2; addlistview2 shows them in ListView2 and prices buy
''' and sell records against the closes of the end-picker date. Rows in the dt_* arrays run from
''' index 1 to dt_ttl in ascending date order, which workdays checks. Many of the methods work on
''' Form1 controls directly.
''' </summary>
Module Module1
    Public file_record, file_master, file_meigara, file_follow, file_setsumei, file_real As String
    ''' <summary>
    ''' Parsed with Integer.Parse in read_file as both the progress bar maximum and the cap on the
    ''' count of dates shown, so it must stay numeric text.
    ''' </summary>
    Public file_days As String = "1000"
    Public iBegin As Integer
    ''' <summary>
    ''' Number of loaded rows in the dt_* arrays; rows occupy indexes 1 to dt_ttl and slot 0 is
    ''' never filled. Zero means nothing is loaded, which datalist and drawgraph test before
    ''' touching the arrays.
    ''' </summary>
    Public dt_ttl As Double
    ''' <summary>
    ''' Set to 2 while read_file or dailydata is loading, to 1 while save_file writes, and back to 0
    ''' when they finish or fail.
    ''' </summary>
    Public Event_sw As Integer = 0
    ''' <summary>
    ''' Set to False in the Catch blocks of read_file, save_file, save_file2 and save_file3.
    ''' </summary>
    Public errorflag As Boolean
    ''' <summary>
    ''' Distinct dates newest first, rebuilt by workdays; its Count is the number of trading days
    ''' that drawgraph compares with the moving-average periods and read_file uses to pick a
    ''' ComboBox1 entry.
    ''' </summary>
    Public dt_workdays As New ArrayList
    Public dt_setsumei As New ArrayList
    Public dt_setsumei2 As New ArrayList
    ''' <summary>
    ''' Inclusive date range of the last chart, copied from the two pickers at the start of
    ''' drawgraph.
    ''' </summary>
    Public dt_start As Date
    Public dt_end As Date
    ''' <summary>
    ''' Full date of each row plotted by drawgraph, in row order, so entry k belongs to row k of the
    ''' chart's table.
    ''' </summary>
    Public dt_index As New ArrayList
    Public dt_index2 As New ArrayList
    Public dt_index3 As New ArrayList
    ''' <summary>
    ''' Closes of the charted code inside the date range, at indexes 1 to their count, filled by
    ''' drawgraph and passed to mave1 and mave2.
    ''' </summary>
    Public SelectedClosePrices() As Single
    ''' <summary>
    ''' Moving averages indexed like SelectedClosePrices; drawgraph reads entry k for the k-th
    ''' plotted row.
    ''' </summary>
    Public dt_mave1() As Single
    Public dt_mave2() As Single
    ''' <summary>
    ''' Parallel lists holding one trade record per index: position k of the six lists that
    ''' file_record_read fills together forms record k, so an added record must go into each of
    ''' them.
    ''' </summary>
    Public rc_keitai As New ArrayList
    Public rc_date As New ArrayList
    Public rc_meigara As New ArrayList
    Public rc_code As New ArrayList
    Public rc_stocks As New ArrayList
    Public rc_initprice As New ArrayList
    Public rc_presentvalue As New ArrayList
    Public RecordProfitLoss As New ArrayList

    ''' <summary>
    ''' Parallel arrays of daily rows: index k across all nine arrays is one input line. Fields 0 to
    ''' 7 of each line map to dt_date through dt_dekidaka in declaration order, and dt_select is set
    ''' to 0 on every load.
    ''' </summary>
    Public dt_date() As String
    Public dt_meigara() As Integer
    Public dt_kubun() As Integer
    Public dt_hajimene() As Single
    Public dt_takane() As Single
    Public dt_yasune() As Single
    Public dt_owarine() As Single
    Public dt_dekidaka() As Single
    Public dt_select() As Integer


    ' 1) 05:float  14:int 日付順 低位 --> 高位
    ' 2) 05:float 14:int 高位 --> 低位
    Public Sub dt_sort1(ByRef aa() As Single, ByRef bb() As Integer, ByVal l As Integer, ByVal r As Integer)
        ' Recursive quicksort of aa(l..r) into ascending order; each swap in aa is repeated in bb,
        ' so the bb value that sat beside an aa value stays beside it. The pivot is the middle
        ' element's value; i skips entries below it and j skips entries above it before the pair
        ' is exchanged.
        If l >= r Then Exit Sub
        Dim p As Single = aa((l + r) \ 2)
        Dim i As Integer = l - 1
        Dim j As Integer = r + 1
        Dim wok1 As Single
        Dim wok2 As Integer
        Do 
            i += 1
            ' Continue Do jumps back to the outer loop head, so i keeps advancing while entries
            ' are smaller than the pivot.
            If aa(i) < p Then Continue Do
            Do 
                j -= 1
            Loop While aa(j) > p
            If i >= j Then Exit Do
            ' aaを入れ替える
            wok1 = aa(i)
            aa(i) = aa(j)
            aa(j) = wok1
            ' bbを入れ替える
            wok2 = bb(i)
            bb(i) = bb(j)
            bb(j) = wok2
        Loop
        ' Once i and j have met, entries left of i are at most the pivot and entries right of j at
        ' least the pivot; each side is then sorted by its own call.
        dt_sort1(aa, bb, l, i - 1)
        dt_sort1(aa, bb, j + 1, r)
    End Sub

    ''' <summary>
    ''' Same quicksort as dt_sort1 with String keys; &lt; and &gt; compare the strings, which for
    ''' fixed-width dates such as yyyy/MM/dd gives chronological order.
    ''' </summary>
    Public Sub dt_sort2(ByRef aa() As String, ByRef bb() As Integer, ByVal l As Integer, ByVal r As Integer)
        If l >= r Then Exit Sub
        Dim p As String = aa((l + r) \ 2)
        Dim i As Integer = l - 1
        Dim j As Integer = r + 1
        Dim wok1 As String
        Dim wok2 As Integer
        Do
            i += 1
            If aa(i) < p Then Continue Do
            Do 
                j -= 1
            Loop While aa(j) > p
            If i >= j Then Exit Do
            ' aaを入れ替える
            wok1 = aa(i)
            aa(i) = aa(j)
            aa(j) = wok1
            ' bbを入れ替える
            wok2 = bb(i)
            bb(i) = bb(j)
            bb(j) = wok2
        Loop
        dt_sort2(aa, bb, l, i - 1)
        dt_sort2(aa, bb, j + 1, r)
    End Sub

    ''' <summary>
    ''' Fills ListBox1 with entries "code&lt;Tab&gt;name" from a comma-separated file. Entries 0 and
    ''' 1 are always the two fixed items added first, which is why datalist skips indexes 0 and 1
    ''' and drawgraph clears the title for them.
    ''' </summary>
    Public Sub meigararead(x1 As String)

        ' A bare file name is looked up beside the running executable: the path is cut after its
        ' last backslash, leaving the folder with a trailing separator. A name containing a
        ' backslash is used as given.
        Dim alStr As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        alStr = Mid(alStr, 1, InStrRev(alStr, "\"))
        If InStr(x1, "\") <> 0 Then
            alStr = ""
        End If
        Form1.ListBox1.Items.Clear()
        Form1.ListBox1.Items.Add("0001" & Chr(9) & "入金")
        Form1.ListBox1.Items.Add("0002" & Chr(9) & "出金")

        Dim FileNum As Integer
        Dim line As String
        Dim _array As String()

        Try
            FileNum = FreeFile()
            FileOpen(FileNum, alStr & x1, OpenMode.Input)
            Do Until EOF(FileNum)
                line = LineInput(FileNum)
                ' A line with no comma has no second field, so _array(1) throws and the Catch
                ' replaces the whole list with the single fallback entry. Lines whose second field
                ' is empty are skipped, and double quotes are stripped from the name.
                _array = Split(line, ",")
                If Len(_array(1)) <> 0 Then
                    Form1.ListBox1.Items.Add(_array(0) & Chr(9) & _
                        Replace(_array(1), """", ""))
                End If
            Loop
            FileClose(FileNum)
        Catch ex As Exception
            FileClose(FileNum)
            MsgBox("銘柄コード ファイル　エラー")
            Form1.ListBox1.Items.Clear()
            Form1.ListBox1.Items.Add("銘柄コードが有りません")

        End Try

    End Sub

    ''' <summary>
    ''' Loads each line of the follow-up file unchanged into ListBox4; save_file3 appends lines to
    ''' such a file one at a time. The path is resolved as in meigararead.
    ''' </summary>
    Public Sub meigararead2(x1 As String)

        Dim alStr As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        alStr = Mid(alStr, 1, InStrRev(alStr, "\"))
        If InStr(x1, "\") <> 0 Then
            alStr = ""
        End If
        Form1.ListBox4.Items.Clear()
        Dim FileNum As Integer
        Dim line As String
        Try
            FileNum = FreeFile()
            FileOpen(FileNum, alStr & x1, OpenMode.Input)
            Do Until EOF(FileNum)
                line = LineInput(FileNum)
                Form1.ListBox4.Items.Add(line)

            Loop
            FileClose(FileNum)
        Catch ex As Exception
            FileClose(FileNum)
            MsgBox("Follow up ファイル　エラー")
            Form1.ListBox4.Items.Clear()
        End Try


    End Sub


    ''' <summary>
    ''' Runs an external archiver on srcFile, waits for it to exit, then lists in ListBox2 the same
    ''' path with its extension changed to csv. The archiver's exit code and output are not checked.
    ''' </summary>
    Public Sub zipextract(ByVal srcFile As String)
        Dim options As String = "-d- -a- -e- -q -f "
        Dim exePath As String = "C:\Program Files (x86)\Lhasa\Lhasa.exe"
        'プロセスオブジェクトの取得
        Dim p As New System.Diagnostics.Process()
        '起動するファイルのパスを指定する
        p.StartInfo.FileName = exePath
        'コマンドライン引数を指定する
        p.StartInfo.Arguments = options & """" & srcFile & """"
        '起動する
        p.Start()
        '終了するまで待機する
        p.WaitForExit()
        Dim wok As Integer
        ' Everything after the last dot is replaced: "data.lzh" becomes "data.csv". With no dot,
        ' InStrRev returns 0 and the result is just "csv".
        wok = InStrRev(srcFile, ".")
        srcFile = Mid(srcFile, 1, wok) & "csv"
        Form1.ListBox2.Items.Add(srcFile)

    End Sub

    '---day file readingt and marge
    Public Sub dailydata(ByVal x1 As String)
        ' Appends the rows of one daily file after those already loaded, then rechecks date order
        ' with workdays. Only lines whose first field is exactly ten characters are taken, so
        ' blank lines, including the empty piece after a final CRLF, are skipped.
        Dim ix As Integer = 0
        Dim mc As Integer = 0
        Event_sw = 2

        Dim sr As System.IO.StreamReader
        Dim STR As String
        Dim STRArray As String()
        Dim _array As String()
        Try
            sr = New System.IO.StreamReader(x1)
            STR = sr.ReadToEnd
            STRArray = Split(STR, vbCrLf)
            sr.Close()
            ' Arrays first grow by the file's line count so every accepted line has room, and are
            ' trimmed to the new dt_ttl afterwards. Example: 5,000 rows loaded and a file of 2,001
            ' pieces make the upper bound 7,001; if 2,000 lines qualify the arrays end at 7,000.
            ReDim Preserve dt_date(dt_ttl + STRArray.Length)
            ReDim Preserve dt_meigara(dt_ttl + STRArray.Length)
            ReDim Preserve dt_kubun(dt_ttl + STRArray.Length)
            ReDim Preserve dt_hajimene(dt_ttl + STRArray.Length)
            ReDim Preserve dt_takane(dt_ttl + STRArray.Length)
            ReDim Preserve dt_yasune(dt_ttl + STRArray.Length)
            ReDim Preserve dt_owarine(dt_ttl + STRArray.Length)
            ReDim Preserve dt_dekidaka(dt_ttl + STRArray.Length)
            ReDim Preserve dt_select(dt_ttl + STRArray.Length)
            ' mc counts only accepted lines, so rows are packed from dt_ttl + 1 onward with no
            ' gaps left by skipped lines.
            For ix = 1 To STRArray.Length
                _array = Split(STRArray(ix - 1), ",")
                If Len(_array(0)) = 10 Then
                    mc += 1
                    dt_date(dt_ttl + mc) = _array(0)
                    ' A parse error here jumps to the Catch before dt_ttl is advanced, so rows
                    ' already written past dt_ttl stay outside the counted range and the arrays
                    ' keep their enlarged size.
                    dt_meigara(dt_ttl + mc) = Integer.Parse(_array(1))
                    dt_kubun(dt_ttl + mc) = Integer.Parse(_array(2))
                    dt_hajimene(dt_ttl + mc) = Single.Parse(_array(3))
                    dt_takane(dt_ttl + mc) = Single.Parse(_array(4))
                    dt_yasune(dt_ttl + mc) = Single.Parse(_array(5))
                    dt_owarine(dt_ttl + mc) = Single.Parse(_array(6))
                    dt_dekidaka(dt_ttl + mc) = Single.Parse(_array(7))
                    dt_select(dt_ttl + mc) = 0
                End If
            Next
            dt_ttl += mc
            ReDim Preserve dt_date(dt_ttl)
            ReDim Preserve dt_meigara(dt_ttl)
            ReDim Preserve dt_kubun(dt_ttl)
            ReDim Preserve dt_hajimene(dt_ttl)
            ReDim Preserve dt_takane(dt_ttl)
            ReDim Preserve dt_yasune(dt_ttl)
            ReDim Preserve dt_owarine(dt_ttl)
            ReDim Preserve dt_dekidaka(dt_ttl)
            ReDim Preserve dt_select(dt_ttl)

            workdays()

         Catch ex As Exception
            MsgBox("日のデータ ファイル　エラー" & x1)
        End Try
        ' Reached on success and after an error alike, so the loading flag is cleared either way.
        Event_sw = 0
        Form1.ListBox1.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds ListView3 with every row for code m whose dt_kubun equals the ComboBox4 value,
    ''' newest first.
    ''' </summary>
    Public Sub datalist(m As Integer)
        If dt_ttl = 0 Then Exit Sub
        ' Indexes 0 and 1 are the two fixed entries added by meigararead, which have no price
        ' rows.
        If Form1.ListBox1.SelectedIndex = 0 Then Exit Sub
        If Form1.ListBox1.SelectedIndex = 1 Then Exit Sub
        ' When the top row already shows code m with the newest loaded date, the list is left as
        ' it is; this check looks only at code and date, not at ComboBox4.
        If Form1.ListView3.Items.Count <> 0 Then
            Dim topcode As Integer = Integer.Parse(Form1.ListView3.Items(0).SubItems(2).Text)
            Dim wkdate As String = Form1.ListView3.Items(0).SubItems(1).Text
            If topcode = m And wkdate = dt_date(dt_ttl) Then Exit Sub
        End If
        Form1.ListView3.Items.Clear()
        Dim workarr(8) As String
        Dim mcode As Integer = m
        Dim ix As Integer
        Dim ix2 As Integer = 0
        Dim kubun As Integer
        kubun = Integer.Parse(Form1.ComboBox4.Items(Form1.ComboBox4.SelectedIndex))
        ' The first pass counts the matching rows so the second pass can number them downward:
        ' with 250 matches the newest row gets 250 and the oldest 1.
        For ix = dt_ttl To 1 Step -1
            If dt_meigara(ix) = mcode And dt_kubun(ix) = kubun Then
                ix2 += 1
            End If
        Next
        For ix = dt_ttl To 1 Step -1
            If dt_meigara(ix) = mcode And dt_kubun(ix) = kubun Then
                workarr(0) = (ix2).ToString
                workarr(1) = dt_date(ix)
                workarr(2) = dt_meigara(ix).ToString
                workarr(3) = dt_kubun(ix).ToString
                ' The "#,###" format has no zero placeholder, so a value of 0 shows as an empty
                ' cell.
                workarr(4) = dt_hajimene(ix).ToString("#,###")
                workarr(5) = dt_takane(ix).ToString("#,###")
                workarr(6) = dt_yasune(ix).ToString("#,###")
                workarr(7) = dt_owarine(ix).ToString("#,###")
                workarr(8) = dt_dekidaka(ix).ToString("#,###")
                Form1.ListView3.Items.Add(New ListViewItem(workarr))
                ix2 -= 1
            End If
        Next
    End Sub

    '-------Master file reading  to  var ----------'

    Public Sub read_file(filename As String)
        ' Replaces all loaded rows with the contents of a master file, then sets the date pickers
        ' to its first and last dates, picks a ComboBox1 entry, rebuilds dt_workdays and redraws
        ' the selected code. The first row becomes the start date and the last the end date, so
        ' the file is read as being in ascending date order.
        Dim FileNum As Integer
        Dim line As String
        Dim _array As String()
        Dim remember As String = ""
        ' Arrays start with room for one million rows past slot 0; when row number kaisuu reaches
        ' a multiple of intArr after being stored, they grow by another intArr, e.g. after row
        ' 1,000,000 the upper bound becomes 2,000,000.
        Dim intArr As Integer = 1000000
        dt_ttl = 0
        Dim kaisuu As Double = 0.0
        Dim bar_kaisuu As Integer = 0

        ReDim dt_date(intArr)
        ReDim dt_meigara(intArr)
        ReDim dt_kubun(intArr)
        ReDim dt_hajimene(intArr)
        ReDim dt_takane(intArr)
        ReDim dt_yasune(intArr)
        ReDim dt_owarine(intArr)
        ReDim dt_dekidaka(intArr)
        ReDim dt_select(intArr)
        Event_sw = 2

        'File open

        Try

            Form1.ProgressBar1.Visible = True
            Form1.ProgressBar1.Value = 0
            Form1.ProgressBar1.Maximum = Integer.Parse(file_days)
            SplashScreen1.ProgressBar1.Visible = True
            SplashScreen1.ProgressBar1.Value = 0
            SplashScreen1.ProgressBar1.Maximum = Integer.Parse(file_days)
            Dim prog As Integer = 0
            FileNum = FreeFile()
            FileOpen(FileNum, filename, OpenMode.Input)
            ' Data read
            '
            kaisuu = 0
            ' Unlike dailydata, every line is parsed; a line with fewer than eight fields or a
            ' non-numeric field throws and ends in the Catch.
            Do Until EOF(FileNum)
                line = LineInput(FileNum)
                _array = Split(line, ",")
                kaisuu += 1

                dt_date(kaisuu) = _array(0)
                dt_meigara(kaisuu) = Integer.Parse(_array(1))
                dt_kubun(kaisuu) = Integer.Parse(_array(2))
                dt_hajimene(kaisuu) = Single.Parse(_array(3))
                dt_takane(kaisuu) = Single.Parse(_array(4))
                dt_yasune(kaisuu) = Single.Parse(_array(5))
                dt_owarine(kaisuu) = Single.Parse(_array(6))
                dt_dekidaka(kaisuu) = Single.Parse(_array(7))
                dt_select(kaisuu) = 0
                If kaisuu Mod intArr = 0 Then
                    ReDim Preserve dt_date((kaisuu \ intArr + 1) * intArr)
                    ReDim Preserve dt_meigara((kaisuu \ intArr + 1) * intArr)
                    ReDim Preserve dt_kubun((kaisuu \ intArr + 1) * intArr)
                    ReDim Preserve dt_hajimene((kaisuu \ intArr + 1) * intArr)
                    ReDim Preserve dt_takane((kaisuu \ intArr + 1) * intArr)
                    ReDim Preserve dt_yasune((kaisuu \ intArr + 1) * intArr)
                    ReDim Preserve dt_owarine((kaisuu \ intArr + 1) * intArr)
                    ReDim Preserve dt_dekidaka((kaisuu \ intArr + 1) * intArr)
                    ReDim Preserve dt_select((kaisuu \ intArr + 1) * intArr)
                End If

                ' The progress bar advances once per change of date between consecutive lines, so
                ' it counts days rather than lines, and stays at file_days once more days than
                ' that have been read.
                If remember <> dt_date(kaisuu) Then
                    remember = dt_date(kaisuu)
                    bar_kaisuu += 1
                    prog = bar_kaisuu
                    If bar_kaisuu > Integer.Parse(file_days) Then
                        prog = Integer.Parse(file_days)
                    End If
                    Form1.ProgressBar1.Value = prog
                    SplashScreen1.ProgressBar1.Value = prog
                End If
                ' DoEvents on each line keeps the form repainting during a long load.
                System.Windows.Forms.Application.DoEvents()
            Loop
            FileClose(FileNum)
            Event_sw = 0
            ' Arrays are trimmed to the rows actually read. An empty file leaves dt_ttl at 0, and
            ' reading dt_date(1) below then throws, so that case ends in the Catch.
            dt_ttl = kaisuu
            ReDim Preserve dt_date(kaisuu)
            ReDim Preserve dt_meigara(kaisuu)
            ReDim Preserve dt_kubun(kaisuu)
            ReDim Preserve dt_hajimene(kaisuu)
            ReDim Preserve dt_takane(kaisuu)
            ReDim Preserve dt_yasune(kaisuu)
            ReDim Preserve dt_owarine(kaisuu)
            ReDim Preserve dt_dekidaka(kaisuu)
            ReDim Preserve dt_select(kaisuu)

            Form1.DateTimePicker1.MinDate = DateTime.Parse(dt_date(1))
            Form1.DateTimePicker1.Value = DateTime.Parse(dt_date(1))
            Form1.DateTimePicker2.MaxDate = DateTime.Parse(dt_date(dt_ttl))
            Form1.DateTimePicker2.Value = DateTime.Parse(dt_date(dt_ttl))

            ' dt_workdays here is still the list from the previous workdays call; it is rebuilt
            ' below once dt_ttl is known to be nonzero. Counts up to 200 pick entry 0, each
            ' further 200 the next entry, and anything above 800 entry 4, so 350 days picks entry
            ' 1.
            Dim dt_cou1 As Integer = dt_workdays.Count
            If dt_cou1 <= 200 Then
                Form1.ComboBox1.SelectedIndex = 0
            ElseIf dt_cou1 <= 400 Then
                Form1.ComboBox1.SelectedIndex = 1
            ElseIf dt_cou1 <= 600 Then
                Form1.ComboBox1.SelectedIndex = 2
            ElseIf dt_cou1 <= 800 Then
                Form1.ComboBox1.SelectedIndex = 3
            ElseIf dt_cou1 <= 1000 Then
                Form1.ComboBox1.SelectedIndex = 4
            Else
                Form1.ComboBox1.SelectedIndex = 4
            End If
            Form1.ProgressBar1.Value = 0
            Form1.ProgressBar1.Visible = False
            SplashScreen1.ProgressBar1.Value = 0
            SplashScreen1.ProgressBar1.Visible = False
            If dt_ttl <> 0 Then
                workdays()
                ' Both pickers span the whole loaded range, with the start picker at the first
                ' date and the end picker at the last.
                Form1.DateTimePicker1.CustomFormat = "yyyy/MM/dd"
                Form1.DateTimePicker1.MinDate = DateTime.Parse(dt_date(1))
                Form1.DateTimePicker1.MaxDate = DateTime.Parse(dt_date(dt_ttl))
                Form1.DateTimePicker1.Value = DateTime.Parse(dt_date(1))
                Form1.DateTimePicker2.CustomFormat = "yyyy/MM/dd"
                Form1.DateTimePicker2.MaxDate = DateTime.Parse(dt_date(dt_ttl))
                Form1.DateTimePicker2.MinDate = DateTime.Parse(dt_date(1))
                Form1.DateTimePicker2.Value = DateTime.Parse(dt_date(dt_ttl))
                ' The ListBox1 entry is split on the tab to get its code, then the list and chart
                ' are refreshed for the new data.
                If Form1.ListBox1.SelectedIndex <> -1 Then
                    Dim arr() As String = _
                        Split(Form1.ListBox1.Items(Form1.ListBox1.SelectedIndex), Chr(9))
                    datalist(Integer.Parse(arr(0)))
                    drawgraph()
                End If
                ' These menu items are enabled only after a load that produced at least one row.
                Form1.SaveMasterToolStripMenuItem.Enabled = True
                Form1.WindowsToolStripMenuItem.Enabled = True
                Form1.DateResetToolStripMenuItem.Enabled = True
                Form1.SaveMasterAllToolStripMenuItem.Enabled = True
                Form1.DateResetToolStripMenuItem.Enabled = True
                Form1.RealStocksToolStripMenuItem.Enabled = True

            End If
        Catch ex As Exception
            ' A failure inside the reading loop leaves dt_ttl at the 0 set at the start, so partly
            ' filled arrays count as nothing loaded.
            MsgBox("Master File Read Error")
            FileClose(FileNum)
            Event_sw = 0
            Form1.ProgressBar1.Visible = False
            SplashScreen1.ProgressBar1.Visible = False
            errorflag = False

         End Try
        Form1.ListBox1.Focus()
    End Sub


    '-------record file reading  to  var ----------'
    Public Sub file_record_read(filename As String)
        ' Reads trade records, one per line, into the rc_* lists and then redraws ListView2 with
        ' all of them.
        Dim FileNum As Integer = FreeFile()
        Dim line As String
        Dim _array As String()
        Dim ix As Integer = 0
        ' An error is reported. Records read before it stay in the lists, and the lists are never
        ' cleared here, so each call appends.
        Try
            FileOpen(FileNum, filename, OpenMode.Input)
            Do Until EOF(FileNum)
                ' Seven commas are appended so Split always yields at least eight fields; a line
                ' "A,B" gives empty strings for fields 2 to 5 instead of an index error.
                line = LineInput(FileNum) & ",,,,,,,"
                _array = line.Split(",")
                rc_keitai.Add(_array(0))
                rc_date.Add(_array(1))
                rc_meigara.Add(_array(2))
                rc_code.Add(_array(3))
                rc_stocks.Add(_array(4))
                rc_initprice.Add(_array(5))
            Loop
            FileClose(FileNum)
            addlistview2("all")
        Catch ex As Exception
            FileClose(FileNum)
            MsgBox("Record File Read Error")
        End Try
    End Sub

    '-------Master file write from  var ----------'

    Public Sub save_file(filename As String, switch As String)
        ' Writes the newest days of loaded rows to filename, overwriting it, in the same
        ' eight-field order read_file parses. switch is "all" in any letter case for every row, or
        ' a number of days.
        Dim FileNum As Integer
        Dim file_save As String
        Dim remember As String = ""
        Dim cou As Integer = 0
        Dim scou As Integer
        Dim ecou As Integer
        Dim ix As Integer
        '
        ' Save days search
        '
        If LCase(switch) = "all" Then
            ' With "all", scou equals the row count, and there can never be more distinct dates
            ' than rows, so the walk below never stops early and ecou falls back to 1.
            scou = dt_ttl
        Else
            scou = Integer.Parse(switch)
        End If

        ' Example: date A in rows 1 to 4, B in 5 to 7, C in 8 to 10 and switch "2": cou reaches 1
        ' at row 10, 2 at row 7 and 3 at row 4, so ecou is 5 and rows 5 to 10 are written.
        For ix = dt_ttl To 1 Step -1
            If remember <> dt_date(ix) Then
                remember = dt_date(ix)
                cou += 1
                ' Walking back from the newest row, ecou is the row after the one where the
                ' (scou + 1)-th distinct date is first met, so the newest scou days are whole.
                If cou = scou + 1 Then
                    ecou = ix + 1
                    Exit For
                End If
            End If
        Next
        ' Fewer distinct dates than requested leave ecou at 0; starting from 1 then writes every
        ' row.
        If ecou = 0 Then ecou = 1
        Try
            '
            'save file processing
            '
            Event_sw = 1

            Form1.ProgressBar1.Visible = True
            Form1.ProgressBar1.Value = 0
            ' The bar's value runs from ecou to dt_ttl, so a partial save starts part-way along
            ' the bar.
            Form1.ProgressBar1.Maximum = dt_ttl

            FileNum = FreeFile()
            FileOpen(FileNum, filename, OpenMode.Output)
            For ix = ecou To dt_ttl
                Form1.ProgressBar1.Value = ix
                ' Single.ToString uses the default format, so values are written without thousands
                ' separators and read_file can parse them back.
                file_save = dt_date(ix) & "," & dt_meigara(ix).ToString & "," & _
                                dt_kubun(ix).ToString & "," & dt_hajimene(ix).ToString & "," & _
                                dt_takane(ix).ToString & "," & dt_yasune(ix).ToString & "," & _
                                dt_owarine(ix).ToString & "," & dt_dekidaka(ix).ToString
                PrintLine(FileNum, file_save)
                System.Windows.Forms.Application.DoEvents()
            Next


            FileClose(FileNum)
            Event_sw = 0
            Form1.ProgressBar1.Value = 0
            Form1.ProgressBar1.Visible = False
        Catch ex As Exception
            MsgBox("Master File Save Error")
            FileClose(FileNum)
            Event_sw = 0
            Form1.ProgressBar1.Visible = False
            errorflag = False

        End Try
    End Sub

    ''' <summary>
    ''' Appends only the last entry of the rc_* lists as one Shift_JIS line, in the six-field order
    ''' file_record_read reads; with empty lists ix is -1 and the indexing throws into the Catch.
    ''' </summary>
    Public Sub save_file2(filename As String)
        Dim ix As Integer
        ix = rc_keitai.Count - 1
        Dim sw As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("shift_jis"))
        Dim strWK As String = ""
        Try
            strWK = rc_keitai(ix).ToString & "," & rc_date(ix).ToString & _
                    "," & rc_meigara(ix).ToString & "," & rc_code(ix).ToString & _
                    "," & rc_stocks(ix).ToString & "," & rc_initprice(ix).ToString
            sw.WriteLine(strWK)
        Catch ex As Exception
            MsgBox("Record File Save Error")

            errorflag = False
        End Try
        sw.Close()
    End Sub

    ''' <summary>
    ''' Appends dt as one Shift_JIS line; meigararead2 reads such files back line by line.
    ''' </summary>
    Public Sub save_file3(filename As String, dt As String)
        Dim sw As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("shift_jis"))
        Try
            sw.WriteLine(dt)
        Catch ex As Exception
            MsgBox("Follow up File Save Error")

            errorflag = False
        End Try
        sw.Close()
    End Sub

    ''' <summary>
    ''' Draws the chart for the ListBox1 selection: closes in the picker range feed mave1 and mave2,
    ''' then each matching row becomes one DataTable row bound to two column series, three line
    ''' series and a candlestick series.
    ''' </summary>
    Public Sub drawgraph()

        '
        '  draw a chart
        '
        If Form1.ListBox1.SelectedIndex = -1 Then Exit Sub 'Not Selected item
        ' Stops when either moving-average period from ComboBox2 or ComboBox3 exceeds the number
        ' of loaded trading days.
        If Integer.Parse(Form1.ComboBox2.Items(Form1.ComboBox2.SelectedIndex).ToString) > dt_workdays.Count Then
            Exit Sub
        End If
        If Integer.Parse(Form1.ComboBox3.Items(Form1.ComboBox3.SelectedIndex).ToString) > dt_workdays.Count Then
            Exit Sub
        End If
        ' For the two fixed entries the old title is cleared but drawing goes on; Val of their
        ' first four characters yields codes 1 and 2.
        If Form1.ListBox1.SelectedIndex = 0 Then
            Form1.Chart1.Titles.Clear()
        End If
        If Form1.ListBox1.SelectedIndex = 1 Then
            Form1.Chart1.Titles.Clear()
        End If
        If dt_ttl = 0 Then Exit Sub 'no data

        ' Series are removed before any filtering, so a selection with no matching rows leaves the
        ' chart without series.
        Form1.Chart1.Series.Clear()
        'Create tables to be data source of Chart
        Dim ds As New DataSet
        Dim dtbl As New DataTable
        dt_index.Clear()
        'Prepare the column of table for chart
        dtbl.Columns.Add("日付", System.Type.GetType("System.String"))
        dtbl.Columns.Add("高値", System.Type.GetType("System.Int32"))
        dtbl.Columns.Add("安値", System.Type.GetType("System.Int32"))
        dtbl.Columns.Add("始値", System.Type.GetType("System.Int32"))
        dtbl.Columns.Add("終値", System.Type.GetType("System.Int32"))
        dtbl.Columns.Add("出来高", System.Type.GetType("System.Int64"))
        dtbl.Columns.Add("目標", System.Type.GetType("System.Int32"))
        dtbl.Columns.Add("平均１", System.Type.GetType("System.Int32"))
        dtbl.Columns.Add("平均２", System.Type.GetType("System.Int32"))
        dtbl.Columns.Add("color", System.Type.GetType("System.Int64"))
        ds.Tables.Add(dtbl)
        dt_start = Form1.DateTimePicker1.Value
        dt_end = Form1.DateTimePicker2.Value
        dt_index.Clear()
        Dim lowest As Single
        Dim highest As Single

        '---Daily graph
        '
        Dim ix As Integer
        ' Entries are "code<Tab>name", so characters 1 to 4 are the code and the title below takes
        ' everything from character 6.
        Dim seqcode As String = CStr(Form1.ListBox1.Items(Form1.ListBox1.SelectedIndex))
        Dim m1 As Integer = Val(Mid(seqcode, 1, 4))
        Dim dt_ments As Integer = Integer.Parse(Form1.ComboBox2.Items(Form1.ComboBox2.SelectedIndex))
        Dim dt_mentsl As Integer = Integer.Parse(Form1.ComboBox3.Items(Form1.ComboBox3.SelectedIndex))
        ' Sized for the case of every row matching, then trimmed so the closes sit at indexes 1 to
        ' b1.
        ReDim SelectedClosePrices(CInt(dt_ttl))
        Dim b1 As Integer = 0
        Dim Mcount As Integer
        Dim kubun As Integer
        kubun = Integer.Parse(Form1.ComboBox4.Items(Form1.ComboBox4.SelectedIndex))
        For ix = 1 To dt_ttl
            ' Both DateDiff tests being at least 0 keeps rows dated from dt_start to dt_end, both
            ' ends included.
            If dt_meigara(ix) = m1 And dt_kubun(ix) = kubun AndAlso _
                DateDiff(DateInterval.Day, dt_start, CDate(dt_date(ix))) >= 0 AndAlso _
                DateDiff(DateInterval.Day, CDate(dt_date(ix)), dt_end) >= 0 Then
                b1 += 1
                SelectedClosePrices(b1) = dt_owarine(ix)
            End If
        Next
        ReDim Preserve SelectedClosePrices(b1)
        ' Periods come from ComboBox2 and ComboBox3; the results are read back below by
        ' plotted-row number Mcount.
        mave1(SelectedClosePrices, dt_ments)
        mave2(SelectedClosePrices, dt_mentsl)
        Mcount = 0
        Dim cou_stick As Integer = 0

        For ix = 1 To dt_ttl

            If dt_meigara(ix) = m1 AndAlso dt_kubun(ix) = kubun AndAlso _
               DateDiff(DateInterval.Day, dt_start, CDate(dt_date(ix))) >= 0 AndAlso _
               DateDiff(DateInterval.Day, CDate(dt_date(ix)), dt_end) >= 0 Then
                ' With CheckBox1 checked, the product of the four dt_* values is nonzero only when
                ' none of them is zero, so rows with any zero among them are left off the chart.
                If Form1.CheckBox1.Checked Then
                    ' zenka nondatano haibun
                    If dt_hajimene(ix) * dt_takane(ix) * dt_yasune(ix) * dt_owarine(ix) Then
                        Dim row As DataRow = ds.Tables(0).NewRow
                        ' For a ten-character date in the yyyy/MM/dd form, characters 6 to 10 are
                        ' the month and day shown on the X axis.
                        row(0) = Mid(dt_date(ix), 6, 5)
                        row(3) = dt_hajimene(ix)
                        row(1) = dt_takane(ix)
                        row(2) = dt_yasune(ix)
                        row(4) = dt_owarine(ix)
                        If Trim(Form1.TextBox5.Text) <> "" Then
                            ' The number in TextBox5 is repeated on every row and drawn as a flat
                            ' line; a blank box gives 0.
                            row(6) = Integer.Parse(Form1.TextBox5.Text)
                        Else
                            row(6) = 0
                        End If
                        Mcount += 1
                        row(7) = dt_mave1(Mcount)
                        row(8) = dt_mave2(Mcount)
                        ' Volume goes into column 9 in odd months and column 5 in even months; the
                        ' two column series bound to them have different colours, so the bars
                        ' change colour month by month.
                        If CDate(dt_date(ix)).Month Mod 2 = 1 Then
                            row(9) = dt_dekidaka(ix)
                        Else
                            row(5) = dt_dekidaka(ix)
                        End If
                        ds.Tables(0).Rows.Add(row)
                        dt_index.Add(dt_date(ix))
                        cou_stick += 1
                    End If
                Else
                    Dim row As DataRow = ds.Tables(0).NewRow
                    row(0) = Mid(dt_date(ix), 6, 5)
                    row(3) = dt_hajimene(ix)
                    row(1) = dt_takane(ix)
                    row(2) = dt_yasune(ix)
                    row(4) = dt_owarine(ix)
                    If Trim(Form1.TextBox5.Text) <> "" Then
                        row(6) = Integer.Parse(Form1.TextBox5.Text)
                    Else
                        row(6) = 0
                    End If
                    Mcount += 1
                    row(7) = dt_mave1(Mcount)
                    row(8) = dt_mave2(Mcount)
                    If CDate(dt_date(ix)).Month Mod 2 = 1 Then
                        row(9) = dt_dekidaka(ix)
                    Else
                        row(5) = dt_dekidaka(ix)
                    End If
                    ds.Tables(0).Rows.Add(row)
                    dt_index.Add(dt_date(ix))
                    cou_stick += 1
                End If
            End If
        Next
        If cou_stick = 0 Then Exit Sub
        '
        ' saiteiti saikouti backkettei
        '
        lowest = 0
        Dim x As Double, y2 As Integer
        ' Every pass reads row 0, so this loop does no more than start lowest at the first row's
        ' low.
        For x = 0 To dt_ttl
            lowest = ds.Tables(0).Rows(0).Item(2)
            If lowest Then
                Exit For
            End If
        Next
        Dim Tcount As Integer = ds.Tables(0).Rows.Count

        ' lowest drops to the smallest nonzero low and highest, starting at 0, rises to the highest
        ' high over the plotted rows.
        For y2 = 0 To Tcount - 1
            If ds.Tables(0).Rows(y2).Item(2) <> 0 And lowest > ds.Tables(0).Rows(y2).Item(2) Then
                lowest = ds.Tables(0).Rows(y2).Item(2)
            End If
            If highest < ds.Tables(0).Rows(y2).Item(1) Then
                highest = ds.Tables(0).Rows(y2).Item(1)
            End If
        Next
        Form1.Chart1.Series.Clear()
        Form1.Chart1.Titles.Clear()
        ' Each series names its columns through XValueMember and YValueMembers; nothing is plotted
        ' until DataBind at the end.
        Form1.Chart1.DataSource = ds
        Form1.Chart1.Titles.Add(Mid(seqcode, 6, Len(seqcode) - 5))

        '棒グラフを追加する
        Dim s0 As System.Windows.Forms.DataVisualization.Charting.Series = _
            Form1.Chart1.Series.Add("棒グラフ")
        '色々設定する
        With s0
            .ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Column
            .XValueMember = "日付"
            .YValueMembers = "出来高"
            .YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Secondary
            .Color = Color.LightCyan
            .IsVisibleInLegend = False
        End With
        Dim s1 As System.Windows.Forms.DataVisualization.Charting.Series = _
            Form1.Chart1.Series.Add("Line4")
        With s1
            .ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Column
            .XValueMember = "日付"
            .YValueMembers = "color"
            .YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Secondary
            .Color = Color.LightGoldenrodYellow
            .IsVisibleInLegend = False
        End With
        Dim s2 As System.Windows.Forms.DataVisualization.Charting.Series = _
            Form1.Chart1.Series.Add("Line")
        With s2
            .ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
            .XValueMember = "日付"
            .YValueMembers = "目標"
            .YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Primary
            .Color = Color.Blue
            .IsVisibleInLegend = False
        End With
        Dim s3 As System.Windows.Forms.DataVisualization.Charting.Series = _
            Form1.Chart1.Series.Add("Line2")
        With s3
            .ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
            .XValueMember = "日付"
            .YValueMembers = "平均１"
            .YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Primary
            .Color = Color.Green
            .IsVisibleInLegend = False
        End With

        Dim s4 As System.Windows.Forms.DataVisualization.Charting.Series = _
            Form1.Chart1.Series.Add("Line3")
        With s4
            .ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
            .XValueMember = "日付"
            .YValueMembers = "平均２"
            .YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Primary
            .Color = Color.Pink
            .IsVisibleInLegend = False
        End With
        Form1.Chart1.ChartAreas(0).AxisX.MajorGrid.Enabled = False
        Form1.Chart1.ChartAreas(0).AxisX.MinorGrid.Enabled = False
        '次にローソクグラフ部分
        Dim s5 As System.Windows.Forms.DataVisualization.Charting.Series = _
            Form1.Chart1.Series.Add("ローソク")
        With s5
            ' Candlestick series take four Y values in the order high, low, open, close, matching
            ' columns 1 to 4 filled from dt_takane, dt_yasune, dt_hajimene and dt_owarine.
            .ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Candlestick
            .XValueMember = "日付"
            .YValueMembers = "高値, 安値, 始値, 終値"
            .Color = Color.Tomato
            .IsVisibleInLegend = False
        End With


        'Graph max&min setting
        '
        Dim backk As Integer
        ' The Y axis starts one twentieth of the price span below the lowest low, rounded down to
        ' hundreds from 1,000 or to tens from 100. Example: lowest 2,345 and highest 2,745 give
        ' backk 20 and 2,325, shown as 2,300; lowest 150 and highest 250 give 145, shown as 140.
        backk = CInt(Int((highest - lowest) / 20))
        Dim dispkent As Integer = CInt(lowest - backk)
        If dispkent >= 1000 Then
            dispkent = Int(dispkent / 100) * 100
        ElseIf dispkent >= 100 Then
            dispkent = Int(dispkent / 10) * 10
        End If

        If dispkent < 0 Then dispkent = 0
        Form1.Chart1.ChartAreas(0).AxisY.Minimum = dispkent


        'MINOR GRESETTING
        Form1.Chart1.ChartAreas(0).AxisX.MinorGrid.Enabled = True
        ' Dashed minor X gridlines every 10 points.
        Form1.Chart1.ChartAreas(0).AxisX.MinorGrid.Interval = 10
        Form1.Chart1.ChartAreas(0).AxisX.MinorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Dash

        '
        'Finally , data binnd end
        '
        Form1.Chart1.DataBind()
    End Sub

    ''' <summary>
    ''' For each index ix from n + 1 upward, dt_mave1(ix) is the mean of the n values just before
    ''' it, dt(ix - n) to dt(ix - 1); indexes 1 to n copy dt itself. Example: n = 5 and ten closes
    ''' at 1 to 10 make dt_mave1(10) the mean of dt(5) to dt(9) and dt_mave1(3) equal to dt(3).
    ''' </summary>
    Public Sub mave1(dt() As Single, n As Integer)

        Dim dtlen As Integer = dt.Length
        Dim ix, ix2 As Integer
        ' With too few closes (dt holds them from index 1) the sub returns here, and dt_mave1 keeps
        ' whatever the previous call left in it.
        If dtlen <= n Then Exit Sub
        Dim tot As Single = 0
        ' dt_mave1 gets two spare slots past the last close; drawgraph reads it only up to the
        ' number of plotted rows.
        ReDim dt_mave1(dtlen + 1)
        For ix = dtlen - 1 To 1 Step -1
            ' ix2 is 0 on the first pass and n + 1 after each inner loop, so this test separates
            ' averaged indexes from copied ones.
            If ix >= ix2 Then
                tot = 0
                For ix2 = 1 To n
                    tot += dt(ix - ix2)
                Next
                dt_mave1(ix) = tot / n
            Else
                dt_mave1(ix) = dt(ix)
            End If

        Next

    End Sub
    '
    '
    Public Sub mave2(dt() As Single, n As Integer)

        ' Same averaging as mave1, written into dt_mave2 for the ComboBox3 period, with one spare
        ' slot past the last close.
        Dim dtlen As Integer = dt.Length
        Dim ix, ix2 As Integer
        If dtlen <= n Then Exit Sub
        Dim tot As Single = 0
        ReDim dt_mave2(dtlen)
        For ix = dtlen - 1 To 1 Step -1
            If ix >= ix2 Then
                tot = 0
                For ix2 = 1 To n
                    tot += dt(ix - ix2)
                Next
                dt_mave2(ix) = tot / n
            Else
                dt_mave2(ix) = dt(ix)

            End If

        Next

    End Sub
    '
    Public Sub start_end(n As Integer)
        ' Moves the start picker back so the range ends at the end picker's date and covers n
        ' distinct trading days, then redraws.
        Dim c2 As Integer = 0
        Dim c3 As Integer = 0
        Dim x As String
        Dim y As String
        y = ""
        ' The Date is turned into text and compared with dt_date as strings, so a match needs that
        ' text to equal the file's dates; c3 becomes the last row with that date.
        x = Form1.DateTimePicker2.Value
        Dim a2 As Integer
        For a2 = 1 To dt_ttl
            If dt_date(a2) = x Then
                c3 = a2
            End If
        Next
        Dim a3 As Integer
        ' Walking back from c3, each new date adds one to c2, and at the n-th the start picker
        ' takes that date. Example: n = 3 with end date D and earlier dates C and B gives start B,
        ' three days inclusive.
        For a3 = c3 To 1 Step -1
            If dt_date(a3) <> y Then
                c2 += 1
                y = dt_date(a3)
                If c2 = n Then
                    Form1.DateTimePicker1.Value = DateTime.Parse(dt_date(a3))
                    Exit For
                End If
            End If
        Next
        ' Fewer than n days up to the end date, or no row matching it, falls back to the first
        ' loaded date.
        If c2 <> n Then
            Form1.DateTimePicker1.Value = DateTime.Parse(dt_date(1))

        End If

        drawgraph()

    End Sub

    ''' <summary>
    ''' Redraws ListView2 from the rc_* lists, then prices the trades. sw "add" inserts only the
    ''' newest record; "in", "out", "sell" and "buy" keep only records whose first field is 入, 出, 売
    ''' or 買; "all" shows every record; any other value leaves the list as it was and only reprices
    ''' it. Each insert goes to position 0, so rows appear in reverse list order.
    ''' </summary>
    Public Sub addlistview2(sw As String)
        Select Case sw
            Case "add"
                Dim size As Integer = rc_keitai.Count - 1
                Dim items() As String
                ReDim items(7)
                items(0) = rc_keitai(size).ToString
                items(1) = rc_date(size).ToString
                items(2) = rc_meigara(size).ToString
                items(3) = rc_code(size).ToString
                ' Shares and price are right-aligned in nine characters with thousands separators;
                ' the pricing below strips the commas again before parsing.
                items(4) = String.Format("{0,9:#,##0}", Single.Parse(rc_stocks(size).ToString))
                items(5) = String.Format("{0,9:#,##0}", Single.Parse(rc_initprice(size).ToString))
                items(6) = " "
                items(7) = " "

                Form1.ListView2.Items.Insert(0, New ListViewItem(items))
            Case "in"
                Form1.ListView2.Items.Clear()
                Dim size As Integer = rc_keitai.Count - 1
                Dim items() As String
                For ix As Integer = 0 To size
                    If rc_keitai(ix).ToString = "入" Then
                        ReDim items(7)
                        items(0) = rc_keitai(ix).ToString
                        items(1) = rc_date(ix).ToString
                        items(2) = rc_meigara(ix).ToString
                        items(3) = rc_code(ix).ToString
                        items(4) = String.Format("{0,9:#,##0}", Single.Parse(rc_stocks(ix).ToString))
                        items(5) = String.Format("{0,9:#,##0}", Single.Parse(rc_initprice(ix).ToString))
                        items(6) = " "
                        items(7) = " "

                        Form1.ListView2.Items.Insert(0, New ListViewItem(items))
                    End If
                Next
            Case "out"
                Form1.ListView2.Items.Clear()
                Dim size As Integer = rc_keitai.Count - 1
                Dim items() As String
                For ix As Integer = 0 To size
                    If rc_keitai(ix).ToString = "出" Then
                        ReDim items(7)
                        items(0) = rc_keitai(ix).ToString
                        items(1) = rc_date(ix).ToString
                        items(2) = rc_meigara(ix).ToString
                        items(3) = rc_code(ix).ToString
                        items(4) = String.Format("{0,9:#,##0}", Single.Parse(rc_stocks(ix).ToString))
                        items(5) = String.Format("{0,9:#,##0}", Single.Parse(rc_initprice(ix).ToString))
                        items(6) = " "
                        items(7) = " "

                        Form1.ListView2.Items.Insert(0, New ListViewItem(items))
                    End If
                Next
            Case "sell"
                Form1.ListView2.Items.Clear()
                Dim size As Integer = rc_keitai.Count - 1
                Dim items() As String
                For ix As Integer = 0 To size
                    If rc_keitai(ix).ToString = "売" Then
                        ReDim items(7)
                        items(0) = rc_keitai(ix).ToString
                        items(1) = rc_date(ix).ToString
                        items(2) = rc_meigara(ix).ToString
                        items(3) = rc_code(ix).ToString
                        items(4) = String.Format("{0,9:#,##0}", Single.Parse(rc_stocks(ix).ToString))
                        items(5) = String.Format("{0,9:#,##0}", Single.Parse(rc_initprice(ix).ToString))
                        items(6) = " "
                        items(7) = " "

                        Form1.ListView2.Items.Insert(0, New ListViewItem(items))
                    End If
                Next
            Case "buy"
                Form1.ListView2.Items.Clear()
                Dim size As Integer = rc_keitai.Count - 1
                Dim items() As String
                For ix As Integer = 0 To size
                    If rc_keitai(ix).ToString = "買" Then
                        ReDim items(7)
                        items(0) = rc_keitai(ix).ToString
                        items(1) = rc_date(ix).ToString
                        items(2) = rc_meigara(ix).ToString
                        items(3) = rc_code(ix).ToString
                        items(4) = String.Format("{0,9:#,##0}", Single.Parse(rc_stocks(ix).ToString))
                        items(5) = String.Format("{0,9:#,##0}", Single.Parse(rc_initprice(ix).ToString))
                        items(6) = " "
                        items(7) = " "

                        Form1.ListView2.Items.Insert(0, New ListViewItem(items))
                    End If
                Next
            Case "all"
                Form1.ListView2.Items.Clear()
                Dim size As Integer = rc_keitai.Count - 1
                Dim items() As String
                For ix As Integer = 0 To size
                    ReDim items(7)
                    items(0) = rc_keitai(ix).ToString
                    items(1) = rc_date(ix).ToString
                    items(2) = rc_meigara(ix).ToString
                    items(3) = rc_code(ix).ToString
                    items(4) = String.Format("{0,9:#,##0}", Single.Parse(rc_stocks(ix).ToString))
                    items(5) = String.Format("{0,9:#,##0}", Single.Parse(rc_initprice(ix).ToString))
                    items(6) = " "
                    items(7) = " "

                    Form1.ListView2.Items.Insert(0, New ListViewItem(items))
                Next
        End Select
        Dim keit As String = ""
        Dim wdays As Date = Form1.DateTimePicker2.Value
        ' The first ten characters of the end picker's value as text are compared with dt_date, so
        ' a match depends on that text having the same form as the file's dates.
        Dim date1 As String = Mid(wdays.ToString, 1, 10)
        Dim prc() As Single
        ReDim prc(10000)
        Dim mcode() As String
        ReDim mcode(10000)
        Dim ix2 As Integer = 0
        ' Collects code and close for every row of that date, walking back from the newest row;
        ' later dates are passed over and the first earlier date ends the walk, which relies on
        ' ascending order and on dates comparing correctly as strings. prc and mcode hold up to
        ' 10,000 entries.
        For ix = dt_ttl To 1 Step -1
            If date1 = dt_date(ix) Then
                ix2 += 1
                prc(ix2) = dt_owarine(ix)
                mcode(ix2) = dt_meigara(ix)
            ElseIf date1 > dt_date(ix) Then
                Exit For
            End If
        Next
        Dim pl1 As Single
        Dim totalst As Single
        Dim totali As Single
        Dim totalo As Single
        Dim mcode2 As Integer
        Dim totalp As Single
        
        pl1 = 0.0
        totalst = 0.0
        totali = 0.0
        totalo = 0.0
        totalp = 0.0
        ' Only the rows now in ListView2 are summed, so with a filter the total covers just the
        ' shown records.
        For ix = 0 To Form1.ListView2.Items.Count - 1
            keit = Form1.ListView2.Items(ix).SubItems(0).Text()
            Select Case keit
                Case "入"
                    totali += Single.Parse(Replace(Form1.ListView2.Items(ix).SubItems(5).Text, ",", ""))
                Case "出"
                    totalo += Single.Parse(Replace(Form1.ListView2.Items(ix).SubItems(5).Text, ",", ""))
                ' A buy gains when the close is above the record's price: 100 shares at 1,200 with
                ' a close of 1,250 give 100 × 50 = 5,000, and a sell with the same numbers gives
                ' −5,000. Rows whose code has no close on that date are not updated and add
                ' nothing to the total.
                Case "買"
                    mcode2 = Integer.Parse(Form1.ListView2.Items(ix).SubItems(3).Text())
                    For ix3 As Integer = 1 To ix2
                        If mcode(ix3) = mcode2 Then
                            pl1 = (Integer.Parse(Replace(Form1.ListView2.Items(ix).SubItems(4).Text, ",", "")) * _
                                  (prc(ix3) - Integer.Parse(Replace(Form1.ListView2.Items(ix).SubItems(5).Text, ",", ""))))
                            totalp += pl1
                            Form1.ListView2.Items(ix).SubItems(6).Text = pl1.ToString("#,##0")
                            Form1.ListView2.Items(ix).SubItems(7).Text = prc(ix3).ToString("#,##0")
                            Exit For
                        End If
                    Next
                 Case "売"
                    mcode2 = Integer.Parse(Form1.ListView2.Items(ix).SubItems(3).Text())
                    For ix3 As Integer = 1 To ix2
                        If mcode(ix3) = mcode2 Then
                            pl1 = (Integer.Parse(Replace(Form1.ListView2.Items(ix).SubItems(4).Text, ",", "")) * _
                                  (Integer.Parse(Replace(Form1.ListView2.Items(ix).SubItems(5).Text, ",", "")) - prc(ix3)))
                            totalp += pl1
                            Form1.ListView2.Items(ix).SubItems(6).Text = pl1.ToString("#,##0")
                            Form1.ListView2.Items(ix).SubItems(7).Text = prc(ix3).ToString("#,##0")
                            Exit For
                        End If
                    Next
             End Select
        Next
        ' Only the summed results of buy and sell rows reach Label14.
        Form1.Label14.Text = "Total P/L : " & totalp.ToString("#,##0")
    End Sub

    ''' <summary>
    ''' Rebuilds dt_workdays as the distinct dates from newest to oldest, taking a new entry at each
    ''' change between neighbouring rows, then checks that each entry is strictly later than the
    ''' next.
    ''' </summary>
    Public Sub workdays()
        dt_workdays.Clear()
        Dim remember As String = ""
        For ix = dt_ttl To 1 Step -1
            If remember <> dt_date(ix) Then
                remember = dt_date(ix)
                dt_workdays.Add(remember)
            End If
        Next
        For ix = 0 To dt_workdays.Count - 2
            ' A pair in the wrong order, or a date that comes back after another date and so is
            ' listed twice, shows the warning once per such pair; nothing is changed or stopped.
            If dt_workdays(ix) <= dt_workdays(ix + 1) Then
                MsgBox("データの日付順に矛盾が有ります。マスターを作り直してください。")
            End If
        Next
    End Sub
End Module
