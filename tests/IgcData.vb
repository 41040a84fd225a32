''' <summary>
''' Writes IGC files as the simulator writes them: "HFFXA050" as line 2, the H header, C task
''' records (takeoff, start, turnpoints, finish, landing), the LCONFPL flight plan, the
''' LCONFlightInfo lines and 2-second B fixes, all inside TestData's default landscape. The glider takes off at 11:30:00 from a 300 m field,
''' circles up to 1500 m, crosses the start line, climbs again at every turnpoint and glides at
''' 30 m/s sinking 0.5 m/s.
''' Kinds: "Race" (start, A, B, finish), "AAT" (areas of 20 km around A and B, turned 10 km short of
''' A's centre), "MAT" (assigned A, B, C, then back into A before the finish).
''' </summary>
Public Module IgcData
    Public ReadOnly Takeoff As PointF = New PointF(47.1F, 10.6F)     ' takeoff and landing (lat, lon)
    Public ReadOnly StartPt As PointF = New PointF(47.15F, 10.6F)    ' start
    Public ReadOnly TpA As PointF = New PointF(47.4F, 10.6F)
    Public ReadOnly TpB As PointF = New PointF(47.4F, 10.95F)
    Public ReadOnly TpC As PointF = New PointF(47.15F, 10.95F)
    Public ReadOnly FinishPt As PointF = New PointF(47.11F, 10.6F)    ' finish
    ''' <summary>The turn point of the area task, 10 km short of A towards the start.</summary>
    Public ReadOnly TpA10 As PointF = New PointF(47.4F - 10 / 111.2F, 10.6F)
    Public Const FieldAlt As Integer = 300

    Private Fx As List(Of String)
    Private Tm As Integer
    Private Pos As PointF
    Private Alt As Single
    ''' <summary>Times (s of day) of the last written flight's fixes at the start and the finish point.</summary>
    Public StartTime, FinishTime As Integer

    ''' <summary>
    ''' Writes one flight. finished = False lands out halfway from TpA to TpB. plan: extra or changed
    ''' flight-plan lines "Key=Value", separated by "|".
    ''' </summary>
    Public Function Write(path As String, Optional kind As String = "Race", Optional finished As Boolean = True,
                          Optional pilot As String = "Hans Meier", Optional cn As String = "AB",
                          Optional glider As String = "LS8", Optional plan As String = "") As String
        Dim pts As New List(Of PointF) From {Takeoff, StartPt, TpA, TpB}
        If kind = "MAT" Then pts.Add(TpC)
        pts.Add(FinishPt) : pts.Add(Takeoff)
        Fx = New List(Of String) : Tm = 11 * 3600 + 30 * 60 : Pos = Takeoff : Alt = FieldAlt
        StartTime = 0 : FinishTime = 0
        Stand(60)
        Climb(1500)
        FlyTo(StartPt) : StartTime = Tm - 2
        FlyTo(If(kind = "AAT", TpA10, TpA)) : Climb(1500)
        If finished Then
            FlyTo(TpB) : Climb(1500)
            If kind = "MAT" Then FlyTo(TpC) : Climb(1500) : FlyTo(TpA) : Climb(1500)
            FlyTo(FinishPt) : FinishTime = Tm - 2
            FlyTo(Takeoff, FieldAlt)
        Else
            FlyTo(New PointF((TpA.X + TpB.X) / 2, (TpA.Y + TpB.Y) / 2), FieldAlt)
        End If
        Stand(60)

        Dim fpl As New List(Of String) From {"Version=2", "Landscape=Test", "Count=" & (pts.Count - 1)}
        For i = 0 To pts.Count - 2
            fpl.Add("TPName" & i & "=" & Name(pts(i)))
            fpl.Add("TPRadius" & i & "=" & If(kind = "AAT" And (i = 2 Or i = 3), 20000, 3000))
            fpl.Add("TPAngle" & i & "=" & If(i = 1 Or i = pts.Count - 2, 180, 360))
        Next
        fpl.AddRange({"WindDir=270", "WindSpeed=0", "ThermalsStrength=2", "ThermalsInversionheight=2000",
                      "Name=" & glider, "Water=50", "RandSeed=1", "MaxTowplanes=1"})
        For Each p In plan.Split({"|"c}, StringSplitOptions.RemoveEmptyEntries)
            fpl.RemoveAll(Function(l) l.Split("="c)(0) = p.Split("="c)(0))
            fpl.Add(p)
        Next
        Dim dist As Single = 0, d As Single
        For i = 2 To pts.Count - 2
            ShowIGC.Track.Kurs(pts(i - 1).X, pts(i - 1).Y, pts(i).X, pts(i).Y, d)
            dist += d
        Next
        Dim tt As Integer = If(finished, FinishTime, Tm) - StartTime
        Dim sb As New StringBuilder
        sb.AppendLine("AXXXSIM").AppendLine("HFFXA050").AppendLine("HFDTE151226")
        sb.AppendLine("HFPLTPILOT:" & pilot).AppendLine("HFGTYGLIDERTYPE:" & glider)
        sb.AppendLine("HFGIDGLIDERID:D-" & cn).AppendLine("HFCIDCOMPETITIONID:" & cn)
        sb.AppendLine("C151226113000151226000104")
        For Each p In pts
            sb.AppendLine("C" & Lat(p.X) & Lon(p.Y) & Name(p))
        Next
        For Each l In fpl
            sb.AppendLine("LCONFPL" & l)
        Next
        sb.AppendLine("LCONFlightInfoRaceID=4711")
        sb.AppendLine("LCONFlightInfoTaskStart=" & Hms(StartTime))
        sb.AppendLine("LCONFlightInfoTaskTime=" & Hms(tt))
        sb.AppendLine("LCONFlightInfoPlayerStatus=" & If(finished, "Finished", "Landed"))
        sb.AppendLine("LCONFlightInfoDistanceFlown=" & If(finished, dist, dist / 2).ToString("0.00", CultureInfo.InvariantCulture) & " km")
        sb.AppendLine("LCONFlightInfoAverageSpeed=" & If(finished, dist / tt * 3600, 0).ToString("0.00", CultureInfo.InvariantCulture) & " km/h")
        sb.AppendLine("LCONFlightInfoPenaltyPoints=0")
        For Each l In Fx
            sb.AppendLine(l)
        Next
        File.WriteAllText(path, sb.ToString)
        Return path
    End Function

    Private Function Name(p As PointF) As String
        If p = Takeoff Then Return "Field"
        If p = StartPt Then Return "Start"
        If p = FinishPt Then Return "Finish"
        If p = TpA Then Return "Alpha"
        If p = TpB Then Return "Bravo"
        Return "Charlie"
    End Function

    Private Sub Fix()
        Fx.Add("B" & Hms(Tm).Replace(":", "") & Lat(Pos.X) & Lon(Pos.Y) & "A" & CInt(Alt).ToString("00000") & CInt(Alt).ToString("00000"))
        Tm += 2
    End Sub

    Private Sub Stand(sec As Integer)
        For i = 1 To sec \ 2
            Fix()
        Next
    End Sub

    ''' <summary>Circles of 100 m radius, 30 s a turn, climbing 2 m/s.</summary>
    Private Sub Climb(h As Single)
        Dim c As PointF = Pos, w As Double = 0
        Do While Alt < h
            w += 2 * Math.PI / 15
            Alt += 4
            Pos = New PointF(c.X + CSng(100 * (1 - Math.Cos(w)) / 111200), c.Y + CSng(100 * Math.Sin(w) / 111200 / Math.Cos(c.X * Math.PI / 180)))
            Fix()
        Loop
    End Sub

    ''' <summary>Straight at 30 m/s, sinking 0.5 m/s, or descending evenly to toAlt.</summary>
    Private Sub FlyTo(p As PointF, Optional toAlt As Single = -1)
        Dim d As Single
        ShowIGC.Track.Kurs(Pos.X, Pos.Y, p.X, p.Y, d)
        Dim n As Integer = Math.Max(1, CInt(d * 1000 / 60)), p0 As PointF = Pos, a0 As Single = Alt
        For i = 1 To n
            Pos = New PointF(p0.X + (p.X - p0.X) * i / n, p0.Y + (p.Y - p0.Y) * i / n)
            Alt = If(toAlt < 0, Alt - 1, a0 + (toAlt - a0) * i / n)
            Fix()
        Next
    End Sub

    Private Function Lat(v As Single) As String
        Dim m As Integer = CInt(Math.Round(v * 60000))
        Return (m \ 60000).ToString("00") & (m Mod 60000).ToString("00000") & "N"
    End Function

    Private Function Lon(v As Single) As String
        Dim m As Integer = CInt(Math.Round(v * 60000))
        Return (m \ 60000).ToString("000") & (m Mod 60000).ToString("00000") & "E"
    End Function

    Public Function Hms(s As Integer) As String
        Return (s \ 3600).ToString("00") & ":" & (s \ 60 Mod 60).ToString("00") & ":" & (s Mod 60).ToString("00")
    End Function
End Module
