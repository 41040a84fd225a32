' Moves competition results between the shared list Favo (with its count nFav) and text files. It
' imports a tab-separated ranking list and writes ranked CSV exports. In watch mode it polls a
' folder for new .igc flights, scores them, renames each processed file to .igc.txt and rewrites a
' live CSV. Class scoring swaps a filtered subset into Favo and restores the full list afterwards
' through oFav and onFav. Scoring always runs as ResetCalculation, InitCalc, CalculateAll and then
' SortFavPoints, before anything is written.
Imports System.IO
Imports System.Text

Partial Public Class frmFavorites
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Skips lines until one starting with "Rank", then turns each later tab-separated line into a
    ''' Favorite appended after the entries already in Favo. Columns used are 1 RN, 2 CN, 4 player,
    ''' 7 time, 8 finish marker, 9 distance, 10 team score and 11 landed flag.
    ''' </summary>
    Private Sub LoadList()
        Dim RN As String
        Dim cn As String
        Dim player As String
        Dim entry() As String
        Dim dist As Single
        Dim speed As Single
        Dim zeit As String
        Dim status As String
        Dim modus As Boolean
        Dim ioFile As IO.FileInfo
        Dim zl As Integer
        Dim zeile As String
        Dim OK As Boolean
        Dim lNr As Integer
        Dim teamscore As Integer
        Dim xDAT As String
        Dim xTEAM As String
        Dim xTIME As String
        Dim xFA As Favorite
        Dim reader As StreamReader

        If diaOpenFile.ShowDialog = DialogResult.OK Then

            ioFile = New FileInfo(diaOpenFile.FileName)
            reader = New StreamReader(ioFile.FullName)
            OK = True
            xDAT = ""
            xTEAM = ""
            xTIME = ""
            ' If the file ends before a "Rank" header is found, a message is shown and nothing is
            ' loaded.
            Do
                zeile = reader.ReadLine
                If Not IsNothing(zeile) AndAlso zeile.Length >= 4 Then
                    If zeile.Substring(0, 4) = "Rank" Then Exit Do
                End If
                If IsNothing(zeile) Then
                    MessageBox.Show("Unvalid list fomat!")
                    reader.Close()
                    Exit Sub
                End If
            Loop
            lNr = 0
            Do
                zeile = reader.ReadLine
                lNr = lNr + 1
                If lNr = 79 Then
                    lNr = 79
                End If
                If IsNothing(zeile) Then Exit Do

                ' Every data line must have at least ten tab fields, and twelve when column 8 is
                ' empty, because those indexes are read without a length check.
                entry = zeile.Split(vbTab)
                RN = entry(1)
                cn = entry(2)
                player = entry(4)
                dist = CType(entry(9), Single)
                ' An empty column 8 marks a pilot who did not finish. Column 11 equal to 0 gives
                ' "Crashed" and any other value gives "Landed", with no time and zero speed.
                If entry(8) = "" Then
                    zeit = ""
                    modus = False
                    speed = 0
                    If entry(11) = 0 Then
                        status = "Crashed"
                    Else
                        status = "Landed"
                    End If
                Else
                    zeit = entry(7)
                    speed = entry(8)
                    ' The column-8 value is overwritten by distance over time. If HHMMSStoSek
                    ' gives 10800 seconds for 300 km, speed = 300 / 10800 * 3600 = 100 km/h.
                    speed = dist / HHMMSStoSek(zeit) * 3600
                    modus = True
                    status = "Finished"
                End If
                ' A team score is taken only when the line has exactly twelve fields and column 10
                ' is not empty; otherwise it is 0.
                If entry.GetLength(0) = 12 Then
                    If entry(10) = "" Then
                        teamscore = 0
                    Else
                        teamscore = CType(entry(10), Integer)
                    End If
                Else
                    teamscore = 0
                End If

                zl = 0
                ' Date, team and team time stay empty for imported rows, and zl is always 0.
                xFA = New Favorite(RN, xDAT, cn, player, dist, zeit, speed, teamscore, status, xTEAM, xTIME, zl)
                nFav = nFav + 1
                ' ReDim to upper bound nFav keeps one unused slot after the last filled index nFav
                ' - 1.
                ReDim Preserve Favo(nFav)
                Favo(nFav - 1) = xFA
            Loop

            reader.Close()
            MakeTab(nFav, False)
        End If
    End Sub


    ''' <summary>
    ''' Writes Favo in its current order to the given path without a dialog, with rank = position +
    ''' 1. If the file cannot be opened, it returns silently and writes nothing.
    ''' </summary>
    Private Sub SaveCSV(ByVal Pfad As String)
        Dim xOut As StreamWriter
        Dim Line As String
        Dim Space As Integer
        Dim cName1 As String
        Dim cname2 As String
        Dim OutDat As String
        Dim i As Integer
        Dim fa As Favorite
        Dim pilot As String
        Dim file As String = Pfad
        Try
            xOut = New StreamWriter(Pfad)
        Catch ex As Exception
            Exit Sub
        End Try
        Line = "Rank,Status,Player,CN,RN,Plane,Dist,Time,Speed,Penalty,Score,TeamScore,Team"
        xOut.WriteLine(Line)
        For i = 0 To nFav - 1
            fa = Favo(i)
            pilot = fa.Pilot
            ' Only the last space becomes a dot, so "Anna Maria Berg" is written as "Anna
            ' Maria.Berg".
            Space = pilot.LastIndexOf(" ")
            ' A one-word name stays as it is.
            If Space >= 0 Then
                cName1 = pilot.Substring(0, Space)
                cname2 = pilot.Substring(Space + 1, pilot.Length - Space - 1)
                pilot = cName1 & "." & cname2
            End If

            Line = CStr(i + 1) & "," & fa.Status & "," & pilot & _
                        "," & fa.CN & ","
            ' Rounds half up to one decimal for positive values: 123.46 gives Fix(1234.6 + 0.5) =
            ' 1235, and 1235 / 10 = 123.5.
            fa.Dist = Fix(fa.Dist * 10 + 0.5) / 10
            ' Str puts a leading space before positive numbers, which Trim removes, and whole
            ' values get ".0" so that 250 is written as "250.0".
            OutDat = Trim(Str(fa.Dist))
            If OutDat.IndexOf(".") = -1 Then OutDat = OutDat & ".0"
            Line = Line & fa.RN & "," & fa.Plane & "," & OutDat & " km,"

            ' Pilots who did not finish get blank time and speed fields, so every row keeps the
            ' same column count.
            If fa.Status = "Finished" Then
                Line = Line & fa.Zeit & "," & Trim(Str(Math.Round(fa.Speed, 1))) & " km/h,"
            Else
                Line = Line & " , ,"
            End If

            Line = Line & fa.Penal & ".0 p," & fa.Points & ".0 p," & fa.TeamScore & "," & fa.Team

            fa = Nothing

            xOut.WriteLine(Line)


        Next i
        xOut.Close()
    End Sub


    ''' <summary>
    ''' Interactive export that asks first whether to append per-flight statistics (the default
    ''' answer is No). The file is written in code page 1252, and the distance is not rounded here.
    ''' </summary>
    Private Sub SaveCSV()
        Dim rundendaten As Boolean = MessageBox.Show("Do you want to save the flightdats (mCR, mGN, ...)?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes
        diaSaveFile.DefaultExt = "csv"
        diaSaveFile.Filter = "csv files (*.csv)|*.csv|All files (*.*)|*.*"
        diaSaveFile.FilterIndex = 1

        If diaSaveFile.ShowDialog = DialogResult.OK Then
            Dim xOut As StreamWriter
            Dim Line As String
            Dim fio As FileInfo
            Dim ecd As Encoding = Encoding.GetEncoding(1252)
            fio = New FileInfo(diaSaveFile.FileName)
            xOut = New StreamWriter(fio.FullName, False, ecd)
            Line = "Rank,Status,Player,CN,RN,Plane,Dist,Time,Speed,Penalty,Score,TeamScore,Team"
            ' The header gains exactly the eleven extra fields written per row below, so the
            ' columns stay aligned.
            If rundendaten Then Line = Line & ",mCR,mGN,mIAS,Vmet,DeltaGN,nLift,AltLift,Detour%,Start,RTime,File"
            xOut.WriteLine(Line)
            For i = 0 To nFav - 1
                Dim fa As Favorite = Favo(i)


                Line = CStr(i + 1) & "," & fa.Status & "," & fa.Pilot & _
                            "," & fa.CN & ","
                Line = Line & fa.RN & "," & fa.Plane & "," & Trim(Str(fa.Dist)) & " km,"
                If fa.Status = "Finished" Then
                    Line = Line & fa.Zeit & "," & _
                        Trim(Str(Math.Round(fa.Speed, 1))) & " km/h,"
                Else
                    Line = Line & " , ,"
                End If

                Line = Line & fa.Penal & " p," & fa.Points & " p," & fa.TeamScore & "," & fa.Team

                If rundendaten Then
                    Line = Line & ","
                    Line = Line & Str(Math.Round(fa.Data.mCR, 2)) & " m/s,"
                    Line = Line & Str(Math.Round(fa.Data.mGN, 2)) & ","
                    Line = Line & Str(Math.Round(fa.Data.mIAS, 0)) & " km/h,"
                    Line = Line & Str(Math.Round(fa.Data.Vmet, 3)) & " m/s,"
                    Line = Line & Str(Math.Round(fa.Data.DeltaGN, 3)) & ","
                    Line = Line & fa.Data.nLift & ","
                    Line = Line & Str(Math.Round(fa.Data.AltLift, 0)) & " m,"
                    Line = Line & Str(Math.Round(fa.Data.Detour, 2)) & "%,"
                    Line = Line & SekToHHMMSS(fa.Data.Start) & ","
                    Line = Line & SekToHHMMSS(fa.Data.Time) & ","
                    Line = Line & fa.Dat
                End If

                fa = Nothing

                xOut.WriteLine(Line)
            Next i

            xOut.Close()
        End If

    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal _
e As System.EventArgs) Handles btnImport.Click
        ' With an empty list, a task must be confirmed in the task dialog first, and cancelling
        ' ends the import. A missing FavTask also stops it.
        If nFav = 0 Then
            If Not Aufgabe(True) Then Exit Sub
        End If
        If IsNothing(FavTask) Then Exit Sub

        LoadCSV()

    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal _
e As System.EventArgs) Handles btnExport.Click

        SaveCSV()

    End Sub

    ''' <summary>
    ''' Opens frmTask with FromFav set. In active mode it returns whether the dialog ended with OK,
    ''' and FromFav stays True afterwards. In passive mode it only shows the dialog, resets FromFav
    ''' and returns False.
    ''' </summary>
    Private Function Aufgabe(ByVal Active As Boolean) As Boolean
        FromFav = True
        Dim frmT As New frmTask
        frmT.Active = Active
        If Active Then
            Aufgabe = frmT.ShowDialog = DialogResult.OK
        Else
            frmT.ShowDialog()
            FromFav = False
        End If
    End Function

    Private Sub mnuTask_Click(ByVal sender As System.Object, ByVal _
e As System.EventArgs) Handles mnuTask.Click
        Aufgabe(False)
    End Sub

    Private Sub mnuDataView_Click(ByVal sender As System.Object, ByVal _
e As System.EventArgs) Handles mnuDataView.Click
        ' View keeps its value between clicks and starts at 1, so the layouts cycle 1, 2, 0.
        ' Layout 1 shows columns 8–11 and hides 12–19. Layout 2 hides 8–13 and shows 14–19. Layout
        ' 0 shows all columns.
        Static View As Integer = 1
        Dim i As Integer

        With lvTab
            For i = 6 To .Columns.Count - 1
                Select Case i
                    Case 8 To 11
                        If View > 1 Then
                            .Columns(i).Width = 0
                        Else
                            ' Width -2 sizes a ListView column to its content and header, and
                            ' width 0 hides it.
                            .Columns(i).Width = -2
                        End If
                    Case 12 To 19
                        If View = 0 Then
                            .Columns(i).Width = -2
                        ElseIf View = 2 And i > 13 Then
                            .Columns(i).Width = -2
                        Else
                            .Columns(i).Width = 0
                        End If
                    Case Else
                        .Columns(i).Width = -2
                End Select
            Next i
        End With

        View = View + 1
        If View > 2 Then View = 0
    End Sub

    ''' <summary>
    ''' Case-sensitive substring search over the coComp items. The first search starts at item 0,
    ''' and "next" starts after the current selection. A search never wraps around, and a miss
    ''' leaves the selection unchanged. An empty search text matches the first item it checks.
    ''' </summary>
    Private Sub Suche(ByVal First As Boolean)
        Dim wort As String = txtSuchString.Text.Trim
        Dim start As Integer
        If First Then
            start = 0
        Else
            start = coComp.SelectedIndex
            If start = -1 Then Exit Sub
            start = start + 1
            If start >= coComp.Items.Count Then Exit Sub
        End If

        Dim strItem As String
        For i = start To coComp.Items.Count - 1
            strItem = coComp.Items(i)
            If strItem.IndexOf(wort) >= 0 Then
                coComp.SelectedIndex = i
                Exit Sub
            End If
        Next
    End Sub

    Private Sub btnSuche_Click(ByVal sender As System.Object, ByVal e _
As System.EventArgs) Handles btnSuche.Click
        Suche(True)
    End Sub

    Private Sub btnSucheNext_Click(ByVal sender As System.Object, ByVal _
e As System.EventArgs) Handles btnSucheNext.Click
        Suche(False)
    End Sub

    ''' <summary>
    ''' Shows the watch settings, then updates the menu text, window title and timer. Buttons on
    ''' TabFav are disabled while watching. Scoring starts only when watching has just been switched
    ''' from off to on.
    ''' </summary>
    Private Sub mnuWatch_Click(ByVal sender As System.Object, ByVal _
e As System.EventArgs) Handles mnuWatch.Click
        Dim WasOn As Boolean = Watch.WatchOn
        frmW = New frmWatch
        frmW.ShowDialog()

        If Watch.WatchOn Then
            mnuWatch.Text = "Watch On"
            Me.Text = Watch.WindowName
            ' The task dialog is needed only when neither M247 nor AutoScore supplies the task.
            If Not (Watch.M247 OrElse AutoScore.AutoUsed) Then Aufgabe(True)
        Else
            mnuWatch.Text = "Watch Off"
            Me.Text = "Favorites"
        End If

        If Watch.Interval <= 0 Then Watch.Interval = 1
        If Timer.Interval <= 0 Then Timer.Interval = 100
        ' Watch.Interval is in seconds and is at least 1 at this point, so the timer fires at most
        ' once per second.
        Timer.Interval = Watch.Interval * 1000 'x Sekunden
        Timer.Enabled = Watch.WatchOn

        For Each enn As Control In TabFav.Controls
            If TypeOf enn Is Button Then enn.Enabled = Not Watch.WatchOn
        Next

        If IsNothing(Watch.Folder) Then Exit Sub
        Dim di As New IO.DirectoryInfo(Watch.Folder)
        Dim DatFi As IO.FileInfo()
        ' Processed flights are renamed back from "x.igc.txt" to "x.igc" by cutting at the last
        ' dot. This lets a new watch run, or the end of one, see all flights again.
        DatFi = di.GetFiles("*.igc.txt")
        Dim ss As String
        Dim pp As Integer
        For i = 0 To DatFi.Length - 1
            ss = DatFi(i).FullName
            pp = ss.LastIndexOf(".")
            ss = ss.Substring(0, pp)
            DatFi(i).MoveTo(ss)
        Next

        ' Switching off, or confirming while already on, returns to the normal table without
        ' starting a new scoring run.
        If WasOn OrElse Not Watch.WatchOn Then
            lv247.Visible = False
            lvTab.Visible = True
            Exit Sub
        End If
        BaLi = New BadList(di.ToString)
        If Watch.Skyrace Then
            OnlineSkyrace()
        ElseIf Watch.M247 Then
            M247 = New M24_7(Watch.Folder, Watch.CSV, Watch.MaxTry, Watch.PenFaktor)
            lvTab.Visible = False
            lv247.Visible = True
            M247.Calculate()
            Show247()
        Else
            OnlineRefresh()
        End If
    End Sub

    ''' <summary>
    ''' Skyrace and plain watch both refresh through OnlineRefresh, while M247 recalculates and
    ''' redraws its own view.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles Timer.Tick
        If Watch.Skyrace Then
            OnlineRefresh()
        ElseIf Watch.M247 Then
            M247.Calculate()
            Show247()
        Else
            OnlineRefresh()
        End If
    End Sub


    ''' <summary>
    ''' On each tick, new .igc files are read into Favorites and renamed to .igc.txt so the next
    ''' tick skips them. The list is then rescored, the search combo rebuilt and the live CSV
    ''' rewritten.
    ''' </summary>
    Private Sub OnlineRefresh()
        Dim di As New DirectoryInfo(Watch.Folder)
        Dim ExRes As Boolean
        Dim DaFis As FileInfo() = Nothing
        DaFis = di.GetFiles("*.igc")
        Dim fil As FileInfo()
        Dim ffavo As Favorite
        Dim cListNummer As Integer
        Dim i, j As Integer
        Dim ToCSV As Boolean
        Dim z1 As String
        Dim OnlineFile As FileInfo
        Dim zs As String

        ' Once the finish time has passed and no flights are pending, the processed files are
        ' renamed back and the program ends.
        If Watch.FinishOn Then
            If Watch.FinishTime < Now AndAlso DaFis.Length = 0 Then
                DaFis = di.GetFiles("*.igc.txt")
                Dim ss As String
                Dim pp As Integer
                For Y = 0 To DaFis.Length - 1
                    ss = DaFis(Y).FullName
                    pp = ss.LastIndexOf(".")
                    ss = ss.Substring(0, pp)
                    DaFis(Y).MoveTo(ss)
                Next
                End
            End If
        End If
        ' With no new flights, the routine returns here outside the start–finish window, and
        ' otherwise at the second file check below.
        If DaFis.Length = 0 Then
            If Watch.StartOn AndAlso Watch.FinishOn Then
                If Watch.StartTime <= Now AndAlso Watch.FinishTime >= Now Then
                Else
                    Exit Sub
                End If
            ElseIf Watch.StartOn Then
                If Watch.StartTime > Now Then Exit Sub
            ElseIf Watch.FinishOn Then
                If Watch.FinishTime < Now Then Exit Sub
            End If
        End If

        DaFis = di.GetFiles("*.igc")
        If DaFis.Length = 0 Then Exit Sub
        cListNummer = nFav
        For i = cListNummer To cListNummer + DaFis.Length - 1
            ffavo = New Favorite(DaFis(i - cListNummer).FullName)
            ' If renaming fails with an IOException, an existing .txt file of that name is deleted
            ' and the rename is tried again; other exceptions propagate.
            Try
                DaFis(i - cListNummer).MoveTo(DaFis(i - cListNummer).FullName & ".txt")
            Catch ex1 As IO.IOException
                fil = di.GetFiles(DaFis(i - cListNummer).Name & ".txt")
                If fil.Length > 0 Then
                    fil(0).Delete()
                    DaFis(i - cListNummer).MoveTo(DaFis(i - cListNummer).FullName & ".txt")
                End If
            End Try
            ExRes = False
            If ffavo.OK Then
                ' Only entries present before this batch are compared by CN, Pilot and Plane. A
                ' match is replaced by the new flight; two files with the same identity in one
                ' batch are both appended.
                For j = 0 To cListNummer - 1
                    If Favo(j).CN = ffavo.CN And _
                    Favo(j).Pilot = ffavo.Pilot And _
                    Favo(j).Plane = ffavo.Plane Then
                        Favo(j) = ffavo
                        ExRes = True
                        Exit For
                    End If
                Next
                If Not ExRes Then
                    nFav = nFav + 1
                    ' Unlike the import, this ReDim leaves no spare slot: the upper bound is nFav
                    ' - 1.
                    ReDim Preserve Favo(nFav - 1)
                    Favo(nFav - 1) = ffavo
                End If
            End If
        Next

        Me.Cursor = Cursors.WaitCursor
        coRefFPl.Items.Clear()
        coNotFilt.Items.Clear()
        liFile.Items.Clear()

        MakeTab(cListNummer, False)
        ResetCalculation()
        InitCalc()
        CalculateAll()
        SortFavPoints("Points")


        coComp.Items.Clear()
        For i = 0 To nFav - 1
            ' Items read "CN, Pilot, Plane, Dat", which is the text that Suche searches.
            zs = Favo(i).CN & ", " & Favo(i).Pilot & ", " & Favo(i).Plane
            zs = zs & ", " & Favo(i).Dat
            coComp.Items.Add(zs)
        Next
        If coComp.Items.Count > 0 Then coComp.SelectedIndex = 0
        ResetIGC()

        ' In Skyrace mode, results go to per-class scoring instead of the single live CSV.
        If Watch.Skyrace Then
            OnlineClasses()
            Exit Sub
        End If

        ToCSV = False

        OnlineFile = New FileInfo(Watch.Folder & "\" & Watch.CSV)
        Dim Opened As Boolean
        Dim FF As Favorite
        Dim Output As StreamWriter = Nothing
        ' Opening the CSV is retried until it succeeds, so a file held open elsewhere keeps this
        ' loop running on the UI thread until it is released.
        Do
            Opened = True
            Try
                Output = New StreamWriter(OnlineFile.FullName)
            Catch exx As Exception
                Opened = False
            End Try
        Loop Until Opened
        z1 = "Rank,Status,Player,CN,RN,Plane,Dist,Time,Speed,Penalty,Score,TeamScore,Team"
        ToCSV = True
        ' ToCSV is set just above, so the nine statistics columns are always written here,
        ' matching the nine extra fields per row.
        If ToCSV Then z1 = z1 & ",mCR,mGN,mIAS,nLift,AltLift,DGN_Dist%,Start,RTime,File"
        Output.WriteLine(z1)
        For i = 0 To nFav - 1
            FF = Favo(i)

            zs = CStr(i + 1) & "," & FF.Status & "," & FF.Pilot & "," & FF.CN & ","
            zs = zs & FF.RN & "," & FF.Plane & "," & Trim(Str(FF.Dist)) & " km,"
            ' Unlike the manual export, time and speed are written for every status, not only for
            ' "Finished".
            zs = zs & FF.Zeit & "," & Trim(Str(Math.Round(FF.Speed, 1))) & " km/h,"
            zs = zs & FF.Penal & " p," & FF.Points & " p," & FF.TeamScore & "," & FF.Team
            If ToCSV Then
                zs = zs & ","
                zs = zs & Str(Math.Round(FF.Data.mCR, 2)) & " m/s,"
                zs = zs & Str(Math.Round(FF.Data.mGN, 2)) & ","
                zs = zs & Str(Math.Round(FF.Data.mIAS, 0)) & " km/h,"
                zs = zs & FF.Data.nLift & ","
                zs = zs & Str(Math.Round(FF.Data.AltLift, 0)) & " m,"
                zs = zs & Str(Math.Round(FF.Data.DGN_Dist, 2)) & "%,"
                zs = zs & SekToHHMMSS(FF.Data.Start) & ","
                zs = zs & SekToHHMMSS(FF.Data.Time) & ","
                zs = zs & FF.Dat
            End If
            FF = Nothing
            Output.WriteLine(zs)
        Next
        Output.Close()

        SplitInGroups(di.FullName)
    End Sub


    ''' <summary>
    ''' Uses the save dialog only to choose a folder and points Watch.Folder there for the duration
    ''' of the split. Each of the four classes is scored and saved as its own CSV, then the full
    ''' list and Watch.Folder are restored and the created files are listed.
    ''' </summary>
    Private Sub SplitInClasses()
        Dim output As String = ""
        Dim Folder As String
        With SaveFileDialog
            .Title = "Select Folder!"
            .FileName = "Dummy"
            .CheckFileExists = False
            If .ShowDialog = DialogResult.Cancel Then Exit Sub
            Folder = .FileName
        End With
        ' The save dialog is only used to pick a folder. The dummy file name is cut off at the
        ' last path separator.
        Folder = Folder.Substring(0, Folder.LastIndexOf(IO.Path.DirectorySeparatorChar))
        Dim alterS As String = Watch.Folder
        Watch.Folder = Folder

        ' ScoreClass overwrites Favo and nFav, so the full list is parked in oFav and onFav until
        ' every class is done.
        oFav = Favo
        onFav = nFav

        output = output & ScoreClass("Open")
        output = output & ScoreClass("FAI18")
        output = output & ScoreClass("FAI15")
        output = output & ScoreClass("Standard")
        Favo = oFav
        nFav = onFav
        ' The restored full list is redrawn; its scores still come from the last class run.
        MakeTab(0, True)
        Watch.Folder = alterS
        MessageBox.Show("The following files are created, in brackets the number of sets:" & vbCrLf & output)


    End Sub

    ''' <summary>
    ''' Uses the same save-and-restore of the full list around the four ScoreOnlineClass calls as
    ''' SplitInClasses.
    ''' </summary>
    Private Sub OnlineClasses()
        oFav = Favo
        onFav = nFav

        ScoreOnlineClass("Open")
        ScoreOnlineClass("FAI18")
        ScoreOnlineClass("FAI15")
        ScoreOnlineClass("Standard")
        Favo = oFav
        nFav = onFav
        MakeTab(0, True)
    End Sub


    ''' <summary>
    ''' Copies the oFav entries whose plane GetKlasse maps to Klasse into Favo, then scores, sorts
    ''' and saves them as Klasse.csv. The return value is a line such as "folder\FAI18.csv(7)", or
    ''' an empty string when no plane matches, in which case no file is written.
    ''' </summary>
    Private Function ScoreClass(ByVal Klasse As String) As String
        Dim plane As String
        ReDim Favo(0)
        nFav = 0

        For i = 0 To onFav - 1
            plane = oFav(i).Plane
            If GetKlasse(plane) = Klasse Then
                ' The first match fills the slot made by ReDim Favo(0), and each later one grows
                ' the array by one, so Favo ends with exactly nFav entries.
                If nFav <> 0 Then ReDim Preserve Favo(nFav)
                Favo(nFav) = oFav(i)
                nFav = nFav + 1
            End If
        Next

        If nFav = 0 Then Return ""

        ResetCalculation()
        InitCalc()
        CalculateAll()
        SortFavPoints("Points")

        SaveCSV(Watch.Folder & "\" & Klasse & ".csv")

        Return Watch.Folder & "\" & Klasse & ".csv(" & nFav & ")" & vbCrLf

    End Function

End Class
