''' <summary>
''' Records the output characteristic of an N or P MOSFET on the KLS_M1 pulse hardware. Two gate
''' searches at full drain voltage come first: one finds the gate voltage where drain current first
''' passes 0.1 mA and stores it as UGmin, the next finds where it passes ISmax and stores it as
''' UGmax. The sweep then steps the gate evenly between them and, for each gate value, steps the
''' drain voltage from UDmin, storing every reading in MOSFETErg until a voltage or current limit is
''' hit. CalcStandard and a hardware reset follow the sweep.
''' </summary>
Module Measure_PWMOSFET

    Public Sub Measurement_PWMOSFET(ByRef MOSFETErg As GlobalDefinitions.Class_DUTErg)
        Dim MeasErg As New GlobalDefinitions.Struc_KSErg
        Dim Isteps As Short
        Dim Dsteps As Short
        Dim UDStep As Double
        Dim UGstep As Double
        Dim UDPkt As Double
        Dim WaitTime As Integer
        Dim Pol As Short


        FRM_Measurement.Visible = True

        FRM_Protokoll.AddLine("--- Measurement MOSFET ---")

        KLS_M1.Bef_SetPulsWidth(MOSFETErg.PulseWidth)

        ' Static gate and drain modes are passed straight from the flags as 1 or 0.
        If MOSFETErg.VGstatic Then
            KLS_M1.Bef_SetVGstatic(1)
        Else
            KLS_M1.Bef_SetVGstatic(0)
        End If

        If MOSFETErg.VDstatic Then
            KLS_M1.Bef_SetVDstatic(1)
        Else
            KLS_M1.Bef_SetVDstatic(0)
        End If

        If MOSFETErg.UDmax <= 2.2 Then
            KLS_M1.Bef_SetUDVoltageRange(0)  '0-5V
        Else
            KLS_M1.Bef_SetUDVoltageRange(1)  '0-25V
        End If

        KLS_M1.Bef_SetUGvVoltageRange(1)
        KLS_M1.Bef_SetUGMeasRange(1)

        KLS_M1.Bef_SetPulsWidth(MOSFETErg.PulseWidth)

        ' Any MeasType other than P MOSFET is measured with positive polarity.
        If MOSFETErg.MeasType = "P MOSFET" Then
            Pol = -1
        Else
            Pol = 1
        End If

        Isteps = 0  'Ausgangskennlinie
        UDStep = 0.0
        UGstep = MOSFETErg.UGmin
        Dsteps = 0


        ' determine low level UG  (Vgs,lo)
        FRM_Protokoll.AddLine("    set Vgs Range ")

        ' Range index 4 is used for both Rs and RG during the threshold search, whose trigger is
        ' only 0.0001 A.
        KLS_M1.Bef_SetRs(4)
        KLS_M1.Bef_SetRG(4)


        Application.DoEvents()
        Threading.Thread.Sleep(1000)

        UDStep = MOSFETErg.UDmax
        ' Starting at −10 V, the 0.5 V step becomes 0.05 and 0.005 after overshoots and the fourth
        ' ends the search, leaving UGstep within 0.005 V below the 0.1 mA crossing.
        UGstep = -10.0

        Dim rstep As Double = 0.5
        Do
            UGstep = UGstep + rstep

            Dim URs As Double = 0

            Dim i As Integer
            For i = 1 To 4
                MeasErg = KLS_M1.Bef_PulsMeas(Pol * UDStep, Pol * UGstep)
                URs += MeasErg.URS
            Next
            URs /= 4

            If UGstep > 10 Or Math.Abs(URs / MeasErg.RS) > 0.0001 Then

                UGstep = UGstep - rstep
                rstep = rstep / 10

                If rstep < 0.005 Then Exit Do

            End If

        Loop

        ' The found threshold replaces the configured UGmin, so the sweep always starts there.
        MOSFETErg.UGmin = UGstep
        FRM_Protokoll.AddLine("      Vgs,th = " & Format(Pol * UGstep, "##.###V"))

        ' determine high level UG  (Vgs,max)
        If MOSFETErg.ISmax > 0.2 Then
            KLS_M1.Bef_SetRs(1)
        ElseIf MOSFETErg.ISmax > 0.02 Then
            KLS_M1.Bef_SetRs(2)
        ElseIf MOSFETErg.ISmax > 0.002 Then
            KLS_M1.Bef_SetRs(3)
        Else
            KLS_M1.Bef_SetRs(4)
        End If

        Application.DoEvents()
        Threading.Thread.Sleep(1000)

        UDStep = MOSFETErg.UDmax
        UGstep = MOSFETErg.UGmin
        ' From the threshold in 0.1 V steps: 0.1, 0.01, then 0.001 < 0.005 exits, giving 0.01 V
        ' resolution against ISmax.
        rstep = 0.1

        Do

            UGstep = UGstep + rstep

            Dim URs As Double = 0
            Dim i As Integer
            For i = 1 To 4
                MeasErg = KLS_M1.Bef_PulsMeas(Pol * UDStep, Pol * UGstep)
                URs += MeasErg.URS
            Next
            URs /= 4

            If UGstep > 10 Or Math.Abs(URs / MeasErg.RS) > MOSFETErg.ISmax Then

                UGstep = UGstep - rstep
                rstep = rstep / 10

                If rstep < 0.005 Then Exit Do

            End If

        Loop

        ' store UGmax
        MOSFETErg.UGmax = UGstep
        FRM_Protokoll.AddLine("      Vgs,max = " & Format(Pol * UGstep, "##.###V"))

        ' Drain range is chosen again with UDmin also checked, since the sweep runs from UDmin to
        ' UDmax.
        If MOSFETErg.UDmax <= 2.2 And MOSFETErg.UDmin > -2.2 Then
            KLS_M1.Bef_SetUDVoltageRange(0)  '0-5V
        Else
            KLS_M1.Bef_SetUDVoltageRange(1)  '0-25V
        End If

        Application.DoEvents()

        ' Info
        KennLinienSchreiber.TB_Info_RG.Text = Format(KLS_M1.Bef_GetRG(), "#0")
        KennLinienSchreiber.TB_Info_RS.Text = Format(KLS_M1.Bef_GetRS(), "#0.000")


        Threading.Thread.Sleep(1000)

        UGstep = MOSFETErg.UGmin

        ' determine level of UG and calculate UD
        FRM_Measurement.Visible = True


        Do ' Kennlinienparameter

            UDStep = MOSFETErg.UDmin
            Isteps = Isteps + 1
            Dsteps = 0

            Do ' Spannungsachse

                Dsteps = Dsteps + 1
                ' Drain voltage is the running UDStep times the square of the point fraction, e.g.
                ' MeasPoints 10 and Dsteps 6 give 0.25·UDStep; the first point is always 0 V.
                UDPkt = UDStep * ((Dsteps - 1) / MOSFETErg.MeasPoints) ^ 2

                MeasErg = KLS_M1.Bef_PulsMeas(Pol * UDPkt, Pol * UGstep)

                MOSFETErg.UD(Isteps, Dsteps) = Pol * MeasErg.UD
                MOSFETErg.URS(Isteps, Dsteps) = Pol * MeasErg.URS
                MOSFETErg.RS(Isteps, Dsteps) = MeasErg.RS
                MOSFETErg.RG(Isteps, Dsteps) = MeasErg.RG
                MOSFETErg.UG(Isteps, Dsteps) = Pol * MeasErg.UG
                MOSFETErg.UGv(Isteps, Dsteps) = Pol * MeasErg.UGv

                ' Wait needed to cool down transistor
                WaitTime = Math.Abs(MeasErg.URS / MeasErg.RS * MeasErg.UD * MOSFETErg.PulseWidth / 1000000 / (MOSFETErg.PtotMess / 1000) * 1000) - 6

                ' Same cooling formula as the bipolar sweep, reduced by 6 instead of 8;
                ' non-positive results skip the sleep.
                If WaitTime > 0 Then Threading.Thread.Sleep(WaitTime)

                UDStep = UDStep + (MOSFETErg.UDmax - MOSFETErg.UDmin) / MOSFETErg.MeasPoints

            Loop Until UDStep > MOSFETErg.UDmax _
                        Or Math.Abs(MeasErg.URS / MeasErg.RS) > Math.Abs(MOSFETErg.ISmax) _
                        Or Math.Abs((MeasErg.UGv - MeasErg.UG) / MeasErg.RG) > Math.Abs(MOSFETErg.IGmax) _
                        Or UDStep = 0

            ' DatPktAnz and ParaAnz record how far the arrays were filled, including the point
            ' that tripped a limit.
            MOSFETErg.DatPktAnz(Isteps) = Dsteps


            ' Because the loop stops at UGstep ≥ UGmax, UGmin 2, UGmax 4 and MeasParameters 4
            ' measure gates 2, 2.5, 3 and 3.5 V.
            UGstep = UGstep + (MOSFETErg.UGmax - MOSFETErg.UGmin) / MOSFETErg.MeasParameters

            MOSFETErg.ParaAnz = Isteps

        Loop Until UGstep >= MOSFETErg.UGmax


        'Abgleichparameter berechnen
        MOSFETErg.CalcStandard()

        KLS_M1.ResetHW()

    End Sub


End Module
