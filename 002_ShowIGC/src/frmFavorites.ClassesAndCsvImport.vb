' Manages the favorites list of the scoring form: it removes entries from it, shows a per-pilot
' scoresheet, and imports competition result CSV files into it. A Result.csv is split by glider
' type into per-class files. Each class is loaded into the shared Favo array, scored with
' InitCalc, CalculateAll and SortFavPoints, and saved back over its class file. The online path
' saves Favo and nFav beforehand and restores them afterwards, because scoring a class replaces
' them. The CSV loaders skip to the line starting with "Rank" and map fixed columns into Favorite
' objects appended to Favo, with nFav counting the valid entries.
Imports System.IO
Partial Public Class frmFavorites
    Inherits System.Windows.Forms.Form

    '####################   Button Not Filtered   ###########################
    Private Sub btnResetFilter_Click(sender As System.Object, e As System.EventArgs) Handles btnResetFilter.Click
        ' Rebuilds the Not filtered list from scratch, taking only favorites whose file name
        ' contains neither ".csv" nor ".CSV", so entries imported from result lists are never
        ' offered here.
        Dim irc As Integer  'row counter
        coNotFilt.Items.Clear()
        'Stellt wieder alle Dateinamen von Favoriten in die Not filtered list
        For irc = 0 To nFav - 1
            'Checks File type '.csv'or '.CSV'
            If Favo(irc).Dat.IndexOf(".csv") >= 0 OrElse Favo(irc).Dat.IndexOf(".CSV") >= 0 Then
            Else
                If Not IsNothing(Favo(irc).Dat) Then
                    coNotFilt.Items.Add(Favo(irc).Dat)
                End If
            End If
        Next
        ' The first entry is selected only when the list has items, because setting SelectedIndex
        ' to 0 on an empty list would throw.
        If coNotFilt.Items.Count > 0 Then
            coNotFilt.SelectedIndex = 0
        End If
    End Sub
    '####################   Button Remove from Not Filtered   ###############
    Private Sub btnRemoveNotFilt_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveNotFilt.Click
        Dim i As Integer, k As Integer, j As Integer, line As String
        ' Each name in the Not filtered list is removed from both the reference list and the
        ' favorites array; afterwards the list, the message label and the loaded IGC state are
        ' cleared.
        With coNotFilt 'Schnittstelle zur Not Filtered Listbox
            'Für Jeden Eintrag der Not Filtered Listbox
            For i = 0 To .Items.Count - 1
                k = 0
                line = .Items(i)
                ' The index is not advanced after a removal because the following items move up,
                ' so every duplicate of the name is deleted from coRefFPl, not just the first.
                Do While k <= coRefFPl.Items.Count - 1
                    'Wenn Eintrag der Referenz schon enthalten ist
                    If line = coRefFPl.Items.Item(k) Then
                        'Lösche Eintrag aus der Referenz
                        coRefFPl.Items.Remove(line)
                    Else
                        k = k + 1   'Sonst n+1
                    End If
                Loop
            Next i
            For i = 0 To .Items.Count - 1
                k = 0
                line = .Items(i)
                ' Only the first favorite with a matching file name is removed per entry, because
                ' Exit Do leaves the search right after the shift.
                Do While k <= nFav - 1
                    'Wenn der Name in der Liste der Favoriten ist
                    If line = Favo(k).Dat Then
                        'Entferne aus gesamt Favoritenliste
                        For j = k To nFav - 2 'Array
                            Favo(j) = Favo(j + 1)    'Shift
                        Next j
                        nFav = nFav - 1
                        Exit Do
                    Else
                        k = k + 1
                    End If
                Loop
            Next i
            ' Trims the array to exactly nFav slots; with nFav 0 this gives an empty array with
            ' upper bound -1.
            ReDim Preserve Favo(nFav - 1) 'Verkleinern des Arrays
            MakeTab(0, False)           'Aktualisiert Tab "Filter"
            .Items.Clear()              'Leeren der Not Filtered Liste
        End With
        lblValiCon.Text = ""    'Losch Nachricht "Code Ger#1 valid for ..."
        liFile.Items.Clear()    'Leeren der Listbox "Loaded Igc Files"
        ResetIGC()          'Setzt alle "Loaded Igc" Felder false
    End Sub
    '####################  Close   ###########################################
    Private Sub mnuClose_Click(sender As System.Object, e As System.EventArgs) Handles mnuClose.Click
        Close()
    End Sub
    '####################  Calculate Button   #################################
    Private Sub btnCalc_Click(sender As System.Object, e As System.EventArgs) Handles btnCalc.Click
        Dim j As Integer
        Dim Entry As String
        ' InitCalc runs before CalculateAll, and the sort runs before the list is filled, because
        ' coComp's order must match Favo's order: the selection handler uses the list index
        ' directly as the Favo index.
        InitCalc()
        CalculateAll()
        SortFavPoints("Points")
        coComp.Items.Clear()

        ' Each item reads "CN, Pilot, Plane, Dat", one per favorite in ranked order.
        For j = 0 To nFav - 1
            Entry = Favo(j).CN & ", " & Favo(j).Pilot & ", " & Favo(j).Plane
            Entry = Entry & ", " & Favo(j).Dat
            coComp.Items.Add(Entry)
        Next
        If coComp.Items.Count > 0 Then
            ' Setting SelectedIndex raises SelectedIndexChanged, which draws the scoresheet for
            ' the top-ranked entry.
            coComp.SelectedIndex = 0
        End If
        ResetIGC()
    End Sub
    '#########################################################################
    Private Sub coComp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles coComp.SelectedIndexChanged
        Dim iFav As Integer 'Index Favoriten
        Dim lDh As Single
        Dim lHandic As Single
        Dim Vh As Single
        Dim PFPV As Single, PFPd As Single
        Dim Total As Double
        iFav = coComp.SelectedIndex
        Dim Pilot As Favorite = Favo(iFav)
        'Drawing the scoresheet
        lblFinish.Text = Pilot.Status
        ' The handicap factor is Calcu.Imin divided by the pilot's index when indexing is on; for
        ' example, Imin 100 and index 110 give 0.909. When indexing is off the factor is 1, so
        ' distance and speed stay unchanged.
        If chkIndex.Checked = True Then
            lHandic = Calcu.Imin / Val(Pilot.Index)
        Else : lHandic = 1
        End If
        lblHandicap.Text = Math.Round(CDbl(lHandic), 3)
        lblDistance.Text = Pilot.Dist

        lDh = (Pilot.Dist * lHandic)
        lblDh.Text = Math.Round(lDh, 2)
        If Pilot.Finish Then 'Speed Calculation
            Vh = Pilot.Speed * lHandic
            ' Speed points rise linearly from 0 at two thirds of Vo to Pvm at Vo. With Vo 90 km/h,
            ' a handicapped speed of 75 gives Pvm*(75-60)/30 = 0.5*Pvm; anything below 60 is
            ' clamped to 0.
            PFPV = Calcu.Pvm * (Vh - 2 / 3 * Calcu.Vo) / (1 / 3 * Calcu.Vo)
            If PFPV < 0 Then PFPV = 0
            ' Finishers also receive the full distance points Pdm.
            PFPd = Calcu.Pdm
        Else : Vh = 0 : PFPV = 0
            ' Non-finishers get no speed points. Distance points Pdm*lDh/D0 go only to landed
            ' pilots, or to crashed ones when chkCrashPoints is checked; for example, lDh 150 with
            ' D0 300 yields half of Pdm.
            If Pilot.Status = "Landed" Or (Pilot.Status = "Crashed" AndAlso chkCrashPoints.Checked = True) Then 'Distance
                PFPd = Calcu.Pdm * (lDh / Calcu.D0)
            Else : PFPd = 0
            End If
        End If
        lblSpeed.Text = Pilot.Speed
        lblvh.Text = Math.Round(Vh, 2)
        lblFPV.Text = Math.Round(PFPV * Calcu.F, 2)
        lblFPd.Text = Math.Round(PFPd * Calcu.F, 2)
        lblPenalties.Text = Pilot.Penal
        ' Both point parts are scaled by Calcu.F before the pilot's penalty is subtracted, and the
        ' result is clamped at zero.
        Total = Calcu.F * (PFPV + PFPd) - Pilot.Penal
        If Total < 0 Then Total = 0
        ' The crash penalty is subtracted after the zero clamp, so only this branch can show a
        ' total below zero. Non-numeric penalty text is first reset to "0" so the conversion gets
        ' a number.
        If Pilot.Status = "Crashed" AndAlso chkCrashPenalty.Checked = True Then
            'Test if the penalty is entered if not put it to zero 
            If Not IsNumeric(txtCrashPenalty.Text) Then txtCrashPenalty.Text = "0"
            Total = Math.Round(Total - CDbl(txtCrashPenalty.Text))
            lblTotal.Text = Total
        Else : lblTotal.Text = Math.Round(Total)
        End If
    End Sub
    '####################   Button LoadList   #################################
    Private Sub btnLoadList_Click(sender As System.Object, e As System.EventArgs) Handles btnLoadList.Click
        LoadList()
    End Sub
