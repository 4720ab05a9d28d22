''' <summary>
''' Runs a timed measurement loop inside the Shown handler. Each pass waits LoopTime milliseconds
''' while pumping messages, then calls KLS_M1.Bef_PulsMeas with the set points in TestData. Unless
''' CB_SpeedTest is checked, it shows the raw readings and derived quantities, each with a running
''' mean and deviation. The other handlers change TestData, LoopTime or device settings through
''' KLS_M1. They can fire during the loop because the loop calls DoEvents, and the loop ends once
''' the form is no longer visible.
''' </summary>
Public Class FrmTest

    Dim TestData As New GlobalDefinitions.Class_TestData
    Dim TestErg As GlobalDefinitions.Struc_KSErg

    ''' <summary>
    ''' A fixed 100-slot ring indexed by MeasCnt; unlike the Lists it starts as 100 zeros and is
    ''' never cleared, so unfilled slots count in its mean and deviation.
    ''' </summary>
    Dim UG_hist(99) As Double
    Dim UG_mean As Double

    Dim UG_sta As Double


    ''' <summary>
    ''' Each history List keeps at most the last 100 values; the oldest is removed before a new one
    ''' is added.
    ''' </summary>
    Dim Uce_hist As New List(Of Double)
    Dim Uce_avg As Double
    Dim Uce_sta As Double

    Dim Ube_hist As New List(Of Double)
    Dim Ube_avg As Double
    Dim Ube_sta As Double

    Dim Id As Double
    Dim Id_hist As New List(Of Double)
    Dim Id_avg As Double
    Dim Id_sta As Double

    Dim Ib As Double
    Dim Ib_hist As New List(Of Double)
    Dim Ib_avg As Double
    Dim Ib_sta As Double

    ''' <summary>
    ''' Cycles 0..99 and is incremented before use, so the first sample after Shown lands in slot 1.
    ''' </summary>
    Dim MeasCnt As Integer

    Dim Beta As Double
    Dim Beta_hist As New List(Of Double)
    Dim Beta_avg As Double
    Dim Beta_sta As Double

    Dim MeasFreq As Integer
    Dim PulsWidth As Integer


    Dim StopWatchMain As New Stopwatch
    ''' <summary>
    ''' Milliseconds to wait between measurements; 100 at start, then set from TrackBarMeasFreq.
    ''' </summary>
    Dim LoopTime As Long

    Private Sub FrmTest_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' Resets the count and the Lists so a re-shown form starts its windows empty; UG_hist
        ' keeps its old contents.
        MeasCnt = 0
        Uce_hist.Clear()
        Ube_hist.Clear()
        Id_hist.Clear()
        Ib_hist.Clear()
        LoopTime = 100
        ' Runs once the form is shown (in Load the window would stay hidden while the loop runs);
        ' messages are pumped here.
        Me.Visible = True
        Application.DoEvents()
        StopWatchMain.Start()
        ' This call blocks until the form is hidden, so the whole test runs inside this handler.
        FRMTest_Main()

    End Sub

    Private Sub FRMTest_Main()

        Dim CodeRunTime As New Stopwatch
        Do
            ' Polls the stopwatch rather than sleeping, so slider, checkbox and Hide events are
            ' still handled during the wait.
            Do While StopWatchMain.ElapsedMilliseconds < LoopTime
                Application.DoEvents()
            Loop
            ' Logs the full pass time, including the previous pass's display work, before
            ' restarting the clock.
            FRM_Protokoll.AddLine(StopWatchMain.ElapsedMilliseconds)
            StopWatchMain.Restart()
            MeasCnt += 1
            ' For example, 99 becomes 100 and wraps to 0, keeping the index inside UG_hist(0..99).
            If MeasCnt > 99 Then MeasCnt = 0
            ' The measurement runs even in speed-test mode; only the display and statistics are
            ' skipped.
            TestErg = KLS_M1.Bef_PulsMeas(TestData.UDsoll, TestData.UGvsoll)
            If CB_SpeedTest.Checked = False Then
                TB_UD_ADC.Text = Format(TestErg.UD, "##0.000")

                TB_ADC_UGv.Text = Format(TestErg.UGv, "##0.000")

                TB_ADC_UG.Text = Format(TestErg.UG - TestErg.US, "##0.000")
                UG_hist(MeasCnt) = TestErg.UG - TestErg.US

                ' Averages all 100 slots, zeros included: after 10 passes reading 1.0 on a fresh
                ' form the mean shows 0.1.
                UG_mean = UG_hist.Average
                TB_ADC_UG_avg.Text = Format(UG_mean, "##0.0000")
                UG_sta = 0
                For i = 0 To 99
                    UG_sta += (UG_hist(i) - UG_mean) ^ 2
                Next
                ' Population deviation, dividing by 100 rather than 99.
                UG_sta = Math.Sqrt(UG_sta / 100)
                TB_ADC_UG_sta.Text = Format(UG_sta, "##0.0000")

                TB_RGist.Text = Format(TestErg.RG, "######0")
                TB_RSist.Text = Format(TestErg.RS, "##0.000")

                TB_Rs.Text = Format(TestErg.RS, "##0.000Ohm")
                TB_URs.Text = Format(TestErg.URS * 1000, "#0.000mV")

                TB_US.Text = Format(TestErg.US * 1000, "#0.000mV")

                TB_Ube.Text = Format(TestErg.UG - TestErg.URS, "###0.0000")
                ' Sliding window: once 100 values are held, dropping the oldest first keeps the
                ' count at 100.
                If Ube_hist.LongCount >= 100 Then
                    Ube_hist.RemoveAt(0)
                End If
                Ube_hist.Add(TestErg.UG - TestErg.URS)
                Ube_avg = Ube_hist.Average
                TB_Ube_avg.Text = Format(Ube_avg, "###0.0000V")
                Ube_sta = 0
                ' The deviation is summed only when the window is full; until then it stays 0 and
                ' shows 0.0000V.
                If Ube_hist.LongCount >= 100 Then
                    For i = 0 To 99
                        Ube_sta += (Ube_hist(i) - Ube_avg) ^ 2
                    Next
                End If
                Ube_sta = Math.Sqrt(Ube_sta / 100)
                TB_Ube_sta.Text = Format(Ube_sta, "##0.0000V")

                TB_Uce.Text = Format(TestErg.UD - TestErg.URS, "###0.0000V")
                If Uce_hist.LongCount >= 100 Then
                    Uce_hist.RemoveAt(0)
                End If
                Uce_hist.Add(TestErg.UD - TestErg.URS)
                Uce_avg = Uce_hist.Average
                TB_Uce_avg.Text = Format(Uce_avg, "###0.0000V")
                Uce_sta = 0
                If Uce_hist.LongCount >= 100 Then
                    For i = 0 To 99
                        Uce_sta += (Uce_hist(i) - Uce_avg) ^ 2
                    Next
                End If
                Uce_sta = Math.Sqrt(Uce_sta / 100)
                TB_Uce_sta.Text = Format(Uce_sta, "##0.0000V")

                ' The voltage across RG divided by RG; with Double division an RG of 0 yields
                ' infinity or NaN rather than an exception.
                Ib = (TestErg.UGv - TestErg.UG) / TestErg.RG
                TB_Ib.Text = Format(Ib * 1000, "##0.000000mA")
                If Ib_hist.LongCount >= 100 Then
                    Ib_hist.RemoveAt(0)
                End If
                Ib_hist.Add(Ib)
                Ib_avg = Ib_hist.Average
                TB_Ib_avg.Text = Format(Ib_avg * 1000, "##0.000000mA")
                Ib_sta = 0
                If Ib_hist.LongCount >= 100 Then
                    For i = 0 To 99
                        Ib_sta += (Ib_hist(i) - Ib_avg) ^ 2
                    Next
                End If
                Ib_sta = Math.Sqrt(Ib_sta / 100)
                TB_Ib_sta.Text = Format(Ib_sta * 1000, "##0.000000mA")

                ' The current through RS (URS/RS) minus the same RG current computed for Ib.
                Id = TestErg.URS / TestErg.RS - (TestErg.UGv - TestErg.UG) / TestErg.RG
                TB_Ic.Text = Format(Id, "##0.000000A")
                If Id_hist.LongCount >= 100 Then
                    Id_hist.RemoveAt(0)
                End If
                Id_hist.Add(Id)
                Id_avg = Id_hist.Average
                TB_Ic_avg.Text = Format(Id_avg, "##0.000000A")
                Id_sta = 0
                If Id_hist.LongCount >= 100 Then
                    For i = 0 To 99
                        Id_sta += (Id_hist(i) - Id_avg) ^ 2
                    Next
                End If
                Id_sta = Math.Sqrt(Id_sta / 100)
                TB_Ic_sta.Text = Format(Id_sta, "##0.000000A")

                ' When Ib is 0 this Double division gives infinity or NaN, which then enters
                ' Beta_hist and its average.
                Beta = Id / Ib
                TB_Beta.Text = Format(Beta, "##0.0")
                If Beta_hist.LongCount >= 100 Then
                    Beta_hist.RemoveAt(0)
                End If
                Beta_hist.Add(Beta)
                Beta_avg = Beta_hist.Average
                TB_Beta_avg.Text = Format(Beta_avg, "##0.0")
                Beta_sta = 0
                If Beta_hist.LongCount >= 100 Then
                    For i = 0 To 99
                        Beta_sta += (Beta_hist(i) - Beta_avg) ^ 2
                    Next
                End If
                Beta_sta = Math.Sqrt(Beta_sta / 100)
                TB_Beta_sta.Text = Format(Beta_sta, "##0.00")
                ' In speed-test mode this call is skipped, so messages are pumped only during the
                ' wait loop.
                Application.DoEvents()
            End If
        Loop While Me.Visible

    End Sub

    Private Sub Timer_test_Tick(sender As Object, e As EventArgs) Handles Timer_test.Tick


    End Sub

    Private Sub TBa_UDsoll_Scroll(sender As Object, e As EventArgs) Handles TBa_UDsoll.Scroll
        ' The slider value is scaled by 10^(2 - range): value 500 gives 5.000 at range 0, 50.000
        ' at range 1 and 500.000 at range 2.
        TestData.UDsoll = (TBa_UDsoll.Value / (10 ^ (2 - NUD_UDRange.Value)))
        TB_UDsoll.Text = Format(TestData.UDsoll, "##0.000")

    End Sub

    Private Sub Label27_Click(sender As Object, e As EventArgs) Handles Label27.Click

    End Sub

    Private Sub TrackBarMeasFreq_Scroll(sender As Object, e As EventArgs) Handles TrackBarMeasFreq.Scroll
        ' Log scale stored in an Integer, so it is rounded: slider value 15 gives 10^1.5 = 31.62,
        ' stored as 32 Hz, and LoopTime = Int(1000/32) = 31 ms. Slider value 0 gives 1 Hz and 1000
        ' ms.
        MeasFreq = 10 ^ (TrackBarMeasFreq.Value / 10)
        TB_MeasFreq.Text = Format(MeasFreq, "##### Hz")
        LoopTime = Int(1000 / MeasFreq)
    End Sub

    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click

    End Sub

    Private Sub CB_VGstatic_CheckedChanged(sender As Object, e As EventArgs) Handles CB_VGstatic.CheckedChanged
        If CB_VGstatic.Checked = True Then
            ' The checkbox state is sent as 1 for checked and 0 for unchecked; CB_VDstatic below
            ' does the same.
            KLS_M1.Bef_SetVGstatic(1)
        Else
            KLS_M1.Bef_SetVGstatic(0)
        End If
    End Sub
    Private Sub TrackBar_PulsWidth_Scroll(sender As Object, e As EventArgs) Handles TrackBar_PulsWidth.Scroll
        PulsWidth = TrackBar_PulsWidth.Value
        ' The slider counts in steps of 100 microseconds: value 5 shows and sends 500 us.
        TB_PulsWidth.Text = Format(PulsWidth * 100, "#### us")
        KLS_M1.Bef_SetPulsWidth(PulsWidth * 100)
    End Sub

    Private Sub CB_VDstatic_CheckedChanged(sender As Object, e As EventArgs) Handles CB_VDstatic.CheckedChanged
        If CB_VDstatic.Checked = True Then
            KLS_M1.Bef_SetVDstatic(1)
        Else
            KLS_M1.Bef_SetVDstatic(0)
        End If
    End Sub

    Private Sub TBa_UGvSoll_Scroll(sender As Object, e As EventArgs) Handles TBa_UGvSoll.Scroll
        ' Tenths of a volt: slider value 36 gives 3.600.
        TestData.UGvsoll = (TBa_UGvSoll.Value / 10)
        TB_UGvSoll.Text = Format(TestData.UGvsoll, "##0.000")

    End Sub

    Private Sub NUD_UGvRange_ValueChanged(sender As Object, e As EventArgs) Handles NUD_UGvRange.ValueChanged
        '0-3.6V   1 => -/+ 12V 2 => +/- 24V
        KLS_M1.Bef_SetUGvVoltageRange(Convert.ToInt16(NUD_UGvRange.Value))
    End Sub

    Private Sub NUD_UGMeasRange_ValueChanged(sender As Object, e As EventArgs) Handles NUD_UGMeasRange.ValueChanged
        '0-2.048V @2.. 0-4.096V @4 ... 0-1.024V @1 ... 0- 512mV @0
        KLS_M1.Bef_SetUGMeasRange(Convert.ToInt16(NUD_UGMeasRange.Value))
    End Sub

    Private Sub NUD_RG_ValueChanged(sender As Object, e As EventArgs) Handles NUD_RG.ValueChanged
        ' Convert.ToInt16 rounds the Decimal to the nearest integer (ties to even) and throws
        ' OverflowException outside the Int16 range; the other spinner handlers convert the same
        ' way.
        KLS_M1.Bef_SetRG(Convert.ToInt16(NUD_RG.Value))
    End Sub

    Private Sub NUD_RS_ValueChanged(sender As Object, e As EventArgs) Handles NUD_RS.ValueChanged
        KLS_M1.Bef_SetRs(Convert.ToInt16(NUD_RS.Value))
    End Sub

    Private Sub NUD_UDRange_ValueChanged(sender As Object, e As EventArgs) Handles NUD_UDRange.ValueChanged
        ' Setting Value in code does not raise Scroll, so the handler is called to set
        ' TestData.UDsoll and TB_UDsoll to the slider's 0 as well.
        TBa_UDsoll.Value = 0
        TBa_UDsoll_Scroll(sender, e)
        ' The new range is sent to the device only after the set point has been zeroed.
        KLS_M1.Bef_SetUDVoltageRange(Convert.ToInt16(NUD_UDRange.Value))
    End Sub

End Class
