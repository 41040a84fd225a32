' Stand-in for the glider-data library GD_dll (not to be had): filled by issue 2.
Public Class GD_Plane
    Public GFmax, GFmin, FF As Double
    Public Sub New(ByVal Datei As String)
    End Sub
    Public Sub Ballast_FL(ByVal Ballast As Double, ByVal FL As Double)
    End Sub
    Public Function Vs_V(ByVal V As Double) As Double
        Return 0
    End Function
End Class
