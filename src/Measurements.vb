''' <summary>
''' Drives pulsed curve measurements for a diode and for N- and P-channel J-FETs through the Bef_
''' hardware commands, storing each reading into the Class_DUTErg passed in. Each routine first
''' picks sense and voltage ranges from the part's limits, sets the pulse width and waits one
''' second. It then pulses point by point, pausing for longer after pulses with a larger current ×
''' voltage × width. CalcStandard finishes the results before ResetHW is called.
''' </summary>
Module Measurements

    Public Sub Measurement_Diode(ByRef DioErg As GlobalDefinitions.Class_DUTErg)

        ' Sense-resistor range by maximum current: above 200 mA gives 1, above 20 mA 2, above 2 mA
        ' 3, else 4; 50 mA selects 2.
        If DioErg.ISmax > 200E-3 Then
            Bef_SetRs(1)
        ElseIf DioErg.ISmax > 20E-3 Then
            Bef_SetRs(2)
        ElseIf DioErg.ISmax > 2E-3 Then
            Bef_SetRs(3)
        Else
            Bef_SetRs(4)
        End If
        Bef_SetRG(0)


        Bef_SetUDVoltageRange(1)
        Bef_SetPulsWidth(DioErg.PulseWidth)


        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(1000)

        Dim UDL, UDR, UDNeu As Double
        Dim KLSErg As GlobalDefinitions.Struc_KSErg
        UDNeu = 0.0
        ' Coarse then fine search for the reverse limit: step down by 0.1 V until UDmin is passed
        ' or URS/RS exceeds ISmax, step back once, then repeat in 0.01 V steps. Each test sees the
        ' reading taken before the step. With UDmin = -1.05 V and no current limit, the coarse
        ' pass stops at -1.1 V, the fine pass restarts at -1.0 V, and UDL ends at -1.05 V, the
        ' last voltage pulsed.
        Do
            KLSErg = Bef_PulsMeas(UDNeu, 0.0)
            UDNeu += -0.1

        Loop Until Math.Abs(UDNeu) > Math.Abs(DioErg.UDmin) Or Math.Abs((KLSErg.URS / KLSErg.RS)) > Math.Abs(DioErg.ISmax)
        UDNeu -= -0.1
        Do
            KLSErg = Bef_PulsMeas(UDNeu, 0.0)
            UDNeu += -0.01

        Loop Until Math.Abs(UDNeu) > Math.Abs(DioErg.UDmin) Or Math.Abs((KLSErg.URS / KLSErg.RS)) > Math.Abs(DioErg.ISmax)
        UDL = UDNeu - -0.01

        UDNeu = 0.0
        ' The same two-stage search toward UDmax gives UDR, the last forward voltage pulsed.
        Do
            KLSErg = Bef_PulsMeas(UDNeu, 0.0)
            UDNeu += 0.1

        Loop Until Math.Abs(UDNeu) > Math.Abs(DioErg.UDmax) Or Math.Abs((KLSErg.URS / KLSErg.RS)) > Math.Abs(DioErg.ISmax)
        UDNeu -= 0.1
        Do
            KLSErg = Bef_PulsMeas(UDNeu, 0.0)
            UDNeu += 0.01

        Loop Until Math.Abs(UDNeu) > Math.Abs(DioErg.UDmax) Or Math.Abs((KLSErg.URS / KLSErg.RS)) > Math.Abs(DioErg.ISmax)
        UDR = UDNeu - 0.01

        'Berechnung UD und Mesung
        KennLinienSchreiber.TB_Info_RG.Text = Format(Bef_GetRG, "-")
        KennLinienSchreiber.TB_Info_RS.Text = Format(Bef_GetRS, "#0.000")

        Dim PktNr As Int16 = 0
        Dim UDist As Double

        ' UDL is at or below zero, so this step is positive; UDL = -5 V with 50 points gives 0.1
        ' V. A UDL of zero leaves the single point at 0 V.
        UDist = -1 * UDL / DioErg.MeasPoints
        If UDist = 0 Then UDist = 1
        Dim ii As Integer
        ' With UDL = -5 V and 50 points this pulses 51 voltages, ending at 0 V when the steps land
        ' exactly.
        For UDNeu = UDL To 0.0 Step UDist

            PktNr += 1
            KLSErg = Bef_PulsMeas(UDNeu, 0.0)

            DioErg.UD(1, PktNr) = KLSErg.UD
            DioErg.URS(1, PktNr) = KLSErg.URS
            DioErg.RS(1, PktNr) = KLSErg.RS
            DioErg.RG(1, PktNr) = 1.0E+06
            DioErg.UG(1, PktNr) = 0.0
            DioErg.UGv(1, PktNr) = 0.0

            ' Pause after each pulse: |current × UD × PulseWidth / 10^6| divided by PtotMess/1000,
            ' times 1000, less 6. A 1 A, 10 V pulse with PulseWidth 1000 and PtotMess 100 gives
            ' 0.01 / 0.1 × 1000 - 6 = 94 ms; negative results become no pause.
            ii = Math.Abs(((KLSErg.URS / KLSErg.RS) * KLSErg.UD * DioErg.PulseWidth / 1.0E+06) / (DioErg.PtotMess / 1000.0) * 1000.0) - 6.0
            If ii < 0 Then ii = 0
            System.Threading.Thread.Sleep(ii)
        Next

        UDist = UDR / DioErg.MeasPoints
        If UDist = 0 Then UDist = 1
        Dim j As Integer
        ' Restarts at 0 V, so when the reverse sweep landed on 0 V that voltage is stored twice;
        ' PktNr keeps counting on from the reverse sweep.
        For UDNeu = 0.0 To UDR Step UDist
            PktNr += 1
            KLSErg = Bef_PulsMeas(UDNeu, 0.0)

            DioErg.UD(1, PktNr) = KLSErg.UD
            DioErg.URS(1, PktNr) = KLSErg.URS
            DioErg.RS(1, PktNr) = KLSErg.RS
            DioErg.RG(1, PktNr) = 1.0E+06
            DioErg.UG(1, PktNr) = 0.0
            DioErg.UGv(1, PktNr) = 0.0

            j = Math.Abs(((KLSErg.URS / KLSErg.RS) * KLSErg.UD * DioErg.PulseWidth / 1.0E+06) / (DioErg.PtotMess / 1000.0) * 1000.0) - 6.0
            If j < 0 Then j = 0
            System.Threading.Thread.Sleep(j)
        Next
        ' Both sweeps share curve 1, so this count covers reverse and forward points together.
        DioErg.DatPktAnz(1) = PktNr

        ' Berechnete Werte
        DioErg.CalcStandard()

        'HW auf Befehl und Meßwerte zurücksetzen
        ResetHW()

    End Sub

    Public Sub Measurement_NJFET(ByRef JFETErg As GlobalDefinitions.Class_DUTErg)

        FRM_Measurement.Visible = True

        'variablen
        Dim PktNr As Int16 = 0
        Dim UGAkt As Double = JFETErg.UGmin
        Dim ParaNr As Int16 = 0
        Dim UDAkt As Double = 0.0
        Dim KLSErg As GlobalDefinitions.Struc_KSErg
        Dim UDPkt As Double
        Dim Pol As Double

        'Vorzeichen nach Polarität festlegen
        If JFETErg.MeasType = "N J-FET" Then Pol = 1
        ' Any other MeasType leaves Pol at 0, so every pulse drives 0 V and all signed values
        ' are stored as 0.
        If JFETErg.MeasType = "P J-FET" Then Pol = -1

        'Messbereich nach Grenzwerten festlegen
        If JFETErg.UGmax <= 2.0 And JFETErg.UGmin > -2.0 Then
            ' The low range 0 is used only when the whole gate span lies above -2 V and at or
            ' below 2 V; UGmin = -3 V selects range 1.
            Bef_SetUGvVoltageRange(0)
            Bef_SetUGMeasRange(0)
        Else
            Bef_SetUGvVoltageRange(1)
            Bef_SetUGMeasRange(1)
        End If
        If JFETErg.UDmax <= 2.0 And JFETErg.UDmin > -2.0 Then
            Bef_SetUDVoltageRange(0)
        Else
            Bef_SetUDVoltageRange(1)
        End If

        'Strommessbereich festlegen
        If JFETErg.ISmax > 200.0E-3 Then
            Bef_SetRs(1)
        ElseIf JFETErg.ISmax > 20E-3 Then
            Bef_SetRs(2)
        ElseIf JFETErg.ISmax > 2E-3 Then
            Bef_SetRs(3)
        Else
            Bef_SetRs(4)
        End If
        ' Gate-sense range by maximum gate current, one decade per step, from 4 above 1 mA down to
        ' 0 at 1 µA or less; 50 µA selects 2.
        If JFETErg.IGmax > 1.0E-03 Then
            Bef_SetRG(4)
        ElseIf JFETErg.IGmax > 1.0E-04 Then
            Bef_SetRG(3)
        ElseIf JFETErg.IGmax > 1.0E-05 Then
            Bef_SetRG(2)
        ElseIf JFETErg.IGmax > 1.0E-06 Then
            Bef_SetRG(1)
        Else
            Bef_SetRG(0)
        End If

        Bef_SetPulsWidth(JFETErg.PulseWidth)

        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(1000)


        If FRM_Measurement.Visible = True Then
            FRM_Measurement.Visible = False

        End If

        KennLinienSchreiber.TB_Info_RG.Text = Format(Bef_GetRG, "#0")
        KennLinienSchreiber.TB_Info_RS.Text = Format(Bef_GetRS, "#0.000")
        ' One curve per gate voltage: ParaNr numbers the curves from 1, and PktNr restarts at 1
        ' for each curve, indexing the result arrays.
        Do

            UDAkt = JFETErg.UDmin
            ParaNr += 1
            PktNr = 0

            'UGs anzeigen
            If FRM_Measurement.Visible = True Then
                FRM_Measurement.TB_Ugs.Text = Format(UGAkt, "#0.000")
            End If

            Do
                PktNr += 1
                ' UDAkt rises linearly from UDmin while the factor ((PktNr-1)/MeasPoints)^2 rises
                ' from 0, crowding points near 0 V. With UDmin 0, UDmax 10 and 10 points the drain
                ' voltages are 0, 0.01, 0.08 and so on up to 10 V, eleven points in all.
                UDPkt = UDAkt * ((PktNr - 1) / JFETErg.MeasPoints) ^ 2
                KLSErg = Bef_PulsMeas(Pol * UDPkt, Pol * UGAkt)

                'Locks verhindern
                Dim WaitMS As Integer = Math.Abs(((KLSErg.URS / KLSErg.RS) * KLSErg.UD * JFETErg.PulseWidth / 1000000.0) / (JFETErg.PtotMess / 1000.0) * 1000) - 6


                ' Same pause rule as the diode sweep; zero or negative waits skip the sleep.
                If WaitMS > 0 Then System.Threading.Thread.Sleep(WaitMS)

                ' Readings are multiplied back by Pol, so P-channel values are stored with the
                ' sign flipped against the hardware readings; RS and RG stay unsigned.
                JFETErg.UD(ParaNr, PktNr) = Pol * KLSErg.UD
                JFETErg.URS(ParaNr, PktNr) = Pol * KLSErg.URS
                JFETErg.RS(ParaNr, PktNr) = KLSErg.RS
                JFETErg.RG(ParaNr, PktNr) = KLSErg.RG
                JFETErg.UG(ParaNr, PktNr) = Pol * KLSErg.UG
                JFETErg.UGv(ParaNr, PktNr) = Pol * KLSErg.UGv


                If FRM_Measurement.Visible = True Then
                    FRM_Measurement.TB_Uds.Text = Format(KLSErg.UD, "#0.000V")
                    FRM_Measurement.TB_Id.Text = Format(KLSErg.URS / KLSErg.RS * 1000, "###0.000mA")
                    FRM_Measurement.TB_Ugs.Text = Format((KLSErg.UG - KLSErg.URS) * 1000, "#000mV")
                    FRM_Measurement.TB_Wait.Text = Format(WaitMS, "###0ms")
                    FRM_Measurement.Refresh()
                End If
                ' The exit test runs after the reading is stored, so a point past ISmax or IGmax
                ' is kept as the last point of the curve. The curve also ends when UDAkt lands
                ' exactly on 0: UDmin -1, UDmax 1 with 2 points stops after the first point.
                UDAkt += (JFETErg.UDmax - JFETErg.UDmin) / JFETErg.MeasPoints

            Loop Until UDAkt > JFETErg.UDmax Or Math.Abs(KLSErg.URS / KLSErg.RS) > Math.Abs(JFETErg.ISmax) Or Math.Abs((KLSErg.UGv - KLSErg.UG) / KLSErg.RG) > Math.Abs(JFETErg.IGmax) Or UDAkt = 0.0

            JFETErg.DatPktAnz(ParaNr) = PktNr
            ' Gate steps are (UGmax - UGmin)/MeasParameters. UGmin -2, UGmax 0 and 4 parameters
            ' give curves at -2, -1.5, -1, -0.5 and 0 V, and ParaAnz ends at 5.
            UGAkt += (JFETErg.UGmax - JFETErg.UGmin) / JFETErg.MeasParameters
            JFETErg.ParaAnz = ParaNr
        Loop Until UGAkt > JFETErg.UGmax

        FRM_Measurement.Visible = False

        ' Berechnete Werte
        JFETErg.CalcStandard()


        'HW auf Befehl und Meßwerte zurücksetzen
        ResetHW()

    End Sub

End Module
