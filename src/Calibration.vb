' Calibrates the pulse tester's voltage channels. Cal_UDUG steps set voltages across each hardware
' range and averages 20 readings per point. It fits a straight line of measured against set
' voltage and stores the offset and gain in the shared CalData, then the file. CalErg is used as
' scratch for every sweep, and after the last sweep it holds a single-reading R1 sweep for the
' caller. The two check routines fill CalErg with random set points. SaveCalData and LoadCalData
' share a fixed line order in CalibrationData.dat, so any field added to one must be added to the
' other at the same position.
Option Strict Off
Option Explicit On

Imports System.Math
Imports MathNet.Numerics
Imports System.IO
Imports KennLinienSchreiber.GlobalDefinitions
Imports System.Windows.Forms.DataVisualization.Charting

Module Calibration
    Public Const TPmess = 0.0002
    ''' <summary>
    ''' Set points per sweep. Arrays declared with (CalPktAnz) have 51 elements, indices 0 to 50,
    ''' and only 1 to 50 are filled.
    ''' </summary>
    Public Const CalPktAnz = 50
    ''' <summary>
    ''' Half-widths of the swept set voltage for UD ranges 0, 1 and 2. A sweep runs from one step
    ''' above the negative limit up to exactly the positive limit.
    ''' </summary>
    Public Const CalUDRangeR0 = 2.2
    Public Const CalUDRangeR1 = 22.0
    Public Const CalUDRangeR2 = 25.0
    Public Const CalUGvRangeR1 = 22.0
    Public Const CalUGvRangeR0 = 2.2
    ''' <summary>
    ''' Readings averaged at each set point in the calibration sweeps.
    ''' </summary>
    Public Const CalSmoothAnz = 20
    ''' <summary>
    ''' Random points taken by both check routines, so CalErg's second index must reach at least
    ''' 500.
    ''' </summary>
    Public Const CalCheckPktAnz = 500

    ''' <summary>
    ''' Runs the full calibration: R1 sweeps, R0 sweeps, an R2 sweep for UD, a save, and then a
    ''' final unaveraged R1 sweep. Rows (1, j) of CalErg are overwritten by each sweep.
    ''' </summary>
    Public Sub Cal_UDUG(ByRef CalErg As GlobalDefinitions.Class_DUTErg)

        ' MRes keeps the last of the 20 readings for each point; only the running sums in CalErg
        ' matter for the fits.
        Dim MRes As Struc_KSErg() = New Struc_KSErg(CalPktAnz) {}
        Dim UDVal As Double() = New Double(CalPktAnz) {}
        Dim UGVal As Double() = New Double(CalPktAnz) {}

        Dim MeasX As Double() = New Double(CalPktAnz) {}
        Dim MeasY As Double() = New Double(CalPktAnz) {}

        Dim tup As ValueTuple(Of Double, Double)

        Dim j As Short
        Dim i As Integer

        ' CalData is cleared and the hardware reset before anything else, so no coefficient from
        ' an earlier run survives into this one.
        CalData.Clear()
        ResetHW()

        ' DoEvents lets the form handle pending messages before the thread blocks in the
        ' one-second Sleep.
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(1000)

        ' Every gain and offset that this routine later fits or copies is set to 1 and 0 here. The
        ' US gains are not set, so they keep whatever CalData.Clear left.
        CalData.UDAmpR1 = 1.0
        CalData.UDOffsR1 = 0.0
        CalData.UDAmpR0 = 1.0
        CalData.UDOffsR0 = 0.0

        CalData.UGAmpR1 = 1.0
        CalData.UGOffsR1 = 0.0
        CalData.UGAmpR0 = 1.0
        CalData.UGOffsR0 = 0.0

        CalData.UGvAmpR1 = 1.0
        CalData.UGvOffsR1 = 0.0
        CalData.UGvAmpR0 = 1.0
        CalData.UGvOffsR0 = 0.0

        CalData.URSAmp = 1.0
        CalData.URSOffs = 0.0
        CalData.USOffsR0 = 0.0


        '------------------------------
        ' Range R1 Calibration
        '------------------------------

        Bef_SetRG(2)

        Bef_SetPulsWidth(CalCheckPktAnz)

        ' Range index 1 is selected for UD, UGv and the UG measurement before the R1 sweeps.
        Bef_SetUDVoltageRange(1)
        Bef_SetUGvVoltageRange(1)

        Bef_SetUGMeasRange(1)

        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)

        ' The loop counter j is a Short, which is ample for 50 points.
        For j = 1 To CalPktAnz

            ' Step is 2*22/50 = 0.88 V. For example, j = 1 gives -21.12 V, j = 25 gives 0 V, and j
            ' = 50 gives 22 V. UD and UG get the same set value.
            UDVal(j) = -CalUDRangeR1 + j * 2 * CalUDRangeR1 / CalPktAnz
            UGVal(j) = -CalUDRangeR1 + j * 2 * CalUDRangeR1 / CalPktAnz
            CalErg.UDs(1, j) = UDVal(j)
            CalErg.UGs(1, j) = UGVal(j)
            ' The six outputs are zeroed first because the inner loop accumulates into them with
            ' +=.
            CalErg.UD(1, j) = 0.0
            CalErg.UG(1, j) = 0.0
            CalErg.UGv(1, j) = 0.0
            CalErg.URS(1, j) = 0.0
            CalErg.RS(1, j) = 0.0
            CalErg.US(1, j) = 0.0


            ' Sums 20 readings into CalErg, and the divisions below turn each sum into a mean. A
            ' reading of 1.00 V on ten passes and 1.02 V on the other ten gives 1.01 V.
            For i = 1 To CalSmoothAnz
                MRes(j) = Bef_PulsMeas(UDVal(j), UGVal(j))
                CalErg.UD(1, j) += MRes(j).UD
                CalErg.UG(1, j) += MRes(j).UG
                CalErg.UGv(1, j) += MRes(j).UGv
                CalErg.URS(1, j) += MRes(j).URS
                CalErg.RS(1, j) += MRes(j).RS
                CalErg.US(1, j) += MRes(j).US
            Next

            CalErg.UD(1, j) /= CalSmoothAnz
            CalErg.UG(1, j) /= CalSmoothAnz
            CalErg.UGv(1, j) /= CalSmoothAnz
            CalErg.URS(1, j) /= CalSmoothAnz
            CalErg.RS(1, j) /= CalSmoothAnz
            CalErg.US(1, j) /= CalSmoothAnz

        Next

        ' Records 50 valid points in data row 1.
        CalErg.DatPktAnz(1) = CalPktAnz


        CalData.UDCalTableLength = CalPktAnz
        For j = 1 To CalPktAnz
            ' Row 1 holds the mean of the 20 readings at that point; row 2 holds the set voltage.
            CalData.UDCalTable(1, j) = CalErg.UD(1, j)
            CalData.UDCalTable(2, j) = UDVal(j)
        Next
        ' The UGv table mirrors the UD table: measured means in row 1 and set voltages in row 2,
        ' both from this first R1 sweep.
        CalData.UGvCalTableLength = CalPktAnz
        For j = 1 To CalPktAnz
            CalData.UGvCalTable(1, j) = CalErg.UGv(1, j)
            CalData.UGvCalTable(2, j) = UGVal(j)
        Next

        '----------------------

        For j = 1 To CalPktAnz
            ' X is the set voltage and Y the averaged reading, so the fit models reading = offset
            ' + gain * set.
            MeasX(j) = CalErg.UDs(1, j)
            MeasY(j) = CalErg.UD(1, j)
        Next
        ' MeasX(0) and MeasY(0) are never written, so this fit and every later one skip them.
        ' Item1 is the intercept (offset) and Item2 the slope (gain).
        tup = MathNet.Numerics.LinearRegression.SimpleRegression.Fit(MeasX.Skip(1).ToArray(), MeasY.Skip(1).ToArray())

        CalData.UDOffsR1 = tup.Item1
        CalData.UDAmpR1 = tup.Item2

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("Calbration UD(R1) -> ")
        ' Offsets are logged in millivolts by multiplying volts by 1000. For example, 0.0012 V
        ' prints as "1.200".
        FRM_Protokoll.AddLine("      UDoffs [mV] = " & Format(CalData.UDOffsR1 * 1000.0, "#0.000") & "   UDamp  = " & Format(CalData.UDAmpR1, "#0.000"))

        ' UGv is fitted against the UG set voltage from the same sweep as UD.
        For j = 1 To CalPktAnz
            MeasX(j) = CalErg.UGs(1, j)
            MeasY(j) = CalErg.UGv(1, j)
        Next
        tup = MathNet.Numerics.LinearRegression.SimpleRegression.Fit(MeasX.Skip(1).ToArray(), MeasY.Skip(1).ToArray())

        CalData.UGvOffsR1 = tup.Item1
        CalData.UGvAmpR1 = tup.Item2

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("Calbration UGv(high) -> ")
        FRM_Protokoll.AddLine("      UGvoffs [mV] = " & Format(CalData.UGvOffsR1 * 1000.0, "#0.000") & "   UGvamp  = " & Format(CalData.UGvAmpR1, "#0.000"))

        ' The URS offset is not fitted. It is the mean at the first point only (set -21.12 V), and
        ' URSAmp stays 1.0.
        CalData.URSOffs = CalErg.URS(1, 1)
        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("Calbration URS -> ")
        FRM_Protokoll.AddLine("      URSoffs [mV] = " & Format(CalData.URSOffs * 1000.0, "#0.000"))

        ' The US offset for R0 is also taken from the first point of this R1 sweep, not from an R0
        ' sweep.
        CalData.USOffsR0 = CalErg.US(1, 1)
        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("Calbration USR0 -> ")
        FRM_Protokoll.AddLine("      USoffs [mV] = " & Format(CalData.USOffsR0 * 1000.0, "#0.000"))

        ' This second R1 sweep feeds only the UG fit below. US is neither zeroed nor accumulated
        ' here, so US(1, j) keeps its values from the first sweep.
        For j = 1 To CalPktAnz

            UDVal(j) = -CalUDRangeR1 + j * 2 * CalUDRangeR1 / CalPktAnz
            UGVal(j) = -CalUDRangeR1 + j * 2 * CalUDRangeR1 / CalPktAnz
            CalErg.UDs(1, j) = UDVal(j)
            CalErg.UGs(1, j) = UGVal(j)
            CalErg.UD(1, j) = 0.0
            CalErg.UG(1, j) = 0.0
            CalErg.UGv(1, j) = 0.0
            CalErg.URS(1, j) = 0.0
            CalErg.RS(1, j) = 0.0

            For i = 1 To CalSmoothAnz
                MRes(j) = Bef_PulsMeas(UDVal(j), UGVal(j))
                CalErg.UD(1, j) += MRes(j).UD
                CalErg.UG(1, j) += MRes(j).UG
                CalErg.UGv(1, j) += MRes(j).UGv
                CalErg.URS(1, j) += MRes(j).URS
                CalErg.RS(1, j) += MRes(j).RS
            Next

            CalErg.UD(1, j) /= CalSmoothAnz
            CalErg.UG(1, j) /= CalSmoothAnz
            CalErg.UGv(1, j) /= CalSmoothAnz
            CalErg.URS(1, j) /= CalSmoothAnz
            CalErg.RS(1, j) /= CalSmoothAnz

        Next

        ' This is the same count as after the first sweep; the count is restated after this sweep.
        CalErg.DatPktAnz(1) = CalPktAnz

        ' UG is fitted on the second sweep's averages, and UG's values from the first sweep are
        ' discarded.
        For j = 1 To CalPktAnz
            MeasX(j) = CalErg.UGs(1, j)
            MeasY(j) = CalErg.UG(1, j)
        Next
        tup = MathNet.Numerics.LinearRegression.SimpleRegression.Fit(MeasX.Skip(1).ToArray(), MeasY.Skip(1).ToArray())

        CalData.UGOffsR1 = tup.Item1
        CalData.UGAmpR1 = tup.Item2

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("Calbration UG(R1) -> ")
        FRM_Protokoll.AddLine("      UGoffs [mV] = " & Format(CalData.UGOffsR1 * 1000.0, "#0.000") & "   UGamp  = " & Format(CalData.UGAmpR1, "#0.000"))

        '-------------------------------------
        ' UD range Calibration


        Bef_SetRG(2)
        ' The Rs setting is changed only here; later sections leave it at 0.
        Bef_SetRs(0)

        ' Range index 0 is selected for UD, UGv and the UG measurement for the R0 sweeps.
        Bef_SetUDVoltageRange(0)
        Bef_SetUGvVoltageRange(0)

        Bef_SetUGMeasRange(0)

        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)

        For j = 1 To CalPktAnz

            ' Step is 2*2.2/50 = 0.088 V, so j = 1 gives -2.112 V and j = 50 gives 2.2 V.
            UDVal(j) = -CalUDRangeR0 + j * 2 * CalUDRangeR0 / CalPktAnz
            UGVal(j) = -CalUDRangeR0 + j * 2 * CalUDRangeR0 / CalPktAnz
            CalErg.UDs(1, j) = UDVal(j)
            CalErg.UGs(1, j) = UGVal(j)
            CalErg.UD(1, j) = 0.0
            CalErg.UG(1, j) = 0.0
            CalErg.UGv(1, j) = 0.0
            CalErg.URS(1, j) = 0.0
            CalErg.RS(1, j) = 0.0


            For i = 1 To CalSmoothAnz
                MRes(j) = Bef_PulsMeas(UDVal(j), UGVal(j))
                CalErg.UD(1, j) += MRes(j).UD
                CalErg.UG(1, j) += MRes(j).UG
                CalErg.UGv(1, j) += MRes(j).UGv
                CalErg.URS(1, j) += MRes(j).URS
                CalErg.RS(1, j) += MRes(j).RS
            Next

            CalErg.UD(1, j) /= CalSmoothAnz
            CalErg.UG(1, j) /= CalSmoothAnz
            CalErg.UGv(1, j) /= CalSmoothAnz
            CalErg.URS(1, j) /= CalSmoothAnz
            CalErg.RS(1, j) /= CalSmoothAnz

        Next


        '----------------------

        For j = 1 To CalPktAnz
            MeasX(j) = CalErg.UDs(1, j)
            MeasY(j) = CalErg.UD(1, j)
        Next
        ' Fits UD for R0 from the first R0 sweep. The UD table is not rebuilt, so it still holds
        ' the R1 data.
        tup = MathNet.Numerics.LinearRegression.SimpleRegression.Fit(MeasX.Skip(1).ToArray(), MeasY.Skip(1).ToArray())

        CalData.UDOffsR0 = tup.Item1
        CalData.UDAmpR0 = tup.Item2

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("Calbration UD(R0) -> ")
        FRM_Protokoll.AddLine("      UDoffs(R0) [mV] = " & Format(CalData.UDOffsR0 * 1000.0, "#0.000") & "   UDamp(R0)  = " & Format(CalData.UDAmpR0, "#0.000"))

        For j = 1 To CalPktAnz
            MeasX(j) = CalErg.UGs(1, j)
            MeasY(j) = CalErg.UGv(1, j)
        Next
        tup = MathNet.Numerics.LinearRegression.SimpleRegression.Fit(MeasX.Skip(1).ToArray(), MeasY.Skip(1).ToArray())

        CalData.UGvOffsR0 = tup.Item1
        CalData.UGvAmpR0 = tup.Item2

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("Calbration UGv(R0) -> ")
        FRM_Protokoll.AddLine("      UGvoffs(R0) [mV] = " & Format(CalData.UGvOffsR0 * 1000.0, "#0.000") & "   UGvamp(R0)  = " & Format(CalData.UGvAmpR0, "#0.000"))


        ' As in R1, a second R0 sweep is made just for the UG fit.
        For j = 1 To CalPktAnz

            UDVal(j) = -CalUDRangeR0 + j * 2 * CalUDRangeR0 / CalPktAnz
            UGVal(j) = -CalUDRangeR0 + j * 2 * CalUDRangeR0 / CalPktAnz
            CalErg.UDs(1, j) = UDVal(j)
            CalErg.UGs(1, j) = UGVal(j)
            CalErg.UD(1, j) = 0.0
            CalErg.UG(1, j) = 0.0
            CalErg.UGv(1, j) = 0.0
            CalErg.URS(1, j) = 0.0
            CalErg.RS(1, j) = 0.0


            For i = 1 To CalSmoothAnz
                MRes(j) = Bef_PulsMeas(UDVal(j), UGVal(j))
                CalErg.UD(1, j) += MRes(j).UD
                CalErg.UG(1, j) += MRes(j).UG
                CalErg.UGv(1, j) += MRes(j).UGv
                CalErg.URS(1, j) += MRes(j).URS
                CalErg.RS(1, j) += MRes(j).RS
            Next

            CalErg.UD(1, j) /= CalSmoothAnz
            CalErg.UG(1, j) /= CalSmoothAnz
            CalErg.UGv(1, j) /= CalSmoothAnz
            CalErg.URS(1, j) /= CalSmoothAnz
            CalErg.RS(1, j) /= CalSmoothAnz

        Next

        For j = 1 To CalPktAnz
            MeasX(j) = CalErg.UGs(1, j)
            MeasY(j) = CalErg.UG(1, j)
        Next
        tup = MathNet.Numerics.LinearRegression.SimpleRegression.Fit(MeasX.Skip(1).ToArray(), MeasY.Skip(1).ToArray())

        CalData.UGOffsR0 = tup.Item1
        CalData.UGAmpR0 = tup.Item2

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("Calbration UG(R0) -> ")
        FRM_Protokoll.AddLine("      UGoffs(R0) [mV] = " & Format(CalData.UGOffsR0 * 1000.0, "#0.000") & "   UGamp(R0)  = " & Format(CalData.UGAmpR0, "#0.000"))

        '--------------------------------------

        ' UD range R2 calibration

        Bef_SetRG(2)
        ' Only UD moves to range 2, while UGv and the UG measurement stay on range 0.
        Bef_SetUDVoltageRange(2)
        Bef_SetUGvVoltageRange(0)

        Bef_SetUGMeasRange(0)

        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)

        For j = 1 To CalPktAnz

            ' The UD step is 2*25/50 = 1.0 V, so j = 1 gives -24 V and j = 50 gives 25 V. UG is
            ' still swept over ±2.2 V.
            UDVal(j) = -CalUDRangeR2 + j * 2 * CalUDRangeR2 / CalPktAnz
            UGVal(j) = -CalUDRangeR0 + j * 2 * CalUDRangeR0 / CalPktAnz
            CalErg.UDs(1, j) = UDVal(j)
            CalErg.UGs(1, j) = UGVal(j)
            CalErg.UD(1, j) = 0.0
            CalErg.UG(1, j) = 0.0
            CalErg.UGv(1, j) = 0.0
            CalErg.URS(1, j) = 0.0
            CalErg.RS(1, j) = 0.0


            For i = 1 To CalSmoothAnz
                MRes(j) = Bef_PulsMeas(UDVal(j), UGVal(j))
                CalErg.UD(1, j) += MRes(j).UD
                CalErg.UG(1, j) += MRes(j).UG
                CalErg.UGv(1, j) += MRes(j).UGv
                CalErg.URS(1, j) += MRes(j).URS
                CalErg.RS(1, j) += MRes(j).RS
            Next

            CalErg.UD(1, j) /= CalSmoothAnz
            CalErg.UG(1, j) /= CalSmoothAnz
            CalErg.UGv(1, j) /= CalSmoothAnz
            CalErg.URS(1, j) /= CalSmoothAnz
            CalErg.RS(1, j) /= CalSmoothAnz

        Next


        '----------------------

        For j = 1 To CalPktAnz
            MeasX(j) = CalErg.UDs(1, j)
            MeasY(j) = CalErg.UD(1, j)
        Next
        ' Only the UD gain and offset come from this sweep; its UG, UGv and URS averages are not
        ' fitted.
        tup = MathNet.Numerics.LinearRegression.SimpleRegression.Fit(MeasX.Skip(1).ToArray(), MeasY.Skip(1).ToArray())

        CalData.UDOffsR2 = tup.Item1
        CalData.UDAmpR2 = tup.Item2

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("Calbration UD(R2) -> ")
        FRM_Protokoll.AddLine("      UDoffsR2 [mV] = " & Format(CalData.UDOffsR2 * 1000.0, "#0.000") & "   UDampR2  = " & Format(CalData.UDAmpR2, "#0.000"))


        ' Saves once all fits are done. The sweep below leaves CalData as it is, so it is not part
        ' of the stored file.
        SaveCalData()


        '----------------------


        Bef_SetRG(2)

        ' The final sweep on the R1 ranges takes one reading per point, with no averaging. Its
        ' results stay in CalErg after the routine returns.
        Bef_SetUDVoltageRange(1)
        Bef_SetUGvVoltageRange(1)

        Bef_SetUGMeasRange(1)

        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)

        For j = 1 To CalPktAnz

            UDVal(j) = -CalUDRangeR1 + j * 2 * CalUDRangeR1 / CalPktAnz
            UGVal(j) = -CalUDRangeR1 + j * 2 * CalUDRangeR1 / CalPktAnz
            MRes(j) = Bef_PulsMeas(UDVal(j), UGVal(j))
            CalErg.UDs(1, j) = UDVal(j)
            CalErg.UGs(1, j) = UGVal(j)
            CalErg.UD(1, j) = MRes(j).UD
            CalErg.UG(1, j) = MRes(j).UG
            CalErg.UGv(1, j) = MRes(j).UGv
            CalErg.URS(1, j) = MRes(j).URS
            CalErg.RS(1, j) = MRes(j).RS

            ' This is assigned on every pass with the same value; the count is final once the loop
            ' ends.
            CalErg.DatPktAnz(1) = CalPktAnz

        Next

        ' Resets the hardware after the final sweep, as at the start.
        ResetHW()
        System.Windows.Forms.Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Sets the R1 ranges and measures 500 random (UD, UG) pairs with pulse readings, leaving them
    ''' in CalErg row 1, and then resets the hardware.
    ''' </summary>
    Public Sub CheckPulsCalibration(ByRef CalErg As GlobalDefinitions.Class_DUTErg)

        Dim MRes As GlobalDefinitions.Struc_KSErg
        Dim i As Integer
        Dim UD, UG As Double

        Bef_SetRG(2)

        Bef_SetUDVoltageRange(1)
        Bef_SetUGvVoltageRange(1)

        Bef_SetUGMeasRange(1)

        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)

        For i = 1 To CalCheckPktAnz

            ' Rnd returns a value in [0, 1), so the set voltage is uniform in [-22, 22). For
            ' example, Rnd = 0.75 gives 0.25 * 44 = 11 V.
            UD = (Rnd() - 0.5) * 2 * CalUDRangeR1
            UG = (Rnd() - 0.5) * 2 * CalUDRangeR1
            MRes = Bef_PulsMeas(UD, UG)
            CalErg.UDs(1, i) = UD
            CalErg.UGs(1, i) = UG
            CalErg.UD(1, i) = MRes.UD
            CalErg.UG(1, i) = MRes.UG
            CalErg.UGv(1, i) = MRes.UGv
            CalErg.URS(1, i) = MRes.URS
            CalErg.RS(1, i) = MRes.RS

        Next

        ' Marks all 500 random points as valid in row 1.
        CalErg.DatPktAnz(1) = CalCheckPktAnz

        ResetHW()

    End Sub

    ''' <summary>
    ''' Like the pulse check, but it uses static readings and sets no ranges, sleeps or reset. The
    ''' hardware stays in whatever state earlier calls left it.
    ''' </summary>
    Public Sub CheckStaticCalibration(ByRef CalErg As GlobalDefinitions.Class_DUTErg)

        Dim MRes As GlobalDefinitions.Struc_KSErg
        Dim i As Integer
        Dim UD, UG As Double

        For i = 1 To CalCheckPktAnz

            ' Uses the same [-22, 22) random spread as the pulse check, so both checks draw their
            ' set points from one interval.
            UD = (Rnd() - 0.5) * 2 * CalUDRangeR1
            UG = (Rnd() - 0.5) * 2 * CalUDRangeR1
            MRes = Bef_StatMeas(UD, UG)
            CalErg.UDs(1, i) = UD
            CalErg.UGs(1, i) = UG
            CalErg.UD(1, i) = MRes.UD
            CalErg.UG(1, i) = MRes.UG
            CalErg.UGv(1, i) = MRes.UGv
            CalErg.URS(1, i) = MRes.URS
            CalErg.RS(1, i) = MRes.RS

        Next

        CalErg.DatPktAnz(1) = CalCheckPktAnz

    End Sub

    ''' <summary>
    ''' Overwrites CalibrationData.dat in the application's startup folder, one value per line. The
    ''' file has 20 scalars, then the UD table length and 2 x 1000 table cells, then the UGv length
    ''' and 2 x 1000 cells: 4022 lines in all.
    ''' </summary>
    Public Sub SaveCalData()

        Dim y, j, i As Integer
        Dim strDatei, strFname As String

        strDatei = Application.StartupPath
        strFname = "CalibrationData.dat"

        y = FreeFile()
        ' OpenMode.Output truncates any existing file, so an exception partway through leaves a
        ' partial file.
        FileOpen(y, strDatei & "\" & strFname, OpenMode.Output, OpenAccess.Write)

        ' WriteLine always writes numbers with "." as the decimal separator, and the Val calls in
        ' LoadCalData parse "." the same way. The file therefore reads back the same under any
        ' regional setting.
        WriteLine(y, CalData.UDOffsR0)
        WriteLine(y, CalData.UDAmpR0)
        WriteLine(y, CalData.UDOffsR1)
        WriteLine(y, CalData.UDAmpR1)
        WriteLine(y, CalData.UDOffsR2)
        WriteLine(y, CalData.UDAmpR2)

        WriteLine(y, CalData.UGOffsR0)
        WriteLine(y, CalData.UGAmpR0)
        WriteLine(y, CalData.UGOffsR1)
        WriteLine(y, CalData.UGAmpR1)

        WriteLine(y, CalData.UGvOffsR0)
        WriteLine(y, CalData.UGvAmpR0)
        WriteLine(y, CalData.UGvOffsR1)
        WriteLine(y, CalData.UGvAmpR1)

        WriteLine(y, CalData.URSOffs)
        WriteLine(y, CalData.URSAmp)

        WriteLine(y, CalData.USOffsR0)
        WriteLine(y, CalData.USAmpR0)
        WriteLine(y, CalData.USOffsR1)
        WriteLine(y, CalData.USAmpR1)

        ' All 1000 columns of each row are written whatever the length says. The tables must
        ' therefore be indexable up to (2, 1000), and columns beyond the length are saved as they
        ' stand.
        WriteLine(y, CalData.UDCalTableLength)
        For j = 1 To 2
            For i = 1 To 1000
                WriteLine(y, CalData.UDCalTable(j, i))
            Next
        Next

        WriteLine(y, CalData.UGvCalTableLength)
        For j = 1 To 2
            For i = 1 To 1000
                WriteLine(y, CalData.UGvCalTable(j, i))
            Next
        Next

        FileClose(y)

    End Sub

    ''' <summary>
    ''' Reads CalibrationData.dat back into CalData in exactly the order SaveCalData writes it. One
    ''' line out of step shifts every later field.
    ''' </summary>
    Public Sub LoadCalData()

        Dim y, j, i As Integer
        Dim strDatei, strFname As String

        strDatei = Application.StartupPath
        strFname = "CalibrationData.dat"

        y = FreeFile()

        ' When the file is missing, a message box is shown and CalData is left unchanged.
        If My.Computer.FileSystem.FileExists(strDatei & "\" & strFname) Then

            FileOpen(y, strDatei & "\" & strFname, OpenMode.Input, OpenAccess.Read)


            ' Val reads the leading number on the line and ignores what follows. A line with no
            ' leading number gives 0.
            CalData.UDOffsR0 = Val(LineInput(y))
            CalData.UDAmpR0 = Val(LineInput(y))
            CalData.UDOffsR1 = Val(LineInput(y))
            CalData.UDAmpR1 = Val(LineInput(y))
            CalData.UDOffsR2 = Val(LineInput(y))
            CalData.UDAmpR2 = Val(LineInput(y))

            CalData.UGOffsR0 = Val(LineInput(y))
            CalData.UGAmpR0 = Val(LineInput(y))
            CalData.UGOffsR1 = Val(LineInput(y))
            CalData.UGAmpR1 = Val(LineInput(y))

            CalData.UGvOffsR0 = Val(LineInput(y))
            CalData.UGvAmpR0 = Val(LineInput(y))
            CalData.UGvOffsR1 = Val(LineInput(y))
            CalData.UGvAmpR1 = Val(LineInput(y))

            CalData.URSOffs = Val(LineInput(y))
            CalData.URSAmp = Val(LineInput(y))

            CalData.USOffsR0 = Val(LineInput(y))
            CalData.USAmpR0 = Val(LineInput(y))
            CalData.USOffsR1 = Val(LineInput(y))
            CalData.USAmpR1 = Val(LineInput(y))

            ' The length is assigned straight from the line's text and converted implicitly, which
            ' Option Strict Off allows.
            CalData.UDCalTableLength = LineInput(y)
            ' Always reads 1000 cells per row, matching the fixed count SaveCalData writes.
            For j = 1 To 2
                For i = 1 To 1000
                    CalData.UDCalTable(j, i) = Val(LineInput(y))
                Next
            Next
            CalData.UGvCalTableLength = LineInput(y)
            For j = 1 To 2
                For i = 1 To 1000
                    CalData.UGvCalTable(j, i) = Val(LineInput(y))
                Next
            Next

            FileClose(y)

        Else
            MessageBox.Show("Calibration Data File Not Found", strDatei & "\" & strFname, MessageBoxButtons.OK)
        End If


    End Sub

    Public Sub LoadInitialData()

        Dim y As Integer
        Dim strDatei, strFname As String

        strDatei = Application.StartupPath
        strFname = "InitData.dat"


        y = FreeFile()

        If My.Computer.FileSystem.FileExists(strDatei & "\" & strFname) Then

        End If

    End Sub

End Module
