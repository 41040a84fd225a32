Partial Class Track
    ' Filled by issue 3 (reading a simulator IGC file).
    Public Sub New(ByVal Datei As String, ByVal frm As Form, ByVal nr As Integer)
    End Sub
End Class
