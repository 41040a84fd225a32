' Reads one IGC flight log into fixes resampled at the interval frmTeamFlight.Interval. The
' constructor first scans the header for the pilot, the competition ID, and the task start and
' duration. It then reopens the file and walks the B records from the start time onward. For each
' time slot it keeps the first B record stamped at or after that slot, and ReadBRLA decodes that
' record's position and altitude into a strucFix.
Option Explicit On

Public Class clsIGC
    Structure strucFix
        Dim Time As Integer
        Dim Br As Single
        Dim La As Single
        Dim Ho As Integer
    End Structure
    Public IGCFile As String
    Public CN As String
    Public Pilot As String
    Public Start As Integer
    Public Finish As Integer
    Public Fixes() As strucFix
    Sub New(ByVal Filename As String)
        Dim u As Integer = -1
        Dim dTi As Integer = frmTeamFlight.Interval

        'Einlesen des Einzel-IGC in strucFix
        IGCFile = Filename
        Dim r As String
        Dim t As Integer
        Dim v As Integer
        Dim oStreamReader As IO.StreamReader
        oStreamReader = New IO.StreamReader(IGCFile)
        'Weiter bis PILOT (dieser muss vorhanden sein)
        Do
            r = oStreamReader.ReadLine()
        Loop Until r.StartsWith("HFPLTPILOT:") OrElse oStreamReader.EndOfStream
        Pilot = r.Substring(11)
        'Weiter bis Wettbewerbsnummer
        Do
            r = oStreamReader.ReadLine()
        Loop Until r.StartsWith("HFCIDCOMPETITIONID:") OrElse oStreamReader.EndOfStream
        CN = r.Substring(19)
        'Weiter bis LCONFlightInfoTaskStart=
        Do
            r = oStreamReader.ReadLine()
        Loop Until r.StartsWith("LCONFlightInfoTaskStart=") OrElse oStreamReader.EndOfStream
        Dim sBegin As String = r.Substring(24)
        Start = frmTeamFlight.ToSecond(sBegin)
        Dim sEnde As String = oStreamReader.ReadLine.Substring(23)
        ' The line right after the task start holds the duration, and one interval is subtracted
        ' from it, so Start 36000, duration 100 and dTi 10 give Finish 36090.
        Finish = Start + frmTeamFlight.ToSecond(sEnde) - dTi
        oStreamReader.Close()
        sBegin = frmTeamFlight.Tohhmmss(Start)
        sEnde = frmTeamFlight.Tohhmmss(Finish)
        oStreamReader = New IO.StreamReader(IGCFile)
        Do
            r = oStreamReader.ReadLine
        Loop Until r.StartsWith("B" & sBegin) OrElse oStreamReader.EndOfStream
        ' Reaching the end here returns before any fix is stored, leaving Fixes unset.
        If oStreamReader.EndOfStream Then
            oStreamReader.Close()
            Exit Sub
        End If
        t = Start
        Do
            u += 1
            ReDim Preserve Fixes(u)
            ' Time is the slot time, not the chosen record's own stamp.
            Fixes(u).Time = Start + u * dTi
            ReadBRLA(r, Fixes(u))
            ' With Start 36000, Finish 36090 and dTi 10, slots 0 to 9 are stored, which makes ten
            ' fixes.
            If Start + u * dTi >= Finish Then Exit Do
            ' The next sample is the B record at or just after the next stamped time.
            Do Until (r.StartsWith("B") AndAlso r.Substring(1, 6) >= frmTeamFlight.Tohhmmss(Start + (u + 1) * dTi)) OrElse oStreamReader.EndOfStream
                r = oStreamReader.ReadLine
            Loop
        Loop Until oStreamReader.EndOfStream
        oStreamReader.Close()
    End Sub

    Private Sub ReadBRLA(ByVal s As String, ByRef f As strucFix)
        Dim sValue As String
        Dim BrG As String
        Dim BrM As String
        Dim BrI As String
        Dim BrS As String

        sValue = s.Substring(7, 8)
        BrG = sValue.Substring(0, 2)
        BrM = sValue.Substring(2, 2)
        BrI = sValue.Substring(4, 3)
        BrS = sValue.Substring(7, 1)
        ' Whole degrees plus minutes-with-thousandths divided by 60, so 5123456N gives 51 +
        ' 23.456/60, about 51.3909.
        f.Br = (CSng(BrM) + CSng(BrI) / 1000) / 60 + CSng(BrG)
        If BrS = "S" Then f.Br *= -1

        sValue = s.Substring(15, 9)
        Dim LaG As String
        Dim LaM As String
        Dim LaI As String
        Dim LaS As String
        LaG = sValue.Substring(0, 3)
        LaM = sValue.Substring(3, 2)
        LaI = sValue.Substring(5, 3)
        LaS = sValue.Substring(8, 1)
        f.La = (CSng(LaM) + CSng(LaI) / 1000) / 60 + CSng(LaG)
        If LaS = "W" Then f.La *= -1
        ' The five digits that follow the validity flag at index 24.
        f.Ho = CInt(s.Substring(25, 5))
    End Sub
End Class
