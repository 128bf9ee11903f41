' The form sets up its window, fixed data file names and dropdown choices at load. It then loads
' whichever data files exist and starts a timer. ListBox1 is the hub: its first two rows are cash
' deposit and withdrawal, and every later row is a stock row. A stock row's first tab-separated
' field is a numeric code. Clicking a stock row looks that code up in the dt_meigara and dt_kubun
' arrays, sets ComboBox4, and fills and redraws the chart through datalist and drawgraph.
' Double-click or Shift appends the row to the follow list ListBox4 and to the follow file,
' skipping rows already listed.
Option Explicit On
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses in this class attach to these controls' events.
    ''' </summary>
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SaveMasterAllToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveMaster600ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveMaster300ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveMaster100ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecordingFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LicenseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RakutenShokenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents RealStocksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ReadRecordingFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MakeRecordingFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button19 As System.Windows.Forms.Button

    Private Sub Form1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        ' Widens the form to the full primary screen width while keeping height 643, the same
        ' value Load uses for both minimum and maximum height; width is still capped at 3840.
        Me.Size = New System.Drawing.Size(Screen.PrimaryScreen.Bounds.Width, 643)

    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The splash is shown and refreshed before the blocking file reads so its text paints. It
        ' is closed only after loading finishes.
        SplashScreen1.Show()
        SplashScreen1.ApplicationTitle.Text = "Stock One Thousand"
        SplashScreen1.Copyright.Text = "By 山田太郎"
        SplashScreen1.Refresh()

        ' Centers the form. "/" gives a Double that is rounded to Integer for Point, e.g. (1920 -
        ' 775) / 2 = 572.5 becomes 572 under banker's rounding.
        Me.Location = New Point((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2, (Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2)

        ' Minimum and maximum heights are equal, so the user can resize only the width, from 775
        ' up to 3840.
        Me.MinimumSize = New System.Drawing.Size(775, 643)
        Me.MaximumSize = New System.Drawing.Size(3840, 643)

        ' Relative names, so every file is read and written in the current working directory.
        file_record = "StockRecording.rec"
        file_master = "StockMaster.csv"
        file_meigara = "StockMeigara.csv"
        file_follow = "StockFollow.txt"
        file_setsumei = "stock銘柄リスト.txt"
        file_real = "StockReal.ral"

        Label14.Text = "Total P/L : "

        Label16.Text = "No. of Items"
        Label17.Text = ""
        Label18.Text = ""
        Label19.Text = ""
        Label20.Text = ""

        ToolTip1.SetToolTip(Chart1, "ここへ日次データをドラッグ&ドロップします。複数のファイルで可能です。" & vbCrLf &
                                      "Shift+Alt+F でOneNoteに日付を追加すれば、グラフのクリックで日付がクリップボードに入るので、検索に使える")

        ComboBox1.Items.Add("200")
        ComboBox1.Items.Add("400")
        ComboBox1.Items.Add("600")
        ComboBox1.Items.Add("800")
        ComboBox1.Items.Add("1000")
        ComboBox1.Items.Add("Over")
        ' Index 2 preselects "600"; later defaults are "5" (ComboBox2), "25" (ComboBox3), "1"
        ' (ComboBox4) and "30%" (ComboBox5).
        ComboBox1.SelectedIndex = 2

        ComboBox2.Items.Add("5")
        ComboBox2.Items.Add("10")
        ComboBox2.Items.Add("15")
        ComboBox2.Items.Add("20")
        ComboBox2.Items.Add("25")
        ComboBox2.Items.Add("50")
        ComboBox2.Items.Add("75")
        ComboBox2.Items.Add("100")
        ComboBox2.SelectedIndex = 0

        ComboBox3.Items.Add("5")
        ComboBox3.Items.Add("10")
        ComboBox3.Items.Add("15")
        ComboBox3.Items.Add("20")
        ComboBox3.Items.Add("25")
        ComboBox3.Items.Add("50")
        ComboBox3.Items.Add("75")
        ComboBox3.Items.Add("100")
        ComboBox3.SelectedIndex = 4

        ' ComboBox4 indices 0 to 3 stand for division values 1 to 4; ListBox1_Click selects index
        ' dt_kubun - 1.
        ComboBox4.Items.Add("1")
        ComboBox4.Items.Add("2")
        ComboBox4.Items.Add("3")
        ComboBox4.Items.Add("4")
        ComboBox4.SelectedIndex = 0

        ComboBox5.Items.Add("0%")
        ComboBox5.Items.Add("10%")
        ComboBox5.Items.Add("20%")
        ComboBox5.Items.Add("30%")
        ComboBox5.Items.Add("40%")
        ComboBox5.Items.Add("50%")
        ComboBox5.Items.Add("60%")
        ComboBox5.Items.Add("70%")
        ComboBox5.Items.Add("80%")
        ComboBox5.Items.Add("90%")
        ComboBox5.Items.Add("100%")
        ComboBox5.SelectedIndex = 3

        ' Each file is loaded only if present, so a first run with no files starts with empty
        ' lists rather than failing.
        If System.IO.File.Exists(file_meigara) Then
            meigararead(file_meigara)
        End If

        If System.IO.File.Exists(file_master) Then
            read_file(file_master)
        End If

        If System.IO.File.Exists(file_record) Then
            file_record_read(file_record)
        End If

        If System.IO.File.Exists(file_follow) Then
            meigararead2(file_follow)
        End If

        ' Nothing compared with an Integer means 0, so this tests for a non-empty list; "And"
        ' evaluates both sides. Index 2 is the first stock row after the two cash rows.
        If dt_ttl <> 0 And ListBox1.Items.Count <> Nothing Then ListBox1.SelectedIndex = 2
        ' Called directly, even when nothing is selected; the handler then exits early.
        ListBox1_Click(ListBox1, e)

        SplashScreen1.Close()

        ' The timer starts only after all files are loaded and the first row is shown.
        Timer1.Interval = 40
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Public so Load can call it with ListBox1 as sender; it reconfigures Button5, Button7 and the
    ''' labels for the selected row type.
    ''' </summary>
    Public Sub ListBox1_Click(sender As Object, e As EventArgs) Handles ListBox1.Click
        ' Count = Nothing is true when the list has zero items.
        If ListBox1.Items.Count = Nothing Then Exit Sub

        If ListBox1.SelectedIndex = -1 Then
            Exit Sub
        End If

        Label4.ForeColor = Color.Black
        Label4.Text = "Status:"

        ' Row 0 allows only deposit and row 1 only withdrawal; both hide the price field and treat
        ' the entry as an amount, not a share count.
        If ListBox1.SelectedIndex = 0 Then
            Label13.Visible = False
            TextBox6.Visible = False

            Button5.Text = "入金"
            Button5.Enabled = True
            Button7.Text = "出金"
            Button7.Enabled = False
            Label12.Text = "Amount"
        ElseIf ListBox1.SelectedIndex = 1 Then
            Label13.Visible = False
            TextBox6.Visible = False

            Button5.Text = "入金"
            Button5.Enabled = False
            Button7.Text = "出金"
            Button7.Enabled = True
            Label12.Text = "Amount"
        Else
            Label13.Visible = True
            TextBox6.Visible = True

            Button5.Text = "Sell"
            Button5.Enabled = True
            Button7.Text = "Buy"
            Button7.Enabled = True
            Label12.Text = "Stocks"

            If ListBox1.SelectedIndex <> -1 Then

                Dim arr() As String
                ' Int32.Parse throws if the first field is not numeric, so stock rows must begin
                ' with their code.
                arr = Strings.Split(ListBox1.Items(ListBox1.SelectedIndex), vbTab)

                ' Scans the 1-based arrays from dt_ttl down to 1 and stops at the first match from
                ' the end. If no code matches, ComboBox4 keeps its current choice. Example:
                ' dt_kubun 3 selects index 2, shown as "3".
                Dim counter As Double
                counter = dt_ttl
                Do Until counter < 1
                    If Int32.Parse(arr(0)) = dt_meigara(counter) Then

                        ComboBox4.SelectedIndex = dt_kubun(counter) - 1
                        Exit Do
                    End If
                    counter = counter - 1
                Loop

                ' datalist must run before drawgraph so the graph draws the newly loaded code.
                datalist(Int32.Parse(arr(0)))
                drawgraph()

                ' Puts the code on the clipboard for pasting elsewhere.
                Clipboard.SetText(arr(0))

            End If

            ' An empty ListView3 after datalist is treated as a wrong market division choice, and
            ' the user is warned.
            If ListView3.Items.Count = Nothing Then
                MsgBox("市場区分の選択が適当ではないようです")
            End If
        End If
    End Sub

    Private Sub ListBox1_ContextMenuStripChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.ContextMenuStripChanged

    End Sub

    ''' <summary>
    ''' Adds the double-clicked stock to the follow list. Duplicates are matched on the code field
    ''' only.
    ''' </summary>
    Private Sub ListBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick

        If ListBox1.SelectedIndex = -1 Then Exit Sub

        Dim arr() As String
        arr = Strings.Split(ListBox1.Items(ListBox1.SelectedIndex), vbTab)

        Dim num, n As Integer
        Dim yesno As String
        num = ListBox4.Items.Count

        yesno = "no"

        For n = 0 To num - 1

            Dim arr2() As String
            arr2 = Strings.Split(ListBox4.Items(n), vbTab)

            If arr2(0) = arr(0) Then
                yesno = "yes"
                Exit For
            End If

        Next

        If yesno = "no" Then
            Dim rec As String
            ' Only the code and the following field are kept, joined by a tab, matching the row
            ' layout that the duplicate check splits.
            rec = arr(0) & vbTab & arr(1)
            ListBox4.Items.Add(rec)
            ' save_file3 receives the follow file name and this single row as its record.
            save_file3(file_follow, rec)
        End If

    End Sub

    ''' <summary>
    ''' Only the first of the dropped files is read, as a code list through meigararead.
    ''' </summary>
    Private Sub ListBox1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox1.DragDrop
        Dim filename As Object = e.Data.GetData(DataFormats.FileDrop)
        meigararead(filename(0))
    End Sub


    Private Sub ListBox1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox1.DragEnter
        ' Only file drops get the Copy effect; anything else shows the no-drop cursor, and
        ' DragDrop does not fire for it.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub ListBox1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyUp

        If ListBox1.Items.Count = Nothing Then Exit Sub


        If ListBox1.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' KeyData equals ShiftKey only when Shift is released by itself with no other modifier.
        If e.KeyData = Keys.ShiftKey Then

            Dim num, n As Integer
            Dim yesno As String
            yesno = "no"

            num = ListBox4.Items.Count

            Dim moji As String
            moji = ListBox1.Items(ListBox1.SelectedIndex)

            ' Unlike the double-click path, this compares the whole row text and stores the whole
            ' row, so two rows with the same code but different text count as different.
            For n = 0 To num - 1
                If ListBox4.Items(n) = moji Then
                    yesno = "yes"
                    Exit For
                End If
            Next

            If yesno = "no" Then
                ListBox4.Items.Add(moji)
                save_file3(file_follow, moji)
            End If

        End If
    End Sub

    Private Sub ListBox1_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles ListBox1.MeasureItem

    End Sub

End Class
