' Draws measured or interpolated characteristic curves of a component into the four charts of the
' form held in KLSForm: calibration errors, diode, transistor and N-J-FET curve families, and
' two-device matching plots. Each Draw routine follows the same pattern. It clears the chart's
' series and sets the axis mode and titles. It fills the reusable point series D from a result
' object, either straight from its arrays or through its interpolation functions. It then sets the
' axis limits, mostly through SkaleAxis, and adds the points after D.SortX. SkaleAxis takes a
' Class_AxisSkal by reference and overwrites its Min, Max and intervals with a 1-2-5 grid.
' DrawMatchedPair also loads two data files itself and fits quadratic curves with
' MathNet.Numerics.
Imports System.Math
Imports MathNet.Numerics

Module Diagram
    ''' <summary>
    ''' Target form for every Draw routine; Chart1 to Chart4 and their first ChartArea are reached
    ''' only through this field (DrawMatchedPair also uses the form's default instance for its file
    ''' dialog), so it must be assigned before any Draw call.
    ''' </summary>
    Public KLSForm As KennLinienSchreiber
    ''' <summary>
    ''' Plots three calibration error curves from row 1 of the result arrays, one per chart: UD
    ''' minus UDs over UDs, UGv minus UGs over UGs, and UG minus UGv over UGv. The same D is
    ''' refilled for each chart, and DatAnz is reset each time.
    ''' </summary>
    Public Sub DrawCalChart(ERG As Class_DUTErg)

        Dim D As New Class_PunktReihe
        Dim K As Integer

        KLSForm.Chart1.Series.Clear()
        KLSForm.Chart1.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart1.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart1.ChartAreas(0).AxisY.IsLogarithmic = False

        KLSForm.Chart1.Series.Add("UDerror = f(UD)")
        KLSForm.Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Line
        ' X is the reference value and Y is the deviation of the other reading from it, so a
        ' perfect reading gives a flat line at zero.
        For K = 1 To ERG.DatPktAnz(1)
            D.X(K) = ERG.UDs(1, K)
            D.Y(K) = ERG.UD(1, K) - ERG.UDs(1, K)
        Next

        D.DatAnz = ERG.DatPktAnz(1)
        ' The limits use Math.Round, which rounds halves to even. MaxX 9.3 gives Round(9.8) = 10
        ' and MinX 0.2 gives Round(-0.3) = 0, but MaxX 10.0 gives Round(10.5) = 10, so the limit
        ' can land exactly on the data extreme.
        KLSForm.Chart1.ChartAreas(0).AxisX.Maximum = Round(D.MaxX + 0.5)
        KLSForm.Chart1.ChartAreas(0).AxisX.Minimum = Round(D.MinX - 0.5)

        ' The extremes are read before sorting, and the points are added afterwards in the order
        ' SortX leaves them, so the line is drawn along X rather than in measurement order.
        D.SortX()
        For K = 1 To ERG.DatPktAnz(1)
            KLSForm.Chart1.Series(0).Points.AddXY(D.X(K), D.Y(K))
        Next K

        KLSForm.Chart2.Series.Clear()
        KLSForm.Chart2.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart2.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart2.ChartAreas(0).AxisY.IsLogarithmic = False

        KLSForm.Chart2.Series.Add("UGvError = f(UGv)")
        KLSForm.Chart2.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Line
        ' The second chart uses the same row-1 point count as the first and overwrites the X and Y
        ' entries written for Chart1.
        For K = 1 To ERG.DatPktAnz(1)
            D.X(K) = ERG.UGs(1, K)
            D.Y(K) = ERG.UGv(1, K) - ERG.UGs(1, K)
        Next K

        D.DatAnz = ERG.DatPktAnz(1)
        KLSForm.Chart2.ChartAreas(0).AxisX.Maximum = Round(D.MaxX + 0.5)
        KLSForm.Chart2.ChartAreas(0).AxisX.Minimum = Round(D.MinX - 0.5)

        D.SortX()
        For K = 1 To ERG.DatPktAnz(1)
            KLSForm.Chart2.Series(0).Points.AddXY(D.X(K), D.Y(K))
        Next K

        KLSForm.Chart3.Series.Clear()
        KLSForm.Chart3.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart3.ChartAreas(0).AxisX.IsLogarithmic = False

        ' Only Chart3 gets Y-axis settings here. With IsStartedFromZero off, a small offset such
        ' as UG minus UGv is not squashed by forcing zero onto the axis.
        KLSForm.Chart3.ChartAreas(0).AxisY.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart3.ChartAreas(0).AxisY.IsStartedFromZero = False
        KLSForm.Chart3.ChartAreas(0).AxisY.IsLabelAutoFit = True
        KLSForm.Chart3.ChartAreas(0).AxisY.IsLogarithmic = False

        KLSForm.Chart3.Series.Add("UG - UGv = f(UGv)")
        KLSForm.Chart3.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Line
        For K = 1 To ERG.DatPktAnz(1)
            D.X(K) = ERG.UGv(1, K)
            D.Y(K) = ERG.UG(1, K) - ERG.UGv(1, K)
        Next

        D.DatAnz = ERG.DatPktAnz(1)
        KLSForm.Chart3.ChartAreas(0).AxisX.Maximum = Round(D.MaxX + 0.5)

        KLSForm.Chart3.ChartAreas(0).AxisX.Minimum = Round(D.MinX - 0.5)

        D.SortX()
        For K = 1 To ERG.DatPktAnz(1)
            KLSForm.Chart3.Series(0).Points.AddXY(D.X(K), D.Y(K))
        Next K

    End Sub


    ''' <summary>
    ''' Draws a diode I-V curve three times. Chart1 shows all points, Chart2 only the points with UD
    ''' above zero, and Chart3 only those with UD below zero. Chart4 is cleared and left empty.
    ''' Currents are converted from A to mA.
    ''' </summary>
    Public Sub DrawDiodeChart(ERG As Class_DUTErg)
        Dim D As New Class_PunktReihe
        Dim Axis As New Class_AxisSkal
        Dim K As Integer

        KLSForm.Chart1.Series.Clear()
        KLSForm.Chart2.Series.Clear()
        KLSForm.Chart3.Series.Clear()
        KLSForm.Chart4.Series.Clear()

        KLSForm.Chart1.Series.Clear()
        KLSForm.Chart1.ChartAreas(0).AxisX.Title = "Voltage Vds [V]"
        KLSForm.Chart1.ChartAreas(0).AxisY.Title = "Current ID [mA]"
        KLSForm.Chart1.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart1.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart1.ChartAreas(0).AxisY.IsLogarithmic = False

        KLSForm.Chart1.Series.Add("I = f(V)")
        KLSForm.Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Line
        For K = 1 To ERG.DatPktAnz(1)
            D.X(K) = ERG.UCE(1, K)
            ' Multiplying by 1000 matches the mA axis title; X is UCE even though the chart is
            ' titled Vds.
            D.Y(K) = ERG.IC(1, K) * 1000
        Next K

        D.DatAnz = ERG.DatPktAnz(1)

        ' Axis holds the data span going in. SkaleAxis replaces Min and Max with padded
        ' grid-aligned values and fills MainInterval and SubInterval, which are read back below.
        Axis.Max = D.MaxX
        Axis.Min = D.MinX

        SkaleAxis(Axis)


        KLSForm.Chart1.ChartAreas(0).AxisX.Maximum = Axis.Max
        KLSForm.Chart1.ChartAreas(0).AxisX.Minimum = Axis.Min
        KLSForm.Chart1.ChartAreas(0).AxisX.Interval = Axis.MainInterval
        KLSForm.Chart1.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

        ' The same Axis object is reused for Y; its X values have already been copied to the
        ' chart, so overwriting them here is harmless.
        Axis.Max = D.MaxY
        Axis.Min = D.MinY

        SkaleAxis(Axis)
        KLSForm.Chart1.ChartAreas(0).AxisY.Maximum = Axis.Max
        KLSForm.Chart1.ChartAreas(0).AxisY.Minimum = Axis.Min
        KLSForm.Chart1.ChartAreas(0).AxisY.Interval = Axis.MainInterval
        KLSForm.Chart1.ChartAreas(0).AxisY.MinorGrid.Interval = Axis.SubInterval

        D.SortX()
        For K = 1 To D.DatAnz
            KLSForm.Chart1.Series(0).Points.AddXY(D.X(K), D.Y(K))
        Next K


        KLSForm.Chart2.Series.Clear()

        KLSForm.Chart2.ChartAreas(0).AxisX.Title = "Voltage Vds [V]"
        KLSForm.Chart2.ChartAreas(0).AxisY.Title = "Current ID [mA]"
        KLSForm.Chart2.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart2.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart2.ChartAreas(0).AxisX.IsStartedFromZero = True
        KLSForm.Chart2.ChartAreas(0).AxisY.IsLogarithmic = False

        KLSForm.Chart2.Series.Add("I = f(V)")
        KLSForm.Chart2.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Line
        ' Resetting DatAnz lets the filtered points be packed into D from index 1 upwards; DatAnz
        ' doubles as the write index.
        D.DatAnz = 0
        For K = 1 To ERG.DatPktAnz(1)
            ' The split is decided by the sign of UD, but the plotted X is UCE. Points with UD
            ' exactly 0 appear only in Chart1.
            If ERG.UD(1, K) > 0 Then
                D.DatAnz += 1
                D.X(D.DatAnz) = ERG.UCE(1, K)
                D.Y(D.DatAnz) = ERG.IC(1, K) * 1000
            End If
        Next K


        Axis.Max = D.MaxX
        Axis.Min = D.MinX

        SkaleAxis(Axis)

        KLSForm.Chart2.ChartAreas(0).AxisX.Maximum = Axis.Max
        KLSForm.Chart2.ChartAreas(0).AxisX.Minimum = Axis.Min
        KLSForm.Chart2.ChartAreas(0).AxisX.Interval = Axis.MainInterval
        KLSForm.Chart2.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

        Axis.Max = D.MaxY
        Axis.Min = D.MinY

        SkaleAxis(Axis)
        KLSForm.Chart2.ChartAreas(0).AxisY.Maximum = Axis.Max
        KLSForm.Chart2.ChartAreas(0).AxisY.Minimum = Axis.Min
        KLSForm.Chart2.ChartAreas(0).AxisY.Interval = Axis.MainInterval
        KLSForm.Chart2.ChartAreas(0).AxisY.MinorGrid.Interval = Axis.SubInterval

        D.SortX()
        For K = 1 To D.DatAnz
            KLSForm.Chart2.Series(0).Points.AddXY(D.X(K), D.Y(K))
        Next K


        KLSForm.Chart3.Series.Clear()

        KLSForm.Chart3.ChartAreas(0).AxisX.Title = "Voltage Vds [V]"
        KLSForm.Chart3.ChartAreas(0).AxisY.Title = "Current ID [mA]"
        KLSForm.Chart3.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart3.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart3.ChartAreas(0).AxisX.IsStartedFromZero = True
        KLSForm.Chart3.ChartAreas(0).AxisY.IsLogarithmic = False

        KLSForm.Chart3.Series.Add("I = f(V)")
        KLSForm.Chart3.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Line
        D.DatAnz = 0
        For K = 1 To ERG.DatPktAnz(1)
            ' Mirror of the forward filter: only points with UD below zero go to Chart3.
            If ERG.UD(1, K) < 0 Then
                D.DatAnz += 1
                D.X(D.DatAnz) = ERG.UCE(1, K)
                D.Y(D.DatAnz) = ERG.IC(1, K) * 1000
            End If
        Next

        Axis.Max = D.MaxX
        Axis.Min = D.MinX

        SkaleAxis(Axis)

        KLSForm.Chart3.ChartAreas(0).AxisX.Maximum = Axis.Max
        KLSForm.Chart3.ChartAreas(0).AxisX.Minimum = Axis.Min
        KLSForm.Chart3.ChartAreas(0).AxisX.Interval = Axis.MainInterval
        KLSForm.Chart3.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

        Axis.Max = D.MaxY
        Axis.Min = D.MinY

        SkaleAxis(Axis)
        KLSForm.Chart3.ChartAreas(0).AxisY.Maximum = Axis.Max
        KLSForm.Chart3.ChartAreas(0).AxisY.Minimum = Axis.Min
        KLSForm.Chart3.ChartAreas(0).AxisY.Interval = Axis.MainInterval
        KLSForm.Chart3.ChartAreas(0).AxisY.MinorGrid.Interval = Axis.SubInterval

        D.SortX()
        For K = 1 To D.DatAnz
            KLSForm.Chart3.Series(0).Points.AddXY(D.X(K), D.Y(K))
        Next K

    End Sub

    ''' <summary>
    ''' Draws transistor curve families from interpolation on ERG. Chart1 shows collector current
    ''' over UCE for several base currents. Chart2 shows Beta over collector current for several UCE
    ''' values. Chart3 shows collector current over base voltage on a logarithmic Y axis. Chart4 is
    ''' cleared and left empty.
    ''' </summary>
    Public Sub DrawTRSChart(ERG As Class_DUTErg)
        Dim D As New Class_PunktReihe
        Dim K, J As Integer
        Dim V, Beta, BeTemp, Ibtemp, ICTemp, DeltaBe, VDuMi As Double
        Dim Nr As Integer
        Dim Axis, LogAxis As New Class_AxisSkal
        Dim Muster As Integer
        ' Aufloesung is the number of current decades shown in Chart3: the Vbe sweep starts where
        ' the current passes ISmax / 10^2, and the Y axis spans the same two decades.
        Dim Aufloesung As Integer = 2


        KLSForm.Chart1.Series.Clear()
        KLSForm.Chart2.Series.Clear()
        KLSForm.Chart3.Series.Clear()
        KLSForm.Chart4.Series.Clear()

        KLSForm.Chart1.Series.Clear()
        KLSForm.Chart1.ChartAreas(0).AxisX.Title = "Collector Emitter Voltage Vce [V]"
        KLSForm.Chart1.ChartAreas(0).AxisY.Title = "Collector Current IC [mA]"

        KLSForm.Chart1.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart1.ChartAreas(0).AxisY.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart1.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart1.ChartAreas(0).AxisY.IsLogarithmic = False

        Nr = 0

        ' Muster sets how finely the base-current range is split: with 8 the loop below draws the
        ' seven inner steps of eight.
        Muster = 8

        V = 0.0#

        ' Steps the base current by 1e-6 until the interpolated collector current at half of UDmax
        ' reaches ISmax, or the base current itself reaches ISmax when the data never get there.
        Do
            V = V + 0.000001
            Ibtemp = ERG.InterpolIDfUceIb(ERG.UDmax / 2.0, V, "linear")
        Loop Until Math.Abs(Ibtemp) >= ERG.ISmax Or V >= ERG.ISmax

        ' The base current that reaches ISmax at half of UDmax is raised by 10 %. For 100 µA
        ' found, VDuMi = 110 µA and the curves run at 13.75, 27.5 ... 96.25 µA.
        VDuMi = V * 1.1

        ' V runs from VDuMi/8 to 7·VDuMi/8 in steps of VDuMi/8, so the zero-current curve and the
        ' full VDuMi curve are both left out.
        For V = VDuMi / Muster To VDuMi * (Muster - 1) / Muster Step VDuMi / Muster
            ' DatAnz is set before the inner loop because the UCE step UDmax / DatAnz depends on
            ' it.
            D.DatAnz = 500
            KLSForm.Chart1.Series.Add(Format(Nr, "## ") + "IB = " + Format(V * 1000, "##0.000mA"))
            KLSForm.Chart1.Series(Nr).ChartType = DataVisualization.Charting.SeriesChartType.Line
            J = 0
            ' The UCE sweep starts at 0 rather than UDmin, so each curve covers 0 to UDmax in
            ' 1/500 steps.
            For o = 0 To ERG.UDmax Step ERG.UDmax / D.DatAnz
                J = J + 1
                D.X(J) = o
                ' The interpolated collector current in A becomes mA for the plot, matching the Y
                ' axis title.
                Ibtemp = ERG.InterpolIDfUceIb(o, V, "linear")
                D.Y(J) = Ibtemp * 1000
            Next o

            Axis.Max = D.MaxX
            Axis.Min = D.MinX

            SkaleAxis(Axis)

            KLSForm.Chart1.ChartAreas(0).AxisX.Maximum = Axis.Max
            KLSForm.Chart1.ChartAreas(0).AxisX.Minimum = Axis.Min
            KLSForm.Chart1.ChartAreas(0).AxisX.Interval = Axis.MainInterval
            KLSForm.Chart1.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

            ' SkaleAxis runs on 0..MaxY only to get a tick interval; the Y maximum is then forced
            ' to ISmax in mA, so all curves share the same full-scale current.
            Axis.Max = D.MaxY
            Axis.Min = 0

            SkaleAxis(Axis)

            KLSForm.Chart1.ChartAreas(0).AxisY.Maximum = ERG.ISmax * 1000
            KLSForm.Chart1.ChartAreas(0).AxisY.Minimum = 0
            KLSForm.Chart1.ChartAreas(0).AxisY.Interval = Axis.MainInterval
            KLSForm.Chart1.ChartAreas(0).AxisY.MinorGrid.Interval = Axis.SubInterval

            D.SortX()
            For J = 1 To D.DatAnz
                KLSForm.Chart1.Series(Nr).Points.AddXY(D.X(J), D.Y(J))
            Next J

            ' Nr is both the legend number and the index of the series just added, so it must
            ' advance only after that series is filled.
            Nr = Nr + 1
        Next V

        KLSForm.Chart2.Series.Clear()

        KLSForm.Chart2.ChartAreas(0).AxisX.Title = "Collector Current IC [mA]"
        KLSForm.Chart2.ChartAreas(0).AxisY.Title = "Beta"

        KLSForm.Chart2.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart2.ChartAreas(0).AxisY.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart2.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart2.ChartAreas(0).AxisY.IsLogarithmic = False

        J = 0

        ' Six UCE values from UDmin to UDmax are tried, and those with |UCE| ≤ 1 V are skipped.
        ' With UDmin 0 and UDmax 20, that gives curves at 4, 8, 12, 16 and 20 V.
        For V = ERG.UDmin To ERG.UDmax Step (ERG.UDmax - ERG.UDmin) / 5
            If Abs(V) > 1 Then
                K = 0
                ' The collector current is swept from ISmax/99 upwards in steps of ISmax/100. For
                ' ISmax 0.1 A this starts near 1.01 mA and moves in 1 mA steps.
                For Ibtemp = ERG.ISmax / 99 To ERG.ISmax Step ERG.ISmax / 100
                    BeTemp = ERG.InterpolIbfUceIc(V, Ibtemp, "linear")
                    ' Beta is the swept current divided by the value interpolated for it at this
                    ' UCE; a zero interpolated value would give an infinite Beta.
                    Beta = Ibtemp / BeTemp

                    K = K + 1
                    D.X(K) = Ibtemp * 1000
                    D.Y(K) = Beta
                Next Ibtemp

                D.DatAnz = K

                Axis.Max = D.MaxX
                Axis.Min = D.MinX

                SkaleAxis(Axis)

                KLSForm.Chart2.ChartAreas(0).AxisX.Maximum = Axis.Max
                KLSForm.Chart2.ChartAreas(0).AxisX.Minimum = Axis.Min
                KLSForm.Chart2.ChartAreas(0).AxisX.Interval = Axis.MainInterval
                KLSForm.Chart2.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

                Axis.Max = D.MaxY
                Axis.Min = 0

                SkaleAxis(Axis)

                KLSForm.Chart2.ChartAreas(0).AxisY.Maximum = Axis.Max
                KLSForm.Chart2.ChartAreas(0).AxisY.Minimum = 0
                KLSForm.Chart2.ChartAreas(0).AxisY.Interval = Axis.MainInterval
                KLSForm.Chart2.ChartAreas(0).AxisY.MinorGrid.Interval = Axis.SubInterval

                D.SortX()
                KLSForm.Chart2.Series.Add("Beta (Uce =" + Format(V, "#0.0V)"))
                KLSForm.Chart2.Series(J).ChartType = DataVisualization.Charting.SeriesChartType.Line
                ' The first and last points of each Beta curve are not plotted; only indices 2 to
                ' DatAnz-1 are added.
                For K = 2 To D.DatAnz - 1
                    KLSForm.Chart2.Series(J).Points.AddXY(D.X(K), D.Y(K))
                Next K
                ' J counts only the curves actually added, so Series(J) always addresses the
                ' series created in this pass even when a UCE value was skipped.
                J = J + 1
            End If
        Next V

        KLSForm.Chart3.Series.Clear()

        KLSForm.Chart3.ChartAreas(0).AxisX.Title = "Base Emitter Voltage Vbe [V]"
        KLSForm.Chart3.ChartAreas(0).AxisY.Title = "Collector Current Ic [mA]"

        KLSForm.Chart3.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart3.ChartAreas(0).AxisY.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart3.ChartAreas(0).AxisX.IsLogarithmic = False
        ' Chart3 is the only chart here with a logarithmic Y axis, which is why currents are
        ' floored at a positive value below.
        KLSForm.Chart3.ChartAreas(0).AxisY.IsLogarithmic = True
        J = 0

        Axis.Max = -1000000000000
        Axis.Min = 1000000000000

        LogAxis.Max = -1000000000000
        LogAxis.Min = 1000000000000

        ' Four UCE values at 1/5 to 4/5 of the span, counted from zero rather than UDmin. With
        ' UDmin 0 and UDmax 20 they are 4, 8, 12 and 16 V.
        For V = (ERG.UDmax - ERG.UDmin) / 5 To (ERG.UDmax - ERG.UDmin) * 4 / 5 Step (ERG.UDmax - ERG.UDmin) / 5
            KLSForm.Chart3.Series.Add(" IC = f(Ube) Uce = " + Format(V, "#0.0V)"))
            KLSForm.Chart3.Series(J).ChartType = DataVisualization.Charting.SeriesChartType.Line

            DeltaBe = 0.0#
            ' Steps the base voltage up by 1 mV until the collector current passes
            ' ISmax/10^Aufloesung, then on until it passes ISmax; 101 samples are spread between
            ' the two points. Both loops also end once the base voltage passes the card's UGv range.
            Do
                DeltaBe += 0.001
            Loop Until ERG.InterpolIDfUdsUgs(V, DeltaBe, "linear") > ERG.ISmax / (10 ^ Aufloesung) Or DeltaBe > CalUGvRangeR1

            BeTemp = DeltaBe
            Do
                DeltaBe += 0.001
            Loop Until ERG.InterpolIDfUdsUgs(V, DeltaBe, "linear") > ERG.ISmax Or DeltaBe > CalUGvRangeR1

            Dim EndeBe As Double = DeltaBe

            K = 0
            ' BeTemp is where the current first passes ISmax/100 and EndeBe is where it passes
            ' ISmax, so each curve covers the two decades of interest.
            For DeltaBe = BeTemp To EndeBe Step (EndeBe - BeTemp) / 100

                K = K + 1
                ICTemp = ERG.InterpolIDfUdsUgs(V, DeltaBe, "linear") * 1000

                ' Currents below ISmax/1000 in mA are raised to that floor so the log axis never
                ' receives zero or negative values. For ISmax 0.1 A the floor is 0.1 mA.
                If ICTemp < ((ERG.ISmax * 1000) / 1000) Then ICTemp = (ERG.ISmax * 1000) / 1000

                D.X(K) = DeltaBe
                D.Y(K) = ICTemp

            Next DeltaBe

            D.DatAnz = K

            Axis.Max = D.MaxX
            Axis.Min = D.MinX

            SkaleAxis(Axis)

            KLSForm.Chart3.ChartAreas(0).AxisX.Maximum = Axis.Max
            KLSForm.Chart3.ChartAreas(0).AxisX.Minimum = Axis.Min
            KLSForm.Chart3.ChartAreas(0).AxisX.Interval = Axis.MainInterval
            KLSForm.Chart3.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

            ' SkaleAxis only derives the tick interval here. The Y maximum comes from it, and the
            ' minimum is set to that maximum divided by 10^Aufloesung, e.g. 100 mA down to 1 mA.
            LogAxis.Max = ERG.ISmax * 1000
            LogAxis.Min = (ERG.ISmax * 1000) / 1000

            SkaleAxis(LogAxis)

            KLSForm.Chart3.ChartAreas(0).AxisY.Maximum = LogAxis.Max
            KLSForm.Chart3.ChartAreas(0).AxisY.Minimum = (LogAxis.Max) / (10 ^ Aufloesung)
            KLSForm.Chart3.ChartAreas(0).AxisY.Interval = LogAxis.MainInterval
            ' A minor grid interval of 1 on a log axis puts a minor line at each decade.
            KLSForm.Chart3.ChartAreas(0).AxisY.MinorGrid.Interval = 1


            D.SortX()

            For K = 1 To D.DatAnz
                KLSForm.Chart3.Series(J).Points.AddXY(D.X(K), D.Y(K))
            Next K

            J += 1

        Next V

    End Sub

    ''' <summary>
    ''' Draws an N-J-FET from interpolated data. Chart1 shows drain current over Vds for several
    ''' Vgs. Chart2 shows measured gate current over gate voltage at several Vds. Chart3 shows drain
    ''' current over Vgs at several Vds. For each chart the axes are scaled once, after all curves
    ''' have widened a running range.
    ''' </summary>
    Public Sub DrawNJFETChart(ERG As Class_DUTErg)
        Dim D As New Class_PunktReihe
        Dim I, K, Clp As Integer
        Dim V, Vds, Ibtemp, Anteil As Double
        Dim Nr As Integer
        Dim Axis, LogAxis As New Class_AxisSkal
        Dim UDPoints, UGpoints As Integer

        ' UDPoints sets the number of Vds steps per output curve; UGpoints sets how many steps
        ' split the Vgs range.
        UDPoints = 100
        UGpoints = 6

        KLSForm.Chart1.Series.Clear()
        KLSForm.Chart2.Series.Clear()
        KLSForm.Chart3.Series.Clear()
        KLSForm.Chart4.Series.Clear()

        KLSForm.Chart1.Series.Clear()
        KLSForm.Chart1.ChartAreas(0).AxisX.Title = "Drain Source Voltage Vds [V]"
        KLSForm.Chart1.ChartAreas(0).AxisY.Title = "Drain Current ID [mA]"
        KLSForm.Chart1.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart1.ChartAreas(0).AxisY.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart1.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart1.ChartAreas(0).AxisY.IsLogarithmic = False
        Nr = 0
        ' Sentinels for a running range: Max starts very low and Min very high, so the first
        ' curve's extremes replace them.
        Axis.Max = -1000000000000
        Axis.Min = 1000000000000

        LogAxis.Max = -1000000000000
        LogAxis.Min = 1000000000000

        ' Anteil runs 0, 1/6 ... 1, giving up to seven Vgs curves.
        For Anteil = 0 To 1 Step 1 / UGpoints
            ' zu beachten: V ist Ugs
            V = ERG.UGmin + (ERG.UGmax - ERG.UGmin) * Sqrt(Anteil)
            KLSForm.Chart1.Series.Add(Format(Nr, "## ") + "Ugs = " + Format(V, "##0.000V"))
            KLSForm.Chart1.Series(Nr).ChartType = DataVisualization.Charting.SeriesChartType.Line
            I = 1
            For Vds = ERG.UDmin To ERG.UDmax Step (ERG.UDmax - ERG.UDmin) / UDPoints
                D.X(I) = Vds
                D.Y(I) = ERG.InterpolIDfUdsUgs(Vds, V, "linear") * 1000
                I += 1
            Next Vds

            D.DatAnz = UDPoints

            ' wir brauchen Achsendaten die auf alle Fälle Werte umfassen wie die von den verwendeten parametrischen Reihen
            If Axis.Max < D.MaxX Then Axis.Max = D.MaxX
            If Axis.Min > D.MinX Then Axis.Min = D.MinX

            ' LogAxis is used here for the linear Y range of all curves, not for a log scale.
            If LogAxis.Max < D.MaxY Then LogAxis.Max = D.MaxY
            If LogAxis.Min > D.MinY Then LogAxis.Min = D.MinY


            D.SortX()
            ' The point count comes from I, the number of Vds samples actually written, rather
            ' than from DatAnz.
            For K = 1 To I - 1
                KLSForm.Chart1.Series(Nr).Points.AddXY(D.X(K), D.Y(K))
            Next K

            Nr += 1
        Next Anteil

        ' SkaleAxis runs once after all curves, so the axes cover every Vgs curve rather than just
        ' the last.
        SkaleAxis(Axis)

        KLSForm.Chart1.ChartAreas(0).AxisX.Maximum = Axis.Max
        KLSForm.Chart1.ChartAreas(0).AxisX.Minimum = Axis.Min
        KLSForm.Chart1.ChartAreas(0).AxisX.Interval = Axis.MainInterval
        KLSForm.Chart1.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

        ' The drain-current axis is capped at ISmax in mA and floored at 0 before the grid is
        ' derived.
        If LogAxis.Max > ERG.ISmax * 1000 Then LogAxis.Max = ERG.ISmax * 1000

        If LogAxis.Min < 0 Then LogAxis.Min = 0

        SkaleAxis(LogAxis)
        KLSForm.Chart1.ChartAreas(0).AxisY.Maximum = LogAxis.Max
        KLSForm.Chart1.ChartAreas(0).AxisY.Minimum = LogAxis.Min
        KLSForm.Chart1.ChartAreas(0).AxisY.Interval = LogAxis.MainInterval
        KLSForm.Chart1.ChartAreas(0).AxisY.MinorGrid.Interval = LogAxis.SubInterval

        KLSForm.Chart2.Series.Clear()

        KLSForm.Chart2.ChartAreas(0).AxisX.Title = "Gate Source Voltage [V]"
        KLSForm.Chart2.ChartAreas(0).AxisY.Title = "Gate Current ID [uA]"
        KLSForm.Chart2.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart2.ChartAreas(0).AxisY.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        KLSForm.Chart2.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart2.ChartAreas(0).AxisY.IsLogarithmic = False

        K = 0
        Axis.Max = -1000000000000
        Axis.Min = 1000000000000

        LogAxis.Max = -1000000000000
        LogAxis.Min = 1000000000000

        ' Seven Vds values from UDmin to UDmax, each giving one gate-current curve.
        For Vds = ERG.UDmin To ERG.UDmax Step (ERG.UDmax - ERG.UDmin) / 6
            KLSForm.Chart2.Series.Add("IG )= f (UGS) (Uce =" + Format(Vds, "#0.00V)"))
            KLSForm.Chart2.Series(K).ChartType = DataVisualization.Charting.SeriesChartType.Line

            ' Vds is mapped to the nearest measurement column. With UDmin 0, UDmax 20 and
            ' MeasPoints 100, Vds 10 V gives column 50, and Vds = UDmin gives column 0.
            Clp = Round(((Vds - ERG.UDmin) / (ERG.UDmax - ERG.UDmin)) * ERG.MeasPoints, 0)

            For I = 1 To ERG.ParaAnz
                Ibtemp = ERG.IB(I, Clp)
                D.X(I) = ERG.UBE(I, Clp)
                ' Gate current is scaled from A to µA, matching the µA in the axis title.
                D.Y(I) = Ibtemp * 1000000

            Next I

            D.DatAnz = ERG.ParaAnz

            If Axis.Max < D.MaxX Then Axis.Max = D.MaxX
            If Axis.Min > D.MinX Then Axis.Min = D.MinX

            If LogAxis.Max < D.MaxY Then LogAxis.Max = D.MaxY
            If LogAxis.Min > D.MinY Then LogAxis.Min = D.MinY

            D.SortX()

            For I = 1 To D.DatAnz
                KLSForm.Chart2.Series(K).Points.AddXY(D.X(I), D.Y(I))
            Next I

            K += 1


        Next Vds

        SkaleAxis(Axis)
        KLSForm.Chart2.ChartAreas(0).AxisX.Maximum = Axis.Max
        KLSForm.Chart2.ChartAreas(0).AxisX.Minimum = Axis.Min
        KLSForm.Chart2.ChartAreas(0).AxisX.Interval = Axis.MainInterval
        KLSForm.Chart2.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

        SkaleAxis(LogAxis)
        KLSForm.Chart2.ChartAreas(0).AxisY.Maximum = LogAxis.Max
        KLSForm.Chart2.ChartAreas(0).AxisY.Minimum = LogAxis.Min
        KLSForm.Chart2.ChartAreas(0).AxisY.Interval = LogAxis.MainInterval
        KLSForm.Chart2.ChartAreas(0).AxisY.MinorGrid.Interval = LogAxis.SubInterval

        KLSForm.Chart3.Series.Clear()

        ' With FixedCount the chart keeps a fixed number of X intervals, while the explicit
        ' Interval set below still applies.
        KLSForm.Chart3.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.FixedCount
        KLSForm.Chart3.ChartAreas(0).AxisX.Title = "Gate Source Voltage [V]"
        KLSForm.Chart3.ChartAreas(0).AxisY.Title = "Drain Current ID [mA]"
        KLSForm.Chart3.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart3.ChartAreas(0).AxisY.IsLogarithmic = False
        K = 0
        Axis.Max = -1000000000000
        Axis.Min = 1000000000000

        LogAxis.Max = -1000000000000
        LogAxis.Min = 1000000000000

        ' Four Vds values at 1/5 to 4/5 of the span, counted from zero, as in the transistor Vbe
        ' chart.
        For Vds = (ERG.UDmax - ERG.UDmin) / 5 To (ERG.UDmax - ERG.UDmin) * 4 / 5 Step (ERG.UDmax - ERG.UDmin) / 5
            KLSForm.Chart3.Series.Add(" IC = f(Ube) Uce = " + Format(Vds, "#0.00V)"))
            KLSForm.Chart3.Series(K).ChartType = DataVisualization.Charting.SeriesChartType.Line
            I = 0
            ' Vgs steps across UGmin..UGmax in ParaAnz steps, and drain current is interpolated at
            ' each one for the fixed Vds.
            For V = ERG.UGmin To ERG.UGmax Step (ERG.UGmax - ERG.UGmin) / ERG.ParaAnz

                I = I + 1
                D.X(I) = V
                D.Y(I) = ERG.InterpolIDfUdsUgs(Vds, D.X(I), "linear") * 1000

            Next V

            D.DatAnz = ERG.ParaAnz

            If Axis.Max < D.MaxX Then Axis.Max = D.MaxX
            If Axis.Min > D.MinX Then Axis.Min = D.MinX

            If LogAxis.Max < D.MaxY Then LogAxis.Max = D.MaxY
            If LogAxis.Min > D.MinY Then LogAxis.Min = D.MinY

            D.SortX()

            For I = 1 To D.DatAnz
                KLSForm.Chart3.Series(K).Points.AddXY(D.X(I), D.Y(I))
            Next I

            K += 1


        Next Vds

        SkaleAxis(Axis)
        KLSForm.Chart3.ChartAreas(0).AxisX.Maximum = Axis.Max
        KLSForm.Chart3.ChartAreas(0).AxisX.Minimum = Axis.Min
        KLSForm.Chart3.ChartAreas(0).AxisX.Interval = Axis.MainInterval
        KLSForm.Chart3.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

        ' Only the top of the range is capped at ISmax in mA; unlike Chart1 the minimum is not
        ' floored at 0.
        If LogAxis.Max > ERG.ISmax * 1000 Then LogAxis.Max = ERG.ISmax * 1000

        SkaleAxis(LogAxis)

        KLSForm.Chart3.ChartAreas(0).AxisY.Maximum = LogAxis.Max
        KLSForm.Chart3.ChartAreas(0).AxisY.Minimum = LogAxis.Min
        KLSForm.Chart3.ChartAreas(0).AxisY.Interval = LogAxis.MainInterval
        KLSForm.Chart3.ChartAreas(0).AxisY.MinorGrid.Interval = LogAxis.SubInterval

    End Sub

    ''' <summary>
    ''' Lets the user pick two measurement files and compares the two components. Charts 1 and 2
    ''' show each device's Id over Vgs at 5, 10 and 15 V. Chart3 shows the fitted gate-voltage
    ''' offset over drain current, and Chart4 the fitted offset over Vds. It then fills the
    ''' MatchPairResult form.
    ''' </summary>
    Public Sub DrawMatchedPair()
        Dim DUT1, DUT2 As New Class_DUTErg
        Dim D As New Class_PunktReihe
        Dim K As Integer
        Dim V, Uds As Double
        Dim Nr As Integer
        Dim Axis, LogAxis As New Class_AxisSkal
        Dim UD1, UD2, Vdiff As Double
        Dim polynomial(3) As Double ' polynom coefficients
        Dim UDswins(11), Voffswins(11) As Double

        KLSForm.Chart1.Series.Clear()
        KLSForm.Chart2.Series.Clear()
        KLSForm.Chart3.Series.Clear()
        KLSForm.Chart4.Series.Clear()

        ' Multiselect is switched on only for this dialog and switched off again right after
        ' reading FileNames, so other uses of the shared dialog stay single-select.
        KennLinienSchreiber.OpenFileDialog1.Multiselect = True
        KennLinienSchreiber.OpenFileDialog1.Title = "Select 2 Files to display"

        KennLinienSchreiber.OpenFileDialog1.ShowDialog()
        Dim Names() As String = KennLinienSchreiber.OpenFileDialog1.FileNames
        KennLinienSchreiber.OpenFileDialog1.Multiselect = False

        ' With fewer than two names, including a cancelled dialog, nothing is loaded and the
        ' charts stay cleared. Only the first two selected files are used.
        If Names.Length < 2 Then Exit Sub

        DUT1.PathDataFile = Names(0)
        DUT2.PathDataFile = Names(1)
        DUT1.Load(False)
        DUT2.Load(False)

        KLSForm.Chart1.Series.Clear()
        KLSForm.Chart1.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.FixedCount
        KLSForm.Chart1.ChartAreas(0).AxisX.Title = "Gate Source Voltage [V]"
        KLSForm.Chart1.ChartAreas(0).AxisY.Title = "Drain Current ID [mA]"
        KLSForm.Chart1.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart1.ChartAreas(0).AxisY.IsLogarithmic = False

        UD2 = DUT1.UDmax

        Nr = 0
        Axis.Max = 1000000000000
        Axis.Min = -1000000000000

        ' V is the drain-source voltage, 5, 10 and 15 V, while the inner variable Uds actually
        ' sweeps the gate voltage range.
        For V = 5 To 15 Step 5

            KLSForm.Chart1.Series.Add(" Id = f(Vgs) Vds = " + Format(V, "#0.00V)"))
            KLSForm.Chart1.Series(Nr).ChartType = DataVisualization.Charting.SeriesChartType.Line
            K = 0
            ' The gate range DataUBEMin..DataUBEMax of DUT1 is split into ParaAnz steps.
            For Uds = DUT1.DataUBEMin To DUT1.DataUBEMax Step (DUT1.DataUBEMax - DUT1.DataUBEMin) / DUT1.ParaAnz
                K = K + 1
                D.X(K) = Uds
                ' The interpolation takes drain-source voltage first and gate voltage second; the
                ' result in A is plotted in mA.
                D.Y(K) = DUT1.InterpolIDfUdsUgs(V, D.X(K), "linear") * 1000
            Next Uds

            D.DatAnz = DUT1.ParaAnz

            Axis.Max = D.MaxX
            Axis.Min = D.MinX

            SkaleAxis(Axis)

            KLSForm.Chart1.ChartAreas(0).AxisX.Maximum = Axis.Max
            KLSForm.Chart1.ChartAreas(0).AxisX.Minimum = Axis.Min
            KLSForm.Chart1.ChartAreas(0).AxisX.Interval = Axis.MainInterval
            KLSForm.Chart1.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

            ' Y runs from 0 to the current maximum. The values left in Axis and LogAxis after the
            ' last DUT1 curve are reused for Chart2.
            LogAxis.Max = D.MaxY
            LogAxis.Min = 0

            SkaleAxis(LogAxis)

            KLSForm.Chart1.ChartAreas(0).AxisY.Maximum = LogAxis.Max
            KLSForm.Chart1.ChartAreas(0).AxisY.Minimum = LogAxis.Min
            KLSForm.Chart1.ChartAreas(0).AxisY.Interval = LogAxis.MainInterval
            KLSForm.Chart1.ChartAreas(0).AxisY.MinorGrid.Interval = LogAxis.SubInterval

            D.SortX()
            For K = 1 To D.DatAnz
                KLSForm.Chart1.Series(Nr).Points.AddXY(D.X(K), D.Y(K))
            Next K
            Nr = Nr + 1
        Next V


        KLSForm.Chart2.Series.Clear()
        KLSForm.Chart2.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.FixedCount
        KLSForm.Chart2.ChartAreas(0).AxisX.Title = "Gate Source Voltage [V]"
        KLSForm.Chart2.ChartAreas(0).AxisY.Title = "Drain Current ID [mA]"
        KLSForm.Chart2.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart2.ChartAreas(0).AxisY.IsLogarithmic = False

        UD2 = DUT2.UDmax

        Nr = 0

        For V = 5 To 15 Step 5

            KLSForm.Chart2.Series.Add(" Id = f(Vgs) Vds = " + Format(V, "#0.00V)"))
            KLSForm.Chart2.Series(Nr).ChartType = DataVisualization.Charting.SeriesChartType.Line
            K = 0
            For Uds = DUT2.DataUBEMin To DUT2.DataUBEMax Step (DUT2.DataUBEMax - DUT2.DataUBEMin) / DUT2.ParaAnz
                K = K + 1
                D.X(K) = Uds
                D.Y(K) = DUT2.InterpolIDfUdsUgs(V, D.X(K), "linear") * 1000
            Next Uds

            D.DatAnz = DUT2.ParaAnz

            ' Chart2 copies DUT1's final axis limits instead of scaling its own, so both devices
            ' are drawn on identical scales for direct comparison.
            KLSForm.Chart2.ChartAreas(0).AxisX.Maximum = Axis.Max
            KLSForm.Chart2.ChartAreas(0).AxisX.Minimum = Axis.Min
            KLSForm.Chart2.ChartAreas(0).AxisX.Interval = Axis.MainInterval
            KLSForm.Chart2.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

            KLSForm.Chart2.ChartAreas(0).AxisY.Maximum = LogAxis.Max
            KLSForm.Chart2.ChartAreas(0).AxisY.Minimum = LogAxis.Min
            KLSForm.Chart2.ChartAreas(0).AxisY.Interval = LogAxis.MainInterval
            KLSForm.Chart2.ChartAreas(0).AxisY.MinorGrid.Interval = LogAxis.SubInterval

            D.SortX()
            For K = 1 To D.DatAnz
                KLSForm.Chart2.Series(Nr).Points.AddXY(D.X(K), D.Y(K))
            Next K
            Nr = Nr + 1
        Next V


        KLSForm.Chart3.Series.Clear()
        KLSForm.Chart3.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.FixedCount
        KLSForm.Chart3.ChartAreas(0).AxisX.Title = "ID [mA]"
        KLSForm.Chart3.ChartAreas(0).AxisY.Title = "Voffs [mV]"
        KLSForm.Chart3.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart3.ChartAreas(0).AxisY.IsLogarithmic = False

        ' A fixed 0..6 mA X range gives span 6: at EE1 0 only 6/1 > 5 passes, so the main step is
        ' 1 mA, the minor step 0.2 mA and the limits stay 0 and 6.
        Axis.Max = 6
        Axis.Min = 0


        SkaleAxis(Axis)

        KLSForm.Chart3.ChartAreas(0).AxisX.Maximum = Axis.Max
        KLSForm.Chart3.ChartAreas(0).AxisX.Minimum = Axis.Min
        KLSForm.Chart3.ChartAreas(0).AxisX.Interval = Axis.MainInterval
        KLSForm.Chart3.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

        Nr = 0
        Axis.Max = 1000000000000
        Axis.Min = -1000000000000

        For Uds = 5 To 15 Step 5
            Nr += 1
            K = 0

            KLSForm.Chart3.Series.Add(" Voffs = f(ID) Vds = " + Format(Uds, "#0.00V)"))
            KLSForm.Chart3.Series(Nr - 1).ChartType = DataVisualization.Charting.SeriesChartType.Line

            ' Twelve target drain currents 0.5..6 mA fill exactly the twelve slots of UDswins and
            ' Voffswins.
            For v2 = 0.5 To 6 Step 0.5
                K += 1

                ' A bisection finds the gate voltage where DUT1 reaches the target current. It
                ' starts mid-range with a step of half the range and halves the step each pass.
                ' For a -4..0 V range that takes 15 evaluations, to about 0.1 mV. It relies on
                ' current rising with gate voltage.
                UD1 = (DUT1.DataUBEMax - DUT1.DataUBEMin) / 2 + DUT1.DataUBEMin
                Vdiff = (DUT1.DataUBEMax - DUT1.DataUBEMin) / 2
                Do
                    If DUT1.InterpolIDfUdsUgs(Uds, UD1, "linear") * 1000 > v2 Then UD1 = UD1 - Vdiff Else UD1 = UD1 + Vdiff
                    Vdiff = Vdiff / 2
                Loop Until Vdiff < 0.0001


                ' The same bisection for DUT2 at the same Vds and target current.
                UD2 = (DUT2.DataUBEMax - DUT2.DataUBEMin) / 2 + DUT2.DataUBEMin
                Vdiff = (DUT2.DataUBEMax - DUT2.DataUBEMin) / 2
                Do
                    If DUT2.InterpolIDfUdsUgs(Uds, UD2, "linear") * 1000 > v2 Then UD2 = UD2 - Vdiff Else UD2 = UD2 + Vdiff
                    Vdiff = Vdiff / 2
                Loop Until Vdiff < 0.0001

                UDswins(K - 1) = v2
                ' The offset is DUT2's gate voltage minus DUT1's at equal drain current, in mV.
                Voffswins(K - 1) = (UD2 - UD1) * 1000
            Next v2

            ' A least-squares quadratic through the twelve offsets via MathNet Fit.Polynomial with
            ' QR; the coefficients come back in ascending order, constant term first.
            polynomial = Fit.Polynomial(UDswins, Voffswins, 2, LinearRegression.DirectRegressionMethod.QR)

            K = 0
            ' The fitted quadratic is sampled every 0.1 mA from 0.5 to 6 mA, so a smooth curve is
            ' drawn instead of the raw bisection results.
            For v2 = 0.5 To 6 Step 0.1
                K = K + 1
                D.X(K) = v2
                D.Y(K) = polynomial(0) + polynomial(1) * v2 + polynomial(2) * (v2 ^ 2)
            Next v2
            D.DatAnz = K

            Axis.Max = D.MaxX
            Axis.Min = D.MinX

            SkaleAxis(Axis)

            KLSForm.Chart3.ChartAreas(0).AxisX.Maximum = Axis.Max
            KLSForm.Chart3.ChartAreas(0).AxisX.Minimum = Axis.Min
            KLSForm.Chart3.ChartAreas(0).AxisX.Interval = Axis.MainInterval
            KLSForm.Chart3.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

            ' A fixed ±9 mV range gives span 18. The main step becomes 2 and the minor step 1, and
            ' the limits snap outwards to -10 and +10.
            Axis.Max = 9
            Axis.Min = -9

            SkaleAxis(Axis)

            KLSForm.Chart3.ChartAreas(0).AxisY.Maximum = Axis.Max
            KLSForm.Chart3.ChartAreas(0).AxisY.Minimum = Axis.Min
            KLSForm.Chart3.ChartAreas(0).AxisY.Interval = Axis.MainInterval
            KLSForm.Chart3.ChartAreas(0).AxisY.MinorGrid.Interval = Axis.SubInterval

            D.SortX()
            For K = 1 To D.DatAnz
                KLSForm.Chart3.Series(Nr - 1).Points.AddXY(D.X(K), D.Y(K))
            Next K

        Next Uds


        KLSForm.Chart4.Series.Clear()
        KLSForm.Chart4.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.FixedCount
        KLSForm.Chart4.ChartAreas(0).AxisX.Title = "UD [V]"
        KLSForm.Chart4.ChartAreas(0).AxisY.Title = "Voffs [mV]"
        KLSForm.Chart4.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart4.ChartAreas(0).AxisY.IsLogarithmic = False

        ' X range 0..15 V: span 15 passes the 2·10^0 test, so the step is 2, the minor step 1, and
        ' the limits become 0 and 16.
        Axis.Max = 15
        Axis.Min = 0


        SkaleAxis(Axis)

        KLSForm.Chart4.ChartAreas(0).AxisX.Maximum = Axis.Max
        KLSForm.Chart4.ChartAreas(0).AxisX.Minimum = Axis.Min
        KLSForm.Chart4.ChartAreas(0).AxisX.Interval = Axis.MainInterval
        KLSForm.Chart4.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

        Nr = 0
        Axis.Max = 1000000000000
        Axis.Min = -1000000000000

        ' Three target drain currents, 1, 3 and 5 mA, each give one offset-over-Vds curve.
        For ID1 = 1 To 5 Step 2
            Nr += 1
            K = 0

            KLSForm.Chart4.Series.Add(" Voffs = f(Uds) Id = " + Format(ID1, "#0.00mA)"))
            KLSForm.Chart4.Series(Nr - 1).ChartType = DataVisualization.Charting.SeriesChartType.Line
            ' Seven Vds values 2..14 V fill only the first seven slots of the twelve-slot arrays.
            For Uds = 2 To 14 Step 2
                K = K + 1

                UD1 = (DUT1.DataUBEMax - DUT1.DataUBEMin) / 2 + DUT1.DataUBEMin
                Vdiff = (DUT1.DataUBEMax - DUT1.DataUBEMin) / 2
                Do
                    If DUT1.InterpolIDfUdsUgs(Uds, UD1, "linear") * 1000 > ID1 Then UD1 = UD1 - Vdiff Else UD1 = UD1 + Vdiff
                    Vdiff = Vdiff / 2
                Loop Until Vdiff < 0.0001


                UD2 = (DUT2.DataUBEMax - DUT2.DataUBEMin) / 2 + DUT2.DataUBEMin
                Vdiff = (DUT2.DataUBEMax - DUT2.DataUBEMin) / 2
                Do
                    If DUT2.InterpolIDfUdsUgs(Uds, UD2, "linear") * 1000 > ID1 Then UD2 = UD2 - Vdiff Else UD2 = UD2 + Vdiff
                    Vdiff = Vdiff / 2
                Loop Until Vdiff < 0.0001

                UDswins(K - 1) = Uds
                Voffswins(K - 1) = (UD2 - UD1) * 1000
            Next Uds

            ' Take(K) limits the fit to the seven new points; the remaining slots still hold
            ' values from the Chart3 loop and would otherwise enter the fit.
            polynomial = Fit.Polynomial(UDswins.Take(K).ToArray(), Voffswins.Take(K).ToArray(), 2, LinearRegression.DirectRegressionMethod.QR)

            K = 0
            ' The curve is drawn to 15 V, one volt past the last fitted Vds of 14 V.
            For Uds = 2 To 15 Step 0.1
                K = K + 1
                D.X(K) = Uds
                D.Y(K) = polynomial(0) + polynomial(1) * Uds + polynomial(2) * (Uds ^ 2)
            Next Uds
            D.DatAnz = K

            Axis.Max = D.MaxX
            Axis.Min = D.MinX

            SkaleAxis(Axis)

            KLSForm.Chart4.ChartAreas(0).AxisX.Maximum = Axis.Max
            KLSForm.Chart4.ChartAreas(0).AxisX.Minimum = Axis.Min
            KLSForm.Chart4.ChartAreas(0).AxisX.Interval = Axis.MainInterval
            KLSForm.Chart4.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

            Axis.Max = 9
            Axis.Min = -9

            SkaleAxis(Axis)

            KLSForm.Chart4.ChartAreas(0).AxisY.Maximum = Axis.Max
            KLSForm.Chart4.ChartAreas(0).AxisY.Minimum = Axis.Min
            KLSForm.Chart4.ChartAreas(0).AxisY.Interval = Axis.MainInterval
            KLSForm.Chart4.ChartAreas(0).AxisY.MinorGrid.Interval = Axis.SubInterval

            D.SortX()
            For K = 1 To D.DatAnz
                KLSForm.Chart4.Series(Nr - 1).Points.AddXY(D.X(K), D.Y(K))
            Next K

        Next ID1

        ' Shows the result form with three-digit component numbers; IDss is filled only for J-FET
        ' measurement types, taken at Vds 10 V and Vgs 0 V in mA.
        MatchPairResult.Visible = True
        MatchPairResult.TB_DUT1nr.Text = Format(DUT1.CompCnt, "000")
        MatchPairResult.TB_DUT2nr.Text = Format(DUT2.CompCnt, "000")
        If DUT1.MeasType = "N J-FET" Or DUT1.MeasType = "P J-FET" Then
            MatchPairResult.TB_IDss1.Text = Format(DUT1.InterpolIDfUdsUgs(10, 0, "linear") * 1000, "0.00")
            MatchPairResult.TB_Idss2.Text = Format(DUT2.InterpolIDfUdsUgs(10, 0, "linear") * 1000, "0.00")
        End If
    End Sub

    ''' <summary>
    ''' Draws a stored match result. Chart1 and Chart2 show component 1 and component 2 at the first
    ''' UDS index. Chart3 shows their gate-voltage difference over drain current, one curve per UDS
    ''' index.
    ''' </summary>
    Public Sub DrawNJFetMatchErg(MatchErg As Class_MatchErg)
        Dim D As New Class_PunktReihe
        Dim I, K As Integer
        Dim Axis As New Class_AxisSkal
        Dim Voffs As Double

        KLSForm.Chart1.Series.Clear()
        KLSForm.Chart2.Series.Clear()
        KLSForm.Chart3.Series.Clear()
        KLSForm.Chart4.Series.Clear()
        KLSForm.Chart1.Series.Clear()
        KLSForm.Chart1.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.FixedCount
        KLSForm.Chart1.ChartAreas(0).AxisX.Title = "Vgs [V]"
        KLSForm.Chart1.ChartAreas(0).AxisY.Title = "ID [mA]"
        KLSForm.Chart1.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart1.ChartAreas(0).AxisY.IsLogarithmic = False

        I = 1

        KLSForm.Chart1.Series.Add("Component Number = " + Format(MatchErg.ComponentNum(1), "##0"))
        KLSForm.Chart1.Series(I - 1).ChartType = DataVisualization.Charting.SeriesChartType.Line
        For K = 1 To MatchErg.IDMaxAnz
            D.X(K) = MatchErg.UGS(I, 1, K)
            D.Y(K) = MatchErg.ID(I, 1, K) * 1000
        Next K

        D.DatAnz = MatchErg.IDMaxAnz

        Axis.Max = D.MaxX
        Axis.Min = D.MinX

        SkaleAxis(Axis)

        KLSForm.Chart1.ChartAreas(0).AxisX.Maximum = Axis.Max
        KLSForm.Chart1.ChartAreas(0).AxisX.Minimum = Axis.Min
        KLSForm.Chart1.ChartAreas(0).AxisX.Interval = Axis.MainInterval
        KLSForm.Chart1.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

        Axis.Max = D.MaxY
        Axis.Min = D.MinY

        SkaleAxis(Axis)
        KLSForm.Chart1.ChartAreas(0).AxisY.Maximum = Axis.Max
        KLSForm.Chart1.ChartAreas(0).AxisY.Minimum = Axis.Min
        KLSForm.Chart1.ChartAreas(0).AxisY.Interval = Axis.MainInterval
        KLSForm.Chart1.ChartAreas(0).AxisY.MinorGrid.Interval = Axis.SubInterval

        D.SortX()
        For K = 1 To D.DatAnz
            KLSForm.Chart1.Series(I - 1).Points.AddXY(D.X(K), D.Y(K))
        Next K

        KLSForm.Chart2.Series.Clear()
        KLSForm.Chart2.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.FixedCount
        KLSForm.Chart2.ChartAreas(0).AxisX.Title = "Vgs [V]"
        KLSForm.Chart2.ChartAreas(0).AxisY.Title = "ID [mA]"
        KLSForm.Chart2.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart2.ChartAreas(0).AxisY.IsLogarithmic = False

        I = 2
        KLSForm.Chart2.Series.Add("Component Number = " + Format(MatchErg.ComponentNum(2), "##0"))
        KLSForm.Chart2.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Line
        For K = 1 To MatchErg.IDMaxAnz
            D.X(K) = MatchErg.UGS(I, 1, K)
            D.Y(K) = MatchErg.ID(I, 1, K) * 1000
        Next K

        D.DatAnz = MatchErg.IDMaxAnz

        Axis.Max = D.MaxX
        Axis.Min = D.MinX

        SkaleAxis(Axis)

        ' Chart2 takes its X axis from Chart1, so both components share one scale.
        KLSForm.Chart2.ChartAreas(0).AxisX.Maximum = KLSForm.Chart1.ChartAreas(0).AxisX.Maximum
        KLSForm.Chart2.ChartAreas(0).AxisX.Minimum = KLSForm.Chart1.ChartAreas(0).AxisX.Minimum
        KLSForm.Chart2.ChartAreas(0).AxisX.Interval = KLSForm.Chart1.ChartAreas(0).AxisX.Interval
        KLSForm.Chart2.ChartAreas(0).AxisX.MinorGrid.Interval = KLSForm.Chart1.ChartAreas(0).AxisX.MinorGrid.Interval

        Axis.Max = D.MaxY
        Axis.Min = D.MinY

        SkaleAxis(Axis)
        ' The Y axis is also copied from Chart1, so the two ID curves are directly comparable.
        KLSForm.Chart2.ChartAreas(0).AxisY.Maximum = KLSForm.Chart1.ChartAreas(0).AxisY.Maximum
        KLSForm.Chart2.ChartAreas(0).AxisY.Minimum = KLSForm.Chart1.ChartAreas(0).AxisY.Minimum
        KLSForm.Chart2.ChartAreas(0).AxisY.Interval = KLSForm.Chart1.ChartAreas(0).AxisY.Interval
        KLSForm.Chart2.ChartAreas(0).AxisY.MinorGrid.Interval = KLSForm.Chart1.ChartAreas(0).AxisY.MinorGrid.Interval

        D.SortX()
        For K = 1 To D.DatAnz
            KLSForm.Chart2.Series(0).Points.AddXY(D.X(K), D.Y(K))
        Next K

        KLSForm.Chart3.Series.Clear()
        KLSForm.Chart3.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.FixedCount
        KLSForm.Chart3.ChartAreas(0).AxisX.Title = "ID [mA]"
        KLSForm.Chart3.ChartAreas(0).AxisY.Title = "Voffs [V]"
        KLSForm.Chart3.ChartAreas(0).AxisX.IsLogarithmic = False
        KLSForm.Chart3.ChartAreas(0).AxisY.IsLogarithmic = False

        ' The X range is the overall drain current range of the match result in mA.
        Axis.Max = MatchErg.MaxID * 1000
        Axis.Min = MatchErg.MinID * 1000

        SkaleAxis(Axis)

        KLSForm.Chart3.ChartAreas(0).AxisX.Maximum = Axis.Max
        KLSForm.Chart3.ChartAreas(0).AxisX.Minimum = Axis.Min
        KLSForm.Chart3.ChartAreas(0).AxisX.Interval = Axis.MainInterval
        KLSForm.Chart3.ChartAreas(0).AxisX.MinorGrid.Interval = Axis.SubInterval

        ' ±10^23 sentinels start a search for the largest and then the smallest UGS(2) minus
        ' UGS(1) over every UDS and ID index, so the Y axis covers all curves drawn below.
        Voffs = -10 ^ 23

        For I = 1 To MatchErg.UDMaxAnz
            For J = 1 To MatchErg.IDMaxAnz
                If Voffs < MatchErg.UGS(2, I, J) - MatchErg.UGS(1, I, J) Then Voffs = MatchErg.UGS(2, I, J) - MatchErg.UGS(1, I, J)
            Next J
        Next I

        Axis.Max = Voffs
        Voffs = 10 ^ 23

        For I = 1 To MatchErg.UDMaxAnz
            For J = 1 To MatchErg.IDMaxAnz
                If Voffs > MatchErg.UGS(2, I, J) - MatchErg.UGS(1, I, J) Then Voffs = MatchErg.UGS(2, I, J) - MatchErg.UGS(1, I, J)
            Next J
        Next I
        Axis.Min = Voffs

        SkaleAxis(Axis)

        KLSForm.Chart3.ChartAreas(0).AxisY.Maximum = Axis.Max
        KLSForm.Chart3.ChartAreas(0).AxisY.Minimum = Axis.Min
        KLSForm.Chart3.ChartAreas(0).AxisY.Interval = Axis.MainInterval
        KLSForm.Chart3.ChartAreas(0).AxisY.MinorGrid.Interval = Axis.SubInterval


        For I = 1 To MatchErg.UDMaxAnz
            KLSForm.Chart3.Series.Add("@Uds = " + Format(MatchErg.UDS(1, I, 1), "#0.00"))
            KLSForm.Chart3.Series(I - 1).ChartType = DataVisualization.Charting.SeriesChartType.Line

            For J = 1 To MatchErg.IDMaxAnz
                D.X(J) = MatchErg.ID(1, I, J) * 1000
                ' X is component 1's drain current in mA; Y is the gate voltage difference in V,
                ' matching the Voffs [V] title.
                D.Y(J) = MatchErg.UGS(2, I, J) - MatchErg.UGS(1, I, J)
            Next J
            D.DatAnz = MatchErg.IDMaxAnz

            D.SortX()
            For J = 1 To D.DatAnz
                KLSForm.Chart3.Series(I - 1).Points.AddXY(D.X(J), D.Y(J))
            Next J

        Next I

    End Sub

    ''' <summary>
    ''' Turns a data span in SkAx into a 1-2-5 tick grid in place. It picks the largest step of 5, 2
    ''' or 1 × 10^EE1 that gives more than five intervals, so five to about 12.5 main intervals. It
    ''' then snaps Min and Max outwards to multiples of that step. Example: 0..12 gives step 2,
    ''' minor step 1, limits 0 and 12.
    ''' </summary>
    Sub SkaleAxis(ByRef SkAx As Class_AxisSkal)
        'Berechnung der Skala der X Achse
        'Mit Pruefung der Grössenordnung, ja ein ziemlich grosses IF Statement

        Dim Mantisse As Double
        ' EE1 starts at 10^5, so spans above 2.5·10^6 all get a step of 5·10^5.
        Dim EE1 As Integer = 5
        Dim MantSub As Integer


        ' A zero span leaves SkAx untouched, including MainInterval and SubInterval from any
        ' earlier call on the same object.
        If SkAx.Max - SkAx.Min <> 0 Then  ' zur Vermeidung von div by 0

            Do
                ' The tests run from the coarsest step down, so the first to exceed five intervals
                ' wins. For span 12 at EE1 0, 12/5 = 2.4 fails and 12/2 = 6 passes.
                If (SkAx.Max - SkAx.Min) / (5 * 10 ^ EE1) > 5 Then
                    Mantisse = 5
                    MantSub = 5
                    Exit Do
                End If
                If (SkAx.Max - SkAx.Min) / (2 * 10 ^ EE1) > 5 Then
                    Mantisse = 2
                    MantSub = 2
                    Exit Do
                End If
                If (SkAx.Max - SkAx.Min) / (1 * 10 ^ EE1) > 5 Then
                    Mantisse = 1
                    MantSub = 5
                    Exit Do
                End If
                ' Below EE1 -5 the search stops. Spans of 5·10^-5 or less match no test and leave
                ' Mantisse and MantSub at zero.
                EE1 -= 1
            Loop Until EE1 < -5

            ' With a mantissa of 1 the minor grid splits each step in five, with 2 in two, and
            ' with 5 in five.
            SkAx.MainInterval = Mantisse * 10 ^ EE1
            SkAx.SubInterval = SkAx.MainInterval / MantSub

            ' Min is moved down by half a step and Max up by half a step, then both are rounded to
            ' whole steps with round-half-to-even. For 0..12 with step 2, Round(-0.5) = 0 and
            ' Round(6.5) = 6, giving 0 and 12.
            SkAx.Min = Mantisse * 10 ^ EE1 * Round((SkAx.Min - SkAx.MainInterval / 2) / (Mantisse * 10 ^ EE1), 0)
            SkAx.Max = Mantisse * 10 ^ EE1 * Round((SkAx.Max + SkAx.MainInterval / 2) / (Mantisse * 10 ^ EE1), 0)

        End If

    End Sub
End Module
