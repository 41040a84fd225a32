' Fills and drives the favourites form: the lvTab table of loaded flights held in Favo (nFav
' entries), the lv247 ranking built from M247.B, and the three-row lvIGC table. In lvIGC, the Red,
' Blue and Green slots in IGCNr hold lvTab indices, with -1 meaning empty. Slots are filled from
' the lowest free one upward, so btnShowIGC can collect paths into FavTracks until the first empty
' slot and then hide the form with FromFav set. A flight plan chosen in coRefFPl becomes the
' reference: its lines are copied into RefFpl and listed in chkRef at the same indices, and the
' checked lines drive Filter, which sets each flight's CheckPassed and lists failing files in
' coNotFilt. Removing flights shifts Favo down, so slot assignments and the reference are cleared
' afterwards.
Imports System.IO

Partial Public Class frmFavorites
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds every lvTab row from Favo(0 To nFav-1). The subitems are added in the same order as
    ''' the columns created in frmFavorites_Load, so a column added or moved there must be matched
    ''' here. The row text is the 1-based index padded to three digits, e.g. j = 4 gives "005".
    ''' </summary>
    Private Sub MakeTab(ByVal start As Integer, ByVal vonFiltern As Boolean)

        Dim s As String
        Dim item As ListViewItem
        With lvTab
            .BeginUpdate()
            .Items.Clear()
            For j As Integer = 0 To nFav - 1
                item = New ListViewItem((j + 1).ToString("000"))
                With item.SubItems
                    .Add(Favo(j).Pilot)           '1 Pilot
                    .Add(Favo(j).CN)           '2 CN
                    .Add(Favo(j).RN)           '3 Flarmrennnummer
                    .Add(Favo(j).Plane)           '4 Flugzeug
                    .Add(Favo(j).Dist & " km")           '5 Strecke
                    .Add(Favo(j).Zeit)           '6 Zeit
                    ' A speed of 0 is shown as an empty cell instead of "0.0 km/h".
                    If Favo(j).Speed = 0 Then    '7 Speed
                        .Add("")
                    Else
                        s = Favo(j).Speed.ToString("0.0 km/h")
                        .Add(s)
                    End If

                    .Add(Favo(j).Penal) '8 Penalty
                    .Add(Favo(j).Points) '9 Punkte
                    .Add(Favo(j).Status) '10 Status
                    .Add(Favo(j).Dat)           '11 DateiName
                    ' The analysis columns are filled when the entry has a file name or a positive
                    ' mCR; otherwise blank cells are added instead.
                    If Favo(j).Dat <> "" Or Favo(j).Data.mCR > 0 Then
                        ' Start and Time are seconds, turned into Integer with CInt (which rounds)
                        ' before SekToHHMMSS formats them as clock text.
                        .Add(SekToHHMMSS(CInt(Favo(j).Data.Start))) '12 Startzeit
                        .Add(SekToHHMMSS(CInt(Favo(j).Data.Time))) '13 reale Flugzeit
                        .Add(Favo(j).Data.mCR.ToString("0.00 m/s"))   '14 mCR
                        .Add(Favo(j).Data.mGN.ToString("0.00"))   '15 mGN
                        .Add(Favo(j).Data.mIAS.ToString("0 km/h"))   '16 mIAS
                        .Add(Favo(j).Data.Vmet.ToString("0.000 m/s"))   '17 v met
                        .Add(Favo(j).Data.DeltaGN.ToString("0.000"))   '18 Delta GN
                        .Add(Favo(j).Data.nLift)        '19 nLift
                        .Add(Favo(j).Data.AltLift.ToString("0 m"))   '20 Höhe Lift
                        .Add(Favo(j).Data.Detour.ToString("0.00") & " %")   '21 Detour
                    Else
                        For k As Integer = 1 To 6
                            .Add(String.Empty)
                        Next
                    End If
                End With
                .Items.Add(item)
            Next
            ' Width -2 lets the ListView autosize each column; it is applied after the rows are
            ' added and before EndUpdate, so the control redraws once.
            For Each hd As ColumnHeader In .Columns
                hd.Width = -2
            Next
            .EndUpdate()
            Me.Cursor = Cursors.Default
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the columns and rows of lv247 from the M247.B list, one row per TBest in list
    ''' order, numbered from "001".
    ''' </summary>
    Private Sub Show247()

        Dim B As M24_7.TBest
        Dim item As ListViewItem

        With lv247
            .View = View.Details
            .FullRowSelect = True
            .HideSelection = False
            .GridLines = True
            With .Columns
                .Clear()
                .Add("Rank", -2, HorizontalAlignment.Right)
                .Add("Status", -2, HorizontalAlignment.Left)
                .Add("Pilot", -2, HorizontalAlignment.Left)
                .Add("CN", -2, HorizontalAlignment.Left)
                .Add("RN", -2, HorizontalAlignment.Left)
                .Add("Plane", -2, HorizontalAlignment.Left)
                .Add("Dist", -2, HorizontalAlignment.Right)
                .Add("Penal", -2, HorizontalAlignment.Right)
                .Add("Time", -2, HorizontalAlignment.Center)
                .Add("Speed", -2, HorizontalAlignment.Right)
                .Add("Points", -2, HorizontalAlignment.Right)
                .Add("Try/Tot", -2, HorizontalAlignment.Right)
                .Add("DateTime", -2, HorizontalAlignment.Left)
                .Add(String.Empty, -2, HorizontalAlignment.Left)
            End With
            .BeginUpdate()
            .Items.Clear()
            For i As Integer = 0 To M247.B.Count - 1
                B = M247.B.Item(i)
                item = New ListViewItem((i + 1).ToString("000"))
                With item.SubItems
                    .Add(B.Status)              '1 Status
                    .Add(B.Na)                       '2 Pilot
                    .Add(B.CN)                       '3 CN
                    .Add(B.RN)                       '4 Flarm rann
                    .Add(B.Plane)                    '5 Flugzeug
                    ' Str leaves a leading space before non-negative numbers, so e.g. 312 appears
                    ' as " 312 km".
                    .Add(Str(B.Dist) & " km")        '6 Distance
                    .Add(B.TimePenalty)              '7 Time und penalty
                    ' Time and speed are shown only for entries whose status is exactly
                    ' "Finished"; other rows get empty cells so the following columns stay
                    ' aligned.
                    If B.Status = "Finished" Then
                        .Add(B.Zeit)            '8 Zeit
                        .Add(Str(B.Speed) & " km/h")     '9 Speed
                    Else
                        .Add("")            '8 Zeit
                        .Add("")     '9 Speed
                    End If
                    ' With point scoring switched off the Points column stays blank.
                    If M247.ScorePoints = False Then     '10 Points
                        .Add(String.Empty)
                    Else                            '10 Points
                        .Add(B.Points)
                    End If
                    ' Shows attempt and total attempts, e.g. Tr = 2 and TTry = 5 give "2/5".
                    .Add(B.Tr & "/" & B.TTry)       '11 Trial/TotalTrial
                    .Add(B.Datum)
                End With
                .Items.Add(item)
            Next
            For Each hd As ColumnHeader In .Columns
                hd.Width = -2
            Next
            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Returns the full paths of the *.igc files directly in dir. With no matching files, fname is
    ''' declared with upper bound -1, giving an empty array rather than Nothing.
    ''' </summary>
    Private Function AlleDateien(ByVal dir As DirectoryInfo) As String()
        Dim files() As FileInfo = dir.GetFiles("*.igc")
        Dim fname(files.Length - 1) As String
        For i As Integer = 0 To files.Length - 1
            fname(i) = dir.FullName & IO.Path.DirectorySeparatorChar & files(i).Name
        Next
        Return fname
    End Function

    Private Sub frmFavorites_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The static flag keeps the setup from running a second time if Load is raised again.
        Static once As Boolean
        If once Then Exit Sub
        once = True
        Me.TopMost = True

        ' The manual and converter menu entries are shown only when the matching file exists in
        ' CondorPath.
        If File.Exists(CondorPath & "\Scoring_ShowCondorIGC.pdf") Then
            mnuScoringManual.Visible = True
        Else
            mnuScoringManual.Visible = False
        End If
        If File.Exists(CondorPath & "\SBCResultsToCSV.exe") Then
            mnuSBCResultsToCSV.Visible = True
        Else
            mnuSBCResultsToCSV.Visible = False
        End If
        mnuCondorScore.Text = "CondorScore OFF"
        CondorScore = False

        ' -1 marks each of the three track slots (Red, Blue, Green) as empty.
        For j As Integer = 0 To 2                     'Favoriten-Tab
            IGCNr(j) = -1
        Next

        'Tab Favoriten
        With lvTab
            ' The column order here is the order in which MakeTab adds subitems; index 0 is the
            ' row text.
            .View = View.Details
            .FullRowSelect = True
            .HideSelection = False
            .GridLines = True
            With .Columns
                .Clear()
                .Add("No", -2, HorizontalAlignment.Right)             '0 Nr.
                .Add("Pilot", -2, HorizontalAlignment.Left)             '1 Pilot
                .Add("CN", -2, HorizontalAlignment.Left)             '2 CN
                .Add("RN", -2, HorizontalAlignment.Left)             '3 RN
                .Add("Plane", -2, HorizontalAlignment.Left)             '4 Flugzeug
                .Add("Dist", -2, HorizontalAlignment.Right)             '5 Distance
                .Add("Time", -2, HorizontalAlignment.Center)           '6 Zeit
                .Add("Speed", -2, HorizontalAlignment.Right)             '7 Speed
                .Add("Penal", -2, HorizontalAlignment.Right)             '8 Penalty
                .Add("Points", -2, HorizontalAlignment.Right)             '9 Punkte
                .Add("Status", -2, HorizontalAlignment.Left)             '10 Status
                .Add("File", -2, HorizontalAlignment.Left)             '11 IGC-Datei
                .Add("Start", -2, HorizontalAlignment.Center)         '12 Start-Zeit
                .Add("RTime", -2, HorizontalAlignment.Center)           '13 reale Flugzeit
                .Add("mCR", -2, HorizontalAlignment.Right)             '14 mCR
                .Add("mGN", -2, HorizontalAlignment.Right)             '15 mGN
                .Add("mIAS", -2, HorizontalAlignment.Right)             '16 mIAS
                .Add("Vmet", -2, HorizontalAlignment.Right)             '17 Vmet
                .Add("DeltaGN", -2, HorizontalAlignment.Right)             '18 Delta GN
                .Add("nLift", -2, HorizontalAlignment.Right)             '19 Lift found
                .Add("AltLift", -2, HorizontalAlignment.Right)             '20 Altitude found
                .Add("Detour%", -2, HorizontalAlignment.Right)             '21 Detour
                .Add(String.Empty, -2, HorizontalAlignment.Left)
            End With
        End With

        'Tab IGC
        MakeIGC(-1, -1)

        'für GDIplus
        btnCloseFavControl_Click(Me, e)

        ' When automatic mode is on, watching starts right after the form is first loaded.
        If AutoScore.Auto Then mnuWatch_Click(Me, e) 'nach Start Automode
    End Sub

    ''' <summary>
    ''' Adds favourites through LoadFav(True). A task is loaded only while the list is empty; if
    ''' that load returns False or FavTask is still Nothing, nothing is added.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        If nFav = 0 Then                 'nur einmal eine Aufgabe laden, falls keine 
            If Aufgabe(True) = False Then Exit Sub
        End If
        If IsNothing(FavTask) Then Exit Sub
        LoadFav(True)
    End Sub

    ''' <summary>
    ''' Removes every selected lvTab row and its Favo entry, also dropping its file name from the
    ''' reference and not-filtered combo boxes.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim n As Integer = 0
        Dim l As Integer
        Dim m As Integer
        Dim r As Integer
        ' SelectedIndices are ascending original positions; n counts rows already removed, and
        ' each removal moves later rows up by one, so l - n is the current position. E.g. with 2
        ' and 5 selected, 2 is removed first, then the former 5 sits at 5 - 1 = 4.
        For Each l In lvTab.SelectedIndices
            'RefDatearray entfernen
            For m = 0 To coRefFPl.Items.Count - 1
                If coRefFPl.Items.Item(m) = Favo(l - n).Dat Then
                    coRefFPl.Items.Remove(coRefFPl.Items.Item(m))
                    Exit For
                End If
            Next

            ' If the removed file is the current reference, the reference text and its checklist
            ' are cleared.
            If coRefFPl.Text = Favo(l - n).Dat Then
                coRefFPl.Text = ""
                chkRef.Items.Clear()
            End If

            For m = 0 To coNotFilt.Items.Count - 1
                If coNotFilt.Items.Item(m) = Favo(l - n).Dat Then
                    coNotFilt.Items.Remove(coNotFilt.Items.Item(m))
                    Exit For
                End If
            Next
            lvTab.Items(l - n).Remove()
            ' Favo is shifted down one place to close the gap, and the remaining row numbers are
            ' rewritten to match their new positions.
            For r = l - n To nFav - 2
                Favo(r) = Favo(r + 1)
                lvTab.Items(r).Text = (r + 1).ToString("000")
            Next

            n = n + 1           'bei Mehrfachlösch des Indexshift
            nFav = nFav - 1
        Next
        ' IGCNr holds Favo indices that the shift has changed, so the slots, reference and
        ' comparison list are reset.
        ResetIGC()
        RefDat = ""
        chkRef.Items.Clear()
        liFile.Items.Clear()
        lblValiCon.Text = ""
    End Sub

    ''' <summary>
    ''' Loads a whole folder through LoadFav(False), with LoadFolder raised only for the duration of
    ''' that call; a task is requested first if the list is empty.
    ''' </summary>
    Private Sub btnLoadFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadFolder.Click

        LoadFolder = True
        If nFav = 0 Then Aufgabe(True)
        LoadFav(False)
        LoadFolder = False
        ' As after removal, the slots and reference are reset because the Favo indices may have
        ' changed.
        ResetIGC()
        RefDat = ""
        chkRef.Items.Clear()
        liFile.Items.Clear()
    End Sub

    ''' <summary>
    ''' The form may not be hidden while the watch is running.
    ''' </summary>
    Private Sub mnuHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHide.Click
        If Watch.WatchOn Then
            MsgBox("Switch off watch!")
            Exit Sub
        End If
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Optionally assigns lvTab index iTab to slot iNr, then rebuilds lvIGC with one row per slot.
    ''' Passing iTab = -1 only redraws, so callers that changed IGCNr themselves call MakeIGC(-1,
    ''' ...).
    ''' </summary>
    Private Sub MakeIGC(ByVal iTab As Integer, ByVal iNr As Integer)
        'iTab = lvTab     iNr = 0/1/2 red/blue/green
        Dim a As Integer
        Dim item As ListViewItem
        Dim ts As String

        If iTab <> -1 Then IGCNr(iNr) = iTab
        With lvIGC
            ' Clear removes columns as well as items, so the columns are created anew on each
            ' call.
            .Clear()
            .View = View.Details
            .FullRowSelect = True
            .HideSelection = False
            .GridLines = True
            With .Columns
                .Clear()
                .Add("Track", -2, HorizontalAlignment.Left)           '0 Nr. RGB
                .Add("No", -2, HorizontalAlignment.Right)             '1 Nr. lvTab
                .Add("Pilot", -2, HorizontalAlignment.Left)             '2 Pilot
                .Add("CN", -2, HorizontalAlignment.Left)             '3 CN
                .Add("Plane", -2, HorizontalAlignment.Left)             '4 Flugzeug
                .Add("Dist", -2, HorizontalAlignment.Right)             '5 Distance
                .Add("Speed", -2, HorizontalAlignment.Right)             '6 Speed
                .Add("Penal", -2, HorizontalAlignment.Right)             '7 Penalty
                .Add("Points", -2, HorizontalAlignment.Right)             '8 Punkte
                .Add("Status", -2, HorizontalAlignment.Left)             '9 Status
                .Add("File", -2, HorizontalAlignment.Left)             '10 IGC-Datei
            End With
            .Items.Clear()
            For j As Integer = 0 To 2
                ts = ""
                Select Case j
                    Case 0
                        ts = "Red"
                    Case 1
                        ts = "Blue"
                    Case 2
                        ts = "Green"
                End Select
                item = New ListViewItem(ts)
                ' An empty slot shows placeholder text in every column.
                If IGCNr(j) = -1 Then
                    With item.SubItems
                        .Add(" - ")     '1 Nr.
                        .Add("Nothing") '2 Pilot
                        .Add("Nothing") '3 CN
                        .Add("Nothing") '4 Flugzeug
                        .Add("Nothing") '5 Distance
                        .Add("Nothing") '6 Speed
                        .Add("Nothing") '7 Penalty
                        .Add("Nothing") '8 Punkte
                        .Add("Nothing") '9 Status
                        .Add("Nothing") '10 IGC-Datei
                    End With
                Else
                    a = IGCNr(j)
                    With item.SubItems
                        ' Uses the same 1-based, three-digit number as the lvTab row, e.g. index 0
                        ' shows "001".
                        .Add((a + 1).ToString("000")) 'Nummer der IGC-Datei
                        .Add(Favo(a).Pilot) '2 Pilot
                        .Add(Favo(a).CN) '3 CN
                        .Add(Favo(a).Plane) '4 Flugzeug
                        .Add(Favo(a).Dist & " km") '5 Distance
                        .Add(Favo(a).Speed & " km/h") '6 Speed
                        .Add(Favo(a).Penal) '7 Penalty
                        .Add(Favo(a).Points) '8 Punkte
                        .Add(Favo(a).Status) '9 Status
                        .Add(Favo(a).Dat) '10 IGC-Datei
                    End With
                End If
                .Items.Add(item)
            Next
            For Each h As ColumnHeader In .Columns
                h.Width = -2
            Next
        End With
    End Sub

    ''' <summary>
    ''' Puts the flight selected in lvTab into the clicked lvIGC slot. File names ending in CSV are
    ''' refused; the check compares the last three characters case-insensitively.
    ''' </summary>
    Private Sub lvIGC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvIGC.Click
        Dim iTab As Integer
        Dim DatNameTab As String
        Dim Slot As Integer

        If lvTab.SelectedIndices.Count = 0 Then
            MessageBox.Show("No item selected!")
            Exit Sub
        End If
        iTab = lvTab.SelectedIndices(0)
        DatNameTab = Favo(iTab).Dat

        If IsNothing(DatNameTab) Then
            MessageBox.Show("No IGC file!")
            Exit Sub
        End If
        If DatNameTab.Substring(DatNameTab.Length - 3).ToUpper = "CSV" Then
            MessageBox.Show("This is a CSV file not an IGC file!")
            Exit Sub
        End If
        ' The slot moves down past empty slots, so tracks fill Red, Blue, Green without gaps. E.g.
        ' with only Red used, clicking Green stops at Blue: slot 2 sees IGCNr(1) = -1 and becomes
        ' 1, and IGCNr(0) is set, so the loop ends.
        Slot = lvIGC.SelectedIndices(0)
        While Slot > 0 AndAlso IGCNr(Slot - 1) = -1
            Slot = Slot - 1
        End While
        For j As Integer = 0 To 2      ' darf nicht schon belegt sein
            If iTab = IGCNr(j) Then Exit Sub
        Next
        MakeIGC(iTab, Slot)
    End Sub

    ''' <summary>
    ''' Empties the highest filled slot, searching from Green down to Red; with gapless filling this
    ''' is the most recently added track.
    ''' </summary>
    Private Sub btnDeleteIGC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteIGC.Click
        'letzte dargestellte Datei entfernen
        For j As Integer = 2 To 0 Step -1
            If IGCNr(j) <> -1 Then
                IGCNr(j) = -1
                MakeIGC(-1, j)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the file paths of the filled slots into FavTracks, growing it with ReDim Preserve to
    ''' one entry per slot. The loop stops at the first empty slot, which relies on slots being
    ''' filled without gaps. With at least one track, FromFav is set and the form hides.
    ''' </summary>
    Private Sub btnShowIGC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowIGC.Click
        FromFav = False
        ShowFav = False
        For i As Integer = 0 To 2
            If IGCNr(i) <> -1 Then
                ReDim Preserve FavTracks(i)
                FavTracks(i) = Favo(IGCNr(i)).PfadDat
                ShowFav = True
            Else
                Exit For
            End If
        Next
        If ShowFav Then
            FromFav = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Marks all three slots empty and redraws lvIGC.
    ''' </summary>
    Private Sub ResetIGC()
        For i As Integer = 0 To 2
            IGCNr(i) = -1
        Next
        MakeIGC(-1, -1)

    End Sub

    ''' <summary>
    ''' Makes the flight chosen in coRefFPl the reference: RefDat gets its full path, and its
    ''' flight-plan lines are copied into RefFpl and listed in chkRef at the same indices, which
    ''' Filter, CompareFileToReference and liFile_Click rely on.
    ''' </summary>
    Private Sub MakeReference()
        'RefDat, RefFpl werden festgelegt == chkRef wird filled

        Dim ixR As Integer
        If coRefFPl.SelectedIndex < 0 Then Exit Sub
        ' RefMaking stops chkRef_ItemCheck from propagating checks while the list is filled.
        RefMaking = True
        ixR = coRefFPl.SelectedIndex
        ' The combo index need not equal the Favo index, so the entry is looked up by file name;
        ' if none matches, the combo index is kept.
        For i As Integer = 0 To nFav - 1                'tatsächlicher Index in Favo
            If coRefFPl.Text = Favo(i).Dat Then
                ixR = i
                Exit For
            End If
        Next

        RefDat = Favo(ixR).PfadDat                   'ReferenceDatei
        chkRef.Items.Clear()                         'Referenz-checkliste füllen
        ReDim RefFpl(Favo(ixR).FPL.Length - 1)
        With Favo(ixR)
            For i As Integer = 0 To .FPL.Length - 1
                ' Lines starting with Name=, CGBias=, Water=, RandSeed=, RaceID= or MaxTowplanes=
                ' start unchecked and so take no part in filtering; all others start checked.
                If .FPL(i).StartsWith("Name=") Or .FPL(i).StartsWith("CGBias=") Or .FPL(i).StartsWith("Water=") Or .FPL(i).StartsWith("RandSeed=") Or .FPL(i).StartsWith("RaceID=") Or .FPL(i).StartsWith("MaxTowplanes=") Then
                    chkRef.Items.Add(.FPL(i), False)     'die weglassen
                Else
                    chkRef.Items.Add(.FPL(i), True)
                End If
                RefFpl(i) = .FPL(i)
            Next
        End With
        RefMaking = False
        ' Filtering is enabled only once a reference exists.
        btnFilter.Enabled = True
    End Sub

    ''' <summary>
    ''' Checking or unchecking a section line (one starting with "[") gives the same state to all
    ''' following lines, up to the next section line or the end of the list.
    ''' </summary>
    Private Sub chkRef_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chkRef.ItemCheck
        If RefMaking Then Exit Sub
        'Check propagates from Start- to Taskline
        Dim ix As Integer
        Dim s As String
        Dim newval As CheckState

        ix = e.Index
        ' ItemCheck fires before the state changes, so the new state is read from e.NewValue.
        newval = e.NewValue
        s = chkRef.Items.Item(ix)
        If Not s.StartsWith("[") Then Exit Sub

        ' RefMaking is raised because SetItemChecked raises ItemCheck again for each line it
        ' changes.
        RefMaking = True
        Do
            ix = ix + 1
            If ix >= chkRef.Items.Count Then Exit Do
            s = chkRef.Items.Item(ix)
            If s.StartsWith("[") Then Exit Do
            chkRef.SetItemChecked(ix, newval = CheckState.Checked)
        Loop
        RefMaking = False
    End Sub

    ''' <summary>
    ''' Lists in liFile the lines of flight ix that differ from the checked reference lines, under a
    ''' heading with pilot and CN. Nothing is listed when no reference line is checked.
    ''' </summary>
    Private Sub CompareFileToReference(ByVal ix As Integer)
        'ix Index in FPList
        liFile.Items.Clear()
        If chkRef.CheckedIndices.Count = 0 Then Exit Sub 'noch keine Referenz da
        Dim nFound As Integer = 0
        Dim s As String
        Dim pos As Integer
        Dim find As String
        liFile.Items.Add(Favo(ix).Pilot & ", " & Favo(ix).CN)
        liFile.Items.Add("")
        For i As Integer = 0 To chkRef.CheckedIndices.Count - 1
            s = RefFpl(chkRef.CheckedIndices(i))       '; den Anfang rausschneiden, variieren im Wert
            pos = s.IndexOf("=")
            If pos <> -1 Then
                ' The key is the text up to and including "=", e.g. "A=" for "A=5".
                find = s.Substring(0, pos + 1)
                With Favo(ix)
                    ' The scan starts at nFound, the number of key matches counted so far, rather
                    ' than at 0.
                    Dim j As Integer = nFound
                    Do While j < .FPL.Length
                        ' A candidate line must have its "=" at the same position and the same
                        ' key. If its value differs, it is listed and the scan for this key ends;
                        ' if it is equal, the scan goes on.
                        If .FPL(j).IndexOf("=") = pos AndAlso .FPL(j).Length > pos AndAlso _
                        find = .FPL(j).Substring(0, pos + 1) Then
                            nFound = nFound + 1
                            If s <> .FPL(j) Then
                                liFile.Items.Add(.FPL(j))
                                Exit Do
                            End If
                        End If
                        j = j + 1
                    Loop
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Selects in chkRef the reference line with the same key as the clicked difference line;
    ''' because RefFpl and chkRef share indices, i is used directly. Lines without "=", or starting
    ''' with it, are ignored.
    ''' </summary>
    Private Sub liFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles liFile.Click

        If liFile.SelectedIndex < 0 Then Exit Sub
        Dim s As String
        Dim pos As Integer
        Dim st As String
        Dim stI As Integer
        s = liFile.Items(liFile.SelectedIndex)
        pos = s.IndexOf("=")
        If pos <= 0 Then Exit Sub
        s = s.Substring(0, pos + 1)
        For i As Integer = 0 To RefFpl.Length - 1
            st = RefFpl(i)
            If st.StartsWith("Start") Then stI = i + 1     'Index merken
            If st.Length > s.Length AndAlso s = st.Substring(0, pos + 1) Then
                chkRef.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks every non-CSV flight in lvTab against the checked reference lines. It sets
    ''' Favo(ix).CheckPassed, lists failing files in coNotFilt and records the first differing line
    ''' of each in LoadProt.
    ''' </summary>
    Private Sub Filter()
        'Liste der gefilterten für LoadFav erstellen, Listbox liste_NotFilterd erstellen

        Dim s As String
        Dim pos As Integer
        Dim find As String
        Dim Mismatch As Boolean


        coNotFilt.Items.Clear()
        liFile.Items.Clear()
        LoadProt = "Filter Protocol" & vbCrLf & vbCrLf

        Dim ixR As Integer
        Dim ixStart As Integer
        For ix As Integer = 0 To lvTab.Items.Count - 1        'ix Index Favoritenliste
            ' Entries whose file name contains ".csv" or ".CSV" are skipped and keep their
            ' previous CheckPassed value.
            If Favo(ix).Dat.IndexOf(".csv") >= 0 OrElse Favo(ix).Dat.IndexOf(".CSV") >= 0 Then Continue For

            ' ixStart makes each key search continue after the line matched for the previous key,
            ' so keys are expected in reference order. A key not found from there on causes no
            ' mismatch.
            ixStart = 0
            For jR As Integer = 0 To chkRef.CheckedIndices.Count - 1
                s = RefFpl(chkRef.CheckedIndices(jR))
                pos = s.IndexOf("=")
                find = s.Substring(0, pos + 1)
                Mismatch = False
                If pos > -1 Then
                    ' The first line with the key decides: a different value is a mismatch, and an
                    ' equal one moves ixStart past it. E.g. with file lines "A=1","B=2" and
                    ' checked "A=1","B=3": A matches at 0 so ixStart = 1, then B at 1 differs and
                    ' the flight fails.
                    For ixR = ixStart To Favo(ix).FPL.Length - 1
                        If Favo(ix).FPL(ixR).StartsWith(find) Then
                            If Favo(ix).FPL(ixR) <> s Then
                                Mismatch = True
                                Exit For
                            Else
                                ixStart = ixStart + 1
                                Exit For
                            End If
                        End If
                        ixStart = ixStart + 1
                    Next
                End If
                ' The first mismatch ends the comparison for this flight, leaving ixR on the
                ' differing line for the protocol.
                If Mismatch Then Exit For
            Next

            If Not chkValiCon.Checked Then
                lblValiCon.Text = ""
            End If

            If Mismatch Then
                LoadProt = LoadProt & Favo(ix).Dat & ":  " & Favo(ix).FPL(ixR) & vbCrLf
                coNotFilt.Items.Add(Favo(ix).Dat)
                Favo(ix).CheckPassed = False
            Else
                Favo(ix).CheckPassed = True
            End If
        Next
        ' Selecting the first failing file raises coNotFilt_SelectedIndexChanged, which shows its
        ' differences in liFile.
        If coNotFilt.Items.Count > 0 Then coNotFilt.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Each new reference choice rebuilds RefFpl and chkRef.
    ''' </summary>
    Private Sub coRefFPl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles coRefFPl.SelectedIndexChanged
        MakeReference()
    End Sub
    ''' <summary>
    ''' Finds the Favo index of the selected file by name and shows its differences; ix stays 0 when
    ''' no name matches.
    ''' </summary>
    Private Sub coNotFilt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles coNotFilt.SelectedIndexChanged
        Dim ix As Integer
        Dim SelDat As String = coNotFilt.SelectedItem
        For i As Integer = 0 To nFav - 1
            If SelDat = Favo(i).Dat Then
                ix = i
                Exit For
            End If
        Next
        CompareFileToReference(ix)
    End Sub

    Private Sub btnFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilter.Click
        Filter()
    End Sub

End Class
