''' <summary>
''' Records the output characteristic of an NPN or PNP bipolar transistor on the KLS_M1 pulse
''' hardware. Measurement_BIPTRS first calls Meas_IB_UBE twice, at ISmax/100 and at ISmax, to find
''' the base currents and base-emitter voltages that bound the sweep. For each base current, stepped
''' geometrically, it gets a series resistance from Set_RGforIb, derives the drive voltage and
''' sweeps the collector voltage, writing every reading into the BIPTRSErg arrays. Pol flips each
''' applied voltage and stored reading, so PNP data come out with NPN signs. Set_RGforIb and
''' Set_RSforIs keep their chosen range in static variables across calls and reprogram the hardware
''' only when it changes.
''' </summary>
Module Measure_BipTrs

    Public Sub Measurement_BIPTRS(ByRef BIPTRSErg As GlobalDefinitions.Class_DUTErg)
        Dim MeasErg As New GlobalDefinitions.Struc_KSErg
        Dim Istep As Short
        Dim Dstep As Short
        Dim UDVolt As Double
        Dim ICVolt As Double
        Dim UGvPkt As Double
        Dim IB As Double
        Dim RG As Double
        Dim WaitTime As Integer
        Dim Pol As Integer
        Dim UBElow As Double
        Dim UBEhigh As Double
        Dim ISchritt As Double
        Dim IBStart As Double
        Dim IBStop As Double
        Dim Check As Boolean
        Dim Schritt As Double

        KLS_M1.Bef_SetUDVoltageRange(1)
        KLS_M1.Bef_SetUGvVoltageRange(1)
        KLS_M1.Bef_SetPulsWidth(BIPTRSErg.PulseWidth)

        ' Exponent for the lower search point: the first Meas_IB_UBE call targets ISmax / 10^2, so
        ' ISmax 0.1 A gives 1 mA.
        Schritt = 2

        Check = False

        FRM_Measurement.Visible = False


        FRM_Protokoll.AddLine("--- Measurement BIPTRS ---")

        If BIPTRSErg.MeasType = "NPN Transistor" Then Pol = 1
        If BIPTRSErg.MeasType = "PNP Transistor" Then Pol = -1

        ' Find Ib,min and Ib,max and Ube measure ranges
        FRM_Protokoll.AddLine("    set Ib Range ")

        ' Both searches run at half of UDmax collector voltage; IBStart becomes the first base
        ' current of the sweep and UBElow the offset in every drive voltage.
        Meas_IB_UBE(Pol, BIPTRSErg.ISmax / 10.0 ^ Schritt, BIPTRSErg.UDmax / 2.0, IBStart, UBElow, Check)

        FRM_Protokoll.AddLine("      Ib,min = " & Format(Pol * IBStart * 1000, "#0.00000mA") & _
                                                        "  Ube,min = " & Format(Pol * UBElow * 1000, "#0mV"))


        Meas_IB_UBE(Pol, BIPTRSErg.ISmax, BIPTRSErg.UDmax / 2.0, IBStop, UBEhigh, Check)

        FRM_Protokoll.AddLine("      Ib,max = " & Format(Pol * IBStop * 1000, "#0.00000mA") & _
                                                        "  Ube,max = " & Format(Pol * UBEhigh * 1000, "#0mV"))

        ' The base current found at full ISmax becomes IGmax, which ends the outer loop and also
        ' limits base current inside each curve.
        BIPTRSErg.IGmax = IBStop

        'set measurement Ranges for UD and UGv and UG
        KLS_M1.Bef_SetUDVoltageRange(1)
        KLS_M1.Bef_SetUGvVoltageRange(1)
        KLS_M1.Bef_SetUGMeasRange(0)   'log Messung

        ' Initialize Rs
        If Math.Abs(BIPTRSErg.ISmax) > 0.2 Then
            ' Decade thresholds on |ISmax| pick the Rs range, e.g. 0.05 A falls in the second
            ' branch and selects range 2.
            KLS_M1.Bef_SetRs(1)
        ElseIf Math.Abs(BIPTRSErg.ISmax) > 0.02 Then
            KLS_M1.Bef_SetRs(2)
        ElseIf Math.Abs(BIPTRSErg.ISmax) > 0.002 Then
            KLS_M1.Bef_SetRs(3)
        Else
            KLS_M1.Bef_SetRs(4)
        End If

        Application.DoEvents()

        ' Info
        KennLinienSchreiber.TB_Info_RG.Text = Format(KLS_M1.Bef_GetRG(), "#0")
        KennLinienSchreiber.TB_Info_RS.Text = Format(KLS_M1.Bef_GetRS(), "#0.000")

        Threading.Thread.Sleep(500)

        ' *** 1. Messung zum Aktivieren der geeigneten Bereiche ***

        MeasErg = KLS_M1.Bef_PulsMeas(0, 0)

        Istep = 0     'Ausgangskennlinie
        UDVolt = 0.0
        IB = IBStart
        ' Geometric ratio that carries IB from IBStart to IGmax in MeasParameters steps, e.g. 10
        ' µA, 1 mA and 4 give 100^(1/4) ≈ 3.16, so about 10 µA, 31.6 µA, 100 µA, 316 µA and 1 mA
        ' are measured.
        ISchritt = (BIPTRSErg.IGmax / Math.Abs(IBStart)) ^ (1 / BIPTRSErg.MeasParameters)

        Do   ' Kennlinienparaméter

            ' Set_RGforIb may switch the RG range and wait 500, so RG is fetched before the drive
            ' voltage is derived from it.
            Call Set_RGforIb(IB, RG)

            ' Drive voltage is the base-emitter offset plus the drop IB·RG, e.g. UBElow 0.6 V, IB
            ' 0.1 mA and RG 9901 give about 1.59 V; Pol is applied only when the pulse is sent.
            UGvPkt = UBElow + IB * RG 'vorzeichen aktualisieren

            UDVolt = BIPTRSErg.UDmin
            Istep = Istep + 1
            Dstep = 0

            If FRM_Measurement.Visible Then FRM_Measurement.TB_Ig.Text = Format(Pol * IB * 1000, "0.00000mA")

            Do  ' Spannungsachse

                Dstep = Dstep + 1
                ' The first point of each curve is always at 0 V and points crowd near zero: with
                ' MeasPoints 10, Dstep 6 uses 0.25 of UDVolt.
                ICVolt = UDVolt * ((Dstep - 1) / BIPTRSErg.MeasPoints) ^ 2

                MeasErg = KLS_M1.Bef_PulsMeas(Pol * ICVolt, Pol * UGvPkt)

                ' Rows are curves and columns points, both counted from 1; voltages are stored
                ' times Pol while the resistances are kept as measured.
                BIPTRSErg.UD(Istep, Dstep) = Pol * MeasErg.UD
                BIPTRSErg.URS(Istep, Dstep) = Pol * MeasErg.URS
                BIPTRSErg.RS(Istep, Dstep) = MeasErg.RS
                BIPTRSErg.RG(Istep, Dstep) = MeasErg.RG
                BIPTRSErg.UG(Istep, Dstep) = Pol * MeasErg.UG
                BIPTRSErg.UGv(Istep, Dstep) = Pol * MeasErg.UGv

                ' Wait needed to cool down transistor
                WaitTime = Math.Abs(MeasErg.URS / MeasErg.RS * MeasErg.UD * BIPTRSErg.PulseWidth / 1000000.0 / (BIPTRSErg.PtotMess / 1000.0) * 1000.0) - 8

                If FRM_Measurement.Visible Then

                    FRM_Measurement.TB_Uds.Text = Format(MeasErg.UD, "#0.000V")
                    FRM_Measurement.TB_Id.Text = Format(MeasErg.URS / MeasErg.RS, "0.00000A")
                    FRM_Measurement.TB_Ugs.Text = Format(MeasErg.UG * 1000, "#000mV")
                    FRM_Measurement.TB_Wait.Text = Format(WaitTime, "###0ms")
                    FRM_Measurement.Refresh()

                End If

                ' WaitTime is collector current times collector voltage times PulseWidth/1e6,
                ' divided by PtotMess/1000, times 1000, minus 8, rounded to Integer; e.g. 0.1 A, 5
                ' V, PulseWidth 1000 and PtotMess 500 give 1 − 8 = −7, so no sleep.
                If WaitTime > 0 Then Threading.Thread.Sleep(WaitTime)

                ' The curve ends when UDVolt leaves the UDmin–UDmax span or is exactly 0, or when
                ' the last reading exceeds ISmax or IGmax.
                UDVolt = UDVolt + (BIPTRSErg.UDmax - BIPTRSErg.UDmin) / BIPTRSErg.MeasPoints 'Uce

            Loop Until Math.Abs(UDVolt) > BIPTRSErg.UDmax Or Math.Abs(UDVolt) < BIPTRSErg.UDmin Or
                    Math.Abs(MeasErg.URS / MeasErg.RS) > Math.Abs(BIPTRSErg.ISmax) Or
                    Math.Abs((MeasErg.UGv - MeasErg.UG) / MeasErg.RG) > Math.Abs(BIPTRSErg.IGmax) Or
                    UDVolt = 0

            ' The point that tripped a limit is kept, so DatPktAnz counts it; ParaAnz ends as the
            ' number of curves.
            BIPTRSErg.DatPktAnz(Istep) = Dstep

            IB = IB * ISchritt
            BIPTRSErg.ParaAnz = Istep

        Loop Until Math.Abs(IB) > BIPTRSErg.IGmax Or Math.Abs(UGvPkt) > 10

        FRM_Measurement.Visible = False

        'Abgleichparameter berechnen

        BIPTRSErg.CalcStandard()

        ' Hardware is reset only after all curves are taken and CalcStandard has run on the filled
        ' arrays.
        KLS_M1.ResetHW()

    End Sub

    ''' <summary>
    ''' Raises the base drive UGM until the four-reading mean collector current just exceeds Ic at
    ''' collector voltage Pol·UCE, then returns the base current through RG and the mean
    ''' base-emitter voltage; Check is only ever set to True here, when |UBE| &lt; 1.6 V.
    ''' </summary>
    Private Sub Meas_IB_UBE(ByVal Pol As Integer, ByVal Ic As Double, ByVal UCE As Double,
             ByRef IBmin As Double, ByRef UBEmin As Double, ByRef Check As Boolean)

        Dim MeasErg As New GlobalDefinitions.Struc_KSErg
        Dim Istep As Short
        Dim Nstep As Short
        Dim UGM As Double
        Dim UDM As Double
        Dim ISchritt As Double
        Dim UBEsum As Double
        Dim IBsum As Double


        UDM = Pol * UCE

        'RES Messung
        FRM_Protokoll.AddLine("Meas_IB_UBE : " & Format(Ic * 1000, "#0.00000mA"))

        Istep = 0
        ' RG range starts at 0 and moves up one index each time UGM passes 20 V without reaching
        ' Ic.
        KLS_M1.Bef_SetRG(Istep)

        If Ic > 0.2 Then
            KLS_M1.Bef_SetRs(1)
        ElseIf Ic > 0.02 Then
            KLS_M1.Bef_SetRs(2)
        ElseIf Ic > 0.002 Then
            KLS_M1.Bef_SetRs(3)
        Else
            KLS_M1.Bef_SetRs(4)
        End If

        KLS_M1.Bef_SetUGMeasRange(0)   'log Messung
        KLS_M1.Bef_SetUGvVoltageRange(1)

        Application.DoEvents()
        Threading.Thread.Sleep(1000)

        UGM = Pol * 0.25
        ISchritt = 0.5

        Do

            UGM = UGM + (Pol * ISchritt)

            If Math.Abs(UGM) > 20 Then

                UGM = Pol * 0.25
                Istep = Istep + 1
                KLS_M1.Bef_SetRG(Istep)

                Application.DoEvents()
                Threading.Thread.Sleep(1000)

            End If

            Dim Ur As Double

            Dim i As Integer

            Ur = 0
            For i = 1 To 4
                MeasErg = KLS_M1.Bef_PulsMeas(UDM, UGM)
                Ur += MeasErg.URS
            Next
            Ur /= 4


            Application.DoEvents()
            ' Once Istep passes 4 every pass takes this branch, so the step shrinks tenfold each
            ' time until the search ends.
            If Istep > 4 Or Math.Abs(Ur / MeasErg.RS) > Ic Then

                UGM = UGM - Pol * ISchritt
                ISchritt = ISchritt / 10

                ' Steps go 0.5, 0.05, 0.005 and the next overshoot gives 0.0005, which exits, so
                ' UGM lies within 0.005 V below the first point over Ic.
                If ISchritt < 0.005 Then Exit Do

            End If

        Loop

        ' Stepping back 0.01 V puts the ten averaged readings just below the Ic crossing.
        UGM = UGM - Pol * 0.01
        UBEsum = 0
        IBsum = 0

        For Nstep = 1 To 10
            MeasErg = KLS_M1.Bef_PulsMeas(UDM, UGM)
            UBEsum = UBEsum + MeasErg.UG
            IBsum = IBsum + MeasErg.URS / MeasErg.RS

        Next

        UBEsum = UBEsum / 10
        IBsum = IBsum / 10

        If Math.Abs(UBEsum) < 1.6 Then Check = True

        ' Base current is the drop from drive voltage to mean base-emitter voltage across RG,
        ' taken from the last reading.
        IBmin = Math.Abs((UGM - UBEsum) / MeasErg.RG)
        UBEmin = Math.Abs(UBEsum)

    End Sub


    ''' <summary>
    ''' Picks the first, largest Rg_val entry for which |Ig|·Rg stays under 8, capped at index 4,
    ''' and returns it in RG; e.g. Ig 0.1 mA gives 100, 9.9 then 0.99, so index 2 (9901).
    ''' </summary>
    Sub Set_RGforIb(ByVal Ig As Double, ByRef RG As Double)

        Static Rg_val(5) As Double
        Static old_rge As Integer
        Static init_range As Integer
        Dim rge As Integer


        ' init_range holds the marker after the first call, so the table is filled and range 0 set
        ' once per program run.
        If init_range <> 28884765 Then
            Rg_val(0) = 1000000.0 '1000K
            Rg_val(1) = 99099.0
            Rg_val(2) = 9901.0
            Rg_val(3) = 999.0
            Rg_val(4) = 100.0
            old_rge = 0
            KLS_M1.Bef_SetRG(old_rge)

            Application.DoEvents()
            Threading.Thread.Sleep(500)

            init_range = 28884765
        End If


        rge = -1
        Do
            rge = rge + 1
        Loop Until rge >= 4 Or Math.Abs(Ig) * Rg_val(rge) < 8.0


        ' Only a range change reprograms the hardware, refreshes the info boxes and costs the 500
        ' ms settle.
        If rge <> old_rge Then
            old_rge = rge
            KLS_M1.Bef_SetRG(old_rge)

            Application.DoEvents()
            KennLinienSchreiber.TB_Info_RG.Text = Format(KLS_M1.Bef_GetRG(), "#0")
            KennLinienSchreiber.TB_Info_RS.Text = Format(KLS_M1.Bef_GetRS(), "#0.000")
            Threading.Thread.Sleep(500)
        End If

        RG = Rg_val(old_rge)

    End Sub

    ''' <summary>
    ''' Searches Rs_val downward from index 5 for the largest value with |Ig|·Rs under 0.02 and
    ''' returns it in Rs; e.g. Ig 10 mA gives 1, 0.1 then 0.01, so index 3 (1.0); setup and
    ''' switching follow Set_RGforIb.
    ''' </summary>
    Sub Set_RSforIs(ByVal Ig As Double, ByRef Rs As Double)


        Static Rs_val(5) As Double
        Static oldrs_rge As Integer
        Static init_rs_range As Integer
        Dim rs_rge As Integer


        If init_rs_range <> 86723412 Then
            Rs_val(1) = 0.01
            Rs_val(2) = 0.1
            Rs_val(3) = 1.0
            Rs_val(4) = 10.0
            Rs_val(5) = 100.0
            oldrs_rge = 1
            KLS_M1.Bef_SetRs(oldrs_rge)
            Application.DoEvents()
            Threading.Thread.Sleep(500)
            init_rs_range = 86723412
        End If

        rs_rge = 6
        Do
            rs_rge = rs_rge - 1
        Loop Until rs_rge < 1 Or Math.Abs(Ig) * Rs_val(rs_rge) < 0.02
        If rs_rge <> oldrs_rge Then
            oldrs_rge = rs_rge
            KLS_M1.Bef_SetRs(oldrs_rge)
            Application.DoEvents()
            Threading.Thread.Sleep(500)
        End If

        Rs = Rs_val(oldrs_rge)

    End Sub

End Module
