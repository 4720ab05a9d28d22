' Test helper: runs the program's forms on one UI thread, starts the KLS_M1 card stand-in and
' answers the program's modal dialogs the way a user does (xdotool under Xvfb).
Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module App

    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private UiThread As Thread
    Private Card As Process
    Friend Root As String = FindRoot()
    Friend StartMessageSeen As Boolean
    Friend ProtokollShownAtStart As Boolean

    Private Function FindRoot() As String
        Dim D As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(D, "stubs", "KLS_M1Card"))
            D = Path.GetDirectoryName(D.TrimEnd("/"c))
        Loop
        Return D
    End Function

    ' Runs A on the UI thread and waits for it.
    Friend Sub Ui(ByVal A As Action)
        If UiThread Is Nothing Then
            UiThread = New Thread(Sub()
                                      For Each W In Work.GetConsumingEnumerable()
                                          W()
                                      Next
                                  End Sub) With {.IsBackground = True}
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.Start()
        End If
        Dim Err As Exception = Nothing
        Dim Done As New ManualResetEventSlim
        Work.Add(Sub()
                     Try
                         A()
                     Catch ex As Exception
                         Err = ex
                     Finally
                         Done.Set()
                     End Try
                 End Sub)
        Done.Wait()
        If Err IsNot Nothing Then ExceptionDispatchInfo.Capture(Err).Throw()
    End Sub

    Friend Function Ui(Of T)(ByVal F As Func(Of T)) As T
        If Thread.CurrentThread Is UiThread Then Return F()
        Dim R As T
        Ui(Sub() R = F())
        Return R
    End Function

    ' The program's default form instances are per thread: these are the UI thread's.
    Friend ReadOnly Property Forms As Global.KennLinienSchreiber.My.MyProject.MyForms
        Get
            Return Ui(Function() Global.KennLinienSchreiber.My.MyProject.Forms)
        End Get
    End Property

    Friend ReadOnly Property Main As Global.KennLinienSchreiber.KennLinienSchreiber
        Get
            Return Forms.KennLinienSchreiber
        End Get
    End Property

    ' The card stand-in with the part given, and the main window started once, connected.
    Friend Sub Start(ByVal Part As String)
        If Card Is Nothing OrElse Card.HasExited Then StartCard(Part) Else SetPart(Part)
        If Not Ui(Function() Forms.KennLinienSchreiber.Visible) Then
            Dim Cal As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "CalibrationData.dat")
            If File.Exists(Cal) Then File.Delete(Cal)
            Dim Answer = AnswerDialog("CalibrationData")
            Ui(Sub() Forms.KennLinienSchreiber.Show())
            StartMessageSeen = Answered(Answer)
            ProtokollShownAtStart = Ui(Function() Forms.FRM_Protokoll.Visible)
        End If
        If Not ComConnectedFlg Then Ui(Sub() Main.But_Connect.PerformClick())
    End Sub

    Friend Sub StartCard(ByVal Part As String)
        Dim Exe As String = Path.Combine(Root, "stubs", "KLS_M1Card", "bin", "Debug", "net48", "KLS_M1Card.exe")
        Dim Info As New ProcessStartInfo("mono", """" & Exe & """ --dir=""" & Directory.GetCurrentDirectory() & """ " & Part) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Card = Process.Start(Info)
        Card.StandardOutput.ReadLine()
    End Sub

    Friend Sub StopCard()
        Card.StandardInput.WriteLine("quit")
        Card.WaitForExit()
    End Sub

    ' Takes one part out of the socket and puts another in, as the card's user does.
    Friend Sub SetPart(ByVal Part As String)
        Card.StandardInput.WriteLine(Part)
        Card.StandardOutput.ReadLine()
    End Sub

    ' Waits in the background for a window whose title matches, types Text into it and presses
    ' Key; Answered tells whether the window came.
    Friend Function AnswerDialog(ByVal Title As String, Optional ByVal Text As String = "", Optional ByVal Key As String = "Return") As Process
        Dim Typing As String = If(Text = "", "", "xdotool type --delay 5 -- '" & Text.Replace("'", "'\''") & "'; ")
        Dim Script As String = "for i in $(seq 1 300); do if xdotool search --name '" & Title & "' >/dev/null; then sleep 1; " &
                               Typing & "xdotool key " & Key & "; exit 0; fi; sleep 0.2; done; exit 1"
        Return Process.Start(New ProcessStartInfo("bash", "-c """ & Script.Replace("""", "\""") & """") With {.UseShellExecute = False})
    End Function

    Friend Function Answered(ByVal Answer As Process) As Boolean
        Answer.WaitForExit()
        Return Answer.ExitCode = 0
    End Function

    Friend Function Log() As String
        Return Ui(Function() Forms.FRM_Protokoll.TB_Protokoll.Text)
    End Function

    Friend Function Series(ByVal Chart As DataVisualization.Charting.Chart) As List(Of DataVisualization.Charting.Series)
        Return Ui(Function() Chart.Series.ToList())
    End Function

    Friend Function TempDir() As String
        Dim D As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "kls-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(D)
        Return D
    End Function

End Module

' Measuring and saving the way the main window does it.
Friend Module Bench

    Private ReadOnly Saved As New Dictionary(Of String, String)

    ' Fills the DUT fields (name=value on the text box names) and presses Measure.
    Friend Sub Measure(ByVal Type As String, ByVal Part As String, ByVal ParamArray Fields As String())
        Start(Part)
        Ui(Sub()
               Main.CB_MeasType.Text = Type
               For Each F In Fields
                   Dim KV = F.Split("="c)
                   Main.Controls.Find(KV(0), True)(0).Text = KV(1)
               Next
               Main.But_Measure.PerformClick()
           End Sub)
    End Sub

    ' Presses Save and answers the save dialog in Dir; returns the file the dialog suggested.
    Friend Function Save(ByVal Dir As String) As String
        Dim Answer = AnswerDialog("Save")
        Ui(Sub()
               Main.SaveFileDialog1.InitialDirectory = Dir
               Main.But_SaveMeasData.PerformClick()
           End Sub)
        Assert.True(Answered(Answer))
        Return Path.Combine(Dir, Ui(Function() Path.GetFileName(Main.SaveFileDialog1.FileName)))
    End Function

    ' A measured and saved part, made once for all tests that load it.
    Friend Function SavedPart(ByVal Type As String, ByVal Part As String, ByVal Number As Integer, ByVal ParamArray Fields As String()) As String
        Dim Key As String = Type & Part & Number
        If Not Saved.ContainsKey(Key) Then
            Measure(Type, Part, Fields.Concat({"TB_Meas_Component=P", "TB_Meas_CompCounter=" & Number}).ToArray())
            Saved(Key) = Save(TempDir())
        End If
        Return Saved(Key)
    End Function

    Friend Function NpnFile(ByVal Number As Integer, ByVal Beta As Integer) As String
        Return SavedPart("NPN Transistor", "npn beta=" & Beta, Number, "TB_Mess_UDmin=0", "TB_Mess_UDmax=10", "TB_Mess_ISmax=0.02",
                         "TB_Meas_ParamAnz=4", "TB_MeasPoints=20", "TB_Meas_PtotMess=500")
    End Function

    Friend Function NJFetFile(ByVal Number As Integer, ByVal Idss As String) As String
        Return SavedPart("N J-FET", "njfet idss=" & Idss, Number, "TB_Mess_UDmin=0", "TB_Mess_UDmax=15", "TB_Mess_ISmax=0.05",
                         "TB_Meas_UGmin=-2", "TB_Meas_UGmax=0", "TB_Meas_IGmax=0.001", "TB_Meas_ParamAnz=4", "TB_MeasPoints=20", "TB_Meas_PtotMess=500")
    End Function

    Friend Sub Raise(ByVal Target As Object, ByVal OnEvent As String)
        Target.GetType().GetMethod(OnEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance,
                                   Nothing, {GetType(EventArgs)}, Nothing).Invoke(Target, {EventArgs.Empty})
    End Sub

End Module
