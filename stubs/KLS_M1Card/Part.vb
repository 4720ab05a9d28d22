' STAND-IN part of the KLS_M1 card stand-in: the part in the socket, with textbook equations.
' The circuit is the card's: UD drives the collector / drain / anode, the emitter / source /
' cathode goes through Rs to ground, the base / gate is fed from UGv through RG. P types
' mirror N types.
Imports System.Globalization

Public Class Part

    Public Structure Reading
        Public UD, UG, UGv, URS, US As Double
    End Structure

    Private Const Vt As Double = 0.025852
    Private Kind As String
    Private Sign As Double = 1
    Private ReadOnly P As New Dictionary(Of String, Double) From {
        {"is", 1.0E-12}, {"n", 1.8}, {"beta", 200}, {"va", 100}, {"idss", 0.01}, {"vp", -2},
        {"lambda", 0.01}, {"vth", 2}, {"k", 0.1}}

    ' Words: the part's name, then name=value for its parameters, for example "npn beta=150".
    Public Shared Function Parse(ByVal Words As String()) As Part
        Dim R As New Part With {.Kind = Words(0).ToLowerInvariant()}
        Dim Mirrored As New Dictionary(Of String, String) From {{"pnp", "npn"}, {"pjfet", "njfet"}, {"pmos", "nmos"}}
        If Mirrored.ContainsKey(R.Kind) Then
            R.Sign = -1
            R.Kind = Mirrored(R.Kind)
        End If
        If Not {"none", "diode", "npn", "njfet", "nmos"}.Contains(R.Kind) Then
            Throw New ArgumentException("unknown part " & Words(0) & " (none, diode, npn, pnp, njfet, pjfet, nmos, pmos)")
        End If
        If R.Kind = "npn" Then R.P("is") = 1.0E-14
        For Each W In Words.Skip(1)
            Dim KV = W.Split("="c)
            If KV.Length <> 2 OrElse Not R.P.ContainsKey(KV(0).ToLowerInvariant()) Then Throw New ArgumentException("unknown parameter " & W)
            R.P(KV(0).ToLowerInvariant()) = Double.Parse(KV(1), CultureInfo.InvariantCulture)
        Next
        Return R
    End Function

    Public Function Describe() As String
        Select Case Kind
            Case "none" : Return "none (empty socket)"
            Case "diode" : Return "diode is=" & P("is") & " n=" & P("n")
            Case "npn" : Return If(Sign > 0, "npn", "pnp") & " beta=" & P("beta") & " is=" & P("is") & " va=" & P("va")
            Case "njfet" : Return If(Sign > 0, "njfet", "pjfet") & " idss=" & P("idss") & " vp=" & P("vp") & " lambda=" & P("lambda")
            Case Else : Return If(Sign > 0, "nmos", "pmos") & " vth=" & P("vth") & " k=" & P("k") & " lambda=" & P("lambda")
        End Select
    End Function

    Private Shared Function Expo(ByVal X As Double) As Double
        Return Math.Exp(Math.Min(X, 200))
    End Function

    ' Square law of a field effect transistor for Vds >= 0; Vov is the gate overdrive.
    Private Function SquareLaw(ByVal Vov As Double, ByVal Vds As Double, ByVal K As Double) As Double
        If Vov <= 0 Then Return 0
        If Vds < Vov Then Return K * (2 * Vov * Vds - Vds * Vds) * (1 + P("lambda") * Vds)
        Return K * Vov * Vov * (1 + P("lambda") * Vds)
    End Function

    ' Base / gate current and collector / drain current of an N type part.
    Private Sub Currents(ByVal Vbe As Double, ByVal Vce As Double, ByRef IB As Double, ByRef IC As Double)
        IB = 0 : IC = 0
        Select Case Kind
            Case "diode"
                IC = P("is") * (Expo(Vce / (P("n") * Vt)) - 1)
            Case "npn"
                IB = P("is") / P("beta") * (Expo(Vbe / Vt) - 1)
                IC = P("beta") * Math.Max(IB, 0) * (1 + Math.Max(Vce, 0) / P("va")) * (1 - Expo(-Math.Max(Vce, 0) / (2 * Vt)))
            Case "njfet"
                IB = P("is") * (Expo(Vbe / Vt) - 1)
                Dim K As Double = P("idss") / (P("vp") * P("vp"))
                If Vce >= 0 Then
                    IC = SquareLaw(Vbe - P("vp"), Vce, K)
                Else
                    IC = -SquareLaw(Vbe - Vce - P("vp"), -Vce, K)
                End If
            Case "nmos"
                If Vce >= 0 Then
                    IC = SquareLaw(Vbe - P("vth"), Vce, P("k") / 2)
                Else
                    IC = -SquareLaw(Vbe - Vce - P("vth"), -Vce, P("k") / 2)
                End If
        End Select
    End Sub

    ' Emitter / source voltage at a given base / gate voltage: the root of VE / Rs = IB + IC.
    Private Function Emitter(ByVal UD As Double, ByVal VB As Double, ByVal RS As Double) As Double
        Dim Lo As Double = Math.Min(0, Math.Min(UD, VB)) - 1, Hi As Double = Math.Max(0, Math.Max(UD, VB)) + 1
        Dim IB, IC As Double
        For i As Integer = 1 To 80
            Dim VE As Double = (Lo + Hi) / 2
            Currents(VB - VE, UD - VE, IB, IC)
            If VE / RS > IB + IC Then Hi = VE Else Lo = VE
        Next
        Return (Lo + Hi) / 2
    End Function

    ' Solves the card's circuit for the output voltages; the base / gate node by bisection on
    ' (UGv - VB) / RG = IB.
    Public Function Solve(ByVal UD As Double, ByVal UGv As Double, ByVal RG As Double, ByVal RS As Double) As Reading
        UD *= Sign
        UGv *= Sign
        Dim Lo As Double = Math.Min(0, UGv) - 1, Hi As Double = Math.Max(0, UGv) + 1
        Dim IB, IC, VB, VE As Double
        For i As Integer = 1 To 80
            VB = (Lo + Hi) / 2
            VE = Emitter(UD, VB, RS)
            Currents(VB - VE, UD - VE, IB, IC)
            If (UGv - VB) / RG > IB Then Lo = VB Else Hi = VB
        Next
        VB = (Lo + Hi) / 2
        VE = Emitter(UD, VB, RS)
        Return New Reading With {.UD = Sign * UD, .UG = Sign * VB, .UGv = Sign * UGv, .URS = Sign * VE, .US = Sign * VE}
    End Function

End Class
