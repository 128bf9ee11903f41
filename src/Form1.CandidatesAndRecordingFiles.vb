' Handlers on the main form that save master files, step the chosen date through the workday list,
' search for candidate stocks by price range, and create or load recording files. The candidate
' search reads the shared dt_ arrays from the last row backwards. It fills ListBox3 with
' tab-separated lines of code, maximum, minimum and latest close. Button19 later cuts that list
' down to the codes found in ListView1's code column, and selecting a ListBox3 line shows its
' figures and jumps to the matching ListBox1 row. Several handlers return at once while Event_sw
' is nonzero, and the recording-file handlers set file_record and errorflag.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Offers a default name in the startup folder, then sets errorflag and passes the chosen path
    ''' and "300" to save_file. Cancelling the dialog saves nothing.
    ''' </summary>
    Private Sub SaveMaster300ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveMaster300ToolStripMenuItem.Click
        Dim d As New SaveFileDialog

        'はじめのファイル名を指定する
        'はじめに「ファイル名」で表示される文字列を指定する
        d.InitialDirectory = Application.StartupPath
        d.FileName = "stockmaster.csv"

        'ダイアログのタイトルを指定する
        d.Filter = "ログファイル|*.csv|すべてのファイル(*.*)|*.*"
        d.Title = "保存するファイル名を入力してください"

        ' With both checks off the dialog accepts a file or folder path that does not exist yet.
        d.CheckFileExists = False
        d.CheckPathExists = False

        'ダイアログを表示する
        If (d.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            errorflag = True
            save_file(d.FileName, "300")
        End If
        d = Nothing

    End Sub

    ''' <summary>
    ''' Works like the "300" save handler but passes "100" to save_file.
    ''' </summary>
    Private Sub SaveMaster100ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveMaster100ToolStripMenuItem.Click
        Dim d As New SaveFileDialog

        'はじめのファイル名を指定する
        'はじめに「ファイル名」で表示される文字列を指定する
        d.InitialDirectory = Application.StartupPath
        d.FileName = "stockmaster.csv"

        'ダイアログのタイトルを指定する
        d.Filter = "ログファイル|*.csv|すべてのファイル(*.*)|*.*"
        d.Title = "保存するファイル名を入力してください"

        d.CheckFileExists = False
        d.CheckPathExists = False

        'ダイアログを表示する
        If (d.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            errorflag = True
            save_file(d.FileName, "100")
        End If
        d = Nothing

    End Sub


    Private Sub RecordingFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecordingFileToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' After any move, Button14_Click always runs, even when the date is not in dt_workdays or is
    ''' already the last workday.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim i As Integer
        Dim date1 As String

        If Event_sw <> 0 Then
            Exit Sub
        End If

        ' The first ten characters of the picker value's string form must match the form of the
        ' dt_workdays entries, or no step happens.
        date1 = Mid(DateTimePicker2.Value, 1, 10)
        ' This scans from the newest workday down and jumps to the next later one. After the jump,
        ' date1 holds a later day than any still to be scanned, so it moves only once. On the last
        ' workday nothing changes.
        For i = dt_workdays.Count - 1 To 0 Step -1
            If date1 = dt_workdays(i) And Not i = dt_workdays.Count - 1 Then
                date1 = dt_workdays(i + 1)
                DateTimePicker2.Value = DateTime.Parse(date1)
                ListBox1_Click(ListBox1, e)
            End If
        Next
        Call Button14_Click(Button14, e)

    End Sub

    ''' <summary>
    ''' Steps back one workday. The scan runs upward, so after a jump date1 equals an entry already
    ''' passed and it moves only once. The first workday stays put.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Dim i As Integer
        Dim date1 As String
        If Event_sw <> 0 Then
            Exit Sub
        End If

        date1 = Mid(DateTimePicker2.Value, 1, 10)
        For i = 0 To dt_workdays.Count - 1
            If date1 = dt_workdays(i) And Not i = 0 Then
                date1 = dt_workdays(i - 1)
                DateTimePicker2.Value = DateTime.Parse(date1)
                ListBox1_Click(ListBox1, e)
            End If
        Next
        Call Button14_Click(Button14, e)

    End Sub

    ''' <summary>
    ''' Shows the disclaimer text as a warning box.
    ''' </summary>
    Private Sub LicenseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseToolStripMenuItem.Click
        MsgBox("お約束の免責です。ソフトウェアライセンス提供者の免責条項として、このソフトウェアによってユーザーのコンピュータやデータ、或いは、運用の結果によって、どの様な損害が生じても補償致しません。", MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Opens the page in the system's default handler for the link.
    ''' </summary>
    Private Sub RakutenShokenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RakutenShokenToolStripMenuItem.Click
        System.Diagnostics.Process.Start("https://www.rakuten-sec.co.jp/web/market/data/list.html")
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        System.Diagnostics.Process.Start("http://info.finance.yahoo.co.jp/ranking/?kd=8&tm=d&vl=a&mk=1&p=1")
    End Sub
    Private Sub RealStocksToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RealStocksToolStripMenuItem.Click
        StockOne4.Show()
    End Sub

    ''' <summary>
    ''' Stores a start date as this button's own caption, which Button20 later reads as the first
    ''' day of its range.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click

        Dim a1 As String
        'クリップボードから文字列を取得して、長さが10で"/"を含む
        a1 = Clipboard.GetText()
        ' Not applies to the comparison, so text is rejected when its length is not 10 or it has
        ' no "/". Empty clipboard text fails the length test.
        If Not Len(a1) = 10 Or InStr(a1, "/") = 0 Then
            MsgBox("日付データでは、ないようです")
            Exit Sub
        End If
        Button17.Text = a1

    End Sub

    ''' <summary>
    ''' For each stock, finds the highest and lowest close from the start date in Button17 to the
    ''' last date. It lists the stock when the latest close is at or below the minimum plus the
    ''' chosen percentage of the range.
    ''' </summary>
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        Dim hiniti As Integer

        Dim i As Integer
        Dim idx As Double

        Dim pitchratio As Single

        If Event_sw <> 0 Then
            Exit Sub
        End If

        If ListBox1.Items.Count <= 2 Then
            Exit Sub
        End If

        If InStr(Button17.Text, "/") = 0 Then
            MsgBox("計算開始日が設定されていません")
            Exit Sub
        End If

        ' Counts the days from the start date to the last row's date. CDate throws if either text
        ' cannot be read as a date.
        hiniti = DateDiff(DateInterval.Day, CDate(Button17.Text), CDate(dt_date(dt_ttl)))

        If hiniti < 10 Then
            'あまり短い期間で、振幅を絞り込んでも意味ない。
            MsgBox("日付をもう少し広げてください")
            Exit Sub
        End If

        ' Stock codes from dt_meigara are used directly as indexes, so they must lie between 0 and
        ' 10000.
        Dim maxrange(10000) As Single
        Dim minrange(10000) As Single
        Dim nowrange(10000) As Single

        Dim run_date As String
        Dim run_value As Single
        run_date = dt_date(dt_ttl)
        run_value = 0
        ' Only stocks with a row on the last date get a latest close here. Stocks absent that day
        ' keep minrange at 0, the minimum check below never lowers it, and the listing test drops
        ' them.
        For idx = dt_ttl To 1 Step -1
            If dt_date(idx) = run_date Then
                minrange(dt_meigara(idx)) = dt_owarine(idx)
                nowrange(dt_meigara(idx)) = dt_owarine(idx)
            Else
                Exit For
            End If
        Next

        ' Dates are compared as strings, so the range follows lexical order. The walk stops at the
        ' first row earlier than the start. maxrange starts at 0, so any positive close raises it.
        For idx = dt_ttl To 1 Step -1
            If dt_date(idx) >= Button17.Text Then
                run_value = dt_owarine(idx)
                If maxrange(dt_meigara(idx)) < run_value Then
                    maxrange(dt_meigara(idx)) = run_value
                End If
                If minrange(dt_meigara(idx)) > run_value Then
                    minrange(dt_meigara(idx)) = run_value
                End If
            ElseIf dt_date(idx) < Button17.Text Then
                Exit For
            End If

        Next


        ListBox3.Items.Clear()
        ' A selected item such as "30%" becomes 0.3. The combo must have a selection, or the index
        ' lookup fails.
        pitchratio = Single.Parse(Replace(ComboBox5.Items(ComboBox5.SelectedIndex), "%", "", 1)) / 100

        ' Index 0 is never listed. Entries whose max or min stays 0 are skipped.
        For i = 1 To 10000
            If maxrange(i) <> 0 And minrange(i) <> 0 Then
                ' Example: max 1200, min 1000 and ratio 0.3 give a limit of 1060. A latest close
                ' of 1050 is listed; 1100 is not.
                If ((maxrange(i) - minrange(i)) * pitchratio + minrange(i)) >= nowrange(i) Then
                    ListBox3.Items.Add(i & Chr(9) & maxrange(i).ToString("#,0") & Chr(9) & minrange(i).ToString("#,0") & Chr(9) & nowrange(i).ToString("#,0"))
                End If

            End If
        Next

        ' Shows the number of candidates found followed by "'s".
        Label20.Text = ListBox3.Items.Count.ToString + "'s"

    End Sub


    ''' <summary>
    ''' Fills the three labels from the selected candidate's fields. Rows 0 and 1 of ListBox1 are
    ''' skipped by both the count guard and the search.
    ''' </summary>
    Private Sub ListBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox3.SelectedIndexChanged
        Dim i As Integer
        Dim j As Integer
        Dim a() As String
        Dim a1 As String()

        j = ListBox1.Items.Count
        If j <= 2 Then
            Exit Sub
        End If

        i = ListBox3.SelectedIndex
        If i = -1 Then
            Exit Sub
        End If


        a = Split(ListBox3.Items(ListBox3.SelectedIndex), Chr(9))
        ' StrConv with vbWide turns the text into full-width characters. The padding uses a
        ' full-width space and only adds to strings shorter than six characters.
        Label17.Text = StrConv("最大:" & a(1), vbWide).PadLeft(6, "　"c)
        Label18.Text = StrConv("最小:" & a(2), vbWide).PadLeft(6, "　"c)
        Label19.Text = StrConv("直近:" & a(3), vbWide).PadLeft(6, "　"c)

        ' The first ListBox1 row whose first tab field equals the candidate code is selected and
        ' loaded through ListBox1_Click.
        For i = 2 To j - 1
            a1 = Split(ListBox1.Items(i), Chr(9))
            If a1(0) = a(0) Then
                ListBox1.SelectedIndex = i
                ListBox1_Click(ListBox1, e)
                Exit For
            End If
        Next


    End Sub

    ''' <summary>
    ''' Replaces the loaded recording with a chosen .rec file, creating the data folder first so the
    ''' dialog has a place to start.
    ''' </summary>
    Private Sub ReadRecordingFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReadRecordingFileToolStripMenuItem.Click
        If Event_sw <> 0 Then
            Exit Sub
        End If
        Dim d As OpenFileDialog

        Dim s1 As String = System.Windows.Forms.Application.StartupPath
        '「開く」ダイアログのデフォルトのフォルダを探す
        'デフォルトのフォルダが存在しない場合は作成する
        If System.IO.Directory.Exists(s1 & "\data") = False Then
            System.IO.Directory.CreateDirectory(s1 & "\data")
        End If
        d = New OpenFileDialog
        'はじめのカレントディレクトリを指定する
        d.InitialDirectory = s1 & "\data"

        'ダイアログのタイトルを指定する
        d.Filter = "StockRecording|*.rec|すべてのファイル(*.*)|*.*"
        d.Title = "開くファイルを選択してください"
        '存在しないファイルの名前が指定されたとき に警告を表示する
        d.CheckFileExists = True
        '存在しないパスが指定されたとき に警告を表示する
        d.CheckPathExists = True

        'ダイアログを表示する
        If (d.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            'OKボタンがクリックされたとき
            Dim msgbtn As DialogResult
            ' Cancelling here leaves file_record and every buffer as they were.
            msgbtn = MsgBox("データが入れ替わります。", MsgBoxStyle.OkCancel)
            If msgbtn = DialogResult.Cancel Then
                Exit Sub
            End If

            ' Only after confirmation are the path recorded, ListView2 emptied and the rc_ lists
            ' and RecordProfitLoss cleared, before file_record_read runs.
            errorflag = True
            file_record = d.FileName
            ListView2.Items.Clear()
            'clear buffer
            rc_keitai.Clear()
            rc_date.Clear()
            rc_meigara.Clear()
            rc_code.Clear()
            rc_stocks.Clear()
            rc_initprice.Clear()
            rc_presentvalue.Clear()
            RecordProfitLoss.Clear()

            Call file_record_read(file_record)

        End If
        d = Nothing

    End Sub

    ''' <summary>
    ''' Creates an empty .rec file and makes it the current recording file.
    ''' </summary>
    Private Sub MakeRecordingFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MakeRecordingFileToolStripMenuItem.Click
        If Event_sw <> 0 Then
            Exit Sub
        End If
        Dim d As SaveFileDialog
        Dim s1 As String = System.Windows.Forms.Application.StartupPath
        'デフォルトのフォルダが存在しない場合は作成する
        If System.IO.Directory.Exists(s1 & "\data") = False Then
            System.IO.Directory.CreateDirectory(s1 & "\data")
        End If

        Dim dd As DateTime = DateTime.Now

        ' The current time's string form loses its slashes, colons and spaces, leaving a name part
        ' that changes with every second.
        Dim s As String = Replace(Replace(Replace(dd, "/", ""), ":", ""), " ", "")

        d = New SaveFileDialog
        d.FileName = "StockRecording" & s & ".rec"
        d.InitialDirectory = s1 & "\data"
        d.Filter = "StockRecording|*.rec|すべてのファイル(*.*)|*.*"
        d.Title = "作成するファイル名を入力してください（空ファイル）"

        d.CheckFileExists = False
        d.CheckPathExists = False

        'ダイアログを表示する
        If (d.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            'OKボタンがクリックされたとき
            errorflag = True
            file_record = d.FileName
            ' File.Create truncates an existing file to zero length and returns an open stream.
            ' Closing it at once releases the handle.
            IO.File.Create(file_record).Close()
            '完了です。空のファイルになった
        End If

        d = Nothing


    End Sub

    ''' <summary>
    ''' Keeps only the ListBox3 candidates whose code also appears in ListView1. It does this with a
    ''' merge over two sorted copies.
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        Dim maxjmeigara As Integer
        Dim maxjcode As Integer
        Dim codecolumn As Integer

        Dim i As Integer
        Dim i1 As Integer
        Dim i2 As Integer

        maxjmeigara = ListBox3.Items.Count
        If maxjmeigara = 0 Then Exit Sub
        maxjcode = ListView1.Items.Count
        If maxjcode = 0 Then Exit Sub

        'listbox3の種類をソートし、名前を変えておく
        Dim candidate As String()

        Dim candidates As ArrayList = New ArrayList()

        For i = 0 To maxjmeigara - 1
            candidates.Add(ListBox3.Items(i))
        Next
        ' "END" is added to each list before sorting. The loop below stops while either index is
        ' one short of its list's count.
        candidates.Add("END")
        candidates.Sort()

        'codeの種類をソートし、名前を変えておく
        Dim codemeigara As ArrayList = New ArrayList()

        ' The column is found by its header text. If no header matches, codecolumn stays 0.
        For i = 0 To ListView1.Columns.Count - 1
            If ListView1.Columns.Item(i).Text = "コード" Then
                codecolumn = i
                Exit For
            End If
        Next

        For i = 0 To maxjcode - 1
            codemeigara.Add(ListView1.Items(i).SubItems(codecolumn).Text)
        Next
        codemeigara.Add("END")
        codemeigara.Sort()


        'listbox前後のデータを比較し、整合するものだけコピーする
        i = 0
        i1 = 0
        i2 = 0

        ' ListBox3 is cleared only after its lines were copied into candidates, so it is rebuilt
        ' from that copy.
        ListBox3.Items.Clear()
        ' A match copies the full candidate line and advances both sides. Otherwise the side that
        ' compares lower advances.
        Do While i < candidates.Count - 1 And i1 < codemeigara.Count - 1
            candidate = Split(candidates.Item(i), Chr(9))
            ' Only the code field is tested for equality. The ordering tests below compare
            ' the whole tab-joined line against the code.
            If candidate(0) = codemeigara.Item(i1) Then
                ListBox3.Items.Add(candidates.Item(i))
                i += 1
                i1 += 1
            ElseIf candidates.Item(i) > codemeigara.Item(i1) Then
                i1 += 1
            ElseIf candidates.Item(i) < codemeigara.Item(i1) Then
                i += 1
            End If
        Loop

    End Sub

End Class
