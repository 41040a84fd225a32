' Filled by issue 5 (Teamflight window).
Public Class frmTeamFlight
    Inherits System.Windows.Forms.Form
    Public Shared Interval As Integer
    Public Shared Function ToSecond(ByVal s As String) As Integer
    End Function
    Public Shared Function Tohhmmss(ByVal s As Integer) As String
        Return ""
    End Function
End Class
