' One test for each job of the program, through its own forms and modules, against the
' KLS_M1 card stand-in on the real serial path.
Public Class JobTests

    ''' <summary>
    ''' The calibration file sits next to the running executable. The calibration test deletes it
    ''' first, so the later File.Exists check shows that this run wrote it.
    ''' </summary>
    Private ReadOnly CalFile As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "CalibrationData.dat")

    <Fact>
    Public Sub Start_ShowsMainAndProtokollAndAsksForCalibration()
        Start("none")
        Assert.True(StartMessageSeen)
        Assert.True(ProtokollShownAtStart)
        Assert.True(Ui(Function() Main.Visible))
    End Sub

    <Fact>
    Public Sub Connect_FindsCardOnCom3_SecondClickCloses_WithoutCardShowsDashes()
        Start("none")
        Assert.Equal("COM3", Ui(Function() Main.TB_ConnectedComPort.Text))
        Assert.True(Ui(Function() Main.SerialPort1.IsOpen))
        ' With the port already open, a second click on Connect closes it and clears the port text
        ' instead of searching again.
        Ui(Sub() Main.But_Connect.PerformClick())
        Assert.False(Ui(Function() Main.SerialPort1.IsOpen))
        Assert.Equal("", Ui(Function() Main.TB_ConnectedComPort.Text))

        ' The dialog answer is armed before the click, because the click returns only after its
        ' "Connect" dialog has been closed. Without a card, the port field shows "---" rather than
        ' staying empty.
        StopCard()
        Dim Answer = AnswerDialog("Connect")
        Ui(Sub() Main.But_Connect.PerformClick())
        Assert.True(Answered(Answer))
        Assert.Equal("---", Ui(Function() Main.TB_ConnectedComPort.Text))
        ' Starting again brings the card back, so the following tests find COM3 as before.
        Start("none")
        Assert.Equal("COM3", Ui(Function() Main.TB_ConnectedComPort.Text))
    End Sub

    <Fact>
    Public Sub Calibrate_FindsTheCardsGainAndOffset_WritesTheFile_ChartsTheRestError()
        Start("none")
        ' Removing an old file first means the exists check below can only pass if this
        ' calibration wrote it.
        If File.Exists(CalFile) Then File.Delete(CalFile)
        Ui(Sub() Main.But_Calibrate.PerformClick())
        ' The stand-in's UD output has +0.4 % and +25 mV, its UGv output -0.3 % and -15 mV.
        Assert.InRange(CalData.UDAmpR1, 1.0035, 1.0045)
        Assert.InRange(CalData.UDOffsR1, 0.02, 0.03)
        Assert.InRange(CalData.UDAmpR0, 1.0035, 1.0045)
        Assert.InRange(CalData.UGvAmpR1, 0.9965, 0.9975)
        Assert.InRange(CalData.UGvOffsR0, -0.02, -0.01)
        Assert.True(File.Exists(CalFile))
        ' The log text is matched exactly as written, so changing that log line breaks this
        ' assertion.
        Assert.Contains("Calbration UD(R2)", Log())
        ' The last sweep runs calibrated: what remains is the converter's step.
        Dim UDError = Series(Main.Chart1)(0)
        ' The residual sweep has 50 points, and each must stay within ±2 mV.
        Assert.Equal(50, UDError.Points.Count)
        Assert.All(UDError.Points, Sub(P) Assert.InRange(P.YValues(0), -0.002, 0.002))
    End Sub

    <Fact>
    Public Sub CheckPulsCalibration_Charts500RandomPulses()
        Start("none")
        Ui(Sub() Main.But_CheckPulseCalibration.PerformClick())
        ' The same rules hold for all three charts: 500 points, X within ±22.1, and X already in
        ' ascending order.
        For Each Chart In {Main.Chart1, Main.Chart2, Main.Chart3}
            Dim Points = Series(Chart)(0).Points
            Assert.Equal(500, Points.Count)
            Assert.All(Points, Sub(P) Assert.InRange(P.XValue, -22.1, 22.1))
            ' Comparing the X values with their sorted copy shows that the points were plotted
            ' sorted, not in the random order they were pulsed.
            Assert.Equal(Points.Select(Function(P) P.XValue).OrderBy(Function(X) X), Points.Select(Function(P) P.XValue))
        Next
        ' Only Chart1's errors are bounded here, to ±0.15.
        Assert.All(Series(Main.Chart1)(0).Points, Sub(P) Assert.InRange(P.YValues(0), -0.15, 0.15))
    End Sub

    <Fact>
    Public Sub CheckStaticCalibration_Charts500StaticReadings()
        Start("none")
        Ui(Sub() KLS_M1.Bef_SetUDVoltageRange(1))
        Ui(Sub() Main.But_CheckStaticCalibration.PerformClick())
        Dim Points = Series(Main.Chart1)(0).Points
        Assert.Equal(500, Points.Count)
        Assert.All(Points, Sub(P) Assert.InRange(P.YValues(0), -0.15, 0.15))
    End Sub

    <Theory>
    <InlineData("Diode", "diode")>
    <InlineData("NPN Transistor", "npn")>
    <InlineData("PNP Transistor", "pnp")>
    <InlineData("N J-FET", "njfet")>
    <InlineData("P J-FET", "pjfet")>
    <InlineData("N MOSFET", "nmos")>
    <InlineData("P MOSFET", "pmos")>
    Public Sub Measure_RecordsAndDrawsTheCurvesOfEachType(ByVal Type As String, ByVal Part As String)
        ' Only the diode gets a negative lower limit (-3 V), so its reverse side is swept too. All
        ' other types start at 0 V.
        Measure(Type, Part, "TB_Mess_UDmin=" & If(Type = "Diode", "-3", "0"), "TB_Mess_UDmax=10", "TB_Mess_ISmax=0.01",
                "TB_Meas_UGmin=-2", "TB_Meas_UGmax=0", "TB_Meas_IGmax=0.001", "TB_Meas_ParamAnz=3", "TB_MeasPoints=20", "TB_Meas_PtotMess=500")
        ' More than 10 of the 20 requested points must land in the first row.
        Assert.True(DUTErg.DatPktAnz(1) > 10)
        Dim Currents As New List(Of Double)
        ' Math.Max keeps at least one row, so a type with no parameter rows (ParaAnz 0) still has
        ' its row 1 read.
        For Row As Integer = 1 To Math.Max(DUTErg.ParaAnz, 1)
            For Pt As Integer = 1 To DUTErg.DatPktAnz(Row)
                Currents.Add(DUTErg.IC(Row, Pt))
            Next
        Next
        ' P types are stored mirrored, so every type reaches the positive current limit.
        Assert.InRange(Currents.Max(), 0.003, 0.03)
        Assert.NotEqual("", Ui(Function() Main.TB_Info_RS.Text))
        Dim Curves = Series(Main.Chart1)
        Assert.NotEmpty(Curves)
        Assert.All(Curves, Sub(S) Assert.NotEmpty(S.Points))
        Assert.NotEqual("", Ui(Function() Main.Chart1.ChartAreas(0).AxisX.Title))
        If Type = "Diode" Then
            ' The diode's first stored point lies near the -3 V lower limit, which shows the
            ' reverse sweep ran from UDmin upward.
            Assert.True(DUTErg.UD(1, 1) < -2.5)
            Assert.NotEmpty(Series(Main.Chart3)(0).Points)
        End If
    End Sub

    <Fact>
    Public Sub Measure_TransistorWithTwoCurves_ChartSearchesEnd()
        ' Two curves are too few for the charts' interpolation, whose searches must still end.
        Measure("NPN Transistor", "npn", "TB_Mess_UDmin=0", "TB_Mess_UDmax=10", "TB_Mess_ISmax=0.01", "TB_Meas_ParamAnz=2", "TB_MeasPoints=20")
        Assert.NotEmpty(Series(Main.Chart1))
        Assert.NotEmpty(Series(Main.Chart3))
    End Sub

    <Fact>
    Public Sub Measure_DiodeWithOneLimitAtZero_SweepsTheOtherSide()
        ' With UDmin at 0, the sweep starts at about 0 V and rises past 0.5 V. With UDmax at 0 it
        ' ends there instead.
        Measure("Diode", "diode", "TB_Mess_UDmin=0", "TB_Mess_UDmax=1", "TB_MeasPoints=10")
        Assert.InRange(DUTErg.UD(1, 1), -0.05, 0.05)
        Assert.True(DUTErg.UD(1, DUTErg.DatPktAnz(1)) > 0.5)
        Measure("Diode", "diode", "TB_Mess_UDmin=-1", "TB_Mess_UDmax=0", "TB_MeasPoints=10")
        Assert.True(DUTErg.UD(1, 1) < -0.5)
        Assert.InRange(DUTErg.UD(1, DUTErg.DatPktAnz(1)), -0.05, 0.05)
    End Sub

    <Fact>
    Public Sub Measure_ZDiodeAndDarlingtonRunNothing()
        ' A normal diode run first leaves points in row 1. The zero counts that follow therefore
        ' show that the Z-diode and Darlington choices reset the result rather than keeping the
        ' old one.
        Measure("Diode", "diode", "TB_Mess_UDmin=-1", "TB_Mess_UDmax=1", "TB_MeasPoints=10")
        Measure("Z-Diode", "diode")
        Assert.Equal(0, DUTErg.DatPktAnz(1))
        Measure("NPN Darlington", "npn")
        Assert.Equal(0, DUTErg.DatPktAnz(1))
    End Sub

    <Fact>
    Public Sub TypeChoice_GreysTheGateFieldsForDiode()
        Start("none")
        Ui(Sub() Main.CB_MeasType.SelectedItem = "Diode")
        ' Choosing a diode greys the gate fields and labels the limit UDmin. For a J-FET the gate
        ' fields turn black and the upper limit reads |UDmax|.
        Assert.Equal(Color.LightGray, Ui(Function() Main.TB_Meas_UGmin.ForeColor))
        Assert.Equal("UDmin", Ui(Function() Main.Label_UDmin.Text))
        Ui(Sub() Main.CB_MeasType.SelectedItem = "N J-FET")
        Assert.Equal(Color.Black, Ui(Function() Main.TB_Meas_IGmax.ForeColor))
        Assert.Equal("|UDmax|", Ui(Function() Main.Label_UDmax.Text))
    End Sub

    <Fact>
    Public Sub Save_WritesTheMeasurementUnderComponentAndCounter()
        Measure("Diode", "diode", "TB_Mess_UDmin=-1", "TB_Mess_UDmax=1", "TB_MeasPoints=10", "TB_Meas_Component=D", "TB_Meas_CompCounter=42")
        Dim F As String = Save(TempDir())
        ' The file name is the component text plus the counter padded to five digits: "D" and 42
        ' give D_00042.KLS.
        Assert.Equal("D_00042.KLS", Path.GetFileName(F))
        Dim Lines = File.ReadAllLines(F)
        ' The first five lines are type, component, counter and two numbers. Line index 21 holds
        ' the point count of row 1.
        Assert.Equal({"Diode", "D", "42", "500", "250"}, Lines.Take(5))
        Assert.Equal(DUTErg.DatPktAnz(1).ToString(), Lines(21))
        ' Only 10 points were measured, yet the file must have 21 + 250 + 250·500·9 = 1,125,271
        ' lines, so its length does not depend on how much was measured.
        Assert.Equal(21 + 250 + 250 * 500 * 9, Lines.Length)
        ' A cancelled dialog writes nothing.
        File.Delete(F)
        ' Escape cancels the save dialog. Neither the earlier path nor the dialog's own file name
        ' may then exist.
        Dim Answer = AnswerDialog("Save", Key:="Escape")
        Ui(Sub() Main.But_SaveMeasData.PerformClick())
        Assert.True(Answered(Answer))
        Assert.False(File.Exists(F))
        Assert.False(File.Exists(Ui(Function() Main.SaveFileDialog1.FileName)))
    End Sub

    <Fact>
    Public Sub Load_FillsTheFieldsAndDrawsTheChartOfItsType()
        ' The second argument of NpnFile is the part's beta, as the IC/IB ratio check at the end
        ' bears out.
        Dim F As String = NpnFile(1, 200)
        ' A diode measurement comes first, so loading must switch the type, the fields and the
        ' chart to NPN.
        Measure("Diode", "diode", "TB_Mess_UDmin=-1", "TB_Mess_UDmax=1", "TB_MeasPoints=10")
        ' The pattern accepts either dialog title, "Open" or one starting with "Select".
        Dim Answer = AnswerDialog("^(Open|Select.*)$", F)
        Ui(Sub() Main.But_LoadMeasData.PerformClick())
        Assert.True(Answered(Answer))
        Assert.Equal("NPN Transistor", Ui(Function() Main.CB_MeasType.Text))
        ' Loaded limits are shown with three decimals.
        Assert.Equal("10.000", Ui(Function() Main.TB_Mess_UDmax.Text))
        Assert.Equal("4", Ui(Function() Main.TB_Meas_ParamAnz.Text))
        Assert.Equal("Collector Emitter Voltage Vce [V]", Ui(Function() Main.Chart1.ChartAreas(0).AxisX.Title))
        Assert.True(Series(Main.Chart1).Count >= 4)
        ' IB, IC and the rest are recomputed from the raw values in the file.
        Assert.InRange(DUTErg.IC(2, 15) / DUTErg.IB(2, 15), 180, 260)
    End Sub

    <Fact>
    Public Sub ChartClick_ShowsThePrintPreviewOfThatChart()
        Start("none")
        ' The click is raised directly on Chart2. The print preview is then the most recently
        ' opened form.
        Ui(Sub() Raise(Main.Chart2, "OnClick"))
        Dim Preview = Ui(Function() System.Windows.Forms.Application.OpenForms.Cast(Of Form).Last())
        Assert.Equal("Print Preview", Ui(Function() Preview.Text))
        ' The preview image has exactly the size of the clicked chart.
        Assert.Equal(Ui(Function() Main.Chart2.Size), Ui(Function() CType(Preview.Controls(0), PictureBox).Image.Size))
        Ui(Sub() Preview.Close())
    End Sub

    <Fact>
    Public Sub ShowPair_DrawsTwoJFetsAndTheirIDss()
        Dim F1 As String = NJFetFile(1, "0.01")
        Dim F2 As String = NJFetFile(2, "0.012")
        ' Both paths are passed quoted and space-separated, as a multi-select file dialog takes
        ' them.
        Dim Answer = AnswerDialog("Select 2 Files", """" & F1 & """ """ & F2 & """")
        Ui(Sub() Main.ShowPairToolStripMenuItem.PerformClick())
        Assert.True(Answered(Answer))
        ' The DUT numbers appear as three digits, from the file numbers 1 and 2.
        Assert.Equal("001", Ui(Function() Forms.MatchPairResult.TB_DUT1nr.Text))
        Assert.Equal("002", Ui(Function() Forms.MatchPairResult.TB_DUT2nr.Text))
        ' IDss at Vds 10 V, near idss (1 + lambda 10 V), and in the ratio of the two parts' idss.
        Dim IDss1 As Double = CDbl(Ui(Function() Forms.MatchPairResult.TB_IDss1.Text))
        Assert.InRange(IDss1, 9, 11.5)
        ' The idss values 0.012 and 0.01 have the ratio 1.2, which sits in the middle of the
        ' 1.15..1.25 range.
        Assert.InRange(CDbl(Ui(Function() Forms.MatchPairResult.TB_Idss2.Text)) / IDss1, 1.15, 1.25)
        For Each Chart In {Main.Chart1, Main.Chart2, Main.Chart3, Main.Chart4}
            Assert.NotEmpty(Series(Chart))
        Next
    End Sub

    <Fact>
    Public Sub AnalyseGroup_ListsTheBestPartnerOfEachPart()
        ' The three parts have betas 200, 260 and 210.
        Dim Files = {NpnFile(1, 200), NpnFile(2, 260), NpnFile(3, 210)}
        Ui(Sub() Main.AnalyseGroupToolStripMenuItem.PerformClick())
        ' The first selection is cancelled with Escape. Only the second, with all three files,
        ' fills the type and count.
        Dim Answer = AnswerDialog("Select Files for Match", Key:="Escape")
        Ui(Sub() Forms.Form_MatchInfo.But_Select.PerformClick())
        Assert.True(Answered(Answer))
        Answer = AnswerDialog("Select Files for Match", String.Join(" ", Files.Select(Function(F) """" & F & """")))
        Ui(Sub() Forms.Form_MatchInfo.But_Select.PerformClick())
        Assert.True(Answered(Answer))
        Assert.Equal("NPN Transistor", Ui(Function() Forms.Form_MatchInfo.TB_Type.Text))
        Assert.Equal("3", Ui(Function() Forms.Form_MatchInfo.TB_Count.Text.Trim()))
        Ui(Sub()
               Forms.Form_MatchInfo.TB_SelectVbBeta.Value = 4
               Forms.Form_MatchInfo.TB_WP_Vmin.Text = "2"
               Forms.Form_MatchInfo.TB_WP_Vmax.Text = "8"
               Forms.Form_MatchInfo.TB_WP_Imin.Text = "1"
               Forms.Form_MatchInfo.TB_WP_Imax.Text = "5"
               Forms.Form_MatchInfo.But_Match.PerformClick()
           End Sub)
        Dim Lines = Ui(Function() Forms.Form_MatchInfo.TB_MatchLIst.Lines).Where(Function(L) L <> "").ToArray()
        Assert.StartsWith("Match Target", Lines(0))
        ' Weighted by Beta alone, part 1 (beta 200) pairs with part 3 (beta 210).
        Assert.StartsWith("DUT1 = 001  DUT2 = 003", Lines(1))
        ' For part 2 (beta 260), part 3 is closer (50) than part 1 (60). Part 3's own best partner
        ' is part 1 (10), a pair already listed, so only two pair lines follow the header.
        Assert.StartsWith("DUT1 = 002  DUT2 = 003", Lines(2))
        Assert.Equal(3, Lines.Length)
        ' One working point, where both ranges are a single value.
        Ui(Sub()
               Forms.Form_MatchInfo.TB_WP_Vmax.Text = "2"
               Forms.Form_MatchInfo.TB_WP_Imax.Text = "1"
               Forms.Form_MatchInfo.But_Match.PerformClick()
           End Sub)
        Assert.StartsWith("DUT1 = 001  DUT2 = 003", Ui(Function() Forms.Form_MatchInfo.TB_MatchLIst.Lines(1)))
    End Sub

    <Fact>
    Public Sub Testcenter_PulsesAtTheSliderValuesUntilClosed()
        Start("npn")
        Dim Readings As New Dictionary(Of String, String)
        Ui(Sub()
               Dim Form = Forms.FrmTest
               Dim Ticks As Integer = 0
               ' The timer drives the form from inside the DoEvents loop below, which blocks until
               ' the form is hidden.
               Dim T As New System.Windows.Forms.Timer With {.Interval = 20}
               AddHandler T.Tick, Sub()
                                      Ticks += 1
                                      ' Setting a TrackBar's Value in code does not raise Scroll,
                                      ' so OnScroll is raised by hand after each slider change.
                                      If Ticks = 1 Then
                                          Form.NUD_UDRange.Value = 1
                                          Form.NUD_RG.Value = 2
                                          Form.NUD_RS.Value = 3
                                          Form.NUD_UGvRange.Value = 1
                                          Form.TBa_UDsoll.Value = 50
                                          Raise(Form.TBa_UDsoll, "OnScroll")
                                          Form.TBa_UGvSoll.Value = 20
                                          Raise(Form.TBa_UGvSoll, "OnScroll")
                                      ElseIf Ticks = 60 Then
                                          ' By tick 60, about 1.2 s at 20 ms a tick, the pulses
                                          ' have run at the new settings and the readings are
                                          ' taken.
                                          For Each Name In {"TB_UDsoll", "TB_UD_ADC", "TB_ADC_UGv", "TB_RGist", "TB_RSist", "TB_Beta", "TB_Ube_avg"}
                                              Readings(Name) = Form.Controls.Find(Name, True)(0).Text
                                          Next
                                          ' A new range starts the drain voltage again at 0.
                                          Form.NUD_UDRange.Value = 2
                                      ElseIf Ticks = 90 Then
                                          Readings("Range2UDsoll") = Form.TB_UDsoll.Text
                                          Readings("Range2UD") = Form.TB_UD_ADC.Text
                                          T.Stop()
                                          Form.Visible = False
                                      End If
                                  End Sub
               T.Start()
               Form.Visible = True
               ' The loop pumps messages until tick 90 hides the form, and only then does the test
               ' continue.
               Do While Form.Visible
                   System.Windows.Forms.Application.DoEvents()
               Loop
           End Sub)
        ' Slider value 50 in range 1 must show a set voltage of 5.000, and the read-back must lie
        ' within ±0.1 V of it.
        Assert.Equal("5.000", Readings("TB_UDsoll"))
        Assert.InRange(CDbl(Readings("TB_UD_ADC")), 4.9, 5.1)
        Assert.InRange(CDbl(Readings("TB_ADC_UGv")), 1.9, 2.1)
        Assert.Equal("9901", Readings("TB_RGist"))
        Assert.Equal("1.000", Readings("TB_RSist"))
        Assert.InRange(CDbl(Readings("TB_Beta")), 180, 240)
        ' The Ube text ends in a unit letter, which is trimmed before parsing.
        Assert.InRange(CDbl(Readings("TB_Ube_avg").TrimEnd("V"c)), 0.6, 0.8)
        Assert.Equal("0.000", Readings("Range2UDsoll"))
        Assert.InRange(CDbl(Readings("Range2UD")), -0.1, 0.1)
    End Sub

    <Fact>
    Public Sub SystemTest_LogsEachCheckWithItsVerdict()
        Start("none")
        ' Only the log text added after Before is examined, so each call judges just its own run
        ' of the system test.
        Dim Verdicts = Function() As String()
                           Dim Before As Integer = Log().Length
                           Ui(Sub() Main.SystemTestToolStripMenuItem.PerformClick())
                           ' The log lines are CRLF-separated and trimmed. Only the lines reading
                           ' exactly FAILED or PASSED count as verdicts.
                           Dim Lines = Log().Substring(Before).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(L) L.Trim()).ToList()
                           Assert.Contains("SysTest_UGvGenLow_Amp ->", Lines)
                           Return Lines.Where(Function(L) L = "FAILED" Or L = "PASSED").ToArray()
                       End Function
        ' Uncalibrated, the card's +25 mV and +0.4 % output error fail every UD check; with its
        ' gain and offset known, every one passes.
        Ui(Sub() CalData.Clear())
        Assert.Equal({"FAILED", "FAILED", "FAILED", "FAILED", "FAILED"}, Verdicts())
        Ui(Sub()
               CalData.UDAmpR0 = 1.004 : CalData.UDAmpR1 = 1.004
               CalData.UDOffsR0 = 0.025 : CalData.UDOffsR1 = 0.025
           End Sub)
        Assert.Equal({"PASSED", "PASSED", "PASSED", "PASSED", "PASSED"}, Verdicts())
    End Sub

    <Fact>
    Public Sub Classic_SingleSweepDrawsOneCurveAStep_ProfileKeptInSettings()
        Start("npn")
        Ui(Sub()
               Dim Form = Forms.ClassicRecorder
               Form.Visible = True
               ' Index 0 of both lists is the NPN output family, stored later under the profile
               ' key D0C0.
               Form.CB_DeviceType.SelectedIndex = 0
               Form.CB_CurveType.SelectedIndex = 0
               Form.NUD_StepCount.Value = 3
               Form.NUD_PointsSingle.Value = 10
               Form.B_Single.PerformClick()
           End Sub)
        Dim Curves = Series(Forms.ClassicRecorder.Chart1)
        Assert.Equal(3, Curves.Count)
        ' The third of three steps is labelled 20.0 uA.
        Assert.Equal("Ib = 20.0 uA", Curves(2).LegendText)
        ' Beta 200 at 20 uA: about 4 mA at the end of the sweep.
        Assert.InRange(Curves(2).Points.Last().YValues(0), 3.5, 5)
        ' The status returns to "Bereit" once the single sweep has finished.
        Assert.Equal("Bereit", Ui(Function() Forms.ClassicRecorder.LB_Status.Text))
        Ui(Sub() Forms.ClassicRecorder.Close())
        ' Read back from the user settings file, as the next start does.
        Global.KennLinienSchreiber.My.MySettings.Default.Reload()
        Assert.Contains("D0C0:", Global.KennLinienSchreiber.My.MySettings.Default.CR_Profiles)
        Assert.Contains("StepCount=3", Global.KennLinienSchreiber.My.MySettings.Default.CR_Profiles)
    End Sub

    <Fact>
    Public Sub Classic_WithoutConnection_AsksToConnectFirst()
        Start("none")
        ' Start left the port open, so this click disconnects before the recorder is used.
        Ui(Sub() Main.But_Connect.PerformClick())
        Dim Answer = AnswerDialog("Classic Recorder")
        Ui(Sub()
               Forms.ClassicRecorder.Visible = True
               Forms.ClassicRecorder.B_Single.PerformClick()
           End Sub)
        Assert.True(Answered(Answer))
        ' Without a connection, the recorder asks to connect and draws no point at all.
        Assert.Empty(Series(Forms.ClassicRecorder.Chart1).SelectMany(Function(S) S.Points))
        Ui(Sub() Forms.ClassicRecorder.Close())
        ' Starting again leaves the card connected for whatever runs next.
        Start("none")
    End Sub

End Class
