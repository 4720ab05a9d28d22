' This is the main form of a characteristic-curve recorder. It connects to the measuring hardware
' over a serial port and runs calibrations and device measurements. It also saves and reloads the
' results and hands them to the Diagram drawing routines. Measurement limits flow from the text
' boxes into the shared DUTErg object, then into the routine chosen by device type, and then into
' a chart. Loading a file reverses this and writes DUTErg back into the controls. Connection state
' lives in the shared ComConnectedFlg together with ComPortNum, so later port calls reuse the port
' found at connect time.
Imports System.Threading
Imports System.Windows.Forms.DataVisualization.Charting
Imports KennLinienSchreiber.Diagram
Imports KennLinienSchreiber.GlobalDefinitions
Imports KennLinienSchreiber.KLS_M1
Imports MathNet.Numerics.Distributions

Public Class KennLinienSchreiber

    ''' <summary>
    ''' Port number returned by PortIdentify; 0 means no recorder was found, and the same number is
    ''' passed to ClosePortToKS on disconnect.
    ''' </summary>
    Private ComPortNum As Int16
    ''' <summary>
    ''' Receives the result of the fixed-value pulse measurement in But_Test_Click.
    ''' </summary>
    Private PulsErg As Struc_KSErg

    ''' <summary>
    ''' Registers this form with Diagram first. LoadSettings runs after InitGlobalVariables, so
    ''' anything both of them set ends up with the loaded value.
    ''' </summary>
    Private Sub KennLinienSchreiber_Load(sender As Object, e As EventArgs) Handles Me.Load

        Diagram.KLSForm = Me

        GlobalDefinitions.SetAppIcon(Me)

        InitGlobalVariables()

        LoadSettings()

        FRM_Protokoll.Visible = True

        ' Assigned after LoadSettings, so HW_version holds this value whatever the earlier calls
        ' left in it.
        HW_version = "CR2.0"


    End Sub

    ''' <summary>
    ''' Advances the shared counter once per tick; its time unit is set by the TimerAux1 interval.
    ''' </summary>
    Private Sub TimerAux1_Tick(sender As Object, e As EventArgs) Handles TimerAux1.Tick

        i64SystemTimer1m += 1

    End Sub

    ''' <summary>
    ''' Works as a toggle: when connected it closes the port, clears the flag and returns. Otherwise
    ''' it scans, identifies, opens and resets the hardware.
    ''' </summary>
    Private Sub But_Connect_Click(sender As Object, e As EventArgs) Handles But_Connect.Click

        If (ComConnectedFlg = True) Then

            ClosePortToKS(ComPortNum)

            ComConnectedFlg = False
            TB_ConnectedComPort.Text = ""
            Return

        End If

        ' Refreshes the list of port names before PortIdentify searches them.
        KLS_M1.GetSerialPortNames()

        ComPortNum = PortIdentify()

        If (ComPortNum <> 0) Then

            ' With port 3, Format(3, "#") gives "3", so the box shows "COM3".
            TB_ConnectedComPort.Text = "COM" & Format(ComPortNum, "#")

            OpenPortToKS(ComPortNum)

            ComConnectedFlg = True

            ' DoEvents lets pending UI updates, such as the port text, paint before Sleep blocks
            ' the UI thread for one second. The same pause follows ResetHW.
            Application.DoEvents()
            System.Threading.Thread.Sleep(1000)

            ResetHW()

            Application.DoEvents()
            System.Threading.Thread.Sleep(1000)

        Else

            TB_ConnectedComPort.Text = "---"

            System.Windows.Forms.MessageBox.Show("Kennlinienschreiber an keinem COM-Port gefunden.",
                                                 "Connect",
                                                 System.Windows.Forms.MessageBoxButtons.OK,
                                                 System.Windows.Forms.MessageBoxIcon.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Opens the port, runs one pulse measurement with fixed arguments and closes the port again,
    ''' regardless of the connect state.
    ''' </summary>
    Private Sub But_Test_Click(sender As Object, e As EventArgs)

        OpenPortToKS(ComPortNum)


        PulsErg = Bef_PulsMeas(2.345, -1.356)

        ClosePortToKS(ComPortNum)

    End Sub

    ''' <summary>
    ''' The button stays purple while Cal_UDUG runs synchronously on the UI thread. The results land
    ''' in UDUGCal, which DrawCalChart then plots.
    ''' </summary>
    Private Sub But_Calibrate_Click(sender As Object, e As EventArgs) Handles But_Calibrate.Click

        Dim UDUGCal As New Class_DUTErg

        But_Calibrate.BackColor = Color.MediumPurple

        Cal_UDUG(UDUGCal)

        DrawCalChart(UDUGCal)

        But_Calibrate.BackColor = Color.LightGray

    End Sub

    Private Sub But_CheckPulseCalibration_Click(sender As Object, e As EventArgs) Handles But_CheckPulseCalibration.Click

        Dim UDUGCal As New Class_DUTErg

        But_CheckPulseCalibration.BackColor = Color.MediumPurple

        CheckPulsCalibration(UDUGCal)

        DrawCalChart(UDUGCal)

        But_CheckPulseCalibration.BackColor = Color.LightGray

    End Sub

    ''' <summary>
    ''' Follows the same fill-then-draw pattern as the other calibration checks, but without the
    ''' button colour change.
    ''' </summary>
    Private Sub But_CheckStaticCalibration_Click(sender As Object, e As EventArgs) Handles But_CheckStaticCalibration.Click

        Dim UDUGCal As New Class_DUTErg

        CheckStaticCalibration(UDUGCal)

        DrawCalChart(UDUGCal)

    End Sub

    ''' <summary>
    ''' Clears DUTErg first, so results from a previous run never mix with the new one.
    ''' </summary>
    Private Sub But_Measure_Click(sender As Object, e As EventArgs) Handles But_Measure.Click

        Dim MeasType As String

        But_Measure.BackColor = Color.MediumPurple

        DUTErg.Clear()

        MeasType = CB_MeasType.Text

        ' Val only accepts a dot as decimal separator and stops at the first other character.
        ' "1,5" therefore becomes "1.5" and gives 1.5; without the Replace it would give 1. An
        ' empty box gives 0.
        DUTErg.UDmin = Val(TB_Mess_UDmin.Text.Replace(",", "."))
        DUTErg.UDmax = Val(TB_Mess_UDmax.Text.Replace(",", "."))
        DUTErg.ISmax = Val(TB_Mess_ISmax.Text.Replace(",", "."))
        DUTErg.UGmin = Val(TB_Meas_UGmin.Text.Replace(",", "."))
        DUTErg.UGmax = Val(TB_Meas_UGmax.Text.Replace(",", "."))
        DUTErg.IGmax = Val(TB_Meas_IGmax.Text.Replace(",", "."))
        DUTErg.PtotMess = Val(TB_Meas_PtotMess.Text.Replace(",", "."))
        DUTErg.MeasPoints = Val(TB_MeasPoints.Text.Replace(",", "."))
        DUTErg.MeasParameters = Val(TB_Meas_ParamAnz.Text.Replace(",", "."))
        DUTErg.Component = TB_Meas_Component.Text
        ' This field is read without the comma replacement, so "1,5" would give 1.
        DUTErg.CompCnt = Val(TB_Meas_CompCounter.Text)

        ' CInt rounds the Val result, so "12.7" becomes 13 and "12.5" becomes 12 (round half to
        ' even).
        DUTErg.PulseWidth = CInt(Val(TB_Meas_PulseWidth.Text))

        DUTErg.VGstatic = CB_VGstatic.Checked
        DUTErg.VDstatic = CB_VDstatic.Checked

        ' Dispatches on the exact combo box text. Text that matches no branch runs no measurement
        ' and leaves DUTErg.MeasType unset. NPN and PNP share one routine, as do both J-FET types
        ' and both MOSFET types; the only difference passed in is DUTErg.MeasType. Every FET type
        ' is drawn by DrawNJFETChart.
        If MeasType = "Diode" Then

            DUTErg.MeasType = MeasType

            Measurement_Diode(DUTErg)

            DrawDiodeChart(DUTErg)

        End If

        If MeasType = "NPN Transistor" Then

            DUTErg.MeasType = MeasType

            Measure_BipTrs.Measurement_BIPTRS(DUTErg)

            DrawTRSChart(DUTErg)

        End If

        If MeasType = "PNP Transistor" Then

            DUTErg.MeasType = MeasType

            Measure_BipTrs.Measurement_BIPTRS(DUTErg)

            DrawTRSChart(DUTErg)

        End If

        If MeasType = "N J-FET" Then

            DUTErg.MeasType = MeasType

            Measurement_NJFET(DUTErg)

            Diagram.DrawNJFETChart(DUTErg)

        End If

        If MeasType = "P J-FET" Then

            DUTErg.MeasType = MeasType

            Measurement_NJFET(DUTErg)

            Diagram.DrawNJFETChart(DUTErg)

        End If

        If MeasType = "N MOSFET" Then

            DUTErg.MeasType = MeasType

            Measure_PWMOSFET.Measurement_PWMOSFET(DUTErg)

            Diagram.DrawNJFETChart(DUTErg)

        End If

        If MeasType = "P MOSFET" Then

            DUTErg.MeasType = MeasType

            Measure_PWMOSFET.Measurement_PWMOSFET(DUTErg)

            Diagram.DrawNJFETChart(DUTErg)

        End If


        But_Measure.BackColor = Color.LightGray

    End Sub

    Private Sub But_SaveMeasData_Click(sender As Object, e As EventArgs) Handles But_SaveMeasData.Click

        But_SaveMeasData.BackColor = Color.MediumPurple

        DUTErg.Save()

        But_SaveMeasData.BackColor = Color.LightGray

    End Sub

    ''' <summary>
    ''' A cancelled dialog returns before DUTErg is touched. Otherwise DUTErg is cleared and then
    ''' loaded from the chosen path.
    ''' </summary>
    Private Sub But_LoadMeasData_Click(sender As Object, e As EventArgs) Handles But_LoadMeasData.Click

        Dim Pfad As String

        If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return

        Pfad = OpenFileDialog1.FileName

        DUTErg.PathDataFile = Pfad

        DUTErg.Clear()

        DUTErg.Load(False)

        CB_MeasType.Text = DUTErg.MeasType
        TB_Meas_Component.Text = DUTErg.Component
        TB_Meas_CompCounter.Text = DUTErg.CompCnt

        ' Format uses the current culture and may write a comma, for example "2,500" for 2.5. The
        ' Measure handler's comma replacement turns this back into 2.5 when the values are reused.
        TB_Mess_UDmin.Text = Format(DUTErg.UDmin, "#0.000")
        TB_Mess_UDmax.Text = Format(DUTErg.UDmax, "#0.000")
        TB_Mess_ISmax.Text = Format(DUTErg.ISmax, "#0.000")
        TB_Meas_UGmin.Text = Format(DUTErg.UGmin, "#0.000")
        TB_Meas_UGmax.Text = Format(DUTErg.UGmax, "#0.000")
        ' IGmax is shown with six decimals, because gate currents are far smaller than the other
        ' limits.
        TB_Meas_IGmax.Text = Format(DUTErg.IGmax, "#0.000000")
        TB_Meas_PtotMess.Text = Format(DUTErg.PtotMess, "#0.000")
        TB_MeasPoints.Text = Format(DUTErg.MeasPoints, "####0")
        TB_Meas_ParamAnz.Text = Format(DUTErg.MeasParameters, "####0")

        TB_Meas_PulseWidth.Text = Format(DUTErg.PulseWidth, "###0")

        CB_VGstatic.Checked = DUTErg.VGstatic
        CB_VDstatic.Checked = DUTErg.VDstatic

        ' Redraws with the same chart routine that a fresh measurement of that type would use; an
        ' unknown type draws nothing.
        If DUTErg.MeasType = "Diode" Then DrawDiodeChart(DUTErg)
        If DUTErg.MeasType = "NPN Transistor" Then DrawTRSChart(DUTErg)
        If DUTErg.MeasType = "PNP Transistor" Then DrawTRSChart(DUTErg)
        If DUTErg.MeasType = "N J-FET" Then DrawNJFETChart(DUTErg)
        If DUTErg.MeasType = "P J-FET" Then DrawNJFETChart(DUTErg)
        If DUTErg.MeasType = "N MOSFET" Then DrawNJFETChart(DUTErg)
        If DUTErg.MeasType = "P MOSFET" Then DrawNJFETChart(DUTErg)

    End Sub

    Private Sub TestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TestToolStripMenuItem.Click

        FrmTest.Visible = True

    End Sub

    ''' <summary>
    ''' Clicking any of the four charts opens a print preview of that chart.
    ''' </summary>
    Private Sub Chart1_Click(sender As Object, e As EventArgs) Handles Chart1.Click

        Chart1.Printing.PrintPreview()

    End Sub

    Private Sub Chart2_Click(sender As Object, e As EventArgs) Handles Chart2.Click

        Chart2.Printing.PrintPreview()

    End Sub

    Private Sub Chart3_Click(sender As Object, e As EventArgs) Handles Chart3.Click

        Chart3.Printing.PrintPreview()

    End Sub

    Private Sub Chart4_Click(sender As Object, e As EventArgs) Handles Chart4.Click

        Chart4.Printing.PrintPreview()

    End Sub

    Private Sub AnalyseGroupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnalyseGroupToolStripMenuItem.Click

        Form_MatchInfo.Visible = True


    End Sub

    Private Sub ShowPairToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowPairToolStripMenuItem.Click

        DrawMatchedPair()

    End Sub


    Private Sub SystemTestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SystemTestToolStripMenuItem.Click

        Call SysTest()

    End Sub

    Private Sub ClassicToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClassicToolStripMenuItem.Click

        ClassicRecorder.Visible = True

    End Sub


    ''' <summary>
    ''' Resets every field to black and the labels to their absolute-value captions, then greys out
    ''' the gate-related fields for Diode only. Greyed fields are still read by the Measure handler.
    ''' </summary>
    Private Sub CB_MeasType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_MeasType.SelectedIndexChanged

        TB_Meas_UGmin.ForeColor = Color.Black
        TB_Meas_UGmax.ForeColor = Color.Black
        TB_Meas_IGmax.ForeColor = Color.Black
        TB_Meas_ParamAnz.ForeColor = Color.Black
        Label_UDmin.Text = "|UDmin|"
        Label_UDmax.Text = "|UDmax|"

        If CB_MeasType.Text = "Diode" Then

            TB_Meas_UGmin.ForeColor = Color.LightGray
            TB_Meas_UGmax.ForeColor = Color.LightGray
            TB_Meas_IGmax.ForeColor = Color.LightGray
            TB_Meas_ParamAnz.ForeColor = Color.LightGray
            Label_UDmin.Text = "UDmin"
            Label_UDmax.Text = "UDmax"

        End If

    End Sub

    Private Sub Label_UDmin_Click(sender As Object, e As EventArgs) Handles Label_UDmin.Click

    End Sub
End Class
