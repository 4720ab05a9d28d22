' STAND-IN: a plain replacement for the Windows Forms chart control
' (System.Windows.Forms.DataVisualization.Charting), whose Mono copy throws from BeginInit.
' It keeps only the members KennLinienSchreiber calls and paints the series simply:
' one plot area spanning the axis range, axis titles, a few labels, polylines, the legend texts.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Point
        FastLine
        Line
        Spline
    End Enum

    Public Enum IntervalAutoMode
        FixedCount
        VariableCount
    End Enum

    Public Enum Docking
        Top
        Right
        Bottom
        Left
    End Enum

    ' A collection that tells its chart when it changes, so that the chart repaints.
    Public Class ChangingCollection(Of T)
        Inherits Collection(Of T)
        Friend Changed As Action

        Protected Overrides Sub InsertItem(ByVal Index As Integer, ByVal Item As T)
            MyBase.InsertItem(Index, Item)
            Changed?.Invoke()
        End Sub

        Protected Overrides Sub SetItem(ByVal Index As Integer, ByVal Item As T)
            MyBase.SetItem(Index, Item)
            Changed?.Invoke()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal Index As Integer)
            MyBase.RemoveItem(Index)
            Changed?.Invoke()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Changed?.Invoke()
        End Sub
    End Class

    Public Class NamedCollection(Of T As INamed)
        Inherits ChangingCollection(Of T)

        Default Public Overloads ReadOnly Property Item(ByVal Name As String) As T
            Get
                ' A name with no match throws InvalidOperationException from First here, where the
                ' real chart's named collections throw ArgumentException; unlike those
                ' collections, these also accept duplicate and empty names.
                Return Me.First(Function(x) x.Name = Name)
            End Get
        End Property
    End Class

    Public Interface INamed
        Property Name As String
    End Interface

    Public Class Grid
        Public Property Enabled As Boolean
        Public Property LineColor As Color = Color.Silver
        Public Property Interval As Double
    End Class

    Public Class LabelStyle
        Public Property Format As String = ""
    End Class

    Public Class Axis
        Public Property Title As String = ""
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        Public Property Interval As Double
        Public Property IntervalAutoMode As IntervalAutoMode
        Public Property IsLogarithmic As Boolean
        Public Property IsStartedFromZero As Boolean = True
        Public Property IsLabelAutoFit As Boolean = True
        Public Property MinorGrid As New Grid
        Public Property LabelStyle As New LabelStyle

        ' Set at each paint: the value range shown and its pixel span.
        Friend Lo As Double = 0, Hi As Double = 1, PixLo As Double = 0, PixHi As Double = 1

        Friend Function Scale(ByVal V As Double) As Double
            ' On a logarithmic axis, zero and negative values are left out of the range and
            ' plotted at the far low end, where the real Chart throws instead.
            If IsLogarithmic Then Return Math.Log10(Math.Max(V, Double.Epsilon))
            Return V
        End Function

        Public Function ValueToPixelPosition(ByVal Value As Double) As Double
            Return ScaledToPixel(Scale(Value))
        End Function

        ' A value already on the axis' (possibly logarithmic) scale, as Ticks gives it.
        Friend Function ScaledToPixel(ByVal V As Double) As Double
            Return PixLo + (V - Lo) / (Hi - Lo) * (PixHi - PixLo)
        End Function

        ' The range from Minimum / Maximum where set, else from the data.
        Friend Sub Fit(ByVal Values As IEnumerable(Of Double), ByVal Pix0 As Double, ByVal Pix1 As Double)
            Dim Data = Values.Where(Function(v) Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v) AndAlso (v > 0 Or Not IsLogarithmic)).Select(Function(v) Scale(v)).ToList()
            Lo = If(Double.IsNaN(Minimum), If(Data.Count > 0, Data.Min(), 0), Scale(Minimum))
            Hi = If(Double.IsNaN(Maximum), If(Data.Count > 0, Data.Max(), 1), Scale(Maximum))
            If Double.IsNaN(Minimum) And IsStartedFromZero And Not IsLogarithmic And Lo > 0 Then Lo = 0
            If Hi <= Lo Then Hi = Lo + 1
            PixLo = Pix0
            PixHi = Pix1
        End Sub

        Friend Function Ticks() As List(Of Double)
            Dim Result As New List(Of Double)
            Dim Stp As Double = If(IsLogarithmic, 1, Interval)
            ' IntervalAutoMode and MinorGrid are ignored here, and an Interval that gives more
            ' than 20 steps is replaced by a fifth of the range; the real axis draws the interval
            ' as given.
            If Stp <= 0 Or (Hi - Lo) / Math.Max(Stp, 1.0E-300) > 20 Then Stp = (Hi - Lo) / 5
            Dim V As Double = Math.Ceiling(Lo / Stp - 0.000001) * Stp
            While V <= Hi + Stp * 0.000001
                Result.Add(V)
                V += Stp
            End While
            Return Result
        End Function

        Friend Function Label(ByVal V As Double) As String
            If IsLogarithmic Then V = Math.Pow(10, V)
            If Math.Abs(V) < 1.0E-12 Then V = 0
            Return If(LabelStyle.Format <> "", V.ToString(LabelStyle.Format), V.ToString("G4"))
        End Function
    End Class

    Public Class ChartArea
        Implements INamed
        Public Property Name As String = "" Implements INamed.Name
        Public Property Visible As Boolean = True
        Public Property AxisX As New Axis
        Public Property AxisX2 As New Axis
        Public Property AxisY As New Axis
    End Class

    Public Class Legend
        Implements INamed
        Public Property Name As String = "" Implements INamed.Name
        Public Property Docking As Docking = Docking.Right
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double() = {0.0}

        Public Sub New()
        End Sub

        Public Sub New(ByVal X As Double, ByVal Y As Double)
            SetValueXY(X, Y)
        End Sub

        Friend Owner As DataPointCollection

        Public Sub SetValueXY(ByVal X As Object, ByVal ParamArray Y As Object())
            XValue = CDbl(X)
            YValues = Y.Select(Function(v) CDbl(v)).ToArray()
            Owner?.Changed?.Invoke()
        End Sub
    End Class

    Public Class DataPointCollection
        Inherits ChangingCollection(Of DataPoint)

        Protected Overrides Sub InsertItem(ByVal Index As Integer, ByVal Item As DataPoint)
            Item.Owner = Me
            MyBase.InsertItem(Index, Item)
        End Sub

        Public Function AddXY(ByVal X As Object, ByVal ParamArray Y As Object()) As Integer
            Dim P As New DataPoint
            P.SetValueXY(X, Y)
            Add(P)
            Return Count - 1
        End Function
    End Class

    Public Class Series
        Implements INamed
        Public Property Name As String = "" Implements INamed.Name
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property LegendText As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Line
        Public Property BorderWidth As Integer = 1
        Public ReadOnly Property Points As New DataPointCollection
    End Class

    Public Class SeriesCollection
        Inherits NamedCollection(Of Series)

        Protected Overrides Sub InsertItem(ByVal Index As Integer, ByVal Item As Series)
            Item.Points.Changed = Changed
            MyBase.InsertItem(Index, Item)
        End Sub

        Public Overloads Function Add(ByVal Name As String) As Series
            Dim S As New Series With {.Name = Name}
            Add(S)
            Return S
        End Function
    End Class

    Public Class ChartGraphics
        Public Property Graphics As Graphics
    End Class

    Public Class ChartPaintEventArgs
        Inherits EventArgs
        Public Property ChartElement As Object
        Public Property ChartGraphics As New ChartGraphics
    End Class

    Public Class PrintingManager
        Private ReadOnly Owner As Chart

        Friend Sub New(ByVal Owner As Chart)
            Me.Owner = Owner
        End Sub

        ' No printer here: the preview is the chart's picture in a window.
        Public Sub PrintPreview()
            Dim Bmp As New Bitmap(Math.Max(Owner.Width, 1), Math.Max(Owner.Height, 1))
            Using G As Graphics = Graphics.FromImage(Bmp)
                Owner.Render(G)
            End Using
            Dim Preview As New Form With {.Text = "Print Preview", .ClientSize = Bmp.Size}
            Preview.Controls.Add(New PictureBox With {.Image = Bmp, .Dock = DockStyle.Fill})
            Preview.Show()
        End Sub
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly Palette As Color() = {Color.RoyalBlue, Color.OrangeRed, Color.ForestGreen, Color.DarkOrchid,
            Color.Goldenrod, Color.Teal, Color.Crimson, Color.SaddleBrown, Color.DeepPink, Color.DimGray}

        Public ReadOnly Property ChartAreas As New NamedCollection(Of ChartArea)
        Public ReadOnly Property Legends As New NamedCollection(Of Legend)
        Public ReadOnly Property Series As New SeriesCollection
        Public Property BorderlineColor As Color = Color.Empty
        Public ReadOnly Property Printing As PrintingManager
        Public Event PostPaint As EventHandler(Of ChartPaintEventArgs)

        Public Sub New()
            Printing = New PrintingManager(Me)
            ' Only changes to series and points repaint here; changes to areas, axes or legends
            ' wait for the next paint, while the real Chart invalidates on those as well.
            Series.Changed = AddressOf Invalidate
            DoubleBuffered = True
            BackColor = Color.White
        End Sub

        ''' <summary>
        ''' BeginInit and EndInit do nothing here, whereas the real Chart holds back its updates
        ''' until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Render(e.Graphics)
        End Sub

        Friend Sub Render(ByVal G As Graphics)
            G.Clear(BackColor)
            ' The border is drawn whenever BorderlineColor is set, while the real Chart also needs
            ' a BorderlineDashStyle, which this stub lacks.
            If Not BorderlineColor.IsEmpty Then G.DrawRectangle(New Pen(BorderlineColor), 0, 0, Width - 1, Height - 1)
            ' Only the first chart area is drawn, and every series goes into it whatever its
            ' ChartArea says; the real Chart lays out each area and places series by that name.
            If ChartAreas.Count = 0 OrElse Not ChartAreas(0).Visible Then Return
            Dim Area As ChartArea = ChartAreas(0)
            Dim F As Font = Font
            Dim Shown = Series.ToList()
            ' Legend names and Docking are ignored: one two-column legend always sits below the
            ' plot, while the real legend docks on the side its Docking gives, right by default.
            Dim LegendH As Integer = If(Legends.Count > 0, ((Shown.Count + 1) \ 2) * (F.Height + 2) + 4, 0)
            Dim Plot As New Rectangle(F.Height + 52, 8, Width - F.Height - 68, Height - 2 * F.Height - 28 - LegendH)
            If Plot.Width < 10 Or Plot.Height < 10 Then Return

            Area.AxisX.Fit(Shown.SelectMany(Function(s) s.Points.Select(Function(p) p.XValue)), Plot.Left, Plot.Right)
            Area.AxisY.Fit(Shown.SelectMany(Function(s) s.Points.Select(Function(p) p.YValues(0))), Plot.Bottom, Plot.Top)

            Dim GridPen As New Pen(Color.Gainsboro)
            For Each V In Area.AxisX.Ticks()
                Dim Px = CSng(Area.AxisX.ScaledToPixel(V))
                G.DrawLine(GridPen, Px, Plot.Top, Px, Plot.Bottom)
                Dim T = Area.AxisX.Label(V)
                G.DrawString(T, F, Brushes.Black, Px - G.MeasureString(T, F).Width / 2, Plot.Bottom + 2)
            Next
            For Each V In Area.AxisY.Ticks()
                Dim Py = CSng(Area.AxisY.ScaledToPixel(V))
                G.DrawLine(GridPen, Plot.Left, Py, Plot.Right, Py)
                Dim T = Area.AxisY.Label(V)
                G.DrawString(T, F, Brushes.Black, Plot.Left - G.MeasureString(T, F).Width - 2, Py - F.Height / 2)
            Next
            G.DrawRectangle(Pens.Black, Plot)
            G.DrawString(Area.AxisX.Title, F, Brushes.Black, Plot.Left + (Plot.Width - G.MeasureString(Area.AxisX.Title, F).Width) / 2, Plot.Bottom + F.Height + 6)
            Dim State = G.Save()
            G.TranslateTransform(2, Plot.Top + (Plot.Height + G.MeasureString(Area.AxisY.Title, F).Width) / 2)
            G.RotateTransform(-90)
            G.DrawString(Area.AxisY.Title, F, Brushes.Black, 0, 0)
            G.Restore(State)

            G.SetClip(Plot)
            For i As Integer = 0 To Shown.Count - 1
                Dim Pts = Shown(i).Points.Where(Function(p) Not Double.IsNaN(p.YValues(0)) AndAlso Not Double.IsInfinity(p.YValues(0)) AndAlso Not Double.IsNaN(p.XValue)).
                    Select(Function(p) New PointF(CSng(Math.Max(-100000.0, Math.Min(100000.0, Area.AxisX.ValueToPixelPosition(p.XValue)))),
                                                  CSng(Math.Max(-100000.0, Math.Min(100000.0, Area.AxisY.ValueToPixelPosition(p.YValues(0))))))).ToArray()
                Using P As New Pen(Palette(i Mod Palette.Length), Math.Max(Shown(i).BorderWidth, 1))
                    ' Spline and FastLine draw the same straight polyline as Line, while the real
                    ' Spline type draws a smoothed curve.
                    If Pts.Length > 1 And Shown(i).ChartType <> SeriesChartType.Point Then G.DrawLines(P, Pts)
                    If Pts.Length = 1 Or Shown(i).ChartType = SeriesChartType.Point Then
                        For Each Pt In Pts
                            G.DrawEllipse(P, Pt.X - 2, Pt.Y - 2, 4, 4)
                        Next
                    End If
                End Using
            Next
            G.ResetClip()

            If LegendH > 0 Then
                Dim Top As Integer = Height - LegendH
                For i As Integer = 0 To Shown.Count - 1
                    Dim X As Integer = 10 + (i Mod 2) * (Width \ 2)
                    Dim Y As Integer = Top + (i \ 2) * (F.Height + 2)
                    Using B As New SolidBrush(Palette(i Mod Palette.Length))
                        G.FillRectangle(B, X, Y + F.Height \ 2 - 2, 16, 4)
                    End Using
                    G.DrawString(If(Shown(i).LegendText <> "", Shown(i).LegendText, Shown(i).Name), F, Brushes.Black, X + 20, Y)
                Next
            End If

            ' PostPaint is raised once per paint, with the first area as its element, while the
            ' real Chart raises it for the chart and for each of its elements in turn.
            Dim Args As New ChartPaintEventArgs With {.ChartElement = Area}
            Args.ChartGraphics.Graphics = G
            RaiseEvent PostPaint(Me, Args)
        End Sub
    End Class

End Namespace
