Imports System.IO.Ports
Imports System.Threading

Module KLS_M1

    ' dies Modul beinhhaltet alle Befehle zum Ansteuern der Messkarte KLS_M1


    'Portbefehle--------------------------------------------------------------------------

    ' Sucht alle physikalischen Comports im System und trägt ihre Nummern in das Array SerialPortNums() ein
    ' die Anzahl gefundener Ports steht in SerialPortNums(0)
    Public Sub GetSerialPortNames()
        ' Get a list of serial port names.
        Dim i As Short
        For Each sp As String In My.Computer.Ports.SerialPortNames
            ' Slot 0 holds the count, so at most Length - 1 ports are stored and the rest are
            ' ignored.
            If i >= SerialPortNums.Length - 1 Then Exit For
            Dim strPORTNUMthere As String = ""
            ' Only the digits right after "COM" count, so "COM12" gives 12. A name with no digits
            ' there is skipped.
            For Each c As Char In Mid(sp, InStr(sp, "COM") + 3)
                If Char.IsDigit(c) = False Then Exit For
                strPORTNUMthere = strPORTNUMthere & c
            Next
            If strPORTNUMthere <> "" Then
                i = i + 1
                SerialPortNums(i) = CShort(strPORTNUMthere)
            End If
        Next
        SerialPortNums(0) = i
    End Sub

    'sucht an welhem Port das KennlinienSchreiber angeschlossen ist
    'return Protnummer der KS-Karte erfolgreich, 0 kann nicht gefunden werden, anwesende comports werden der reihe nacht getestet 
    Public Function PortIdentify() As Short
        'übereigenstellung der Sendeeigenschaften
        KennLinienSchreiber.SerialPort1.WriteBufferSize = 100
        KennLinienSchreiber.SerialPort1.StopBits = StopBits.One
        Dim PortFound As Boolean = False
        Dim PortCounter As Short = 0
        ' With no ports listed there is nothing to probe.
        If GlobalDefinitions.SerialPortNums(0) = 0 Then Return 0

        Do
            PortCounter += 1
            'Port zuordnen
            KennLinienSchreiber.SerialPort1.PortName = "COM" & Format(SerialPortNums(PortCounter), "")
            'öffnen versuchen 
            'wichtig – bei Problemen nachfolgende Instruktionen nicht ausführen und mit dem nächsten Port weiter machen
            Try
                KennLinienSchreiber.SerialPort1.Open()
                ' Gerätekarte sollte immer einen Prompt antworten, sei es nur mit einen ”>”. 
            Catch ex As Exception
                ' In a Do...Loop Until, Continue Do still checks the condition, so a port that
                ' fails to open on the last entry ends the search.
                Continue Do
            End Try
            ' erfolgreich geöffnet
            ' gerade geöffnet warten bis es fertig ist (Sicherheitshalber)
            Do : Application.DoEvents() : Loop While KennLinienSchreiber.SerialPort1.IsOpen = False
            ' datasheet so they tell me and it works much better
            KennLinienSchreiber.SerialPort1.Write("!?")
            Thread.Sleep(20)
            ' The first reply to "!?" is thrown away; only the answer to the second "!?" is
            ' checked.
            If KennLinienSchreiber.SerialPort1.BytesToRead >= 1 Then KennLinienSchreiber.SerialPort1.ReadChar()
            KennLinienSchreiber.SerialPort1.Write("!?")
            Thread.Sleep(20)
            If KennLinienSchreiber.SerialPort1.BytesToRead >= 1 Then
                Dim asChar As Integer = KennLinienSchreiber.SerialPort1.ReadChar()
                Application.DoEvents()
                ' 62 is ">", the prompt the card answers with.
                If asChar = 62 Then
                    PortFound = True
                End If
            End If
            ' den Port wieder schließen 
            KennLinienSchreiber.SerialPort1.Close()
            ' wichtig – nicht die nächsten Portdefinition versuchen, bis dieser komplett geschlossen wurde
            Do : Application.DoEvents() : Loop While KennLinienSchreiber.SerialPort1.IsOpen = True
        Loop Until (PortFound = True Or PortCounter >= SerialPortNums(0))

        If PortFound = True Then
            ' Returns the COM number itself, not its index in SerialPortNums.
            Return SerialPortNums(PortCounter)
        Else
            Return 0
        End If

    End Function

    ' oeffnet den SS-Schnittstelle, 
    ' return wahr wenn erfolgreich
    Public Function OpenPortToKS(ByVal PortNum As Short) As Boolean
        'übereigenstellung der Sendeeingeschaften (werde für KS u8nd MSR1 wiederverwendet)
        KennLinienSchreiber.SerialPort1.PortName = "COM" & Format(PortNum, "")

        ' Open throws if the port cannot be opened, so True only means it opened.
        KennLinienSchreiber.SerialPort1.Open()
        Do : Application.DoEvents() : Loop While KennLinienSchreiber.SerialPort1.IsOpen = False

        ' InitStatus runs only after the port is open.
        Call InitStatus()

        Return True


    End Function

    ' schließt den SS-Schnittstelle, 
    ' in PortNum wird der COM-Port gehalten
    ' return immer falsch
    Public Function ClosePortToKS(ByVal PortNum As Short) As Boolean
        KennLinienSchreiber.SerialPort1.Close()
        Do : Application.DoEvents() : Loop While KennLinienSchreiber.SerialPort1.IsOpen = True
        ' Always returns False.
        Return False
    End Function

    'Sendebefehle----------------------------------------------------------------

    ' geht an den Befehl !D = U_D, Meßbereich siehe DUTErg, Meßbereich 0,1,2, entspechendem Bereich der Messkarte ist vorher zu setzen 
    Public Sub Bef_SetUD(ByVal UD As Double)
        'Eingabe der Spanungswertfenster
        Dim iUD As Integer
        Dim strUD As String
        If DUTErg.UDVoltageRange = 0 Then
            ' The card takes millivolts after the inverse calibration. Example: UD = 1.5, Amp = 1,
            ' Offs = 0 gives 1500, sent as "!D+01500". The range in DUTErg must already match the
            ' card, because it picks the calibration set.
            iUD = CInt(Math.Round((UD / CalData.UDAmpR0 - CalData.UDOffsR0) * 1000, 0))
        End If
        If DUTErg.UDVoltageRange = 1 Then
            iUD = CInt(Math.Round((UD / CalData.UDAmpR1 - CalData.UDOffsR1) * 1000, 0))
        End If
        If DUTErg.UDVoltageRange = 2 Then
            iUD = CInt(Math.Round((UD / CalData.UDAmpR2 - CalData.UDOffsR2) * 1000, 0))
        End If

        strUD = Format(iUD, "00000")
        ' Format gives negatives their own "-" but no "+", so the sign is added here to keep a
        ' sign plus at least five digits.
        If iUD >= 0 Then
            strUD = "+" & strUD
        End If
        KennLinienSchreiber.SerialPort1.Write("!D" & strUD)

    End Sub

    ' geht an den Befehl !H = Voltagebereich U_Gv
    Public Sub Bef_SetUGvVoltageRange(ByVal Range As Short)
        Dim strRange As String
        'Eingabe des NW Paramete
        If Range > 1 Then Range = 0
        If Range < 0 Then Range = 0

        ' The range is recorded before sending because the Set and Get conversions read it from
        ' DUTErg.
        DUTErg.UGvVoltageRange = Range
        ' The "0 " format appends a space, so every command ends in a space like the read commands
        ' do.
        strRange = Format(Range, "0 ")
        KennLinienSchreiber.SerialPort1.Write("!H" & strRange)

    End Sub

    ' geht an den Befehl !K = Voltagebereich U_D
    Public Sub Bef_SetUDVoltageRange(ByVal Range As Short)
        Dim strRange As String
        'Eingabe des NW Paramete
        If Range > 2 Then Range = 0
        If Range < 0 Then Range = 0

        DUTErg.UDVoltageRange = Range
        strRange = Format(Range, "0 ")
        KennLinienSchreiber.SerialPort1.Write("!K" & strRange)

    End Sub

    ' geht an den Befehl !I = Messbereich U_G
    Public Sub Bef_SetUGMeasRange(ByVal Range As Short)
        Dim strRange As String
        'Eingabe des NW Paramete
        If Range > 1 Then Range = 0
        If Range < 0 Then Range = 0
        strRange = Format(Range, "0 ")
        DUTErg.UGMeasRange = Range
        KennLinienSchreiber.SerialPort1.Write("!I" & strRange)
    End Sub

    ' geht an den Befehl !J = Bereich Rg
    Public Sub Bef_SetRG(ByVal Range As Short)
        Dim strRange As String
        'Eingabe des NW Paramete
        If Range > 4 Then Range = 0
        If Range < 0 Then Range = 0
        strRange = Format(Range, "0 ")
        KennLinienSchreiber.SerialPort1.Write("!J" & strRange)

    End Sub

    ' geht an den Befehl !G = U_Gv, Meßbereich siehe DUTErg, Meßbereich 0,1, entspechendem Bereich der Messkarte ist vorher zu setzen 
    Public Sub Bef_SetUGv(ByVal UGv As Double)
        Dim sUGv As String
        'Eingabe der Spanungswertfenster
        Dim iUGv As Integer
        If DUTErg.UGvVoltageRange = 1 Then
            iUGv = CInt(Math.Round((UGv / CalData.UGvAmpR1 - CalData.UGvOffsR1) * 1000, 0))
        End If
        If DUTErg.UGvVoltageRange = 0 Then
            iUGv = CInt(Math.Round((UGv / CalData.UGvAmpR0 - CalData.UGvOffsR0) * 1000, 0))
        End If

        sUGv = Format(iUGv, "00000")
        If iUGv >= 0 Then
            sUGv = "+" & sUGv
        End If
        KennLinienSchreiber.SerialPort1.Write("!G" & sUGv)

    End Sub

    ' geht an den Befehl !Z = U_D und U_Gv, die Werte sind mit Vorzeichen eingegeben
    Public Sub Bef_SetAll(ByVal UD As Double, ByVal UGv As Double)
        Dim sUD As String
        'Eingabe der Spanungswertfenster
        Dim iUD As Integer
        If DUTErg.UDVoltageRange = 0 Then
            iUD = CInt(Math.Round((UD / CalData.UDAmpR0 - CalData.UDOffsR0) * 1000, 0))
        End If
        If DUTErg.UDVoltageRange = 1 Then
            iUD = CInt(Math.Round((UD / CalData.UDAmpR1 - CalData.UDOffsR1) * 1000, 0))
        End If
        If DUTErg.UDVoltageRange = 2 Then
            iUD = CInt(Math.Round((UD / CalData.UDAmpR2 - CalData.UDOffsR2) * 1000, 0))
        End If

        Dim iUGv As Integer
        If DUTErg.UGvVoltageRange = 1 Then
            iUGv = CInt(Math.Round((UGv / CalData.UGvAmpR1 - CalData.UGvOffsR1) * 1000, 0))
        End If
        If DUTErg.UGvVoltageRange = 0 Then
            iUGv = CInt(Math.Round((UGv / CalData.UGvAmpR0 - CalData.UGvOffsR0) * 1000, 0))
        End If

        sUD = Format(iUD, "00000")
        If iUD >= 0 Then
            sUD = "+" & sUD
        End If

        Dim sUGv As String = Format(iUGv, "00000")
        If iUGv >= 0 Then
            sUGv = "+" & sUGv
        End If
        Dim sUGUD As String = sUD & sUGv
        ' Both values go in one command, UD first, each with a sign and five digits, for example
        ' "!Z+01500-00200".
        KennLinienSchreiber.SerialPort1.Write("!Z" & sUGUD)

    End Sub

    ' geht an den Befehl !R = R_S
    Public Sub Bef_SetRs(ByVal Range As Short)
        Dim sRange As String
        ' Valid Rs settings are 1..5; anything else becomes 1.
        If Range > 5 Then Range = 1
        If Range < 1 Then Range = 1
        sRange = Format(Range, "0 ")
        KennLinienSchreiber.SerialPort1.Write("!R" & sRange)

    End Sub

    ' geht an den Befehl !W = T_N
    Public Sub Bef_SetPulsWidth(ByVal Width As Short)
        Dim sPause As String
        ' Width is in steps of 100, sent as steps minus one and clamped to 1..50. Example: 200
        ' gives 1, 1000 gives 9, and 5200 or more gives 50. Math.Round rounds halves to even, so
        ' 250 gives 1.
        Dim iWidth As Short = CShort(Math.Round(Width / 100.0) - 1)
        If iWidth > 50 Then iWidth = 50
        If iWidth < 1 Then iWidth = 1
        sPause = Format(iWidth, "00 ")
        KennLinienSchreiber.SerialPort1.Write("!W" & sPause)

    End Sub

    ' geht an den Befehl !X = Rückfallen in Static Betrieb
    Public Sub Bef_SetVGstatic(ByVal Range As Short)
        Dim sRange As String
        'Eingabe des NW Paramete
        If Range > 1 Then Range = 1
        If Range < 0 Then Range = 0

        sRange = Format(Range, "0 ")
        KennLinienSchreiber.SerialPort1.Write("!X" & sRange)

    End Sub

    ' geht an den Befehl !Y = Rückfallen in Static Betrieb
    Public Sub Bef_SetVDstatic(ByVal Range As Short)
        Dim sRange As String
        'Eingabe des NW Paramete
        If Range > 1 Then Range = 1
        If Range < 0 Then Range = 0

        sRange = Format(Range, "0 ")
        KennLinienSchreiber.SerialPort1.Write("!Y" & sRange)

    End Sub
    '---------------------------------------------------------------------------------

    'Empfangsbefehle-----------------------------------------------------------------


    'Liest U_D, Fenstertyp (UDVoltageRange) muss gemäß Messbereichdavor gesetzt sein
    Public Function Bef_GetUD() As Double
        'Protokoll:return Überschrift d, Vorzeichen plus 5 Zahlen
        ' Bei falscher Antwort wird 0 zurück gegeben

        'puffer leeren
        If KennLinienSchreiber.SerialPort1.BytesToRead > 0 Then KennLinienSchreiber.SerialPort1.ReadExisting()
        'timeout einstellen
        KennLinienSchreiber.SerialPort1.ReadTimeout = 1000
        KennLinienSchreiber.SerialPort1.NewLine = Chr(10)

        KennLinienSchreiber.SerialPort1.Write("!d ")

        Dim sUD As String = KennLinienSchreiber.SerialPort1.ReadLine()
        Dim index As Short
        Dim sUDTemp As String
        Dim UD As Double
        ' Everything after the first "d" is parsed as a signed count, for example "d+01500" gives
        ' 1500. On range 1 that is 1.0986 V.
        If sUD.Contains("d") = True Then
            index = sUD.IndexOf("d")
            sUDTemp = sUD.Remove(0, index + 1)
            If DUTErg.UDVoltageRange = 1 Then
                UD = Int(sUDTemp) * Class_CALData.UDR1factor
            ElseIf DUTErg.UDVoltageRange = 2 Then
                UD = Int(sUDTemp) * Class_CALData.UDR2factor
            Else
                UD = Int(sUDTemp) * Class_CALData.UDR0factor
            End If
        Else
            FRM_Protokoll.AddLine("KLSM1::Bef_GetUD :: falsche Daten ohne Index d")
            FRM_Protokoll.AddLine("sUD = " & sUD)
        End If

        Return UD
    End Function

    'Liest U_G, neue Welle, Fenstertyp speicher bit muss gemäß Messbereichdavor gesetzt sein
    Public Function Bef_GetUG() As Double
        'Protokoll:return Überschrift g, Vorzeichen plus 5 Zahlen
        ' Bei falscher Antwort wird 0 zurück gegeben

        'puffer leeren
        If KennLinienSchreiber.SerialPort1.BytesToRead > 0 Then KennLinienSchreiber.SerialPort1.ReadExisting()
        'timeout einstellen
        KennLinienSchreiber.SerialPort1.ReadTimeout = 1000
        KennLinienSchreiber.SerialPort1.NewLine = Chr(10)

        KennLinienSchreiber.SerialPort1.Write("!g ")

        Dim sUG As String = KennLinienSchreiber.SerialPort1.ReadLine()
        Dim index As Short
        Dim sUGTemp As String
        Dim UG As Double
        If sUG.Contains("g") = True Then
            index = sUG.IndexOf("g")
            sUGTemp = sUG.Remove(0, index + 1)
            If DUTErg.UGMeasRange = 0 Then
                ' The UG conversion picks its calibration set by UGMeasRange, which must match the
                ' range sent with !I.
                UG = Int(sUGTemp) * Class_CALData.UGR0factor / CalData.UGAmpR0 - CalData.UGOffsR0
            Else
                UG = Int(sUGTemp) * Class_CALData.UGR1factor / CalData.UGAmpR1 - CalData.UGOffsR1
            End If
        Else
            FRM_Protokoll.AddLine("KLSM1::Bef_GetUG :: falsche Daten ohne Index g")
            FRM_Protokoll.AddLine("sUG = " & sUG)
        End If

        Return UG
    End Function

    'Liest U_Gv, alter Fenstertyp speicher bit, wird im Static Betrieb oder die Korrektur benötigt
    Public Function Bef_GetUGv() As Double
        'Protokoll:return Überschrift v, Vorzeichen plus 5 Zahlen
        ' Bei falscher Antwort wird 0 zurück gegeben

        'puffer leeren
        If KennLinienSchreiber.SerialPort1.BytesToRead > 0 Then KennLinienSchreiber.SerialPort1.ReadExisting()
        'timeout einstellen
        KennLinienSchreiber.SerialPort1.ReadTimeout = 1000
        KennLinienSchreiber.SerialPort1.NewLine = Chr(10)

        KennLinienSchreiber.SerialPort1.Write("!v ")

        Dim sUGv As String = KennLinienSchreiber.SerialPort1.ReadLine()
        Dim index As Short
        Dim sUGvTemp As String
        Dim UGv As Double
        If sUGv.Contains("v") = True Then
            index = sUGv.IndexOf("v")
            sUGvTemp = sUGv.Remove(0, index + 1)
            If DUTErg.UGvVoltageRange = 1 Then
                UGv = Int(sUGvTemp) * Class_CALData.UGvR1factor
            Else
                UGv = Int(sUGvTemp) * Class_CALData.UGvR0factor
            End If
        Else
            FRM_Protokoll.AddLine("KLSM1::Bef_GetUGv :: falsche Daten ohne Index v")
            FRM_Protokoll.AddLine("sUGv = " & sUGv)
        End If

        Return UGv
    End Function

    'Liest während des Pulses UR_S
    Public Function Bef_GetURS() As Double
        'Protokoll:return Überschrift s, Vorzeichen plus 5 Zahlen
        ' Bei falscher Antwort wird 0 zurück gegeben

        'puffer leeren
        If KennLinienSchreiber.SerialPort1.BytesToRead > 0 Then KennLinienSchreiber.SerialPort1.ReadExisting()
        'timeout einstellen
        KennLinienSchreiber.SerialPort1.ReadTimeout = 1000
        KennLinienSchreiber.SerialPort1.NewLine = Chr(10)

        KennLinienSchreiber.SerialPort1.Write("!s ")

        Dim sUS As String = KennLinienSchreiber.SerialPort1.ReadLine()
        Dim index As Short
        Dim sUSTemp As String
        Dim US As Double
        If sUS.Contains("s") = True Then
            index = sUS.IndexOf("s")
            sUSTemp = sUS.Remove(0, index + 1)
            ' One count is 0.000000732; URSOffs is subtracted after scaling.
            US = Int(sUSTemp) * Class_CALData.URSfactor - CalData.URSOffs
        Else
            FRM_Protokoll.AddLine("KLSM1::Bef_GetUS :: falsche Daten ohne Index s")
            FRM_Protokoll.AddLine("sUS = " & sUS)
        End If

        Return US
    End Function

    'prüft das messmittel nach RS-Wert
    Public Function Bef_GetRS() As Double
        'Protokoll:return zanfang r mit dem wert, keine Erlaubte abweichung festgelegt
        ' Bei falscher Antwort wird 0 zurück gegeben

        'puffer leeren
        If KennLinienSchreiber.SerialPort1.BytesToRead > 0 Then KennLinienSchreiber.SerialPort1.ReadExisting()
        'timeout einstellen
        KennLinienSchreiber.SerialPort1.ReadTimeout = 1000
        KennLinienSchreiber.SerialPort1.NewLine = Chr(10)

        KennLinienSchreiber.SerialPort1.Write("!r ")

        Dim sRS As String = KennLinienSchreiber.SerialPort1.ReadLine()
        Dim index As Short
        Dim sRSTemp As String
        Dim Rs As Double
        If sRS.Contains("r") = True Then
            index = sRS.IndexOf("r")
            sRSTemp = sRS.Remove(0, index + 1)
            ' Example: "r+12345" gives 12.345.
            Rs = Int(sRSTemp) / 1000
        Else
            FRM_Protokoll.AddLine("KLSM1::Bef_GetRS:: falsche Daten ohne Index r")
            FRM_Protokoll.AddLine("sRS = " & sRS)
        End If

        Return Rs
    End Function

    'analog Bef_GetRs
    Public Function Bef_GetRG() As Double
        'Protokoll:return zanfang b, keine Erlaubte abweichung festgelegt
        ' Bei falscher Antwort wird 0 zurück gegeben

        'puffer leeren
        If KennLinienSchreiber.SerialPort1.BytesToRead > 0 Then KennLinienSchreiber.SerialPort1.ReadExisting()
        'timeout einstellen
        KennLinienSchreiber.SerialPort1.ReadTimeout = 1000
        KennLinienSchreiber.SerialPort1.NewLine = Chr(10)

        KennLinienSchreiber.SerialPort1.Write("!b ")

        Dim sRG As String = KennLinienSchreiber.SerialPort1.ReadLine()
        Dim index As Short
        Dim sRGTemp As String
        Dim Rg As Double
        If sRG.Contains("b") = True Then
            index = sRG.IndexOf("b")
            sRGTemp = sRG.Remove(0, index + 1)
            ' The raw count is returned unscaled.
            Rg = Int(sRGTemp)
        Else
            FRM_Protokoll.AddLine("KLSM1::Bef_GetRG:: falsche Daten ohne Index b")
            FRM_Protokoll.AddLine("sRG = " & sRG)
        End If

        Return Rg
    End Function

    'gebraucht um die lok zu kapseln
    Private Function GetAll() As Struc_KSErg
        '  z Prototoll hat keine Echo sonst EcO
        Dim result As Struc_KSErg

        ' The !z reply has no echo, so the first line read is already the data line.
        Dim afterEcoString As String = KennLinienSchreiber.SerialPort1.ReadLine()
        ' Only a line containing Chr(1) is decoded; the payload is the text between Chr(2) and
        ' Chr(3). Otherwise the reply is logged and every field of the result stays 0.
        If afterEcoString.Contains(Chr(1)) = True Then

            Dim index As Short = afterEcoString.IndexOf(Chr(2))
            Dim sPUTempA As String = afterEcoString.Remove(0, index + 1)
            index = sPUTempA.IndexOf(Chr(3))
            Dim sPU As String = sPUTempA.Remove(index)

            Dim S As Integer
            Dim highpart As Integer
            Dim midpart As Integer
            Dim lowpart As Integer

            'Iud vorbereiten 19 bit
            highpart = (Asc(Mid(sPU, 1, 1)) - 32) * 4096
            midpart = (Asc(Mid(sPU, 2, 1)) - 32) * 64
            lowpart = Asc(Mid(sPU, 3, 1)) - 32
            S = highpart + midpart + lowpart
            ' Fields above 131072 are negative 18-bit values, so 262143 becomes -1. Exactly 131072
            ' stays positive.
            If S > 131072.0 Then S = S - 262144.0
            'fenster umwandeln
            If DUTErg.UDVoltageRange = 1 Then
                ' Counts scale by ten per range step: range 0 is 0.00007324 V, range 1 is
                ' 0.0007324 V and range 2 is 0.007324 V. Example: 10000 counts on range 0 give
                ' 0.7324 V.
                result.UD = S * Class_CALData.UDR1factor
            End If
            If DUTErg.UDVoltageRange = 0 Then
                result.UD = S * Class_CALData.UDR0factor
            End If
            If DUTErg.UDVoltageRange = 2 Then
                result.UD = S * Class_CALData.UDR2factor
            End If


            'Iug vorbereiten
            highpart = (Asc(Mid(sPU, 4, 1)) - 32) * 4096
            midpart = (Asc(Mid(sPU, 5, 1)) - 32) * 64
            lowpart = Asc(Mid(sPU, 6, 1)) - 32
            S = highpart + midpart + lowpart
            If S > 131072.0 Then S = S - 262144.0
            'fenste umwandeln
            If DUTErg.UGMeasRange = 1 Then
                ' Only UG is corrected with the amplification and offset calibration; UD and UGv
                ' are returned with the raw scale.
                result.UG = S * Class_CALData.UGR1factor / CalData.UGAmpR1 - CalData.UGOffsR1
            Else
                result.UG = S * Class_CALData.UGR0factor / CalData.UGAmpR0 - CalData.UGOffsR0
            End If



            'Iugv vorbereiten
            highpart = (Asc(Mid(sPU, 7, 1)) - 32) * 4096
            midpart = (Asc(Mid(sPU, 8, 1)) - 32) * 64
            lowpart = Asc(Mid(sPU, 9, 1)) - 32
            S = highpart + midpart + lowpart
            If S > 131072.0 Then S = S - 262144.0
            'fenste umwandeln
            If DUTErg.UGvVoltageRange = 1 Then
                result.UGv = S * Class_CALData.UGvR1factor
            Else
                result.UGv = S * Class_CALData.UGvR0factor
            End If


            'URS vorbereiten
            highpart = (Asc(Mid(sPU, 10, 1)) - 32) * 4096
            midpart = (Asc(Mid(sPU, 11, 1)) - 32) * 64
            lowpart = Asc(Mid(sPU, 12, 1)) - 32
            S = highpart + midpart + lowpart
            If S > 131072.0 Then S = S - 262144.0
            'fenste umwandeln
            result.URS = S * Class_CALData.URSfactor - CalData.URSOffs

            'rS vorbereiten
            highpart = (Asc(Mid(sPU, 13, 1)) - 32) * 4096
            midpart = (Asc(Mid(sPU, 14, 1)) - 32) * 64
            lowpart = Asc(Mid(sPU, 15, 1)) - 32
            ' RS has no sign correction, so it is always 0..262143, read as count/1000.
            S = highpart + midpart + lowpart
            result.RS = S / 1000

            'rg vorbereiten
            Dim high128 As Integer = (Asc(Mid(sPU, 16, 1)) - 32) * 262144
            highpart = (Asc(Mid(sPU, 17, 1)) - 32) * 4096
            midpart = (Asc(Mid(sPU, 18, 1)) - 32) * 64
            lowpart = Asc(Mid(sPU, 19, 1)) - 32
            S = highpart + midpart + lowpart + high128

            result.RG = S

            'US vorbereiten
            highpart = (Asc(Mid(sPU, 20, 1)) - 32) * 4096
            midpart = (Asc(Mid(sPU, 21, 1)) - 32) * 64
            lowpart = Asc(Mid(sPU, 22, 1)) - 32
            S = highpart + midpart + lowpart
            If S > 131072.0 Then S = S - 262144.0
            'fenste umwandeln
            result.US = S * Class_CALData.USfactor - CalData.USOffsR0

        Else
            FRM_Protokoll.AddLine("KLSM1::Bef_GetAll:: falsche Antwort ohne Index z")
            FRM_Protokoll.AddLine("sPU = " & afterEcoString)
        End If
        Return result
    End Function

    ' Liest alle Daten im Programmierten Messbereich
    Public Function Bef_GetAll() As Struc_KSErg
        'puffer leeren
        If KennLinienSchreiber.SerialPort1.BytesToRead > 0 Then KennLinienSchreiber.SerialPort1.ReadExisting()
        'timeout einstellen
        KennLinienSchreiber.SerialPort1.ReadTimeout = 1000
        KennLinienSchreiber.SerialPort1.NewLine = Chr(10)

        ' GetAll is private, so the request must be sent here before it reads.
        KennLinienSchreiber.SerialPort1.Write("!z ")
        '  z Prototoll hat keine Echo sonst EcO
        Return GetAll()

    End Function

    'Sendet die Spneungsbefehle versendet die AnfrageStromsnormal, wartest auf Instruktionen und Liest und dekodiert die Messdaten das Ergebnis ruckliefert die Funktion
    Public Function Bef_PulsMeas(ByVal UD As Double, ByVal UGv As Double) As Struc_KSErg
        ' The voltages are sent with !Z before !P starts the pulse, so the pulse uses these
        ' values.
        Bef_SetAll(UD, UGv)
        KennLinienSchreiber.SerialPort1.Write("!P ")
        KennLinienSchreiber.SerialPort1.ReadTimeout = 1000
        Return GetAll()
    End Function

    Public Function Bef_StatMeas(ByVal UD As Double, ByVal UGv As Double) As Struc_KSErg
        Bef_SetUD(UD)
        Bef_SetUGv(UGv)

        ' The result of !S is not read directly. Each Get call below clears the buffer and sends
        ' its own request; US is never filled and stays 0.
        KennLinienSchreiber.SerialPort1.Write("!S ")
        System.Threading.Thread.Sleep(5)
        Dim res As Struc_KSErg
        res.UD = Bef_GetUD()
        res.UG = Bef_GetUG()
        res.UGv = Bef_GetUGv()
        res.URS = Bef_GetURS()
        res.RS = Bef_GetRS()
        res.RG = Bef_GetRG()

        Return res
    End Function
    Public Sub ResetHW()
        ' Ranges are set before UD and UGv, because those two scale with the current range.
        Bef_SetRG(0)
        Bef_SetRs(1)
        Bef_SetUDVoltageRange(0)
        Bef_SetUGMeasRange(0)
        Bef_SetUGvVoltageRange(0)
        Bef_SetUD(0)
        Bef_SetUGv(0)
        ' 200 becomes pulse code 01.
        Bef_SetPulsWidth(200)
        Bef_SetVDstatic(0)
        Bef_SetVGstatic(0)

    End Sub
End Module
