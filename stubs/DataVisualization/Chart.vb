' Stand-in for the chart of System.Windows.Forms.DataVisualization, which Mono ships as an empty
' shell. It holds only the members that FrmGraph calls. It draws each series as a line scaled to
' the values of all series, the legend texts at the top and the X cursor line. Points are added
' without X values, so point i sits at X = i + 1.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Global.System.Windows.Forms.DataVisualization.Charting

    Public Enum Docking
        Top
    End Enum

    Public Enum SeriesChartType
        FastLine
    End Enum

    Public Enum ChartDashStyle
        Solid
    End Enum

    Public Enum LabelAutoFitStyles
        LabelsAngleStep90
    End Enum

    Public Class Legend
        Public Property Name As String
        ''' <summary>
        ''' Docking is only stored here, like Alignment, IsEquallySpacedItems and BackColor below.
        ''' OnPaint always lays the legend across the top, and draws it even when Legends is empty.
        ''' The real chart places each legend by its Docking and shows none without a Legend.
        ''' </summary>
        Public Property Docking As Docking
        Public Property Alignment As StringAlignment
        Public Property IsEquallySpacedItems As Boolean
        Public Property BackColor As Color
    End Class

    ''' <summary>Position of a chart area in percent of the chart's size.</summary>
    Public Class ElementPosition
        Public Property Auto As Boolean = True
        Public Property X As Single
        Public Property Y As Single
        Public Property Width As Single = 100
        Public Property Height As Single = 100
    End Class

    Public Class Axis
        Public Property Interval As Double
        Public Property IntervalOffset As Double
        ''' <summary>
        ''' This is only stored. The stub's Y scale always takes in 0, while the real axis leaves 0
        ''' out when this is False.
        ''' </summary>
        Public Property IsStartedFromZero As Boolean
        Public Property IsMarginVisible As Boolean
        Public Property LabelAutoFitStyle As LabelAutoFitStyles
        Public Property Title As String = ""
    End Class

    Public Class Cursor
        Private ReadOnly Area As ChartArea
        Private dPosition As Double = Double.NaN

        Friend Sub New(owner As ChartArea)
            Area = owner
        End Sub

        Public Property IsUserEnabled As Boolean
        ''' <summary>
        ''' This is only stored, so a mouse press just places the cursor. The real chart lets the
        ''' user drag out a range when this is True.
        ''' </summary>
        Public Property IsUserSelectionEnabled As Boolean
        Public Property LineColor As Color = Color.Red
        Public Property LineWidth As Integer = 1
        Public Property LineDashStyle As ChartDashStyle
        Public Property AutoScroll As Boolean

        ''' <summary>The X value the cursor stands on; NaN until it is placed.</summary>
        Public Property Position As Double
            Get
                Return dPosition
            End Get
            Set(value As Double)
                dPosition = value
                Area.Chart?.Invalidate()
            End Set
        End Property

        ''' <summary>Places the cursor on the X value under the pixel, rounded to a whole point when
        ''' roundToBoundary is True and kept within the points.</summary>
        Public Sub SetCursorPixelPosition(point As PointF, roundToBoundary As Boolean)
            Dim oChart As Chart = Area.Chart
            If oChart Is Nothing OrElse oChart.PointCount = 0 Then Exit Sub
            Dim dX As Double = oChart.PixelToX(point.X)
            If roundToBoundary Then dX = Math.Round(dX)
            Position = Math.Min(Math.Max(dX, 1), oChart.PointCount)
        End Sub
    End Class

    Public Class ChartArea
        Friend Chart As Chart

        Public Sub New(sName As String)
            Name = sName
            CursorX = New Cursor(Me)
        End Sub

        Public Property Name As String
        Public Property BackColor As Color
        Public ReadOnly Property Position As New ElementPosition
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property CursorX As Cursor
    End Class

    Public Class DataPoint
        Public Property YValues As Double()
    End Class

    Public Class DataPointCollection
        Private ReadOnly Owner As Series
        Private ReadOnly Items As New List(Of DataPoint)

        Friend Sub New(oSeries As Series)
            Owner = oSeries
        End Sub

        Public Function Add(ParamArray y As Double()) As DataPoint
            Dim oPoint As New DataPoint With {.YValues = y}
            Items.Add(oPoint)
            Owner.Chart?.Invalidate()
            Return oPoint
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As DataPoint
            Get
                Return Items(index)
            End Get
        End Property
    End Class

    Public Class Series
        Implements IDisposable
        Friend Chart As Chart
        Private sLegendText As String = ""

        Public Sub New(sName As String)
            Name = sName
            Points = New DataPointCollection(Me)
        End Sub

        Public Property Name As String
        Public Property ChartType As SeriesChartType
        ''' <summary>
        ''' This is only stored, and every series is drawn in the first chart area. The real chart
        ''' draws a series in the area of this name.
        ''' </summary>
        Public Property ChartArea As String
        Public ReadOnly Property Points As DataPointCollection

        Public Property LegendText As String
            Get
                Return sLegendText
            End Get
            Set(value As String)
                sLegendText = value
                Chart?.Invalidate()
            End Set
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            Chart = Nothing
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)
        Private ReadOnly Owner As Chart

        Friend Sub New(oChart As Chart)
            Owner = oChart
        End Sub

        Public Overloads Function Add(sName As String) As Series
            Dim oSeries As New Series(sName)
            Add(oSeries)
            Return oSeries
        End Function

        Default Public Overloads ReadOnly Property Item(sName As String) As Series
            Get
                Return Me.First(Function(s) s.Name = sName)
            End Get
        End Property

        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            item.Chart = Owner
            MyBase.InsertItem(index, item)
            Owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Owner.Invalidate()
        End Sub
    End Class

    Public Class ChartAreaCollection
        Inherits Collection(Of ChartArea)
        Private ReadOnly Owner As Chart

        Friend Sub New(oChart As Chart)
            Owner = oChart
        End Sub

        Public Overloads Function Add(sName As String) As ChartArea
            Dim oArea As New ChartArea(sName) With {.Chart = Owner}
            Add(oArea)
            Return oArea
        End Function
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly Palette As Color() = {Color.Blue, Color.Green, Color.DarkOrange, Color.Purple, Color.Brown, Color.Teal, Color.Magenta, Color.Olive, Color.Navy, Color.Crimson}
        Private fLegendBottom As Single

        Public Sub New()
            DoubleBuffered = True
            Series = New SeriesCollection(Me)
            ChartAreas = New ChartAreaCollection(Me)
        End Sub

        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property ChartAreas As ChartAreaCollection
        Public ReadOnly Property Legends As New Collection(Of Legend)
        Public Property BorderlineColor As Color
        Public Property IsSoftShadows As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>The most points any series holds: the X axis runs from 1 to this.</summary>
        Friend Function PointCount() As Integer
            Return If(Series.Count = 0, 0, Series.Max(Function(s) s.Points.Count))
        End Function

        Private Function XMax() As Double
            Return Math.Max(2, PointCount)
        End Function

        ''' <summary>The pixel rectangle in which the lines are drawn.</summary>
        Private Function PlotArea() As RectangleF
            Dim r As New RectangleF(0, 0, ClientSize.Width, ClientSize.Height)
            If ChartAreas.Count > 0 AndAlso Not ChartAreas(0).Position.Auto Then
                With ChartAreas(0).Position
                    r = New RectangleF(.X * r.Width / 100, .Y * r.Height / 100, .Width * r.Width / 100, .Height * r.Height / 100)
                End With
            End If
            Return RectangleF.FromLTRB(r.Left + 60, Math.Max(r.Top, fLegendBottom) + 10, r.Right - 10, r.Bottom - 30)
        End Function

        Friend Function PixelToX(fPixel As Single) As Double
            Dim rPlot As RectangleF = PlotArea()
            Return 1 + (fPixel - rPlot.Left) / rPlot.Width * (XMax() - 1)
        End Function

        Private Function XToPixel(dX As Double, rPlot As RectangleF) As Single
            Return CSng(rPlot.Left + (dX - 1) / (XMax() - 1) * rPlot.Width)
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If ChartAreas.Count > 0 AndAlso ChartAreas(0).CursorX.IsUserEnabled Then ChartAreas(0).CursorX.SetCursorPixelPosition(e.Location, True)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)

            ' Legend: one colored mark and text per series, wrapped over as many rows as needed.
            Dim fX As Single = 5, fY As Single = 3
            Dim fRow As Single = Font.Height + 4
            For i As Integer = 0 To Series.Count - 1
                Dim sText As String = If(Series(i).LegendText <> "", Series(i).LegendText, Series(i).Name)
                Dim fWidth As Single = 18 + g.MeasureString(sText, Font).Width + 10
                If fX + fWidth > ClientSize.Width AndAlso fX > 5 Then fX = 5 : fY += fRow
                Using oBrush As New SolidBrush(Palette(i Mod Palette.Length))
                    g.FillRectangle(oBrush, fX, fY + 3, 12, Font.Height - 6)
                End Using
                g.DrawString(sText, Font, Brushes.Black, fX + 16, fY)
                fX += fWidth
            Next
            fLegendBottom = If(Series.Count = 0, 0, fY + fRow)
            If ChartAreas.Count = 0 Then Exit Sub

            Dim oArea As ChartArea = ChartAreas(0)
            Dim rPlot As RectangleF = PlotArea()
            If rPlot.Width <= 0 OrElse rPlot.Height <= 0 Then Exit Sub
            g.DrawRectangle(Pens.Black, rPlot.X, rPlot.Y, rPlot.Width, rPlot.Height)

            ' Every series shares one Y scale, which always includes 0.
            Dim dMin As Double = 0, dMax As Double = 0
            For Each oSeries As Series In Series
                For i As Integer = 0 To oSeries.Points.Count - 1
                    Dim dY As Double = oSeries.Points(i).YValues(0)
                    If Not Double.IsNaN(dY) Then dMin = Math.Min(dMin, dY) : dMax = Math.Max(dMax, dY)
                Next
            Next
            If dMax = dMin Then dMax = dMin + 1
            Dim YToPixel = Function(dY As Double) CSng(rPlot.Bottom - (dY - dMin) / (dMax - dMin) * rPlot.Height)

            g.DrawString(dMax.ToString("G5"), Font, Brushes.Black, rPlot.Left - 58, rPlot.Top)
            g.DrawString(dMin.ToString("G5"), Font, Brushes.Black, rPlot.Left - 58, rPlot.Bottom - Font.Height)
            g.DrawString(oArea.AxisY.Title, Font, Brushes.Black, rPlot.Left - 58, (rPlot.Top + rPlot.Bottom) / 2)
            ' An Interval of 0 gives a label at every point in this stub, while the real axis
            ' picks its own label spacing for 0.
            Dim dStep As Double = If(oArea.AxisX.Interval > 0, oArea.AxisX.Interval, 1)
            For dX As Double = 1 To PointCount() Step dStep
                g.DrawString(dX.ToString, Font, Brushes.Black, XToPixel(dX, rPlot) - 4, rPlot.Bottom + 2)
            Next
            g.DrawString(oArea.AxisX.Title, Font, Brushes.Black, (rPlot.Left + rPlot.Right) / 2, rPlot.Bottom + Font.Height + 2)

            For i As Integer = 0 To Series.Count - 1
                Dim oPoints As DataPointCollection = Series(i).Points
                If oPoints.Count < 2 Then Continue For
                Dim aLine(oPoints.Count - 1) As PointF
                For j As Integer = 0 To oPoints.Count - 1
                    aLine(j) = New PointF(XToPixel(j + 1, rPlot), YToPixel(oPoints(j).YValues(0)))
                Next
                Using oPen As New Pen(Palette(i Mod Palette.Length))
                    g.DrawLines(oPen, aLine)
                End Using
            Next

            With oArea.CursorX
                If Not Double.IsNaN(.Position) Then
                    Using oPen As New Pen(.LineColor, .LineWidth)
                        Dim fCursor As Single = XToPixel(.Position, rPlot)
                        g.DrawLine(oPen, fCursor, rPlot.Top, fCursor, rPlot.Bottom)
                    End Using
                End If
            End With
        End Sub
    End Class

End Namespace
