' Draws candlestick charts for the stock selected in ListBox1 from the parallel arrays dt_meigara,
' dt_date and the four price arrays, which are indexed 1 to dt_ttl. Rows are kept only when their
' date is on or before Form1.DateTimePicker2. Clicking an entry in ListBox2 fills ListView1,
' either from a dropped CSV file or from the arrays, and drawgraph2(2) then lays those rows over
' the stock by matching dates. dt_sigma gives the correlation of closing prices, for one pair on
' Button5 or for every ListBox2 entry on Button6, which appends the results to
' StockCorrelation.txt. dt_sigma2 gives the mean and spread between the dates held in Button3 and
' Button9, and Button10 turns them into bands. dt_index2 keeps the full date of every charted
' point, and the handlers that check the shared Event_sw flag return while it is nonzero.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class StockOne2
    ''' <summary>
    ''' Set by Button8 and polled once per item in Button6's loop; Button6 resets it to False when a
    ''' batch starts.
    ''' </summary>
    Dim canceled As Boolean = False

    Private Sub StockOne2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Centres the form on the primary screen and then shifts it 10 px right and down; with a
        ' 1920 px wide screen and an 840 px wide form, X = (1920 - 840) / 2 + 10 = 550.
        Me.Location = New Point(((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2) + 10, ((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2) + 10) 'center
        ' The minimum and maximum heights are both 536, so only the width can change; the resize
        ' handler depends on this.
        Me.MinimumSize = New Size(825, 536)
        Me.MaximumSize = New Size(3840, 536)

        ' These labels show the results of Button5 (Label1, Label2) and Button10 (Label4, Label5),
        ' so they start empty.
        Label1.Text = ""
        Label2.Text = ""
        Label4.Text = ""
        Label5.Text = ""

        ' Form1.ListBox1 holds two leading entries that are not copied, so local indices are two
        ' lower than Form1's; with one of those two selected, nothing is selected here.
        If Form1.ListBox1.SelectedIndex = -1 Then Exit Sub
        Dim in1 As Integer
        Dim c As Integer
        in1 = Form1.ListBox1.SelectedIndex
        ' The loop copies entries from index 2 onward into both lists; ListBox2 is not cleared
        ' first here, unlike in Button2.
        For c = 2 To Form1.ListBox1.Items.Count - 1
            ListBox1.Items.Add(Form1.ListBox1.Items(c))
            ListBox2.Items.Add(Form1.ListBox1.Items(c))
        Next
        Form1.ListBox1.SelectedIndex = in1
        ListBox1.SelectedIndex = Math.Max(in1 - 2, -1)
        drawgraph2(1)
    End Sub

    Private Sub StockOne2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The chart follows the form's width minus 17 px, and its height stays at 320 because the
        ' form height is fixed.
        Chart1.Size = New Size(Me.Width - 17, 320)

    End Sub
    ''' <summary>
    ''' With switch 1 it charts one candlestick series from the arrays; with switch 2 it adds a
    ''' second series built from ListView1 rows whose dates match, and any other value draws
    ''' nothing. Both paths rebuild a DataSet that is bound to Chart1 and refill dt_index2 in step
    ''' with the table rows, so chart point N belongs to dt_index2(N).
    ''' </summary>
    Private Sub drawgraph2(ByVal switch As Integer)

        ' Both switches chart the ListBox1 stock, so nothing is drawn while none is selected.
        If ListBox1.SelectedIndex = -1 Then Exit Sub

        If switch = 1 Then

            Dim dts As DataSet
            Dim dt As DataTable
            Dim dr As DataRow
            Dim index As Integer = 0
            ' Holds the open, high, low and close of the current row; when CheckBox1 is checked,
            ' the product of the four tells whether any of them is zero.
            Dim maxmincal(4) As Single
            Dim max, min As Single
            Dim meigara As Integer
            Dim c As Double
            Dim d_series As Series
            Dim sp() As String

            dts = New DataSet
            dt = New DataTable
            dt_index2.Clear()

            Chart1.Series.Clear()

            ' The columns are date text, high, low, open and close. The series later lists them as
            ' high, low, open, close, which is the Y-value order a Candlestick series expects.
            dt.Columns.Add("日付", System.Type.GetType("System.String"))
            dt.Columns.Add("高値", System.Type.GetType("System.Int32"))
            dt.Columns.Add("安値", System.Type.GetType("System.Int32"))
            dt.Columns.Add("始値", System.Type.GetType("System.Int32"))
            dt.Columns.Add("終値", System.Type.GetType("System.Int32"))
            dts.Tables.Add(dt)

            ' ListBox1 entries are tab-separated: field 0 is the numeric code used to filter the
            ' arrays, and field 1 becomes the chart title.
            sp = Split(ListBox1.Items(ListBox1.SelectedIndex), vbTab)
            meigara = Integer.Parse(sp(0))

            'max, min 算出
            For c = 1 To dt_ttl
                ' The first matching row in array order that falls on or before the picker date
                ' seeds min with its low and max with its high; the chart loop then widens them.
                If dt_meigara(c) = meigara Then
                    ' This is a string comparison between the first 10 characters of the picker
                    ' value and dt_date, so it orders dates only when both use the same
                    ' fixed-width, year-first text layout.
                    If Mid(Form1.DateTimePicker2.Value.ToString, 1, 10) >= dt_date(c) Then
                        min = dt_yasune(c)
                        max = dt_takane(c)
                        Exit For
                    End If
                End If
            Next

            ' ReDim resets all elements to zero before the scan.
            ReDim maxmincal(4)

            ' Rows are added in ascending array order, and index counts only the rows actually
            ' added.
            For c = 1 To dt_ttl
                If dt_meigara(c) = meigara Then
                    If Mid(Form1.DateTimePicker2.Value.ToString, 1, 10) >= dt_date(c) Then
                        maxmincal(0) = dt_hajimene(c)
                        maxmincal(1) = dt_takane(c)
                        maxmincal(2) = dt_yasune(c)
                        maxmincal(3) = dt_owarine(c)

                        If CheckBox1.Checked Then
                            ' The product is nonzero only when all four prices are nonzero; with
                            ' an open of 0, for example, the row is skipped and does not count
                            ' toward file_days.
                            If maxmincal(0) * maxmincal(1) * maxmincal(2) * maxmincal(3) <> 0 Then

                                dr = dts.Tables(0).NewRow
                                ' The axis label drops the first five characters of the date,
                                ' while dt_index2 keeps the full string so chart clicks can find
                                ' the ListView1 row.
                                dr(0) = Mid(dt_date(c), 6, 5)
                                dr(3) = dt_hajimene(c)
                                dr(1) = dt_takane(c)
                                ' max and min widen to cover each added row's high and low, and
                                ' they later set the Y axis range.
                                If max < dt_takane(c) Then max = dt_takane(c)
                                dr(2) = dt_yasune(c)
                                If min > dt_yasune(c) Then min = dt_yasune(c)
                                dr(4) = dt_owarine(c)

                                dts.Tables(0).Rows.Add(dr)
                                dt_index2.Add(dt_date(c))

                                index = index + 1

                            End If

                        Else

                            dr = dts.Tables(0).NewRow
                            dr(0) = Mid(dt_date(c), 6, 5)
                            dr(3) = dt_hajimene(c)
                            dr(1) = dt_takane(c)
                            If max < dt_takane(c) Then max = dt_takane(c)
                            dr(2) = dt_yasune(c)
                            If min > dt_yasune(c) Then min = dt_yasune(c)
                            dr(4) = dt_owarine(c)

                            dts.Tables(0).Rows.Add(dr)
                            dt_index2.Add(dt_date(c))

                            index = index + 1

                        End If

                        ' The limit applies after the row is added: with file_days "60" the loop
                        ' exits when index reaches 61, so at most 61 rows are charted.
                        If index > Integer.Parse(file_days) Then Exit For

                    End If
                End If
            Next


            ' The DataSet is bound first, and the series created below pick up its columns by
            ' name.
            Chart1.DataSource = dts
            Chart1.Series.Clear()
            Chart1.Titles.Clear()
            Chart1.Titles.Add(sp(1))


            With Chart1.ChartAreas(0)
                .AxisX.MajorGrid.Enabled = False
                .AxisX.MinorGrid.Enabled = False
            End With

            d_series = Chart1.Series.Add("ローソク")
            With d_series
                .ChartType = DataVisualization.Charting.SeriesChartType.Candlestick
                .XValueMember = "日付"
                .YValueMembers = "高値, 安値, 始値, 終値"
                .Color = Color.Tomato
                .IsVisibleInLegend = False
            End With

            ' The Y axis is padded by 5% on each side: with min 1000 and max 1200 the axis runs
            ' from 950 to 1260.
            Chart1.ChartAreas(0).AxisY.Minimum = min * 0.95
            Chart1.ChartAreas(0).AxisY.Maximum = max * 1.05

        End If

        If switch = 2 Then

            Dim dts As DataSet
            Dim dt As DataTable
            Dim dr As DataRow
            ' Elements 0 to 3 hold the stock's open, high, low and close, and elements 4 to 7 hold
            ' ListView1 columns 3 to 6 of the date-matched row.
            Dim maxmincal(7) As Single
            Dim min As Single
            Dim max As Single
            Dim max2 As Single
            Dim min2 As Single
            Dim meigara As Integer
            Dim index As Integer
            Dim index2 As Integer
            Dim c As Integer
            Dim index_st As Integer
            Dim up_len As String
            Dim start_f As Integer
            Dim end_f As Integer
            Dim d_series As Series
            Dim arr_index As ArrayList
            Dim sp() As String

            dts = New DataSet
            dt = New DataTable
            dt_index2.Clear()

            Chart1.Series.Clear()

            dt.Columns.Add("日付", System.Type.GetType("System.String"))
            dt.Columns.Add("高値", System.Type.GetType("System.Int32"))
            dt.Columns.Add("安値", System.Type.GetType("System.Int32"))
            dt.Columns.Add("始値", System.Type.GetType("System.Int32"))
            dt.Columns.Add("終値", System.Type.GetType("System.Int32"))
            dt.Columns.Add("高値2", System.Type.GetType("System.Int32"))
            dt.Columns.Add("安値2", System.Type.GetType("System.Int32"))
            dt.Columns.Add("始値2", System.Type.GetType("System.Int32"))
            dt.Columns.Add("終値2", System.Type.GetType("System.Int32"))
            dts.Tables.Add(dt)

            arr_index = New ArrayList

            ' The code read from the first four characters only seeds min and max below; it is
            ' read again from the first tab field before the row scan.
            meigara = Integer.Parse(Mid(Me.ListBox1.Items(Me.ListBox1.SelectedIndex), 1, 4))

            'max, min cal
            For c = 1 To dt_ttl
                If dt_meigara(c) = meigara Then
                    If Mid(Form1.DateTimePicker2.Value.ToString, 1, 10) >= dt_date(c) Then
                        min = dt_yasune(c)
                        max = dt_takane(c)
                        Exit For
                    End If
                End If
            Next

            ' Bit 1 of index marks that min2 has been found in column 5 and bit 2 that max2 has
            ' been found in column 4. A row with only one of them filled lets a later row supply
            ' the other, and the scan stops at index = 3. Item 0 is never examined.
            index = 0
            For index_st = 1 To ListView1.Items.Count - 1
                If Mid(Form1.DateTimePicker2.Value.ToString, 1, 10) >= ListView1.Items(index_st).SubItems(1).Text Then
                    If ListView1.Items(index_st).SubItems(5).Text <> "" Then
                        min2 = Single.Parse(ListView1.Items(index_st).SubItems(5).Text)
                        index = index Or 1
                    End If
                    If ListView1.Items(index_st).SubItems(4).Text <> "" Then
                        max2 = Single.Parse(ListView1.Items(index_st).SubItems(4).Text)
                        index = index Or 2
                    End If
                    If index = 3 Then Exit For
                End If
            Next

            sp = Split(ListBox1.Items(Me.ListBox1.SelectedIndex), vbTab)

            meigara = Integer.Parse(sp(0))
            c = 0 : index2 = 0 : index = 0
            ' Collects, in ascending order, the array positions of this stock's rows on or before
            ' the picker date, stopping once more than file_days have been gathered.
            For c = 1 To dt_ttl
                If dt_meigara(c) = meigara Then
                    If Mid(Form1.DateTimePicker2.Value.ToString, 1, 10) >= dt_date(c) Then

                        arr_index.Add(c)
                        index2 = index2 + 1
                        If index2 > Integer.Parse(file_days) Then
                            Exit For
                        End If
                    End If
                End If
            Next

            ' The trailing 0 is never processed as a row, because the loop runs while c < Count -
            ' 1, but it keeps arr_index(c) readable at jump1 after c moves past the last real row.
            arr_index.Add(0)
            up_len = Mid(Form1.DateTimePicker2.Value.Date.ToString, 1, 10)
            ' ListView1 is filled in reverse source order, so start_f is the first, top-most row
            ' dated on or before the picker date. end_f = start_f + count - 1, capped at the last
            ' row: with 200 rows, start_f 5 and "60" selected, end_f is 64; with "Over", end_f is
            ' 200 - 5 = 195. If no row qualifies, both stay 0 and nothing is merged.
            For c = 0 To ListView1.Items.Count - 1
                If up_len >= ListView1.Items(c).SubItems(1).Text Then
                    start_f = c
                    If Form1.ComboBox1.Items(Form1.ComboBox1.SelectedIndex) <> "Over" Then
                        end_f = start_f + Integer.Parse(Form1.ComboBox1.Items(Form1.ComboBox1.SelectedIndex)) - 1
                    Else
                        end_f = ListView1.Items.Count - start_f
                    End If
                    If end_f > ListView1.Items.Count - 1 Then end_f = ListView1.Items.Count - 1
                    Exit For
                End If
            Next

            c = 0 : index2 = 0 : index = 0
            ReDim maxmincal(7)
            ' Merges the two date-ordered sequences: c walks the stock rows forward while end_f -
            ' index2 walks ListView1 upward, which is again source order. Equal dates produce a
            ' chart row and advance both sides; at jump1 the side with the smaller date advances.
            ' With stock dates A, B, D and file dates A, C, D, the rows for A and D are charted,
            ' while B and C are skipped.
            While c < arr_index.Count - 1 And index2 < (end_f - start_f)
                If dt_date(arr_index(c)) = ListView1.Items(end_f - index2).SubItems(1).Text Then
                    maxmincal(0) = dt_hajimene(arr_index(c))
                    maxmincal(1) = dt_takane(arr_index(c))
                    maxmincal(2) = dt_yasune(arr_index(c))
                    maxmincal(3) = dt_owarine(arr_index(c))
                    ' The "0" prefix makes an empty cell parse as 0 instead of throwing, and
                    ' "0105" parses as 105. Cells formatted "#,###" also parse, because
                    ' Single.Parse accepts thousands separators by default.
                    maxmincal(4) = Single.Parse("0" & ListView1.Items(end_f - index2).SubItems(3).Text)
                    maxmincal(5) = Single.Parse("0" & ListView1.Items(end_f - index2).SubItems(4).Text)
                    maxmincal(6) = Single.Parse("0" & ListView1.Items(end_f - index2).SubItems(5).Text)
                    maxmincal(7) = Single.Parse("0" & ListView1.Items(end_f - index2).SubItems(6).Text)
                    If CheckBox2.Checked Then
                        ' When CheckBox2 is checked, a date is charted only if all eight values
                        ' are nonzero; a skipped date still advances both sides and does not count
                        ' toward file_days.
                        If maxmincal(0) * maxmincal(1) * maxmincal(2) * maxmincal(3) * maxmincal(4) * maxmincal(5) * maxmincal(6) * maxmincal(7) <> 0 Then
                            dr = dts.Tables(0).NewRow
                            dr(0) = Mid(dt_date(arr_index(c)), 6, 5)
                            dr(3) = maxmincal(0)
                            dr(1) = maxmincal(1)
                            If max < maxmincal(1) Then max = maxmincal(1)
                            dr(2) = maxmincal(2)
                            If min > maxmincal(2) Then min = maxmincal(2)
                            dr(4) = maxmincal(3)

                            dr(7) = maxmincal(4)
                            dr(5) = maxmincal(5)
                            If max2 < maxmincal(5) Then max2 = maxmincal(5)
                            dr(6) = maxmincal(6)
                            If min2 > maxmincal(6) Then min2 = maxmincal(6)
                            dr(8) = maxmincal(7)

                            dts.Tables(0).Rows.Add(dr)
                            dt_index2.Add(dt_date(arr_index(c)))

                            index2 = index2 + 1 : c = c + 1 : index = index + 1
                            If index > Integer.Parse(file_days) Then Exit While
                            GoTo jump1
                        Else
                            index2 = index2 + 1 : c = c + 1
                        End If
                    Else
                        dr = dts.Tables(0).NewRow
                        dr(0) = Mid(dt_date(arr_index(c)), 6, 5)
                        dr(3) = maxmincal(0)
                        dr(1) = maxmincal(1)
                        If max < maxmincal(1) Then max = maxmincal(1)
                        dr(2) = maxmincal(2)
                        If min > maxmincal(2) Then min = maxmincal(2)
                        dr(4) = maxmincal(3)

                        dr(7) = maxmincal(4)
                        dr(5) = maxmincal(5)
                        If max2 < maxmincal(5) Then max2 = maxmincal(5)
                        dr(6) = maxmincal(6)
                        If min2 > maxmincal(6) Then min2 = maxmincal(6)
                        dr(8) = maxmincal(7)

                        dts.Tables(0).Rows.Add(dr)
                        dt_index2.Add(dt_date(arr_index(c)))

                        index2 = index2 + 1 : c = c + 1 : index = index + 1
                        If index > Integer.Parse(file_days) Then Exit While
                    End If
                End If
jump1:
                ' After a match c has already moved on, so these comparisons line up the next
                ' pair; each one advances only the side with the older date.
                If dt_date(arr_index(c)) > ListView1.Items(end_f - index2).SubItems(1).Text Then
                    index2 = index2 + 1
                End If
                If dt_date(arr_index(c)) < ListView1.Items(end_f - index2).SubItems(1).Text Then
                    c = c + 1
                End If
            End While

            Chart1.DataSource = dts
            Chart1.Series.Clear()
            Chart1.Titles.Clear()
            Chart1.Titles.Add(sp(1))

            d_series = Chart1.Series.Add("ローソク")
            With d_series
                .ChartType = DataVisualization.Charting.SeriesChartType.Candlestick
                .XValueMember = "日付"
                .YValueMembers = "高値, 安値, 始値, 終値"
                ' The stock series uses the primary Y axis and the overlay uses the secondary one,
                ' so two differently scaled series share the date axis.
                .YAxisType = AxisType.Primary
                .Color = Color.Tomato
                .IsVisibleInLegend = False
            End With


            With Chart1.ChartAreas(0)
                .AxisX.MajorGrid.Enabled = False
                .AxisX.MinorGrid.Enabled = False
            End With


            d_series = Chart1.Series.Add("ローソク2")
            With d_series
                .ChartType = DataVisualization.Charting.SeriesChartType.Candlestick
                .XValueMember = "日付"
                .YValueMembers = "高値2, 安値2, 始値2, 終値2"
                .YAxisType = AxisType.Secondary
                .Color = Color.Aqua
                .IsVisibleInLegend = False
            End With

            ' The primary limits are padded by 2% and rounded to the nearest multiple of 10: min
            ' 1234 gives 1209.32, then 120.932 + 0.5, which truncates to 121, so the minimum is
            ' 1210.
            Chart1.ChartAreas(0).AxisY.Minimum = Int(min * 0.98 / 10 + 0.5) * 10
            Chart1.ChartAreas(0).AxisY.Maximum = Int(max * 1.02 / 10 + 0.5) * 10

            ' The secondary limits are padded by 2% and truncated only: min2 105 gives 102, and
            ' max2 110 gives 112.
            Chart1.ChartAreas(0).AxisY2.Minimum = Int(min2 * 0.98)
            Chart1.ChartAreas(0).AxisY2.Maximum = Int(max2 * 1.02)


        End If


    End Sub

    ''' <summary>
    ''' The entry's first tab field decides the source. Values 0 to 1000 are dropped CSV files
    ''' (field 1 is the name, field 2 the folder), and any other value is a stock code looked up in
    ''' the arrays. Either way ListView1 ends up with the date in column 1 and four values in
    ''' columns 3 to 6, which drawgraph2(2) reads.
    ''' </summary>
    Private Sub ListBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.Click
        Dim header As ColumnHeader
        Dim sp() As String

        If Event_sw <> 0 Then Exit Sub
        If ListBox2.Items.Count = 0 Then Exit Sub
        If ListBox2.SelectedIndex = -1 Then Exit Sub

        sp = Split(ListBox2.Items(ListBox2.SelectedIndex), vbTab)
        ' sp(0) must parse as an integer, and nothing here catches a failure.
        Select Case Integer.Parse(sp(0))
            Case 0 To 1000
                Dim c2 As Integer, c_max As Integer, c3 As Integer
                Dim dt_add1 As ArrayList
                Dim fields(5) As String
                Dim filenumber As Integer
                ListView1.Clear()
                c2 = 0 : c_max = 0 : c3 = 0
                filenumber = FreeFile()
                Try
                    FileOpen(filenumber, sp(2) & "\" & sp(1), OpenMode.Input)
                    ' The header line supplies five column captions, so the file needs at least
                    ' five comma-separated fields; fewer raise an exception, which the Catch
                    ' reports.
                    fields = LineInput(filenumber).Split(","c)

                    ListView1.Columns.Add("No.", 100, HorizontalAlignment.Right)
                    ListView1.Columns.Add(fields(0), 100, HorizontalAlignment.Center)
                    ListView1.Columns.Add("File", 100, HorizontalAlignment.Right)
                    ListView1.Columns.Add(fields(1), 100, HorizontalAlignment.Right)
                    ListView1.Columns.Add(fields(2), 100, HorizontalAlignment.Right)
                    ListView1.Columns.Add(fields(3), 100, HorizontalAlignment.Right)
                    ListView1.Columns.Add(fields(4), 100, HorizontalAlignment.Right)
                    ListView1.Columns.Add(" ")

                    dt_add1 = New ArrayList
                    ' Reads every remaining data line before deciding how many to show.
                    While Not EOF(filenumber)
                        c_max = c_max + 1
                        dt_add1.Add(LineInput(filenumber))
                    End While
                    FileClose(filenumber)
                    Dim cells() As String
                    ' Only the last file_days lines are shown: with 250 data lines and file_days
                    ' "60", c2 runs from 190 to 249. Inserting at 0 puts the file's last line on
                    ' top, and c2 is each line's 0-based position among the data lines.
                    If c_max > Integer.Parse(file_days) Then
                        For c2 = dt_add1.Count - Integer.Parse(file_days) To dt_add1.Count - 1
                            fields = Split(dt_add1(c2), ",")
                            cells = {c2.ToString, fields(0), sp(1), fields(1), fields(2), fields(3), fields(4)}
                            ListView1.Items.Insert(0, New ListViewItem(cells))
                        Next
                    Else
                        For c2 = 0 To dt_add1.Count - 1
                            fields = Split(dt_add1(c2), ",")
                            cells = {c2.ToString, fields(0), sp(1), fields(1), fields(2), fields(3), fields(4)}
                            ListView1.Items.Insert(0, New ListViewItem(cells))
                        Next
                    End If
                Catch ex As Exception
                    ' Any failure in opening, reading or splitting ends up here, and Exit Sub
                    ' skips both the chart and the clipboard copy.
                    FileClose(filenumber)
                    MsgBox("為替ファイルの読み込みエラー")
                    Exit Sub
                End Try
            Case Else
                Dim rowno As Integer
                Dim cnt As Double
                ListView1.Clear()
                ' With no array data, ListView1 stays empty, and returning here also skips the
                ' chart and the clipboard copy.
                If dt_ttl = 0 Then Exit Sub
                Dim meigara As Integer
                meigara = Integer.Parse(sp(0))
                ListView1.Items.Clear()
                ' Captions come from Form1.ListView3 columns 0, 1, 2, 4, 5, 6 and 7; column 3 is
                ' skipped to keep the seven-column layout used in the file case.
                ListView1.Columns.Add(Form1.ListView3.Columns(0).Text, 100, HorizontalAlignment.Right)
                ListView1.Columns.Add(Form1.ListView3.Columns(1).Text, 100, HorizontalAlignment.Center)
                ListView1.Columns.Add(Form1.ListView3.Columns(2).Text, 100, HorizontalAlignment.Right)
                ListView1.Columns.Add(Form1.ListView3.Columns(4).Text, 100, HorizontalAlignment.Right)
                ListView1.Columns.Add(Form1.ListView3.Columns(5).Text, 100, HorizontalAlignment.Right)
                ListView1.Columns.Add(Form1.ListView3.Columns(6).Text, 100, HorizontalAlignment.Right)
                ListView1.Columns.Add(Form1.ListView3.Columns(7).Text, 100, HorizontalAlignment.Right)
                ListView1.Columns.Add(" ")
                rowno = 0
                ' Scans from the highest array index down, so ListView1 lists rows in reverse
                ' array order, numbered from 1. "#,###" turns 1234 into "1,234" and 0 into an
                ' empty string, which drawgraph2 reads back as 0.
                For cnt = dt_ttl To 1 Step -1
                    If dt_meigara(cnt) = meigara Then
                        rowno = rowno + 1
                        Dim cells As String() = {rowno.ToString, dt_date(cnt), CStr(dt_meigara(cnt)), dt_hajimene(cnt).ToString("#,###"), dt_takane(cnt).ToString("#,###"), dt_yasune(cnt).ToString("#,###"), dt_owarine(cnt).ToString("#,###")}
                        ListView1.Items.Add(New ListViewItem(cells))
                    End If
                Next

        End Select

        ' A width of -2 sizes each column to fit both its header and its contents.
        For Each header In ListView1.Columns
            header.Width = -2
        Next
        ' Draws the two-series chart from the ListView1 rows just filled, then puts the code on
        ' the clipboard for the Ctrl+click lookup.
        Me.drawgraph2(2)
        Clipboard.SetText(sp(0))

    End Sub

    ''' <summary>
    ''' Only names whose last four characters, lowercased, are ".csv" are added. Each new entry is
    ''' numbered by its 1-based position in the drop (the third file gets "0003"), so ListBox2_Click
    ''' reads it as a file, and it goes to the top of the list.
    ''' </summary>
    Private Sub ListBox2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox2.DragDrop
        Dim file1() As String
        Dim extension As String
        file1 = e.Data.GetData("FileDrop", False)
        extension = ""
        For c As Integer = 0 To file1.Length - 1
            extension = LCase(Strings.Right(file1(c), 4))
            If extension = ".csv" Then
                ListBox2.Items.Insert(0, (c + 1).ToString("0000") + vbTab + System.IO.Path.GetFileName(file1(c)) _
                           + vbTab + System.IO.Path.GetDirectoryName(file1(c)))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only file drops show the copy effect; other data gets None, so no drop follows.
    ''' </summary>
    Private Sub ListBox2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox2.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Point indices line up with dt_index2, because both were filled row by row in drawgraph2. The
    ''' full date goes to the clipboard, where Button3 and Button9 can take it, and the ListView1
    ''' row with the same date in column 1 is selected.
    ''' </summary>
    Private Sub Chart1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseClick
        Dim hit_result As New HitTestResult
        hit_result = Chart1.HitTest(e.X, e.Y)
        Dim hitTest_Index As Integer
        Dim hitTestResult_str As String
        Dim str_value As String
        If hit_result.ChartElementType = ChartElementType.DataPoint Then
            hitTest_Index = hit_result.PointIndex
            hitTestResult_str = dt_index2(hitTest_Index)
            My.Computer.Clipboard.SetText(hitTestResult_str)
            Dim c As Integer
            For c = 0 To ListView1.Items.Count - 1
                str_value = ListView1.Items(c).SubItems(1).Text
                If str_value = hitTestResult_str Then
                    ListView1.SelectedItems.Clear()
                    ListView1.Items(c).Selected = True

                    ' Scrolling to the last item first means the next EnsureVisible scrolls
                    ' upward, which puts the target item at the top; for row 10 that item is row
                    ' 8, so the selection appears two rows below it.
                    ListView1.EnsureVisible(ListView1.Items.Count - 1)
                    If c > 2 Then
                        ListView1.EnsureVisible(c - 2)
                    Else
                        ListView1.EnsureVisible(c)
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Reloads ListBox2 from Form1.ListBox1, skipping the first two entries as the Load handler
    ''' does, and reselects ListBox1 by the same offset.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim c As Integer, in1 As Integer
        If Event_sw <> 0 Then Exit Sub
        If Form1.ListBox1.SelectedIndex = -1 Then Exit Sub
        in1 = Form1.ListBox1.SelectedIndex
        ListBox2.Items.Clear()
        For c = 2 To Form1.ListBox1.Items.Count - 1
            ListBox2.Items.Add(Form1.ListBox1.Items(c))
        Next
        Form1.ListBox1.SelectedIndex = in1
        ListBox1.SelectedIndex = Math.Max(in1 - 2, -1)
    End Sub

    ''' <summary>
    ''' The layout depends on the caption of Form1.ListView1 column 0: when it equals "コード", the
    ''' code and name come from subitems 0 and 2, otherwise from subitems 1 and 3.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim in1 As String
        Dim c As Integer
        If Event_sw <> 0 Then Exit Sub
        If Form1.ListView1.Items.Count = 0 Then Exit Sub
        in1 = Form1.ListView1.Columns(0).Text
        Dim out1 As String
        out1 = ""
        ListBox2.Items.Clear()
        If (in1 = "コード") Then
            For c = 0 To Form1.ListView1.Items.Count - 1
                out1 = Form1.ListView1.Items(c).SubItems(0).Text + vbTab + Form1.ListView1.Items(c).SubItems(2).Text
                ListBox2.Items.Add(out1)
            Next
        Else
            For c = 0 To Form1.ListView1.Items.Count - 1
                out1 = Form1.ListView1.Items(c).SubItems(1).Text + vbTab + Form1.ListView1.Items(c).SubItems(3).Text
                ListBox2.Items.Add(out1)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Correlates the closes of the ListBox1 stock with those of the ListBox2 entry over datasize
    ''' rows. Label2 shows r squared: r = 0.8 prints as " .800" and 64.0%.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim in2 As Integer, datasize As Integer

        If Event_sw <> 0 Then Exit Sub
        If ListBox1.SelectedIndex = -1 Then Exit Sub
        If ListBox2.SelectedIndex = -1 Then Exit Sub
        in2 = ListBox2.SelectedIndex
        Dim sp() As String
        sp = Split(ListBox2.Items(in2), vbTab)
        ' "Over" takes every loaded date, as in Form1.
        datasize = If(Form1.ComboBox1.SelectedItem = "Over", dt_workdays.Count, Integer.Parse(Form1.ComboBox1.SelectedItem))

        ' Codes below 1000 come from dropped files, which have no rows in the arrays, so they are
        ' rejected.
        If Integer.Parse(sp(0)) < 1000 Then
            MsgBox("株のデーター以外は、対象外にしています")
            Exit Sub
        End If
        Dim correlation As Single
        correlation = dt_sigma(datasize, Integer.Parse(sp(0)), 1)
        Label1.Text = "相関　： " & correlation.ToString(" #.000")
        Label2.Text = "寄与率： " & (correlation * correlation).ToString("###.0%")

    End Sub
    ''' <summary>
    ''' Returns the Pearson correlation of closing prices between the ListBox1 stock and code h,
    ''' using up to n rows each, taken from the highest array index down and dated on or before the
    ''' picker. Only q = 1 warns when the counts differ. For closes 10, 20, 30 against 20, 40, 60:
    ''' σx = 8.165, σy = 16.33 and σxy = 133.3, so r = 1.0.
    ''' </summary>
    Private Function dt_sigma(ByVal n As Integer, ByVal h As Integer, ByVal q As Integer) As Single
        Dim ave_x1 As Single
        Dim ave_y1 As Single
        Dim ave_x As Single
        Dim ave_y As Single
        Dim par_x() As Single
        Dim par_y() As Single
        Dim stindex As Integer
        Dim dindex As Double
        Dim sigma As Single = 0
        Dim meigara As Integer
        Dim index As Integer, index2 As Integer
        Dim in1 As Integer
        in1 = ListBox1.SelectedIndex
        Dim sp() As String
        sp = Split(ListBox1.Items(in1), vbTab)
        meigara = Integer.Parse(sp(0))

        ave_x1 = 0 : ave_y1 = 0 : ave_x = 0 : ave_y = 0
        ' Both arrays are sized n + 2 but filled with at most n values.
        ReDim par_x(n + 1) : ReDim par_y(n + 1)
        index = 0 : index2 = 0

        For dindex = dt_ttl To 1 Step -1

            If dt_meigara(dindex) = meigara Then

                If Mid(Form1.DateTimePicker2.Value.ToString, 1, 10) >= dt_date(dindex) Then

                    par_x(index) = dt_owarine(dindex)
                    ave_x += dt_owarine(dindex)
                    index = index + 1
                    If index >= n Then Exit For
                End If
            End If
        Next
        For dindex = dt_ttl To 1 Step -1
            If dt_meigara(dindex) = h Then
                If Mid(Form1.DateTimePicker2.Value.ToString, 1, 10) >= dt_date(dindex) Then
                    par_y(index2) = dt_owarine(dindex)
                    ave_y += dt_owarine(dindex)
                    index2 = index2 + 1
                    If index2 >= n Then Exit For
                End If
            End If
        Next

        ' With q = 0, as in Button6's batch, a count mismatch passes without a message. With no
        ' rows at all, a count is 0, the Single division gives NaN, and the result is NaN.
        If (index = index2) = False And q = 1 Then MsgBox("データのサイズが不揃いです")
        ave_x /= index : ave_y /= index2

        Dim sigma_x As Single = 0, sigma_y As Single = 0, sigma_xy As Single = 0

        For stindex = 0 To index - 1
            sigma_x = sigma_x + (par_x(stindex) - ave_x) * (par_x(stindex) - ave_x)
        Next

        For stindex = 0 To index2 - 1
            sigma_y = sigma_y + (par_y(stindex) - ave_y) * (par_y(stindex) - ave_y)
        Next

        ' Pairs are matched by position in scan order, not by date. Only the shorter count of
        ' pairs enters the covariance; each σ keeps its own count.
        If index2 >= index Then
            For stindex = 0 To index - 1
                sigma_xy = sigma_xy + (par_x(stindex) - ave_x) * (par_y(stindex) - ave_y)
            Next
        Else
            For stindex = 0 To index2 - 1
                sigma_xy = sigma_xy + (par_x(stindex) - ave_x) * (par_y(stindex) - ave_y)
            Next
        End If

        ' Dividing by the count rather than count - 1 gives population deviations, matching the
        ' covariance below, which divides by the pair count.
        sigma_x = Math.Sqrt(sigma_x / (index))
        sigma_y = Math.Sqrt(sigma_y / (index2))

        sigma_xy /= Math.Min(index, index2)

        sigma = sigma_xy / (sigma_x) / (sigma_y)

        Return sigma

    End Function
    ''' <summary>
    ''' Returns the mean, population standard deviation, count and last close of code h between d1
    ''' and d2 inclusive, compared as strings. The arrays are scanned upward, so "last" is the
    ''' highest index in range. With no row in range, N is 0 and the last close 0.
    ''' </summary>
    Private Function dt_sigma2(ByVal d1 As String, ByVal d2 As String, ByVal h As Integer) As Single()
        Dim dist As ArrayList
        Dim ave_x As Single, total As Integer, sigma_x As Single
        Dim stindex As Integer
        Dim dindex As Double
        dist = New ArrayList

        total = 0 : ave_x = 0 : sigma_x = 0
        For dindex = 1 To dt_ttl
            If h = dt_meigara(dindex) Then
                If d1 <= dt_date(dindex) Then
                    If d2 >= dt_date(dindex) Then
                        total = total + 1 : dist.Add(dt_owarine(dindex)) : ave_x = ave_x + dt_owarine(dindex)
                    End If
                End If
            End If
        Next
        ' Guarded against a zero count, but the square root below still computes 0 / 0, so σ comes
        ' out NaN when no row is in range.
        If total <> 0 Then ave_x /= total
        For stindex = 0 To total - 1
            sigma_x += (dist(stindex) - ave_x) * (dist(stindex) - ave_x)
        Next
        sigma_x = Math.Sqrt(sigma_x / total)
        Dim sigma_x2(3) As Single
        ' The count is stored as a Single in element 2, and Button10 prints it as N and in the
        ' column header.
        sigma_x2(0) = ave_x : sigma_x2(1) = sigma_x : sigma_x2(2) = total
        If total <> 0 Then sigma_x2(3) = dist(total - 1)

        Return sigma_x2
    End Function

    ''' <summary>
    ''' Fills ListBox2 from every entry in Form1.ListBox4, but only while some entry there is
    ''' selected.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim index As Integer
        If Event_sw <> 0 Then Exit Sub
        If Form1.ListBox4.SelectedIndex = -1 Then Exit Sub
        If Form1.ListBox4.Items.Count = 0 Then Exit Sub
        ListBox2.Items.Clear()
        For index = 0 To Form1.ListBox4.Items.Count - 1
            Dim sp() As String
            ' Form1.ListBox4 entries are tab-separated, and the first two fields become code and
            ' name.
            sp = Split(Form1.ListBox4.Items(index), vbTab)
            ListBox2.Items.Add(sp(0) & vbTab & sp(1))
        Next
    End Sub

    ''' <summary>
    ''' Runs dt_sigma for each ListBox2 entry with a code above 1000 and appends "code, name, r"
    ''' lines between a header holding datasize and the time and an "End" line. Event_sw = 1 makes
    ''' the handlers that check it return while DoEvents lets other clicks through, and Button8 sets
    ''' canceled to stop the loop at the next item. After a normal finish or a cancel, the "End"
    ''' line is written and the buttons and flag are restored.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If ListBox1.SelectedIndex = -1 Then Exit Sub

        Dim c As Integer, in2 As Integer, datasize As Integer, filenumber As Integer

        in2 = ListBox2.SelectedIndex
        datasize = If(Form1.ComboBox1.SelectedItem = "Over", dt_workdays.Count, Integer.Parse(Form1.ComboBox1.SelectedItem))

        Button6.Enabled = False : Button8.Enabled = True : canceled = False
        Event_sw = 1

        ProgressBar1.Minimum = 0 : ProgressBar1.Maximum = ListBox2.Items.Count
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True

        filenumber = FreeFile()
        FileOpen(filenumber, "StockCorrelation.txt", OpenMode.Append)
        PrintLine(filenumber, "Data: " & datasize & vbTab & Date.Now.ToString)
        FileClose(filenumber)

        For c = 0 To ListBox2.Items.Count - 1
            'processing Events (full)
            System.Windows.Forms.Application.DoEvents()
            If canceled Then
                System.Windows.Forms.MessageBox.Show(Me, "処理を中止します")
                FileClose(filenumber)
                Exit For
            End If

            Dim sp() As String
            Dim sigma As Single
            sp = Split(ListBox2.Items(c), vbTab)
            If Integer.Parse(sp(0)) > 1000 Then
                sigma = dt_sigma(datasize, Integer.Parse(sp(0)), 0)
                filenumber = FreeFile()
                FileOpen(filenumber, "StockCorrelation.txt", OpenMode.Append)
                PrintLine(filenumber, sp(0) & vbTab & sp(1) & vbTab & sigma.ToString("#.000"))
                FileClose(filenumber)
            End If
            ' The bar's maximum is the item count, but the value is set to c, so it ends at count
            ' - 1.
            ProgressBar1.Value = c
        Next
        filenumber = FreeFile()
        FileOpen(filenumber, "StockCorrelation.txt", OpenMode.Append)
        PrintLine(filenumber, "End" & vbTab & Date.Now.ToString)
        FileClose(filenumber)
        ProgressBar1.Visible = False
        Button6.Enabled = True : Button8.Enabled = False
        Event_sw = 0
    End Sub

    ''' <summary>
    ''' Takes effect only at the top of Button6's next iteration; the item in progress finishes
    ''' first.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Button8.Enabled = False : canceled = True
    End Sub

    ''' <summary>
    ''' Redraws the single-stock chart, then copies the code so a Ctrl+click on either list can jump
    ''' to it.
    ''' </summary>
    Private Sub ListBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.Click

        If Event_sw <> 0 Then Exit Sub
        If ListBox1.Items.Count = 0 Then Exit Sub
        If ListBox1.SelectedIndex = -1 Then Exit Sub
        drawgraph2(1)

        Dim sp() As String
        sp = Split(ListBox1.Items(ListBox1.SelectedIndex), vbTab)
        Clipboard.SetText(sp(0))
    End Sub

    Private Sub ListBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseDown
        ' Ctrl+left-click selects the entry whose first tab field equals the clipboard text, for
        ' example "1234". Any text that is not exactly four characters, such as a 10-character
        ' date from a chart click, is ignored.
        If e.Button = Windows.Forms.MouseButtons.Left And My.Computer.Keyboard.CtrlKeyDown AndAlso Clipboard.ContainsText Then
            Dim s As String
            Dim i As Integer
            s = Clipboard.GetText
            If Len(s) <> 4 Then Exit Sub
            If ListBox1.Items.Count = 0 Then Exit Sub
            Dim sp() As String
            For i = 0 To ListBox1.Items.Count - 1
                sp = Split(ListBox1.Items(i), vbTab)
                If sp(0) = s Then
                    ListBox1.SelectedIndex = i
                    ListBox1_Click(ListBox1, e)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Same lookup as in ListBox1, but a match runs ListBox2_Click, which refills ListView1 and
    ''' draws the two-series chart.
    ''' </summary>
    Private Sub ListBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox2.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left And My.Computer.Keyboard.CtrlKeyDown AndAlso Clipboard.ContainsText Then
            Dim s As String
            Dim i As Integer
            s = Clipboard.GetText
            If Len(s) <> 4 Then Exit Sub
            If ListBox2.Items.Count = 0 Then Exit Sub
            Dim sp() As String
            For i = 0 To ListBox2.Items.Count - 1
                sp = Split(ListBox2.Items(i), vbTab)
                If sp(0) = s Then
                    ListBox2.SelectedIndex = i
                    ListBox2_Click(ListBox2, e)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Opens a fixed web page through the shell's default handler.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Process.Start("http://www.m2j.co.jp/market/historical.php")
    End Sub

    ''' <summary>
    ''' Requires a ListBox2 stock, a start date in Button3 and an end date in Button9; a button
    ''' counts as set once its text contains "/".
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If Event_sw <> 0 Then Exit Sub

        If ListBox2.SelectedIndex = -1 Then
            MsgBox("銘柄が選択されていません")
            Exit Sub
        End If

        If InStr(Button3.Text, "/") = 0 Then
            MsgBox("計算開始日が設定されていません")
            Exit Sub
        End If

        If InStr(Button9.Text, "/") = 0 Then
            MsgBox("計算終了日が設定されていません")
            Exit Sub
        End If

        Dim numdays As Integer
        ' CDate parses the two texts with the current culture's date rules, while dt_sigma2
        ' compares the same texts as strings.
        numdays = DateDiff(DateInterval.Day, CDate(Button3.Text), CDate(Button9.Text))

        If numdays < 10 Then
            MsgBox("日付をもう少し広げてください")
            Exit Sub
        End If

        Dim c As Integer
        c = ListBox2.SelectedIndex
        Dim sp() As String
        sp = Split(ListBox2.Items(c), vbTab)


        If Integer.Parse(sp(0)) < 1000 Then
            MsgBox("株のデーター以外は、対象外にしています")
            Exit Sub
        End If
        Dim stats() As Single

        ' Elements 0 to 3 are the mean, σ, count and last close; the bands are centred on the last
        ' close, not the mean.
        stats = dt_sigma2(Button3.Text, Button9.Text, CInt(sp(0)))
        ListView2.Clear()
        ListView2.Columns.Add(stats(2).ToString & "日")
        ListView2.Columns.Add("上限値", 100, HorizontalAlignment.Right)
        ListView2.Columns.Add("下限値", 100, HorizontalAlignment.Right)
        Dim sp2(2) As String
        ' Each bound is the last close ± kσ rounded to the nearest integer: with a last close of
        ' 120 and σ 8.165, the 68% row is 128 / 112, the 95% row 136 / 104 and the 99.7% row 144 /
        ' 96.
        sp2(0) = "68%" : sp2(1) = Int((stats(3) + stats(1)) + 0.5).ToString : sp2(2) = Int((stats(3) - stats(1)) + 0.5).ToString
        ListView2.Items.Add(New ListViewItem(sp2))
        sp2(0) = "95%" : sp2(1) = Int((stats(3) + 2 * stats(1)) + 0.5).ToString : sp2(2) = Int((stats(3) - 2 * stats(1)) + 0.5).ToString
        ListView2.Items.Add(New ListViewItem(sp2))
        sp2(0) = "99.7%" : sp2(1) = Int((stats(3) + 3 * stats(1)) + 0.5).ToString : sp2(2) = Int((stats(3) - 3 * stats(1)) + 0.5).ToString
        ListView2.Items.Add(New ListViewItem(sp2))
        Dim header
        For Each header In ListView2.Columns
            header.Width = -2
        Next
        Label5.Text = "Ave: " & Int(stats(0) + 0.5).ToString & " σ: " & Int(stats(1) + 0.5).ToString & " N: " & stats(2).ToString
        Label4.Text = "銘柄：" & sp(0)
    End Sub

    ''' <summary>
    ''' Takes a 10-character clipboard text containing "/", such as the date a chart click copies.
    ''' When an end date is set, the new start must sort before it as a string.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim day1 As String
        day1 = Clipboard.GetText()
        If Len(day1) <> 10 Or InStr(day1, "/") = 0 Then
            MsgBox("日付データでは、ないようです")
            Exit Sub
        End If
        If InStr(Button9.Text, "/") <> 0 Then
            If Button9.Text <= day1 Then
                MsgBox("日付は、計算終了日よりも前にしてください")
                Exit Sub
            End If
        End If
        Button3.Text = day1
    End Sub

    ''' <summary>
    ''' Mirrors Button3: the new end date must sort after the start date as a string when a start is
    ''' set.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim day2 As String
        day2 = Clipboard.GetText()
        If Len(day2) <> 10 Or InStr(day2, "/") = 0 Then
            MsgBox("日付データでは、ないようです")
            Exit Sub
        End If
        If InStr(Button3.Text, "/") <> 0 Then
            If Button3.Text >= day2 Then
                MsgBox("日付は、計算終了日よりも後にしてください")
                Exit Sub
            End If
        End If
        Button9.Text = day2
    End Sub


End Class
