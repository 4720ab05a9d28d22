' Runs a fixed sequence of hardware self-checks on the generator outputs and writes each result to
' the protocol window. Each check configures the device through KLS_M1, waits one second, takes
' 100 pulse measurements at a fixed UD/UGv setpoint, and computes the mean and population standard
' deviation of one measured channel. The UD checks compare these statistics against per-test
' tolerances and append PASSED or FAILED, while the UGv checks only log the statistics. Every
' check ends with KLS_M1.ResetHW and another one-second pause, and all working values are local,
' so the checks share no state other than the device itself.
Imports System.Threading
Module SystemTest

    ''' <summary>
    ''' Public entry point that runs the checks in a fixed order: UD on voltage range 1 (offset, 10
    ''' V, 20 V), UD on range 0 (offset, 1.9 V), then UGv on range 0 and on range 1, each offset
    ''' before amplitude.
    ''' </summary>
    Public Sub SysTest()


        ' Offset checks run with both setpoints at zero, so the measured mean is the channel's
        ' zero reading.
        SysTest_UDGenHigh_Offset()

        SysTest_UDGenHigh_Amp10V()
        SysTest_UDGenHigh_Amp20V()


        SysTest_UDGenLow_Offset()
        SysTest_UDGenLow_Amp19V()

        SysTest_UGvGenHigh_Offset()
        SysTest_UGvGenHigh_Amp10V()


        SysTest_UGvGenLow_Offset()
        SysTest_UGvGenLow_Amp2V()

    End Sub

    ''' <summary>
    ''' UD offset check on UD voltage range 1. With UD and UGv at 0 V, it expects the mean UD
    ''' reading within ±20 mV and a standard deviation below 10 mV.
    ''' </summary>
    Private Sub SysTest_UDGenHigh_Offset()
        Dim Erg As Struc_KSErg
        Dim meanU, SD, UD, UGv As Double
        ' n is the number of pulse measurements, and the statistics divide by it, so it must be at
        ' least 1. It must also not exceed 500, because UDvals holds indices 0 to 500 and only
        ' 1..n are filled.
        Dim n As Integer = 100
        Dim UDvals(500) As Double

        'KETTE AUS
        Call KLS_M1.Bef_SetRG(0)

        'RS AUS
        Call KLS_M1.Bef_SetRs(0)

        'SPANNUNGSBEREICHE SETZEN
        Call KLS_M1.Bef_SetUDVoltageRange(1)
        ' All three range settings are sent before the settling pause, so every measurement below
        ' runs with the complete configuration in place.
        Call KLS_M1.Bef_SetUGvVoltageRange(0)
        Call KLS_M1.Bef_SetUGMeasRange(0)

        ' DoEvents lets the form process pending messages before the thread blocks in Sleep for
        ' one second, which separates the configuration from the first pulse.
        Application.DoEvents()
        Thread.Sleep(1000)

        'MESSEN
        UD = 0 : UGv = 0
        ' meanU and SD are reset to 0 here because both serve as running sums in the loops below.
        meanU = 0
        SD = 0
        ' Each call passes the same setpoints. Readings are kept in UDvals for the second pass and
        ' summed for the mean. After the loop, Erg holds only the last result.
        For ind = 1 To n
            Erg = KLS_M1.Bef_PulsMeas(UD, UGv)
            UDvals(ind) = Erg.UD
            meanU += Erg.UD
        Next
        meanU /= n '--> mean value
        ' Second pass. The squared-deviation sum needs the final mean, so it cannot be merged into
        ' the first loop.
        For ind = 1 To n
            SD += (UDvals(ind) - meanU) ^ 2
        Next
        ' Dividing by n rather than n - 1 gives the population standard deviation. Example:
        ' readings 0.010 and 0.012 V give a mean of 0.011, squared deviations of 1e-6 each, and SD
        ' = sqrt(2e-6 / 2) = 0.001 V, logged as 1.00 mV.
        SD = Math.Sqrt(SD / n)

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("SysTest_UDGenHigh_Offset -> ")
        ' RG and Rs come from the last measurement in the loop. UD and UGv here are the setpoints,
        ' not the readings.
        FRM_Protokoll.AddLine("     RG = " & Erg.RG & " Rs = " & Erg.RS & " UD [V] = " & Format(UD, "#0.000") & " UGv [V] = " & Format(UGv, "#0.000"))
        ' Values are scaled by 1000 for millivolt output, so a mean of 0.0123 V prints as 12.30.
        FRM_Protokoll.AddLine("     UD offset mean value [mV] = " & Format(meanU * 1000, "#0.00") & " UD offset standard deviation [mV] = " & Format(SD * 1000, "##0.00"))

        ' Both limits are in volts: 0.02 V = 20 mV for the mean and 0.01 V = 10 mV for the spread.
        ' Example: a mean of -15 mV with SD 3 mV passes, but a mean of 25 mV fails even with zero
        ' spread. And evaluates both comparisons, which makes no difference here.
        If Math.Abs(meanU) < 0.02 And SD < 0.01 Then
            FRM_Protokoll.AddLine("                                                                                                                         PASSED")
        Else
            FRM_Protokoll.AddLine("                                                                                                                         FAILED")
        End If


        ' Resetting the hardware and pausing another second leaves the device in its reset state
        ' before the next check configures it.
        Call KLS_M1.ResetHW()
        Application.DoEvents()
        Thread.Sleep(1000)

    End Sub

    ''' <summary>
    ''' Same sequence as the range 1 offset check, but with a 10 V UD setpoint. The mean is logged
    ''' in volts, the spread in millivolts.
    ''' </summary>
    Private Sub SysTest_UDGenHigh_Amp10V()
        Dim Erg As Struc_KSErg
        Dim meanU, SD, UD, UGv As Double
        Dim n As Integer = 100
        Dim UDvals(500) As Double

        'KETTE AUS
        Call KLS_M1.Bef_SetRG(0)

        'RS AUS
        Call KLS_M1.Bef_SetRs(0)

        'SPANNUNGSBEREICHE SETZEN
        Call KLS_M1.Bef_SetUDVoltageRange(1)
        Call KLS_M1.Bef_SetUGvVoltageRange(0)
        Call KLS_M1.Bef_SetUGMeasRange(0)

        Application.DoEvents()
        Thread.Sleep(1000)

        'MESSEN
        UD = 10 : UGv = 0
        meanU = 0
        SD = 0
        For ind = 1 To n
            Erg = KLS_M1.Bef_PulsMeas(UD, UGv)
            UDvals(ind) = Erg.UD
            meanU += Erg.UD
        Next
        meanU /= n '--> mean value
        For ind = 1 To n
            SD += (UDvals(ind) - meanU) ^ 2
        Next
        SD = Math.Sqrt(SD / n)

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("SysTest_UDGenHigh_Amp10V -> ")
        FRM_Protokoll.AddLine("     RG = " & Erg.RG & " Rs = " & Erg.RS & " UD [V] = " & Format(UD, "#0.000") & " UGv [V] = " & Format(UGv, "#0.000"))
        FRM_Protokoll.AddLine("     UD mean value [V] = " & Format(meanU, "#0.000") & " UD standard deviation [mV] = " & Format(SD * 1000, "##0.00"))

        ' Passes when the mean lies strictly between 9.95 and 10.05 V and SD is below 20 mV.
        ' Example: 10.04 V with SD 5 mV passes, while 9.94 V fails.
        If Math.Abs(meanU - 10) < 0.05 And SD < 0.02 Then
            FRM_Protokoll.AddLine("                                                                                                                         PASSED")
        Else
            FRM_Protokoll.AddLine("                                                                                                                         FAILED")
        End If


        Call KLS_M1.ResetHW()
        Application.DoEvents()
        Thread.Sleep(1000)

    End Sub
    ''' <summary>
    ''' Same as the 10 V check but with a 20 V UD setpoint on UD voltage range 1.
    ''' </summary>
    Private Sub SysTest_UDGenHigh_Amp20V()
        Dim Erg As Struc_KSErg
        Dim meanU, SD, UD, UGv As Double
        Dim n As Integer = 100
        Dim UDvals(500) As Double

        'KETTE AUS
        Call KLS_M1.Bef_SetRG(0)

        'RS AUS
        Call KLS_M1.Bef_SetRs(0)

        'SPANNUNGSBEREICHE SETZEN
        Call KLS_M1.Bef_SetUDVoltageRange(1)
        Call KLS_M1.Bef_SetUGvVoltageRange(0)
        Call KLS_M1.Bef_SetUGMeasRange(0)

        Application.DoEvents()
        Thread.Sleep(1000)

        'MESSEN
        UD = 20 : UGv = 0
        meanU = 0
        SD = 0
        For ind = 1 To n
            Erg = KLS_M1.Bef_PulsMeas(UD, UGv)
            UDvals(ind) = Erg.UD
            meanU += Erg.UD
        Next
        meanU /= n '--> mean value
        For ind = 1 To n
            SD += (UDvals(ind) - meanU) ^ 2
        Next
        SD = Math.Sqrt(SD / n)

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("SysTest_UDGenHigh_Amp20V -> ")
        FRM_Protokoll.AddLine("     RG = " & Erg.RG & " Rs = " & Erg.RS & " UD [V] = " & Format(UD, "#0.000") & " UGv [V] = " & Format(UGv, "#0.000"))
        FRM_Protokoll.AddLine("     UD mean value [V] = " & Format(meanU, "#0.000") & " UD standard deviation [mV] = " & Format(SD * 1000, "##0.00"))

        ' The mean tolerance widens to ±0.1 V (19.9 to 20.1 V, exclusive) while the SD limit stays
        ' at 20 mV.
        If Math.Abs(meanU - 20) < 0.1 And SD < 0.02 Then
            FRM_Protokoll.AddLine("                                                                                                                         PASSED")
        Else
            FRM_Protokoll.AddLine("                                                                                                                         FAILED")
        End If


        Call KLS_M1.ResetHW()
        Application.DoEvents()
        Thread.Sleep(1000)

    End Sub
    ''' <summary>
    ''' UD offset check with UD voltage range 0. Its limits are tighter than those of the range 1
    ''' offset check.
    ''' </summary>
    Private Sub SysTest_UDGenLow_Offset()
        Dim Erg As Struc_KSErg
        Dim meanU, SD, UD, UGv As Double
        Dim n As Integer = 100
        Dim UDvals(500) As Double

        'KETTE AUS
        Call KLS_M1.Bef_SetRG(0)

        'RS AUS
        Call KLS_M1.Bef_SetRs(0)

        'SPANNUNGSBEREICHE SETZEN
        Call KLS_M1.Bef_SetUDVoltageRange(0)
        Call KLS_M1.Bef_SetUGvVoltageRange(0)
        Call KLS_M1.Bef_SetUGMeasRange(0)

        Application.DoEvents()
        Thread.Sleep(1000)

        'MESSEN
        UD = 0 : UGv = 0
        meanU = 0
        SD = 0
        For ind = 1 To n
            Erg = KLS_M1.Bef_PulsMeas(UD, UGv)
            UDvals(ind) = Erg.UD
            meanU += Erg.UD
        Next
        meanU /= n '--> mean value
        For ind = 1 To n
            SD += (UDvals(ind) - meanU) ^ 2
        Next
        SD = Math.Sqrt(SD / n)

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("SysTest_UDGenLow_Offset -> ")
        FRM_Protokoll.AddLine("     RG = " & Erg.RG & " Rs = " & Erg.RS & " UD [V] = " & Format(UD, "#0.000") & " UGv [V] = " & Format(UGv, "#0.000"))
        FRM_Protokoll.AddLine("     UD offset mean value [mV] = " & Format(meanU * 1000, "#0.00") & " UD offset standard deviation [mV] = " & Format(SD * 1000, "##0.00"))

        ' Limits are |mean| below 10 mV and SD below 2 mV. Example: a mean of 4 mV with SD 2.5 mV
        ' fails on the spread alone.
        If Math.Abs(meanU) < 0.01 And SD < 0.002 Then
            FRM_Protokoll.AddLine("                                                                                                                         PASSED")
        Else
            FRM_Protokoll.AddLine("                                                                                                                         FAILED")
        End If


        Call KLS_M1.ResetHW()
        Application.DoEvents()
        Thread.Sleep(1000)

    End Sub
    ''' <summary>
    ''' Drives UD at 1.9 V on UD voltage range 0, with UGv held at 0 V.
    ''' </summary>
    Private Sub SysTest_UDGenLow_Amp19V()
        Dim Erg As Struc_KSErg
        Dim meanU, SD, UD, UGv As Double
        Dim n As Integer = 100
        Dim UDvals(500) As Double

        'KETTE AUS
        Call KLS_M1.Bef_SetRG(0)

        'RS AUS
        Call KLS_M1.Bef_SetRs(0)

        'SPANNUNGSBEREICHE SETZEN
        Call KLS_M1.Bef_SetUDVoltageRange(0)
        Call KLS_M1.Bef_SetUGvVoltageRange(0)
        Call KLS_M1.Bef_SetUGMeasRange(0)

        Application.DoEvents()
        Thread.Sleep(1000)

        'MESSEN
        UD = 1.9 : UGv = 0
        meanU = 0
        SD = 0
        For ind = 1 To n
            Erg = KLS_M1.Bef_PulsMeas(UD, UGv)
            UDvals(ind) = Erg.UD
            meanU += Erg.UD
        Next
        meanU /= n '--> mean value
        For ind = 1 To n
            SD += (UDvals(ind) - meanU) ^ 2
        Next
        SD = Math.Sqrt(SD / n)

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("SysTest_UDGenLow_Amp19V -> ")
        FRM_Protokoll.AddLine("     RG = " & Erg.RG & " Rs = " & Erg.RS & " UD [V] = " & Format(UD, "#0.000") & " UGv [V] = " & Format(UGv, "#0.000"))
        ' SD is printed in millivolts with three decimals, giving enough resolution to read it
        ' against the 2 mV limit below.
        FRM_Protokoll.AddLine("     UD mean value [V] = " & Format(meanU, "#0.000") & " UD standard deviation [mV] = " & Format(SD * 1000, "##0.000"))

        ' Passes for a mean strictly between 1.89 and 1.91 V with SD under 2 mV.
        If Math.Abs(meanU - 1.9) < 0.01 And SD < 0.002 Then
            FRM_Protokoll.AddLine("                                                                                                                         PASSED")
        Else
            FRM_Protokoll.AddLine("                                                                                                                         FAILED")
        End If


        Call KLS_M1.ResetHW()
        Application.DoEvents()
        Thread.Sleep(1000)

    End Sub
    ''' <summary>
    ''' First UGv check, with UD and UGv at 0 V and all three ranges at 0. The statistics are taken
    ''' from Erg.UGv instead of Erg.UD.
    ''' </summary>
    Private Sub SysTest_UGvGenHigh_Offset()

        Dim Erg As Struc_KSErg
        Dim meanU, SD, UD, UGv As Double
        Dim n As Integer = 100
        Dim Vals(500) As Double

        'KETTE AUS
        Call KLS_M1.Bef_SetRG(0)

        'RS AUS
        Call KLS_M1.Bef_SetRs(0)

        'SPANNUNGSBEREICHE SETZEN
        Call KLS_M1.Bef_SetUDVoltageRange(0)
        Call KLS_M1.Bef_SetUGvVoltageRange(0)
        Call KLS_M1.Bef_SetUGMeasRange(0)

        Application.DoEvents()
        Thread.Sleep(1000)

        'MESSEN
        UD = 0 : UGv = 0
        meanU = 0
        SD = 0
        ' Vals collects UGv readings, and the same limit of at most 500 measurements applies to n.
        For ind = 1 To n
            Erg = KLS_M1.Bef_PulsMeas(UD, UGv)
            Vals(ind) = Erg.UGv
            meanU += Erg.UGv
        Next
        meanU /= n '--> mean value
        For ind = 1 To n
            SD += (Vals(ind) - meanU) ^ 2
        Next
        SD = Math.Sqrt(SD / n)

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("SysTest_UGvGenHigh_Offset -> ")
        FRM_Protokoll.AddLine("     RG = " & Erg.RG & " Rs = " & Erg.RS & " UD [V] = " & Format(UD, "#0.000") & " UGv [V] = " & Format(UGv, "#0.000"))
        FRM_Protokoll.AddLine("     UGv mean value [mV] = " & Format(meanU * 1000, "#0.00") & " UGv standard deviation [mV] = " & Format(SD * 1000, "##0.00"))

        ' The UGv checks log mean and spread only, and no limit comparison follows before the
        ' reset.
        Call KLS_M1.ResetHW()
        Application.DoEvents()
        Thread.Sleep(1000)

    End Sub


    ''' <summary>
    ''' UGv 10 V setpoint on UGv voltage range 0. The mean is logged in millivolts, so a reading of
    ''' exactly 10 V prints as 10000.00.
    ''' </summary>
    Private Sub SysTest_UGvGenHigh_Amp10V()

        Dim Erg As Struc_KSErg
        Dim meanU, SD, UD, UGv As Double
        Dim n As Integer = 100
        Dim Vals(500) As Double

        'KETTE AUS
        Call KLS_M1.Bef_SetRG(0)

        'RS AUS
        Call KLS_M1.Bef_SetRs(0)

        'SPANNUNGSBEREICHE SETZEN
        Call KLS_M1.Bef_SetUDVoltageRange(0)
        Call KLS_M1.Bef_SetUGvVoltageRange(0)
        Call KLS_M1.Bef_SetUGMeasRange(0)

        Application.DoEvents()
        Thread.Sleep(1000)

        'MESSEN
        UD = 0 : UGv = 10
        meanU = 0
        SD = 0
        For ind = 1 To n
            Erg = KLS_M1.Bef_PulsMeas(UD, UGv)
            Vals(ind) = Erg.UGv
            meanU += Erg.UGv
        Next
        meanU /= n '--> mean value
        For ind = 1 To n
            SD += (Vals(ind) - meanU) ^ 2
        Next
        SD = Math.Sqrt(SD / n)

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("SysTest_UGvGenHigh_Amp -> ")
        FRM_Protokoll.AddLine("     RG = " & Erg.RG & " Rs = " & Erg.RS & " UD [V] = " & Format(UD, "#0.000") & " UGv [V] = " & Format(UGv, "#0.000"))
        FRM_Protokoll.AddLine("     UGv mean value [mV] = " & Format(meanU * 1000, "#0.00") & " UGv standard deviation [mV] = " & Format(SD * 1000, "##0.00"))

        Call KLS_M1.ResetHW()
        Application.DoEvents()
        Thread.Sleep(1000)

    End Sub


    ''' <summary>
    ''' Offset check with UGv voltage range set to 1 instead of 0. The UD range stays at 0 and both
    ''' setpoints at 0 V.
    ''' </summary>
    Private Sub SysTest_UGvGenLow_Offset()

        Dim Erg As Struc_KSErg
        Dim meanU, SD, UD, UGv As Double
        Dim n As Integer = 100
        Dim Vals(500) As Double

        'KETTE AUS
        Call KLS_M1.Bef_SetRG(0)

        'RS AUS
        Call KLS_M1.Bef_SetRs(0)

        'SPANNUNGSBEREICHE SETZEN
        Call KLS_M1.Bef_SetUDVoltageRange(0)
        Call KLS_M1.Bef_SetUGvVoltageRange(1)
        Call KLS_M1.Bef_SetUGMeasRange(0)

        Application.DoEvents()
        Thread.Sleep(1000)

        'MESSEN
        UD = 0 : UGv = 0
        meanU = 0
        SD = 0
        For ind = 1 To n
            Erg = KLS_M1.Bef_PulsMeas(UD, UGv)
            Vals(ind) = Erg.UGv
            meanU += Erg.UGv
        Next
        meanU /= n '--> mean value
        For ind = 1 To n
            SD += (Vals(ind) - meanU) ^ 2
        Next
        SD = Math.Sqrt(SD / n)

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("SysTest_UGvGenLow_Offset -> ")
        FRM_Protokoll.AddLine("     RG = " & Erg.RG & " Rs = " & Erg.RS & " UD [V] = " & Format(UD, "#0.000") & " UGv [V] = " & Format(UGv, "#0.000"))
        ' Here the mean is printed in volts with three decimals, unlike the range 0 offset check,
        ' so an offset below 0.5 mV prints as 0.000.
        FRM_Protokoll.AddLine("     UGv mean value [V] = " & Format(meanU, "#0.000") & " UGv standard deviation [mV] = " & Format(SD * 1000, "##0.00"))

        Call KLS_M1.ResetHW()
        Application.DoEvents()
        Thread.Sleep(1000)

    End Sub

    ''' <summary>
    ''' Drives UGv with a 1.9 V setpoint on UGv voltage range 1 and logs the reading statistics in
    ''' volts.
    ''' </summary>
    Private Sub SysTest_UGvGenLow_Amp2V()

        Dim Erg As Struc_KSErg
        Dim meanU, SD, UD, UGv As Double
        Dim n As Integer = 100
        Dim Vals(500) As Double

        'KETTE AUS
        Call KLS_M1.Bef_SetRG(0)

        'RS AUS
        Call KLS_M1.Bef_SetRs(0)

        'SPANNUNGSBEREICHE SETZEN
        Call KLS_M1.Bef_SetUDVoltageRange(0)
        Call KLS_M1.Bef_SetUGvVoltageRange(1)
        Call KLS_M1.Bef_SetUGMeasRange(0)

        Application.DoEvents()
        Thread.Sleep(1000)

        'MESSEN
        UD = 0 : UGv = 1.9
        ' Both accumulators start at 0 for the same reason as in every check: they are summed in
        ' place across the two loops.
        meanU = 0
        SD = 0
        For ind = 1 To n
            Erg = KLS_M1.Bef_PulsMeas(UD, UGv)
            Vals(ind) = Erg.UGv
            meanU += Erg.UGv
        Next
        meanU /= n '--> mean value
        For ind = 1 To n
            SD += (Vals(ind) - meanU) ^ 2
        Next
        SD = Math.Sqrt(SD / n)

        FRM_Protokoll.AddLine("----------------------------------")
        FRM_Protokoll.AddLine("SysTest_UGvGenLow_Amp -> ")
        FRM_Protokoll.AddLine("     RG = " & Erg.RG & " Rs = " & Erg.RS & " UD [V] = " & Format(UD, "#0.000") & " UGv [V] = " & Format(UGv, "#0.000"))
        FRM_Protokoll.AddLine("     UGv mean value [V] = " & Format(meanU, "#0.000") & " UGv standard deviation [mV] = " & Format(SD * 1000, "##0.00"))

        ' As in every check, the reset comes last, so SysTest finishes with the hardware in its
        ' reset state.
        Call KLS_M1.ResetHW()
        Application.DoEvents()
        Thread.Sleep(1000)

    End Sub


End Module
