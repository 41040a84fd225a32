''' <summary>
''' The Favorites window's work through frmFavorites' own buttons, menus and handlers, on a Condor folder made here:
''' FlightTracks with a, b (finished), c (landed), d (crashed), e (finished, other wind, one-word pilot).
''' </summary>
Public Class FavoritesTests
    Implements IDisposable
    ''' <summary>
    ''' Each test instance gets its own temp folder with a fresh GUID in its name, so one test never
    ''' sees another's files; Dispose deletes it with everything the test wrote.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "fav" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Trk As String = Path.Combine(Dir, "FlightTracks")
    Private Fv As frmFavorites

    ''' <summary>
    ''' Runs before every Fact: resets the shared Global settings the window reads (paths, score
    ''' mode, favourite task, task type, a new watch) so no test inherits another's state, writes
    ''' the five tracks, then shows a fresh window.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Trk)
        [Global].CondorPath = Dir : [Global].TrackPath = Trk : [Global].CondorScore = False
        [Global].FromFav = False : [Global].FavTask = Nothing : [Global].TaskType = "Racing"
        [Global].Watch = New [Global].TWatch
        ' a, b and e are written finished and c, d not finished; d becomes crashed through the
        ' status rewrite in Igc, and e's plan line WindSpeed=5 is what the filter test catches.
        Igc(Trk, "a", True, "Anna Berg", "AB", "LS8")
        Igc(Trk, "b", True, "Bert Carl", "BC", "ASW28")
        Igc(Trk, "c", False, "Cora Dahl", "CD", "Ventus2")
        Igc(Trk, "d", False, "Dirk Ernst", "DE", "ASG29", True)
        Igc(Trk, "e", True, "Zed", "EF", "Discus2", plan:="WindSpeed=5")
        Fv = New frmFavorites
        Fv.Show()
        ' Lets the window's Load and first paint run before a test touches its controls.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The watch is switched off first so its timer no longer fires while the window and the
        ' folder are torn down.
        [Global].Watch.WatchOn = False
        Fv.Dispose()
        ' Recursive, so the subfolders, csv, htm and settings files made by the watch tests go as
        ' well.
        Directory.Delete(Dir, True)
    End Sub

    Private Shared Function Igc(folder As String, name As String, fin As Boolean, pilot As String, cn As String, glider As String,
                                Optional crash As Boolean = False, Optional plan As String = "") As String
        ' Every track is written as a race task; name becomes the file name, so the file column
        ' later reads "a.igc", "b.igc" and so on.
        Dim p = IgcData.Write(Path.Combine(folder, name & ".igc"), "Race", fin, pilot, cn, glider, plan)
        ' Replaces every Status=Landed in the file; the tests pass crash True only together with
        ' fin False.
        If crash Then File.WriteAllText(p, File.ReadAllText(p).Replace("Status=Landed", "Status=Crashed"))
        Return p
    End Function

    ''' <summary>
    ''' Answers the dialogs in turn: a path fills a file dialog, "=text" fills a text box and presses OK, a button text
    ''' presses that button, "" closes the dialog, a function does what it likes (True: it closes the dialog itself).
    ''' </summary>
    Private Shared Function Ans(ParamArray a() As Object) As Func(Of Form, Boolean)
        ' One queued answer is taken per new dialog, in the order the dialogs appear, so the
        ' arguments must follow the order in which the handler opens them.
        Dim q As New Queue(Of Object)(a)
        Return Function(d As Form)
                   ' An exhausted queue answers False, and Dialogs then closes the dialog, which
                   ' also covers any surplus message box.
                   If q.Count = 0 Then Return False
                   Dim s = q.Dequeue()
                   If s Is Nothing Then Return False
                   ' A function answer gets the dialog itself, and its Boolean result tells
                   ' Dialogs whether it has closed the dialog on its own.
                   If TypeOf s Is [Delegate] Then Return s.DynamicInvoke(d)
                   ' The whole control tree is searched, because a dialog's buttons and boxes may
                   ' sit inside panels.
                   Dim c = All(d)
                   ' Any answer beginning with "/" is taken as a file path; the temp paths built
                   ' here are absolute and start that way, while button texts never do.
                   If s.StartsWith("/") Then
                       ' Mono's file dialog hangs when closed while it still reads the folder, and takes the
                       ' name only once it has read it: wait, then press until it closes.
                       Dim t As New Timer With {.Interval = 1500}
                       ' Once the dialog is hidden the timer stops, so no further presses reach a
                       ' closed dialog.
                       AddHandler d.VisibleChanged, Sub() If Not d.Visible Then t.Stop()
                       AddHandler t.Tick, Sub()
                                              ' The editable combo box is the file-name field; the
                                              ' name is written again on each tick until the
                                              ' dialog accepts it.
                                              c.OfType(Of ComboBox).First(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown).Text = s
                                              ' Both buttons are tried, so a single path answer
                                              ' serves open and save dialogs alike; the button
                                              ' that is missing or hidden is simply skipped.
                                              Press(c, "Open") : Press(c, "Save")
                                          End Sub
                       t.Start()
                       ' True, because the timer closes the dialog and Dialogs must leave it
                       ' alone.
                       Return True
                   End If
                   ' For example "=104" puts 104 into the first text box and turns the answer into
                   ' a press of OK.
                   If s.StartsWith("=") Then c.OfType(Of TextBox).First().Text = s.Substring(1) : s = "OK"
                   ' An empty string, or a text with no matching visible button, gives False, so
                   ' Dialogs closes the dialog instead.
                   Return s <> "" AndAlso Press(c, s)
               End Function
    End Function

    ''' <summary>
    ''' Depth first, each control followed by all its descendants.
    ''' </summary>
    Private Shared Function All(c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each k As Control In c.Controls
            l.Add(k) : l.AddRange(All(k))
        Next
        Return l
    End Function

    Private Shared Function Press(c As List(Of Control), text As String) As Boolean
        ' Mnemonic ampersands are stripped before comparing, so "&Yes" matches "Yes"; a button
        ' that is not visible never matches.
        Dim b = c.OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = text AndAlso x.Visible)
        If b Is Nothing Then Return False
        ' The click is posted to the message loop, so the answer returns to Dialogs first and the
        ' button's handler runs afterwards on the UI thread.
        b.BeginInvoke(New Action(AddressOf b.PerformClick))
        Return True
    End Function

    ''' <summary>Calls one of the form's private handlers.</summary>
    Private Sub Run(name As String, Optional e As EventArgs = Nothing, Optional target As Object = Nothing)
        ' Defaults to the Favorites window; the watch tests pass a frmWatch instead.
        Dim o = If(target, Fv)
        ' Handlers are found by name among non-public instance methods and receive the object
        ' itself as sender, with EventArgs.Empty when no arguments are given.
        o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, {o, If(e, EventArgs.Empty)})
    End Sub

    Private Function Col(i As Integer, Optional lv As ListView = Nothing) As String()
        ' One text per row from sub-item i, read from lvTab unless another list view is passed.
        Return If(lv, Fv.lvTab).Items.Cast(Of ListViewItem).Select(Function(x) x.SubItems(i).Text).ToArray()
    End Function

    Private Function Prot() As String
        ' The window's protocol text is read from its private LoadProt field; the tests check how
        ' it ends, since each load appends a line.
        Return CStr(GetType(frmFavorites).GetField("LoadProt", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Fv))
    End Function

    ''' <summary>Load Folder: the task dialog (Racing) and the folder of a.igc.</summary>
    Private Sub LoadFolder()
        ' The first dialog is the task dialog and gets OK; the second is the folder dialog and
        ' gets a.igc, whose folder is then loaded.
        Using d As New Dialogs(Ans("OK", Trk & "/a.igc"))
            Fv.TabControl.SelectedTab = Fv.TabFav
            Fv.btnLoadFolder.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub LoadAddRemoveSortSearchViewTask()
        LoadFolder()
        ' Column 1 holds the pilot and column 10 the status, in the order the files are read.
        Assert.Equal({"Anna Berg", "Bert Carl", "Cora Dahl", "Dirk Ernst", "Zed"}, Col(1))
        Assert.Equal({"Finished", "Finished", "Landed", "Crashed", "Finished"}, Col(10))
        ' g.igc lies outside FlightTracks, so Add is shown taking a file from another folder.
        Dim g = Igc(Dir, "g", True, "Gus Hahn", "GH", "LS4")
        Using d As New Dialogs(Ans(g))
            Fv.btnAdd.PerformClick()
        End Using
        ' The added track is appended as the sixth row, index 5.
        Assert.Equal("Gus Hahn", Col(1)(5))
        Using d As New Dialogs(Ans(Trk & "/b.igc"))
            Fv.btnAdd.PerformClick()
        End Using
        Assert.Equal(6, Fv.lvTab.Items.Count)
        ' Adding a file that is already listed leaves the count at six and only writes a protocol
        ' line.
        Assert.EndsWith("b.igc already exists!" & vbNewLine, Prot())
        ' A file with its fixes first that ends right after its flight plan is reported, not loaded.
        Dim t = Igc(Dir, "t", True, "Tom Ulm", "TU", "LS4"), tl = File.ReadAllLines(t)
        ' All LCONF lines are dropped except the flight-plan ones, which are moved after the
        ' fixes, so the file ends right after its plan.
        File.WriteAllLines(t, tl.Where(Function(x) Not x.StartsWith("LCONF")).Concat(tl.Where(Function(x) x.StartsWith("LCONFPL"))))
        Using d As New Dialogs(Ans(t))
            Fv.btnAdd.PerformClick()
        End Using
        Assert.EndsWith("t.igc: No FlighInfo found!" & vbNewLine, Prot())
        Assert.Equal(6, Fv.lvTab.Items.Count)
        ' The first row is selected and removed, leaving five rows.
        Fv.lvTab.Items(0).Selected = True
        Fv.btnRemove.PerformClick()
        Assert.Equal({"Bert Carl", "Cora Dahl", "Dirk Ernst", "Zed", "Gus Hahn"}, Col(1))
        ' Sorting by plane and then by file reorders the list in place; columns 4 and 11 show each
        ' order.
        Fv.mnuPlanes.PerformClick()
        Assert.Equal({"ASG29", "ASW28", "Discus2", "LS4", "Ventus2"}, Col(4))
        Fv.mnuFiles.PerformClick()
        Assert.Equal({"b.igc", "c.igc", "d.igc", "e.igc", "g.igc"}, Col(11))
        Fv.txtSuchen.Text = "CD"
        ' Character 13, the Enter key, starts the search; the row whose competition number matches
        ' is the one selected.
        Run("txtSuchen_KeyPress", New KeyPressEventArgs(ChrW(13)))
        Assert.Equal("Cora Dahl", Fv.lvTab.SelectedItems(0).SubItems(1).Text)
        Fv.mnuDataView.PerformClick()
        ' The data view hides column 12 by giving it a width of zero.
        Assert.Equal(0, Fv.lvTab.Columns(12).Width)
        Fv.mnuCondorScore.PerformClick()
        Assert.True([Global].CondorScore)
        Assert.Equal("CondorScore ON", Fv.mnuCondorScore.Text)
        ' The view-only task dialog closes on the close request (refused: closed without validation, the test fails).
        Dim refused As Boolean
        ' Records whether any close request was cancelled; if one was, validation is switched off
        ' on every control and the dialog is closed again, so the test still ends and the assert
        ' below reports the refusal.
        Using d As New Dialogs(Ans(Function(x As Form)
                                       AddHandler x.FormClosing, Sub(o, e) refused = refused Or e.Cancel
                                       x.Close()
                                       If refused Then All(x).ForEach(Sub(c) c.CausesValidation = False) : x.Close()
                                       Return True
                                   End Function))
            Fv.mnuTask.PerformClick()
            ' Exactly one dialog, the task view, must have opened.
            Assert.Single(d.Texts)
        End Using
        Assert.False(refused)
        ' Clear asks for confirmation first, and OK empties the list.
        Using d As New Dialogs(Ans("OK"))
            Fv.btnClear.PerformClick()
        End Using
        Assert.Equal(0, Fv.lvTab.Items.Count)
    End Sub

    <Fact>
    Public Sub CsvExportImportMns()
        LoadFolder()
        ' The values of columns 19 and 21 are kept, to check that they survive a round trip
        ' through csv.
        Dim before = {Col(19), Col(21)}
        Dim csv = Path.Combine(Dir, "out.csv"), mns = Path.Combine(Dir, "mns.csv")
        ' "Yes" answers the question the export asks first; the path then fills the save dialog.
        Using d As New Dialogs(Ans("Yes", csv))
            Fv.btnExport.PerformClick()
        End Using
        Dim l = File.ReadAllLines(csv)
        Assert.StartsWith("Rank,Status,Player,CN,RN,Plane,Dist,Time,Speed,Penalty,Score,TeamScore,Team,mCR,", l(0))
        ' Field 11 of the first data row, the TeamScore column in the header, is "0".
        Assert.Equal("0", l(1).Split(","c)(11))
        Using d As New Dialogs(Ans(mns))
            Fv.mnuMNSExport.PerformClick()
            ' Each kept text has the form "title: text"; splitting at the first ": " only leaves
            ' the message itself whole.
            Assert.Equal("Datas saved in " & mns, d.Texts.Last.Split({": "}, 2, StringSplitOptions.None)(1))
        End Using
        ' In the MNS file the blanks in a pilot's name become dots, and a one-word name stays as
        ' it is.
        Assert.Equal({"Anna.Berg", "Bert.Carl", "Cora.Dahl", "Dirk.Ernst", "Zed"}, File.ReadLines(mns).Skip(1).Select(Function(x) x.Split(","c)(2)))
        Using d As New Dialogs(Ans("OK"))
            Fv.btnClear.PerformClick()
        End Using
        ' OK confirms the clearing the import asks for; the path then fills the open dialog.
        Using d As New Dialogs(Ans("OK", csv))
            Fv.btnImport.PerformClick()
        End Using
        Assert.Equal({"Anna Berg", "Bert Carl", "Cora Dahl", "Dirk Ernst", "Zed"}, Col(1))
        ' Every row now comes from the csv file rather than from a track.
        Assert.Equal({"out.csv"}, Col(11).Distinct())
        Assert.Equal(before, {Col(19), Col(21)})
        ' A track of the same pilot that fails to load leaves the csv row in place.
        Dim bad = Path.Combine(Dir, "x.igc")
        ' A copy of a.igc without its LCONFlightInfo lines, so its load fails with the protocol
        ' line checked below.
        File.WriteAllLines(bad, File.ReadAllLines(Path.Combine(Trk, "a.igc")).Where(Function(z) Not z.StartsWith("LCONFlightInfo")))
        Using d As New Dialogs(Ans(bad))
            Fv.btnAdd.PerformClick()
        End Using
        ' The failed load leaves every row still coming from the csv.
        Assert.Equal({"out.csv"}, Col(11).Distinct())
        Assert.EndsWith("x.igc: No FlighInfo found!" & vbNewLine, Prot())
    End Sub

    <Fact>
    Public Sub ShowIgcGivesRedAndBlueToTheMainWindow()
        Dim w As New frmShowIGC
        w.Show()
        ' The constructor's window is disposed so that exactly one frmFavorites, the one the main
        ' window's menu opens, is found below.
        Fv.Dispose()
        w.mnuFavorites.PerformClick()
        Fv = Application.OpenForms.OfType(Of frmFavorites).Single()
        [Global].CondorPath = Dir : [Global].TrackPath = Trk
        LoadFolder()
        ' Each pass selects a single list row plus the third lvIGC entry and runs the click
        ' handler; the result is that rows 0 and 2 fill the first two slots while the third keeps
        ' "Nothing".
        For Each r In {0, 2}
            Fv.lvTab.SelectedItems.Cast(Of ListViewItem).ToList().ForEach(Sub(x) x.Selected = False)
            Fv.lvTab.Items(r).Selected = True
            Fv.lvIGC.Items(2).Selected = True
            Run("lvIGC_Click")
        Next
        Assert.Equal({"Anna Berg", "Cora Dahl", "Nothing"}, Col(2, Fv.lvIGC))
        ' Show IGC hides the Favorites window and hands the chosen tracks to Global.Tr, leaving
        ' the unused third slot Nothing.
        Fv.btnShowIGC.PerformClick()
        Assert.False(Fv.Visible)
        Assert.Equal("Anna Berg", [Global].Tr(0).Pilot)
        Assert.Equal("Cora Dahl", [Global].Tr(1).Pilot)
        Assert.Null([Global].Tr(2))
        w.Dispose()
    End Sub

    <Fact>
    Public Sub CalculateWithAndWithoutIndexSheetAndPlot()
        Fv.TabControl.SelectedTab = Fv.TabCalc
        ' An empty list: nothing to score, no plot.
        Fv.btnCalc.PerformClick()
        Fv.btnShowPoints.PerformClick()
        Assert.Equal("Show Points", Fv.btnShowPoints.Text)
        LoadFolder()
        Fv.TabControl.SelectedTab = Fv.TabCalc
        Fv.btnCalc.PerformClick()
        ' After calculating, the rows are sorted by score, the three finishers first and the
        ' crashed track last.
        Assert.Equal({"Finished", "Finished", "Finished", "Landed", "Crashed"}, Col(10))
        Assert.Equal({"1000", "1000", "1000", "257", "0"}, Col(9))
        ' An empty Pmax box leaves Pmax as the day gives it.
        Fv.txtPmax.Text = ""
        Fv.btnCalc.PerformClick()
        Assert.Equal(Fv.txtPm.Text, Col(9)(0))
        Fv.txtPmax.Text = "1000"
        ' The index file lists four of the five gliders; Discus2 is missing.
        File.WriteAllLines(Path.Combine(Dir, "PlaneIndices.txt"), {"LS8,100", "ASW28,100", "Ventus2,108", "ASG29,110"})
        Fv.chkIndex.Checked = True
        ' In order: "No" to the first question, 104 typed into the input box and confirmed, "Yes"
        ' to the next question, and the closing message box is shut unanswered.
        Using d As New Dialogs(Ans("No", "=104", "Yes", ""))
            Fv.btnCalc.PerformClick()
            Assert.Contains("Indices are saved in " & Dir & "\PlaneIndices.txt", d.Texts.Last)
        End Using
        ' The index typed for the missing glider is appended as the file's last line.
        Assert.Equal("Discus2,104", File.ReadLines(Path.Combine(Dir, "PlaneIndices.txt")).Last)
        Assert.Equal({"Anna Berg", "Bert Carl", "Zed", "Cora Dahl", "Dirk Ernst"}, Col(1))
        ' The third row of the order after indexing is chosen; its handicap and total are shown in
        ' the labels.
        Fv.coComp.SelectedIndex = 2
        Assert.Equal("0.962", Fv.lblHandicap.Text)
        Assert.Equal(Fv.lvTab.Items(2).SubItems(9).Text, Fv.lblTotal.Text)
        Fv.btnShowPoints.PerformClick()
        Assert.Equal("Hide Points", Fv.btnShowPoints.Text)
        ' Drawing the picture box into a bitmap forces the plot to paint; the test passes as long
        ' as no exception is thrown.
        Using b As New Drawing.Bitmap(Fv.picShowPoints.Width, Fv.picShowPoints.Height)
            Fv.picShowPoints.DrawToBitmap(b, New Drawing.Rectangle(0, 0, b.Width, b.Height))
        End Using
    End Sub

    <Fact>
    Public Sub FilterAgainstReferenceResetRemove()
        LoadFolder()
        Fv.TabControl.SelectedTab = Fv.TabFilter
        ' a.igc is the reference; with distance and average speed unchecked, only the other plan
        ' fields are compared, and e's WindSpeed=5 is the one difference.
        Fv.coRefFPl.SelectedItem = "a.igc"
        For i = 0 To Fv.chkRef.Items.Count - 1
            If {"DistanceFlown", "AverageSpeed"}.Contains(Fv.chkRef.Items(i).Split("="c)(0)) Then Fv.chkRef.SetItemChecked(i, False)
        Next
        Fv.btnFilter.PerformClick()
        ' Only e.igc is listed as not matching the reference, and its differing plan line appears
        ' in liFile.
        Assert.Equal({"e.igc"}, Fv.coNotFilt.Items.Cast(Of String))
        Assert.Contains("WindSpeed=5", Fv.liFile.Items.Cast(Of String))
        Fv.btnResetFilter.PerformClick()
        ' After the reset all five files are listed as not filtered again.
        Assert.Equal(5, Fv.coNotFilt.Items.Count)
        Fv.btnFilter.PerformClick()
        ' Filtering again and removing the tracks that don't match drops e.igc from the table.
        Fv.btnRemoveNotFilt.PerformClick()
        Assert.Equal({"a.igc", "b.igc", "c.igc", "d.igc"}, Col(11))
    End Sub

    <Fact>
    Public Sub ControlCsvRowsAgainstIgcRows()
        LoadFolder()
        Dim csv = Path.Combine(Dir, "res.csv")
        ' The first dialog is closed unanswered and the path fills the save dialog.
        Using d As New Dialogs(Ans("", csv))
            Fv.btnExport.PerformClick()
        End Using
        ' Changes the distance in e's csv row, so that row no longer agrees with its igc.
        File.WriteAllText(csv, File.ReadAllText(csv).Replace(",Zed,EF,D-EF,Discus2,95.76 km", ",Zed,EF,D-EF,Discus2,90 km"))
        Using d As New Dialogs(Ans(csv))
            Fv.btnImport.PerformClick()
        End Using
        ' Five igc rows plus the five imported csv rows.
        Assert.Equal(10, Fv.lvTab.Items.Count)
        Fv.mnuSortPilots.PerformClick()
        Fv.mnuSortPilots.PerformClick()
        Assert.Equal(8, Fv.lvControl.Columns.Count)
        ' The csv file is named in upper case together with the race ID it was matched to.
        Assert.Contains("RES.CSV => 4711", Fv.txtFileRaceID.Text)
        Fv.TabControl.SelectedTab = Fv.TabFavControl
        ' The first table row and the first control row are selected before the csv rows are
        ' removed.
        Fv.lvTab.Items(0).Selected = True : Fv.lvControl.Items(0).Selected = True
        Fv.btnRemoveCSV.PerformClick()
        Assert.Contains("Cora Dahl: CSV and IGC: Distance!", Fv.txtFileRaceID.Text)
        Assert.Contains("Zed: CSV and IGC: Speed!", Fv.txtFileRaceID.Text)
        ' Two csv rows remain, each placed after the igc row it pairs with, and the control list
        ' shows the same files in its column 5.
        Assert.Equal({"a.igc", "b.igc", "c.igc", "res.csv", "d.igc", "e.igc", "res.csv"}, Col(11))
        Assert.Equal(Col(11), Col(5, Fv.lvControl))
        ' A csv file with no flight of the igc files gets no race ID.
        Dim other = Path.Combine(Dir, "other.csv")
        ' A single landed pilot who flies in none of the igc files, so the race ID shown for this
        ' file is 0.
        File.WriteAllLines(other, {"Rank,Status,Player,CN,RN,Plane,Dist,Time,Speed,Penalty,Score", "1,Landed,Ola Nord,ON,D-ON,LS10,60.0 km, , ,0 p,0 p"})
        Fv.TabControl.SelectedTab = Fv.TabFav
        Using d As New Dialogs(Ans(other))
            Fv.btnImport.PerformClick()
        End Using
        Fv.mnuSortPilots.PerformClick()
        Assert.Contains("RES.CSV => 4711", Fv.txtFileRaceID.Text)
        Assert.Contains("OTHER.CSV => 0" & vbCrLf, Fv.txtFileRaceID.Text)
    End Sub

    <Fact>
    Public Sub SplitInClasses()
        LoadFolder()
        Dim cls = Path.Combine(Dir, "cls")
        Directory.CreateDirectory(cls)
        ' The save dialog picks the cls folder through a file name inside it; the closing summary
        ' message is shut.
        Using d As New Dialogs(Ans(cls & "/Dummy", ""))
            Fv.mnuSplitClass.PerformClick()
            ' The summary reports three rows in Standard.csv.
            Assert.Contains("Standard.csv(3)", d.Texts.Last)
        End Using
        Assert.Equal({"Anna.Berg", "Bert.Carl", "Zed"}, File.ReadLines(Path.Combine(cls, "Standard.csv")).Skip(1).Select(Function(x) x.Split(","c)(2)).OrderBy(Function(x) x))
        ' Two lines each: the header and a single pilot.
        Assert.Equal(2, File.ReadLines(Path.Combine(cls, "FAI15.csv")).Count)
        Assert.Equal(2, File.ReadLines(Path.Combine(cls, "FAI18.csv")).Count)
        ' Splitting writes files only and keeps all five rows in the table.
        Assert.Equal(5, Fv.lvTab.Items.Count)
    End Sub

    ''' <summary>Menu Watch: fills frmWatch (window name, folder, result file, interval 60 s, or the Folder button when folder is Nothing, then what setup does), presses OK.</summary>
    Private Function Watch(name As String, folder As String, csv As String, setup As Action(Of frmWatch), thenCancel As Boolean,
                           ParamArray more() As Object) As List(Of String)
        ' Fills the watch dialog and returns True so Dialogs leaves it open; the clicks are posted
        ' so they run after the dialog is shown.
        Dim fill = Function(x As Form)
                       Dim w = CType(x, frmWatch)
                       w.txtWindowName.Text = name : w.txtCSV.Text = csv : w.txtInterval.Text = "60"
                       w.optWatchOn.Checked = True
                       ' With no folder given, the folder dialog starts where the first extra
                       ' answer, a path, points, and that answer then fills it.
                       If folder Is Nothing Then w.SaveFolder.InitialDirectory = Path.GetDirectoryName(CStr(more(0)))
                       w.BeginInvoke(Sub()
                                         If folder Is Nothing Then w.btnFolder.PerformClick() Else w.lblFolder.Text = folder
                                         If setup IsNot Nothing Then setup(w)
                                         w.btnOK.PerformClick()
                                         ' Cancel after OK closes a dialog that OK left open
                                         ' because of an error.
                                         If thenCancel Then w.btnCancel.PerformClick()
                                     End Sub)
                       Return True
                   End Function
        ' The fill function answers the watch dialog, and the extra answers go to the dialogs it
        ' opens afterwards, in order.
        Dim a As New List(Of Object) From {fill}
        a.AddRange(more)
        Using d As New Dialogs(Ans(a.ToArray()))
            Fv.mnuWatch.PerformClick()
            ' Texts of all dialogs seen during the watch start, each as "title: text".
            Return d.Texts
        End Using
    End Function

    Private Sub WatchOff()
        Using d As New Dialogs(Ans(Function(x As Form)
                                       CType(x, frmWatch).optWatchOff.Checked = True
                                       ' With Off chosen, OK closes the dialog and the menu item
                                       ' then reads "Watch Off".
                                       Return Press(All(x), "OK")
                                   End Function))
            Fv.mnuWatch.PerformClick()
        End Using
        Assert.Equal("Watch Off", Fv.mnuWatch.Text)
    End Sub

    Private Function Csv(f As String, c As Integer) As String()
        ' Field c of every data row, skipping the header.
        Return File.ReadLines(f).Skip(1).Select(Function(x) x.Split(","c)(c)).ToArray()
    End Function

    <Fact>
    Public Sub WatchNormalWithGroupsRefreshAndSettings()
        Dim w = Path.Combine(Dir, "watch")
        Directory.CreateDirectory(w)
        File.Copy(Path.Combine(Trk, "a.igc"), Path.Combine(w, "a.igc"))
        File.Copy(Path.Combine(Trk, "c.igc"), Path.Combine(w, "c.igc"))
        ' Each line gives CN, RN and group number; the lower-case lines stand next to upper-case
        ' ones.
        File.WriteAllLines(Path.Combine(w, "Group.txt"), {"AB,D-AB,1", "aa,D-aa,1", "bc,D-bc,2", "CD,D-CD,2"})
        ' A folder that does not exist only raises a message; Cancel then closes the dialog and
        ' the watch stays off.
        Assert.Contains("Folder does not exist!", String.Join("|", Watch("Day", w & "x", "live.csv", Nothing, True)))
        Assert.Equal("Watch Off", Fv.mnuWatch.Text)
        ' The folder comes through the folder dialog, btnAdd runs during setup, and OK answers the
        ' message that follows.
        Watch("Day", Nothing, "live.csv", Sub(x) x.btnAdd.PerformClick(), False, w & "/Dummy", "OK")
        Assert.Equal("Day", Fv.Text)
        Dim live = Path.Combine(w, "live.csv")
        Assert.Equal({"Anna Berg", "Cora Dahl"}, Csv(live, 2))
        ' The watch writes a .txt file next to each track it reads.
        Assert.True(File.Exists(Path.Combine(w, "a.igc.txt")))
        Assert.Equal({"Cora.Dahl"}, Csv(Path.Combine(w, "Group2.csv"), 2))
        Assert.Equal({"Anna.Berg"}, Csv(Path.Combine(w, "Group1.csv"), 2))
        Assert.Equal(2, Fv.lvTab.Items.Count)
        ' A track that appears after the start is picked up on the next timer tick.
        File.Copy(Path.Combine(Trk, "b.igc"), Path.Combine(w, "b.igc"))
        Run("Timer_Tick")
        Assert.Equal({"Anna Berg", "Bert Carl", "Cora Dahl"}, Csv(live, 2))
        WatchOff()
        ' The settings file holds one line per watch: window, folder, result file, interval.
        Assert.Equal("Day|" & w & "|live.csv|60", File.ReadAllText(Path.Combine(Dir, "SCIWatchSettings.txt")).Trim)
        Dim got As String = Nothing
        Using d As New Dialogs(Ans(Function(x As Form)
                                       Dim fw = CType(x, frmWatch)
                                       ' The result-file box is emptied first, so the value read
                                       ' afterwards proves that the click reloaded the saved
                                       ' setting.
                                       fw.liSettings.SelectedIndex = 0 : fw.txtCSV.Text = ""
                                       Run("liSettings_Click", target:=fw)
                                       got = fw.txtCSV.Text
                                       Return Press(All(x), "Cancel")
                                   End Function))
            Fv.mnuWatch.PerformClick()
        End Using
        Assert.Equal("live.csv", got)
        ' Scoring leaves the track files in the watch folder.
        Assert.True(File.Exists(Path.Combine(w, "a.igc")))
        ' Saved settings with HTM, plain or with classes, show it, one without it clears it; the folder dialog
        ' cancelled keeps the folder shown; the dialog opens with the watch's HTM.
        File.AppendAllLines(Path.Combine(Dir, "SCIWatchSettings.txt"), {"Htm|" & Trk & "|h.csv|30|HTM|Note", "Sky|" & w & "|s.csv|60|Skyrace|HTM|Cup"})
        ' One saved line has HTM and a comment, the other adds Skyrace as well; the current watch
        ' has HTM on with comment "Run".
        [Global].Watch.HTM = True : [Global].Watch.HTMComment = "Run"
        Dim seen As New List(Of String)
        ' Records folder, file, Skyrace, HTM and comment; an index of -1 records the dialog as it
        ' stands, without choosing a line.
        Dim pick = Sub(fw As frmWatch, i As Integer)
                       If i >= 0 Then fw.liSettings.SelectedIndex = i : Run("liSettings_Click", target:=fw)
                       seen.Add(String.Join("|", fw.lblFolder.Text, fw.txtCSV.Text, fw.chkSkyrace.Checked, fw.chkHTM.Checked, fw.txtHTMComment.Text))
                   End Sub
        ' Mono shows the same folder dialog again: the first time it picks Dir, the second time it is cancelled.
        Dim folder = Function(x As Form)
                         Dim t As New Timer With {.Interval = 1500}
                         ' While the dialog is visible each tick presses Cancel, so a second
                         ' showing is cancelled; once hidden the timer stops.
                         AddHandler t.Tick, Sub() If x.Visible Then Press(All(x), "Cancel") Else t.Stop()
                         AddHandler x.VisibleChanged, Sub() If x.Visible Then t.Start()
                         ' The first showing is answered with Dir through a file name inside it.
                         Return Ans(Dir & "/Dummy")(x)
                     End Function
        Using d As New Dialogs(Ans(Function(x As Form)
                                       Dim fw = CType(x, frmWatch)
                                       pick(fw, -1) : pick(fw, 1) : pick(fw, 2) : pick(fw, 0)
                                       fw.SaveFolder.InitialDirectory = Dir
                                       fw.BeginInvoke(Sub()
                                                          fw.btnFolder.PerformClick()
                                                          pick(fw, -1) : pick(fw, 0)
                                                          fw.btnFolder.PerformClick()
                                                          pick(fw, -1)
                                                          Press(All(fw), "Cancel")
                                                      End Sub)
                                       Return True
                                   End Function, folder))
            Fv.mnuWatch.PerformClick()
        End Using
        Assert.Equal({w & "|live.csv|False|True|Run", Trk & "|h.csv|False|True|Note", w & "|s.csv|True|True|Cup", w & "|live.csv|False|False|",
                      Dir & "|live.csv|False|False|", w & "|live.csv|False|False|", w & "|live.csv|False|False|"}, seen)
    End Sub

    <Fact>
    Public Sub WatchClassesScoresEachClass()
        Dim w = Path.Combine(Dir, "sky")
        Directory.CreateDirectory(w)
        For Each n In {"a", "b", "c", "d", "e"}
            File.Copy(Path.Combine(Trk, n & ".igc"), Path.Combine(w, n & ".igc"))
        Next
        File.WriteAllLines(Path.Combine(w, "Result.csv"), {"Rank,Status,Player,CN,RN,Plane,Dist,Time,Speed,Penalty,Score",
            "1,Finished,Ola Nord,ON,D-ON,LS10,100.0 km,01:00:00,100.0 km/h,0,0", "2,Landed,Per Sand,PS,D-PS,ASG29,60.0 km,,,0,0"})
        ' With Skyrace on, the tracks are scored per class into one csv file for each class.
        Watch("Sky", w, "sky.csv", Sub(x) x.chkSkyrace.Checked = True, False, "OK")
        Assert.Equal({"Anna.Berg", "Bert.Carl", "Zed"}, Csv(Path.Combine(w, "Standard.csv"), 2).OrderBy(Function(x) x))
        Assert.Equal({"Cora.Dahl"}, Csv(Path.Combine(w, "FAI15.csv"), 2))
        ' The two csv pilots, who fly in none of the tracks, don't reduce the five track rows.
        Assert.Equal(5, Fv.lvTab.Items.Count)
        WatchOff()
    End Sub

    <Fact>
    Public Sub Watch247BestListBadListAndHtm()
        Dim w = Path.Combine(Dir, "w247"), h = "Rank,Status,Player,CN,RN,Plane,Dist,Time,Speed,Penalty,Score"
        Directory.CreateDirectory(w)
        ' Only the CNs listed here count as registered, and pilot names containing a word from
        ' BadWords.txt are refused.
        File.WriteAllLines(Path.Combine(Dir, "RegPilots.txt"), {"AB, Anna Berg", "CD, Cora Dahl"})
        File.WriteAllLines(Path.Combine(Dir, "BadWords.txt"), {"idiot"})
        ' Row 3 has a CN that is not registered and row 4 a refused name; both are written to the
        ' protocol instead of the best list.
        File.WriteAllLines(Path.Combine(w, "r1.csv"), {h, "1,Finished,Anna Berg,AB,D-AB,LS8,100.0 km,01:00:00,100.0 km/h,0 p,0 p",
            "2,Landed,Cora Dahl,CD,D-CD,Ventus2,50.0 km,,,0 p,0 p", "3,Finished,Ugo Vau,UV,D-UV,LS8,100.0 km,00:50:00,120.0 km/h,0 p,0 p",
            "4,Finished,idiot,CD,D-CD,LS8,100.0 km,00:50:00,120.0 km/h,0 p,0 p"})
        ' 24/7 mode with at most 3 tries and a penalty of 10.
        Watch("Cup", w, "best.csv", Sub(x)
                                       x.chk247.Checked = True : x.nudMaxTry.Value = 3
                                       x.chkPen.Checked = True : x.nudPenalty.Value = 10
                                   End Sub, False)
        Dim best = Path.Combine(w, "best.csv")
        Assert.Equal({"Anna Berg", "Cora Dahl"}, Csv(best, 2))
        Assert.Equal(2, Fv.lv247.Items.Count)
        Dim prot = File.ReadAllText(Path.Combine(w, "Protocol.txt"))
        Assert.Contains("CN not registered!", prot)
        Assert.Contains("idiot" & vbLf & "---", prot.Replace(vbCr, ""))
        ' A second flight by a registered pilot, picked up on the next tick, changes that pilot's
        ' best-list row.
        File.WriteAllLines(Path.Combine(w, "r2.csv"), {h, "1,Finished,Anna Berg,AB,D-AB,LS8,100.0 km,00:57:00,105.3 km/h,3 p,0 p"})
        Run("Timer_Tick")
        ' Fields 9 and 10 of the best list's first data row: the speed and the count of tries
        ' used.
        Assert.Equal({" 104.35 km/h", "2 of 2"}, File.ReadLines(best).ElementAt(1).Split(","c).Skip(9).Take(2))
        ' Result files that have been read are moved into Done.
        Assert.Equal({"r1.csv", "r2.csv"}, Directory.GetFiles(Path.Combine(w, "Done")).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x))
        WatchOff()
        Dim w2 = Path.Combine(Dir, "pts")
        Directory.CreateDirectory(w2)
        ' r1 alone in a fresh folder, now without penalty and with an HTM page.
        File.Move(Path.Combine(w, "Done", "r1.csv"), Path.Combine(w2, "r1.csv"))
        Watch("Cup", w2, "pts.csv", Sub(x)
                                       x.chk247.Checked = True : x.chkPen.Checked = False
                                       x.chkHTM.Checked = True : x.txtHTMComment.Text = "Cup"
                                   End Sub, False)
        ' Field 10 holds the points of each listed pilot.
        Assert.Equal({"1000 p", "333 p"}, Csv(Path.Combine(w2, "pts.csv"), 10))
        Assert.Contains("<td>Anna Berg</td>", File.ReadAllText(Path.Combine(w2, "pts.htm")))
        WatchOff()
        Watch("Cup", w2, "pts.csv", Nothing, False)
        ' A second start on the same folder gives the same points.
        Assert.Equal({"1000 p", "333 p"}, Csv(Path.Combine(w2, "pts.csv"), 10))
        WatchOff()
        ' Index scoring: landed pilots after a finisher, a plane missing from the index file; then, after a restart,
        ' the landed Ventus pilot finishes slower than two thirds of the best speed.
        Dim w3 = Path.Combine(Dir, "idx")
        Directory.CreateDirectory(w3)
        ' Ventus2 gets index 80, and Duo is not in the file at all.
        File.WriteAllLines(Path.Combine(Dir, "PlaneIndices.txt"), {"LS8,100", "Ventus2,80"})
        File.AppendAllLines(Path.Combine(Dir, "RegPilots.txt"), {"DE, Dora Ems"})
        File.WriteAllLines(Path.Combine(w3, "r3.csv"), {h, "1,Finished,Anna Berg,AB,D-AB,LS8,100.0 km,01:00:00,100.0 km/h,0 p,0 p",
            "2,Landed,Cora Dahl,CD,D-CD,Ventus2,50.0 km,,,0 p,0 p", "3,Landed,Dora Ems,DE,D-DE,Duo,40.0 km,,,0 p,0 p"})
        ' The missing glider is reported during the start, and scoring still goes ahead.
        Assert.Contains("Duo does not exist in PlaneIndices.txt!", String.Join("|", Watch("CupIndex", w3, "idx.csv", Nothing, False)))
        Assert.Equal({"1000 p", "486 p", "311 p"}, Csv(Path.Combine(w3, "idx.csv"), 10))
        WatchOff()
        ' After the restart the Ventus pilot's finish changes the second and third scores.
        File.WriteAllLines(Path.Combine(w3, "r4.csv"), {h, "1,Finished,Cora Dahl,CD,D-CD,Ventus2,100.0 km,03:00:00,33.3 km/h,0 p,0 p"})
        Watch("CupIndex", w3, "idx.csv", Nothing, False)
        Assert.Equal({"1000 p", "778 p", "249 p"}, Csv(Path.Combine(w3, "idx.csv"), 10))
        WatchOff()
    End Sub

    <Fact>
    Public Sub FtrToIgcStartsCoFliCoFromTheCondorFolder()
        Using d As New Dialogs()
            Fv.mnuFTRtoIGC.PerformClick()
            ' Without CoFliCo.exe in the Condor folder, a message asks for it to be installed.
            Assert.Contains("You must install 'CoFliCo'", String.Join("|", d.Texts))
        End Using
        ' With the program copied into the Condor folder it is started, and no message appears.
        File.Copy(Path.Combine(TestData.Bin, "CoFliCo.exe"), Path.Combine(Dir, "CoFliCo.exe"))
        Using d As New Dialogs()
            Fv.mnuFTRtoIGC.PerformClick()
            Assert.Empty(d.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub AutoScoreFileStartsTheWatchWithItsTask()
        Dim w = Path.Combine(Dir, "auto"), f = Path.Combine(Dir, "auto.txt")
        Directory.CreateDirectory(w)
        File.Copy(Path.Combine(Trk, "a.igc"), Path.Combine(w, "a.igc"))
        ' The window, folder, result file, interval, task type and minimum time for the watch that
        ' the auto-score file sets up.
        File.WriteAllLines(f, {"Window: Auto", "Folder: " & w, "Result File: auto.csv", "Interval: 60", "FavTask: AAT", "FavminTime: 02:00:00"})
        ' Reading the file already sets Global.FavTask.
        Dim a As New AutoScore(f)
        Assert.Equal("AAT", [Global].FavTask)
        Fv.Dispose()
        ' The new window starts the watch from the auto-score settings; Dialogs closes any dialog
        ' that start opens.
        Using d As New Dialogs()
            Fv = New frmFavorites
            Fv.Show()
        End Using
        ' Reset so later windows don't start from the auto-score file again.
        AutoScore.AutoUsed = False
        Assert.Equal("Auto", Fv.Text)
        Dim r = File.ReadLines(Path.Combine(w, "auto.csv")).ElementAt(1).Split(","c)
        ' Field 8 must equal field 6 divided by 2, rounded to one place: the distance flown over
        ' the two hours of FavminTime.
        Assert.Equal(Math.Round(Val(r(6)) / 2, 1), Val(r(8)))
        WatchOff()
    End Sub

    ' Faults in the rules the window rests on (the others show in the tests above: one-word pilot, mixed-case groups).
    <Fact>
    Public Sub IgcWithoutRaceIdDoesNotConfirmItsCsvRow()
        Dim a = Path.Combine(Trk, "a.igc"), csv = Path.Combine(Dir, "res.csv")
        ' a.igc loses its RaceID line before it is loaded.
        File.WriteAllLines(a, File.ReadAllLines(a).Where(Function(l) Not l.StartsWith("LCONFlightInfoRaceID")))
        LoadFolder()
        ' The first dialog is closed and the path fills the save dialog.
        Using d As New Dialogs(Ans("", csv))
            Fv.btnExport.PerformClick()
        End Using
        Using d As New Dialogs(Ans(csv))
            Fv.btnImport.PerformClick()
        End Using
        Fv.mnuSortPilots.PerformClick()
        Fv.TabControl.SelectedTab = Fv.TabFavControl
        Fv.btnRemoveCSV.PerformClick()
        ' The control report names a.igc's pilot with a RaceID mismatch between csv and igc.
        Assert.Contains("Anna Berg: CSV and IGC: RaceID!", Fv.txtFileRaceID.Text)
    End Sub
End Class
