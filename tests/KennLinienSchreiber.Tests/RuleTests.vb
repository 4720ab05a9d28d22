' Tests of the rules the jobs rest on: the card commands and their decoding, the derived
' quantities, the interpolations, the calibration table and file, the axis scaling, the point
' series and the Classic recorder's stored profiles.
Public Class RuleTests

    <Fact>
    Public Sub PulseMeasurement_SendsVoltagesThroughTheCalibration_DecodesSignedFieldsAndWideRG()
        Start("none")
        Dim Raw, Calibrated As Struc_KSErg
        Ui(Sub()
               CalData.Clear()
               KLS_M1.Bef_SetUDVoltageRange(1)
               KLS_M1.Bef_SetUGvVoltageRange(0)
               KLS_M1.Bef_SetUGMeasRange(0)
               KLS_M1.Bef_SetRG(0)
               KLS_M1.Bef_SetRs(5)
               ' The voltages -12.345 and -1.5 give raw outputs of -12.369 V and -1.511 V. RS code
               ' 5 reads as 100 and RG code 0 as 1,000,000.
               Raw = KLS_M1.Bef_PulsMeas(-12.345, -1.5)
               CalData.UDAmpR1 = 1.004
               CalData.UDOffsR1 = 0.025
               ' With UDAmpR1 1.004 and UDOffsR1 0.025 stored, the requested 10 V comes out within
               ' 1 mV of 10 V, because the card's error is cancelled.
               Calibrated = KLS_M1.Bef_PulsMeas(10, 0)
           End Sub)
        ' The stand-in's UD output is 1.004 x + 25 mV, its UGv output 0.997 x - 15 mV.
        Assert.InRange(Raw.UD, -12.345 * 1.004 + 0.025 - 0.001, -12.345 * 1.004 + 0.025 + 0.001)
        Assert.InRange(Raw.UGv, -1.5 * 0.997 - 0.015 - 0.0001, -1.5 * 0.997 - 0.015 + 0.0001)
        ' UG agrees with UGv to three decimals here.
        Assert.Equal(Raw.UGv, Raw.UG, 3)
        Assert.Equal(1000000.0, Raw.RG)
        Assert.Equal(100.0, Raw.RS)
        Assert.InRange(Calibrated.UD, 9.999, 10.001)
    End Sub

    <Fact>
    Public Sub RangeCommands_ClampOutOfRangeValues_StaticReadsDecodeTheirRange()
        Start("none")
        Dim RS, RG, UD0, UD1, UD2 As Double
        Ui(Sub()
               CalData.Clear()
               ' RS code 0 reads back as 0.01, and RG code 9 reads back as 1,000,000, a value the
               ' test name counts as clamped.
               KLS_M1.Bef_SetRs(0)
               KLS_M1.Bef_SetRG(9)
               RS = KLS_M1.Bef_GetRS()
               RG = KLS_M1.Bef_GetRG()
               ' Range code 7 is out of range, yet its reading still decodes. The tolerances widen
               ' tenfold from range to range.
               KLS_M1.Bef_SetUDVoltageRange(7)
               UD0 = KLS_M1.Bef_StatMeas(3, 0).UD
               KLS_M1.Bef_SetUDVoltageRange(1)
               UD1 = KLS_M1.Bef_StatMeas(-15, 0).UD
               KLS_M1.Bef_SetUDVoltageRange(2)
               UD2 = KLS_M1.Bef_StatMeas(20, 0).UD
           End Sub)
        Assert.Equal(0.01, RS)
        Assert.Equal(1000000.0, RG)
        ' Each expected UD is 1.004·x + 0.025: 3 gives 3.037, -15 gives -15.035 and 20 gives
        ' 20.105.
        Assert.InRange(UD0, 3.037 - 0.0002, 3.037 + 0.0002)
        Assert.InRange(UD1, -15.035 - 0.001, -15.035 + 0.001)
        Assert.InRange(UD2, 20.105 - 0.01, 20.105 + 0.01)
    End Sub

    <Fact>
    Public Sub CalcStandard_DerivesUbeUceIbAndIcFromTheReadings()
        Dim D As New Class_DUTErg
        D.UG(1, 1) = 0.75 : D.URS(1, 1) = 0.05 : D.UGv(1, 1) = 5.75 : D.RG(1, 1) = 10000 : D.RS(1, 1) = 1
        D.UD(1, 1) = 10 : D.US(1, 1) = 0.05
        D.CalcStandard()
        ' The expected values equal UG − URS = 0.7 V, UD − US = 9.95 V, (UGv − UG) / RG = 0.5 mA
        ' and URS / RS − IB = 49.5 mA.
        Assert.Equal(0.7, D.UBE(1, 1), 9)
        Assert.Equal(9.95, D.UCE(1, 1), 9)
        Assert.Equal(0.0005, D.IB(1, 1), 9)
        Assert.Equal(0.0495, D.IC(1, 1), 9)
    End Sub

    ' Six rows of eleven points: UCE 0..10 V, UBE 0.6 + 0.02 r, IC = 1 mA r (1 + UCE / 100),
    ' IB = 10 uA r.
    Private Function Family(ByVal Rows As Integer) As Class_DUTErg
        Dim D As New Class_DUTErg With {.MeasParameters = CShort(Rows), .MeasPoints = 11}
        For R As Integer = 1 To Rows
            D.DatPktAnz(R) = 11
            For J As Integer = 1 To 11
                D.UCE(R, J) = J - 1
                D.UBE(R, J) = 0.6 + 0.02 * R
                D.IC(R, J) = 0.001 * R * (1 + D.UCE(R, J) / 100)
                D.IB(R, J) = 0.00001 * R
            Next
        Next
        Return D
    End Function

    <Fact>
    Public Sub Interpolations_ReadTheFamilyAtAWorkingPoint()
        Dim D = Family(6)
        ' At UCE 5 V, UBE 0.65 V lies half way between rows 2 and 3: IC = 2.5 mA x 1.05.
        Assert.Equal(0.002625, D.InterpolIDfUdsUgs(5, 0.65, "linear"), 9)
        ' Spline and linear agree exactly because IC grows linearly from row to row. Each inverse
        ' lookup gets back the IB or UBE it started from.
        Assert.Equal(0.002625, D.InterpolIDfUdsUgs(5, 0.65, "spline"), 9)
        Assert.Equal(0.002625, D.InterpolIDfUceIb(5, 0.000025, "linear"), 9)
        Assert.Equal(0.000025, D.InterpolIbfUceIc(5, 0.002625, "linear"), 9)
        Assert.Equal(0.65, D.InterpolUbefUceIc(5, 0.002625, "spline"), 9)
        ' The UBE extremes come from row 1 (0.62) and row 6 (0.72).
        Assert.Equal(0.62, D.DataUBEMin(), 9)
        Assert.Equal(0.72, D.DataUBEMax(), 9)
        ' A row without points takes no part.
        D.DatPktAnz(1) = 0
        ' The working point lies between rows 2 and 3, so leaving row 1 empty changes nothing.
        Assert.Equal(0.002625, D.InterpolIDfUceIb(5, 0.000025, "linear"), 9)
    End Sub

    <Fact>
    Public Sub Interpolations_GiveZeroForUnknownTypeTooFewRowsOrRowsEndingTooEarly()
        ' The type name is matched case-sensitively, so "Linear" counts as unknown. Two rows are
        ' too few for linear and five too few for spline, while six serve both.
        Assert.Equal(0.0, Family(6).InterpolIDfUdsUgs(5, 0.65, "Linear"))
        Assert.Equal(0.0, Family(2).InterpolIDfUdsUgs(5, 0.65, "linear"))
        Assert.Equal(0.0, Family(5).InterpolIDfUdsUgs(5, 0.65, "spline"))
        ' Rows reaching only 10 V do not serve UCE 25 V.
        Assert.Equal(0.0, Family(6).InterpolIDfUceIb(25, 0.000025, "linear"))
    End Sub

    <Fact>
    Public Sub CalibrationTables_InterpolateInsideAndExtendTheEndSegments()
        Try
            CalData.Clear()
            ' With no table loaded, the input passes through unchanged.
            Assert.Equal(12.0, CalData.UDGLookUpErrorCorrection(12))
            CalData.UDCalTableLength = 3
            CalData.UGvCalTableLength = 3
            ' The table maps -1→-3, 0→0 and 2→1, which gives a slope of 3 on the first segment and
            ' 0.5 on the last.
            Dim Inputs = {-1.0, 0.0, 2.0}, Outputs = {-3.0, 0.0, 1.0}
            For I As Integer = 1 To 3
                CalData.UDCalTable(1, I) = Inputs(I - 1) : CalData.UDCalTable(2, I) = Outputs(I - 1)
                CalData.UGvCalTable(1, I) = Inputs(I - 1) : CalData.UGvCalTable(2, I) = Outputs(I - 1)
            Next
            For Each Lookup As Func(Of Double, Double) In New Func(Of Double, Double)() {AddressOf CalData.UDGLookUpErrorCorrection, AddressOf CalData.UGvGLookUpErrorCorrection}
                ' Beyond the ends, the end segments are extended: -2 gives -3 − 3 = -6, and 3
                ' gives 1 + 0.5 = 1.5.
                Assert.Equal(-6.0, Lookup(-2), 9)
                Assert.Equal(-1.5, Lookup(-0.5), 9)
                Assert.Equal(0.0, Lookup(0), 9)
                Assert.Equal(0.5, Lookup(1), 9)
                Assert.Equal(1.5, Lookup(3), 9)
            Next
        Finally
            ' CalData is shared by all tests, so it is cleared even when an assertion fails.
            CalData.Clear()
        End Try
    End Sub

    <Fact>
    Public Sub CalibrationFile_RoundTripsEveryCoefficientAndBothTables()
        Try
            CalData.Clear()
            CalData.UDOffsR0 = 0.011 : CalData.UDAmpR0 = 1.001 : CalData.UDOffsR1 = 0.012 : CalData.UDAmpR1 = 1.002
            CalData.UDOffsR2 = 0.013 : CalData.UDAmpR2 = 1.003 : CalData.UGOffsR0 = -0.021 : CalData.UGAmpR0 = 0.998
            CalData.UGOffsR1 = -0.022 : CalData.UGAmpR1 = 0.997 : CalData.UGvOffsR0 = 0.031 : CalData.UGvAmpR0 = 1.011
            CalData.UGvOffsR1 = 0.032 : CalData.UGvAmpR1 = 1.012 : CalData.URSOffs = 0.0000123 : CalData.USOffsR0 = 0.0004
            ' Values at the far ends of the tables, including index 1000, check that whole tables
            ' are written, not only the used length.
            CalData.UDCalTableLength = 50 : CalData.UDCalTable(1, 50) = 21.98 : CalData.UDCalTable(2, 1000) = -7.5
            CalData.UGvCalTableLength = 7 : CalData.UGvCalTable(2, 7) = 3.25
            Dim Expected = String.Join(";", CalValues())
            Calibration.SaveCalData()
            CalData.Clear()
            Calibration.LoadCalData()
            Assert.Equal(Expected, String.Join(";", CalValues()))
        Finally
            CalData.Clear()
        End Try
    End Sub

    Private Function CalValues() As IEnumerable(Of Double)
        ' Reflection over every Double field except constants means that a new coefficient joins
        ' the round trip without changing this test.
        Return GetType(Class_CALData).GetFields().Where(Function(F) F.FieldType Is GetType(Double) AndAlso Not F.IsLiteral).
            Select(Function(F) CDbl(F.GetValue(CalData))).
            Concat({CDbl(CalData.UDCalTableLength), CDbl(CalData.UGvCalTableLength)}).
            Concat(CalData.UDCalTable.Cast(Of Double)).Concat(CalData.UGvCalTable.Cast(Of Double))
    End Function

    <Fact>
    Public Sub SkaleAxis_PicksA521StepAndWidensToGridLines()
        Dim A As New Class_AxisSkal With {.Min = 0.3, .Max = 7.8}
        Diagram.SkaleAxis(A)
        ' A span of 7.5 takes a main step of 1 and a sub-step of 0.2, and widens from 0.3..7.8 to
        ' 0..8.
        Assert.Equal({1.0, 0.2, 0.0, 8.0}, {A.MainInterval, A.SubInterval, A.Min, A.Max})
        A = New Class_AxisSkal With {.Min = 0, .Max = 1.5}
        Diagram.SkaleAxis(A)
        ' The values are rounded because steps like 0.2 are not exact in binary: 0..1.5 becomes
        ' 0..1.6.
        Assert.Equal({0.2, 0.1, 0.0, 1.6}, {A.MainInterval, A.SubInterval, A.Min, A.Max}.Select(Function(V) Math.Round(V, 9)))
        A = New Class_AxisSkal With {.Min = -3, .Max = 27}
        Diagram.SkaleAxis(A)
        ' A span of 30 takes a step of 5, so -3..27 widens to -5..30.
        Assert.Equal({5.0, 1.0, -5.0, 30.0}, {A.MainInterval, A.SubInterval, A.Min, A.Max})
        ' An empty range is left as it is.
        A = New Class_AxisSkal With {.Min = 2, .Max = 2, .MainInterval = 7}
        Diagram.SkaleAxis(A)
        Assert.Equal({7.0, 2.0, 2.0}, {A.MainInterval, A.Min, A.Max})
    End Sub

    <Fact>
    Public Sub PunktReihe_SortsByXCarryingY_ExtremesOfEntriesFromOne()
        Dim D As New Class_PunktReihe
        ' An empty series reports -1,000,000 as its MaxX.
        Assert.Equal(-1000000.0, D.MaxX())
        D.X(0) = 99 : D.Y(0) = 99
        Dim Xs = {3.0, 1.0, 2.0, 1.0}, Ys = {30.0, 10.0, 20.0, 11.0}
        For I As Integer = 1 To 4
            D.X(I) = Xs(I - 1) : D.Y(I) = Ys(I - 1)
        Next
        D.DatAnz = 4
        D.SortX()
        ' Index 0 is left untouched. The equal X values keep their Y pairing, 10 before 11.
        Assert.Equal({99.0, 1.0, 1.0, 2.0, 3.0}, D.X.Take(5))
        Assert.Equal({99.0, 10.0, 11.0, 20.0, 30.0}, D.Y.Take(5))
        ' The extremes cover entries 1 to 4 only, so the 99 at index 0 is ignored.
        Assert.Equal({3.0, 1.0, 30.0, 10.0}, {D.MaxX(), D.MinX(), D.MaxY(), D.MinY()})
    End Sub

    <Fact>
    Public Sub ClassicProfiles_RestoreTheStoredSet_SkipMalformedEntries_FallBackToLegacySettings()
        Start("none")
        Dim S = Global.KennLinienSchreiber.My.MySettings.Default
        S.CR_DeviceType = 2
        S.CR_CurveType = 0
        ' Profiles are separated by "|" and keyed by device and curve type. The entries "Bogus",
        ' "Ptot=x", "noColon", ":empty" and "D2:Curve=0" must be skipped, which leaves Ptot at
        ' 500.
        S.CR_Profiles = "D2C0:XScale=2V;YScale=5mA;StepSize=500mV;StepOffset=-1;StepCount=3;XOffset=1.5;Bogus;Ptot=x|noColon|:empty|D2:Curve=0"
        Dim Shown = Function(F As Global.KennLinienSchreiber.ClassicRecorder)
                        Return {F.CB_DeviceType.Text, F.TB_XAxisScale.Text, F.TB_YAxisScale.Text, F.CB_StepSize.Text,
                                F.TB_StepOffset.Text, F.NUD_StepCount.Value.ToString(), F.NUD_XOffset.Value.ToString(Globalization.CultureInfo.InvariantCulture),
                                F.NUD_Ptot.Value.ToString()}
                    End Function
        Dim Restored = Function() Ui(Function()
                                         Forms.ClassicRecorder.Visible = True
                                         Dim R = Shown(Forms.ClassicRecorder)
                                         Forms.ClassicRecorder.Close()
                                         Return R
                                     End Function)
        Assert.Equal({"N-FET (UG-Stufen)", "2V", "5mA", "500mV", "-1", "3", "1.5", "500"}, Restored())

        ' With no stored profiles, the older single settings are used. "2,5" is read as 2.5, and
        ' fields without a setting show 1mA, 10uA, 0 and 500.
        S.CR_Profiles = ""
        S.CR_DeviceType = 0
        S.CR_XScale = "5V"
        S.CR_XOffset = "2,5"
        S.CR_StepCount = 7
        Assert.Equal({"NPN Transistor", "5V", "1mA", "10uA", "0", "7", "2.5", "500"}, Restored())
    End Sub

End Class
