''' <summary>New Track(file, form, nr) on IGC files that IgcData writes, and the rows built from it.</summary>
Public Class TrackTests
    ''' <summary>
    ''' A temporary folder of its own for each instance; xUnit makes a new instance for every test,
    ''' so the IGC and landscape files of one test never overwrite those of another.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "trk" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' Track and the forms read their settings from shared [Global] fields, and several tests
    ''' change them. Every test therefore starts as a plain race with no favourite task, no
    ''' landscape file, UTC times and cylinders. Parallel runs are disabled for the assembly, so no
    ''' two tests share these fields at once.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Dir)
        [Global].FromFav = False
        [Global].FavTask = Nothing
        [Global].TaskType = "Racing"
        [Global].IGCCorrupt = False
        [Global].fiTRN = Nothing
        [Global].UTC = True
        [Global].TPSector = False
    End Sub

    ''' <summary>
    ''' Sums the legs between consecutive points, each distance coming back from Track.Kurs through
    ''' d, in km as InArea's comparison with the radius in metres shows. Fewer than two points give
    ''' 0.
    ''' </summary>
    Private Shared Function Km(ParamArray p() As Drawing.PointF) As Single
        Dim d, s As Single
        For i = 1 To p.Length - 1
            Track.Kurs(p(i - 1).X, p(i - 1).Y, p(i).X, p(i).Y, d)
            s += d
        Next
        Return s
    End Function

    ''' <summary>Whether a point lies in area w of an area task (W1 = W2 is a full circle).</summary>
    Private Shared Function InArea(w As Track.AAWP, br As Single, la As Single) As Boolean
        ' Kurs returns the course k in degrees and the distance d in km. A point up to 10 m beyond
        ' the radius, or 0.5° beyond a sector edge, still counts, and one under 10 m from the
        ' centre counts at any course. When W1 > W2 the sector runs through north, so meeting
        ' either bound is enough: W1 = 300 and W2 = 30 accept both 350 and 10.
        Dim d As Single, k = Track.Kurs(w.Br, w.La, br, la, d)
        If d * 1000 > w.Radius + 10 Then Return False
        Return d < 0.01 OrElse w.W1 = w.W2 OrElse If(w.W1 < w.W2, k >= w.W1 - 0.5 And k <= w.W2 + 0.5, k >= w.W1 - 0.5 Or k <= w.W2 + 0.5)
    End Function

    ''' <summary>The shortest way from p through area w to q, searched every 250 m and 0.5°.</summary>
    Private Shared Function Shortest(w As Track.AAWP, p As PointF, q As PointF) As Single
        ' Tries rings every 250 m from the centre out to the radius, each at 720 courses half a
        ' degree apart; PosBrLa gives the point at r km and course k/2. Among the points InArea
        ' accepts, it keeps the smallest p-point-q sum, and Single.MaxValue if none qualifies. A
        ' 7000 m radius gives 29 rings, or 20880 points.
        Dim m As Single = Single.MaxValue, b, l As Single
        For r = 0 To w.Radius Step 250
            For k = 0 To 719
                Track.PosBrLa(w.Br, w.La, r / 1000, k / 2, b, l)
                If InArea(w, b, l) Then m = Math.Min(m, Km(p, New PointF(b, l), q))
            Next
        Next
        Return m
    End Function

    ''' <summary>
    ''' The file name joins kind and the Boolean, as in "AATTrue.igc", so finished and outlanded
    ''' logs of one kind get separate files.
    ''' </summary>
    Private Function Read(kind As String, Optional finished As Boolean = True) As Track
        Return New Track(IgcData.Write(Path.Combine(Dir, kind & finished & ".igc"), kind, finished), Nothing, 0)
    End Function

    ''' <summary>The report (Ausgabe.ShowReport) of one track as the main window shows it: headline and summary.</summary>
    Private Shared Function Report(t As Track) As String
        ' Shows only the first (red) track, with its summary but no sections. The report is asked
        ' for at 600 s before Ti1.
        Using f As New frmShowIGC
            [Global].Tr = {t, Nothing, Nothing}
            [Global].VisibleRedBlueGreen = {True, False, False}
            [Global].ShowActual = True : [Global].ShowSummary = True : [Global].ShowSection = False : [Global].SpecSect = False
            Dim a As New Ausgabe(f)
            a.ShowReport(f.txtBox, t.Ti1 - 600)
            Return f.txtBox.Text
        End Using
    End Function

    ''' <summary>
    ''' Skips to the SUMMARY line, takes the first later line that starts with the label, and cuts
    ''' the 10-character label column. First throws if no such line follows.
    ''' </summary>
    Private Shared Function Row(report As String, label As String) As String
        Return report.Split({vbCrLf}, StringSplitOptions.None).SkipWhile(Function(l) Not l.StartsWith("SUMMARY")).First(Function(l) l.StartsWith(label)).Substring(10).Trim
    End Function

    <Fact>
    Public Sub RaceThatFinishes_TimesDistanceSpeedGroundAndReport()
        ' InitKoordinaten must run before the track is read, so that fixes map onto this landscape
        ' and get its ground heights.
        [Global].fiTRN = TestData.MakeTrn(Dir, "Sc")
        clsKoordinaten.InitKoordinaten([Global].fiTRN)
        Dim t As New Track(IgcData.Write(Path.Combine(Dir, "r.igc"), plan:="PZ0Point0PosX=1000|PZ0Point3PosY=2000|PZ0Base=50000"), Nothing, 0)
        Assert.False([Global].IGCCorrupt)
        Assert.Equal(New Date(2026, 12, 15), t.Datum)
        Assert.Equal(1, [Global].nPZ)
        Assert.Equal({1000.0F, 2000.0F, 50000.0F}, {[Global].PenZone(0).PosX(0), [Global].PenZone(0).PosY(3), [Global].PenZone(0).Base})
        Assert.True([Global].Condor)
        Assert.Equal({"Hans Meier", "LS8", "AB", "D-AB"}, {t.Pilot, t.Flugzeug, t.WBKz, t.DNr})
        Assert.Equal({"Field", "Start", "Alpha", "Bravo", "Finish", "Field"}, t.WPs.Select(Function(w) w.Na))
        Assert.Equal(4, t.iFinish)
        Assert.Equal(IgcData.Hms(IgcData.StartTime), t.CoStartzeit)
        ' IgcData logs a fix every 2 s (DeltaFix below), so the start found lies within one fix
        ' before the logged start time.
        Assert.InRange(t.Ti0, IgcData.StartTime - 2, IgcData.StartTime)
        Assert.InRange(t.Ti1, IgcData.FinishTime - 2, IgcData.FinishTime + 2)
        Dim e = Km(IgcData.StartPt, IgcData.TpA, IgcData.TpB, IgcData.FinishPt)
        Assert.Equal(e, t.Strecke, 1)
        Assert.Equal(100.0F, t.StrePro, 1)
        ' Speed in km/h: km over seconds from start to finish, times 3600.
        Assert.Equal(e / (t.Ti1 - t.Ti0) * 3600, t.Speed, 2)
        ' Ground level from the landscape under the first fix, as TestData wrote it.
        Assert.Equal(TestData.Ground(CInt(t.Fixes(0).x / 200), CInt(t.Fixes(0).y / 200)), t.Fixes(0).HoGL)
        Assert.Equal(0.0F, t.Fixes(0).vabs)
        Assert.Equal(2, t.DeltaFix)
        Assert.Equal(2, t.nCircle)

        Dim r = Report(t)
        Assert.StartsWith("Task: Race", r)
        Assert.Equal(Math.Round(e, 1).ToString, Row(r, "Dist.:"))
        ' The report's time and speed run from Ti00, whereas t.Speed above uses Ti0.
        Assert.Equal([Global].SekToHHMMSS(t.Ti1 - t.Ti00), Row(r, "Time:"))
        Assert.Equal(Math.Round(t.Strecke / (t.Ti1 - t.Ti00) * 3600, 2).ToString, Row(r, "V:"))
    End Sub

    <Fact>
    Public Sub Outlanding_DistanceToTheLandingAndNoSpeed()
        Dim f = IgcData.Write(Path.Combine(Dir, "o.igc"), finished:=False)
        Dim l = File.ReadAllLines(f).ToList
        ' Drops five B records, starting 100 after the first, leaving a gap that Track counts as
        ' missing fixes.
        l.RemoveRange(l.FindIndex(Function(x) x.StartsWith("B")) + 100, 5)
        File.WriteAllLines(f, l)
        Dim t As New Track(f, Nothing, 0)
        Assert.Equal(5, t.MissingFixes)
        ' The log lands halfway between A and B, so the distance is the first leg plus half of the
        ' second.
        Dim e = Km(IgcData.StartPt, IgcData.TpA) + Km(IgcData.TpA, IgcData.TpB) / 2
        Assert.Equal(e, t.Strecke, 0)
        Assert.True(t.StrePro < 50)
        Assert.Equal(0.0F, t.Speed)
        ' The finish is never reached, so its time stays 0.
        Assert.Equal(0, t.WPs(t.iFinish).ti)
        ' The flight ends where the glider stopped.
        Assert.Equal(0.0F, t.Fixes(t.FindeIx(t.Ti1)).vabs)
        Assert.NotEqual(0.0F, t.Fixes(t.FindeIx(t.Ti1) - 1).vabs)
        Dim r = Report(t)
        Assert.Equal(Math.Round(t.Strecke, 1).ToString, Row(r, "Dist.:"))
        Assert.Equal("", Row(r, "V:"))
        Assert.Equal("5", Row(r, "Miss Fix:"))
        ' A log that ends in the air before the first point: the flight ends at its last fix.
        File.WriteAllLines(f, File.ReadAllLines(IgcData.Write(f, finished:=False)).Where(Function(x) Not x.StartsWith("B") OrElse x.Substring(1, 6) <= IgcData.Hms(IgcData.StartTime + 600).Replace(":", "")))
        t = New Track(f, Nothing, 0)
        Dim p = t.Fixes(t.NFix - 1)
        Assert.Equal(p.Ti, t.Ti1)
        ' Scored from the start to the last fix, since no landing was found.
        Assert.Equal(Km(IgcData.StartPt, New Drawing.PointF(p.Br, p.La)), t.Strecke, 1)
    End Sub

    <Fact>
    Public Sub AreaTask_DistanceThroughTheTurnInTheAreaAndSpeedOverMinTime()
        ' Area task with a minimum time of 3 h = 10800 s.
        [Global].TaskType = "AAT" : [Global].MinTime = 3 * 3600
        Dim t = Read("AAT")
        Assert.True(t.AATask)
        Assert.Equal(3 * 3600, t.AATime)
        ' The glider turns at TpA10 inside A's area. The range is wider above e because Track's
        ' point in the area may lie slightly off the flown corner.
        Dim e = Km(IgcData.StartPt, IgcData.TpA10, IgcData.TpB, IgcData.FinishPt)
        Assert.InRange(t.Strecke, e - 0.1, e + 0.6)
        ' The flight is shorter than the minimum time, so the report's speed divides by AATime
        ' instead.
        Assert.True(t.Ti1 - t.Ti00 < t.AATime)
        Dim r = Report(t)
        Assert.StartsWith("Task: AAT, MinTime: 03:00:00", r)
        Assert.Equal(Math.Round(t.Strecke / t.AATime * 3600, 2).ToString, Row(r, "V:"))
        ' Landed out before A (7 km): B's point is the one of its sector (15 km) on the shortest
        ' way from A's point to the finish; a sector of 90° facing away cannot hold the arc's best.
        For Each a In {350, 90}
            t = New Track(IgcData.Write(Path.Combine(Dir, "s" & a & ".igc"), "AAT", False, plan:="TPRadius2=7000|TPRadius3=15000|TPAngle3=" & a), Nothing, 0)
            ' p is the point chosen in A's area and q is the finish centre; the best point in B's
            ' sector is searched between them.
            Dim w = t.AAWPs(3), p As New PointF(t.AAWPs(2).minBr, t.AAWPs(2).minLa), q As New PointF(t.AAWPs(4).Br, t.AAWPs(4).La)
            Assert.False(t.AAWPs(2).OK Or w.OK)
            Assert.True(InArea(w, w.minBr, w.minLa))
            ' Only the 350° sector is checked against the brute-force search; the 90° one must
            ' merely hold its chosen point.
            If a = 350 Then Assert.Equal(Shortest(w, p, q), Km(p, New PointF(w.minBr, w.minLa), q), 1)
        Next
        ' B (6 km, 330°) moved 9 km beyond the corner the glider turns: never reached, its point is
        ' the one of the sector nearest the fix chosen for it.
        [Global].TaskType = "Racing" : [Global].TPSector = True
        Dim fb = IgcData.Write(Path.Combine(Dir, "b.igc"), plan:="TPRadius3=6000|TPAngle3=330")
        ' Rewrites Bravo's C record in the task declaration, moving the turn point while the flown
        ' fixes stay as they are.
        File.WriteAllText(fb, File.ReadAllText(fb).Replace("C4724000N01057000EBravo", "C4727000N01103000EBravo"))
        t = New Track(fb, Nothing, 0)
        Dim b = t.AAWPs(3), x As New PointF(t.Fixes(t.WPs(3).FixNr).Br, t.Fixes(t.WPs(3).FixNr).La)
        Assert.True(t.AAWPs(2).OK And Not b.OK)
        Assert.True(InArea(b, b.minBr, b.minLa))
        ' The shortest way from x into the sector and back, halved, is the distance from x to the
        ' sector's nearest point.
        Assert.Equal(Shortest(b, x, x) / 2, Km(x, New PointF(b.minBr, b.minLa)), 1)
    End Sub

    <Fact>
    Public Sub MinimumTimeTask_PointFlownAfterTheLastAssignedIsAdded()
        ' Minimum time task with sectors turned on, unlike the cylinders checked below.
        [Global].TaskType = "MAT" : [Global].MinTime = 3 * 3600
        [Global].TPSector = True
        Dim t = Read("MAT")
        Assert.True([Global].MATask)
        Assert.Equal(1, t.MAType)
        ' A appears twice: the point flown after Charlie, the last assigned one, is added before
        ' the finish.
        Assert.Equal({"Field", "Start", "Alpha", "Bravo", "Charlie", "Alpha", "Finish", "Field"}, t.WPs.Select(Function(w) w.Na))
        Assert.Equal(6, t.iFinish)
        ' Each point from Start to Finish is reached later than the one before.
        For i = 2 To 6
            Assert.True(t.WPs(i).ti > t.WPs(i - 1).ti)
        Next
        ' Timed again after InitAAWPs stored their full circles as Angle 0: still where the
        ' glider entered the 3 km cylinder.
        For i = 2 To 5
            Dim p = t.Fixes(t.WPs(i).FixNr)
            ' The fix timed for each point lies between 2.9 and 3.0 km from its centre, that is,
            ' at the edge of the 3 km cylinder.
            Assert.InRange(Km(New Drawing.PointF(p.Br, p.La), New Drawing.PointF(Track.GradToDez(t.WPs(i).Br), Track.GradToDez(t.WPs(i).La))), 2.9, 3.0)
        Next
        Assert.Equal(t.WPs(6).ti, t.Ti1)
        ' e on the finish point holds the distance summed over all legs flown.
        Assert.Equal(Km(IgcData.StartPt, IgcData.TpA, IgcData.TpB, IgcData.TpC, IgcData.TpA, IgcData.FinishPt), t.WPs(6).e, 1)
        Assert.StartsWith("Task: MAT1, MinTime: 03:00:00", Report(t))
    End Sub

    <Fact>
    Public Sub MinimumTimeTaskOutlanded_DistanceFromTheLastPointReached()
        [Global].TaskType = "MAT" : [Global].MinTime = 3 * 3600
        Dim t = Read("MAT", False)
        Dim e = Km(IgcData.StartPt, IgcData.TpA) + Km(IgcData.TpA, IgcData.TpB) / 2
        ' The outlanded minimum time task scores like the outlanded race: the first leg plus half
        ' of the second.
        Assert.Equal(e, t.Strecke, 0)
    End Sub

    <Fact>
    Public Sub CorruptFile_SetsIGCCorruptAndFavoriteSaysSo()
        Dim f = Path.Combine(Dir, "bad.igc")
        ' A log with a bad B record, which Track must flag as corrupt.
        File.WriteAllText(f, "AXXX" & vbCrLf & "HFFXA050" & vbCrLf & "B12x" & vbCrLf)
        Dim t As New Track(f, Nothing, 0)
        Assert.True([Global].IGCCorrupt)
        Using d As New Dialogs
            Dim fav As New Favorite(f)
            Assert.False(fav.OK)
            ' Favorite must show this message among the texts Dialogs gathered, instead of
            ' returning a row.
            Assert.Contains(d.Texts, Function(x) x.Contains("'bad.igc' is corrupt or not a CondorIGC!"))
        End Using
    End Sub

    <Fact>
    Public Sub Favorite_RowFromTheFileAndTheTrack()
        ' A favourite is built from the file path alone, with no Track passed in.
        Dim fav As New Favorite(IgcData.Write(Path.Combine(Dir, "f.igc"), pilot:="Eva Berg", cn:="XY"))
        Assert.True(fav.OK)
        Assert.Equal({"Eva Berg", "XY", "LS8", "D-XY", "Finished"}, {fav.Pilot, fav.CN, fav.Plane, fav.RN, fav.Status})
        Assert.True(fav.Finish)
        Dim e = Km(IgcData.StartPt, IgcData.TpA, IgcData.TpB, IgcData.FinishPt)
        Assert.Equal(e, fav.Data.Dist, 1)
        Assert.Equal(e / fav.Data.Time * 3600, fav.Data.Speed, 2)
        Assert.InRange(fav.Data.Start, IgcData.StartTime - 2, IgcData.StartTime)
        Assert.Contains("Water=50", fav.FPL)
        Assert.Contains("RaceID=4711", fav.FPL)
        ' A favourite takes its task type from FavTask, not from TaskType.
        [Global].FavTask = "AAT" : [Global].FavMinTime = "03:00:00"
        fav = New Favorite(IgcData.Write(Path.Combine(Dir, "a.igc"), "AAT"))
        ' The speed divides by the 10800 s minimum time rather than by the flown time.
        Assert.Equal(fav.Data.Dist / 10800 * 3600, fav.Data.Speed, 2)
        Assert.Equal(Math.Round(fav.Data.Dist, 2), fav.Dist)
    End Sub

    <Fact>
    Public Sub Competition_ReadAllFlightsBuildsRowsAndPoints()
        ' The competition tree lies under the program's startup folder; the Finally block removes
        ' it again.
        Dim task = Path.Combine(Application.StartupPath, "Competition", "Cup", "Day1")
        Directory.CreateDirectory(task)
        ' A second competition without data file; its folder may come first from the file system.
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Competition", "Zed"))
        IgcData.Write(Path.Combine(task, "a.igc"), pilot:="Eva Berg")
        IgcData.Write(Path.Combine(task, "b.igc"), finished:=False, pilot:="Tom Kurz", cn:="TK")
        Try
            Using f As New frmCompetition
                f.Show()
                f.mnuReadTask.PerformClick()
                ' The rows of task Day1, ordered by the No column.
                Dim rows = f.dsFluege.Tables("tbFluege").Select("Task = 'Day1'", "No")
                Assert.Equal(2, rows.Length)
                Assert.Equal({"a.igc", "Eva Berg", "LS8"}, {rows(0)("File"), rows(0)("Pilot"), rows(0)("Plane")})
                Assert.Equal(100.0F, CSng(rows(0)("Dist%")), 1)
                ' The outlanding has speed 0 and scores fewer points than the finisher.
                Assert.True(CSng(rows(0)("Speed")) > 0 And CSng(rows(1)("Speed")) = 0)
                Assert.True(CInt(rows(0)("TotPts")) > CInt(rows(1)("TotPts")))
                ' A task folder without flights.
                Directory.CreateDirectory(Path.Combine(task, "..", "Day2"))
                ' The new task must be in the combo box before it can be chosen and read.
                f.coTasks.Items.Add("Day2")
                f.coTasks.Text = "Day2"
                f.mnuReadTask.PerformClick()
                ' Sorted by pilot (as a click on its column header sorts), the first grid row is Tom's.
                f.coTasks.Text = "Day1"
                ' Descending by pilot puts Tom Kurz above Eva Berg, so the red selection takes
                ' b.igc.
                CType(f.dgGrid.DataSource, DataView).Sort = "Pilot DESC"
                f.btnRedSelect.PerformClick()
                Assert.Equal("b.igc", f.lblTRRed.Text)
                ' A task of landings under 50 km counts nothing, and its total points show.
                Directory.CreateDirectory(Path.Combine(task, "..", "Task1"))
                IgcData.Write(Path.Combine(task, "..", "Task1", "b.igc"), finished:=False)
                f.coTasks.Items.Add("Task1")
                f.coTasks.Text = "Task1"
                f.mnuReadTask.PerformClick()
                f.chkTPts.Checked = True
                ' The only flight lands short of 50 km, so the task awards no points.
                Assert.Equal(0L, CLng(f.dsFluege.Tables("tbFluege").Select("Task = 'Task1'")(0)("TotPts")))
                Assert.Equal(0, CType(f.dgTotPoints.DataSource, DataTable).Rows(0)("Tot. Points"))
                f.Close()
            End Using
            ' Back from the competition without data file, Cup shows its saved flights again.
            Using f As New frmCompetition
                f.Show()
                ' Switching to Zed and back to Cup must reload Cup's saved flights.
                f.coWB.SelectedItem = "Zed"
                f.coWB.SelectedItem = "Cup"
                Assert.Equal(2, f.dsFluege.Tables("tbFluege").Select("Task = 'Day1'").Length)
                f.Close()
            End Using
            ' No competition folder at all: the window opens with nothing to choose.
            Directory.Delete(Path.Combine(task, ".."), True)
            Directory.Delete(Path.Combine(Application.StartupPath, "Competition", "Zed"), True)
            Using f As New frmCompetition
                f.Show()
                Assert.Empty(f.coWB.Items)
                f.Close()
            End Using
        Finally
            Directory.Delete(Path.Combine(Application.StartupPath, "Competition"), True)
        End Try
    End Sub
End Class
