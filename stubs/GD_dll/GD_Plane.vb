' Stand-in for the glider-data library GD_dll (not to be had): a glider's polar read from a plain
' text file Datas\<type>.pol. Lines starting with # are comments; the first other line holds the wing
' area FF (m²) and the least and greatest wing loading GFmin, GFmax (kg/m²); the next three lines
' hold speed (km/h) and sink (m/s) of the polar at GFmin and sea level, joined by a parabola.
Public Class GD_Plane
    Public GFmax, GFmin, FF As Double
    Private Vp(2), Wp(2) As Double
    Private k As Double = 1
    Public Sub New(ByVal Datei As String)
        Dim n As Integer = -1
        For Each z As String In IO.File.ReadAllLines(Datei)
            z = z.Trim()
            If z = "" OrElse z.StartsWith("#") Then Continue For
            Dim f() As String = z.Split(New Char() {" "c, Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
            If n < 0 Then
                FF = Val(f(0)) : GFmin = Val(f(1)) : GFmax = Val(f(2))
            ElseIf n <= 2 Then
                Vp(n) = Val(f(0)) : Wp(n) = Val(f(1))
            End If
            n += 1
        Next
    End Sub
    ''' <summary>
    ''' Ballast in % of the greatest ballast (GFmax - GFmin) * FF, FL the height in m. Speeds and sinks
    ''' of the polar grow with the square root of mass ratio over density ratio (standard atmosphere).
    ''' </summary>
    Public Sub Ballast_FL(ByVal Ballast As Double, ByVal FL As Double)
        Dim m As Double = (GFmin + Ballast / 100 * (GFmax - GFmin)) / GFmin
        Dim rho As Double = (1 - 0.0000225577 * FL) ^ 4.2559
        k = Math.Sqrt(m / rho)
    End Sub
    ''' <summary>Sink (m/s, positive) at true airspeed V (km/h).</summary>
    Public Function Vs_V(ByVal V As Double) As Double
        Dim x As Double = V / k
        Dim s As Double = 0
        For i As Integer = 0 To 2
            Dim l As Double = Wp(i)
            For j As Integer = 0 To 2
                If j <> i Then l *= (x - Vp(j)) / (Vp(i) - Vp(j))
            Next
            s += l
        Next
        Return s * k
    End Function
End Class
