Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.DataVisualization.Charting
Public Class StockOne3
    ''' <summary>
    ''' Reads the glossary file into TreeView1 and into dt_setsumei / dt_setsumei2, which share
    ''' indices. A line with no tab is a heading, and a line starting with a tab is a subheading. A
    ''' line whose first tab is at position 5 (four characters before it) is an entry: code, name,
    ''' description. Any other line with a tab, or one out of place, is passed over.
    ''' </summary>
    Private Sub StockOne3_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        '
        '初期設定
        '
        Me.Location = New Point(Form1.Location.X, Form1.Location.Y + Form1.Height - Me.Height)
        ' The minimum and maximum heights are equal, so the height stays at 775 while the width
        ' can vary from 764 to 1100.
        Me.MinimumSize = New Size(764, 775)
        Me.MaximumSize = New Size(1100, 775)
        ' Start and end dates stay empty until Button4 and Button5 copy them from the clipboard,
        ' and Button6 does nothing while either one is empty.
        Label7.Text = ""
        Label8.Text = ""

        '
        'ツールチップ
        '
        ToolTip1.SetToolTip(ListBox1, "PER (Price Earning Ratio)株価収益率" & vbCrLf & "PBR (Price Book-value Ratio)純資産倍率" & vbCrLf & "EPS (Earning per Share)１株利益" & vbCrLf & "BPS (Book-value per Share)１株株主資本")
        ' Both lists get the same hint because they list the same column names.
        ToolTip1.SetToolTip(ListBox2, "PER (Price Earning Ratio)株価収益率" & vbCrLf & "PBR (Price Book-value Ratio)純資産倍率" & vbCrLf & "EPS (Earning per Share)１株利益" & vbCrLf & "BPS (Book-value per Share)１株株主資本")

        '
        '説明書を呼び出して表示する
        '
        If File.Exists(file_setsumei) Then
            Dim sub1 As String = ""
            Dim sub2 As String = ""
            Dim str As String = ""
            ' FreeFile gives an unused file number for the FileOpen, LineInput and EOF calls that
            ' read the glossary.
            Dim fno1 As Integer = FreeFile()

            Dim s() As String

            FileOpen(fno1, file_setsumei, OpenMode.Input)

            ' str holds a line that has been read ahead. An inner loop that meets a line it does
            ' not own exits and leaves that line in str, so the outer level handles it without
            ' reading again. Every branch that consumes a line resets str to "" so that the next
            ' pass reads a new one.
            While Not EOF(fno1)
                If str = "" Then str = LineInput(fno1)

                ' A line without a tab becomes a top-level node, and sub1 keeps its text for the
                ' descriptions that follow.
                If InStr(str, vbTab) = 0 Then '項目
                    Dim tn As TreeNode = TreeView1.Nodes.Add(str)
                    sub1 = str
                    str = ""
                    While Not EOF(fno1)
                        If str = "" Then str = LineInput(fno1)

                        ' sub2 keeps the raw line, leading tab included, so that tab also appears
                        ' in the description text built below.
                        If Mid(str, 1, 1) = vbTab Then 'サブ項目
                            Dim tn2 As TreeNode = tn.Nodes.Add(Replace(str, vbTab, ""))
                            sub2 = str
                            str = ""
                            While Not EOF(fno1)
                                If str = "" Then str = LineInput(fno1)

                                ' InStr is 1-based, so 5 means exactly four characters before the
                                ' first tab; for example "1234<tab>Name<tab>Text" splits into code
                                ' "1234", name "Name" and description "Text".
                                If InStr(str, vbTab) = 5 Then '変数と説明文
                                    ' The added tab gives an entry without a description an
                                    ' empty third field.
                                    s = Split(str & vbTab, vbTab)
                                    tn2.Nodes.Add(s(0) + " " + s(1))
                                    str = ""

                                    ' dt_setsumei and dt_setsumei2 are appended together, so one
                                    ' index pairs a code with its text: code, name, description, a
                                    ' line break, then heading " : " subheading. graphxy looks the
                                    ' code up here to title the chart.
                                    dt_setsumei.Add(s(0)) '変数
                                    dt_setsumei2.Add(s(0) + " " + s(1) + " " + s(2) + Chr(13) + Chr(10) + sub1 + " : " + sub2) '説明文
                                ElseIf InStr(str, vbTab) > 1 Then
                                    str = ""
                                Else

                                    Exit While
                                End If
                            End While
                        ElseIf InStr(str, vbTab) > 1 Then
                            str = ""
                        Else

                            Exit While
                        End If
                    End While
                Else
                    ' Lines that contain a tab and come before any heading are skipped.
                    str = ""
                End If
            End While
            FileClose(fno1)
        End If
    End Sub
    Private Sub ListBox1_Click(sender As Object, e As System.EventArgs) Handles ListBox1.Click
        If ListBox1.Items.Count = 0 Then Exit Sub
        If ListView1.Items.Count = 0 Then Exit Sub

        Dim wk4 As Decimal

        Dim col As Integer = ListBox1.SelectedIndex
        If col = -1 Then Exit Sub
        Dim wk As String = ListView1.Items(0).SubItems(col).Text
        ' When the first row holds "-", the first later cell that is not "-" is tested instead. If
        ' every cell is "-", then "-" itself fails the parse and the message is shown.
        If wk = "-" Then
            For i As Integer = 1 To ListView1.Items.Count - 1
                If ListView1.Items(i).SubItems(col).Text = "-" Then
                Else
                    wk = ListView1.Items(i).SubItems(col).Text
                    Exit For
                End If
            Next
        End If
        If Decimal.TryParse(wk, wk4) = False Then
            MsgBox("グラフには使えません")
            Exit Sub
        End If
        ' Nothing is plotted until the other list also has a selection.
        If ListBox2.SelectedIndex = -1 Then Exit Sub
        graphxy("")
    End Sub
    Private Sub Chart1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseClick
        Dim result As New HitTestResult
        result = Chart1.HitTest(e.X, e.Y)

        ' Only clicks on a data point act. A red point's PointIndex equals its position in
        ' dt_index3, because graphxy adds a table row and a dt_index3 entry together.
        If result.ChartElementType = ChartElementType.DataPoint Then
            Dim al As Integer = result.PointIndex
            ' The blue point's code follows those of the red points in dt_index3.
            If result.Series.Name = "散布図1" Then al = dt_index3.Count - 1

            Dim xx1 As String = dt_index3(al)
            My.Computer.Clipboard.SetText(xx1)

            '該当リストを反転表示する
            Dim xx2 As String
            ' Each row with the code is selected after the previous selection is cleared, so the
            ' last match stays selected. Scrolling to the end first and then to two rows above the
            ' match leaves the match near the top of the view rather than at the bottom.
            For i As Integer = 0 To ListView1.Items.Count - 1
                xx2 = ListView1.Items(i).SubItems(0).Text
                If xx2 = xx1 Then
                    ListView1.SelectedItems.Clear()
                    ListView1.Items(i).Selected = True
                    ListView1.EnsureVisible(ListView1.Items.Count - 1)
                    If i > 2 Then
                        ListView1.EnsureVisible(i - 2)
                    Else
                        ListView1.EnsureVisible(i)
                    End If
                End If
            Next

            ' Replots with this code so that its point is drawn blue; this also rebuilds dt_index3
            ' in the same order.
            graphxy(xx1)

        End If

    End Sub
    ''' <summary>
    ''' Does the same check as ListBox1_Click, but for ListBox2's column; only ListBox2's column is
    ''' tested before plotting.
    ''' </summary>
    Private Sub ListBox2_Click(sender As System.Object, e As System.EventArgs) Handles ListBox2.Click
        If ListBox2.Items.Count = 0 Then Exit Sub
        If ListView1.Items.Count = 0 Then Exit Sub

        Dim wk4 As Decimal

        Dim col As Integer = ListBox2.SelectedIndex
        If col = -1 Then Exit Sub
        Dim wk As String = ListView1.Items(0).SubItems(col).Text
        If wk = "-" Then
            For i As Integer = 1 To ListView1.Items.Count - 1
                If ListView1.Items(i).SubItems(col).Text = "-" Then
                Else
                    wk = ListView1.Items(i).SubItems(col).Text
                    Exit For
                End If
            Next
        End If
        If Decimal.TryParse(wk, wk4) = False Then
            MsgBox("グラフには使えません")
            Exit Sub
        End If

        If ListBox1.SelectedIndex = -1 Then Exit Sub
        graphxy("")
    End Sub

    Private Sub ListView1_Click(sender As Object, e As System.EventArgs) Handles ListView1.Click
        If ListView1.Items.Count = 0 Then Exit Sub
        ' Acts only when the first column header is exactly "SC".
        If ListView1.Columns(0).Text <> "SC" Then Exit Sub
        If Form1.ListBox1.Items.Count = 0 Then Exit Sub

        ' The code is taken from the first selected row's first cell.
        Dim ll As Integer = ListView1.SelectedIndices(0)
        Dim scc As String = ListView1.Items(ll).SubItems(0).Text
        Dim sw As Integer

        sw = 0
        Dim kk As Integer = Form1.ListBox1.SelectedIndex 'カレントを記憶

        ' Each Form1.ListBox1 item is tab-separated with the code first. The first match is
        ' selected there, and Form1's click handler is run as if the user had clicked it.
        For i As Integer = 0 To Form1.ListBox1.Items.Count - 1
            Dim qq() As String = Split(Form1.ListBox1.Items(i), vbTab)
            If qq(0) = scc Then
                Form1.ListBox1.SelectedIndex = i
                sw = 1
                Form1.ListBox1_Click(Form1.ListBox1, e)
                Exit For
            End If
        Next

        ' The chart is redrawn with the code highlighted whether or not Form1 had the code.
        graphxy(scc)

        If sw = 0 Then
            Form1.ListBox1.SelectedIndex = kk 'カレントを復元
            MsgBox("該当するコードが見つかりませんでした")
        End If

        Clipboard.SetText(scc)

    End Sub
    Private Sub ListView1_ColumnClick(sender As System.Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Sorting is refused while Button6's calculation holds Event_sw at 1.
        If Event_sw = 1 Then Exit Sub

        Dim j As Integer = e.Column 'クリックされた列
        Dim colcnt As Integer = ListView1.Columns.Count
        Dim itmcnt As Integer = ListView1.Items.Count

        Dim tmpstr As String = ""
        Dim str() As String
        Dim str2() As String
        Dim sort_mode As Integer = 0
        Dim sort_seq() As Integer

        Dim wk4 As Single = 0

        'まず数値か、文字列かの判定
        For i As Integer = 0 To itmcnt - 1
            If ListView1.Items(i).SubItems(j).Text <> "-" Then
                If Single.TryParse(ListView1.Items(i).SubItems(j).Text, wk4) Then
                    sort_mode = 1
                    Exit For
                Else
                    sort_mode = 0
                    Exit For
                End If
            End If
        Next

        '①
        'listviewの内容をコピー
        'テキスト形式で展開
        tmpstr = ""
        ' ReDim takes an upper bound, so each array has itmcnt + 1 slots. The sort covers only 0
        ' to itmcnt - 1.
        ReDim str(itmcnt)
        ReDim str2(itmcnt)
        Dim sort_w As Single() '数値の配列
        ReDim sort_w(itmcnt)
        ReDim sort_seq(itmcnt)

        ' Each row is flattened into one tab-joined line in str2, and its original index goes into
        ' sort_seq. Only the key array for the chosen mode is filled, and in numeric mode "-"
        ' counts as 0.
        For i As Integer = 0 To itmcnt - 1
            tmpstr = ListView1.Items(i).SubItems(0).Text
            For ii As Integer = 1 To colcnt - 2
                tmpstr = tmpstr + vbTab + ListView1.Items(i).SubItems(ii).Text
            Next
            str2(i) = tmpstr + vbTab + ListView1.Items(i).SubItems(colcnt - 1).Text

            If sort_mode = 0 Then
                str(i) = ListView1.Items(i).SubItems(j).Text
            Else
                If ListView1.Items(i).SubItems(j).Text <> "-" Then
                    sort_w(i) = Single.Parse(ListView1.Items(i).SubItems(j).Text)
                Else
                    sort_w(i) = 0
                End If
            End If
            sort_seq(i) = i
        Next

        'ソート実行
        If sort_mode = 1 Then
            ' The rebuild below reads sort_seq(i) as the original index of the row that goes to
            ' place i after dt_sort1 or dt_sort2 has run over slots 0 to itmcnt - 1.
            Call dt_sort1(sort_w, sort_seq, 0, itmcnt - 1)
        Else
            Call dt_sort2(str, sort_seq, 0, itmcnt - 1)
        End If

        '再構築
        '展開して、表示
        ListView1.Items.Clear()
        ' The columns are kept and only the rows are rebuilt. With Ctrl held, each row is inserted
        ' at the top, so the order comes out reversed; otherwise rows are appended in sorted
        ' order.
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            For i As Integer = 0 To itmcnt - 1
                Dim ttmpstr() As String = Split(str2(sort_seq(i)), vbTab)
                ListView1.Items.Insert(0, New ListViewItem(ttmpstr))
            Next
        Else
            For i As Integer = 0 To itmcnt - 1
                Dim ttmpstr() As String = Split(str2(sort_seq(i)), vbTab)
                ListView1.Items.Add(New ListViewItem(ttmpstr))
            Next
        End If
    End Sub
    Private Sub ListView1_ColumnWidthChanging(sender As System.Object, e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles ListView1.ColumnWidthChanging

    End Sub
    Private Sub ListView1_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop
        ' A file cannot be loaded while Event_sw is non-zero.
        If Event_sw <> 0 Then
            MsgBox("ファイル操作中は、取り込めません")
            Exit Sub
        End If

        ' Only the first dropped file is read. The extension test is case-sensitive, so a name
        ' ending in ".TXT" is ignored.
        Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        Dim extension As String = Path.GetExtension(files(0))

        '対象となるファイル拡張子がtxtファイルの場合
        If extension = ".txt" Then
            '取り込みされようになっているファイルを開く
            Dim fno1 As Integer = FreeFile()
            errorflag = True
            ' ListView1.Clear removes the columns as well as the rows, so the file's first line
            ' must rebuild them and the two column pickers.
            ListView1.Clear()
            ListBox1.Items.Clear()
            ListBox2.Items.Clear()

            FileOpen(fno1, files(0), OpenMode.Input)
            Dim str As String = LineInput(fno1)
            Dim s() As String = Split(str, vbTab)
            For i As Integer = 0 To s.Length - 1
                ' Every column is left-aligned here, and every header, Mask included, goes into
                ' both pickers.
                ListView1.Columns.Add(s(i), 100, HorizontalAlignment.Left)
                ListBox1.Items.Add(s(i))
                ListBox2.Items.Add(s(i))
            Next

            While Not EOF(fno1)
                str = LineInput(fno1)
                s = Split(str, vbTab)
                ListView1.Items.Add(New ListViewItem(s))
            End While
            FileClose(fno1)

            For Each scc In ListView1.Columns
                ' A width of -2 makes the list size each column to its header.
                scc.Width = -2
            Next
        End If
    End Sub
    Private Sub ListView1_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter
        'ドラッグされているデータにDataFormats.FileDropは含まれている？
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'ファイルのドラッグアンドドロップのときにはマウスカーソルを変更する
            e.Effect = DragDropEffects.Copy
        Else
            'ファイル以外のときは受け付けないイメージ
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub ListView1_ItemActivate(sender As Object, e As System.EventArgs) Handles ListView1.ItemActivate

    End Sub
    Private Sub ListView1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        '貼り付け・[Ctrl]＋[v]
        If e.KeyCode = Keys.V And e.Control Then
            ' The clipboard text is taken as CRLF-separated lines whose first line is the
            ' tab-separated header. The old columns, rows and picker items are all discarded
            ' first.
            ListView1.Clear()
            ListBox1.Items.Clear()
            ListBox2.Items.Clear()

            Dim wk As String = Clipboard.GetText()
            Dim str() As String = Split(wk, Chr(13) & Chr(10)) '改行
            Dim str2() As String = Split(str(0), vbTab) 'コラム
            For i As Integer = 0 To str2.Length - 1
                ' The "名称" column is left-aligned and every other pasted column is right-aligned.
                If str2(i) = "名称" Then
                    ListView1.Columns.Add(str2(i), 100, HorizontalAlignment.Left)
                    ListBox1.Items.Add(str2(i))
                    ListBox2.Items.Add(str2(i))
                Else
                    ListView1.Columns.Add(str2(i), 100, HorizontalAlignment.Right)
                    ListBox1.Items.Add(str2(i))
                    ListBox2.Items.Add(str2(i))
                End If
            Next
            ' Three columns are appended after the pasted ones. Data-1 and Data-2 also go into
            ' both pickers, and Mask does not, so the picker indices still match the list columns.
            ' Button6 fills Data-1, and graphxy and the keys below read the last column as the
            ' mask.
            ListView1.Columns.Add("Data-1", 100, HorizontalAlignment.Right)
            ListView1.Columns.Add("Data-2", 100, HorizontalAlignment.Right)
            ListView1.Columns.Add("Mask", 100, HorizontalAlignment.Right)
            ListBox1.Items.Add("Data-1")
            ListBox1.Items.Add("Data-2")
            ListBox2.Items.Add("Data-1")
            ListBox2.Items.Add("Data-2")

            For j As Integer = 1 To str.Length - 1
                ' A blank line, such as the one after a closing line break, is no row.
                If str(j) = "" Then Continue For
                ' The three added cells start as "-". Button6 overwrites Data-1 with results, and
                ' graphxy treats "-" as no value.
                str(j) = str(j) & vbTab & "-" & vbTab & "-" & vbTab & "-" 'データ書込
                str2 = Split(str(j), vbTab) 'コラム
                ListView1.Items.Add(New ListViewItem(str2))
            Next

            For Each scc In ListView1.Columns
                scc.Width = -2
            Next
        End If

        'Delキーの押下
        If e.KeyCode = Keys.Delete And ListView1.SelectedItems.Count > 0 Then
            ' Delete needs a column titled "Mask" to exist, but it writes "Mask" into the last
            ' cell of the first selected row, where the pasted layout puts that column; graphxy
            ' skips such rows.
            Dim col As Integer = ListView1.Columns.Count
            Dim flg As Integer = 0

            For i As Integer = 0 To col - 1
                If ListView1.Columns(i).Text = "Mask" Then
                    Dim ll As Integer = ListView1.SelectedItems(0).Index
                    ListView1.Items(ll).SubItems(col - 1).Text = "Mask"
                    flg = 1
                    Exit For
                End If
            Next
            If flg = 0 Then
                MsgBox("Mask列が見つかりませんでした")
            End If
        End If

        'Insertキーの押下
        If e.KeyCode = Keys.Insert And ListView1.SelectedItems.Count > 0 Then
            ' Insert unmasks the first selected row by writing "-" back into its last cell.
            Dim col As Integer = ListView1.Columns.Count
            Dim flg As Integer = 0

            For i As Integer = 0 To col - 1
                If ListView1.Columns(i).Text = "Mask" Then
                    Dim ll As Integer = ListView1.SelectedItems(0).Index
                    ListView1.Items(ll).SubItems(col - 1).Text = "-"
                    flg = 1
                    Exit For
                End If
            Next
            If flg = 0 Then
                MsgBox("Mask列が見つかりませんでした")
            End If
        End If

        '削除・[Ctrl]＋[BackSpace]
        If e.KeyCode = Keys.Back And e.Control Then
            ' Ctrl+Backspace unmasks every row.
            Dim col As Integer = ListView1.Columns.Count
            Dim row As Integer = ListView1.Items.Count
            Dim flg As Integer = 0

            For i As Integer = 0 To col - 1
                If ListView1.Columns(i).Text = "Mask" Then
                    For j As Integer = 0 To row - 1
                        ListView1.Items(j).SubItems(col - 1).Text = "-"
                    Next
                    flg = 1
                    Exit For
                End If
            Next
            If flg = 0 Then
                MsgBox("Mask列が見つかりませんでした")
            End If
        End If
    End Sub
    ''' <summary>
    ''' r is the code to highlight, or "" for none. The chart is left untouched unless both pickers
    ''' have different selections.
    ''' </summary>
    Public Sub graphxy(ByVal r As String)
        If ListBox1.Items.Count = 0 Then Exit Sub
        If ListBox1.SelectedIndex = -1 Then Exit Sub
        If ListBox2.Items.Count = 0 Then Exit Sub
        If ListBox2.SelectedIndex = -1 Then Exit Sub
        If ListBox1.SelectedIndex = ListBox2.SelectedIndex Then Exit Sub

        Chart1.Series.Clear()
        Chart1.Titles.Clear()

        Dim wk4 As Decimal
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim dr As DataRow
        Dim c As Integer
        Dim srs As Series

        '列名
        Dim s1 As String = ListBox1.Items(ListBox1.SelectedIndex)
        Dim s2 As String = ListBox2.Items(ListBox2.SelectedIndex)

        c = ListView1.Columns.Count

        Dim sel_idx As Integer = 0
        Dim sel_sw As Integer = 0

        ' dt_index3 is emptied and refilled in step with the table rows, so the position of a red
        ' point in the series equals its position in dt_index3.
        dt_index3.Clear()

        ' The DataTable columns take the chosen header texts as names, and the series binds to
        ' those names through XValueMember and YValueMembers.
        dt.Columns.Add(s1, Type.GetType("System.Single"))
        dt.Columns.Add(s2, Type.GetType("System.Single"))

        ds.Tables.Add(dt)

        For i As Integer = 0 To ListView1.Items.Count - 1
            'X軸、Y軸の値チェック
            Dim t1 As String = ListView1.Items(i).SubItems(ListBox1.SelectedIndex).Text
            ' Cells are indexed by the pickers' SelectedIndex, which assumes that picker items
            ' line up with the list columns.
            Dim t2 As String = ListView1.Items(i).SubItems(ListBox2.SelectedIndex).Text
            Dim t3 As String = ListView1.Items(i).SubItems(0).Text

            ' The row's last cell is read as its mask status.
            Dim sta As String = ListView1.Items(i).SubItems(c - 1).Text

            'Maskに一致する列があったときは除く
            If sta <> "Mask" Then
                Dim wk41 As Integer

                ' A row is plotted when neither cell is "-" and the X cell parses as Decimal. For
                ' example, X "12.5" with Y "-" is skipped, while with Y "3" it plots at (12.5, 3).
                If t1 = "-" Then
                    wk41 = 0
                ElseIf t2 = "-" Then
                    wk41 = 0
                ElseIf Decimal.TryParse(t1, wk4) = False Then
                    wk41 = 0
                Else : wk41 = 1

                End If

                If wk41 And Decimal.TryParse(t1, wk4) Then
                    'データをセット
                    dr = ds.Tables(0).NewRow()
                    dr(0) = Single.Parse(ListView1.Items(i).SubItems(ListBox1.SelectedIndex).Text)
                    dr(1) = Single.Parse(ListView1.Items(i).SubItems(ListBox2.SelectedIndex).Text)
                    ds.Tables(0).Rows.Add(dr)

                    dt_index3.Add(t3)
                    ' sel_idx is the list row index of the last plotted row that carries the
                    ' requested code; it is used to read that row's X and Y again below.
                    If t3 = r Then
                        sel_idx = i
                        sel_sw = 1
                    End If
                End If
            End If
        Next

        '散布図
        srs = Chart1.Series.Add("散布図")
        ' One red point series with no legend entry holds every plotted row once the DataSet is
        ' bound.
        With srs
            .ChartType = DataVisualization.Charting.SeriesChartType.Point

            ' グラフ化するテーブル列の設定.
            .XValueMember = s1
            .YValueMembers = s2

            ' マーカーの色を設定.
            .Color = Color.Red
            .IsVisibleInLegend = False
        End With

        'データバインドを行う
        Chart1.DataSource = ds

        '選択された銘柄を強調表示する
        If Not r = "" And Not sel_sw = 0 Then
            ' The blue point is added only when the requested code was among the plotted rows.
            Dim srs2 As Series = Chart1.Series.Add("散布図1")
            dt_index3.Add(r)
            Dim xx As Single = Single.Parse(ListView1.Items(sel_idx).SubItems(ListBox1.SelectedIndex).Text)
            Dim yy As Single = Single.Parse(ListView1.Items(sel_idx).SubItems(ListBox2.SelectedIndex).Text)
            With srs2
                .ChartType = DataVisualization.Charting.SeriesChartType.Point
                .Points.AddXY(xx, yy)
                .Color = Color.Blue
                .IsVisibleInLegend = False
            End With

            '説明文をタイトルに表示する
            For u As Integer = 0 To dt_setsumei.Count - 1
                ' The first glossary code equal to r gives the title; without a match the chart
                ' has no title, because titles were cleared at the start.
                If dt_setsumei(u) = r Then
                    Chart1.Titles.Add(dt_setsumei2(u))
                    Exit For
                End If
            Next
        End If
    End Sub
    Private Sub ListView1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub TextBox1_DoubleClick(sender As Object, e As System.EventArgs) Handles TextBox1.DoubleClick
        TextBox1.Text = ""
    End Sub

    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged
        ' Whitespace-only text selects nothing, and so does the empty text left by a double-click.
        If Len(Trim(TextBox1.Text)) = 0 Then Exit Sub

        Dim cnt As Integer = ListView1.Items.Count
        '入力されたコードに前方一致する行を反転表示する
        For i As Integer = 0 To cnt - 1
            ' Compares the first-cell prefix of the typed length, so "12" matches "1234". Only the
            ' first match is selected, and earlier selections are not cleared.
            Dim wk As String = Mid(ListView1.Items(i).SubItems(0).Text, 1, Len(TextBox1.Text))
            If wk = TextBox1.Text Then
                ListView1.Items(i).Selected = True
                ListView1.EnsureVisible(i)
                Exit For
            End If
        Next
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If Event_sw <> 0 Then Exit Sub

        Dim fno1 As Integer
        Dim hizuke As Date = Date.Today
        Dim wk As String = ""
        Dim strPath As String = "" 'ファイルパス
        ' The default name is today's short date with the slashes removed, so its shape follows
        ' the current culture's date format.
        Dim wk3 As String = Replace(hizuke.ToShortDateString, "/", "")

        'ファイルパスを取得する
        strPath = Application.StartupPath

        'dataフォルダが存在しない場合は作成
        If System.IO.Directory.Exists(strPath & "\data") = False Then
            System.IO.Directory.CreateDirectory(strPath & "\data")
        End If

        ' 保存ダイアログ ボックスを作成および構成する
        Dim svDlg As New SaveFileDialog()

        'ファイル選択ダイアログの最初の（初期およびルート）フォルダ
        svDlg.InitialDirectory = strPath & "\data"

        ' ファイル名を指定する 
        svDlg.FileName = "stockcompany" & wk3 & ".txt"

        ' フィルタを設定
        svDlg.Filter = "ログファイル|*.txt|すべてのファイル(*.*)|*.*"

        ' ダイアログ ボックスのタイトルを指定する 
        svDlg.Title = "保存するファイル名を入力してください"

        ' 存在するファイル・パスの指定を促さない
        svDlg.CheckFileExists = False
        svDlg.CheckPathExists = False

        ' "名前を付けて保存" ダイアログ ボックスを表示したファイル名を保存する 
        If svDlg.ShowDialog() = DialogResult.OK Then
            errorflag = True
            fno1 = FreeFile()
            FileOpen(fno1, svDlg.FileName, OpenMode.Output)

            ' The file is written as a header line of column texts and then one line per row, all
            ' tab-separated, which is the shape Button2 and the drop handler read back.
            For i As Integer = 0 To ListView1.Columns.Count - 1
                wk = wk & ListView1.Columns(i).Text & vbTab
            Next

            ' Drops the trailing tab; with no columns wk is empty and stays so.
            wk = Mid(wk, 1, Math.Max(Len(wk) - 1, 0))
            PrintLine(fno1, wk)
            For i As Integer = 0 To ListView1.Items.Count - 1
                wk = ""
                ' A row with fewer cells than columns is written with the cells it has.
                For j As Integer = 0 To Math.Min(ListView1.Columns.Count, ListView1.Items(i).SubItems.Count) - 1
                    wk = wk & ListView1.Items(i).SubItems(j).Text & vbTab
                Next
                wk = Mid(wk, 1, Len(wk) - 1)
                PrintLine(fno1, wk)
            Next

            FileClose(fno1)

        End If
        ' リソースを解放する
        svDlg = Nothing
    End Sub
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If Event_sw <> 0 Then Exit Sub

        Dim fno1 As Integer
        Dim strPath As String = "" 'ファイルパス

        'ファイルパスを取得する
        strPath = Application.StartupPath

        'dataフォルダが存在しない場合は作成
        If System.IO.Directory.Exists(strPath & "\data") = False Then
            System.IO.Directory.CreateDirectory(strPath & "\data")
        End If

        ' OpenFileDialogクラスのインスタンスを作成
        Dim openDlg As New System.Windows.Forms.OpenFileDialog()

        'ダイアログを表示するフォルダを指定する
        openDlg.InitialDirectory = strPath & "\data"

        fno1 = FreeFile()

        ' [ファイルの種類]に表示される選択肢を指定する
        openDlg.Filter = "Master File|*.txt|すべてのファイル(*.*)|*.*"

        ' タイトルを設定する
        openDlg.Title = "開くファイルを選択してください"

        '存在しないファイルの名前が指定されたとき警告を表示する
        openDlg.CheckFileExists = True
        openDlg.CheckPathExists = True

        ' ダイアログを表示する
        If openDlg.ShowDialog() = DialogResult.OK Then
            ListView1.Clear()
            ListBox1.Items.Clear()
            ListBox2.Items.Clear()
            errorflag = True
            FileOpen(fno1, openDlg.FileName, OpenMode.Input)
            Dim str As String = LineInput(fno1)
            Dim s() As String = Split(str, vbTab)
            For i As Integer = 0 To s.Length - 1
                ' As with a paste, only the "名称" column is left-aligned.
                If s(i) = "名称" Then
                    ListView1.Columns.Add(s(i), 100, HorizontalAlignment.Left)
                Else
                    ListView1.Columns.Add(s(i), 100, HorizontalAlignment.Right)
                End If

                ' A column titled Mask is shown in the list but left out of the pickers. Picker
                ' indices therefore match list columns only while Mask is the last column.
                If s(i) <> "Mask" Then
                    ListBox1.Items.Add(s(i))
                    ListBox2.Items.Add(s(i))
                End If
            Next

            While Not EOF(fno1)
                str = LineInput(fno1)
                s = Split(str, vbTab)
                ListView1.Items.Add(New ListViewItem(s))
            End While
            FileClose(fno1)

            For Each scc In ListView1.Columns
                scc.Width = -2
            Next
        End If
        ' リソースを解放する
        openDlg = Nothing
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Opens a fixed web page in the default browser.
        System.Diagnostics.Process.Start("https://hesonogoma.com/stocks/tosho-1st-stock-data.html")
    End Sub
    Private Sub TreeView1_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        If TreeView1.SelectedNode Is Nothing Then Exit Sub
        Dim nl As Integer = TreeView1.SelectedNode.Level

        ' Only level-2 nodes, the entries under a subheading, carry a code.
        If nl <> 2 Then
            Exit Sub
        End If

        Dim tn As New TreeNode
        tn = TreeView1.SelectedNode
        ' The first four characters are the code, matching the four-character code field that Load
        ' requires for entries.
        Dim wk1 As String = Mid(tn.Text, 1, 4)
        Clipboard.SetText(wk1)

        Dim xx As String = ""
        Dim flg As Integer = 0
        '該当リストを反転表示する
        For i As Integer = 0 To ListView1.Items.Count - 1
            ' The first row with that code is selected and scrolled into view, and then
            ' ListView1_Click runs as if the row had been clicked. That links the code to Form1
            ' and redraws the chart.
            xx = ListView1.Items(i).SubItems(0).Text
            If xx = wk1 Then
                ListView1.Items(i).Selected = True
                ListView1.EnsureVisible(i)
                ListView1_Click(ListView1, e)
                flg = 1
                Exit For
            End If
        Next
        If flg = 0 Then
            MsgBox("ここのリストに該当する銘柄が、見つかりませんでした")
        End If

    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Dim wk As String = Clipboard.GetText()
        ' Clipboard text counts as a date only if it is 10 characters long and contains a slash,
        ' as in the "yyyy/mm/dd" form.
        If Len(wk) <> 10 Or InStr(wk, "/") = 0 Then
            MsgBox("日付データでは、ないようです")
            Exit Sub
        End If
        If Not Label8.Text = "" Then
            ' This is a string comparison, which follows date order for zero-padded year-first
            ' text. An end date equal to the start date is also rejected.
            If Label8.Text <= wk Then
                MsgBox("日付は、計算終了日よりも前にしてください")
                Exit Sub
            End If
        End If
        Label7.Text = wk
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Dim wk As String = Clipboard.GetText()
        If Len(wk) <> 10 Or InStr(wk, "/") = 0 Then
            MsgBox("日付データでは、ないようです")
            Exit Sub
        End If
        If Not Label7.Text = "" Then
            ' Same ordering rule from the other side: the end date must sort strictly after the
            ' start date.
            If Label7.Text >= wk Then
                MsgBox("日付は、計算開始日よりも後にしてください")
                Exit Sub
            End If
        End If
        Label8.Text = wk
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        If ListView1.Items.Count = 0 Then Exit Sub
        ' dt_ttl is the count of price rows; dt_date, dt_meigara and dt_owarine are read at
        ' indices 1 to dt_ttl.
        If dt_ttl = 0 Then Exit Sub
        If Label7.Text = "" Then Exit Sub
        If Label8.Text = "" Then Exit Sub

        ' Event_sw stays at 1 until the end, and every early exit below resets it to 0 first.
        Event_sw = 1

        'SCコードの順にソートされているかチェック
        Dim list_col As Integer = ListView1.Columns.Count
        Dim list_row As Integer = ListView1.Items.Count
        ' The rows must ascend by first-column text because the second merge walk below depends on
        ' that order.
        For i As Integer = 0 To list_row - 2
            If ListView1.Items(i).SubItems(0).Text > ListView1.Items(i + 1).SubItems(0).Text Then
                MsgBox("SCコードをソートしてから計算してください")
                Event_sw = 0
                Exit Sub
            End If
        Next

        'Data-1 列位置の特定
        Dim col_data As Integer = -1
        For i As Integer = 0 To list_col - 1
            If ListView1.Columns(i).Text = "Data-1" Then
                col_data = i
                Exit For
            End If
        Next

        ' Data-1 must be there and not be the last column; the pasted layout keeps Data-2 and Mask
        ' after it.
        If col_data = -1 Or col_data >= list_col - 1 Then
            MsgBox("データの格納場所が見つかりません")
            Event_sw = 0
            Exit Sub
        End If

        'データの格納場所を、"-"クリア
        For i As Integer = 0 To list_row - 1
            ' Rows that end up with no match keep "-", which graphxy treats as no value.
            ListView1.Items(i).SubItems(col_data).Text = "-"
        Next

        Dim d_array1 As New ArrayList
        Dim d_array2 As New ArrayList
        Dim e_array1 As New ArrayList
        Dim e_array2 As New ArrayList

        Dim g_array2 As New ArrayList
        Dim f_array2 As New ArrayList

        'テーブルから目的の日付のデータを抽出
        ProgressBar1.Maximum = dt_ttl
        ProgressBar1.Minimum = 0
        ProgressBar1.Visible = True
        ' Price rows dated at the start label go into the d_ lists and those dated at the end
        ' label into the e_ lists, each as a code and close pair in the arrays' own order. The
        ' merge takes that order as ascending by code.
        For i As Integer = 1 To dt_ttl
            If dt_date(i) = Label7.Text Then
                d_array1.Add(dt_meigara(i))
                d_array2.Add(dt_owarine(i))
            End If
            If dt_date(i) = Label8.Text Then
                e_array1.Add(dt_meigara(i))
                e_array2.Add(dt_owarine(i))
            End If
            ProgressBar1.Value = i
            ' DoEvents lets the progress bar repaint during the long scan.
            Application.DoEvents()
        Next
        ProgressBar1.Visible = False

        '番兵セット
        d_array1.Add(0)
        d_array2.Add(0)
        e_array1.Add(0)
        e_array2.Add(0)

        'DATA-1 ArrayList のデータを取出、次に Data-2 のArrayListのデータを取出
        Dim i3 As Integer
        Dim j3 As Integer
        j3 = 0
        i3 = 0
        Do While i3 < d_array1.Count - 1 And j3 < e_array1.Count - 1
            If d_array1(i3) = e_array1(j3) Then
                g_array2.Add(d_array1(i3))

                If d_array2(i3) <> 0 Then
                    ' Percent change from start to end; for example, a start of 200 and an end of
                    ' 250 give (250 - 200) / 200 * 100 = 25. A start close of 0 gives "-".
                    f_array2.Add(((e_array2(j3) - d_array2(i3)) / d_array2(i3)) * 100)
                Else
                    f_array2.Add("-")
                End If
                i3 += 1
                j3 += 1
            Else
                If d_array1(i3) > e_array1(j3) Then j3 += 1
                If d_array1(i3) < e_array1(j3) Then i3 += 1
            End If
        Loop
        e_array2.Add(0)
        g_array2.Add(0)

        'SCコード比較
        Dim i4 As Integer
        Dim j4 As Integer
        j4 = 0
        i4 = 0
        ' Second merge walk, matching list rows against matched codes. Codes are compared as
        ' numbers here; a first-column value that is not a number counts as 0 and gets nothing.
        Do While i4 < list_row And j4 < g_array2.Count - 1
            If Val(ListView1.Items(i4).SubItems(0).Text) = g_array2(j4) Then
                ' Matched rows get the percent change in Data-1. Both walks move forward only, so
                ' each code is matched at most once per row.
                ListView1.Items(i4).SubItems(col_data).Text = f_array2(j4).ToString
                i4 += 1
                j4 += 1
            Else
                If Val(ListView1.Items(i4).SubItems(0).Text) > g_array2(j4) Then j4 += 1
                If Val(ListView1.Items(i4).SubItems(0).Text) < g_array2(j4) Then i4 += 1
            End If
        Loop
        Event_sw = 0
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        PictureBox1.Image = Nothing
        PictureBox1.Image = Clipboard.GetImage()
        Dim s_picture As String

        'ファイルパスを取得する
        Dim strPath As String = Application.StartupPath

        'imageフォルダが存在しない場合は作成
        If System.IO.Directory.Exists(strPath & "\data\image") = False Then
            System.IO.Directory.CreateDirectory(strPath & "\data\image")
        End If

        ' The file name is the current date and time with "/", ":" and spaces removed, so its
        ' shape follows the culture's date format.
        s_picture = Replace(Replace(Replace(Date.Now.ToString, "/", ""), ":", ""), " ", "")

        ' Nothing is saved when the clipboard holds no image, but the picture box is cleared
        ' anyway.
        If Not PictureBox1.Image Is Nothing Then
            PictureBox1.Image.Save(strPath & "\data\image\" & s_picture & ".png", ImageFormat.Png)
        End If

    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        ' Opens a fixed web page in the default browser.
        System.Diagnostics.Process.Start("https://kabutan.jp/news/marketnews/")
    End Sub

    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        ' Opens a fixed web page in the default browser.
        System.Diagnostics.Process.Start("http://nikkei225jp.com/chart/")
    End Sub

    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        Dim tmp As String
        Dim itm() As String

        Dim tn1 As TreeNode
        Dim tn2 As TreeNode
        Dim tn3 As TreeNode

        If Clipboard.ContainsText Then
            tmp = Clipboard.GetText
            Dim stnum As String = ""

            ' Only clipboard text of exactly four characters is looked up as a code.
            If Len(tmp) <> 4 Then
                Exit Sub
            End If

            Dim ttl As Integer = TreeView1.GetNodeCount(True)
            If ttl = 0 Then Exit Sub

            For Each tn1 In TreeView1.Nodes 'ノード１
                For Each tn2 In tn1.Nodes 'ノード2
                    For Each tn3 In tn2.Nodes
                        stnum = tn3.Text
                        itm = Split(stnum, " ")
                        ' Matches the text before the first space of each level-3 node, which is
                        ' where Load puts the code.
                        If itm(0) = tmp Then
                            ' Selecting the node from code raises AfterSelect, which finds the
                            ' code in the list and redraws the chart.
                            TreeView1.SelectedNode = tn3
                            TreeView1.Focus()
                            Exit Sub
                        End If
                    Next
                Next
            Next
        End If

    End Sub
End Class
