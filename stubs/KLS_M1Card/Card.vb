' STAND-IN for the KLS_M1 measurement card (a device that cannot be had here).
' It opens a pseudo-terminal, links its slave side as COM<n> in the given folder and as
' /dev/ttyUSB_COM<n>, answers the card's protocol as KLS_M1.vb writes and parses it, and
' measures the simulated part in its socket (Part.vb) by solving the card's circuit.
' Usage: KLS_M1Card [none|diode|npn|pnp|njfet|pjfet|nmos|pmos] [name=value ...] [--port=3] [--dir=.]
' A line on standard input with a part and its parameters changes the part in the socket.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

''' <summary>
''' Main reads the part and the port options from the arguments, opens a pseudo-terminal in raw mode
''' and links its slave side under both names. It then runs Serve on a background thread, while the
''' main thread changes the part from standard-input lines until "quit" and then removes the links.
''' Serve splits the incoming bytes into "!" commands and passes each to Execute under the Socket
''' lock, which the part change also takes, so the part cannot change while a received chunk is
''' handled. Set commands store setpoints and range indices. S and P call Measure, which applies the
''' output error and the 25 V clip before Part.Solve and keeps the result in Last, which the read
''' commands and SendAll encode with the current ranges.
''' </summary>
Module Card

    <DllImport("libc", SetLastError:=True)> Private Function posix_openpt(ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function grantpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function unlockpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function ptsname(ByVal fd As Integer) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function open(ByVal path As String, ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function read(ByVal fd As Integer, ByVal buf As Byte(), ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function write(ByVal fd As Integer, ByVal buf As Byte(), ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function tcgetattr(ByVal fd As Integer, ByVal termios As Byte()) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function tcsetattr(ByVal fd As Integer, ByVal action As Integer, ByVal termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Private Sub cfmakeraw(ByVal termios As Byte())
    End Sub
    <DllImport("libc", SetLastError:=True)> Private Function symlink(ByVal target As String, ByVal linkpath As String) As Integer
    End Function

    Private Const O_RDWR As Integer = 2
    Private Const O_NOCTTY As Integer = &H100

    ' Full scale per count of the card's converters, as KLS_M1.vb decodes them.
    Private ReadOnly UDScale As Double() = {0.00007324, 0.0007324, 0.007324}
    Private ReadOnly UGScale As Double() = {0.00007324, 0.0007324}
    Private Const URSScale As Double = 0.000000732
    Private Const USScale As Double = 0.00000732
    Private ReadOnly RGOhm As Double() = {1000000.0, 99099.0, 9901.0, 999.0, 100.0}
    Private ReadOnly RSOhm As Double() = {0, 0.01, 0.1, 1.0, 10.0, 100.0}

    ' The card's two outputs carry a fixed gain and offset error; its inputs are exact.
    Private Const UDGain As Double = 1.004, UDOffset As Double = 0.025
    Private Const UGvGain As Double = 0.997, UGvOffset As Double = -0.015
    Private Const OutputLimit As Double = 25.0

    Private Master As Integer
    Private ReadOnly Socket As New Object
    Private Dut As Part = Part.Parse({"none"})
    Private SetUD, SetUGv As Double
    Private UDRange, UGvRange, UGRange, RGRange As Integer
    Private RSRange As Integer = 1
    Private Last As Part.Reading

    Function Main(ByVal Args As String()) As Integer
        Dim Port As String = "3", Dir As String = "."
        Dim PartArgs As New List(Of String)
        For Each A In Args
            If A.StartsWith("--port=") Then
                Port = A.Substring(7)
            ElseIf A.StartsWith("--dir=") Then
                Dir = A.Substring(6)
            Else
                PartArgs.Add(A)
            End If
        Next
        If PartArgs.Count > 0 Then Dut = Part.Parse(PartArgs.ToArray())

        Master = posix_openpt(O_RDWR Or O_NOCTTY)
        If Master < 0 OrElse grantpt(Master) <> 0 OrElse unlockpt(Master) <> 0 Then
            Console.Error.WriteLine("KLS_M1Card: no pseudo-terminal")
            Return 1
        End If
        Dim Slave As String = Marshal.PtrToStringAnsi(ptsname(Master))
        ' Kept open, so that the program may close and reopen the port.
        Dim SlaveFd As Integer = open(Slave, O_RDWR Or O_NOCTTY)
        Dim Termios(255) As Byte
        tcgetattr(SlaveFd, Termios)
        cfmakeraw(Termios)
        tcsetattr(SlaveFd, 0, Termios)

        Dim Links As String() = {Path.Combine(Path.GetFullPath(Dir), "COM" & Port), "/dev/ttyUSB_COM" & Port}
        For Each L In Links
            If File.Exists(L) Or Directory.Exists(L) Then File.Delete(L)
            If symlink(Slave, L) <> 0 Then Console.Error.WriteLine("KLS_M1Card: cannot link " & L)
        Next
        Dim Cleanup = Sub()
                          For Each L In Links
                              If File.Exists(L) Then File.Delete(L)
                          Next
                      End Sub
        AddHandler Console.CancelKeyPress, Sub(s, e) Cleanup()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub(s, e) Cleanup()
        Console.WriteLine("KLS_M1Card: COM" & Port & " = " & Slave & ", part " & Dut.Describe())

        Dim Reader As New Thread(AddressOf Serve) With {.IsBackground = True}
        Reader.Start()
        ' A line on standard input puts another part into the socket.
        Do
            Dim Line As String = Console.ReadLine()
            If Line Is Nothing Then
                Thread.Sleep(Timeout.Infinite)
            ElseIf Line.Trim() = "quit" Then
                Exit Do
            ElseIf Line.Trim() <> "" Then
                Try
                    Dim NewPart = Part.Parse(Line.Split(" "c).Where(Function(w) w <> "").ToArray())
                    SyncLock Socket
                        Dut = NewPart
                    End SyncLock
                    Console.WriteLine("KLS_M1Card: part " & NewPart.Describe())
                Catch ex As Exception
                    Console.WriteLine("KLS_M1Card: " & ex.Message)
                End Try
            End If
        Loop
        Cleanup()
        Return 0
    End Function

    ' Reads the command stream: "!" and a letter; reads, "?", "P" and "S" act at once, the set
    ' commands when their argument ends (at a space, a line end or the next "!").
    Private Sub Serve()
        Dim Buf(255) As Byte
        Dim Cmd As Char = Nothing      ' the set command whose argument is being read
        Dim Bang As Boolean            ' a "!" came and its letter not yet
        Dim Arg As New StringBuilder
        Do
            Dim N As Integer = read(Master, Buf, New IntPtr(Buf.Length)).ToInt32()
            If N <= 0 Then
                Thread.Sleep(10)
                Continue Do
            End If
            SyncLock Socket
                For i As Integer = 0 To N - 1
                    Dim C As Char = ChrW(Buf(i))
                    If Cmd <> Nothing AndAlso (C = "!"c Or C = " "c Or C = vbLf Or C = vbCr) Then
                        Execute(Cmd, Arg.ToString())
                        Cmd = Nothing
                        Arg.Clear()
                    End If
                    If C = "!"c Then
                        Bang = True
                    ElseIf Bang Then
                        Bang = False
                        If "?dgvsrbzPS".Contains(C) Then Execute(C, "") Else Cmd = C
                    ElseIf Cmd <> Nothing Then
                        Arg.Append(C)
                    End If
                Next
            End SyncLock
        Loop
    End Sub

    Private Sub Execute(ByVal Cmd As Char, ByVal Arg As String)
        Select Case Cmd
            Case "?"c : Send(">")
            Case "D"c : SetUD = Millivolts(Arg)
            Case "G"c : SetUGv = Millivolts(Arg)
            Case "Z"c
                Dim Split As Integer = Arg.IndexOfAny({"+"c, "-"c}, 1)
                If Split > 0 Then
                    SetUD = Millivolts(Arg.Substring(0, Split))
                    SetUGv = Millivolts(Arg.Substring(Split))
                End If
            Case "K"c : UDRange = Range(Arg, 2, UDRange)
            Case "H"c : UGvRange = Range(Arg, 1, UGvRange)
            Case "I"c : UGRange = Range(Arg, 1, UGRange)
            Case "J"c : RGRange = Range(Arg, 4, RGRange)
            Case "R"c : RSRange = Math.Max(1, Range(Arg, 5, RSRange))
            Case "W"c, "X"c, "Y"c
                ' Pulse width and static switches change nothing in a simulated measurement.
            Case "S"c : Measure()
            Case "P"c
                Measure()
                SendAll()
            Case "z"c : SendAll()
            Case "d"c : Send("d" & Signed(Counts(Last.UD, UDScale(UDRange))) & vbLf)
            Case "g"c : Send("g" & Signed(Counts(Last.UG, UGScale(UGRange))) & vbLf)
            Case "v"c : Send("v" & Signed(Counts(Last.UGv, UGScale(UGvRange))) & vbLf)
            Case "s"c : Send("s" & Signed(Counts(Last.URS, URSScale)) & vbLf)
            Case "r"c : Send("r" & Signed(CInt(Math.Round(RSOhm(RSRange) * 1000))) & vbLf)
            Case "b"c : Send("b" & Signed(CInt(RGOhm(RGRange))) & vbLf)
        End Select
    End Sub

    Private Function Millivolts(ByVal Arg As String) As Double
        Dim V As Integer
        If Integer.TryParse(Arg.Trim(), V) Then Return V / 1000.0
        Return 0
    End Function

    Private Function Range(ByVal Arg As String, ByVal Max As Integer, ByVal Current As Integer) As Integer
        Dim R As Integer
        If Integer.TryParse(Arg.Trim(), R) AndAlso R >= 0 AndAlso R <= Max Then Return R
        Return Current
    End Function

    Private Sub Measure()
        Dim UD As Double = Math.Max(-OutputLimit, Math.Min(OutputLimit, SetUD * UDGain + UDOffset))
        Dim UGv As Double = Math.Max(-OutputLimit, Math.Min(OutputLimit, SetUGv * UGvGain + UGvOffset))
        Last = Dut.Solve(UD, UGv, RGOhm(RGRange), RSOhm(RSRange))
    End Sub

    ' An 18-bit converter reading, clipped at full scale.
    Private Function Counts(ByVal V As Double, ByVal Scale As Double) As Integer
        Return CInt(Math.Max(-131071, Math.Min(131071, Math.Round(V / Scale))))
    End Function

    Private Function Signed(ByVal N As Integer) As String
        Return N.ToString("+00000;-00000")
    End Function

    ' Three characters a field, 6 bits each plus 32, negative values as 2^18 + value.
    Private Function Field(ByVal N As Integer) As String
        If N < 0 Then N += 262144
        Return ChrW(32 + (N >> 12)) & ChrW(32 + ((N >> 6) And 63)) & ChrW(32 + (N And 63))
    End Function

    Private Sub SendAll()
        Dim RG As Integer = CInt(RGOhm(RGRange))
        Dim Data As String = Field(Counts(Last.UD, UDScale(UDRange))) &
                             Field(Counts(Last.UG, UGScale(UGRange))) &
                             Field(Counts(Last.UGv, UGScale(UGvRange))) &
                             Field(Counts(Last.URS, URSScale)) &
                             Field(CInt(Math.Round(RSOhm(RSRange) * 1000))) &
                             ChrW(32 + RG \ 262144) & Field(RG Mod 262144) &
                             Field(Counts(Last.US, USScale))
        Send(ChrW(1) & ChrW(2) & Data & ChrW(3) & vbLf)
    End Sub

    Private Sub Send(ByVal Text As String)
        Dim B As Byte() = Encoding.ASCII.GetBytes(Text)
        write(Master, B, New IntPtr(B.Length))
    End Sub

End Module
