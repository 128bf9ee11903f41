<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series5 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadMasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveMasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveMasterAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveMasterAllToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveMaster600ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveMaster300ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveMaster100ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecordingFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadRecordingFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MakeRecordingFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.EndToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DateResetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RealStocksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RakutenShokenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader25 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader28 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader19 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader20 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader21 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader22 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader23 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader24 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RecordsortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.TaskToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(759, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReadMasterToolStripMenuItem, Me.ToolStripMenuItem1, Me.SaveMasterToolStripMenuItem, Me.SaveMasterAllToolStripMenuItem, Me.ToolStripMenuItem2, Me.RecordingFileToolStripMenuItem, Me.ToolStripMenuItem3, Me.EndToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ReadMasterToolStripMenuItem
        '
        Me.ReadMasterToolStripMenuItem.Name = "ReadMasterToolStripMenuItem"
        Me.ReadMasterToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.ReadMasterToolStripMenuItem.Text = "Read Master"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(169, 6)
        '
        'SaveMasterToolStripMenuItem
        '
        Me.SaveMasterToolStripMenuItem.Enabled = False
        Me.SaveMasterToolStripMenuItem.Name = "SaveMasterToolStripMenuItem"
        Me.SaveMasterToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.SaveMasterToolStripMenuItem.Text = "Save Master (1000)"
        '
        'SaveMasterAllToolStripMenuItem
        '
        Me.SaveMasterAllToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveMasterAllToolStripMenuItem1, Me.SaveMaster600ToolStripMenuItem, Me.SaveMaster300ToolStripMenuItem, Me.SaveMaster100ToolStripMenuItem})
        Me.SaveMasterAllToolStripMenuItem.Enabled = False
        Me.SaveMasterAllToolStripMenuItem.Name = "SaveMasterAllToolStripMenuItem"
        Me.SaveMasterAllToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.SaveMasterAllToolStripMenuItem.Text = "Save Master"
        '
        'SaveMasterAllToolStripMenuItem1
        '
        Me.SaveMasterAllToolStripMenuItem1.Name = "SaveMasterAllToolStripMenuItem1"
        Me.SaveMasterAllToolStripMenuItem1.Size = New System.Drawing.Size(166, 22)
        Me.SaveMasterAllToolStripMenuItem1.Text = "Save Master(All)"
        '
        'SaveMaster600ToolStripMenuItem
        '
        Me.SaveMaster600ToolStripMenuItem.Name = "SaveMaster600ToolStripMenuItem"
        Me.SaveMaster600ToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.SaveMaster600ToolStripMenuItem.Text = "Save Master (600)"
        '
        'SaveMaster300ToolStripMenuItem
        '
        Me.SaveMaster300ToolStripMenuItem.Name = "SaveMaster300ToolStripMenuItem"
        Me.SaveMaster300ToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.SaveMaster300ToolStripMenuItem.Text = "Save Master (300)"
        '
        'SaveMaster100ToolStripMenuItem
        '
        Me.SaveMaster100ToolStripMenuItem.Name = "SaveMaster100ToolStripMenuItem"
        Me.SaveMaster100ToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.SaveMaster100ToolStripMenuItem.Text = "Save Master (100)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(169, 6)
        '
        'RecordingFileToolStripMenuItem
        '
        Me.RecordingFileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReadRecordingFileToolStripMenuItem, Me.MakeRecordingFileToolStripMenuItem})
        Me.RecordingFileToolStripMenuItem.Name = "RecordingFileToolStripMenuItem"
        Me.RecordingFileToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.RecordingFileToolStripMenuItem.Text = "Recording File"
        '
        'ReadRecordingFileToolStripMenuItem
        '
        Me.ReadRecordingFileToolStripMenuItem.Name = "ReadRecordingFileToolStripMenuItem"
        Me.ReadRecordingFileToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.ReadRecordingFileToolStripMenuItem.Text = "Read New Recording File"
        '
        'MakeRecordingFileToolStripMenuItem
        '
        Me.MakeRecordingFileToolStripMenuItem.Name = "MakeRecordingFileToolStripMenuItem"
        Me.MakeRecordingFileToolStripMenuItem.Size = New System.Drawing.Size(217, 22)
        Me.MakeRecordingFileToolStripMenuItem.Text = "Make Empty Recording File"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(169, 6)
        '
        'EndToolStripMenuItem
        '
        Me.EndToolStripMenuItem.Name = "EndToolStripMenuItem"
        Me.EndToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.EndToolStripMenuItem.Text = "End"
        '
        'TaskToolStripMenuItem
        '
        Me.TaskToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WindowsToolStripMenuItem, Me.DateResetToolStripMenuItem, Me.RealStocksToolStripMenuItem})
        Me.TaskToolStripMenuItem.Name = "TaskToolStripMenuItem"
        Me.TaskToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.TaskToolStripMenuItem.Text = "Task"
        '
        'WindowsToolStripMenuItem
        '
        Me.WindowsToolStripMenuItem.Enabled = False
        Me.WindowsToolStripMenuItem.Name = "WindowsToolStripMenuItem"
        Me.WindowsToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.WindowsToolStripMenuItem.Text = "Plus_Windows"
        '
        'DateResetToolStripMenuItem
        '
        Me.DateResetToolStripMenuItem.Enabled = False
        Me.DateResetToolStripMenuItem.Name = "DateResetToolStripMenuItem"
        Me.DateResetToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.DateResetToolStripMenuItem.Text = "Data_&&_Graph"
        '
        'RealStocksToolStripMenuItem
        '
        Me.RealStocksToolStripMenuItem.Enabled = False
        Me.RealStocksToolStripMenuItem.Name = "RealStocksToolStripMenuItem"
        Me.RealStocksToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.RealStocksToolStripMenuItem.Text = "Real_Stocks"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WebDataToolStripMenuItem, Me.RakutenShokenToolStripMenuItem, Me.ToolStripMenuItem4, Me.LicenseToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'WebDataToolStripMenuItem
        '
        Me.WebDataToolStripMenuItem.Name = "WebDataToolStripMenuItem"
        Me.WebDataToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.WebDataToolStripMenuItem.Text = "Web_Stock_Data"
        '
        'RakutenShokenToolStripMenuItem
        '
        Me.RakutenShokenToolStripMenuItem.Name = "RakutenShokenToolStripMenuItem"
        Me.RakutenShokenToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.RakutenShokenToolStripMenuItem.Text = "Rakuten_Shoken"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(158, 6)
        '
        'LicenseToolStripMenuItem
        '
        Me.LicenseToolStripMenuItem.ForeColor = System.Drawing.Color.Red
        Me.LicenseToolStripMenuItem.Name = "LicenseToolStripMenuItem"
        Me.LicenseToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.LicenseToolStripMenuItem.Text = "License"
        '
        'Chart1
        '
        Me.Chart1.AllowDrop = True
        ChartArea2.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea2)
        Legend2.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend2)
        Me.Chart1.Location = New System.Drawing.Point(0, 25)
        Me.Chart1.Name = "Chart1"
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Candlestick
        Series2.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Series2.Legend = "Legend1"
        Series2.Name = "株価"
        Series2.YValuesPerPoint = 6
        Series3.ChartArea = "ChartArea1"
        Series3.Legend = "Legend1"
        Series3.Name = "Series2"
        Series4.ChartArea = "ChartArea1"
        Series4.Legend = "Legend1"
        Series4.Name = "Series3"
        Series5.ChartArea = "ChartArea1"
        Series5.Legend = "Legend1"
        Series5.Name = "Series4"
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Series.Add(Series3)
        Me.Chart1.Series.Add(Series4)
        Me.Chart1.Series.Add(Series5)
        Me.Chart1.Size = New System.Drawing.Size(758, 320)
        Me.Chart1.TabIndex = 1
        Me.Chart1.Text = "Chart1"
        Me.ToolTip1.SetToolTip(Me.Chart1, "ここへ日次データをドラッグ&ドロップします。　")
        '
        'ListBox1
        '
        Me.ListBox1.AllowDrop = True
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(541, 351)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(217, 148)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.ListBox1, "StockMeigara.csvを起動時に読み込みます。銘柄ファイルをここへドラッグ＆ド" & _
        "ロップそても表示を変更できます。")
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(113, 583)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(107, 19)
        Me.DateTimePicker2.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.DateTimePicker2, "グラフに表示する直近の日付です")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 568)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Data Start Date"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(141, 568)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "End Date"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(541, 583)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(140, 19)
        Me.TextBox1.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.TextBox1, "銘柄コードまたは、銘柄名の一部を使って検索します")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(544, 568)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 12)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "↓Select Code"
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 12
        Me.ListBox2.Location = New System.Drawing.Point(0, 702)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(299, 88)
        Me.ListBox2.TabIndex = 10
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 538)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(535, 19)
        Me.ProgressBar1.TabIndex = 11
        Me.ProgressBar1.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(226, 583)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(55, 20)
        Me.ComboBox1.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.ComboBox1, "データ枠の大きさを選択します。内部データの大きさには、関係しません。")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(227, 568)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 12)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Data Size"
        '
        'ListView2
        '
        Me.ListView2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader25, Me.ColumnHeader28})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.HideSelection = False
        Me.ListView2.LabelEdit = True
        Me.ListView2.Location = New System.Drawing.Point(764, 351)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(559, 226)
        Me.ListView2.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.ListView2, "データの修正が必要な時は、StockRecording.txtを直接Editorを使って修正します")
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "形"
        Me.ColumnHeader10.Width = 30
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "取引日"
        Me.ColumnHeader11.Width = 80
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "銘柄"
        Me.ColumnHeader12.Width = 120
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Code"
        Me.ColumnHeader13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader13.Width = 55
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "株数"
        Me.ColumnHeader14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader14.Width = 55
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "実行時単価"
        Me.ColumnHeader15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader15.Width = 75
        '
        'ColumnHeader25
        '
        Me.ColumnHeader25.Text = "P/L"
        Me.ColumnHeader25.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ColumnHeader28
        '
        Me.ColumnHeader28.Text = "評価単価"
        Me.ColumnHeader28.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ListView3
        '
        Me.ListView3.AllowDrop = True
        Me.ListView3.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader16, Me.ColumnHeader17, Me.ColumnHeader18, Me.ColumnHeader19, Me.ColumnHeader20, Me.ColumnHeader21, Me.ColumnHeader22, Me.ColumnHeader23, Me.ColumnHeader24})
        Me.ListView3.FullRowSelect = True
        Me.ListView3.GridLines = True
        Me.ListView3.HideSelection = False
        Me.ListView3.Location = New System.Drawing.Point(0, 351)
        Me.ListView3.MultiSelect = False
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(535, 207)
        Me.ListView3.TabIndex = 28
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "No."
        Me.ColumnHeader16.Width = 35
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "日付"
        Me.ColumnHeader17.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader17.Width = 80
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "銘柄"
        Me.ColumnHeader18.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader18.Width = 40
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "区分"
        Me.ColumnHeader19.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader19.Width = 40
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "始値"
        Me.ColumnHeader20.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader20.Width = 55
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "高値"
        Me.ColumnHeader21.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader21.Width = 55
        '
        'ColumnHeader22
        '
        Me.ColumnHeader22.Text = "安値"
        Me.ColumnHeader22.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader22.Width = 55
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Text = "終値"
        Me.ColumnHeader23.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader23.Width = 55
        '
        'ColumnHeader24
        '
        Me.ColumnHeader24.Text = "出来高"
        Me.ColumnHeader24.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader24.Width = 80
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(287, 583)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(55, 20)
        Me.ComboBox2.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.ComboBox2, "緑のグラフです")
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(348, 583)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(55, 20)
        Me.ComboBox3.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.ComboBox3, "ピンクのグラフです")
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(53, 308)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(54, 19)
        Me.TextBox5.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.TextBox5, "ダブルクリックでクリアできます。")
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(5, 306)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(42, 22)
        Me.Button6.TabIndex = 35
        Me.Button6.Text = "Draw"
        Me.ToolTip1.SetToolTip(Me.Button6, "入力された価格をグラフに追加します。")
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(302, 568)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(87, 12)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Moving Average"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(1555, 587)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(188, 12)
        Me.Label11.TabIndex = 38
        Me.Label11.Text = "Copy&&Past (Ctrl+A, Ctrl+C, Ctrl+V) "
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Enabled = False
        Me.DateTimePicker1.Location = New System.Drawing.Point(0, 583)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(107, 19)
        Me.DateTimePicker1.TabIndex = 4
        Me.DateTimePicker1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.DateTimePicker1, "データの最終日です。")
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(541, 522)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(45, 22)
        Me.Button5.TabIndex = 39
        Me.Button5.Text = "Sell"
        Me.ToolTip1.SetToolTip(Me.Button5, "銘柄を選択した後、数字と日付の記録を残します")
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(587, 522)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(45, 22)
        Me.Button7.TabIndex = 40
        Me.Button7.Text = "Buy"
        Me.ToolTip1.SetToolTip(Me.Button7, "銘柄を選択した後、数字と日付の記録を残します")
        Me.Button7.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(638, 523)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(55, 19)
        Me.TextBox4.TabIndex = 41
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(700, 523)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(55, 19)
        Me.TextBox6.TabIndex = 42
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(641, 511)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 12)
        Me.Label12.TabIndex = 43
        Me.Label12.Text = "Stocks"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(703, 511)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 12)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "U.Price"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(546, 547)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 12)
        Me.Label4.TabIndex = 45
        Me.Label4.Text = "Status:"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(1009, 581)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(54, 22)
        Me.Button8.TabIndex = 47
        Me.Button8.Text = "買い"
        Me.ToolTip1.SetToolTip(Me.Button8, "買いだけのデータを表示します")
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(1067, 581)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(54, 22)
        Me.Button9.TabIndex = 48
        Me.Button9.Text = "全体"
        Me.ToolTip1.SetToolTip(Me.Button9, "データを表示します")
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(952, 581)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(54, 22)
        Me.Button10.TabIndex = 49
        Me.Button10.Text = "売り"
        Me.ToolTip1.SetToolTip(Me.Button10, "売りだけのデータを表示します")
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(836, 581)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(54, 22)
        Me.Button11.TabIndex = 50
        Me.Button11.Text = "入金"
        Me.ToolTip1.SetToolTip(Me.Button11, "入金だけのデータを表示します")
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(894, 581)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(54, 22)
        Me.Button12.TabIndex = 51
        Me.Button12.Text = "出金"
        Me.ToolTip1.SetToolTip(Me.Button12, "出金だけのデータを表示します")
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(1195, 588)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(44, 12)
        Me.Label14.TabIndex = 52
        Me.Label14.Text = "Label14"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RecordsortToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(137, 26)
        '
        'RecordsortToolStripMenuItem
        '
        Me.RecordsortToolStripMenuItem.Name = "RecordsortToolStripMenuItem"
        Me.RecordsortToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.RecordsortToolStripMenuItem.Text = "Record_sort"
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.ItemHeight = 12
        Me.ListBox4.Location = New System.Drawing.Point(1329, 351)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(217, 232)
        Me.ListBox4.Sorted = True
        Me.ListBox4.TabIndex = 53
        Me.ToolTip1.SetToolTip(Me.ListBox4, "銘柄リストをダブルクリックする事で、ここにデータを取り込めます")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(1334, 587)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(191, 12)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "Follow Item (Double Click from List)"
        '
        'ListView1
        '
        Me.ListView1.AllowDrop = True
        Me.ListView1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(1552, 351)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(559, 226)
        Me.ListView1.TabIndex = 55
        Me.ToolTip1.SetToolTip(Me.ListView1, "Edgeを使います。Yahooファイナンスの余白をクリックして、Ctrl+A、Ctrl+Cを押し" & _
        "、次にここをクリックしてからCtrl+Vでデータを取り込みます")
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 331)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(137, 12)
        Me.Label7.TabIndex = 56
        Me.Label7.Text = "Drop Daily Data on Graph"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(1864, 581)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 22)
        Me.Button1.TabIndex = 57
        Me.Button1.Text = "Clear Table"
        Me.ToolTip1.SetToolTip(Me.Button1, "新しい表を貼り付ける前に表をクリアします")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(1948, 581)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 22)
        Me.Button2.TabIndex = 58
        Me.Button2.Text = "Save Table"
        Me.ToolTip1.SetToolTip(Me.Button2, "表をファイルに保存します")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(2032, 581)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(80, 22)
        Me.Button3.TabIndex = 59
        Me.Button3.Text = "Load Table"
        Me.ToolTip1.SetToolTip(Me.Button3, "ファイルに保存された表を読み込みます")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(452, 582)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(80, 22)
        Me.Button4.TabIndex = 60
        Me.Button4.Text = "Save Table"
        Me.ToolTip1.SetToolTip(Me.Button4, "表示された銘柄のデータをstockdatatable銘柄コード.txt名でファイルに保存します。")
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(687, 582)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(70, 22)
        Me.Button13.TabIndex = 61
        Me.Button13.Text = "Save List"
        Me.ToolTip1.SetToolTip(Me.Button13, "表示されている銘柄リストをファイルに保存します。")
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(551, 511)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 12)
        Me.Label8.TabIndex = 62
        Me.Label8.Text = "Recording"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(767, 587)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 12)
        Me.Label9.TabIndex = 63
        Me.Label9.Text = "Recording"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(147, 330)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(98, 16)
        Me.CheckBox1.TabIndex = 64
        Me.CheckBox1.Text = "Zero Suppress"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(1137, 581)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(54, 22)
        Me.Button14.TabIndex = 65
        Me.Button14.Text = "再計算"
        Me.ToolTip1.SetToolTip(Me.Button14, "データ全体の損益をEnd Dateの日付で計算します。")
        Me.Button14.UseVisualStyleBackColor = True
        '
        'ComboBox4
        '
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(409, 583)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(37, 20)
        Me.ComboBox4.TabIndex = 66
        Me.ToolTip1.SetToolTip(Me.ComboBox4, "1: 東証１部、2:東証2部、3:マザーズ、4:東証JQS")
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(414, 568)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(24, 12)
        Me.Label15.TabIndex = 67
        Me.Label15.Text = "Div."
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(256, 331)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(44, 12)
        Me.Label16.TabIndex = 68
        Me.Label16.Text = "Label16"
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(112, 565)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(28, 18)
        Me.Button15.TabIndex = 71
        Me.Button15.Text = "←"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(193, 565)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(28, 18)
        Me.Button16.TabIndex = 72
        Me.Button16.Text = "→"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(1749, 581)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(111, 22)
        Me.Button18.TabIndex = 74
        Me.Button18.Text = "Yahoo Finance"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button19)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.ComboBox5)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.ListBox3)
        Me.GroupBox1.Controls.Add(Me.Button20)
        Me.GroupBox1.Controls.Add(Me.Button17)
        Me.GroupBox1.Location = New System.Drawing.Point(2117, 351)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(104, 247)
        Me.GroupBox1.TabIndex = 75
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Candidate"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(64, 64)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(44, 12)
        Me.Label20.TabIndex = 8
        Me.Label20.Text = "Label20"
        '
        'ComboBox5
        '
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(9, 60)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(50, 20)
        Me.ComboBox5.TabIndex = 7
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(9, 99)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(44, 12)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = "Label19"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(9, 114)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(44, 12)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "Label18"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(9, 85)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(44, 12)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Label17"
        '
        'ListBox3
        '
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.ItemHeight = 12
        Me.ListBox3.Location = New System.Drawing.Point(9, 152)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(89, 88)
        Me.ListBox3.TabIndex = 3
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(9, 37)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(80, 20)
        Me.Button20.TabIndex = 2
        Me.Button20.Text = "計算開始"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(9, 15)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(80, 20)
        Me.Button17.TabIndex = 0
        Me.Button17.Text = "計算開始日"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(9, 130)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(80, 20)
        Me.Button19.TabIndex = 9
        Me.Button19.Text = "AND Yahoo"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(759, 604)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ListBox4)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ListView3)
        Me.Controls.Add(Me.ListView2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DateTimePicker2)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stock One Thousand"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReadMasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EndToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TaskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WebDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader25 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader28 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader21 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader22 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader23 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader24 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents RecordsortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
