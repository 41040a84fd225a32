' Filled by issue 5 (Flight Datas window).
Public Class frmFlightDat
    Inherits System.Windows.Forms.Form
    Friend coTrack As New ComboBox
    Friend liTps As New ListBox
End Class
