' Handles Form1's ranking table: clipboard pastes, saving and loading the tables as text files,
' the period combo boxes and the master-list saves. Pasted ranking text is parsed into ListView1
' columns and rows. Button2 writes that table as tab-separated text, and Button3 reads the same
' layout back, heading line first. ListView3 and the ListBox1 entries have their own save buttons,
' and the two master menu items pass the chosen path to save_file with a scope argument. The
' period combo boxes clamp the choice to dt_workdays.Count and then re-run ListBox1_Click, and
' each shown button handler returns at once while Event_sw is set.
Imports System
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses can bind to their events; ComboBox2 and
    ''' ComboBox3 are handled below, and Button6 is passed as the sender when TextBox5 forwards
    ''' Enter.
    ''' </summary>
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Button6 As System.Windows.Forms.Button

    ''' <summary>
    ''' On Ctrl+V, parses clipboard text into ListView1. Two layouts are handled. When a 順位 or コード
    ''' line is followed by a blank line, each data row is one line of space-separated cells.
    ''' Otherwise each cell sits on its own line, and a row is headcols consecutive lines. If 順位
    ''' appears anywhere, the ranking branch is used; otherwise the コード branch is used, which also
    ''' knows the two year-to-date headings.
    ''' </summary>
    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        Try
            ' Other keys skip the parse and go straight to the width loop at the end, which
            ' resizes the existing columns.
            If (e.KeyCode = Keys.V) And e.Modifiers = Keys.Control Then
                Dim adddata1 As String = Clipboard.GetText()


                Dim colcount As Integer
                ' InStr is 1-based and returns 0 when the text is absent, so headpos also acts as
                ' a flag: nonzero means a heading followed by an empty line, which is the
                ' one-line-per-row layout.
                Dim headpos As Integer = InStr(adddata1, "順位" & vbCrLf & vbCrLf) 'データの先頭を探す
                If headpos = 0 Then
                    ' Fallback for pastes that have no ranking column but do have a code heading.
                    headpos = InStr(adddata1, "コード" & vbCrLf & vbCrLf)
                End If

                Dim aa_jyun As Integer = InStr(adddata1, "順位") '順位が有るか?順位が先頭にあるデータを対象にするので
                ' Nonzero means the paste has a かい離率 column, and then 終値 gets only one column
                ' instead of two.
                Dim aa_kairi As Integer = InStr(adddata1, "かい離率") 'かい離率有,無でソートする時の処理が異なる

                ' Lines are split on CRLF only, so text with bare LF line ends stays as one line,
                ' no heading line matches, and nothing is added.
                Dim st() As String = Split(adddata1, vbCrLf)

                Dim num As Integer = 0 '数値有りの時の開始位置
                Dim headcols As Integer = 0 '見出し開始列数
                ' stage is 0 before the heading line is found, 1 while headings are collected and
                ' 2 once data rows are being added; it never goes back.
                Dim stage As Integer = 0

                If headpos Then
                    If aa_jyun Then
                        '順位有りダイ3ソート用
                        For k As Integer = 0 To st.Length - 1

                            ' Only the first 順位 line starts heading collection, because stage is
                            ' no longer 0 after it.
                            If st(k) = "順位" And stage = 0 Then
                                stage = 1
                                If stage = 1 Then  '1なら見出しが存在する
                                    For kk As Integer = k To st.Length - 1 'k行目から最終行まで
                                        ' Headings and the first data line are told apart by the
                                        ' line's first space-separated token.
                                        Dim ST2() As String = Split(st(kk), " ")
                                        If IsNumeric(ST2(0)) Then
                                            num = Integer.Parse(ST2(0)) '数値に変更する
                                            ' A line counts as data only when its first token
                                            ' parses as an Integer and prints back at the same
                                            ' length. For example, 12 passes, while 012 parses to
                                            ' 12, differs in length and becomes a heading. A token
                                            ' such as 1.5 passes IsNumeric but makes Integer.Parse
                                            ' throw, which ends in the format message.
                                            If Len(Trim(num.ToString)) = Len(Trim(ST2(0))) Then  '数値のデータを数えて、新規データの開始行を探す
                                                ' k now points at the first data line and stage is
                                                ' 2, so the block below adds that line in this same
                                                ' pass.
                                                k = kk
                                                stage = 2
                                                Exit For
                                            Else  '数値ですが、元データの見出し部項目が来た事
                                                ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                headcols = headcols + 1
                                            End If
                                        Else  '異常データ(アルファベット等)は全て見出しとみなす

                                            ' The headings named here get one column from this
                                            ' Select and another from the check below, so headcols
                                            ' counts two cells for each of them; 終値 gets the
                                            ' second column only when the paste has no かい離率.
                                            Select Case st(kk)
                                                Case "取引値"
                                                    ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                    headcols = headcols + 1
                                                Case "前日比"
                                                    ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                    headcols = headcols + 1
                                                Case "終値"
                                                    If aa_kairi = 0 Then
                                                        ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                        headcols = headcols + 1
                                                    End If

                                            End Select
                                            ' Empty lines between headings are skipped here, so
                                            ' blank lines do not create columns in this layout.
                                            If st(kk) <> "" Then
                                                ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                headcols = headcols + 1
                                            End If
                                        End If
                                    Next
                                End If
                            End If

                            '2回目用(都度)
                            If Not st(k) = "順位" And stage = 2 Then
                                ' Cells are split on single spaces, so two spaces in a row give an
                                ' empty cell and shift the later cells one column right.
                                Dim data1() As String = Split(st(k), " ")
                                '見出し有の時の最終行の判定
                                If data1(0) = "" Then
                                    colcount = ListView1.Columns.Count '見出しの項目数
                                    ' Nothing to trim when no columns beyond headcols exist.
                                    If colcount <= headcols Then
                                        Exit For
                                    End If
                                    For i As Integer = headcols To colcount - 1
                                        ' Removing at index headcols each time keeps the first
                                        ' headcols columns, which are the older ones when an
                                        ' earlier paste left columns in the list.
                                        ListView1.Columns.RemoveAt(headcols)
                                    Next
                                    Exit For
                                Else
                                    ' A line with more cells than there are columns keeps the
                                    ' extra cells as subitems, but no column shows them.
                                    ListView1.Items.Add(New ListViewItem(data1))
                                End If
                            End If
                        Next

                    Else
                        ' Same one-line-per-row parse for pastes without 順位, keyed on the コード
                        ' line; here the two year-to-date headings also get the extra column that
                        ' 取引値 and 前日比 get.
                        For k As Integer = 0 To st.Length - 1

                            If st(k) = "コード" And stage = 0 Then
                                stage = 1
                                If stage = 1 Then  '1なら見出しが存在する
                                    For kk As Integer = k To st.Length - 1 'k行目から最終行まで
                                        Dim ST2() As String = Split(st(kk), " ")
                                        If IsNumeric(ST2(0)) Then
                                            num = Integer.Parse(ST2(0)) '数値に変更する
                                            If Len(Trim(num.ToString)) = Len(Trim(ST2(0))) Then  '数値のデータを数えて、新規データの開始行を探す
                                                k = kk
                                                stage = 2
                                                Exit For
                                            Else  '数値ですが、元データの見出し部項目が来た事
                                                ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                headcols = headcols + 1
                                            End If
                                        Else  '異常データ(アルファベット等)は全て見出しとみなす

                                            Select Case st(kk)
                                                Case "取引値"
                                                    ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                    headcols = headcols + 1
                                                Case "前日比"
                                                    ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                    headcols = headcols + 1
                                                Case "終値"
                                                    If aa_kairi = 0 Then
                                                        ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                        headcols = headcols + 1
                                                    End If
                                                Case "前営業日までの年初来高値"
                                                    ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                    headcols = headcols + 1
                                                Case "前営業日までの年初来安値"
                                                    ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                    headcols = headcols + 1

                                            End Select
                                            If st(kk) <> "" Then
                                                ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                headcols = headcols + 1
                                            End If
                                        End If
                                    Next
                                End If
                            End If

                            '2回目用(都度)
                            If Not st(k) = "コード" And stage = 2 Then
                                Dim data1() As String = Split(st(k), " ")
                                '見出し有の時の最終行の判定
                                If data1(0) = "" Then
                                    ' Same trimming rule as in the 順位 branch: columns past the
                                    ' first headcols are removed before leaving the loop.
                                    colcount = ListView1.Columns.Count '見出しの項目数
                                    If colcount <= headcols Then
                                        Exit For
                                    End If
                                    For i As Integer = headcols To colcount - 1
                                        ListView1.Columns.RemoveAt(headcols)
                                    Next
                                    Exit For
                                Else
                                    ListView1.Items.Add(New ListViewItem(data1))
                                End If
                            End If
                        Next

                    End If

                    ' Width -2 auto-sizes each column to fit its heading text.
                    For Each column As ColumnHeader In ListView1.Columns
                        column.Width = -2
                    Next
                    ' headpos is nonzero here, so this always returns, and the per-cell parsing
                    ' below runs only when no heading is followed by a blank line.
                    If headpos Then
                        Exit Sub
                    End If
                End If

                ' Cell-per-line layout: there is no blank line after the heading, so every heading
                ' and every cell value is a separate line.
                If aa_jyun Then
                    For k As Integer = 0 To st.Length - 1

                        If st(k) = "順位" And stage = 0 Then
                            stage = 1
                            If stage = 1 Then  '1なら見出しが存在する
                                For kk As Integer = k To st.Length - 1 'k行目から最終行まで

                                    ' Here the whole line is tested, because each line holds a
                                    ' single cell.
                                    If IsNumeric(st(kk)) Then
                                        num = Integer.Parse(st(kk)) '数値に変更する
                                        If Len(Trim(num.ToString)) = Len(Trim(st(kk))) Then  '数値のデータを数えて、新規データの開始行を探す
                                            k = kk
                                            stage = 2
                                            Exit For
                                        Else  '数値ですが、元データの見出し部項目が来た事
                                            ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                            headcols = headcols + 1
                                        End If
                                    Else
                                        Select Case st(kk)
                                            Case "取引値"
                                                ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                headcols = headcols + 1
                                            Case "前日比"
                                                ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                headcols = headcols + 1
                                            Case "終値"
                                                If aa_kairi = 0 Then
                                                    ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                    headcols = headcols + 1

                                                End If
                                        End Select
                                        ' Unlike the one-line layout, there is no empty check
                                        ' here, so an empty line between headings still becomes a
                                        ' column and counts toward headcols.
                                        ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                        headcols = headcols + 1
                                    End If
                                Next
                            End If
                        End If
                        '2回目用(都度)
                        If Not st(k) = "順位" And stage = 2 Then
                            ' Sized headcols+1, so the last element stays Nothing and only the first
                            ' headcols cells are filled.
                            Dim data1(headcols) As String
                            For j As Integer = 0 To headcols - 1
                                ' Needs headcols more lines after k; a paste cut off mid-row throws
                                ' here and ends in the format message.
                                data1(j) = st(k + j)
                            Next

                            ListView1.Items.Add(New ListViewItem(data1))

                            ' Moves k to the row's last cell so that Next lands on the first cell
                            ' of the following row; with headcols = 5, a row starting at 10 ends at
                            ' 14 and the next starts at 15.
                            k = k + headcols - 1
                        End If

                        ' Collection stops when the line at k is 順位 again. That line can be the
                        ' first line of the next row, which the block above then skips, or the
                        ' last line just taken into a row. Columns beyond headcols are then
                        ' removed, as in the one-line layout.
                        If st(k) = "順位" And stage = 2 Then
                            colcount = ListView1.Columns.Count '見出しの項目数
                            If colcount <= headcols Then
                                Exit For
                            End If
                            For i As Integer = headcols To colcount - 1
                                ListView1.Columns.RemoveAt(headcols)
                            Next
                            Exit For
                        End If

                    Next


                Else  '順位付で無い
                    ' Same cell-per-line parse keyed on コード; the two year-to-date headings again
                    ' get a second column.
                    For k As Integer = 0 To st.Length - 1

                        If st(k) = "コード" And stage = 0 Then
                            stage = 1
                            If stage = 1 Then  '1なら見出しが存在する
                                For kk As Integer = k To st.Length - 1 'k行目から最終行まで

                                    If IsNumeric(st(kk)) Then
                                        num = Integer.Parse(st(kk)) '数値に変更する
                                        If Len(Trim(num.ToString)) = Len(Trim(st(kk))) Then  '数値のデータを数えて、新規データの開始行を探す
                                            k = kk
                                            stage = 2
                                            Exit For
                                        Else  '数値ですが、元データの見出し部項目が来た事
                                            ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                            headcols = headcols + 1
                                        End If
                                    Else
                                        Select Case st(kk)
                                            Case "取引値"
                                                ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                headcols = headcols + 1
                                            Case "前日比"
                                                ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                headcols = headcols + 1
                                            Case "終値"
                                                If aa_kairi = 0 Then
                                                    ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                    headcols = headcols + 1

                                                End If
                                            Case "前営業日までの年初来高値"
                                                ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                headcols = headcols + 1
                                            Case "前営業日までの年初来安値"
                                                ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                                headcols = headcols + 1
                                        End Select
                                        ListView1.Columns.Add(st(kk), 100, HorizontalAlignment.Left)
                                        headcols = headcols + 1
                                    End If
                                Next
                            End If
                        End If
                        '2回目用(都度)
                        If Not st(k) = "コード" And stage = 2 Then
                            ' As in the 順位 branch, the array has headcols+1 slots, the last one
                            ' stays Nothing, and a paste that ends mid-row throws on st(k + j).
                            Dim data1(headcols) As String
                            For j As Integer = 0 To headcols - 1
                                data1(j) = st(k + j)
                            Next

                            ListView1.Items.Add(New ListViewItem(data1))

                            k = k + headcols - 1
                        End If

                        ' Stop check for this branch; it works like the 順位 check but looks for a
                        ' repeated コード line.
                        If st(k) = "コード" And stage = 2 Then
                            colcount = ListView1.Columns.Count '見出しの項目数
                            If colcount <= headcols Then
                                Exit For
                            End If
                            For i As Integer = headcols To colcount - 1
                                ListView1.Columns.RemoveAt(headcols)
                            Next
                            Exit For
                        End If
                    Next

                End If
            End If

            ' Reached on every key press that does not exit earlier, including non-paste keys;
            ' column is typed as Object, so Width is set through late binding.
            For Each column As Object In ListView1.Columns
                column.Width = -2
            Next

            Exit Sub

        Catch ex As System.Exception
            ' Any exception during the parse lands here; columns and rows added before the failure
            ' stay in ListView1.
            MsgBox("フォーマットが準備されてた物ではありません")
        End Try
    End Sub

    ''' <summary>
    ''' Clear removes the columns as well as the rows, so the next paste or load builds its headings
    ''' from scratch.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' While Event_sw is set, the button does nothing.
        If Event_sw Then
            Exit Sub
        End If
        ListView1.Clear()

    End Sub

    ''' <summary>
    ''' Saves ListView1 as tab-separated text: one heading line, then one line per row. Button3
    ''' reads this layout back.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Event_sw Then
            Exit Sub
        End If
        Dim dt As Date = Date.Today
        ' The suggested name carries today's short date with its slashes removed, so its digits
        ' follow the machine's date format.
        Dim filename As String = Replace(dt.ToShortDateString, "/", "")

        Dim foutid As Integer
        Dim msg1 As String = ""
        Dim sfd As SaveFileDialog
        Dim path As String = Application.StartupPath
        ' Creates the data folder under the startup path if it is missing, so the dialog can open
        ' in it.
        If Not System.IO.Directory.Exists(path + "\data") Then
            System.IO.Directory.CreateDirectory(path + "\data")
        End If

        sfd = New SaveFileDialog
        sfd.InitialDirectory = path + "\data"
        sfd.FileName = "stocktable" + filename + ".txt"
        sfd.Filter = "ログファイル|*.txt|すべてのファイル(*.*)|*.*"
        sfd.Title = "保存するファイル名を入力してください"
        sfd.CheckFileExists = False
        sfd.CheckPathExists = False

        If sfd.ShowDialog() = DialogResult.OK Then

            ' The flag is set once the user confirms the dialog, before the file is opened.
            errorflag = True
            '開くファイルを選択
            foutid = FreeFile()

            '後でwrite.write.linで書き込むので、こちらを実行
            FileOpen(foutid, sfd.FileName, OpenMode.Output)


            ' The heading line joins every column's text with tabs; the extra tab after the last
            ' heading is stripped next.
            For i As Integer = 0 To ListView1.Columns.Count - 1
                msg1 = msg1 + ListView1.Columns(i).Text + vbTab
            Next
            ' Drops the trailing tab; with no columns msg1 is empty and stays so.
            msg1 = Mid(msg1, 1, Math.Max(Len(msg1) - 1, 0))
            PrintLine(foutid, msg1)

            ' Each row is joined the same way; Mid then drops the tab after the row's last cell.
            For j As Integer = 0 To ListView1.Items.Count - 1    'ListView1.Items.Count は　ListView1に登録されている行数
                msg1 = ""
                ' A row with fewer cells than columns is written with the cells it has.
                For k As Integer = 0 To Math.Min(ListView1.Columns.Count, ListView1.Items(j).SubItems.Count) - 1
                    'ListView1.Items(j).SubItems(k).Text --->> j行のk列を参照する
                    msg1 = msg1 + ListView1.Items(j).SubItems(k).Text + vbTab
                Next
                msg1 = Mid(msg1, 1, Len(msg1) - 1) ' vbTabを外す
                'データを書き込む
                PrintLine(foutid, msg1)
            Next

            '開いたファイルを閉じる
            FileClose(foutid)

        End If
        ' Only the reference is dropped; the dialog itself is not disposed here.
        sfd = Nothing


    End Sub

    ''' <summary>
    ''' Loads a tab-separated file in the layout Button2 writes: the first line becomes the column
    ''' headings, and each later line becomes one row.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If Event_sw Then
            Exit Sub
        End If
        Dim msg_read As String
        Dim ofd As OpenFileDialog
        Dim path As String = Application.StartupPath

        Dim filein1 As Integer
        If Not System.IO.Directory.Exists(path + "\data") Then
            System.IO.Directory.CreateDirectory(path + "\data")
        End If

        ofd = New OpenFileDialog
        ofd.InitialDirectory = path + "\data"

        '開くファイルを選択
        filein1 = FreeFile()
        ofd.Filter = "Master File|*.txt|すべてのファイル(*.*)|*.*"
        ofd.Title = "開くファイルを選択してください"
        ofd.CheckFileExists = True
        ofd.CheckPathExists = True


        If ofd.ShowDialog() = DialogResult.OK Then
            ' The table is cleared only after a file is chosen, so cancelling keeps the current
            ' table.
            ListView1.Clear()
            errorflag = True
            ' An empty file leaves the list empty.
            FileOpen(filein1, ofd.FileName, OpenMode.Input)
            If EOF(filein1) Then FileClose(filein1) : Exit Sub

            'View 1行目見出し
            msg_read = LineInput(filein1)
            Dim abc() As String = Split(msg_read, vbTab)
            For ii As Integer = 0 To abc.Length - 1
                ' Loaded columns keep a fixed width of 100; unlike a paste, no auto-size is
                ' applied.
                ListView1.Columns.Add(abc(ii), 100, HorizontalAlignment.Left)
            Next

            'View 2行目
            Do Until EOF(filein1)
                msg_read = LineInput(filein1)
                abc = Split(msg_read, vbTab)
                ' A line can have more or fewer cells than there are headings; each line is added
                ' as it is split.
                ListView1.Items.Add(New ListViewItem(abc))
            Loop

            '開いたファイルを閉じる
            FileClose(filein1)

        End If

        ofd = Nothing

    End Sub

    ''' <summary>
    ''' Saves ListView3 in the same tab-separated layout Button2 uses, and suggests a file name
    ''' built from the ListBox1 entry that is selected.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If Event_sw Then
            Exit Sub
        End If
        Dim foutid As Integer

        Dim sfd As SaveFileDialog
        ' With nothing selected in ListBox1, the suggested name has no code.
        Dim meigara As String = ListBox1.SelectedItem
        ' The first tab-separated field of the selected entry goes into the suggested file name.
        Dim meigara1() As String = Split(meigara, vbTab)
        Dim msg1 As String

        msg1 = ""
        Dim path As String = Application.StartupPath

        If Not System.IO.Directory.Exists(path + "\data") Then
            System.IO.Directory.CreateDirectory(path + "\data")
        End If

        sfd = New SaveFileDialog
        sfd.InitialDirectory = path + "\data"

        sfd.FileName = "stockdatatable" + meigara1(0) + ".txt"
        sfd.Filter = "ログファイル|*.txt|すべてのファイル(*.*)|*.*"
        sfd.Title = "保存するファイル名を入力してください"
        sfd.CheckFileExists = False
        sfd.CheckPathExists = False

        If sfd.ShowDialog() = DialogResult.OK Then

            errorflag = True
            '開くファイルを選択
            foutid = FreeFile()

            '後でwrite.write.linで書き込むので、こちらを実行
            FileOpen(foutid, sfd.FileName, OpenMode.Output)


            For i As Integer = 0 To ListView3.Columns.Count - 1
                msg1 = msg1 + ListView3.Columns(i).Text + vbTab
            Next
            ' Drops the trailing tab; ListView3 always has its columns.
            msg1 = Mid(msg1, 1, Len(msg1) - 1)
            PrintLine(foutid, msg1)

            For j As Integer = 0 To ListView3.Items.Count - 1    'ListView3.Items.Count は　ListView3に登録されている行数
                msg1 = ""
                ' Every row is read for every column, so each row needs as many subitems as
                ' ListView3 has columns.
                For k As Integer = 0 To ListView3.Columns.Count - 1
                    'ListView3.Items(j).SubItems(k).Text --->> j行のk列を参照する
                    msg1 = msg1 + ListView3.Items(j).SubItems(k).Text + vbTab
                Next
                msg1 = Mid(msg1, 1, Len(msg1) - 1) ' vbTabを外す
                'データを書き込む
                PrintLine(foutid, msg1)
            Next

            '開いたファイルを閉じる
            FileClose(foutid)

        End If
        sfd = Nothing


    End Sub


    ''' <summary>
    ''' Changes the period and redraws by re-running ListBox1_Click. While dt_ttl is 0, the new
    ''' choice stays selected, but nothing is redrawn.
    ''' </summary>
    Private Sub ComboBox2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectionChangeCommitted
        If dt_ttl = 0 Then
            Exit Sub
        End If
        ' A period longer than the available days is stepped down to the nearest earlier item
        ' not above dt_workdays.Count; with items 5, 20, 60, 120 and 50 days, choosing 120 lands
        ' on 20, and with exactly 60 days on 60.
        If Integer.Parse(ComboBox2.Items(ComboBox2.SelectedIndex)) > dt_workdays.Count Then
            ' If no earlier item is small enough, the loop ends without changing the selection,
            ' and the redraw uses the period as chosen.
            For a As Integer = ComboBox2.SelectedIndex To 0 Step -1

                If Integer.Parse(ComboBox2.Items(a)) <= dt_workdays.Count Then
                    ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so
                    ' this does not re-enter the handler.
                    ComboBox2.SelectedIndex = a
                    Exit For
                End If

            Next

        End If
        ' The ListBox1_Click call runs even when the selection was not changed.
        Call ListBox1_Click(ListBox1, e)


    End Sub


    ''' <summary>
    ''' Same clamp-and-redraw rule as ComboBox2, applied to the second period list, with the same
    ''' dt_ttl guard.
    ''' </summary>
    Private Sub ComboBox3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectionChangeCommitted
        If dt_ttl = 0 Then
            Exit Sub
        End If
        ' Items are parsed as Integer, so each item in this list must be numeric text.
        If Integer.Parse(ComboBox3.Items(ComboBox3.SelectedIndex)) > dt_workdays.Count Then
            For a As Integer = ComboBox3.SelectedIndex To 0 Step -1

                If Integer.Parse(ComboBox3.Items(a)) <= dt_workdays.Count Then
                    ComboBox3.SelectedIndex = a
                    Exit For
                End If

            Next

        End If
        Call ListBox1_Click(ListBox1, e)


    End Sub


    ''' <summary>
    ''' Enter in TextBox5 acts as a click on Button6; the KeyEventArgs is passed along as the
    ''' EventArgs.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Button6_Click(Button6, e)
        End If


    End Sub

    ''' <summary>
    ''' Opens a fixed web page in the default browser through the shell. It has no Handles clause,
    ''' so this declaration does not bind it to a menu item.
    ''' </summary>
    Private Sub MoneyExchangeHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Diagnostics.Process.Start("http://www.m2j.co.jp/market/historical.php")

    End Sub


    ''' <summary>
    ''' Passes the fixed argument "all" to addlistview2 unless Event_sw is set.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button14.Click
        If Event_sw Then
            Exit Sub
        End If
        Call addlistview2("all")


    End Sub

    ''' <summary>
    ''' Writes each ListBox1 entry as its own line, using the entry's text as it stands, to a .csv
    ''' file in the data folder; no heading line is written.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click

        If Event_sw Then
            Exit Sub
        End If

        Dim foutid As Integer

        Dim sfd As SaveFileDialog
        Dim path As String = Application.StartupPath

        If Not System.IO.Directory.Exists(path + "\data") Then
            System.IO.Directory.CreateDirectory(path + "\data")
        End If

        sfd = New SaveFileDialog
        sfd.InitialDirectory = path + "\data"

        sfd.FileName = "StockMeigara.csv"
        sfd.Filter = "ログファイル|*.csv|すべてのファイル(*.*)|*.*"
        sfd.Title = "保存するファイル名を入力してください"
        sfd.CheckFileExists = False
        sfd.CheckPathExists = False

        If sfd.ShowDialog() = DialogResult.OK Then

            errorflag = True
            '開くファイルを選択
            foutid = FreeFile()

            '後でwrite.write.linで書き込むので、こちらを実行
            FileOpen(foutid, sfd.FileName, OpenMode.Output)


            For i As Integer = 0 To ListBox1.Items.Count - 1
                ' PrintLine writes the item's string form, followed by a line break.
                PrintLine(foutid, ListBox1.Items(i))
            Next


            '開いたファイルを閉じる
            FileClose(foutid)

        End If
        sfd = Nothing

    End Sub


    ''' <summary>
    ''' Unlike the button saves, this dialog starts in the startup path itself rather than its data
    ''' folder, and the writing is left to save_file with the scope "All".
    ''' </summary>
    Private Sub SaveMasterAllToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveMasterAllToolStripMenuItem1.Click
        Dim sfd As New SaveFileDialog

        sfd.InitialDirectory = Application.StartupPath

        sfd.FileName = "stockmaster.csv"
        sfd.Filter = "ログファイル|*.csv|すべてのファイル(*.*)|*.*"
        sfd.Title = "保存するファイル名を入力してください"
        sfd.CheckFileExists = False
        sfd.CheckPathExists = False

        If sfd.ShowDialog() = DialogResult.OK Then

            errorflag = True

            ' errorflag is set just before this call, as in the other save handlers.
            Call save_file(sfd.FileName, "All")
        End If
        sfd = Nothing

    End Sub

    ''' <summary>
    ''' Same as the All save, but passes "600" to save_file; both suggest the same file name, so
    ''' saving one over the other replaces it unless the name is changed.
    ''' </summary>
    Private Sub SaveMaster600ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveMaster600ToolStripMenuItem.Click
        Dim sfd As New SaveFileDialog

        sfd.InitialDirectory = Application.StartupPath

        sfd.FileName = "stockmaster.csv"
        sfd.Filter = "ログファイル|*.csv|すべてのファイル(*.*)|*.*"
        sfd.Title = "保存するファイル名を入力してください"
        sfd.CheckFileExists = False
        sfd.CheckPathExists = False

        If sfd.ShowDialog() = DialogResult.OK Then

            errorflag = True
            Call save_file(sfd.FileName, "600")
        End If
        sfd = Nothing

    End Sub
End Class
