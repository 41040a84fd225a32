Partial Class Track
    ''' <summary>
    ''' Reads a simulator IGC file: header, task (C records and the LCONFPL flight plan), B fixes,
    ''' then times the task points and scores the flight. nr is the track (0 to 2 for Red, Blue,
    ''' Green, -1 for a favourite, the file index in a competition). A file that cannot be read
    ''' sets [Global].IGCCorrupt and leaves the track empty.
    ''' </summary>
    Public Sub New(ByVal Datei As String, ByVal frm As Form, ByVal nr As Integer)
        Dim FPL As New Dictionary(Of String, String)
        Dim Zeilen() As String
        Dim B As New List(Of Fix)
        Dim f As Fix
        Me.Datei = Datei
        nTr = nr
        Try
            Zeilen = IO.File.ReadAllLines(Datei)
            [Global].Condor = Zeilen.Length > 1 AndAlso Zeilen(1) = "HFFXA050"
            For Each s As String In Zeilen
                If s.StartsWith("H") Then
                    If s.IndexOf("PILOT:") >= 0 Then Pilot = s.Substring(s.IndexOf("PILOT:") + 6).Trim
                    If s.IndexOf("GLIDERTYPE:") >= 0 Then Flugzeug = s.Substring(s.IndexOf("GLIDERTYPE:") + 11).Trim
                    If s.IndexOf("GLIDERID:") >= 0 Then DNr = s.Substring(s.IndexOf("GLIDERID:") + 9).Trim
                    If s.IndexOf("COMPETITIONID:") >= 0 Then WBKz = s.Substring(s.IndexOf("COMPETITIONID:") + 14).Trim
                    If s.StartsWith("HFDTE") Then
                        Dim d As String = s.Substring(s.LastIndexOf(":") + 1).Replace("HFDTE", "")
                        Datum = New Date(2000 + CInt(d.Substring(4, 2)), CInt(d.Substring(2, 2)), CInt(d.Substring(0, 2)))
                    End If
                ElseIf s.StartsWith("C") AndAlso s.Length > 18 AndAlso "NS".Contains(s(8)) AndAlso "EW".Contains(s(17)) Then
                    ' Task points: DDMMmmmN DDDMMmmmE name, in task order from takeoff to landing.
                    Dim n As Integer = If(WPs Is Nothing, 0, WPs.Length)
                    ReDim Preserve WPs(n)
                    WPs(n).Br = s.Substring(1, 8)
                    WPs(n).La = s.Substring(9, 9)
                    WPs(n).Na = s.Substring(18).Trim
                ElseIf s.StartsWith("LCONFPL") AndAlso s.IndexOf("=") > 7 Then
                    FPL(s.Substring(7, s.IndexOf("=") - 7)) = s.Substring(s.IndexOf("=") + 1).Trim
                ElseIf s.StartsWith("LCONFlightInfoTaskStart=") Then
                    CoStartzeit = s.Substring(24).Trim
                ElseIf s.StartsWith("B") AndAlso s.Length >= 30 Then
                    Dim t As Integer = CInt(s.Substring(1, 2)) * 3600 + CInt(s.Substring(3, 2)) * 60 + CInt(s.Substring(5, 2))
                    ' FindeIx needs strictly rising times, so a repeated second is skipped.
                    If B.Count > 0 AndAlso t <= B(B.Count - 1).Ti Then Continue For
                    f = New Fix
                    f.Ti = t
                    f.Br = GradToDez(s.Substring(7, 8))
                    f.La = GradToDez(s.Substring(15, 9))
                    f.Ho = CSng(s.Substring(25, 5))
                    B.Add(f)
                End If
            Next
            Fixes = B.ToArray
            NFix = B.Count
            ' Takeoff, start, finish and landing at least, and enough fixes to fly them.
            If IsNothing(WPs) OrElse WPs.Length < 4 OrElse NFix < 10 Then
                [Global].IGCCorrupt = True
                Exit Sub
            End If
        Catch ex As Exception
            [Global].IGCCorrupt = True
            Exit Sub
        End Try
        iStart = 1
        iFinish = WPs.Length - 2
        ifinishAlt = iFinish
        ' Flight plan: point i of the C records is point i of the plan. An absent key keeps a
        ' value with which the point can still be reached.
        For i As Integer = 0 To WPs.Length - 1
            WPs(i).Radius = CInt(FPLWert(FPL, "TPRadius" & i, 3000))
            WPs(i).Angle = CInt(FPLWert(FPL, "TPAngle" & i, 360))
            WPs(i).minAlt = CInt(FPLWert(FPL, "TPMinHeight" & i, -1000))
            WPs(i).maxAlt = CInt(FPLWert(FPL, "TPMaxHeight" & i, 100000))
            If i > 0 Then
                WPs(i).dir = Kurs(GradToDez(WPs(i - 1).Br), GradToDez(WPs(i - 1).La), GradToDez(WPs(i).Br), GradToDez(WPs(i).La), WPs(i).e)
                ' e counts from the start on.
                If i > iStart Then WPs(i).e += WPs(i - 1).e Else WPs(i).e = 0
            End If
        Next
        With TaskDat
            .WiDir = FPLWert(FPL, "WindDir", 0)
            .Wi = FPLWert(FPL, "WindSpeed", 0)
            .Strength = FPLText(FPL, "ThermalsStrength")
            .StrengthVar = FPLText(FPL, "ThermalsStrengthVar")
            .Width = FPLText(FPL, "ThermalsWidth")
            .WidthVar = FPLText(FPL, "ThermalsWidthVar")
            .LiftActivity = FPLText(FPL, "ThermalsActivity")
            .FlatLiftActivity = FPLText(FPL, "ThermalsFlatsActivity")
            .CloudBase = FPLWert(FPL, "ThermalsInversionheight", 0)
            .StartHeight = WPs(iStart).maxAlt
            .FinishHeight = WPs(iFinish).minAlt
        End With
        Water = FPLWert(FPL, "Water", 0)
        WaterOrigin = Water
        FixedMass = FPLWert(FPL, "FixedMass", 0)
        ' Penalty zones: four corners each, in landscape metres as DrawPZ reads them.
        [Global].nPZ = 0
        Do While FPL.ContainsKey("PZ" & [Global].nPZ & "Point0PosX")
            Dim z As Integer = [Global].nPZ
            ReDim Preserve [Global].PenZone(z)
            With [Global].PenZone(z)
                ReDim .PosX(3)
                ReDim .PosY(3)
                For k As Integer = 0 To 3
                    .PosX(k) = FPLWert(FPL, "PZ" & z & "Point" & k & "PosX", 0)
                    .PosY(k) = FPLWert(FPL, "PZ" & z & "Point" & k & "PosY", 0)
                Next
                .PosX1 = .PosX(1) : .PosY1 = .PosY(1)
                .PosX2 = .PosX(2) : .PosY2 = .PosY(2)
                .PosX3 = .PosX(3) : .PosY3 = .PosY(3)
                .Base = FPLWert(FPL, "PZ" & z & "Base", 0)
                .Top = FPLWert(FPL, "PZ" & z & "Top", 0)
                .TimeFaktor = CInt(FPLWert(FPL, "PZ" & z & "TimeFactor", 1))
            End With
            [Global].nPZ += 1
        Loop
        FixDaten()
        If IO.File.Exists([Global].fiTRN) Then ReadHoGroundlevel([Global].fiTRN)
        Plane = GetPlane(Flugzeug)
        ' Task type as frmTask set it, for a favourite or for the tracks of the main window.
        Dim Art As String = If([Global].FromFav, [Global].FavTask, [Global].TaskType)
        Dim Zeit As Long = 0
        If [Global].FromFav Then
            If Not String.IsNullOrEmpty([Global].FavMinTime) Then Zeit = HHMMSStoSek([Global].FavMinTime)
        Else
            Zeit = [Global].MinTime
        End If
        [Global].MATask = Art = "MAT"
        If Art = "AAT" Then AATime = Zeit
        If [Global].MATask Then
            MATime = Zeit
            MAType = [Global].MATS._1
        End If
        ' Task points in the order their data needs: the turnpoints first, then the start
        ' backwards from them, then the turnpoints again from the start.
        For i As Integer = iStart + 1 To iFinish
            WpZeit(i)
        Next
        ' The simulator's own start time, when the file has it, lets the start be searched back
        ' from the first point reached after it.
        If IsDate(CoStartzeit) Then
            WpZeit(iStart, CInt(HHMMSStoSek(CoStartzeit)), iStart + 1)
        Else
            WpZeit(iStart)
        End If
        For i As Integer = iStart + 1 To iFinish
            WpZeit(i)
        Next
        InitAAWPs()
        If AATask Then
            For i As Integer = iStart + 1 To iFinish - 1
                FindWp(i)
            Next
            AAStrecke()
        End If
        If [Global].MATask AndAlso MAType = [Global].MATS._1 Then
            CheckMATask1()
        ElseIf [Global].MATask AndAlso MAType = [Global].MATS._2 Then
            CheckMATask2()
        Else
            Aussenlandung()
        End If
        MakeSections()
    End Sub
    Private Shared Function FPLWert(ByVal FPL As Dictionary(Of String, String), ByVal Key As String, ByVal Vorgabe As Single) As Single
        If FPL.ContainsKey(Key) AndAlso FPL(Key) <> "" Then Return CSng(Val(FPL(Key)))
        Return Vorgabe
    End Function
    Private Shared Function FPLText(ByVal FPL As Dictionary(Of String, String), ByVal Key As String) As String
        If FPL.ContainsKey(Key) Then Return FPL(Key)
        Return ""
    End Function
    ''' <summary>
    ''' Per fix: x/y on the map, course, speed over ground (m/s, 0 when standing), climb, running
    ''' sum of heading changes; then fix interval, missing fixes, extremes and the motor segments.
    ''' </summary>
    Private Sub FixDaten()
        Dim d As Single
        Dim dt, dk As Integer
        DeltaFix = Integer.MaxValue
        For i As Integer = 0 To NFix - 1
            clsKoordinaten.coBrLaToXY(Fixes(i).Br, Fixes(i).La, Fixes(i).x, Fixes(i).y)
            If i > 0 Then
                dt = Fixes(i).Ti - Fixes(i - 1).Ti
                If dt < DeltaFix Then DeltaFix = dt
                Fixes(i).Kurs = CInt(Kurs(Fixes(i - 1).Br, Fixes(i - 1).La, Fixes(i).Br, Fixes(i).La, d))
                Fixes(i).vabs = d * 1000 / dt
                ' Standing still keeps the last course, so no turn is counted.
                If d = 0 Then Fixes(i).Kurs = Fixes(i - 1).Kurs
                Fixes(i).Stabs = (Fixes(i).Ho - Fixes(i - 1).Ho) / dt
                dk = Fixes(i).Kurs - Fixes(i - 1).Kurs
                If dk > 180 Then dk -= 360
                If dk < -180 Then dk += 360
                Fixes(i).dKu = Fixes(i - 1).dKu + dk
            End If
        Next
        For i As Integer = 1 To NFix - 1
            dt = Fixes(i).Ti - Fixes(i - 1).Ti
            If dt > DeltaFix Then MissingFixes += dt \ DeltaFix - 1
        Next
        MissFixesProz = MissingFixes / (NFix + MissingFixes) * 100
        With MinMax
            .maxBr = Fixes(0).Br : .minBr = Fixes(0).Br
            .maxL = Fixes(0).La : .minL = Fixes(0).La
            .maxH = Fixes(0).Ho : .minH = Fixes(0).Ho
            For i As Integer = 1 To NFix - 1
                .maxBr = Math.Max(.maxBr, Fixes(i).Br) : .minBr = Math.Min(.minBr, Fixes(i).Br)
                .maxL = Math.Max(.maxL, Fixes(i).La) : .minL = Math.Min(.minL, Fixes(i).La)
                .maxH = Math.Max(.maxH, Fixes(i).Ho) : .minH = Math.Min(.minH, Fixes(i).Ho)
            Next
        End With
        ' The log holds no engine: one motor-off segment from the first fix to the landing, the
        ' fix after the last one that moved.
        iLandMotor = NFix - 1
        For i As Integer = NFix - 1 To 1 Step -1
            If Fixes(i).vabs <> 0 Then
                iLandMotor = Math.Min(i + 1, NFix - 1)
                Exit For
            End If
        Next
        Motor = New Long() {0, iLandMotor}
    End Sub
    ''' <summary>
    ''' Area task: the cumulative distance e runs through the scored points, the fix FindWp chose
    ''' in a reached area, the nearest point (minBr/minLa) of an area not reached, and the centres
    ''' of start and finish.
    ''' </summary>
    Private Sub AAStrecke()
        Dim Br0, La0, Br, La, s As Single
        Br0 = AAWPs(iStart).Br : La0 = AAWPs(iStart).La
        For i As Integer = iStart + 1 To iFinish
            If i = iFinish Then
                Br = AAWPs(i).Br : La = AAWPs(i).La
            ElseIf AAWPs(i).OK Then
                Br = Fixes(WPs(i).FixNr).Br : La = Fixes(WPs(i).FixNr).La
            Else
                If Not AAWPs(i - 1).OK Then MinAA(Br0, La0, AAWPs(i + 1).Br, AAWPs(i + 1).La, i)
                Br = AAWPs(i).minBr : La = AAWPs(i).minLa
            End If
            WPs(i).dir = Kurs(Br0, La0, Br, La, s)
            WPs(i).e = WPs(i - 1).e + s
            Br0 = Br : La0 = La
        Next
    End Sub
End Class