#Region "OnlineSkyrace"
    Private Sub OnlineSkyrace()
        ' Watch.Folder holds both Result.csv and the per-class files written beside it.
        Dim DownloadPfad As String = Watch.Folder

        Dim Standard(), FAI15(), FAI18(), Open() As String
        ' Each class array starts with one unused slot at index 0. SplitCSV appends rows from
        ' index 1, and the writer and loader also start at 1, so a Length of 1 means the class is
        ' empty.
        Standard = New String(0) {}
        FAI15 = New String(0) {}
        FAI18 = New String(0) {}
        Open = New String(0) {}

        'Proof if there is a Result.csv in the folder skyrace
        OnlineRefresh()
        ' Favo and nFav are saved because each ScoreCSV call overwrites them with a single class;
        ' restoring them and calling MakeTab(0, True) brings back the full list.
        oFav = Favo : onFav = nFav
        'Split into classes and score
        SplitCSV(DownloadPfad, Standard, FAI15, FAI18, Open)
        ' Each ScoreCSV replaces Favo with its own class; the full list is put back afterwards.
        ScoreCSV(DownloadPfad & "\" & "Open.CSV", Open)
        ScoreCSV(DownloadPfad & "\" & "FAI18.CSV", FAI18)
        ScoreCSV(DownloadPfad & "\" & "FAI15.CSV", FAI15)
        ScoreCSV(DownloadPfad & "\" & "Standard.CSV", Standard)
        Favo = oFav : nFav = onFav : MakeTab(0, True)
    End Sub
    ''' <summary>
    ''' Runs the same split and scoring as OnlineSkyrace, but without refreshing the download or
    ''' restoring Favo, so Favo is left holding the last class that had results.
    ''' </summary>
    Private Sub SplitClass()
        Dim Pfad As String = Watch.Folder
        If Pfad = "" Then MessageBox.Show("No Folder (Watch)!") : Exit Sub
        Dim Standard(), FAI15(), FAI18(), Open() As String
        Standard = New String(0) {}
        FAI15 = New String(0) {}
        FAI18 = New String(0) {}
        Open = New String(0) {}

        SplitCSV(Pfad, Standard, FAI15, FAI18, Open)
        ScoreCSV(Pfad & "\" & "Open.CSV", Open)
        ScoreCSV(Pfad & "\" & "FAI18.CSV", FAI18)
        ScoreCSV(Pfad & "\" & "FAI15.CSV", FAI15)
        ScoreCSV(Pfad & "\" & "Standard.CSV", Standard)
    End Sub
    'DownloadPfad, Standard, FAI15, FAI18, Open
    Private Sub SplitCSV(Pfad As String, ByRef Standard() As String, ByRef FAI15() As String, ByRef FAI18() As String, ByRef Open() As String)
        Dim Rennen = "\Result.csv"
        Dim line As String
        ' When Result.csv is missing, the arrays keep only their placeholder slot, so every
        ' following ScoreCSV call returns at once.
        If Not File.Exists(Pfad & "\" & Rennen) Then
            Exit Sub
        End If
        Dim f As StreamReader = New StreamReader(Pfad & "\" & Rennen)
        Dim Klasse As String
        Dim lines() As String

        ' The first line is the header and is discarded.
        line = f.ReadLine()
        Do
            line = f.ReadLine()
            ' ReadLine returns Nothing at end of file, and VB compares Nothing equal to "", so
            ' both a blank line and the end of the file stop the loop.
            If line = "" Then Exit Do
            lines = line.Split(",")
            ' Column 5 holds the glider type; a row whose type GetKlasse does not know matches no
            ' Case and is dropped.
            Klasse = GetKlasse(lines(5))

            Select Case Klasse
                Case "Open"
                    ' Each row grows its class array by one; for example, Open going from upper
                    ' bound 0 to 1 puts the first pilot at Open(1).
                    ReDim Preserve Open(Open.GetUpperBound(0) + 1)
                    Open(Open.GetUpperBound(0)) = line
                Case "FAI15"
                    ReDim Preserve FAI15(FAI15.GetUpperBound(0) + 1)
                    FAI15(FAI15.GetUpperBound(0)) = line
                Case "FAI18"
                    ReDim Preserve FAI18(FAI18.GetUpperBound(0) + 1)
                    FAI18(FAI18.GetUpperBound(0)) = line
                Case "Standard"
                    ReDim Preserve Standard(Standard.GetUpperBound(0) + 1)
                    Standard(Standard.GetUpperBound(0)) = line
            End Select
        Loop

        f.Close()
        ' The class files are written only after the reader on Result.csv is closed.
        GenerateClassCSV(Pfad & "\" & "Open.CSV", Open)
        GenerateClassCSV(Pfad & "\" & "FAI18.CSV", FAI18)
        GenerateClassCSV(Pfad & "\" & "FAI15.CSV", FAI15)
        GenerateClassCSV(Pfad & "\" & "Standard.CSV", Standard)
    End Sub
    'Saves the classoptimise csv
    Private Sub GenerateClassCSV(Pfad As String, Li() As String)
        Dim Ueber As String = "Rank,Status,Player,CN,RN,Plane,Dist,Time,Speed,Penalty,Score,TeamScore,Team"
        ' An upper bound of 1 means the placeholder plus at most one row, so a class file is
        ' written only when it has two or more pilots.
        If Li.GetUpperBound(0) <= 1 Then 'Filter
        Else
            Dim Ge As StreamWriter
            Try
                ' If the file cannot be opened for writing, that class is skipped without a
                ' message.
                Ge = New StreamWriter(Pfad)
            Catch ex As Exception
                Exit Sub
            End Try
            ' A fresh header is written, then the rows are copied from index 1, skipping the
            ' unused slot 0.
            Ge.WriteLine(Ueber)
            For i As Integer = 1 To Li.GetUpperBound(0)
                Ge.WriteLine(Li(i))
            Next
            Ge.Close()
        End If
    End Sub
    Private Function GetKlasse(pl As String) As String
        ' Only exact, case-sensitive type names match; any other type returns "", which SplitCSV
        ' ignores.
        GetKlasse = ""
        If pl = "ASW22" OrElse pl = "Jantar2b" OrElse pl = "Nimbus4" Then
            GetKlasse = "Open"
        ElseIf pl = "ASW27" OrElse pl = "LS6" OrElse pl = "Ventus2" Then
            GetKlasse = "FAI15"
        ElseIf pl = "ASG29" OrElse pl = "ASW28-18" OrElse pl = "Discus2c" OrElse pl = "LS8s" OrElse pl = "Ventus2cx" OrElse pl = "LS10" Then
            GetKlasse = "FAI18"
        ElseIf pl = "ASW28" OrElse pl = "Discus2" OrElse pl = "LS8" Then
            GetKlasse = "Standard"
        End If
    End Function
    '   ScoreCSV(DownloadPfad & "\" & "Open.CSV", Open)
    Private Sub ScoreCSV(Pfad As String, ByRef Klasse() As String)
        ' A Length of 1 is the placeholder alone, so an empty class leaves Favo untouched.
        If Klasse.Length <= 1 Then Exit Sub 'No Results
        'Klasse string array to favorite
        nFav = 0
        ReDim Favo(0)
        KlasseToFavo(Klasse, Pfad)
        MakeTab(nFav, True)
        InitCalc()              'Works on Favo.. 
        CalculateAll()
        SortFavPoints("Points")
        ' SaveCSV writes the scored and sorted class over the file that GenerateClassCSV produced.
        SaveCSV(Pfad)
    End Sub

    ''' <summary>
    ''' Converts class rows into Favorite objects appended to Favo. The fixed columns are: 1 status,
    ''' 2 pilot, 3 CN, 4 Dev, 5 glider, 6 distance, 7 time, 8 speed, 9 Team and 10 Points.
    ''' </summary>
    Private Sub KlasseToFavo(Klasse() As String, Pfad As String)
        Dim CN As String
        Dim Dist As Single
        Dim Last As Integer
        Dim Penal As String = "0"
        Dim Grp As String = ""
        Dim zeile As String
        Dim Team As Integer
        Dim lines() As String
        Dim Finish As Boolean
        Dim Pilot As String
        Dim Agl As String
        Dim PSpeed As Single
        Dim Points As Integer
        Dim Time As String
        Dim Fav As Favorite
        Dim Dev As String
        Dim Statu As String

        For i As Integer = 1 To Klasse.GetUpperBound(0)
            zeile = Klasse(i)
            lines = zeile.Split(",")
            CN = lines(3)
            Dev = lines(4)
            Pilot = lines(2)
            Agl = lines(5)
            Dist = Val(lines(6))
            Statu = lines(1)
            ' An empty or zero speed in column 8 marks a pilot without a timed flight, who gets no
            ' time and speed 0.
            If lines(8) = "" Or Val(lines(8)) = 0 Then
                Time = ""
                PSpeed = 0
            Else
                Time = lines(7)
                ' For AAT tasks, a time shorter than FavMinTime is raised to FavMinTime.
                If FavTask = "AAT" Then If HHMMSStoSek(Time) < HHMMSStoSek(FavMinTime) Then Time = FavMinTime
                PSpeed = Val(lines(8))
                ' The speed read from the file is replaced by distance per hour of the possibly
                ' raised time. For example, 300 km in 3:00:00 (10800 s) gives 100 km/h, while a
                ' 3:30:00 minimum time gives 300/12600*3600 = 85.7 km/h.
                PSpeed = Dist / HHMMSStoSek(Time) * 3600
            End If
            ' Only the exact status "Finished" sets Finish; any other status makes scoring use
            ' distance points.
            If Statu = "Finished" Then Finish = True Else Finish = False
            If lines(9) = "" Then Team = 0 Else Team = Val(lines(9))
            If lines(10) = "" Then Points = 0 Else Points = Val(lines(10))
            Fav = New Favorite(CN, Dev, Pilot, Agl, Dist, Time, PSpeed, Team, Points, Statu, Grp, Penal)
            Fav.Finish = Finish
            ' Dat takes the file name after the last backslash, for example "FAI18.CSV", which
            ' keeps these entries out of the Not filtered list.
            Last = Pfad.LastIndexOf("\")
            Fav.Dat = Pfad.Substring(Last + 1)
            nFav = nFav + 1
            ' After each append, Favo has one spare slot past its last valid entry.
            ReDim Preserve Favo(nFav)
            Favo(nFav - 1) = Fav
        Next
    End Sub
    'Loads a single CSV like the FAI18.csv
    Private Sub LoadCSV(Pfad As String)
        Dim CN As String, Dist As Single, Last As Integer, Penal As String = "0", Grp As String = ""
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
        Dim f As StreamReader = New StreamReader(Pfad, enc)
        Dim hi As Integer
        Dim zeile As String
        Dim Team As Integer
        Dim lines() As String
        Dim Finish As Boolean
        Dim Pilot As String
        Dim Agl As String
        Dim PSpeed As Single
        Dim Points As Integer
        Dim Time As String
        Dim Fav As Favorite
        Dim Dev As String
        Dim Status As String

        ' The favorite control is closed before the file is read.
        btnCloseFavControl_Click(Me, Nothing)

        ' Lines before the one starting with "Rank" are skipped; that header line is split, but
        ' its columns are not used.
        Do
            zeile = f.ReadLine()
            If zeile.Length >= 4 Then If zeile.Substring(0, 4) = "Rank" Then Exit Do
        Loop
        hi = 0
        lines = zeile.Split(",")
        Do
            zeile = f.ReadLine()
            hi = hi + 1

            If Not IsNothing(zeile) AndAlso zeile <> "" Then
            Else : Exit Do
            End If

            lines = zeile.Split(",")
            CN = lines(3)
            Dev = lines(4)
            Pilot = lines(2)
            Agl = lines(5)
            Dist = Val(lines(6))
            Status = lines(1)
            ' Uses the same column mapping, AAT minimum time and speed recomputation as
            ' KlasseToFavo.
            If lines(8) = "" Or Val(lines(8)) = 0 Then
                Time = ""
                PSpeed = 0
            Else
                Time = lines(7)
                If FavTask = "AAT" Then If HHMMSStoSek(Time) < HHMMSStoSek(FavMinTime) Then Time = FavMinTime
                PSpeed = Val(lines(8))
                PSpeed = Dist / HHMMSStoSek(Time) * 3600
            End If
            If Status = "Finished" Then Finish = True Else Finish = False
            If lines(9) = "" Then Team = 0 Else Team = Val(lines(9))
            If lines(10) = "" Then Points = 0 Else Points = Val(lines(10))
            Fav = New Favorite(CN, Dev, Pilot, Agl, Dist, Time, PSpeed, Team, Points, Status, Grp, Penal)
            Fav.Finish = Finish
            Last = Pfad.LastIndexOf("\")
            Fav.Dat = Pfad.Substring(Last + 1)
            nFav = nFav + 1
            ReDim Preserve Favo(nFav)
            Favo(nFav - 1) = Fav
        Loop
        f.Close()
    End Sub

    Private Sub LoadCSV()
        Dim CN As String, Dist As Single, Last As Integer, Penal As String = "0", Grp As String = ""
        ' Several result lists can be picked at once; rows from all of them are appended to Favo,
        ' and the tab is built once at the end.
        diaOpenFile.Multiselect = True
        diaOpenFile.Filter = "CSV files (*.CSV)|*.CSV|All files (*.*)|*.*"
        If diaOpenFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim hi As Integer

            Dim Nam() As String = diaOpenFile.FileNames
            Dim zeile As String
            Dim Team As Integer
            Dim lines() As String
            Dim Finish As Boolean
            Dim Pilot As String
            Dim Agl As String
            Dim PSpeed As Single
            Dim Points As Integer
            Dim Time As String
            Dim Fav As Favorite
            Dim Dev As String
            Dim Status As String
            Dim fi As FileInfo

            Dim RowType As Boolean
            Dim enc As System.Text.Encoding
            btnCloseFavControl_Click(Me, Nothing)
            For i As Integer = 0 To Nam.GetLength(0) - 1
                fi = New FileInfo(Nam(i))
                enc = System.Text.Encoding.GetEncoding(1252)
                Dim f As StreamReader = New StreamReader(fi.FullName, enc)
                RowType = True

                Do
                    zeile = f.ReadLine()
                    ' A file that ends before any "Rank" header shows a message and leaves the
                    ' file loop, so later selected files are not read; MakeTab still runs for the
                    ' rows already loaded.
                    If IsNothing(zeile) Then MessageBox.Show("Unvalid list fomat!") : f.Close() : Exit For
                    If zeile.Length >= 4 Then If zeile.Substring(0, 4) = "Rank" Then Exit Do
                Loop
                hi = 0
                lines = zeile.Split(",")
                If lines.Length() = 24 Then RowType = True Else RowType = False 'php, Excel "", download "0"
                Do
                    zeile = f.ReadLine()
                    hi = hi + 1
                    If Not IsNothing(zeile) AndAlso zeile <> "" Then
                    Else : Exit Do
                    End If
                    lines = zeile.Split(",")
                    CN = lines(3)
                    Dev = lines(4)
                    Pilot = lines(2)
                    Pilot.Replace(" ", ".")
                    'Convert "First.Middle.Last" to "First Middle Last"
                    Last = Pilot.IndexOf(".")
                    Do While Last >= 0
                        Pilot = Pilot.Substring(0, Last) & " " & Pilot.Substring(Last + 1)
                        Last = Pilot.IndexOf(".")
                    Loop
                    Agl = lines(5)
                    Dist = Val(lines(6))
                    Status = lines(1)
                    If lines(8) = "" Or Val(lines(8)) = 0 Then
                        Time = ""
                        PSpeed = 0
                    Else
                        Time = lines(7)
                        If FavTask = "AAT" Then If HHMMSStoSek(Time) < HHMMSStoSek(FavMinTime) Then Time = FavMinTime
                        PSpeed = Val(lines(8))
                        PSpeed = Dist / HHMMSStoSek(Time) * 3600
                    End If
                    If Status = "Finished" Then Finish = True Else Finish = False
                    If lines(9) = "" Then Team = 0 Else Team = Val(lines(9))
                    If lines(10) = "" Then Points = 0 Else Points = Val(lines(10))
                    Fav = New Favorite(CN, Dev, Pilot, Agl, Dist, Time, PSpeed, Team, Points, Status, Grp, Penal)
                    Fav.Finish = Finish

                    ' Here Dat is the file's own name from FileInfo, so each favorite is labelled
                    ' with its source list.
                    Fav.Dat = fi.Name
                    Dim rr As String
                    Dim index As Integer
                    ' Columns from 13 onward carry flight statistics. Each value is trimmed and
                    ' cut at its first space, so a value with a unit such as "45.2 km/h" parses as
                    ' 45.2.
                    For j As Integer = 13 To lines.Length - 1
                        rr = lines(j).Trim
                        index = rr.IndexOf(" ")
                        If index > 0 Then rr = rr.Substring(0, index)
                        ' Column 20 (Detour, "x.xx%") loses its % sign before parsing.
                        If j = 20 AndAlso rr.Length > 0 Then rr = rr.Substring(0, rr.Length - 1)
                        ' Only values that read as numbers or dates are stored; an empty or text
                        ' cell leaves that Data field as the Favorite constructor set it.
                        If IsNumeric(rr) Or IsDate(rr) Then
                            Select Case j
                                Case 13 : Fav.Data.mCR = Val(rr)       '13 Contest Rating in Favorite,ok
                                Case 14 : Fav.Data.mGN = Val(rr)       '14 best Glide nummber,ok
                                Case 15 : Fav.Data.mIAS = Val(rr)      '15 best IAS,ok
                                Case 16 : Fav.Data.Vmet = Val(rr)      '16 best VS,ok
                                Case 17 : Fav.Data.DeltaGN = Val(rr)   '17 delta GN,ok
                                Case 18 : Fav.Data.nLift = Val(rr)     '18 Mean Lift
                                Case 19 : Fav.Data.AltLift = Val(rr)   '19 A Lift
                                Case 20 : Fav.Data.Detour = Val(rr)
                                ' Columns 21 and 22 are clock times, stored as seconds through
                                ' HHMMSStoSek.
                                Case 21 : Fav.Data.Start = HHMMSStoSek(rr)
                                Case 22 : Fav.Data.Time = HHMMSStoSek(rr)
                            End Select
                        End If
                    Next
                    nFav = nFav + 1
                    ReDim Preserve Favo(nFav)
                    Favo(nFav - 1) = Fav
                Loop
                f.Close()
            Next i
            ' The tab is rebuilt once, after all files, so it shows the combined list.
            MakeTab(nFav, True)

        End If
    End Sub
#End Region
End Class
