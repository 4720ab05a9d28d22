' Ranks measured parts for pairing: the user picks a set of characteristic files, then each file
' is compared with every later file and its closest partner is listed. SelsectFilesToMatch must
' run first, since it fills the module-level file list, last index and Matchtype that
' MatchAllInFolder reads. MatchAllInFolder copies the working-point ranges and the target
' weighting from Form_MatchInfo into module fields. It then runs one parallel task per first file,
' and each task writes only its own slot of a shared string array, which is printed in index
' order.
Imports System.Math
Imports MathNet.Numerics

Module Match

    Private PathDataFile() As String
    ''' <summary>
    ''' Index of the last selected file, one less than the count; it stays 0 until files are
    ''' selected.
    ''' </summary>
    Private MaxFiles As Integer
    Dim Matchtype As String
    Dim vdsmin As Double
    Dim vdsmax As Double
    Dim Idmin As Double
    Dim Idmax As Double
    ''' <summary>
    ''' Weight given to the beta spread in the pair score; the voltage spread gets 1 minus this.
    ''' </summary>
    Dim MatchTarget As Double

    Public Sub SelsectFilesToMatch()

        Dim DUT As New GlobalDefinitions.Class_DUTErg

        KennLinienSchreiber.OpenFileDialog1.Multiselect = True
        KennLinienSchreiber.OpenFileDialog1.Title = "Select Files for Match"
        ' On cancel the previous file list and Matchtype are kept; Multiselect is switched off
        ' again on both exits, leaving the shared dialog in single-select mode.
        If KennLinienSchreiber.OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            KennLinienSchreiber.OpenFileDialog1.Multiselect = False
            Return
        End If
        PathDataFile = KennLinienSchreiber.OpenFileDialog1.FileNames
        KennLinienSchreiber.OpenFileDialog1.Multiselect = False
        ' With five files selected this is 4; MatchAllInFolder uses it both as the array bound and
        ' as the loop limit.
        MaxFiles = PathDataFile.Length - 1

        ' Only the first file sets Matchtype.
        DUT.PathDataFile = PathDataFile(0)
        DUT.Load(False)
        Matchtype = DUT.MeasType
        Form_MatchInfo.TB_Type.Text = Matchtype
        Form_MatchInfo.TB_Count.Text = Str(PathDataFile.Length)

    End Sub

    Public Sub MatchAllInFolder()

        Dim Fnr As Int16
        Fnr = FreeFile()

        ' The slider value is divided by four, so a value of 2 gives 0.5 and weights both spreads
        ' equally in the score below.
        MatchTarget = Val(Form_MatchInfo.TB_SelectVbBeta.Value) / 4.0

        'Vds range
        vdsmin = Val(Form_MatchInfo.TB_WP_Vmin.Text)
        vdsmax = Val(Form_MatchInfo.TB_WP_Vmax.Text)

        Idmin = Val(Form_MatchInfo.TB_WP_Imin.Text)
        Idmax = Val(Form_MatchInfo.TB_WP_Imax.Text)

        ' create array for match list
        Dim strMatchList(MaxFiles) As String

        ' Parallel.For excludes its upper bound, so L1 runs from 0 to MaxFiles-1 and the last file
        ' appears only as a partner. Each task owns its DUT and Match objects and writes only
        ' strMatchList(L1), while the module fields are only read.
        Parallel.For(0, MaxFiles, Sub(L1)
                                      Dim DUT1 As New GlobalDefinitions.Class_DUTErg
                                      Dim DUT2 As New GlobalDefinitions.Class_DUTErg
                                      Dim Match As New GlobalDefinitions.Class_MatchErg
                                      Dim off As Double
                                      Dim dbet As Double
                                      ' Starts far above any real score, so the first partner is
                                      ' always taken as the best so far.
                                      Dim offmin As Double = 10.0 ^ 23.0
                                      Dim OffminL As Double
                                      Dim dbetminL As Double
                                      'Paths auf DUTy setzen

                                      For L2 As Integer = (L1 + 1) To MaxFiles

                                          ' Both files are reloaded for every partner and Match's
                                          ' arrays are overwritten each time, so after the loop
                                          ' only ComponentNum, OffminL and dbetminL describe the
                                          ' best pair.
                                          DUT1.PathDataFile = PathDataFile(L1)
                                          DUT2.PathDataFile = PathDataFile(L2)
                                          DUT1.Load(False)
                                          DUT2.Load(False)


                                          off = 0.0
                                          dbet = 0.0
                                          Dim IDOb As Integer = 0
                                          Dim IDObj As Integer

                                          Dim UGStart As Double
                                          ' FET types start the search at the midpoint of the
                                          ' first part's gate range and bipolar types at 0.650.
                                          ' Any other Matchtype leaves UGStart at 0, so the step
                                          ' is 0 and the search returns 0 after one pass.
                                          If Matchtype = "N J-FET" Then UGStart = (DUT1.UGmax + DUT1.UGmin) / 2.0
                                          If Matchtype = "P J-FET" Then UGStart = (DUT1.UGmax + DUT1.UGmin) / 2.0
                                          If Matchtype = "N MOSFET" Then UGStart = (DUT1.UGmax + DUT1.UGmin) / 2.0
                                          If Matchtype = "P MOSFET" Then UGStart = (DUT1.UGmax + DUT1.UGmin) / 2.0
                                          If Matchtype = "NPN Transistor" Then UGStart = 0.650
                                          If Matchtype = "PNP Transistor" Then UGStart = 0.650

                                          'VDS Schleife
                                          Dim UDStart As Double
                                          ' Steps of a sixth and a tenth give seven drain voltages
                                          ' and eleven currents in mA, 77 points per pair when the
                                          ' steps land exactly; equal bounds give one of each.
                                          For UDStart = vdsmin To vdsmax Step If(vdsmax <> vdsmin, (vdsmax - vdsmin) / 6.0#, 1.0#)

                                              Const NumberIDLoops As Int16 = 10

                                              ' IDOb counts drain voltages and IDObj counts
                                              ' currents within one drain voltage; both are
                                              ' 1-based indexes into Match's arrays.
                                              IDOb += 1
                                              IDObj = 0

                                              'ID Schleife
                                              Dim IDStart As Double
                                              ' IDStart is in mA: it is compared with the
                                              ' interpolated current times 1000 and stored divided
                                              ' by 1000.
                                              For IDStart = Idmin To Idmax Step If(Idmax <> Idmin, (Idmax - Idmin) / NumberIDLoops, 1.0#)

                                                  Dim UGS As Double
                                                  Dim UGSDiff As Double


                                                  IDObj += 1
                                                  '********************************************************************
                                                  '1
                                                  UGS = UGStart
                                                  ' Bisection on UGS: step down when the interpolated
                                                  ' current exceeds the target, otherwise step up,
                                                  ' halving the step on each pass. It assumes the
                                                  ' current rises with UGS and can only reach values
                                                  ' between 0 and twice UGStart. From 0.650 the steps
                                                  ' go 0.325, 0.1625 and so on, and the search stops
                                                  ' after 12 passes, once the step is at or below
                                                  ' 0.0001.
                                                  UGSDiff = Abs(UGS / 2.0#)
                                                  Do
                                                      If DUT1.InterpolIDfUdsUgs(UDStart, UGS, "linear") * 1000.0 > IDStart Then
                                                          UGS = UGS - UGSDiff
                                                      Else
                                                          UGS = UGS + UGSDiff
                                                      End If
                                                      UGSDiff = UGSDiff / 2.0#

                                                  Loop Until (UGSDiff <= (1 / 10000.0#))

                                                  Match.ID(1, IDOb, IDObj) = IDStart / 1000.0#
                                                  Match.UGS(1, IDOb, IDObj) = UGS
                                                  Match.UDS(1, IDOb, IDObj) = UDStart
                                                  ' Beta is the target current in A divided by
                                                  ' DUT1.InterpolIbfUceIc at the same voltage and
                                                  ' current.
                                                  Match.Beta(1, IDOb, IDObj) = (IDStart / 1000.0#) / DUT1.InterpolIbfUceIc(UDStart, (IDStart / 1000.0#), "linear")


                                                  '2
                                                  UGS = UGStart
                                                  ' Same search for the second part, started from
                                                  ' DUT1's UGStart so both parts are solved from the
                                                  ' same point.
                                                  UGSDiff = Abs(UGS / 2.0#)
                                                  Do
                                                      If DUT2.InterpolIDfUdsUgs(UDStart, UGS, "linear") * 1000.0 > IDStart Then
                                                          UGS = UGS - UGSDiff
                                                      Else
                                                          UGS = UGS + UGSDiff
                                                      End If
                                                      UGSDiff = UGSDiff / 2.0#

                                                  Loop Until (UGSDiff <= (1 / 10000.0#))

                                                  Match.ID(2, IDOb, IDObj) = IDStart / 1000.0#
                                                  Match.UGS(2, IDOb, IDObj) = UGS
                                                  Match.UDS(2, IDOb, IDObj) = UDStart
                                                  Match.Beta(2, IDOb, IDObj) = (IDStart / 1000.0#) / DUT2.InterpolIbfUceIc(UDStart, (IDStart / 1000.0#), "linear")

                                                  '********************************************************************

                                                  off += Abs(Match.UGS(2, IDOb, IDObj) - Match.UGS(1, IDOb, IDObj)) * 1000.0#
                                                  dbet += Abs((Match.Beta(2, IDOb, IDObj) / Match.Beta(1, IDOb, IDObj)) - 1.0#) * 100.0#


                                              Next IDStart
                                              Match.IDMaxAnz = IDObj
                                          Next UDStart
                                          Match.UDMaxAnz = IDOb

                                          Dim sum As Double
                                          ' Averages over all points; IDObj holds the count from
                                          ' the last drain-voltage pass, which equals every pass
                                          ' because the current range is the same for each.
                                          off = (off / IDObj / IDOb)
                                          dbet = (dbet / IDObj / IDOb)


                                          'Matchtarget
                                          sum = off * 1.0 * (1.0 - MatchTarget) + dbet * 0.1 * MatchTarget

                                          ' The score mixes both averages by MatchTarget, with
                                          ' beta scaled by 0.1: off 2 mV, dbet 5 % and MatchTarget
                                          ' 0.5 give 2*0.5 + 5*0.1*0.5 = 1.25. Only a strictly
                                          ' lower score replaces the best, so on ties the earlier
                                          ' partner stays.
                                          If sum < offmin Then
                                              OffminL = off
                                              dbetminL = dbet
                                              offmin = sum

                                              Match.ComponentNum(1) = DUT1.CompCnt
                                              Match.ComponentNum(2) = DUT2.CompCnt

                                          End If
                                      Next L2
                                      ' One line per first file, naming the best partner; the
                                      ' dBeta format rounds to whole percent.
                                      strMatchList(L1) = "DUT1 = " & Format(Match.ComponentNum(1), "000") & "  DUT2 = " & Format(Match.ComponentNum(2), "000") & "  Offs = " & Format(OffminL, "000.000") & " dBeta = " & Format(dbetminL, "000") & vbNewLine
                                  End Sub)
        Form_MatchInfo.TB_MatchLIst.Clear()

        Dim Di As Integer = 0
        ' The header shows the voltage share as 1 - MatchTarget and the beta share as MatchTarget,
        ' both formatted as percent.
        Form_MatchInfo.TB_MatchLIst.AppendText("Match Target ->  Vbe: " & Format(1.0 - MatchTarget, "percent") & " Beta: " & Format(MatchTarget, "percent") & vbNewLine)
        ' VB compares Nothing as equal to an empty string, so printing stops at the first slot no
        ' task filled, which is index MaxFiles. With one file selected, or none ever selected,
        ' only the header is written.
        Do While Not strMatchList(Di) = ""
            Form_MatchInfo.TB_MatchLIst.AppendText(strMatchList(Di))
            Di += 1
        Loop

    End Sub

End Module
