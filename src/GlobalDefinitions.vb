' Holds the program's shared measurement model: a global DUTErg record with raw readings per curve
' row and point, calibration data, and helper classes for match results and point series. Raw
' arrays UD, UG, UGv, RG, URS, US and RS are filled by measurement or by Load. CalcStandard must
' run after that to derive UBE, UCE, IB and IC, which DUTErg's interpolation, UBE range and print
' routines read. The four Interpol functions use MathNet spline types to evaluate the family of
' curves in two stages. Save and Load exchange a fixed line-by-line text layout through the
' KennLinienSchreiber file dialogs.
Imports MathNet.Numerics.Interpolation


Module GlobalDefinitions
#Disable Warning BC42105 ' Funktion setzt nicht alle Codepfade einen Wert zurück

    Public Structure Struc_PortNames
        Public Portname() As String
        Public Portnum() As Short
    End Structure

    ''' <summary>
    ''' One set of raw readings, with the same names as the per-point arrays of Class_DUTErg.
    ''' </summary>
    Public Structure Struc_KSErg
        Public UD As Double
        Public UG As Double
        Public UGv As Double
        Public URS As Double
        Public US As Double
        Public RS As Double
        Public RG As Double
    End Structure

    Public Class Class_InitData
        Public BipTrsMeasDekaden As Integer
    End Class
    ''' <summary>
    ''' One measured device: header settings plus 2-D arrays indexed (row, point), where a row is
    ''' one curve and points run along it. Index 0 of each dimension is allocated, but every loop
    ''' here starts at 1.
    ''' </summary>
    Public Class Class_DUTErg
        Public MeasType As String
        Public Component As String
        Public CompCnt As Integer
        ''' <summary>
        ''' The arrays use these constants as upper bounds, so they hold indices 0..500 and 0..250.
        ''' </summary>
        Public Const MaxMeasurePoints As Integer = 500
        Public Const MaxMeasureRows As Integer = 250
        ''' <summary>
        ''' Point bound used by DataUBEMin and DataUBEMax; the interpolations and the print routine
        ''' use DatPktAnz for each row instead.
        ''' </summary>
        Public MeasPoints As Short
        ''' <summary>
        ''' Number of curve rows in use. The interpolation, UBE range and print routines scan rows
        ''' 1..MeasParameters.
        ''' </summary>
        Public MeasParameters As Short
        Public UDmin As Double
        Public UDmax As Double
        Public ISmax As Double
        Public UGmin As Double
        Public UGmax As Double
        Public IGmax As Double
        Public PtotMess As Double
        Public ParaAnz As Short
        Public UGvVoltageRange As Short
        Public UDVoltageRange As Short
        Public UGMeasRange As Short
        Public RGRange As Short
        Public PulseWidth As Short
        Public VGstatic As Boolean
        Public VDstatic As Boolean
        ''' <summary>
        ''' Valid point count for each row. A row with 0 leaves the interpolation lists empty, so it
        ''' fails the size checks and adds nothing.
        ''' </summary>
        Public DatPktAnz(MaxMeasureRows) As Integer
        Public UD(MaxMeasureRows, MaxMeasurePoints) As Double
        Public UG(MaxMeasureRows, MaxMeasurePoints) As Double
        Public UGv(MaxMeasureRows, MaxMeasurePoints) As Double
        Public RG(MaxMeasureRows, MaxMeasurePoints) As Double
        Public URS(MaxMeasureRows, MaxMeasurePoints) As Double
        Public US(MaxMeasureRows, MaxMeasurePoints) As Double
        Public RS(MaxMeasureRows, MaxMeasurePoints) As Double
        ''' <summary>
        ''' UDs and UGs are saved, loaded and cleared like the raw arrays, but CalcStandard does not
        ''' read them.
        ''' </summary>
        Public UDs(MaxMeasureRows, MaxMeasurePoints) As Double
        Public UGs(MaxMeasureRows, MaxMeasurePoints) As Double
        ''' <summary>
        ''' UBE, UCE, IB and IC are filled only by CalcStandard. Save does not write them, so they
        ''' have to be recomputed after loading.
        ''' </summary>
        Public UBE(MaxMeasureRows, MaxMeasurePoints) As Double
        Public UCE(MaxMeasureRows, MaxMeasurePoints) As Double
        Public IB(MaxMeasureRows, MaxMeasurePoints) As Double
        Public IC(MaxMeasureRows, MaxMeasurePoints) As Double
        ''' <summary>
        ''' File read by Load. The open dialog sets it, or it must already hold a path when Load is
        ''' called with WithDialog False.
        ''' </summary>
        Public PathDataFile As String

        ''' <summary>
        ''' Evaluates IC at a given UCE (UDSi) and UBE (UGSi). Stage one fits UBE and IC against UCE
        ''' for each row and reads both at UDSi, giving one (UBE, IC) pair per row. Stage two fits
        ''' IC against those UBE values and reads it at UGSi. Type "spline" selects Akima and
        ''' "linear" selects linear interpolation. Any other Type, or too few usable rows, returns
        ''' 0.
        ''' </summary>
        Public Function InterpolIDfUdsUgs(UDSi As Double, UGSi As Double, type As String) As Double
            Dim DtPx(MaxMeasurePoints + 1), Dty(MaxMeasurePoints) As Double
            Dim Dtypr1(MaxMeasurePoints), Dtypp1(MaxMeasurePoints) As Double
            Dim Dtypr2(MaxMeasurePoints) As Double
            Dim UDSnt As New List(Of Double)
            Dim UBEnt As New List(Of Double)
            Dim ICnt As New List(Of Double)
            Dim UDS10t As New List(Of Double)
            Dim ID10t As New List(Of Double)
            Dim MI As Integer, Mj As Integer
            Dim SKUBEI As New CubicSpline(DtPx, Dty, Dtypr1, Dtypp1, Dtypr2)
            Dim SKICI As New CubicSpline(DtPx, Dty, Dtypr1, Dtypp1, Dtypr2)
            Dim LineUBEI As New LinearSpline(DtPx, Dty, Dtypr1)
            Dim LineICI As New LinearSpline(DtPx, Dty, Dtypr1)
            Dim erg As Double

            UDS10t.Clear()
            ID10t.Clear()

            ' Stage one: each row 1..MeasParameters adds at most one pair. UDS10t collects the UBE
            ' value and ID10t the IC value.
            For MI = 1 To MeasParameters

                UDSnt.Clear()
                UBEnt.Clear()
                ICnt.Clear()

                For Mj = 1 To DatPktAnz(MI)
                    UDSnt.Add(UCE(MI, Mj))
                    UBEnt.Add(UBE(MI, Mj))
                    ICnt.Add(IC(MI, Mj))
                Next

                If type = "spline" Then
                    ' The Akima fit is only tried when the row has at least 6 points. Shorter rows
                    ' add no pair and so do not count toward stage two.
                    If UDSnt.Count > 5 Then
                        SKUBEI = CubicSpline.InterpolateAkima(UDSnt, UBEnt)
                        SKICI = CubicSpline.InterpolateAkima(UDSnt, ICnt)
                        UDS10t.Add(SKUBEI.Interpolate(UDSi))
                        ID10t.Add(SKICI.Interpolate(UDSi))
                    End If
                End If
                If type = "linear" Then
                    ' A linear fit needs at least 3 points in the row.
                    If UDSnt.Count > 2 Then
                        LineUBEI = LinearSpline.Interpolate(UDSnt, UBEnt)
                        LineICI = LinearSpline.Interpolate(UDSnt, ICnt)
                        UDS10t.Add(LineUBEI.Interpolate(UDSi))
                        ID10t.Add(LineICI.Interpolate(UDSi))
                    End If
                End If
            Next

            ' Stage two: with, e.g., 8 usable rows there are 8 pairs, and IC is read off their
            ' UBE→IC curve at UGSi. With 5 or fewer pairs the result is 0.
            If type = "spline" Then
                If UDS10t.Count > 5 Then
                    SKUBEI = CubicSpline.InterpolateAkima(UDS10t, ID10t)
                    erg = SKUBEI.Interpolate(UGSi)
                Else
                    erg = 0
                End If
            End If
            ' In linear mode stage two needs at least 3 pairs, otherwise the result is 0.
            If type = "linear" Then
                If UDS10t.Count > 2 Then
                    LineUBEI = LinearSpline.Interpolate(UDS10t, ID10t)
                    erg = LineUBEI.Interpolate(UGSi)
                Else
                    erg = 0
                End If
            End If

            Return (erg)
        End Function

        ''' <summary>
        ''' Same two-stage scheme as InterpolIDfUdsUgs with IB in place of UBE. For each row, IB and
        ''' IC are read at UCE = UDSi. IC is then interpolated against the collected IB values at
        ''' IGsi. UBEnt holds IB here.
        ''' </summary>
        Public Function InterpolIDfUceIb(ByVal UDSi As Double, IGsi As Double, Type As String) As Double

            Dim DtPx(MaxMeasurePoints + 1), Dty(MaxMeasurePoints) As Double
            Dim Dtypr1(MaxMeasurePoints), Dtypp1(MaxMeasurePoints) As Double
            Dim Dtypr2(MaxMeasurePoints) As Double
            Dim UCEnt As New List(Of Double)
            Dim UBEnt As New List(Of Double)
            Dim ICnt As New List(Of Double)
            Dim UCEs10mt As New List(Of Double)
            Dim ID10t As New List(Of Double)
            Dim MI As Integer, Mj As Integer
            Dim SKUBEI As New CubicSpline(DtPx, Dty, Dtypr1, Dtypp1, Dtypr2)
            Dim SKICI As New CubicSpline(DtPx, Dty, Dtypr1, Dtypp1, Dtypr2)
            Dim LineUBEI As New LinearSpline(DtPx, Dty, Dtypr1)
            Dim LineICI As New LinearSpline(DtPx, Dty, Dtypr1)
            Dim erg As Double

            UCEs10mt.Clear()
            ID10t.Clear()

            For MI = 1 To MeasParameters

                UCEnt.Clear()
                UBEnt.Clear()
                ICnt.Clear()

                For Mj = 1 To DatPktAnz(MI)
                    UCEnt.Add(UCE(MI, Mj))
                    UBEnt.Add(IB(MI, Mj))
                    ICnt.Add(IC(MI, Mj))
                Next

                If Type = "spline" Then
                    ' Skips rows whose largest UCE is not above half of UDSi. For example, UDSi =
                    ' 10 drops a row that ends at 5 and keeps one that reaches 6, so stage one
                    ' never reads a row far beyond its last measured UCE.
                    If UCEnt.Count > 5 AndAlso UCEnt.Max > UDSi * 0.5 Then
                        SKUBEI = CubicSpline.InterpolateAkima(UCEnt, UBEnt)
                        SKICI = CubicSpline.InterpolateAkima(UCEnt, ICnt)
                        UCEs10mt.Add(SKUBEI.Interpolate(UDSi))
                        ID10t.Add(SKICI.Interpolate(UDSi))
                    End If
                End If
                If Type = "linear" Then
                    If UCEnt.Count > 2 AndAlso UCEnt.Max > UDSi * 0.5 Then
                        LineUBEI = LinearSpline.Interpolate(UCEnt, UBEnt)
                        LineICI = LinearSpline.Interpolate(UCEnt, ICnt)
                        UCEs10mt.Add(LineUBEI.Interpolate(UDSi))
                        ID10t.Add(LineICI.Interpolate(UDSi))
                    End If
                End If
            Next

            ' Fewer than 6 spline pairs or fewer than 3 linear pairs gives 0.
            If Type = "spline" Then
                If UCEs10mt.Count > 5 Then
                    SKUBEI = CubicSpline.InterpolateAkima(UCEs10mt, ID10t)
                    erg = SKUBEI.Interpolate(IGsi)
                Else
                    erg = 0
                End If
            End If
            If Type = "linear" Then
                If UCEs10mt.Count > 2 Then
                    LineUBEI = LinearSpline.Interpolate(UCEs10mt, ID10t)
                    erg = LineUBEI.Interpolate(IGsi)
                Else
                    erg = 0
                End If
            End If

            Return (erg)
        End Function

        ''' <summary>
        ''' Inverse of InterpolIDfUceIb. For each row, IC and IB are read at UCE = UDSi, then IB is
        ''' interpolated against IC at ICsi. UBEnt collects IC and ICnt collects IB.
        ''' </summary>
        Public Function InterpolIbfUceIc(ByVal UDSi As Double, ICsi As Double, Type As String) As Double

            Dim DtPx(MaxMeasurePoints + 1), Dty(MaxMeasurePoints) As Double
            Dim Dtypr1(MaxMeasurePoints), Dtypp1(MaxMeasurePoints) As Double
            Dim Dtypr2(MaxMeasurePoints) As Double
            Dim UCEnt As New List(Of Double)
            Dim UBEnt As New List(Of Double)
            Dim ICnt As New List(Of Double)
            Dim UCEs10mt As New List(Of Double)
            Dim ID10t As New List(Of Double)
            Dim MI As Integer, Mj As Integer
            Dim SKUBEI As New CubicSpline(DtPx, Dty, Dtypr1, Dtypp1, Dtypr2)
            Dim SKICI As New CubicSpline(DtPx, Dty, Dtypr1, Dtypp1, Dtypr2)
            Dim LineUBEI As New LinearSpline(DtPx, Dty, Dtypr1)
            Dim LineICI As New LinearSpline(DtPx, Dty, Dtypr1)
            Dim erg As Double

            UCEs10mt.Clear()
            ID10t.Clear()

            For MI = 1 To MeasParameters

                UCEnt.Clear()
                UBEnt.Clear()
                ICnt.Clear()

                For Mj = 1 To DatPktAnz(MI)
                    UCEnt.Add(UCE(MI, Mj))
                    UBEnt.Add(IC(MI, Mj))
                    ICnt.Add(IB(MI, Mj))
                Next

                If Type = "spline" Then
                    ' Uses the same half-of-UDSi row filter as InterpolIDfUceIb.
                    If UCEnt.Count > 5 AndAlso UCEnt.Max > UDSi * 0.5 Then
                        SKUBEI = CubicSpline.InterpolateAkima(UCEnt, UBEnt)
                        SKICI = CubicSpline.InterpolateAkima(UCEnt, ICnt)
                        UCEs10mt.Add(SKUBEI.Interpolate(UDSi))
                        ID10t.Add(SKICI.Interpolate(UDSi))
                    End If
                End If
                If Type = "linear" Then
                    If UCEnt.Count > 2 AndAlso UCEnt.Max > UDSi * 0.5 Then
                        LineUBEI = LinearSpline.Interpolate(UCEnt, UBEnt)
                        LineICI = LinearSpline.Interpolate(UCEnt, ICnt)
                        UCEs10mt.Add(LineUBEI.Interpolate(UDSi))
                        ID10t.Add(LineICI.Interpolate(UDSi))
                    End If
                End If
            Next

            ' The result is 0 when too few rows passed the size and range checks.
            If Type = "spline" Then
                If UCEs10mt.Count > 5 Then
                    SKUBEI = CubicSpline.InterpolateAkima(UCEs10mt, ID10t)
                    erg = SKUBEI.Interpolate(ICsi)
                Else
                    erg = 0
                End If
            End If
            If Type = "linear" Then
                If UCEs10mt.Count > 2 Then
                    LineUBEI = LinearSpline.Interpolate(UCEs10mt, ID10t)
                    erg = LineUBEI.Interpolate(ICsi)
                Else
                    erg = 0
                End If
            End If

            Return (erg)
        End Function

        ''' <summary>
        ''' For each row, IC and UBE are read at UCE = UDSi, then UBE is interpolated against IC at
        ''' ICsi. UBEnt collects IC and ICnt collects UBE.
        ''' </summary>
        Public Function InterpolUbefUceIc(ByVal UDSi As Double, ICsi As Double, Type As String) As Double

            Dim DtPx(MaxMeasurePoints + 1), Dty(MaxMeasurePoints) As Double
            Dim Dtypr1(MaxMeasurePoints), Dtypp1(MaxMeasurePoints) As Double
            Dim Dtypr2(MaxMeasurePoints) As Double
            Dim UCEnt As New List(Of Double)
            Dim UBEnt As New List(Of Double)
            Dim ICnt As New List(Of Double)
            Dim UCEs10mt As New List(Of Double)
            Dim ID10t As New List(Of Double)
            Dim MI As Integer, Mj As Integer
            Dim SKUBEI As New CubicSpline(DtPx, Dty, Dtypr1, Dtypp1, Dtypr2)
            Dim SKICI As New CubicSpline(DtPx, Dty, Dtypr1, Dtypp1, Dtypr2)
            Dim LineUBEI As New LinearSpline(DtPx, Dty, Dtypr1)
            Dim LineICI As New LinearSpline(DtPx, Dty, Dtypr1)
            Dim erg As Double

            UCEs10mt.Clear()
            ID10t.Clear()

            For MI = 1 To MeasParameters

                UCEnt.Clear()
                UBEnt.Clear()
                ICnt.Clear()

                For Mj = 1 To DatPktAnz(MI)
                    UCEnt.Add(UCE(MI, Mj))
                    UBEnt.Add(IC(MI, Mj))
                    ICnt.Add(UBE(MI, Mj))
                Next

                If Type = "spline" Then
                    ' Same row filter and minimum point counts as the other UCE-based
                    ' interpolations.
                    If UCEnt.Count > 5 AndAlso UCEnt.Max > UDSi * 0.5 Then
                        SKUBEI = CubicSpline.InterpolateAkima(UCEnt, UBEnt)
                        SKICI = CubicSpline.InterpolateAkima(UCEnt, ICnt)
                        UCEs10mt.Add(SKUBEI.Interpolate(UDSi))
                        ID10t.Add(SKICI.Interpolate(UDSi))
                    End If
                End If
                If Type = "linear" Then
                    If UCEnt.Count > 2 AndAlso UCEnt.Max > UDSi * 0.5 Then
                        LineUBEI = LinearSpline.Interpolate(UCEnt, UBEnt)
                        LineICI = LinearSpline.Interpolate(UCEnt, ICnt)
                        UCEs10mt.Add(LineUBEI.Interpolate(UDSi))
                        ID10t.Add(LineICI.Interpolate(UDSi))
                    End If
                End If
            Next

            ' The result is 0 when too few rows passed the filter.
            If Type = "spline" Then
                If UCEs10mt.Count > 5 Then
                    SKUBEI = CubicSpline.InterpolateAkima(UCEs10mt, ID10t)
                    erg = SKUBEI.Interpolate(ICsi)
                Else
                    erg = 0
                End If
            End If
            If Type = "linear" Then
                If UCEs10mt.Count > 2 Then
                    LineUBEI = LinearSpline.Interpolate(UCEs10mt, ID10t)
                    erg = LineUBEI.Interpolate(ICsi)
                Else
                    erg = 0
                End If
            End If

            Return (erg)
        End Function

        ''' <summary>
        ''' Smallest UBE among points where IC exceeds 5e-5. Point 1 of every row is excluded. If no
        ''' point qualifies, the start value 1e6 is returned.
        ''' </summary>
        Public Function DataUBEMin() As Double
            Dim tmin As Double
            Dim I As Integer
            Dim J As Integer


            tmin = 1.0E+06

            ' Scans up to MeasPoints in every row regardless of DatPktAnz, so entries past a row's
            ' valid count are included with whatever values they hold.
            For I = 2 To MeasPoints
                For J = 1 To MeasParameters
                    If (tmin > UBE(J, I)) And (IC(J, I) > 5.0E-05) Then tmin = UBE(J, I)
                Next
            Next

            Return (tmin)
        End Function

        ''' <summary>
        ''' Largest UBE over points 1..MeasPoints and rows 1..MeasParameters, with no current
        ''' condition. It returns -1e6 when either count is 0.
        ''' </summary>
        Public Function DataUBEMax() As Double
            Dim tmax As Double
            Dim I As Integer
            Dim J As Integer

            tmax = -1.0E+06

            For I = 1 To MeasPoints
                For J = 1 To MeasParameters
                    If tmax < UBE(J, I) Then tmax = UBE(J, I)
                Next
            Next

            Return (tmax)
        End Function

        ''' <summary>
        ''' Derives the four quantities for every allocated row and point, not only the rows in use.
        ''' Example: UG 0.7 and URS 0.05 give UBE 0.65. UGv 1.7, UG 0.7 and RG 1000 give IB 0.001.
        ''' URS 0.05 over RS 1, minus that IB, gives IC 0.049.
        ''' </summary>
        Public Sub CalcStandard()
            Dim RowIndex As Integer, PtsIndex As Integer

            For RowIndex = 1 To MaxMeasureRows
                For PtsIndex = 1 To MaxMeasurePoints

                    UBE(RowIndex, PtsIndex) = UG(RowIndex, PtsIndex) - URS(RowIndex, PtsIndex)
                    UCE(RowIndex, PtsIndex) = UD(RowIndex, PtsIndex) - US(RowIndex, PtsIndex)

                    ' IB must be computed before IC, which subtracts it. Points with RG or RS of
                    ' 0, as Clear leaves them, give NaN or infinity in Double arithmetic rather
                    ' than an exception.
                    IB(RowIndex, PtsIndex) = (UGv(RowIndex, PtsIndex) - UG(RowIndex, PtsIndex)) / RG(RowIndex, PtsIndex)
                    IC(RowIndex, PtsIndex) = URS(RowIndex, PtsIndex) / RS(RowIndex, PtsIndex) - IB(RowIndex, PtsIndex)
                Next

                ' Runs once per row to keep the UI responsive during the 250 by 500 pass.
                Application.DoEvents()
            Next
        End Sub

        ''' <summary>
        ''' Writes the record to a file chosen by the user, in the fixed order that Load reads back
        ''' line by line. Cancelling the dialog writes nothing.
        ''' </summary>
        Public Sub Save()
            Dim RowIndex As Integer, PtsIndex As Integer
            Dim SaveFileNum As Integer
            Dim Filename As String

            SaveFileNum = FreeFile()

            ' The default name is Component plus CompCnt padded to five digits. For example,
            ' Component T1 and CompCnt 12 give T1_00012.KLS.
            KennLinienSchreiber.SaveFileDialog1.FileName = Me.Component & Format(Me.CompCnt, "_00000") & ".KLS"
            If KennLinienSchreiber.SaveFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return

            Filename = KennLinienSchreiber.SaveFileDialog1.FileName

            FileOpen(SaveFileNum, Filename, OpenMode.Output, OpenAccess.Write)

            ' Strings are written with PrintLine, unquoted, so LineInput gets them back unchanged.
            ' Numbers and booleans use WriteLine, which writes booleans as #TRUE# or #FALSE#.
            PrintLine(SaveFileNum, Me.MeasType)
            PrintLine(SaveFileNum, Me.Component)
            WriteLine(SaveFileNum, Me.CompCnt)
            ' Both array bounds are stored, but Load skips these two lines and relies on the
            ' declared sizes.
            WriteLine(SaveFileNum, MaxMeasurePoints)
            WriteLine(SaveFileNum, MaxMeasureRows)
            WriteLine(SaveFileNum, Me.MeasPoints)
            WriteLine(SaveFileNum, Me.MeasParameters)
            WriteLine(SaveFileNum, Me.UDmin)
            WriteLine(SaveFileNum, Me.UDmax)
            WriteLine(SaveFileNum, Me.ISmax)
            WriteLine(SaveFileNum, Me.UGmin)
            WriteLine(SaveFileNum, Me.UGmax)
            WriteLine(SaveFileNum, Me.IGmax)
            WriteLine(SaveFileNum, Me.PtotMess)

            WriteLine(SaveFileNum, Me.ParaAnz)
            WriteLine(SaveFileNum, Me.UGvVoltageRange)
            WriteLine(SaveFileNum, Me.UGMeasRange)
            WriteLine(SaveFileNum, Me.RGRange)
            WriteLine(SaveFileNum, Me.PulseWidth)
            WriteLine(SaveFileNum, Me.VGstatic)
            WriteLine(SaveFileNum, Me.VDstatic)

            ' All 250 point counts are written, including those of unused rows.
            For RowIndex = 1 To MaxMeasureRows
                WriteLine(SaveFileNum, Me.DatPktAnz(RowIndex))
            Next

            ' Writes nine raw values for each of the 125,000 points: 1,125,000 lines after the 21
            ' header lines and 250 count lines. Load reads the values in exactly this order.
            For RowIndex = 1 To MaxMeasureRows
                For PtsIndex = 1 To MaxMeasurePoints
                    WriteLine(SaveFileNum, Me.UD(RowIndex, PtsIndex))
                    WriteLine(SaveFileNum, Me.UG(RowIndex, PtsIndex))
                    WriteLine(SaveFileNum, Me.UGv(RowIndex, PtsIndex))
                    WriteLine(SaveFileNum, Me.RG(RowIndex, PtsIndex))
                    WriteLine(SaveFileNum, Me.URS(RowIndex, PtsIndex))
                    WriteLine(SaveFileNum, Me.RS(RowIndex, PtsIndex))
                    WriteLine(SaveFileNum, Me.US(RowIndex, PtsIndex))
                    WriteLine(SaveFileNum, Me.UDs(RowIndex, PtsIndex))
                    WriteLine(SaveFileNum, Me.UGs(RowIndex, PtsIndex))
                Next

                Application.DoEvents()
            Next
            FileClose(SaveFileNum)
        End Sub

        ''' <summary>
        ''' Reads a file written by Save into this instance, field by field in Save's order. It ends
        ''' with CalcStandard so the derived arrays match the loaded raw data.
        ''' </summary>
        Public Sub Load(WithDialog As Boolean)
            Dim RowIndex As Integer, PtsIndex As Integer
            Dim LoadFileNum As Integer

            If WithDialog Then
                If KennLinienSchreiber.OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return
                Me.PathDataFile = KennLinienSchreiber.OpenFileDialog1.FileName
            End If

            ' Resets the module-level DUTErg instance before anything is read.
            DUTErg.Clear()

            LoadFileNum = FreeFile()


            FileOpen(LoadFileNum, Me.PathDataFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

            Me.MeasType = LineInput(LoadFileNum)
            Me.Component = LineInput(LoadFileNum)
            ' Val reads the leading number of a line and gives 0 for text it cannot parse, so a
            ' malformed line becomes 0 instead of raising an error.
            Me.CompCnt = CInt(Val(LineInput(LoadFileNum)))
            ' Skips the two stored array bounds.
            LineInput(LoadFileNum)
            LineInput(LoadFileNum)
            Me.MeasPoints = CShort(Val(LineInput(LoadFileNum)))
            Me.MeasParameters = CShort(Val(LineInput(LoadFileNum)))
            Me.UDmin = Val(LineInput(LoadFileNum))
            Me.UDmax = Val(LineInput(LoadFileNum))
            Me.ISmax = Val(LineInput(LoadFileNum))
            Me.UGmin = Val(LineInput(LoadFileNum))
            Me.UGmax = Val(LineInput(LoadFileNum))
            Me.IGmax = Val(LineInput(LoadFileNum))
            Me.PtotMess = Val(LineInput(LoadFileNum))

            Me.ParaAnz = CShort(Val(LineInput(LoadFileNum)))
            Me.UGvVoltageRange = CShort(Val(LineInput(LoadFileNum)))
            Me.UGMeasRange = CShort(Val(LineInput(LoadFileNum)))
            Me.RGRange = CShort(Val(LineInput(LoadFileNum)))
            Me.PulseWidth = CShort(Val(LineInput(LoadFileNum)))
            ' Strips the # marks that WriteLine puts around a boolean so CBool receives TRUE or
            ' FALSE.
            Me.VGstatic = CBool(LineInput(LoadFileNum).Replace("#", ""))
            Me.VDstatic = CBool(LineInput(LoadFileNum).Replace("#", ""))

            ' Reads 250 counts, then the nine values per point, matching Save's layout line for
            ' line.
            For RowIndex = 1 To MaxMeasureRows
                Me.DatPktAnz(RowIndex) = CInt(Val(LineInput(LoadFileNum)))
            Next

            For RowIndex = 1 To MaxMeasureRows
                For PtsIndex = 1 To MaxMeasurePoints
                    Me.UD(RowIndex, PtsIndex) = Val(LineInput(LoadFileNum))
                    Me.UG(RowIndex, PtsIndex) = Val(LineInput(LoadFileNum))
                    Me.UGv(RowIndex, PtsIndex) = Val(LineInput(LoadFileNum))
                    Me.RG(RowIndex, PtsIndex) = Val(LineInput(LoadFileNum))
                    Me.URS(RowIndex, PtsIndex) = Val(LineInput(LoadFileNum))
                    Me.RS(RowIndex, PtsIndex) = Val(LineInput(LoadFileNum))
                    Me.US(RowIndex, PtsIndex) = Val(LineInput(LoadFileNum))
                    Me.UDs(RowIndex, PtsIndex) = Val(LineInput(LoadFileNum))
                    Me.UGs(RowIndex, PtsIndex) = Val(LineInput(LoadFileNum))
                Next
                Application.DoEvents()

            Next
            FileClose(LoadFileNum)

            ' Recomputes UBE, UCE, IB and IC, which the file does not contain.
            CalcStandard()
        End Sub

        ''' <summary>
        ''' Zeroes the range settings, point counts and raw arrays, and sets PulseWidth to 200. The
        ''' header text, the min/max limits, MeasPoints, MeasParameters and the derived arrays keep
        ''' their values.
        ''' </summary>
        Public Sub Clear()
            Dim RowIndex As Short, PtsIndex As Short

            Me.PtotMess = 0
            Me.ParaAnz = 0
            Me.UGvVoltageRange = 0
            Me.UGMeasRange = 0
            Me.RGRange = 0
            Me.PulseWidth = 200

            For RowIndex = 1 To MaxMeasureRows
                DatPktAnz(RowIndex) = 0
            Next

            For RowIndex = 1 To MaxMeasureRows
                For PtsIndex = 1 To MaxMeasurePoints
                    Me.UD(RowIndex, PtsIndex) = 0
                    Me.UG(RowIndex, PtsIndex) = 0
                    Me.UGv(RowIndex, PtsIndex) = 0
                    Me.RG(RowIndex, PtsIndex) = 0
                    Me.URS(RowIndex, PtsIndex) = 0
                    Me.RS(RowIndex, PtsIndex) = 0
                    Me.US(RowIndex, PtsIndex) = 0
                    Me.UDs(RowIndex, PtsIndex) = 0
                    Me.UGs(RowIndex, PtsIndex) = 0
                Next
            Next

        End Sub

        ''' <summary>
        ''' Writes two blocks to the protocol window, one line per row with DatPktAnz values each.
        ''' The first block lists UCE in 00.000 format and the second UBE in 0.000 format, both
        ''' under the same header text.
        ''' </summary>
        Public Sub PrintDataMatrix()
            Dim I As Integer, j As Integer
            Dim s As String

            s = "UD(MaxMeasureRows, MaxMeasurePoints)"
            FRM_Protokoll.AddLine(s)

            For I = 1 To MeasParameters
                s = ""
                For j = 1 To DatPktAnz(I)
                    s = s & Format(UCE(I, j), " 00.000 ")
                Next
                FRM_Protokoll.AddLine(s)
            Next
            FRM_Protokoll.AddLine("  ")


            s = "UD(MaxMeasureRows, MaxMeasurePoints)"
            FRM_Protokoll.AddLine(s)
            For I = 1 To MeasParameters
                s = ""
                For j = 1 To DatPktAnz(I)
                    s = s & Format(UBE(I, j), " 0.000 ")
                Next
                FRM_Protokoll.AddLine(s)
            Next
        End Sub

    End Class


    ''' <summary>
    ''' Results for two components, indexed (component 1..2, curve 1..UDMaxAnz, point 1..IDMaxAnz).
    ''' The counts must stay within 10 and 100 to fit the arrays.
    ''' </summary>
    Public Class Class_MatchErg
        Public IDMaxAnz As Integer
        Public UDMaxAnz As Integer
        Public ID(2, 10, 100) As Double
        Public UGS(2, 10, 100) As Double
        Public UDS(2, 10, 100) As Double
        Public Beta(2, 10, 100) As Double
        Public ComponentNum(2) As Integer


        ''' <summary>
        ''' Scans both components over the used curve and point ranges. It returns -1e23 when either
        ''' count is 0.
        ''' </summary>
        Public Function MaxID() As Double
            Dim max As Double
            Dim IDi As Integer
            Dim UDSi As Integer
            Dim i As Integer
            max = -1.0E+23

            For i = 1 To 2
                For UDSi = 1 To UDMaxAnz
                    For IDi = 1 To IDMaxAnz
                        If ID(i, UDSi, IDi) > max Then
                            max = ID(i, UDSi, IDi)
                        End If
                    Next
                Next
            Next

            Return (max)
        End Function

        ''' <summary>
        ''' Same scan as MaxID. It returns 1e23 when nothing is scanned.
        ''' </summary>
        Public Function MinID() As Double
            Dim min As Double
            Dim IDi As Integer
            Dim UDSi As Integer
            Dim i As Integer
            min = 1.0E+23

            For i = 1 To 2
                For UDSi = 1 To UDMaxAnz
                    For IDi = 1 To IDMaxAnz
                        If ID(i, UDSi, IDi) < min Then
                            min = ID(i, UDSi, IDi)
                        End If
                    Next
                Next
            Next
            Return (min)
        End Function

        ''' <summary>
        ''' Same scan over UGS. The sentinel -1e23 comes back when either count is 0.
        ''' </summary>
        Public Function MaxUgs() As Double
            Dim max As Double
            Dim IDi As Integer
            Dim UDSi As Integer
            Dim i As Integer
            max = -1.0E+23

            For i = 1 To 2
                For UDSi = 1 To UDMaxAnz
                    For IDi = 1 To IDMaxAnz
                        If UGS(i, UDSi, IDi) > max Then
                            max = UGS(i, UDSi, IDi)
                        End If
                    Next
                Next
            Next

            Return (max)
        End Function

        ''' <summary>
        ''' Same scan over UGS for the minimum, with 1e23 as the empty result.
        ''' </summary>
        Public Function MinUgs() As Double
            Dim min As Double
            Dim IDi As Integer
            Dim UDSi As Integer
            Dim i As Integer
            min = 1.0E+23

            For i = 1 To 2
                For UDSi = 1 To UDMaxAnz
                    For IDi = 1 To IDMaxAnz
                        If UGS(i, UDSi, IDi) < min Then
                            min = UGS(i, UDSi, IDi)
                        End If
                    Next
                Next
            Next
            Return (min)
        End Function
    End Class

    Public Class Class_MatchBestList
        Public Type As String
        Public Err(200, 200) As Double
        Public dIdss10V(200, 200) As Double
    End Class

    ''' <summary>
    ''' Series of X/Y pairs stored at indices 1..DatAnz, with room for up to 1000. Index 0 is not
    ''' used by these routines.
    ''' </summary>
    Public Class Class_PunktReihe

        Public X(1000) As Double
        Public Y(1000) As Double
        Public DatAnz As Integer
        Public YAnz As Integer

        ''' <summary>
        ''' Bubble sort by ascending X that moves each Y with its X. Passes repeat until one makes
        ''' no swap. Example: X = 3,1,2 becomes 1,3,2 after the first pass and 1,2,3 after the
        ''' second, and the third pass confirms the order.
        ''' </summary>
        Public Sub SortX()
            Dim idx As Integer
            Dim ok As Boolean
            Dim dummx As Double, dummy As Double

            Do
                ok = True
                For idx = DatAnz To 2 Step -1
                    If X(idx) < X(idx - 1) Then
                        dummx = X(idx)
                        X(idx) = X(idx - 1)
                        X(idx - 1) = dummx
                        dummy = Y(idx)
                        Y(idx) = Y(idx - 1)
                        Y(idx - 1) = dummy
                        ok = False
                    End If
                Next

            Loop Until ok
        End Sub


        ''' <summary>
        ''' Returns -1e6 when DatAnz is 0 or every X is below -1e6.
        ''' </summary>
        Public Function MaxX() As Double
            Dim tmax As Double
            Dim I As Integer

            tmax = -1.0E+06

            For I = 1 To DatAnz
                If tmax < X(I) Then tmax = X(I)
            Next

            Return (tmax)
        End Function

        ''' <summary>
        ''' Returns 1e6 when DatAnz is 0 or every X is above 1e6.
        ''' </summary>
        Public Function MinX() As Double
            Dim tmin As Double
            Dim I As Integer

            tmin = 1.0E+06

            For I = 1 To DatAnz
                If tmin > X(I) Then tmin = X(I)
            Next

            Return (tmin)
        End Function

        ''' <summary>
        ''' Same sentinel behaviour as MaxX, applied to Y.
        ''' </summary>
        Public Function MaxY() As Double
            Dim tmax As Double
            Dim I As Integer

            tmax = -1.0E+06

            For I = 1 To DatAnz
                If tmax < Y(I) Then tmax = Y(I)
            Next

            Return (tmax)
        End Function

        ''' <summary>
        ''' Same sentinel behaviour as MinX, applied to Y.
        ''' </summary>
        Public Function MinY() As Double
            Dim tmin As Double
            Dim I As Integer

            tmin = 1.0E+06

            For I = 1 To DatAnz
                If tmin > Y(I) Then tmin = Y(I)
            Next

            Return (tmin)
        End Function

    End Class


    Public Const CCR_HW_version As Short = 2

    Public InitData As New Class_InitData
    ''' <summary>
    ''' Shared instance that Load, InitGlobalVariables and the rest of the program act on.
    ''' </summary>
    Public DUTErg As New Class_DUTErg

    Public SerialPortNums(256) As Short

    ''' <summary>
    ''' Shared calibration. Class_CALData.Clear writes to this instance.
    ''' </summary>
    Public CalData As New Class_CALData

    Public HW_version As String


    Public Const cDebugLevel As Short = 0

    ''' <summary>
    ''' Clears ComConnectedFlg, resets calibration to identity and zeroes three of DUTErg's range
    ''' selectors. Unlike InitStatus, it calls none of the Bef_ routines.
    ''' </summary>
    Public Sub InitGlobalVariables()
        ComConnectedFlg = False

        CalData.Clear()

        With DUTErg
            .UGMeasRange = 0
            .UGvVoltageRange = 0
            .RGRange = 0
        End With
    End Sub

    ''' <summary>
    ''' Calls the three range setters first and then the UD and UGv setters, each with 0.
    ''' </summary>
    Public Sub InitStatus()
        Bef_SetUGvVoltageRange(0)
        Bef_SetUGMeasRange(0)
        Bef_SetRG(0)
        Bef_SetUD(0)
        Bef_SetUGv(0)
    End Sub

    Public Sub LoadSettings()

        Calibration.LoadCalData()

    End Sub


    ''' <summary>
    ''' Gain and offset values for each range, plus two piecewise-linear correction tables. In each
    ''' table, row 1 holds input values in ascending order and row 2 the corrected values, in
    ''' columns 1..length.
    ''' </summary>
    Public Class Class_CALData
        Public UDOffsR1 As Double
        Public UDAmpR1 As Double
        Public UDOffsR0 As Double
        Public UDAmpR0 As Double
        Public UDOffsR2 As Double
        Public UDAmpR2 As Double
        Public UGOffsR1 As Double
        Public UGAmpR1 As Double
        Public UGOffsR0 As Double
        Public UGAmpR0 As Double
        Public UGvOffsR1 As Double
        Public UGvAmpR1 As Double
        Public UGvOffsR0 As Double
        Public UGvAmpR0 As Double
        Public URSOffs As Double
        Public URSAmp As Double
        Public USOffsR0 As Double
        Public USAmpR0 As Double
        Public USOffsR1 As Double
        Public USAmpR1 As Double

        'Faktor und Offset Widerstandsmessung

        Public Const UDR0factor As Double = 0.00007324#
        ''' <summary>
        ''' Each range factor is ten times the factor of the range below it.
        ''' </summary>
        Public Const UDR1factor As Double = 0.0007324#
        Public Const UDR2factor As Double = 0.007324#
        Public Const UGR0factor As Double = 0.00007324#
        Public Const UGR1factor As Double = 0.0007324#
        Public Const UGvR0factor As Double = 0.00007324#
        Public Const UGvR1factor As Double = 0.0007324#
        Public Const URSfactor As Double = 0.000000732#
        Public Const USfactor As Double = 0.00000732#


        ''' <summary>
        ''' The lookups index columns 1, 2, length-1 and length, so the length must be at least 2.
        ''' </summary>
        Public UDCalTableLength As Integer
        Public UDCalTable(2, 1000) As Double
        Public UGvCalTableLength As Integer
        Public UGvCalTable(2, 1000) As Double


        ''' <summary>
        ''' Corrects UD by linear interpolation in UDCalTable. Between entries it interpolates;
        ''' outside the table it extends the first or last segment.
        ''' </summary>
        Public Function UDGLookUpErrorCorrection(ByVal UD As Double) As Double
            Dim I As Integer
            Dim erg As Double

            I = 0

            ' Below the first entry, extrapolates along the first segment. With the default
            ' identity table, UD -12 gives -12.
            If UD <= UDCalTable(1, 1) Then
                erg = UDCalTable(2, 1) + (UDCalTable(2, 2) - UDCalTable(2, 1)) / (UDCalTable(1, 2) - UDCalTable(1, 1)) * (UD - UDCalTable(1, 1))
            Else
                ' At or above the last entry, extrapolates along the last segment.
                If UD >= UDCalTable(1, UDCalTableLength) Then
                    erg = UDCalTable(2, UDCalTableLength - 1) + (UDCalTable(2, UDCalTableLength) - UDCalTable(2, UDCalTableLength - 1)) / (UDCalTable(1, UDCalTableLength) - UDCalTable(1, UDCalTableLength - 1)) * (UD - UDCalTable(1, UDCalTableLength - 1))
                Else
                    Do
                        I = I + 1
                    Loop Until UDCalTable(1, I) >= UD
                    ' Example: with entries (0, 0) and (10, 11), UD 4 gives 0 + 11 / 10 * 4 = 4.4.
                    erg = UDCalTable(2, I - 1) + (UDCalTable(2, I) - UDCalTable(2, I - 1)) / (UDCalTable(1, I) - UDCalTable(1, I - 1)) * (UD - UDCalTable(1, I - 1))
                End If
            End If

            Return (erg)
        End Function

        ''' <summary>
        ''' Same lookup and extrapolation as UDGLookUpErrorCorrection, applied to UGvCalTable.
        ''' </summary>
        Public Function UGvGLookUpErrorCorrection(ByVal UD As Double) As Double
            Dim I As Integer
            Dim erg As Double

            I = 0

            If UD <= UGvCalTable(1, 1) Then
                erg = UGvCalTable(2, 1) + (UGvCalTable(2, 2) - UGvCalTable(2, 1)) / (UGvCalTable(1, 2) - UGvCalTable(1, 1)) * (UD - UGvCalTable(1, 1))
            Else
                If UD >= UGvCalTable(1, UGvCalTableLength) Then
                    erg = UGvCalTable(2, UGvCalTableLength - 1) + (UGvCalTable(2, UGvCalTableLength) - UGvCalTable(2, UGvCalTableLength - 1)) / (UGvCalTable(1, UGvCalTableLength) - UGvCalTable(1, UGvCalTableLength - 1)) * (UD - UGvCalTable(1, UGvCalTableLength - 1))
                Else
                    Do
                        I = I + 1
                    Loop Until UGvCalTable(1, I) >= UD
                    erg = UGvCalTable(2, I - 1) + (UGvCalTable(2, I) - UGvCalTable(2, I - 1)) / (UGvCalTable(1, I) - UGvCalTable(1, I - 1)) * (UD - UGvCalTable(1, I - 1))
                End If
            End If

            Return (erg)
        End Function

        ''' <summary>
        ''' Resets the module-level CalData to gain 1 and offset 0, and gives each table two entries
        ''' from -10 to 10. With those tables both lookups return their input unchanged.
        ''' </summary>
        Public Sub Clear()
            Dim i As Integer
            Dim j As Integer

            CalData.UDAmpR1 = 1
            CalData.UDOffsR1 = 0
            CalData.UDAmpR0 = 1
            CalData.UDOffsR0 = 0
            CalData.UDAmpR2 = 1
            CalData.UDOffsR2 = 0
            CalData.UGAmpR1 = 1
            CalData.UGOffsR1 = 0
            CalData.UGAmpR0 = 1
            CalData.UGOffsR0 = 0
            CalData.UGvAmpR1 = 1
            CalData.UGvOffsR1 = 0
            CalData.UGvAmpR0 = 1
            CalData.UGvOffsR0 = 0
            CalData.URSAmp = 1
            CalData.URSOffs = 0
            CalData.USOffsR0 = 0
            CalData.USAmpR0 = 1
            CalData.USOffsR1 = 0
            CalData.USAmpR1 = 1

            ' Zeroes columns 1..500 of both tables.
            For i = 1 To 2
                For j = 1 To 500
                    CalData.UDCalTable(i, j) = 0
                    CalData.UGvCalTable(i, j) = 0
                Next
            Next

            CalData.UDCalTableLength = 2
            CalData.UDCalTable(1, 1) = -10
            CalData.UDCalTable(2, 1) = -10
            CalData.UDCalTable(1, 2) = 10
            CalData.UDCalTable(2, 2) = 10

            CalData.UGvCalTableLength = 2
            CalData.UGvCalTable(1, 1) = -10
            CalData.UGvCalTable(2, 1) = -10
            CalData.UGvCalTable(1, 2) = 10
            CalData.UGvCalTable(2, 2) = 10
        End Sub

    End Class

    Public Class Class_AxisSkal
        Public Min As Double
        Public Max As Double
        Public MainInterval As Double
        Public SubInterval As Double
        Public MinH As Double
        Public MaxH As Double
    End Class

    Public Class Class_TestData
        Public UDsoll As Double
        Public UGvsoll As Double

    End Class

    Public Structure Struc_Diag
        Public width As Integer
        Public height As Integer
        Public PosX As Integer
        Public PosY As Integer
    End Structure

    ''' <summary>
    ''' Cached icon, extracted once and reused by SetAppIcon for each form.
    ''' </summary>
    Private AppIcon As Icon

    ''' <summary>
    ''' Gives the form the icon of the running executable, extracting it only on the first call. Any
    ''' exception is caught and ignored, and the form keeps its current icon.
    ''' </summary>
    Public Sub SetAppIcon(ByVal Frm As Form)
        Try
            If AppIcon Is Nothing Then AppIcon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
            Frm.Icon = AppIcon
        Catch ex As Exception

        End Try
    End Sub


    Public i64SystemTimer1m As Long

    ''' <summary>
    ''' Set to False by InitGlobalVariables.
    ''' </summary>
    Public ComConnectedFlg As Boolean
End Module
#Enable Warning BC42105 ' Funktion setzt nicht alle Codepfade einen Wert zurück
