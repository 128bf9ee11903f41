' Stand-in for the chart control of System.Windows.Forms.DataVisualization, whose Mono build is a
' skeleton that throws NotImplementedException. A plain renderer with only the members Stock1
' calls: it binds series to a DataSet, paints candles, columns, lines and points, and hit-tests
' the points it painted.
Imports System.ComponentModel
Imports System.Linq

''' <summary>
''' Four chart types only; the library's SeriesChartType has many more members, so Line, Column and
''' Candlestick carry other numeric values there.
''' </summary>
Public Enum SeriesChartType
    Point
    Line
    Column
    Candlestick
End Enum

Public Enum AxisType
    Primary
    Secondary
End Enum

''' <summary>
''' Two members only; the library's ChartElementType also names axes, titles, legends, the plotting
''' area and more.
''' </summary>
Public Enum ChartElementType
    [Nothing]
    DataPoint
End Enum

Public Enum ChartDashStyle
    NotSet
    Dash
End Enum

Public Class Grid
    Public Property Enabled As Boolean = True
    Public Property Interval As Double
    Public Property LineDashStyle As ChartDashStyle
End Class

Public Class Axis
    Public Property Minimum As Double = Double.NaN
    Public Property Maximum As Double = Double.NaN
    Public ReadOnly Property MajorGrid As New Grid
    Public ReadOnly Property MinorGrid As New Grid With {.Enabled = False}
End Class

Public Class ChartArea
    Public Property Name As String
    Public ReadOnly Property AxisX As New Axis
    Public ReadOnly Property AxisY As New Axis
    Public ReadOnly Property AxisY2 As New Axis
End Class

Public Class Legend
    Public Property Name As String
End Class

Public Class DataPoint
    Public Property XValue As Double
    Public Property YValues As Double()
    ' Text of a non-numeric X value, and whether the bound row had an empty cell.
    Friend AxisLabel As String
    ''' <summary>
    ''' AxisLabel and IsEmpty are Friend fields here; in the library both are public properties of
    ''' DataPoint.
    ''' </summary>
    Friend IsEmpty As Boolean
End Class

Public Class DataPointCollection
    Inherits Collection(Of DataPoint)

    ''' <summary>
    ''' A Sub taking only doubles here; the library's AddXY takes objects and returns the index of
    ''' the new point.
    ''' </summary>
    Public Sub AddXY(ByVal xValue As Double, ByVal yValue As Double)
        Add(New DataPoint With {.XValue = xValue, .YValues = New Double() {yValue}})
    End Sub
End Class

Public Class Series
    Public Property Name As String
    Public Property ChartArea As String
    Public Property Legend As String
    Public Property ChartType As SeriesChartType = SeriesChartType.Column
    ''' <summary>
    ''' Every series defaults to SteelBlue here; in the library the colour is empty until the
    ''' chart's palette assigns one.
    ''' </summary>
    Public Property Color As Color = Color.SteelBlue
    Public Property YValuesPerPoint As Integer = 1
    Public Property XValueMember As String = ""
    Public Property YValueMembers As String = ""
    Public Property YAxisType As AxisType = AxisType.Primary
    Public Property IsVisibleInLegend As Boolean = True
    Public ReadOnly Property Points As New DataPointCollection
End Class

Public Class SeriesCollection
    Inherits Collection(Of Series)

    Public Overloads Function Add(ByVal name As String) As Series
        Dim s As New Series With {.Name = name}
        Add(s)
        Return s
    End Function
End Class

Public Class HitTestResult
    Public Property ChartElementType As ChartElementType = ChartElementType.Nothing
    Public Property Series As Series
    Public Property PointIndex As Integer = -1
End Class

