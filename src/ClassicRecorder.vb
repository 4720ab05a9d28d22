''' <summary>
''' Records families of semiconductor characteristic curves through the KLS_M1 hardware commands and
''' plots them in Chart1, with one series per step value. GUI controls feed ReadSettings, which
''' turns scale indices and offsets into the Setting structure in A and V. SetupChart builds the
''' axes and empty series from Setting, and RunSweeps repeatedly calls ConfigureHardware and then
''' MeasureCurve or MeasureTransferCurve for each step. The sweep runs on the UI thread, and WaitMs
''' pumps events, so clicks and edits made during a run only set bStopRequest, bSettingsChanged or
''' bCloseRequest, which the loops poll. Parameters are kept per device/curve combination in
''' Profiles, saved to My.Settings when the form closes and restored on load, and bLoading
''' suppresses chart rebuilds while controls are set in code.
''' </summary>
Public Class ClassicRecorder

    ''' <summary>
    ''' Kind of curve being recorded. SelectedCurve derives it from the device family and the curve
    ''' combo index, and every value other than Output is swept by MeasureTransferCurve.
    ''' </summary>
    Public Enum CurveType
        Output
        TransferIB
        TransferU
    End Enum

    ''' <summary>
    ''' Device family as returned by DeviceStepMode. None is used for both diode entries, which get
    ''' a single series without a stepped parameter.
    ''' </summary>
    Public Enum StepMode
        None
        Current
        Voltage
    End Enum

    ''' <summary>
    ''' Snapshot of the GUI in A and V, filled by ReadSettings. The sweep routines read only this
    ''' copy, so edits made during a run take effect once RunSweeps calls ReadSettings again.
    ''' </summary>
    Public Structure Settings
        Dim Mode As StepMode              'Current or Voltage steering
        Dim Curve As CurveType            'Output, Transfer Ic=f(Ib) or Transfer Ic=f(Ube)
        ''' <summary>
        ''' ReadSettings sets -1 for device indices 1, 3 and 5 and +1 for all others. The measure
        ''' routines multiply every voltage they send and every value they read by it.
        ''' </summary>
        Dim Pol As Integer                ' -1 = Negative
        ''' <summary>
        ''' True only for device index 5. MeasureCurve and SetupChart then negate the plotted X and
        ''' Y values.
        ''' </summary>
        Dim Reverse As Boolean
        Dim XAxisMin As Double            'In Volt for Current steering, Ib in Ampere
        Dim XAxisMax As Double            'In Volt for Current steering, Ib in Ampere
        Dim YAxisMin As Double            'In Ampere
        Dim YAxisMax As Double            'In Ampere
        Dim XMin As Double                'In Volt measuring range limited to -22V .. +22V
        Dim XMax As Double                'In Volt measuring range limited to -22V .. +22V
        ''' <summary>
        ''' Largest magnitude of the two Y axis ends. A sweep stops at the first point whose current
        ''' exceeds it, and ConfigureHardware picks the RS range from it.
        ''' </summary>
        Dim YMax As Double                'In Ampere
        Dim StepSize As Double            'In Ampere or Volt
        Dim StepOffset As Double          'In Ampere or Volt
        Dim StepCount As Integer          'Number of steps
        Dim PulseWidth As Integer         'In us
        Dim Ptot As Double                'In mW
        Dim Points As Integer             'Number of datapoints per curve
    End Structure

    'Curve parameter 
    Private sYAxisCurrentParameterAnzeige() As String = _
                                    {"200mA", "100mA", "50mA", "20mA", "10mA", "5mA", "2mA", "1mA", "500uA", "200uA", "100uA"}
    ''' <summary>
    ''' Display strings and values form parallel arrays that share one index. Index 0 is the largest
    ''' per-division value, so decrementing the index zooms out. The per-division value times 10
    ''' gives the axis span.
    ''' </summary>
    Private dYAxisCurrentParameter() As Double = _
                                    {0.200, 0.100, 0.050, 0.02, 0.010, 0.005, 0.002, 0.001, 5.0E-04, 0.0002, 0.0001}
    ''' <summary>
    ''' Index into the Y arrays. Load sets it to 7 (1mA per division) before a profile may replace
    ''' it.
    ''' </summary>
    Private iYAxixScaleIndex As Integer
    Private sXAxisVoltageParameterAnzeige() As String = _
                                    {"50V", "20V", "10V", "5V", "2V", "1V", "500mV", "200mV", "100mV", "50mV", "20mV", "10mV"}
    ''' <summary>
    ''' Volts per division for every curve except TransferIB. NUD_XOffset also steps by this value.
    ''' </summary>
    Private dXAxisVoltageParameter() As Double = _
                                    {50, 20, 10, 5, 2, 1, 0.5, 0.2, 0.1, 0.05, 0.02, 0.01}
    ''' <summary>
    ''' Index into the X voltage arrays, used for every curve except TransferIB.
    ''' </summary>
    Private iXAxixScaleIndex As Integer
    Private sXAxisCurrentAnzeige() As String = _
                                    {"1mA", "500uA", "200uA", "100uA", "50uA", "20uA", "10uA", "5uA", "2uA", "1uA"}
    ''' <summary>
    ''' Amperes per division on the IB axis of TransferIB. It is multiplied by 1000000 to give the
    ''' uA offset increment and the chart interval.
    ''' </summary>
    Private dXAxisCurrent() As Double = _
                                    {0.001, 0.0005, 0.0002, 0.0001, 0.00005, 0.00002, 0.00001, 0.000005, 0.000002, 0.000001}
    ''' <summary>
    ''' Index into the X current arrays, read only when the curve is TransferIB.
    ''' </summary>
    Private iXAxisCurrentScaleIndex As Integer
    Private sStepCurrentAnzeige() As String = _
                                     {"1uA", "2uA", "5uA", "10uA", "20uA", "50uA", "100uA", "200uA", "500uA", "1mA", "2mA", "5mA", "10mA"}
    ''' <summary>
    ''' Step sizes in A in ascending order, picked by the CB_StepSize index when StepKind is
    ''' Current.
    ''' </summary>
    Private dStepCurrent() As Double = _
                                     {0.000001, 0.000002, 0.000005, 0.00001, 0.00002, 0.00005, 0.0001, 0.0002, 0.0005, 0.001, 0.002, 0.005, 0.01}
    Private sStepVoltageAnzeige() As String = _
                                    {"10mV", "20mV", "50mV", "100mV", "200mV", "500mV", "1V", "2V"}
    ''' <summary>
    ''' Step sizes in V, used when StepKind is Voltage, which includes both transfer curves.
    ''' </summary>
    Private dStepVoltage() As Double = _
                                    {0.01, 0.02, 0.05, 0.1, 0.2, 0.5, 1.0, 2.0}
    Private Const cDivisions As Integer = 10
    ''' <summary>
    ''' Upper limit of the UGv output, applied by LimitUGv and by the sweep loops. A current-steered
    ''' curve ends when it needs more than this.
    ''' </summary>
    Private Const cUGvMax As Double = 20
    ''' <summary>
    ''' First UGv guess, to which the step current times RG is added before the first base-current
    ''' measurement.
    ''' </summary>
    Private Const cUBEstart As Double = 0.65
    'Relay settling times (incl. bouncing) for switching R values
    Private Const cRelaisSettleMs As Integer = 500
    ''' <summary>
    ''' RG range used for every TransferU sweep.
    ''' </summary>
    Private Const cRGTransferU As Integer = 3
    ''' <summary>
    ''' Indexed by the RS range number. ConfigureHardware keeps the highest index from 5 down to 1
    ''' whose product with YMax stays at or below 0.02, so index 0 is never chosen there.
    ''' </summary>
    Private RSTab() As Double = {0, 0.01, 0.1, 1, 10, 100}
    ''' <summary>
    ''' Indexed by the RG range number. A current times an entry is compared with 8 to choose the
    ''' range, and MeasureTransferCurve uses the entry as its first RG estimate.
    ''' </summary>
    Private RGTab() As Double = {1000000, 99099, 9901, 999, 100}
    Private Setting As Settings
    ''' <summary>
    ''' True while RunSweeps is active. Handlers then only set request flags, because the sweep
    ''' keeps running underneath them while WaitMs pumps events.
    ''' </summary>
    Private bRunning As Boolean
    ''' <summary>
    ''' Polled before every step and every point. Set by the Stop button and by an attempt to close
    ''' the form during a run.
    ''' </summary>
    Private bStopRequest As Boolean
    ''' <summary>
    ''' Makes RunSweeps close the form after its cleanup, since FormClosing cancels any close while
    ''' a run is active.
    ''' </summary>
    Private bCloseRequest As Boolean
    ''' <summary>
    ''' Set by every setting change. During a run it aborts the current curve and makes RunSweeps
    ''' reread the settings and reconfigure the hardware.
    ''' </summary>
    Private bSettingsChanged As Boolean
    ''' <summary>
    ''' While True, the change handlers skip SwitchProfile and SettingsChanged. The helpers that set
    ''' controls in code save this flag and restore it afterwards.
    ''' </summary>
    Private bLoading As Boolean
    ''' <summary>
    ''' Last RS and RG ranges sent to the hardware. A value of -1 makes the next SetRS or SetRG send
    ''' unconditionally.
    ''' </summary>
    Private iRSRange As Integer
    Private iRGRange As Integer
    ''' <summary>
    ''' Decides whether Setting.Points comes from NUD_PointsRun (continuous run) or
    ''' NUD_PointsSingle.
    ''' </summary>
    Private bContinuous As Boolean
    'UGv start offset per curve for the current steering
    Private dUGvStart(10) As Double
    'Whether the X offset is a measuring current or a voltage
    Private bXOffsetIsCurrent As Boolean

    'Per device/curve profiles (own parameter set per measuring condition)
    Private Profiles As New Dictionary(Of String, String)
    ''' <summary>
    ''' Device and curve index of the profile currently shown in the GUI. StoreProfile saves under
    ''' these indices rather than under the new selection, so a switch stores the old values under
    ''' the old key. While the value is -1 StoreProfile does nothing.
    ''' </summary>
    Private iProfileDevice As Integer = -1
    Private iProfileCurve As Integer = -1

    'Cursor state
    Private iCursorSeries As Integer = -1
    ''' <summary>
    ''' Series and point index of the cursor, -1 when no point has been caught yet.
    ''' </summary>
    Private iCursorPoint As Integer = -1
    ''' <summary>
    ''' Cursor position in chart units. NaN hides the dashed lines in PostPaint.
    ''' </summary>
    Private dCursorX As Double = Double.NaN
    Private dCursorY As Double = Double.NaN
    ''' <summary>
    ''' Catch radius in pixels. MouseMove compares squared distances against 40 squared, which is
    ''' 1600.
    ''' </summary>
    Private Const cCursorCatchPx As Double = 40

    ''' <summary>
    ''' Controls are filled while bLoading is set, so their change events trigger neither profile
    ''' switches nor chart setup. ReadSettings and SetupChart then run once at the end with the
    ''' final values.
    ''' </summary>
    Private Sub ClassicRecorder_Load(sender As Object, e As EventArgs) _
        Handles MyBase.Load

        SetAppIcon(Me)

        bLoading = True
        iYAxixScaleIndex = 7
        iXAxixScaleIndex = 5
        iXAxisCurrentScaleIndex = 6
        TB_YAxisScale.ReadOnly = True
        TB_XAxisScale.ReadOnly = True

        CB_DeviceType.Items.AddRange(New String() {"NPN Transistor", "PNP Transistor", "N-FET (UG-Stufen)",
                "P-FET (UG-Stufen)", "Diode", "Diode Sperrrichtung (Z-Diode)"})
        ' This raises SelectedIndexChanged, which bLoading suppresses.
        CB_DeviceType.SelectedIndex = 0
        ' Curve types must exist before FillStepSizes runs, because the step list depends on the
        ' selected curve.
        FillCurveTypes()
        FillStepSizes()

        'Restore the device/curve profile; errors are logged
        Try
            LoadUserSettings()
        Catch ex As Exception
            FRM_Protokoll.AddLine("ClassicRecorder::LoadUserSettings " & ex.Message)
        End Try
        ' If LoadUserSettings failed before LoadProfile ran, the profile indices are still -1 and
        ' StoreProfile would never save, so they fall back to the current selection.
        If iProfileDevice < 0 Then
            iProfileDevice = CB_DeviceType.SelectedIndex
            iProfileCurve = Math.Max(CB_CurveType.SelectedIndex, 0)
        End If

        TB_YAxisScale.Text = sYAxisCurrentParameterAnzeige(iYAxixScaleIndex)
        Chart1.Series.Clear()
        ' Sets the X offset range and unit for the selected curve before the first ReadSettings.
        UpdateOffsetIncrements()
        bLoading = False
        ReadSettings()
        SetupChart()
        SetStatus("Bereit")
    End Sub

    ''' <summary>
    ''' A close during a sweep is deferred. The sweep is asked to stop, and RunSweeps calls Close
    ''' again at its end, which then reaches the save branch.
    ''' </summary>
    Private Sub ClassicRecorder_FormClosing(sender As Object, e As FormClosingEventArgs) _
        Handles MyBase.FormClosing

        If bRunning Then
            bStopRequest = True
            bCloseRequest = True
            e.Cancel = True
        Else
            Try
                SaveUserSettings()
            Catch ex As Exception
                FRM_Protokoll.AddLine("ClassicRecorder::SaveUserSettings " & ex.Message)
            End Try
        End If
    End Sub

    'Restores the remembered device/curve profile from the assembly settings and
    'applies it to the GUI afterwards
    Private Sub LoadUserSettings()

        Dim Legacy As Dictionary(Of String, String) = Nothing
        Dim iDevice As Integer

        bLoading = True 'no SetupChart while programmatically changing values
        ParseProfiles(My.Settings.CR_Profiles)

        'To start with, the remembered device/curve selection
        iDevice = My.Settings.CR_DeviceType
        ' An index outside the current list is ignored, so an out-of-range stored value keeps the
        ' default selection.
        If iDevice >= 0 And iDevice < CB_DeviceType.Items.Count Then CB_DeviceType.SelectedIndex = iDevice
        FillCurveTypes() 'we need to fill the list first before choosing a selection
        iDevice = My.Settings.CR_CurveType
        ' Applied only when the device offers more than one curve, which is when the combo is
        ' enabled.
        If CB_CurveType.Enabled And iDevice >= 0 And iDevice < CB_CurveType.Items.Count Then CB_CurveType.SelectedIndex = iDevice
        ' Step sizes depend on the curve just selected, so they are filled after it.
        FillStepSizes()

        'When migrating from the previous version, use the remembered parameters 
        'for the selected device/curve
        If Profiles.Count = 0 Then Legacy = LegacyProfile()
        LoadProfile(Legacy)
    End Sub

    'Remembers the whole device/curve profile in the assembly settings
    Private Sub SaveUserSettings()
        ' The current GUI values go into Profiles first, so the serialized string includes them.
        StoreProfile()
        My.Settings.CR_DeviceType = CB_DeviceType.SelectedIndex
        ' A missing selection (-1) is stored as 0.
        My.Settings.CR_CurveType = Math.Max(CB_CurveType.SelectedIndex, 0)
        My.Settings.CR_Profiles = SerializeProfiles()
        My.Settings.Save()
    End Sub

    'Key of the device/curve profile; the key of the device alone stores the 
    'last chosen curve type
    Private Function ProfileKey(ByVal Device As Integer, ByVal Curve As Integer) As String
        ' Example: Device 2 and Curve -1 give "D2C0". The device-only key "D2" is written by
        ' StoreProfile and read by LastCurveOfDevice.
        Return "D" & Device.ToString & "C" & Math.Max(Curve, 0).ToString
    End Function

    'Remembers all parameters of the selected device/curve
    Private Sub StoreProfile()

        ' The invariant culture keeps the decimal point independent of the user locale, which
        ' matches the parsing in DecValue.
        Dim ic As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim Data As New Text.StringBuilder

        ' Nothing is stored until LoadProfile or Load has set the profile indices.
        If iProfileDevice < 0 Then Exit Sub
        With Data
            ' Scales are stored by their display strings, which ListIndex looks up again. A
            ' typical start of the string is "XScale=1V;XScaleI=10uA;YScale=1mA".
            .Append("XScale=").Append(sXAxisVoltageParameterAnzeige(iXAxixScaleIndex))
            .Append(";XScaleI=").Append(sXAxisCurrentAnzeige(iXAxisCurrentScaleIndex))
            .Append(";YScale=").Append(sYAxisCurrentParameterAnzeige(iYAxixScaleIndex))
            ' Step values are saved only when a step size is selected, and the diode entries have
            ' an empty step list.
            If CB_StepSize.SelectedIndex >= 0 Then
                ' CleanValue strips the separator characters, so text typed by the user cannot
                ' break ParseProfiles or ParseData.
                .Append(";StepSize=").Append(CleanValue(CB_StepSize.Text))
                .Append(";StepOffset=").Append(CleanValue(TB_StepOffset.Text))
            End If
            .Append(";XOffset=").Append(NUD_XOffset.Value.ToString(ic))
            .Append(";YOffset=").Append(NUD_YOffset.Value.ToString(ic))
            .Append(";StepCount=").Append(NUD_StepCount.Value.ToString(ic))
            .Append(";PulseWidth=").Append(NUD_PulseWidth.Value.ToString(ic))
            .Append(";Ptot=").Append(NUD_Ptot.Value.ToString(ic))
            .Append(";PointsRun=").Append(NUD_PointsRun.Value.ToString(ic))
            .Append(";PointsSingle=").Append(NUD_PointsSingle.Value.ToString(ic))
        End With
        ' Overwrites any earlier entry under the same key.
        Profiles(ProfileKey(iProfileDevice, iProfileCurve)) = Data.ToString
        ' Example: device 0 with curve 1 writes "D0" = "Curve=1".
        Profiles("D" & iProfileDevice.ToString) = "Curve=" & Math.Max(iProfileCurve, 0).ToString

    End Sub

    'Restores the parameters of the selected device/curve (stored or the fallback set)
    Private Sub LoadProfile(Optional ByVal Fallback As Dictionary(Of String, String) = Nothing)

        Dim Text As String = Nothing
        Dim P As Dictionary(Of String, String)

        ' Moves the profile indices to the new selection, so the next StoreProfile writes here.
        iProfileDevice = CB_DeviceType.SelectedIndex
        iProfileCurve = Math.Max(CB_CurveType.SelectedIndex, 0)
        ' A stored profile wins over the fallback. With an empty dictionary the scales and most
        ' values stay unchanged and only the two offsets are reset to 0.
        If Profiles.TryGetValue(ProfileKey(iProfileDevice, iProfileCurve), Text) Then
            P = ParseData(Text)
        ElseIf Fallback IsNot Nothing Then
            P = Fallback
        Else
            P = New Dictionary(Of String, String)
        End If
        ApplyProfile(P)

    End Sub

    'Applies a set of parameters to the GUI (without triggering Setup/SetDefault)
    Private Sub ApplyProfile(ByVal P As Dictionary(Of String, String))

        ' Remembers the caller's flag, so a nested call from SwitchProfile or LoadUserSettings
        ' leaves bLoading True there.
        Dim PreviousLoading As Boolean = bLoading
        Dim S As String = Nothing

        bLoading = True 'no SetupChart while programmatically changing values
        ' ListIndex keeps the current index when the key is missing or when the stored string is
        ' not in the list.
        iXAxixScaleIndex = ListIndex(P, "XScale", sXAxisVoltageParameterAnzeige, iXAxixScaleIndex)
        iXAxisCurrentScaleIndex = ListIndex(P, "XScaleI", sXAxisCurrentAnzeige, iXAxisCurrentScaleIndex)
        iYAxixScaleIndex = ListIndex(P, "YScale", sYAxisCurrentParameterAnzeige, iYAxixScaleIndex)
        TB_YAxisScale.Text = sYAxisCurrentParameterAnzeige(iYAxixScaleIndex)
        If P.TryGetValue("StepSize", S) Then
            ' The step list must already match the device and curve, since FillStepSizes runs
            ' before LoadProfile. Otherwise the stored string is not found and the defaults from
            ' FillStepSizes remain.
            Dim i As Integer = CB_StepSize.Items.IndexOf(S)
            If i >= 0 Then
                CB_StepSize.SelectedIndex = i
                ' The offset is restored only together with a matching step size, because its unit
                ' (uA or V) depends on the list.
                If P.TryGetValue("StepOffset", S) Then TB_StepOffset.Text = S
            End If
        End If
        ' Must run before the offsets are set, because it switches NUD_XOffset between ±10000 uA
        ' and ±22 V and SetNUD clamps to whichever range is active.
        UpdateOffsetIncrements()
        ' Missing offsets default to 0, while the other values keep their current control value.
        SetNUD(NUD_XOffset, DecValue(P, "XOffset", 0))
        SetNUD(NUD_YOffset, DecValue(P, "YOffset", 0))
        SetNUD(NUD_StepCount, DecValue(P, "StepCount", NUD_StepCount.Value))
        SetNUD(NUD_PulseWidth, DecValue(P, "PulseWidth", NUD_PulseWidth.Value))
        SetNUD(NUD_Ptot, DecValue(P, "Ptot", NUD_Ptot.Value))
        SetNUD(NUD_PointsRun, DecValue(P, "PointsRun", NUD_PointsRun.Value))
        SetNUD(NUD_PointsSingle, DecValue(P, "PointsSingle", NUD_PointsSingle.Value))
        bLoading = PreviousLoading

    End Sub

    'Legacy profile (per device state of the previous version), used when there is
    'no per device/curve profile of the currently selected combination
    Private Function LegacyProfile() As Dictionary(Of String, String)

        Dim P As Dictionary(Of String, String)

        ' Each entry uses the same key names as StoreProfile, so ApplyProfile can treat the result
        ' like a parsed profile.
        P = New Dictionary(Of String, String)
        P("XScale") = My.Settings.CR_XScale
        P("XScaleI") = My.Settings.CR_XScaleI
        P("YScale") = My.Settings.CR_YScale
        P("StepSize") = My.Settings.CR_StepSize
        P("StepOffset") = My.Settings.CR_StepOffset
        ' Commas are turned into points because DecValue parses with the invariant culture, so
        ' "1,5" becomes 1.5.
        P("XOffset") = My.Settings.CR_XOffset.Replace(",", ".")
        P("YOffset") = My.Settings.CR_YOffset.Replace(",", ".")
        P("StepCount") = My.Settings.CR_StepCount.ToString
        P("PulseWidth") = My.Settings.CR_PulseWidth.ToString
        P("Ptot") = My.Settings.CR_Ptot.ToString
        P("PointsRun") = My.Settings.CR_PointsRun.ToString
        P("PointsSingle") = My.Settings.CR_PointsSingle.ToString
        Return P

    End Function

    'Last chosen Curve of the specified device; -1 means never
    Private Function LastCurveOfDevice(ByVal Device As Integer) As Integer

        Dim Text As String = Nothing

        ' Example: an entry "D0" = "Curve=2" returns 2. A missing entry, or a Curve value that
        ' does not parse, gives -1.
        If Not Profiles.TryGetValue("D" & Device.ToString, Text) Then Return -1
        Return CInt(DecValue(ParseData(Text), "Curve", -1))

    End Function

    'Parses all stored device/curve profiles
    Private Sub ParseProfiles(ByVal Text As String)

        ' Entries are split on "|" and each one at its first ":". Entries without a colon or with
        ' an empty key (P = 0) are skipped, and a repeated key keeps its last value.
        Profiles.Clear()
        If Not String.IsNullOrEmpty(Text) Then
            For Each Entry As String In Text.Split("|"c)
                Dim P As Integer = Entry.IndexOf(":"c)
                If P > 0 Then Profiles(Entry.Substring(0, P)) = Entry.Substring(P + 1)
            Next
        End If

    End Sub

    'Formats all stored device/curve profiles
    Private Function SerializeProfiles() As String

        Dim Items As New List(Of String)

        ' Each entry is written back as key:value and joined with "|", the format ParseProfiles
        ' reads.
        For Each Kv As KeyValuePair(Of String, String) In Profiles
            Items.Add(Kv.Key & ":" & Kv.Value)
        Next
        Return String.Join("|", Items)

    End Function

    'Parses a parameter String (key=value separated by ";") to a Dictionary
    Private Function ParseData(ByVal Data As String) As Dictionary(Of String, String)

        Dim Result As New Dictionary(Of String, String)

        ' Same scheme as ParseProfiles, using ";" and "=": "Ptot=500;XOffset=0" yields two
        ' entries.
        For Each Entry As String In Data.Split(";"c)
            Dim P As Integer = Entry.IndexOf("="c)
            If P > 0 Then Result(Entry.Substring(0, P)) = Entry.Substring(P + 1)
        Next
        Return Result

    End Function

    'Removes characters, which are reserved for lists of parameters
    Private Function CleanValue(ByVal Text As String) As String
        ' Example: "1;0" becomes "10".
        Return Text.Replace("|", "").Replace(";", "").Replace("=", "").Replace(":", "")
    End Function

    'Finds an entry of a List of String within a set of parameters
    Private Function ListIndex(ByVal P As Dictionary(Of String, String), ByVal Name As String,
            ByVal List() As String, ByVal Current As Integer) As Integer

        Dim Text As String = Nothing
        Dim Result As Integer

        ' Returns Current when the key is missing or its text is not in List, so an unknown string
        ' never moves the index.
        If Not P.TryGetValue(Name, Text) Then Return Current
        Result = Array.IndexOf(List, Text)
        If Result < 0 Then Return Current
        Return Result

    End Function

    'Finds the numeric value of a parameter within a set of parameters
    Private Function DecValue(ByVal P As Dictionary(Of String, String), ByVal Name As String,
            ByVal Current As Decimal) As Decimal

        Dim Text As String = Nothing
        Dim Result As Decimal

        If Not P.TryGetValue(Name, Text) Then Return Current
        ' The Float style with the invariant culture accepts "0.5" and "1E-3" but not "0,5". On
        ' failure Current is returned.
        If Not Decimal.TryParse(Text, Globalization.NumberStyles.Float,
            Globalization.CultureInfo.InvariantCulture, Result) Then Return Current
        Return Result

    End Function

    'Sets a NumericUpDown within its range
    Private Sub SetNUD(ByVal NUD As NumericUpDown, ByVal Value As Decimal)

        ' Example: 30 on a -22..22 control becomes 22, which avoids the exception NumericUpDown
        ' raises for a value outside its range.
        NUD.Value = Math.Max(NUD.Minimum, Math.Min(NUD.Maximum, Value))

    End Sub

    'Adapts the X offset GUI to the currently selected Curve type (voltage or
    'measuring current for the base current curve) and sets the increment of the 
    'two offset GUI elements to the currently selected figure
    Private Sub UpdateOffsetIncrements()

        Dim IsCurrent As Boolean = SelectedCurve() = CurveType.TransferIB
        Dim PreviousLoading As Boolean = bLoading

        bLoading = True 'no SetupChart while programmatically changing values
        ' The range is switched only when the kind of X offset changes, because the old number
        ' would otherwise be read in the other unit.
        If IsCurrent <> bXOffsetIsCurrent Then
            bXOffsetIsCurrent = IsCurrent
            ' Zeroing first keeps the value inside both the old range and the new one.
            NUD_XOffset.Value = 0
            If IsCurrent Then
                NUD_XOffset.Minimum = -10000
                NUD_XOffset.Maximum = 10000
                LB_XOffset.Text = "Offset [uA]"
            Else
                NUD_XOffset.Minimum = -22
                NUD_XOffset.Maximum = 22
                LB_XOffset.Text = "Offset [V]"
            End If
        End If
        If IsCurrent Then
            TB_XAxisScale.Text = sXAxisCurrentAnzeige(iXAxisCurrentScaleIndex)
            ' The offset is entered in uA, so index 6 (10uA) gives an increment of 10.
            NUD_XOffset.Increment = dXAxisCurrent(iXAxisCurrentScaleIndex) * 1000000
        Else
            TB_XAxisScale.Text = sXAxisVoltageParameterAnzeige(iXAxixScaleIndex)
            NUD_XOffset.Increment = dXAxisVoltageParameter(iXAxixScaleIndex)
        End If
        ' The Y offset is in mA, so index 7 (1mA) gives an increment of 1.
        NUD_YOffset.Increment = dYAxisCurrentParameter(iYAxixScaleIndex) * 1000
        bLoading = PreviousLoading

    End Sub

    Private Sub B_YAxixScaleUp_Click(sender As Object, e As EventArgs) _
        Handles B_YAxixScaleUp.Click

        ' A lower index means a larger per-division value, and the index is clamped at 0 (200mA).
        iYAxixScaleIndex -= 1
        If iYAxixScaleIndex < 0 Then iYAxixScaleIndex = 0
        TB_YAxisScale.Text = sYAxisCurrentParameterAnzeige(iYAxixScaleIndex)
        SettingsChanged()
    End Sub

    Private Sub B_YAxixScaleDown_Click(sender As Object, e As EventArgs) _
        Handles B_YAxixScaleDown.Click

        ' Clamped at the last entry (100uA).
        iYAxixScaleIndex += 1
        If iYAxixScaleIndex > sYAxisCurrentParameterAnzeige.Length - 1 Then
            iYAxixScaleIndex = sYAxisCurrentParameterAnzeige.Length - 1
        End If
        TB_YAxisScale.Text = sYAxisCurrentParameterAnzeige(iYAxixScaleIndex)
        SettingsChanged()
    End Sub

    Private Sub B_XAxixScaleUp_Click(sender As Object, e As EventArgs) _
        Handles B_XAxixScaleUp.Click

        StepXScale(-1)
    End Sub

    Private Sub B_XAxixScaleDown_Click(sender As Object, e As EventArgs) _
        Handles B_XAxixScaleDown.Click

        StepXScale(1)
    End Sub

    'Changes the X scale index (current or voltage) of the selected Curve
    Private Sub StepXScale(ByVal Delta As Integer)

        ' Steps only the list that belongs to the current X axis kind, clamped to its ends, and
        ' leaves the other index untouched.
        If SelectedCurve() = CurveType.TransferIB Then
            iXAxisCurrentScaleIndex = Math.Max(0, Math.Min(sXAxisCurrentAnzeige.Length - 1, iXAxisCurrentScaleIndex + Delta))
        Else
            iXAxixScaleIndex = Math.Max(0, Math.Min(sXAxisVoltageParameterAnzeige.Length - 1, iXAxixScaleIndex + Delta))
        End If
        ' SettingsChanged refreshes the scale text and the increments through
        ' UpdateOffsetIncrements.
        SettingsChanged()

    End Sub

    'Chooses the parameter set of the selected device (and its remembered Curve)
    Private Sub CB_DeviceType_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles CB_DeviceType.SelectedIndexChanged

        ' Ignored during changes made in code, which raise this event too.
        If Not bLoading Then SwitchProfile(True)
    End Sub

    'Chooses the parameter set of the selected Curve of the currently selected device
    Private Sub CB_CurveType_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles CB_CurveType.SelectedIndexChanged

        If Not bLoading Then SwitchProfile(False)
    End Sub

    'Stores the current profile and restores the profile of the newly selected 
    'device/Curve combination (on a device change, the last chosen Curve of the 
    'device is selected first)
    Private Sub SwitchProfile(ByVal DeviceChanged As Boolean)

        Dim Device As Integer

        ' Must run before any list is refilled. CB_StepSize and the offsets still hold the old
        ' device/curve values at this point, and they are saved under the old profile key.
        StoreProfile()
        bLoading = True 'no SetupChart while programmatically changing values
        If DeviceChanged Then
            FillCurveTypes()
            ' Restores the curve last used with this device, if one was stored.
            Device = LastCurveOfDevice(CB_DeviceType.SelectedIndex)
            If CB_CurveType.Enabled And Device >= 0 And Device < CB_CurveType.Items.Count Then CB_CurveType.SelectedIndex = Device
        End If
        ' Refilled for the new combination before LoadProfile looks up the stored step size
        ' string.
        FillStepSizes()
        LoadProfile()
        bLoading = False
        ' One SettingsChanged call after all controls are set replaces the many change events that
        ' were suppressed.
        SettingsChanged()

    End Sub

    ''' <summary>
    ''' Every parameter control funnels into SettingsChanged, except while controls are being set in
    ''' code.
    ''' </summary>
    Private Sub StepSettings_Changed(sender As Object, e As EventArgs) _
         Handles CB_StepSize.SelectedIndexChanged, TB_StepOffset.TextChanged,
                 NUD_StepCount.ValueChanged, NUD_PulseWidth.ValueChanged, NUD_Ptot.ValueChanged,
                 NUD_PointsRun.ValueChanged, NUD_PointsSingle.ValueChanged,
                 NUD_XOffset.ValueChanged, NUD_YOffset.ValueChanged

        If Not bLoading Then SettingsChanged()
    End Sub

    Private Sub B_Run_Click(sender As Object, e As EventArgs) _
        Handles B_Run.Click

        ' While a sweep runs, the same button stops it. This handler is reached through DoEvents
        ' in WaitMs, with RunSweeps still active below it on the call stack.
        If bRunning Then
            bStopRequest = True
        Else
            RunSweeps(True)
        End If
    End Sub

    Private Sub B_Single_Click(sender As Object, e As EventArgs) _
        Handles B_Single.Click

        ' Ignored while running, and the button is also disabled then.
        If Not bRunning Then RunSweeps(False)
    End Sub

    ''' <summary>
    ''' While running, only the flag is set. RunSweeps rereads the settings and rebuilds the chart
    ''' on its next loop pass, so series are not cleared while a curve is being measured.
    ''' </summary>
    Private Sub SettingsChanged()
        bSettingsChanged = True
        UpdateOffsetIncrements()
        If Not bRunning Then
            ReadSettings()
            SetupChart()
        End If
    End Sub

    Private Sub FillCurveTypes()

        ' Keeps the previous curve index if the new list has it, otherwise clamps it. Switching
        ' from a transistor at index 2 to a FET gives index 1.
        Dim iTemp As Integer = CB_CurveType.SelectedIndex
        Dim PreviousLoading As Boolean = bLoading

        bLoading = True
        CB_CurveType.Items.Clear()
        Select Case DeviceStepMode()
            Case StepMode.Current
                CB_CurveType.Items.AddRange(New String() {"Ausgangskennlinie IC = f(UCE)",
                    "Stromsteuerkennlinie IC = f(IB)", "Spannungssteuerkennl. IC = f(UBE)"})
            Case StepMode.Voltage
                CB_CurveType.Items.AddRange(New String() {"Ausgangskennlinie ID = f(UDS)",
                    "Steuerkennlinie ID = f(UGS)"})
            Case Else
                CB_CurveType.Items.Add("Kennlinie I = f(U)")
        End Select
        CB_CurveType.SelectedIndex = Math.Max(0, Math.Min(iTemp, CB_CurveType.Items.Count - 1))
        ' A single entry disables the combo, and LoadUserSettings and SwitchProfile then skip
        ' restoring a remembered curve.
        CB_CurveType.Enabled = CB_CurveType.Items.Count > 1
        bLoading = PreviousLoading
    End Sub

    Private Function SelectedCurve() As CurveType

        ' For transistors, indices 0, 1 and 2 give Output, TransferIB and TransferU. For FETs, 0
        ' and 1 give Output and TransferU, and diodes always give Output.
        Select Case DeviceStepMode()
            Case StepMode.Current
                If CB_CurveType.SelectedIndex = 1 Then Return CurveType.TransferIB
                If CB_CurveType.SelectedIndex = 2 Then Return CurveType.TransferU
            Case StepMode.Voltage
                If CB_CurveType.SelectedIndex = 1 Then Return CurveType.TransferU
        End Select
        Return CurveType.Output

    End Function

    'The actual way to step is voltage for the transfer curves regardless of the device family
    Private Function StepKind(ByVal Mode As StepMode, ByVal Curve As CurveType) As StepMode

        ' Output curves step the quantity of the device family. Both transfer curves step a
        ' voltage that MeasureTransferCurve holds for the whole curve and that StepLabel shows as
        ' UCE or UDS.
        If Curve = CurveType.Output Then Return Mode
        Return StepMode.Voltage

    End Function

    Private Sub FillStepSizes()

        Dim Mode As StepMode
        Dim Curve As CurveType
        Dim PreviousLoading As Boolean = bLoading

        Mode = DeviceStepMode()
        Curve = SelectedCurve()
        bLoading = True
        CB_StepSize.Items.Clear()
        ' Defaults: current steps select "10uA" with offset 0. Voltage steps select "200mV" with
        ' offset 0 on output curves, and "1V" with offset 1 on transfer curves. ApplyProfile may
        ' replace these afterwards.
        Select Case StepKind(Mode, Curve)
            Case StepMode.Current
                CB_StepSize.Items.AddRange(sStepCurrentAnzeige)
                CB_StepSize.SelectedIndex = 3
                LB_OffsetUnit.Text = "uA"
                TB_StepOffset.Text = "0"
            Case StepMode.Voltage
                CB_StepSize.Items.AddRange(sStepVoltageAnzeige)
                If Curve = CurveType.Output Then
                    CB_StepSize.SelectedIndex = 4
                    TB_StepOffset.Text = "0"
                Else
                    CB_StepSize.SelectedIndex = 6
                    TB_StepOffset.Text = "1"
                End If
                LB_OffsetUnit.Text = "V"
        End Select
        ' For diodes no list is filled and the step controls are disabled.
        CB_StepSize.Enabled = Mode <> StepMode.None
        TB_StepOffset.Enabled = Mode <> StepMode.None
        NUD_StepCount.Enabled = Mode <> StepMode.None
        bLoading = PreviousLoading
    End Sub

    Private Function DeviceStepMode() As StepMode

        ' Indices follow the CB_DeviceType items added on load: 0 and 1 are transistors, 2 and 3
        ' are FETs, 4 and 5 are diodes.
        Select Case CB_DeviceType.SelectedIndex
            Case 0, 1
                Return StepMode.Current
            Case 2, 3
                Return StepMode.Voltage
            Case Else
                Return StepMode.None
        End Select
    End Function

    ''' <summary>
    ''' Converts GUI units to A and V: the IB offset in uA is divided by 1000000, the Y offset in mA
    ''' by 1000, and a current step offset in uA by 1000000.
    ''' </summary>
    Private Sub ReadSettings()

        Setting.Mode = DeviceStepMode()
        Setting.Curve = SelectedCurve()
        Setting.Reverse = CB_DeviceType.SelectedIndex = 5
        If CB_DeviceType.SelectedIndex = 1 Or CB_DeviceType.SelectedIndex = 3 Or Setting.Reverse Then
            Setting.Pol = -1
        Else
            Setting.Pol = 1
        End If
        If Setting.Curve = CurveType.TransferIB Then
            'In case of sweeping IB, the offset of the IB axis is a current
            Setting.XAxisMin = CDbl(NUD_XOffset.Value) / 1000000
            ' Example: an offset of 20 uA at 10uA per division gives XAxisMin 20e-6 A and XAxisMax
            ' 120e-6 A.
            Setting.XAxisMax = Setting.XAxisMin + 10 * dXAxisCurrent(iXAxisCurrentScaleIndex)
            Setting.XMin = Setting.XAxisMin
            Setting.XMax = Setting.XAxisMax
        'All other curves
        Else
            ' Example: offset 0 at 5V per division gives an axis of 0..50 V. XMax is clamped to 22
            ' V below, so the sweep ends at 22 V while the axis still shows 50 V.
            Setting.XAxisMin = NUD_XOffset.Value
            Setting.XAxisMax = Setting.XAxisMin + 10 * dXAxisVoltageParameter(iXAxixScaleIndex)
            'Measuring range limited to -22V .. +22V
            Setting.XMin = Math.Max(-22, Math.Min(22, Setting.XAxisMin))
            Setting.XMax = Math.Max(-22, Math.Min(22, Setting.XAxisMax))
        End If
        Setting.YAxisMin = CDbl(NUD_YOffset.Value) / 1000
        Setting.YAxisMax = Setting.YAxisMin + 10 * dYAxisCurrentParameter(iYAxixScaleIndex)
        ' Example: a Y offset of -5 mA at 1mA per division gives -0.005..0.005 A and a YMax of
        ' 0.005.
        Setting.YMax = Math.Max(Math.Abs(Setting.YAxisMin), Math.Abs(Setting.YAxisMax))
        ' Val reads the leading number after a comma is turned into a point, so "1,5" gives 1.5
        ' and non-numeric text gives 0.
        Setting.StepOffset = Val(TB_StepOffset.Text.Replace(",", "."))
        Select Case StepKind(Setting.Mode, Setting.Curve)
            Case StepMode.Current
                Setting.StepSize = dStepCurrent(Math.Max(CB_StepSize.SelectedIndex, 0))
                Setting.StepOffset /= 1000000
                Setting.StepCount = NUD_StepCount.Value
            Case StepMode.Voltage
                Setting.StepSize = dStepVoltage(Math.Max(CB_StepSize.SelectedIndex, 0))
                Setting.StepCount = NUD_StepCount.Value
            ' Diodes get one series with step value 0.
            Case Else
                Setting.StepSize = 0
                Setting.StepOffset = 0
                Setting.StepCount = 1
        End Select
        Setting.PulseWidth = NUD_PulseWidth.Value
        Setting.Ptot = NUD_Ptot.Value
        ' Points depends on the run mode, which RunSweeps sets before its first ReadSettings.
        If bContinuous Then
            Setting.Points = NUD_PointsRun.Value
        Else
            Setting.Points = NUD_PointsSingle.Value
        End If
    End Sub

    ''' <summary>
    ''' The chart shows IB in uA, voltages in V and currents in mA while Setting holds A, and the
    ''' measure routines scale the plotted values the same way.
    ''' </summary>
    Private Sub SetupChart()

        Dim ChartX As DataVisualization.Charting.Axis = Chart1.ChartAreas(0).AxisX
        Dim ChartY As DataVisualization.Charting.Axis = Chart1.ChartAreas(0).AxisY
        Dim Yinterval As Double = dYAxisCurrentParameter(iYAxixScaleIndex) * 1000
        Dim unit As String = If(Setting.Mode = StepMode.Current, "Collector Current IC [mA]", "Drain Current ID [mA]")

        Select Case Setting.Curve
            Case CurveType.TransferIB
                ChartX.Title = "Base Current IB [uA]"
                ChartY.Title = unit
            Case CurveType.TransferU
                ChartX.Title = If(Setting.Mode = StepMode.Current, "Base Emitter Voltage UBE [V]",
                                                                   "Gate Source Voltage UGS [V]")
                ChartY.Title = unit
            Case Else
                Select Case Setting.Mode
                    Case StepMode.Current
                        ChartX.Title = "Collector Emitter Voltage UCE [V]"
                    Case StepMode.Voltage
                        ChartX.Title = "Drain Source Voltage UDS [V]"
                    Case Else
                        ChartX.Title = "Diode Voltage UAK [V]"
                        unit = "Diode Current IA [mA]"
                End Select
                ChartY.Title = unit
        End Select
        ChartX.IsLogarithmic = False
        ChartY.IsLogarithmic = False
        If Setting.Curve = CurveType.TransferIB Then
            SetAxisRange(ChartX, Setting.XAxisMin * 1000000, Setting.XAxisMax * 1000000)
            SetAxisRange(ChartY, Setting.YAxisMin * 1000, Setting.YAxisMax * 1000)
            ChartX.Interval = dXAxisCurrent(iXAxisCurrentScaleIndex) * 1000000
        ElseIf Setting.Reverse Then
            SetAxisRange(ChartX, -Setting.XAxisMax, -Setting.XAxisMin)
            SetAxisRange(ChartY, -Setting.YAxisMax * 1000, -Setting.YAxisMin * 1000)
            ChartX.Interval = dXAxisVoltageParameter(iXAxixScaleIndex)
        Else
            SetAxisRange(ChartX, Setting.XAxisMin, Setting.XAxisMax)
            SetAxisRange(ChartY, Setting.YAxisMin * 1000, Setting.YAxisMax * 1000)
            ChartX.Interval = dXAxisVoltageParameter(iXAxixScaleIndex)
        End If
        ChartY.Interval = Yinterval
        ChartX.LabelStyle.Format = "0.###"
        ChartY.LabelStyle.Format = "0.####"
        Chart1.ChartAreas(0).Visible = True
        ' The series are rebuilt below, so a stored cursor index would no longer match and is
        ' cleared first.
        ClearCursor()
        'Clear all series and recreate according to StepCount
        Chart1.Series.Clear()
        ' One series per step, named Curve0, Curve1 and so on. MeasureCurve and ShowCursor address
        ' them by step number.
        For i As Integer = 0 To Setting.StepCount - 1
            Dim S As DataVisualization.Charting.Series = Chart1.Series.Add("Curve" & i.ToString)

            S.ChartType = DataVisualization.Charting.SeriesChartType.FastLine
            S.BorderWidth = 2
            S.LegendText = StepLabel(StepValue(i))
        Next
    End Sub

    'Sets Max/Min of an Axis in the right order to prevent validation errors when
    'Min would be larger than Max temporarily
    Private Sub SetAxisRange(ByVal Axis As DataVisualization.Charting.Axis,
                 ByVal Min As Double, ByVal Max As Double)

        ' Example: the axis is at 0..10 and the new range is 20..30. Setting Min to 20 first would
        ' exceed the old Max, so Max is set first.
        If Min >= Axis.Maximum Then
            Axis.Maximum = Max
            Axis.Minimum = Min
        Else
            Axis.Minimum = Min
            Axis.Maximum = Max
        End If
    End Sub

    'Step value at a Series/StepNr position
    Private Function StepValue(ByVal StepNr As Integer) As Double

        ' Example: StepOffset 10e-6 A, StepSize 10e-6 A and StepNr 2 give 30e-6 A, shown as "Ib =
        ' 30.0 uA".
        Return Setting.StepOffset + StepNr * Setting.StepSize
    End Function

    'Legend text of a step value
    Private Function StepLabel(ByVal Value As Double) As String

        ' Transfer curves label the held UCE or UDS voltage, whatever the device family.
        If Setting.Curve <> CurveType.Output Then
            Return If(Setting.Mode = StepMode.Current, "UCE = ", "UDS = ") &
                   Format(Value, "0.000") & " V"
        End If

        Select Case Setting.Mode
            Case StepMode.Current
                Return "Ib = " & Format(Value * 1000000, "0.0") & " uA"
            Case StepMode.Voltage
                Return "UG = " & Format(Value, "0.000") & " V"
            Case Else
                Return If(Setting.Reverse, "Diode (Sperrrichtung)", "Diode")
        End Select

    End Function

    ''' <summary>
    ''' Invalidate repaints the chart, so PostPaint drops the lines now that the position is NaN.
    ''' </summary>
    Private Sub ClearCursor()
        iCursorSeries = -1
        iCursorPoint = -1
        dCursorX = Double.NaN
        dCursorY = Double.NaN
        LB_Cursor.Text = ""
        Chart1.Invalidate()
    End Sub

    'Draws the Cursor Intersection lines up to the data point in the ChartArea 
    Private Sub Chart1_PostPaint(sender As Object, e As DataVisualization.Charting.ChartPaintEventArgs) _
        Handles Chart1.PostPaint

        ' Runs for each chart element, but draws only in the chart area pass and only when a
        ' cursor position is set.
        If TypeOf e.ChartElement Is DataVisualization.Charting.ChartArea AndAlso
                Not (Double.IsNaN(dCursorX) Or Double.IsNaN(dCursorY)) Then

            Dim Position As DataVisualization.Charting.ChartArea
            Dim px1, px2, py1, py2, px, py As Single

            Position = CType(e.ChartElement, DataVisualization.Charting.ChartArea)
            ' Any exception during pixel conversion or drawing leaves the lines undrawn for this
            ' paint.
            Try
                'The coordinates of the 4 borders of the chart area
                px1 = Position.AxisX.ValueToPixelPosition(Position.AxisX.Minimum)
                px2 = Position.AxisX.ValueToPixelPosition(Position.AxisX.Maximum)
                py1 = Position.AxisY.ValueToPixelPosition(Position.AxisY.Minimum)
                py2 = Position.AxisY.ValueToPixelPosition(Position.AxisY.Maximum)
                'The coordinates of the data point
                px = Position.AxisX.ValueToPixelPosition(dCursorX)
                py = Position.AxisY.ValueToPixelPosition(dCursorY)
                'Draw two dotted lines from the borders of the 
                'chart area to the data point, if it lies within the area.
                Using oPen As New Pen(Color.Gray, 1)
                    oPen.DashStyle = Drawing2D.DashStyle.Dash
                    ' Each line is drawn only when its cursor coordinate lies inside the plot
                    ' area. Min and Max are used because pixel Y decreases as the value grows.
                    If px >= Math.Min(px1, px2) And px <= Math.Max(px1, px2) Then
                        e.ChartGraphics.Graphics.DrawLine(oPen, px, py1, px, py2)
                    End If
                    If py >= Math.Min(py1, py2) And py <= Math.Max(py1, py2) Then
                        e.ChartGraphics.Graphics.DrawLine(oPen, px1, py, px2, py)
                    End If
                End Using
            Catch ex As Exception
            End Try
        End If
    End Sub

    'Shows the next data point of the Chart (if any) and the values of the 
    'selected Curve (if it differs from the last value or the sweep is running)
    Private Sub Chart1_MouseMove(sender As Object, e As MouseEventArgs) _
        Handles Chart1.MouseMove

        Dim ChartArea As DataVisualization.Charting.ChartArea
        Dim dSquaredDistance As Double
        Dim dx, dy As Double
        Dim iSeries, iPoint As Integer

        ChartArea = Chart1.ChartAreas(0)
        'Find the next data point to the cursor within the catch radius
        dSquaredDistance = Math.Pow(cCursorCatchPx, 2)
        iSeries = -1
        iPoint = -1
        Try
            For iCount As Integer = 0 To Chart1.Series.Count - 1
                Dim DPC As DataVisualization.Charting.DataPointCollection = Chart1.Series(iCount).Points
                For iPoints As Integer = 0 To DPC.Count - 1
                    dx = ChartArea.AxisX.ValueToPixelPosition(DPC(iPoints).XValue) - e.X
                    dy = ChartArea.AxisY.ValueToPixelPosition(DPC(iPoints).YValues(0)) - e.Y
                    If dx * dx + dy * dy < dSquaredDistance Then
                        dSquaredDistance = dx * dx + dy * dy
                        iSeries = iCount
                        iPoint = iPoints
                    End If
                Next
            Next
        Catch ex As Exception
            ' On any exception while scanning, the cursor stays where it was.
            Exit Sub
        End Try
        If iSeries >= 0 Then
            ' An unchanged point is not redrawn while idle. During a sweep its values may have
            ' been overwritten, so it is refreshed anyway.
            If Not (iSeries = iCursorSeries And iPoint = iCursorPoint And Not bRunning) Then
                iCursorSeries = iSeries
                iCursorPoint = iPoint
                ShowCursor()
            End If
        End If
    End Sub

    'Marks the chart's point at the cursor location with crossing lines and shows
    'the cursor descriptions (X, Y, parameter and derived values, if known)
    Private Sub ShowCursor()

        Dim S As DataVisualization.Charting.Series
        Dim X As Double
        Dim Y As Double
        Dim SX As Double
        Dim SY As Double
        Dim Text As String
        Dim Step1 As Double
        Dim s1 As String

        ' Chart values are in display units: X in uA or V and Y in mA.
        S = Chart1.Series(iCursorSeries)
        X = S.Points(iCursorPoint).XValue
        Y = S.Points(iCursorPoint).YValues(0)
        s1 = If(Setting.Mode = StepMode.Current, "IC", "ID")
        'Draw the intersection lines and the data point information box.
        dCursorX = X
        dCursorY = Y
        Chart1.Invalidate()
        Step1 = StepValue(iCursorSeries)
        Select Case Setting.Curve
            Case CurveType.TransferIB
                Text = StepLabel(Step1) & vbCrLf & "IB = " & Format(X, "0.00") & " uA" &
                                vbCrLf & "IC = " & Format(Y, "0.0000") & " mA"
                If X > 0 Then
                    ' Dividing Y in mA by 1000 and X in uA by 1000000 gives amperes, so IB 10 uA
                    ' at IC 1 mA gives Beta 100.
                    Text &= vbCrLf & "Beta = " & Format(Y / 1000 / (X / 1000000), "0.0")
                End If
                If NeighbourPoint(S, SX, SY) Then
                    If Math.Abs(SX - X) > 0.000001 Then
                        ' Differential ratio with the neighbouring point, skipped when the two IB
                        ' values lie within 0.000001 uA of each other.
                        Text &= vbCrLf & "beta ac = " & Format((SY - Y) / 1000 / ((SX - X) / 1000000), "0.0")
                    End If
                End If
            Case CurveType.TransferU
                Text = StepLabel(Step1) & vbCrLf &
                        If(Setting.Mode = StepMode.Current, "UBE = ", "UGS = ") & Format(X, "0.000") & " V" & vbCrLf &
                        s1 & " = " & Format(Y, "0.0000") & " mA"
                If NeighbourPoint(S, SX, SY) Then
                    ' mA per V equals mS, so 1 mA more over 0.1 V gives gm 10.000 mS.
                    If Math.Abs(SX - X) > 0.000001 Then Text &= vbCrLf & "gm = " & Format((SY - Y) / (SX - X), "0.000") & " mS"
                End If
            Case Else
                Select Case Setting.Mode
                    Case StepMode.Current
                        Text = StepLabel(Step1) & vbCrLf & "UCE = " & Format(X, "0.000") & " V" & vbCrLf & "IC = " & Format(Y, "0.0000") & " mA"
                        ' Step1 is the base current in A, so Ib 10e-6 A at IC 2 mA gives Beta 200.
                        If Step1 > 0 Then
                            Text &= vbCrLf & "Beta = " & Format(Y / 1000 / Step1, "0.0")
                        End If
                    Case StepMode.Voltage
                        Text = StepLabel(Step1) & vbCrLf & "UDS = " & Format(X, "0.000") & " V" & vbCrLf & "ID = " & Format(Y, "0.0000") & " mA"
                        ' Uses the next stepped series at the same UDS, or the previous one for
                        ' the last series. Dividing by (iSeries - iCursorSeries) * StepSize gives
                        ' the gate voltage difference with its sign, for example -1 * 0.2 V for
                        ' the previous series.
                        Dim iSeries As Integer = iCursorSeries + 1
                        If iSeries > Chart1.Series.Count - 1 Then iSeries = iCursorSeries - 1
                        ' CurveValueAt interpolates the other curve at the cursor's X, and gm is
                        ' left out when no segment spans that X.
                        If iSeries >= 0 AndAlso Setting.StepSize > 0 AndAlso CurveValueAt(Chart1.Series(iSeries), X, SY) Then
                            Text &= vbCrLf & "gm = " & Format((SY - Y) / ((iSeries - iCursorSeries) * Setting.StepSize), "0.000") & " mS"
                        End If
                    Case Else
                        Text = StepLabel(Step1) & vbCrLf & "UAK = " & Format(X, "0.000") & " V" & vbCrLf & "IA = " & Format(Y, "0.0000") & " mA"
                        If NeighbourPoint(S, SX, SY) Then
                            ' Differential resistance in Ohm: 0.01 V over 1 mA (0.001 A) gives
                            ' 10.00 Ohm.
                            If Math.Abs(SY - Y) > 0.000001 Then Text &= vbCrLf & "rd = " & Format((SX - X) / ((SY - Y) / 1000), "0.00") & " Ohm"
                        End If
                End Select
        End Select
        LB_Cursor.Text = Text
    End Sub

    'The neighbouring data point (the previous one, otherwise the next one)
    'Returns FALSE if the Series has no neighbouring point
    Private Function NeighbourPoint(ByVal S As DataVisualization.Charting.Series,
                                    ByRef X As Double, ByRef Y As Double) As Boolean

        ' At point 0 the next point is used instead. On a one-point series, index 1 is out of
        ' range and False is returned.
        Dim i As Integer = iCursorPoint - 1
        If i < 0 Then i = iCursorPoint + 1
        If i >= S.Points.Count Then Return False
        X = S.Points(i).XValue
        Y = S.Points(i).YValues(0)
        Return True

    End Function

    'Interpolated value of a curve at a given X position
    Private Function CurveValueAt(ByVal S As DataVisualization.Charting.Series, ByVal X As Double,
            ByRef Y As Double) As Boolean

        Dim XA, XO As Double

        ' Returns at the first segment that spans X and skips vertical segments (XA = XO).
        ' Example: X 1.5 between (1, 3) and (2, 5) gives Y 4.
        For i As Integer = 1 To S.Points.Count - 1
            XA = S.Points(i - 1).XValue
            XO = S.Points(i).XValue
            If X >= Math.Min(XA, XO) And X <= Math.Max(XA, XO) And XA <> XO Then
                Y = S.Points(i - 1).YValues(0) + (S.Points(i).YValues(0) - S.Points(i - 1).YValues(0)) *
                    (X - XA) / (XO - XA)
                Return True
            End If
        Next
        Return False

    End Function

    Private Sub SetStatus(ByVal Text As String)
        ' Refresh paints immediately, because the sweep runs on the UI thread.
        LB_Status.Text = Text
        LB_Status.Refresh()
    End Sub

    Private Sub RunSweeps(ByVal Continuous As Boolean)

        Dim StepNr As Integer

        ' The connection belongs to KennLinienSchreiber, and nothing runs without an open port.
        If Not KennLinienSchreiber.SerialPort1.IsOpen() Then
            MessageBox.Show("Bitte zuerst im Hauptfenster mit dem Kennlinienschreiber verbinden.",
                            "Classic Recorder", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        bRunning = True
        bStopRequest = False
        bCloseRequest = False
        bContinuous = Continuous
        ' Forces ReadSettings, SetupChart and ConfigureHardware on the first pass.
        bSettingsChanged = True
        B_Run.Text = "Stop"
        B_Single.Enabled = False
        Call FRM_Protokoll.AddLine("--- Classic Recorder ---")
        Try
            ' Repeats full passes over all steps. A continuous run loops until stopped, while a
            ' single run repeats only when a setting changed during the pass.
            Do
                If bSettingsChanged Then
                    bSettingsChanged = False
                    ReadSettings()
                    SetupChart()
                    ' Stored UGv start values belong to the old settings, so they are discarded.
                    Array.Clear(dUGvStart, 0, dUGvStart.Length)
                    ConfigureHardware()
                End If
                For StepNr = 0 To Setting.StepCount - 1
                    ' A stop or change aborts the step loop, and the measure routines check the
                    ' same flags before each point.
                    If bStopRequest Or bSettingsChanged Then Exit For
                    SetStatus("Messe " & StepLabel(StepValue(StepNr)))
                    MeasureCurve(StepNr)
                Next
            Loop Until bStopRequest Or Not (Continuous Or bSettingsChanged)
            SetStatus("Bereit")
        Catch ex As Exception
            Call FRM_Protokoll.AddLine("ClassicRecorder:: " & ex.Message)
            SetStatus("Fehler: " & ex.Message)
        End Try
        ' The hardware reset runs after success, error or stop alike, with its own error handling
        ' so the buttons are still restored.
        Try
            KLS_M1.ResetHW()
        Catch ex As Exception
            Call FRM_Protokoll.AddLine("ClassicRecorder::ResetHW " & ex.Message)
        End Try
        bRunning = False
        B_Run.Text = "Start"
        B_Single.Enabled = True
        ' Completes a close that FormClosing deferred.
        If bCloseRequest Then Me.Close()
    End Sub

    Private Sub ConfigureHardware()
        Dim i As Integer
        Dim iRange As Integer
        Dim maxV As Double 'in Volt Drain-Source or collector-emitter

        iRSRange = -1 'forces the next SetRS
        iRGRange = -1 'forces the next SetRG
        ' Both outputs start at 0 before ranges and resistors are switched.
        KLS_M1.Bef_SetVDstatic(0)
        KLS_M1.Bef_SetVGstatic(0)
        KLS_M1.Bef_SetPulsWidth(Setting.PulseWidth)

        ' The UD range follows the swept X range for output curves and the held step voltage for
        ' transfer curves. Steps of 1 to 5 V give maxV 5 and therefore range 1.
        If Setting.Curve = CurveType.Output Then
            maxV = Math.Max(Math.Abs(Setting.XMin), Math.Abs(Setting.XMax))
        Else
            maxV = Math.Max(Math.Abs(StepValue(0)), Math.Abs(StepValue(Setting.StepCount - 1)))
        End If
        If maxV <= 2 Then
            KLS_M1.Bef_SetUDVoltageRange(0)
        Else
            KLS_M1.Bef_SetUDVoltageRange(1)
        End If

        'Set proper Rs before reaching the UG offset to save some time
        i = 1
        ' Searches from index 5 downward, keeps the first index whose product with YMax is at most
        ' 0.02, and falls back to 1. Example: YMax 0.01 A gives 1.0 at index 5 and 0.1 at index 4,
        ' then 0.01 at index 3, so RS range 3 is used.
        For iRange = 5 To 1 Step -1
            If Setting.YMax * RSTab(iRange) <= 0.02 Then
                i = iRange
                Exit For
            End If
        Next
        SetRS(i)

        Select Case Setting.Curve
            Case CurveType.TransferIB
                KLS_M1.Bef_SetUGvVoltageRange(1)
                KLS_M1.Bef_SetUGMeasRange(0)
                ' Picks the first index from 0 to 3 with |XMax| * RGTab below 8. If none
                ' qualifies, the For variable ends at 4. Example: XMax 100e-6 A gives 100, then
                ' 9.9, then 0.99 at index 2.
                For i = 0 To 3
                    'Set the RG range based on the maximum base current
                    If Math.Abs(Setting.XMax) * RGTab(i) < 8 Then Exit For
                Next
                SetRG(i)
            ' Up to 2 V uses range 0 for both the voltage output and the measurement, and anything
            ' above that uses range 1.
            Case CurveType.TransferU
                'Range of the gate/base voltage
                If Math.Max(Math.Abs(Setting.XMin), Math.Abs(Setting.XMax)) <= 2 Then
                    KLS_M1.Bef_SetUGvVoltageRange(0)
                    KLS_M1.Bef_SetUGMeasRange(0)
                Else
                    KLS_M1.Bef_SetUGvVoltageRange(1)
                    KLS_M1.Bef_SetUGMeasRange(1)
                End If
                SetRG(cRGTransferU)
            Case Else
                ' Output curves: transistors use UGv range 1, FETs choose by their largest stepped
                ' gate voltage, and diodes get range 0 with RG range 0.
                Select Case Setting.Mode
                    Case StepMode.Current
                        KLS_M1.Bef_SetUGvVoltageRange(1)
                        KLS_M1.Bef_SetUGMeasRange(0)
                    Case StepMode.Voltage
                        'Range of the stepped gate voltage
                        maxV = Math.Max(Math.Abs(StepValue(0)), Math.Abs(StepValue(Setting.StepCount - 1)))
                        If maxV <= 2 Then
                            KLS_M1.Bef_SetUGvVoltageRange(0)
                            KLS_M1.Bef_SetUGMeasRange(0)
                        Else
                            KLS_M1.Bef_SetUGvVoltageRange(1)
                            KLS_M1.Bef_SetUGMeasRange(1)
                        End If
                        SetRG(4)
                    Case Else 'at least allow the diode operation
                        KLS_M1.Bef_SetUGvVoltageRange(0)
                        KLS_M1.Bef_SetUGMeasRange(0)
                        SetRG(0)
                End Select
        End Select
        ' Covers the voltage range switches sent above, which, unlike SetRS and SetRG, have no
        ' wait of their own.
        WaitMs(cRelaisSettleMs)
    End Sub

    'Sets the Rs range. Upon changes, the settle time is taken to make sure that
    'the relay is settled before starting a measure
    Private Sub SetRS(ByVal Range As Integer)
        ' Only a changed range is sent, so the per-step SetRG calls in MeasureCurve cost no settle
        ' time when the range stays the same.
        If Range <> iRSRange Then
            KLS_M1.Bef_SetRs(Range)
            iRSRange = Range
            WaitMs(cRelaisSettleMs)
        End If
    End Sub

    'Sets the RG range. Upon changes, the settle time is taken to make sure that
    'the relay is settled before starting a measure
    Private Sub SetRG(ByVal Range As Integer)
        If Range <> iRGRange Then
            KLS_M1.Bef_SetRG(Range)
            iRGRange = Range
            WaitMs(cRelaisSettleMs)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites point PZ if the series already has it, so a continuous run updates the old curve
    ''' in place instead of clearing it. TrimCurve removes any surplus afterwards.
    ''' </summary>
    Private Sub PlotPoint(ByVal S As DataVisualization.Charting.Series, ByVal PZ As Integer, ByVal X As Double, ByVal Y As Double)

        If PZ < S.Points.Count Then
            S.Points(PZ).SetValueXY(X, Y)
        Else
            S.Points.AddXY(X, Y)
        End If
        ' Invalidate only queues the repaint, which happens during the next DoEvents in WaitMs.
        Chart1.Invalidate()
    End Sub

    Private Sub TrimCurve(ByVal S As DataVisualization.Charting.Series, ByVal PZ As Integer)

        ' Removes points from the end until PZ remain: 51 points with PZ 40 leaves 40.
        While S.Points.Count > PZ
            S.Points.RemoveAt(S.Points.Count - 1)
        End While
    End Sub

    Private Sub MeasureCurve(ByVal StepNr As Integer)

        Dim S As DataVisualization.Charting.Series
        Dim KE As Struc_KSErg
        Dim iPoint As Integer
        Dim dUG As Double
        Dim dUD As Double
        Dim dUDMeas As Double
        Dim dIMain As Double
        Dim dStepValue As Double
        Dim MinWait As Integer
        Dim bUGvOutOfRange As Boolean

        S = Chart1.Series(StepNr)
        Dim Pol As Integer = Setting.Pol
        iPoint = 0
        bUGvOutOfRange = False
        ' Transfer curves use their own sweep routine.
        If Setting.Curve <> CurveType.Output Then
            MeasureTransferCurve(StepNr)
            Exit Sub
        End If
        ' Resets any "(Ib nicht erreicht)" suffix left from a previous pass.
        S.LegendText = StepLabel(StepValue(StepNr))
        dStepValue = 0
        dUG = 0
        Select Case Setting.Mode
            Case StepMode.Current
                'Current steering
                dStepValue = Math.Max(StepValue(StepNr), 0)
                If dStepValue > 0 Then
                    Dim iRange As Integer = 0
                    ' Same RG rule as in ConfigureHardware: 10e-6 A gives 10 at index 0 and 0.99
                    ' at index 1, so range 1 is used.
                    For iRange = 0 To 3
                        If dStepValue * RGTab(iRange) < 8 Then Exit For
                    Next
                    SetRG(iRange)
                    ' The first UGv from the previous pass of this step is reused, which skips the
                    ' search.
                    If dUGvStart(StepNr) > 0 Then
                        dUG = dUGvStart(StepNr)
                    Else
                        ' Example: 10e-6 A with RG range 1 gives 0.65 + 0.99 = 1.64 V as the first
                        ' guess.
                        dUG = LimitUGv(cUBEstart + dStepValue * RGTab(iRange))
                        'The UGv start offset of the current steering is unknown (it depends on RG,
                        'RS, the reverse current and UBE). Find a good starting point
                        For i As Integer = 1 To 4
                            ' Each probe uses 0.1 V (times Pol) as the X voltage. UGv is then
                            ' recomputed as the measured UG plus the step current times the
                            ' measured RG, and four passes refine the guess.
                            KE = KLS_M1.Bef_PulsMeas(Pol * 0.1, Pol * dUG)
                            If KE.RG <= 0 Then Exit For 'Cannot do much at this point ...
                            dUG = Pol * KE.UG + dStepValue * KE.RG
                            If dUG > cUGvMax Then bUGvOutOfRange = True
                            dUG = LimitUGv(dUG)
                        Next
                    End If
                End If
            Case StepMode.Voltage
                'Voltage steering
                dUG = Math.Max(-20, Math.Min(cUGvMax, StepValue(StepNr)))
            Case StepMode.None
                'Simply skip the UG setting
        End Select

        'Measure
        For Px As Integer = 0 To Setting.Points
            ' The loop runs Points + 1 times. A base current that could not be reached at the
            ' previous point ends the curve here.
            If bUGvOutOfRange Then Exit For 'more UG is not possible, curve ends now
            If bStopRequest Or bSettingsChanged Then Exit Sub
            ' A sweep starting at 0 V spaces points quadratically, densest near 0: Points 10 and
            ' XMax 10 V give 0.1 V at Px 1 and 2.5 V at Px 5. Any other start is spaced linearly.
            If Setting.XMin = 0 Then
                dUD = Setting.XMax * Math.Pow(Px / Setting.Points, 2)
            Else
                dUD = Setting.XMin + (Setting.XMax - Setting.XMin) * Px / Setting.Points
            End If
            KE = KLS_M1.Bef_PulsMeas(Pol * dUD, Pol * dUG)
            ' Points with a zero or negative resistor reading are skipped without advancing
            ' iPoint, which keeps the divisions below valid.
            If KE.RS <= 0 Or KE.RG <= 0 Then Continue For
            dUDMeas = Pol * KE.UD
            ' The current through RG, (UGv - UG) / RG, is subtracted from the current derived from
            ' URS / RS to give the plotted main current.
            dIMain = Pol * (KE.UGv - KE.UG) / KE.RG
            dIMain = Pol * KE.URS / KE.RS - dIMain
            ' For the reverse diode the values are negated to match the mirrored axes set up by
            ' SetupChart.
            Dim f As Integer = If(Setting.Reverse, -1, 1)
            PlotPoint(S, iPoint, f * dUDMeas, f * dIMain * 1000)
            iPoint += 1
            ' The point above YMax is plotted before the curve ends.
            If Math.Abs(dIMain) > Setting.YMax Then Exit For
            If Setting.Mode = StepMode.Current And dStepValue > 0 Then
                'Increase the gate-emitter offset voltage in pace with the constant base current
                dUG = Pol * KE.UG + dStepValue * KE.RG
                If dUG > cUGvMax Then bUGvOutOfRange = True
                'Limit output voltage below 20V and >=0
                dUG = LimitUGv(dUG)
                'Remember the offset of the first point as start for the next run
                If Px = 0 Then dUGvStart(StepNr) = dUG
            End If
            'Wait time needed after each measure: pulsed power
            MinWait = CInt(Math.Abs(dIMain * KE.UD) * Setting.PulseWidth / 1000000 / (Setting.Ptot / 1000) * 1000) - 6
            ' MinWait is the pulse energy |I * UD| * PulseWidth (us) divided by Ptot (mW), in ms,
            ' minus 6. Example: 0.1 A at 10 V with 100 us and 500 mW gives 0.2 ms, which rounds to
            ' 0 and becomes -6, so WaitMs only pumps events once.
            WaitMs(MinWait)
        Next
        'out of range message
        If bUGvOutOfRange Then
            S.LegendText = StepLabel(StepValue(StepNr)) & " (Ib nicht erreicht)"
            ' Forces a new UGv search for this step on the next pass.
            dUGvStart(StepNr) = 0
        End If
        'trim the curve because the last bunch of points could have been out of range
        TrimCurve(S, iPoint)
    End Sub

    Private Sub MeasureTransferCurve(ByVal StepNr As Integer)

        Dim S As DataVisualization.Charting.Series
        Dim KE As Struc_KSErg
        Dim iPoint As Integer
        Dim dUGvStep As Double
        Dim dUG As Double
        Dim dUD As Double
        Dim dID As Double
        Dim dIG As Double
        Dim dStepValue As Double
        Dim dIBScale As Double
        Dim dRG As Double
        Dim MinWait As Integer
        Dim bUGvOutOfRange As Boolean


        S = Chart1.Series(StepNr)
        Dim Pol As Integer = Setting.Pol
        iPoint = 0
        bUGvOutOfRange = False
        S.LegendText = StepLabel(StepValue(StepNr))
        ' The step value is the voltage held as the first measurement argument for all points,
        ' clamped to ±22 V.
        dStepValue = Math.Max(-22, Math.Min(22, StepValue(StepNr)))
        ' TransferIB starts from the UGv guess and from the RG value of the range chosen in
        ' ConfigureHardware. An iRGRange of -1 reads entry 0.
        dUGvStep = cUBEstart
        dRG = RGTab(Math.Max(iRGRange, 0))
        For Px As Integer = 0 To Setting.Points
            If bStopRequest Or bSettingsChanged Then Exit Sub
            ' dUD holds the X sweep value here: IB in A for TransferIB and UG in V for TransferU.
            dUD = Setting.XMin + (Setting.XMax - Setting.XMin) * Px / Setting.Points
            If Setting.Curve = CurveType.TransferIB Then
                dIBScale = Math.Max(dUD, 0)
                If dIBScale > 0 Then
                    ' Example: IB 50e-6 A with RG 9901 gives 0.65 + 0.495 = 1.145 V on the first
                    ' point.
                    dUG = dUGvStep + dIBScale * dRG
                Else
                    dUG = 0
                End If
                ' An IB that needs more than 20 V ends the curve without plotting that point.
                If dUG > cUGvMax Then
                    bUGvOutOfRange = True
                    Exit For
                End If
            Else
                ' For the voltage transfer curve UG is swept directly, clamped to -20..20 V.
                dUG = Math.Max(-20, Math.Min(cUGvMax, dUD))
            End If
            KE = KLS_M1.Bef_PulsMeas(Pol * dStepValue, Pol * dUG)
            If KE.RS <= 0 Or KE.RG <= 0 Then Continue For
            dIG = Pol * (KE.UGv - KE.UG) / KE.RG
            dID = Pol * KE.URS / KE.RS - dIG
            'Base current curve: X is the measured IB, the measured UG and RG
            'are used as start for the next point
            If Setting.Curve = CurveType.TransferIB Then
                ' X is replaced by the measured IB in uA, and the measured UG and RG become the
                ' base for the next point's UGv.
                dUD = dIG * 1000000
                dRG = KE.RG
                If dIBScale > 0 Then dUGvStep = Pol * KE.UG
            Else
                ' The plotted X is UG minus URS, times Pol.
                dUD = Pol * (KE.UG - KE.URS)
            End If
            PlotPoint(S, iPoint, dUD, dID * 1000)
            iPoint += 1
            ' Ends after plotting the first point above YMax.
            If Math.Abs(dID) > Setting.YMax Then Exit For
            'Wait time needed after each measure: Pulsed power 
            MinWait = CInt(Math.Abs(dID * KE.UD) * Setting.PulseWidth / 1000000 / (Setting.Ptot / 1000) * 1000) - 6
            ' Same pause rule as in MeasureCurve, based on the measured main current.
            WaitMs(MinWait)
        Next
        'out of range message
        If bUGvOutOfRange Then
            ' Unlike MeasureCurve, there is no stored start value to reset here.
            S.LegendText = StepLabel(StepValue(StepNr)) & " (Ib nicht erreicht)"
        End If
        'trim the curve because the last bunch of points could have been out of range
        TrimCurve(S, iPoint)
    End Sub

    'Limits the voltage output of UGv (0 .. cUGvMax)
    Private Function LimitUGv(ByVal UGv As Double) As Double

        ' Example: 25 gives 20 and -1 gives 0.
        Return Math.Max(0, Math.Min(cUGvMax, UGv))
    End Function

    'Waits for a time without blocking the UI
    Private Sub WaitMs(ByVal Ms As Integer)

        ' Pumps events at least once, even for Ms of 0 or less, then sleeps in slices of 1 to 10
        ' ms. Button clicks, setting changes and closing are handled inside this call, which is
        ' how the request flags change during a sweep.
        Dim oStopwatch As New Stopwatch

        oStopwatch.Start()
        Do
            System.Windows.Forms.Application.DoEvents()
            If oStopwatch.ElapsedMilliseconds >= Ms Then Exit Do
            ' Example: 500 ms left sleeps 10 ms, and 3 ms left sleeps 3 ms.
            Threading.Thread.Sleep(Math.Min(10, Math.Max(1, Ms - CInt(oStopwatch.ElapsedMilliseconds))))
        Loop
    End Sub


End Class
