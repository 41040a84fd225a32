''' <summary>The main window through its own menus and controls, on a landscape and IGC files made here.</summary>
Public Class MainWindowTests
    Implements IDisposable
    ''' <summary>
    ''' Each test class instance gets its own temporary Condor folder (a fresh Guid in "N" form), so
    ''' files written by one test never meet another's; TestData.MakeLandscape builds the landscape
    ''' inside it, and the later bad.bmp shows it lives under Landscapes\Sc.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "mw" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Trk As String = Path.Combine(Dir, "FlightTracks")
    ''' <summary>
    ''' Path of the test landscape bitmap, set once in the constructor and loaded by MitKarte.
    ''' </summary>
    Private ReadOnly Bmp As String
    ''' <summary>
    ''' The window under test: created by Fenster, or directly in the folder test, and closed in
    ''' Dispose.
    ''' </summary>
    Private f As frmShowIGC

    ''' <summary>
    ''' Shared globals are reset before every test, so a test's outcome does not depend on which
    ''' tests ran before it.
    ''' </summary>
    Public Sub New()
        Bmp = TestData.MakeLandscape(Dir, "Sc")
        Directory.CreateDirectory(Trk)
        ' Three empty track slots; the tests read index 0 as Red, 1 as Blue and 2 as Green.
        Tr = New Track(2) {}
        TaskType = "Racing" : FromFav = False : ShowFav = False : TimeCompare = False : Animation = False : TimeInterval = False
        CondorPath = Dir : TrackPath = Trk : fiTRN = Nothing : nPZ = 0 : winFavOpen = False : winTFOpen = False : winWBOpen = False
    End Sub

    ''' <summary>
    ''' Runs after each test; it restores the flags that tests switch (energy, sector, UTC, MAT,
    ''' section, summary, visibility), since they outlive the window.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If f IsNot Nothing Then f.Close()
        ' The designer's states again, for the other tests.
        EnergyBased = True : TPSector = True : UTC = True : MATask = False : TaskType = "Racing"
        SpecSect = False : ShowSection = False : ShowSummary = False : VisibleRedBlueGreen = {True, True, True}
        Tr = New Track(2) {}
    End Sub

    ''' <summary>
    ''' DoEvents lets the window's start-up messages run; the folders are set again afterwards
    ''' because a starting window can load kept folders from Paths.ini and overwrite them.
    ''' </summary>
    Private Function Fenster() As frmShowIGC
        f = New frmShowIGC
        f.Show()
        Application.DoEvents()
        CondorPath = Dir : TrackPath = Trk
        Return f
    End Function

    ''' <summary>
    ''' The competition id is the file name, so a loaded track's WBKz equals name, as in "R1".
    ''' </summary>
    Private Function Igc(name As String, Optional kind As String = "Race", Optional finished As Boolean = True) As String
        Return IgcData.Write(Path.Combine(Trk, name & ".igc"), kind, finished, cn:=name)
    End Function

    ''' <summary>Answers the dialogs in turn: a file dialog gets the text as file name, an input box as its text, a
    ''' button with that text is clicked, else OK; message boxes are closed.</summary>
    Private Shared Function Antworten(ParamArray a() As String) As Func(Of Form, Boolean)
        ' One answer per dialog, used in the order the dialogs appear.
        Dim q As New Queue(Of String)(a)
        Return Function(d)
                   ' Returning False leaves message boxes, and any dialog after the answers run
                   ' out, to Dialogs itself.
                   If d.GetType.Name.Contains("MessageBox") OrElse q.Count = 0 Then Return False
                   Dim s = q.Dequeue()
                   ' An editable combo box marks a file dialog's name field; a plain text box
                   ' marks an input box.
                   Dim cb = d.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   Dim tb = d.Controls.OfType(Of TextBox).FirstOrDefault()
                   If cb Is Nothing AndAlso tb IsNot Nothing Then tb.Text = s
                   ' A button whose text equals the answer sorts first; otherwise the first Open
                   ' or OK button is taken, e.g. "12:00:00" in an input box clicks OK.
                   Dim b = d.Controls.OfType(Of Button).OrderBy(Function(x) If(x.Text = s, 0, 1)).First(Function(x) x.Text = s OrElse x.Text = "Open" OrElse x.Text = "OK")
                   ' Mono's file dialog takes the name only once it has read its folder: click again until it closes.
                   Dim t As New Timer With {.Interval = 1000}
                   ' The handler stops the timer on each tick and restarts it only while the
                   ' dialog is still shown without a DialogResult, so it clicks once a second
                   ' until the dialog closes.
                   AddHandler t.Tick, Sub()
                                          t.Stop()
                                          If d.IsDisposed OrElse Not d.Visible Then Return
                                          ' The name is set again before every click so it is
                                          ' present on the click the dialog accepts.
                                          If cb IsNot Nothing Then cb.Text = s
                                          b.PerformClick()
                                          If Not d.IsDisposed AndAlso d.Visible AndAlso d.DialogResult = DialogResult.None Then t.Start()
                                      End Sub
                   t.Start()
                   ' True tells Dialogs this form is handled here.
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' Calls Control's protected OnMouseMove or OnMouseDown by reflection, so the form's mouse
    ''' handlers run as for a left single click at (x, y) without a real pointer; ereignis must name
    ''' a non-public instance method taking one MouseEventArgs.
    ''' </summary>
    Private Shared Sub Maus(c As Control, ereignis As String, x As Integer, y As Integer)
        GetType(Control).GetMethod(ereignis, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' Clicks the menu while the answers are queued and returns the texts Dialogs collected; the
    ''' Using block still disposes d after the Return.
    ''' </summary>
    Private Function Lade(m As MenuItem, ParamArray dateien() As String) As List(Of String)
        Using d As New Dialogs(Antworten(dateien))
            m.PerformClick()
            Return d.Texts
        End Using
    End Function

    Private Sub MitKarte()
        Lade(f.mnuLoadMap, Bmp)
    End Sub

    <Fact>
    Public Sub MainWindowOpensWithItsMenusAndPanels()
        Fenster()
        Assert.True(f.Visible)
        Assert.True(f.mnuHaupt.MenuItems.Count > 5)
        Assert.True(f.picMap.Visible And f.picBaro.Visible And f.txtBox.Visible)
        Assert.Equal({"Red", "Blue", "Green"}, f.coAktiv.Items.Cast(Of String))
        Assert.True(UTC And TPSector And EnergyBased And ShowActual And VisibleRedBlueGreen(2))
        ' 25 million pixels is the start limit, the value mnuMap25 stands for.
        Assert.Equal(25000000, MaxPix)
    End Sub

    <Fact>
    Public Sub FoldersKeptBesideTheProgramForTheNextStart()
        ' Paths.ini beside the program is deleted in Finally so later windows do not start on this
        ' test's folders.
        Dim ini = Path.Combine(Application.StartupPath, "Paths.ini")
        Fenster()
        Try
            ' Both folder dialogs (Mono shows the same one twice) are answered with OK on the folder set before.
            Using d As New Dialogs(Function(fb)
                                       Dim t As New Timer With {.Interval = 1000}
                                       AddHandler t.Tick, Sub()
                                                              If fb.IsDisposed Then t.Stop()
                                                              If Not fb.Visible Then Return
                                                              fb.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                                          End Sub
                                       t.Start()
                                       Return True
                                   End Function)
                f.mnuIniPath.PerformClick()
            End Using
            ' The ini keeps the Condor folder on the first line and the track folder on the
            ' second.
            Assert.Equal({Dir, Trk}, File.ReadAllLines(ini))
            ' Clearing the folders before a new window proves the values come back from the ini.
            CondorPath = "" : TrackPath = ""
            f.Close()
            ' Built directly, not through Fenster, which would set the folders itself.
            f = New frmShowIGC
            f.Show()
            Assert.Equal(Dir, CondorPath)
            Assert.Equal(Trk, TrackPath)
        Finally
            File.Delete(ini)
        End Try
    End Sub

    <Fact>
    Public Sub MapLoadsAndShowsPositionAndGround_WrongFilesGiveKartesMessages()
        Fenster()
        ' A first start: no folders kept yet.
        CondorPath = Nothing : TrackPath = Nothing
        File.Copy(Bmp, Path.Combine(Dir, "x.bmp"))
        ' x.bmp lies directly in the Condor folder, not under Landscapes, so it is rejected as
        ' scenery.
        Assert.Contains(": No Condor scenery!", Lade(f.mnuLoadMap, Path.Combine(Dir, "x.bmp")))
        Directory.CreateDirectory(Path.Combine(Dir, "Landscapes", "No"))
        File.Copy(Bmp, Path.Combine(Dir, "Landscapes", "No", "No.bmp"))
        ' Under Landscapes\No the bitmap has no trn file beside it.
        Assert.Contains(": No 'trn-file found!", Lade(f.mnuLoadMap, Path.Combine(Dir, "Landscapes", "No", "No.bmp")))
        Assert.False(f.mnuRemoveMap.Visible)

        MitKarte()
        Assert.Equal(New Drawing.Size(256, 256), f.picMap.Image.Size)
        Assert.True(f.mnuRemoveMap.Visible)
        ' The map spans 512 columns of 200 m; pixel (128,128) lies over column 256, row 256 (from the south-east).
        Maus(f.picMap, "OnMouseMove", 128, 128)
        ' Precision 1 compares after rounding to one decimal.
        Assert.Equal(47.4, CSng(f.txtBr.Text), 1)
        Assert.Equal(10.98, CSng(f.txtLa.Text), 1)
        ' The ground height must lie between TestData's heights at the neighbouring grid points.
        Assert.InRange(CInt(f.txtGL.Text), TestData.Ground(255, 255), TestData.Ground(257, 257))

        ' A non-bitmap chosen over the shown map: the released map goes, the window paints on.
        File.WriteAllText(Path.Combine(Dir, "Landscapes", "Sc", "bad.bmp"), "no bitmap")
        Assert.Contains(": No bitmap file format!", Lade(f.mnuLoadMap, Path.Combine(Dir, "Landscapes", "Sc", "bad.bmp")))
        ' A failed load removes the map shown before; the Refresh then checks painting without an
        ' image.
        Assert.Null(f.picMap.Image)
        f.picMap.Refresh()
        f.mnuRemoveMap.PerformClick()
        Assert.Null(f.picMap.Image)
        Assert.False(f.mnuRemoveMap.Visible)
    End Sub

    <Fact>
    Public Sub ZoomIsCappedByMaxSize()
        Fenster()
        MitKarte()
        ' 256 x 256 pixels: 25 Mio allow a zoom of sqrt(25e6 / 65536) = 19.5, in tenths 195.
        Assert.Equal(195, f.hsZoom.Maximum - f.hsZoom.LargeChange + 1)
        ' Zoom is in tenths: 20 is 2.0, so 256 pixels become 512.
        f.hsZoom.Value = 20
        Assert.Equal("2.0", f.lblZoom.Text)
        Assert.Equal(512, f.picMap.Width)
        f.mnuMap100.PerformClick()
        Assert.Equal(100000000, MaxPix)
        Assert.True(f.mnuMap100.Checked And Not f.mnuMap25.Checked)
        ' At 100 million: sqrt(1e8 / 65536) = 39.06, in tenths 390.
        Assert.Equal(390, f.hsZoom.Maximum - f.hsZoom.LargeChange + 1)
    End Sub

    <Fact>
    Public Sub TracksLoadIntoTheirColours_CorruptFileMessage_DeleteAll()
        Fenster()
        MitKarte()
        ' Folders are blank during this load and restored after it, so the later dialogs start in
        ' the track folder.
        CondorPath = Nothing : TrackPath = Nothing
        Lade(f.mnuLoadRedTrack, Igc("R1"))
        CondorPath = Dir : TrackPath = Trk
        Assert.Equal("R1", Tr(0).WBKz)
        ' Fix 100 lies in the first climb, 70 fixes after the 30 standing ones, 280 m above the
        ' field at IgcData's 4 m a fix.
        Assert.True(Tr(0).Fixes(100).HoGL > 0)
        Assert.Contains("R1(Red)", f.txtBox.Text)
        Assert.Contains(IgcData.Hms(Tr(0).Ti0), f.txtBox.Text)
        ' Time compare needs more than one track; it is enabled once three are loaded.
        Assert.False(f.mnuTimeCompare.Enabled)
        f.picMap.Refresh() : f.picBaro.Refresh()

        File.WriteAllText(Path.Combine(Trk, "bad.igc"), "no IGC")
        Assert.Contains(": 'bad.igc' is corrupt or not a CondorIGC!", Lade(f.mnuLoadGreenTrack, Path.Combine(Trk, "bad.igc")))
        ' The corrupt file leaves the Green slot empty.
        Assert.Null(Tr(2))

        Igc("B2") : Igc("G3", finished:=False)
        ' A multi-selection given as quoted names; the tracks fill Red, Blue and Green in that
        ' order.
        Lade(f.mnuMultipleTracks, """B2.igc"" ""G3.igc"" ""R1.igc""")
        Assert.Equal({"B2", "G3", "R1"}, Tr.Select(Function(t) t.WBKz))
        Assert.Contains("G3(Blue)", f.txtBox.Text)
        Assert.True(f.mnuTimeCompare.Enabled)
        f.picMap.Refresh() : f.picBaro.Refresh()
        f.chkShowSummary.Checked = True
        Assert.Contains("SUMMARY", f.txtBox.Text)

        f.mnuDeleteAll.PerformClick()
        Assert.True(Tr.All(Function(t) t Is Nothing))
        Assert.DoesNotContain("(Red)", f.txtBox.Text)
        Assert.DoesNotContain("SUMMARY", f.txtBox.Text)
        Assert.False(f.mnuTimeCompare.Enabled)
    End Sub

    <Fact>
    Public Sub ViewOptionsAndBarogramTimeDriveTheReport()
        Fenster()
        Lade(f.mnuLoadRedTrack, Igc("R1"))
        Lade(f.mnuLoadBlueTrack, Igc("B2"))
        f.picBaro.Refresh()
        ' Circling 100 m wide at 11:35, logged every 2 s: the radius counts seconds, not fixes.
        Maus(f.picBaro, "OnMouseDown", Baro.TiToX(41700), 50)
        Dim radius = f.txtBox.Text.Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("Radius:")).Substring(8).Trim.Split(" "c)(0)
        ' IgcData circles at 100 m radius; the range allows for the fixes' rounding.
        Assert.InRange(CInt(radius), 80, 120)
        Maus(f.picBaro, "OnMouseDown", Baro.TiToX(IgcData.StartTime + 1800), 50)
        Assert.Contains(" 12:14:", f.txtBox.Text)
        f.optFlightTime.Checked = True
        Assert.False(UTC)
        ' The same point as time since the task start: 1800 s shows as 00:30.
        Assert.Contains(" 00:30:", f.txtBox.Text)
        f.chkShowSummary.Checked = True
        f.chkShowSection.Checked = True
        Assert.Contains("SUMMARY", f.txtBox.Text)
        Assert.Contains("SECTION", f.txtBox.Text)
        f.picMap.Refresh() : f.picBaro.Refresh()
        f.chkVisibleBlue.Checked = False
        ' Hiding Blue drops its lines from the report.
        Assert.DoesNotContain("(Blue)", f.txtBox.Text)
        f.chkShowSpecial.Checked = True
        Assert.True(f.mnuWind.Visible)
        f.picBaro.Refresh()
        Maus(f.picBaro, "OnMouseMove", Baro.TiToX(2400), 50)
        Assert.StartsWith("Special Sector: Red", f.txtBox.Text)
        Assert.Contains("dTime:      00:10", f.txtBox.Text)
        f.chkAutoScroll.Checked = True
        Assert.True(f.paMap.AutoScroll)

        f.mnuBarogram.PerformClick()
        f.picBaro.Refresh()
        Assert.True(f.mnuBarogram.Checked)
        ' Blue with fewer climbs, then a Red flown straight without any: a click still finds no point.
        Lade(f.mnuLoadBlueTrack, Igc("B3", finished:=False))
        Dim s1 = File.ReadAllLines(Igc("S1"))
        ' Every B line keeps its time and longitude but gets latitude 47° plus (6000 + 5k)
        ' thousandths of a minute, k being the line index capped at Length - 40; e.g. k = 100
        ' gives "4706500N", a straight northward track with no circling.
        File.WriteAllLines(Path.Combine(Trk, "S1.igc"), s1.Select(Function(l, k) If(l.StartsWith("B"), l.Substring(0, 7) & "47" & (6000 + Math.Min(k, s1.Length - 40) * 5).ToString("00000") & "N" & l.Substring(15), l)))
        Lade(f.mnuLoadRedTrack, Path.Combine(Trk, "S1.igc"))
        ' The straight track leaves CR Nothing, and a barogram click must still not fail.
        Assert.Null(Tr(0).CR)
        f.picBaro.Refresh()
        Maus(f.picBaro, "OnMouseDown", 1, 1)
    End Sub

    <Fact>
    Public Sub TimeCompareShowsBlueLossAgainstRed()
        Fenster()
        Lade(f.mnuLoadRedTrack, Igc("R1"))
        ' Blue flies the same course 4 minutes later.
        File.WriteAllLines(Path.Combine(Trk, "B2.igc"), File.ReadAllLines(Igc("B2")).Select(
            Function(l)
                ' Seconds of the day from a B line's hhmmss; other lines get 0 and pass unchanged.
                Dim s = If(l.StartsWith("B"), CInt(l.Substring(1, 2)) * 3600 + CInt(l.Substring(3, 2)) * 60 + CInt(l.Substring(5, 2)), 0)
                ' Fixes after the start are moved 240 s later, so Blue reaches every later point
                ' four minutes after Red.
                Return If(s > IgcData.StartTime, "B" & IgcData.Hms(s + 240).Replace(":", "") & l.Substring(7), l)
            End Function))
        Lade(f.mnuLoadBlueTrack, Path.Combine(Trk, "B2.igc"))
        f.mnuTimeCompare.PerformClick()
        Assert.Equal("Time Compare ON", f.mnuTimeCompare.Text)
        Assert.True(f.paTime.Visible)
        f.picBaro.Refresh()
        Maus(f.picBaro, "OnMouseDown", Baro.TiToX(IgcData.StartTime + 3000), 50)
        Assert.Equal("", f.lblTimeBlueGain.Text)
        ' At start + 3000 s Blue trails by 3 to 4 minutes, shown as loss, with the Blue bar ending
        ' at the zero mark.
        Assert.InRange(CInt(f.lblTimeBlueLoss.Text.Split(":"c)(0)), 3, 4)
        Assert.True(f.paBlue.Right = f.paZero.Left AndAlso f.paBlue.Width > 20)
        Assert.False(f.paGreen.Visible)
    End Sub

    <Fact>
    Public Sub AnimationStepsTheTime()
        Fenster()
        Lade(f.mnuLoadRedTrack, Igc("R1"))
        f.mnuAniSpeed4.PerformClick()
        Assert.Equal(4, AniSpeed)
        f.mnuAnimation.PerformClick()
        Assert.Equal("Animation ON", f.mnuAnimation.Text)
        ' Messages are pumped for one second so the animation timer can tick and change the
        ' report.
        Dim t0 = f.txtBox.Text, w = Now.AddSeconds(1)
        Do While Now < w : Application.DoEvents() : Loop
        Assert.NotEqual(t0, f.txtBox.Text)
        f.mnuAnimation.PerformClick()
        Assert.Equal("Animation OFF", f.mnuAnimation.Text)
    End Sub

    <Fact>
    Public Sub EnergyAndTurnpointEvaluation()
        Fenster()
        Lade(f.mnuLoadRedTrack, Igc("R1"))
        f.mnuEnergy.PerformClick()
        Assert.False(EnergyBased Or f.mnuEnergy.Checked)
        Dim t = Tr(0)
        f.mnuCylinder.PerformClick()
        Assert.False(TPSector)
        ' Switching to cylinders reads the track again into a new Track object.
        Assert.NotSame(t, Tr(0))
        Assert.True(f.mnuCylinder.Checked And Not f.mnuSector.Checked)
    End Sub

    <Fact>
    Public Sub TimeIntervalShowsTheFiguresBetween_BadTimeMessage()
        Fenster()
        Lade(f.mnuLoadRedTrack, Igc("R1"))
        ' A malformed time gives the format message and leaves the interval off.
        Assert.Contains(": Wrong format (hh:mm:ss)!", Lade(f.mnuTimeInterval, "12:7x:00"))
        Assert.False(TimeInterval)
        ' Two answers: the interval's start, then its end.
        Lade(f.mnuTimeInterval, "12:00:00", "12:30:00")
        Assert.True(TimeInterval And SpecSect)
        Assert.Equal("12:30:00", TimeIntervalEnd)
        Assert.Contains("dTime:      00:30:00", f.txtBox.Text)
    End Sub

    <Fact>
    Public Sub TaskDataReadsTheTracksAgainAsMinimumTimeTask()
        Fenster()
        Lade(f.mnuLoadRedTrack, Igc("R1"))
        ' The task form is answered by choosing MAT with one hour minimum time and pressing OK.
        Using d As New Dialogs(Function(t)
                                   If Not TypeOf t Is frmTask Then Return False
                                   CType(t, frmTask).optMAT.Checked = True
                                   CType(t, frmTask).txtMATminTime.Text = "1:00:00"
                                   CType(t, frmTask).btnOK.PerformClick()
                                   Return True
                               End Function)
            f.mnuTaskData.PerformClick()
        End Using
        Assert.Equal("MAT", TaskType)
        Assert.True(MATask)
        Assert.StartsWith("Task: MAT1, MinTime: 01:00:00", f.txtBox.Text)
    End Sub

    <Fact>
    Public Sub FlightDatasAndTeamflightOpen()
        Fenster()
        f.mnuFlightDatasRed.PerformClick()
        ' Without a loaded track the flight-data menu opens no form.
        Assert.Empty(Application.OpenForms.OfType(Of frmFlightDat))
        Lade(f.mnuLoadRedTrack, Igc("R1"))
        Lade(f.mnuLoadGreenTrack, Igc("G3", "MAT"))
        f.mnuFlightDatasRed.PerformClick()
        Dim fd = Application.OpenForms.OfType(Of frmFlightDat).Single
        Assert.Equal(0, fd.coTrack.SelectedIndex)
        ' Green chosen in the form lists Green's own points.
        fd.coTrack.SelectedIndex = 2
        ' Green's list shows Green's own turnpoints, including Charlie, which only the MAT course
        ' has.
        Assert.Equal(Tr(2).WPs.Select(Function(w) w.Na), fd.liTps.Items.Cast(Of String))
        Assert.Contains("Charlie", fd.liTps.Items.Cast(Of String))
        fd.Close()
        f.mnuTeam.PerformClick()
        Dim tf = winTF
        f.mnuTeam.PerformClick()
        Assert.True(winTFOpen And tf.Visible)
        ' A second click on the team menu reuses the open window.
        Assert.Same(tf, winTF)
        tf.Close()
    End Sub

    <Fact>
    Public Sub FTRtoIGCStartsTheConverter_RenameToCompetitionId()
        Fenster()
        ' Without CoFliCo.exe in the Condor folder the converter menu only gives this message.
        Assert.Contains(": You must install 'CoFliCo' a program of Tom Becker into the Condor2 folder!", Lade(f.mnuFTRtoIGC))
        File.Copy(Path.Combine(TestData.Bin, "CoFliCo.exe"), Path.Combine(Dir, "CoFliCo.exe"))
        Assert.Empty(Lade(f.mnuFTRtoIGC))
        Lade(f.mnuIGCPilot, Igc("x1"))
        ' The renamed file keeps the competition id but gets an upper-case extension.
        Assert.False(File.Exists(Path.Combine(Trk, "x1.igc")))
        Assert.True(File.Exists(Path.Combine(Trk, "x1.IGC")))
    End Sub

    <Fact>
    Public Sub ManualMissingIsSaid_InfoShowsTheTitle()
        Fenster()
        Assert.Contains(": File not found. 'Manual.pdf' must exist in the program directory!", Lade(f.mnuManual))
        Assert.Contains("Info: " & f.Text, Lade(f.mnuInfo))
    End Sub

    <Fact>
    Public Sub CompetitionShowsTheSelectedFlights_NoSelectionMessage()
        ' The Competition folder beside the program is removed in Finally.
        Dim task = Path.Combine(Application.StartupPath, "Competition", "Cup", "Task1")
        Directory.CreateDirectory(task)
        Try
            IgcData.Write(Path.Combine(task, "a.igc"), cn:="A1")
            Fenster()
            f.mnuCompetition.PerformClick()
            Dim c = Application.OpenForms.OfType(Of frmCompetition).Single
            f.mnuCompetition.PerformClick()
            ' A second click keeps a single competition form.
            Assert.Single(Application.OpenForms.OfType(Of frmCompetition))
            Using d As New Dialogs()
                c.btnShowTracks.PerformClick()
                Application.DoEvents()
                Assert.Contains(": First Red, then Blue and Green must contain values!", d.Texts)
            End Using
            ' Setting redTrack and CompetitionTracks before closing makes the closing form load
            ' that flight into Red.
            redTrack = Path.Combine(task, "a.igc")
            CompetitionTracks = True
            c.Close()
            Assert.False(winWBOpen)
            Assert.Equal("A1", Tr(0).WBKz)
            Assert.Contains("A1(Red)", f.txtBox.Text)
        Finally
            Directory.Delete(Path.Combine(Application.StartupPath, "Competition"), True)
        End Try
    End Sub

    <Fact>
    Public Sub FavoritesOpenOnce_ShowIGCLoadsTheirTracks()
        Fenster()
        f.mnuFavorites.PerformClick()
        Dim fav = Application.OpenForms.OfType(Of frmFavorites).Single
        FavTracks = {Igc("R1"), Igc("B2")}
        ' With these flags set, hiding the favourites form loads FavTracks into Red and Blue and
        ' clears FromFav.
        ShowFav = True : FromFav = True : FavTask = "Race"
        fav.Hide()
        Assert.Equal({"R1", "B2"}, Tr.Take(2).Select(Function(t) t.WBKz))
        Assert.Null(Tr(2))
        Assert.False(FromFav)
        f.mnuFavorites.PerformClick()
        Assert.True(fav.Visible)
        Assert.Same(fav, Application.OpenForms.OfType(Of frmFavorites).Single)
        fav.Close()
    End Sub
End Class