Public Class Chart
    Inherits Control
    Implements ISupportInitialize

    Private _dataSource As Object
    Private bindPending As Boolean

    Public ReadOnly Property ChartAreas As New Collection(Of ChartArea)
    Public ReadOnly Property Legends As New Collection(Of Legend)
    Public ReadOnly Property Series As New SeriesCollection
    ''' <summary>
    ''' Titles holds plain strings here; the library's Titles holds Title objects.
    ''' </summary>
    Public ReadOnly Property Titles As New Collection(Of String)

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.White
    End Sub

    Public Property DataSource As Object
        Get
            Return _dataSource
        End Get
        Set(ByVal value As Object)
            _dataSource = value
            bindPending = True
            Invalidate()
        End Set
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    ' Fills each series that names YValueMembers from the first table of the DataSet: one point
    ' per row, Y values in the order the members are named; an empty cell gives an empty point.
    Public Sub DataBind()
        bindPending = False
        Dim ds As DataSet = TryCast(_dataSource, DataSet)
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then Exit Sub
        Dim table As DataTable = ds.Tables(0)
        For Each s As Series In Series
            If s.YValueMembers.Trim() = "" Then Continue For
            Dim members() As String = s.YValueMembers.Split(","c)
            s.Points.Clear()
            For Each row As DataRow In table.Rows
                Dim p As New DataPoint With {.YValues = New Double(members.Length - 1) {}}
                If s.XValueMember <> "" Then
                    Dim x As Object = row(s.XValueMember)
                    If TypeOf x Is String Then
                        p.AxisLabel = CStr(x)
                    ElseIf Not IsDBNull(x) Then
                        p.XValue = Convert.ToDouble(x)
                    End If
                End If
                For k As Integer = 0 To members.Length - 1
                    Dim y As Object = row(members(k).Trim())
                    If IsDBNull(y) Then
                        p.IsEmpty = True
                    Else
                        p.YValues(k) = Convert.ToDouble(y)
                    End If
                Next
                s.Points.Add(p)
            Next
        Next
        Invalidate()
    End Sub

    Private Sub BindIfPending()
        If bindPending Then DataBind()
    End Sub

    ' ---- geometry shared by painting and hit testing ----

    Private Function TitleHeight() As Integer
        Return Titles.Count * (Font.Height + 4)
    End Function

    Private Function PlotArea() As Rectangle
        Dim top As Integer = 10 + TitleHeight()
        Return New Rectangle(55, top, Math.Max(1, Width - 110), Math.Max(1, Height - top - 30))
    End Function

    ' X by numeric value when some point has a numeric X and no label (a scatter), else by index
    ' in slots as wide as the longest series allows. Measured before each paint and hit test.
    Private numericX As Boolean
    Private minX, maxX As Double
    Private slots As Integer

    Private Sub MeasureX()
        numericX = False : slots = 1
        minX = Double.MaxValue : maxX = Double.MinValue
        For Each s As Series In Series
            slots = Math.Max(slots, s.Points.Count)
            For Each p As DataPoint In s.Points
                If p.AxisLabel Is Nothing AndAlso p.XValue <> 0 Then numericX = True
                minX = Math.Min(minX, p.XValue) : maxX = Math.Max(maxX, p.XValue)
            Next
        Next
        If maxX <= minX Then maxX = minX + 1
    End Sub

    Private Function PointX(ByVal s As Series, ByVal i As Integer, ByVal area As Rectangle) As Single
        If numericX Then Return CSng(area.Left + 6 + (s.Points(i).XValue - minX) / (maxX - minX) * (area.Width - 12))
        Return CSng(area.Left + (i + 0.5) * area.Width / slots)
    End Function

    ' The Y range of a series: its axis's Minimum/Maximum where set, else the data of the series
    ' on that axis (the primary axis pools all of its series; a secondary series keeps its own).
    Private Sub YRange(ByVal s As Series, ByRef min As Double, ByRef max As Double)
        Dim axis As Axis = If(ChartAreas.Count = 0, New Axis,
                              If(s.YAxisType = AxisType.Primary, ChartAreas(0).AxisY, ChartAreas(0).AxisY2))
        min = Double.MaxValue : max = Double.MinValue
        For Each other As Series In Series
            If other Is s OrElse (s.YAxisType = AxisType.Primary AndAlso other.YAxisType = AxisType.Primary) Then
                For Each p As DataPoint In other.Points
                    If p.IsEmpty Then Continue For
                    For Each y As Double In p.YValues
                        min = Math.Min(min, y) : max = Math.Max(max, y)
                    Next
                Next
                If other.ChartType = SeriesChartType.Column Then min = Math.Min(min, 0)
            End If
        Next
        If Not Double.IsNaN(axis.Minimum) Then min = axis.Minimum
        If Not Double.IsNaN(axis.Maximum) Then max = axis.Maximum
        If min = Double.MaxValue Then min = 0
        If max <= min Then max = min + 1
    End Sub

    Private Function ToY(ByVal v As Double, ByVal min As Double, ByVal max As Double, ByVal area As Rectangle) As Single
        Return CSng(area.Bottom - 6 - (v - min) / (max - min) * (area.Height - 12))
    End Function

    ' The rectangle a point occupies on screen, used both to draw it and to hit-test it.
    Private Function PointBounds(ByVal s As Series, ByVal i As Integer, ByVal area As Rectangle, ByVal min As Double, ByVal max As Double) As RectangleF
        Dim p As DataPoint = s.Points(i)
        Dim x As Single = PointX(s, i, area)
        Dim half As Single = Math.Max(2.0F, CSng(area.Width / slots * 0.35))
        Select Case s.ChartType
            Case SeriesChartType.Candlestick
                Dim yHigh As Single = ToY(p.YValues.Max(), min, max, area)
                Dim yLow As Single = ToY(p.YValues.Min(), min, max, area)
                Return New RectangleF(x - half, yHigh, 2 * half, Math.Max(1.0F, yLow - yHigh))
            Case SeriesChartType.Column
                Dim yTop As Single = ToY(p.YValues(0), min, max, area)
                Dim yBase As Single = ToY(Math.Max(min, 0), min, max, area)
                Return New RectangleF(x - half, Math.Min(yTop, yBase), 2 * half, Math.Max(1.0F, Math.Abs(yBase - yTop)))
            Case Else
                Dim y As Single = ToY(p.YValues(0), min, max, area)
                Return New RectangleF(x - 4, y - 4, 8, 8)
        End Select
    End Function

    ''' <summary>
    ''' Paints no legend, grid lines or axis labels, unlike the library's chart.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        BindIfPending()
        Dim g As Graphics = e.Graphics
        Dim ty As Integer = 5
        For Each t As String In Titles
            Dim size As SizeF = g.MeasureString(t, Font)
            g.DrawString(t, Font, Brushes.Black, (Width - size.Width) / 2, ty)
            ty += Font.Height + 4
        Next
        Dim area As Rectangle = PlotArea()
        MeasureX()
        g.DrawRectangle(Pens.Gray, area)
        g.SetClip(area)
        For Each s As Series In Series
            Dim min, max As Double
            YRange(s, min, max)
            Dim previous As PointF = PointF.Empty
            Dim havePrevious As Boolean = False
            Using pen As New Pen(s.Color), brush As New SolidBrush(s.Color)
                For i As Integer = 0 To s.Points.Count - 1
                    Dim p As DataPoint = s.Points(i)
                    If p.IsEmpty Then havePrevious = False : Continue For
                    Dim r As RectangleF = PointBounds(s, i, area, min, max)
                    Select Case s.ChartType
                        Case SeriesChartType.Candlestick
                            DrawCandle(g, pen, brush, p, r, area, min, max)
                        Case SeriesChartType.Column
                            g.FillRectangle(brush, r)
                        Case SeriesChartType.Line
                            Dim c As New PointF(r.X + 4, r.Y + 4)
                            If havePrevious Then g.DrawLine(pen, previous, c)
                            previous = c : havePrevious = True
                        Case SeriesChartType.Point
                            g.FillEllipse(brush, r)
                    End Select
                Next
            End Using
        Next
        g.ResetClip()
    End Sub

    ' Y values are high, low, open, close: a high-low line and an open-close box, filled when
    ' the close is below the open.
    Private Sub DrawCandle(ByVal g As Graphics, ByVal pen As Pen, ByVal brush As Brush, ByVal p As DataPoint, ByVal r As RectangleF, ByVal area As Rectangle, ByVal min As Double, ByVal max As Double)
        If p.YValues.Length < 4 Then Exit Sub
        Dim x As Single = r.X + r.Width / 2
        Dim yOpen As Single = ToY(p.YValues(2), min, max, area)
        Dim yClose As Single = ToY(p.YValues(3), min, max, area)
        g.DrawLine(pen, x, ToY(p.YValues(0), min, max, area), x, ToY(p.YValues(1), min, max, area))
        Dim box As New RectangleF(r.X, Math.Min(yOpen, yClose), r.Width, Math.Max(1.0F, Math.Abs(yOpen - yClose)))
        If p.YValues(3) < p.YValues(2) Then
            g.FillRectangle(brush, box)
        Else
            g.FillRectangle(Brushes.White, box)
            g.DrawRectangle(pen, box.X, box.Y, box.Width, box.Height)
        End If
    End Sub

    ' The point painted at (x, y), the series painted last first.
    Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestResult
        BindIfPending()
        Dim area As Rectangle = PlotArea()
        Dim result As New HitTestResult
        ' Only DataPoint or Nothing comes back here; the library's hit test also reports axes,
        ' titles, the plot area and other elements.
        If Not area.Contains(x, y) Then Return result
        MeasureX()
        For k As Integer = Series.Count - 1 To 0 Step -1
            Dim s As Series = Series(k)
            Dim min, max As Double
            YRange(s, min, max)
            For i As Integer = 0 To s.Points.Count - 1
                If s.Points(i).IsEmpty Then Continue For
                Dim r As RectangleF = PointBounds(s, i, area, min, max)
                r.Inflate(1, 1)
                If r.Contains(x, y) Then
                    result.ChartElementType = ChartElementType.DataPoint
                    result.Series = s
                    result.PointIndex = i
                    Return result
                End If
            Next
        Next
        Return result
    End Function
End Class
