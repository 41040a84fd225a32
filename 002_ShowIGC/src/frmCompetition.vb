' Scores a flying competition stored as folders: one subfolder per competition, one per task under
' it, and IGC flight logs in each task. Reading a task turns each log into a Track, adds one row
' per flight to the shared tbFluege table and scores that task. The table is saved as XML in the
' competition folder and reloaded when that folder is chosen again. A DataView filtered by the
' chosen task feeds the task grid, while a second table ranks pilot and plane pairs by points
' summed over tasks. Up to three flights can be picked as red, blue and green tracks and are
' passed on through shared variables when the form closes.
Imports System.IO
Imports System.IO.Directory

Public Class frmCompetition

    Private WBs(), Tasks() As DirectoryInfo
    ''' <summary>
    ''' The chosen competition folder; the task and track file paths are built on it.
    ''' </summary>
    Private dirWB As DirectoryInfo
    Private ds As DataSet
    ''' <summary>
    ''' Set after a task is read or removed, and cleared after a load; while it is set, the data are
    ''' written to Datas.dat on a competition change or when the form closes.
    ''' </summary>
    Private Neuds As Boolean
    Private tb As DataTable
    ''' <summary>
    ''' Shows only the chosen task's rows. It is created in Load, and the handlers check it for
    ''' Nothing because they can fire before that.
    ''' </summary>
    Private dvTask As DataView
    Private tsTask, tsTotPts As New DataGridTableStyle
    ''' <summary>
    ''' Per pilot and plane totals built by TotalPoints; No stays 0 until MaxPoints gives the entry
    ''' its rank.
    ''' </summary>
    Private TotPoints() As stTotPoints
    Private tbTP As New DataTable

    Private Sub frmCompetition_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        ' AktWB is shared outside this form and holds the root folder; each subfolder under it is
        ' one competition.
        AktWB = IO.Path.Combine(Application.StartupPath, "Competition")
        ' Load resets this flag, so it only turns True when Show Tracks closes the form.
        CompetitionTracks = False
        Dim dirComp As New DirectoryInfo(AktWB)
        WBs = dirComp.GetDirectories()
        For i = 0 To WBs.Length - 1
            coWB.Items.Add(WBs(i).Name)
        Next
        If coWB.Items.Count > 0 Then
            ' Selecting the first item here already raises coWB_SelectedIndexChanged, which loads
            ' that competition's data before dvTask exists.
            coWB.Text = coWB.Items(0)
        End If
        ds = dsFluege
        tb = ds.Tables("tbFluege")
        dvTask = New DataView(tb)
        dgGrid.DataSource = dvTask
        MakeTaskFormat()
        Neuds = False
        ' The second call applies the task filter now that dvTask exists. Neuds is False, so
        ' nothing is saved, and DatenLaden skips a folder it has already loaded. Without a
        ' competition folder nothing is selected.
        If coWB.Items.Count > 0 Then coWB_SelectedIndexChanged(sender, e)
        InitdgTotPoints()
    End Sub

    Private Sub InitdgTotPoints()
        tbTP.Columns.Add("No", GetType(Integer))
        tbTP.Columns.Add("Pilot", GetType(String))
        tbTP.Columns.Add("Plane", GetType(String))
        tbTP.Columns.Add("Tot. Points", GetType(Integer))
        dgTotPoints.DataSource = tbTP
        MakeTotPointsFormat()
    End Sub

    Private Sub MakeTotPointsFormat()
        Dim colNo, colPilot, colPlane, colTotPts As DataGridTextBoxColumn

        ' A table style is used only while its mapping name equals the bound table's name, which
        ' ToString returns. Only the columns added to the style are shown.
        tsTotPts.MappingName = tbTP.ToString
        colNo = New DataGridTextBoxColumn
        colNo.MappingName = "No"
        colNo.HeaderText = "No"
        colNo.Format = "d"
        colNo.Width = 50
        colNo.Alignment = HorizontalAlignment.Right
        tsTotPts.GridColumnStyles.Add(colNo)
        colPilot = New DataGridTextBoxColumn
        colPilot.MappingName = "Pilot"
        colPilot.HeaderText = "Pilot"
        colPilot.Width = 200
        colPilot.Alignment = HorizontalAlignment.Left
        tsTotPts.GridColumnStyles.Add(colPilot)
        colPlane = New DataGridTextBoxColumn
        colPlane.MappingName = "Plane"
        colPlane.HeaderText = "Plane"
        colPlane.Width = 120
        colPlane.Alignment = HorizontalAlignment.Left
        tsTotPts.GridColumnStyles.Add(colPlane)
        colTotPts = New DataGridTextBoxColumn
        colTotPts.MappingName = "Tot. Points"
        colTotPts.HeaderText = "Tot. Points"
        colTotPts.Format = "0 "
        colTotPts.Width = 60
        colTotPts.Alignment = HorizontalAlignment.Right
        tsTotPts.GridColumnStyles.Add(colTotPts)

        dgTotPoints.TableStyles.Add(tsTotPts)
    End Sub

    Private Sub coWB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles coWB.SelectedIndexChanged
        Dim PrevWB As String = ""
        Dim i As Integer

        If Not IsNothing(dirWB) Then PrevWB = dirWB.FullName
        ' coWB is sorted, WBs is not: the folder is found by its name.
        dirWB = New DirectoryInfo(IO.Path.Combine(AktWB, coWB.SelectedItem))
        Tasks = dirWB.GetDirectories()
        coTasks.Items.Clear()
        For i = 0 To Tasks.Length - 1
            coTasks.Items.Add(Tasks(i).Name)
        Next
        If coTasks.Items.Count > 0 Then
            ' Setting the text selects the first task and fires coTasks_SelectedIndexChanged,
            ' which filters the grid and clears the track picks.
            coTasks.Text = coTasks.Items(0)
        End If
        ' Saving must come before DatenLaden, which clears dsFluege. The data go to the folder
        ' they were loaded from, not to the new one.
        If Neuds AndAlso PrevWB <> "" Then
            DatenSpeichern(PrevWB)
        End If
        DatenLaden(dirWB.FullName)

    End Sub

    Private Sub mnuReadTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadTask.Click

        Dim Tr As Track
        Dim strTask, strDir As String
        Dim Files() As String
        Dim i As Integer

        strTask = coTasks.Text
        ' Task folders sit directly under the competition folder and carry the names listed in
        ' coTasks.
        strDir = dirWB.FullName + "\" + strTask
        Files = GetFiles(strDir, "*.igc")
        For i = 0 To Files.Length - 1
            Tr = New Track(Files(i), Parent, i)
            DatenInTabelle(Files(i), strTask, Tr, i)
        Next
        ' Scoring covers every row of the task, so flights read earlier for it are ranked together
        ' with the new ones.
        Points(strTask)
        Neuds = True
    End Sub

    Private Sub DatenInTabelle(ByVal Datei As String, ByVal Task As String, ByVal Tr As Track, ByVal No As Integer)
        Dim zeile As DataRow
        Try
            zeile = tb.NewRow
            ' Only the file name is stored; the Select buttons rebuild the full path from the
            ' competition and task folders.
            Datei = Datei.Substring(Datei.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
            ' No starts as the file's position in the folder listing, counted from 1.
            zeile("No") = No + 1
            zeile("File") = Datei
            zeile("Task") = Task
            zeile("Pilot") = Tr.Pilot
            zeile("Plane") = Tr.Flugzeug
            zeile("Distance") = Tr.Strecke
            zeile("Dist%") = Tr.StrePro
            zeile("Speed") = Tr.Speed
            tb.Rows.Add(zeile)
        Catch ex As Exception
            ' A row the table refuses through a constraint is dropped without a message, and any
            ' other error is shown. Either way that flight gets no row and the loop goes on.
            If ex.GetType.ToString <> "System.Data.ConstraintException" Then MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub frmCompetition_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        winWBOpen = False
        ' Unsaved rows are written when the form closes, and closing through Show Tracks counts
        ' too.
        If Neuds Then
            DatenSpeichern(dirWB.FullName)
        End If
    End Sub

    Private Sub coTasks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles coTasks.SelectedIndexChanged
        If Not IsNothing(dvTask) Then
            ' The view keeps this filter when DatenLaden later replaces the table's rows.
            dvTask.RowFilter = "Task = '" + coTasks.Text + "'"
            ' Sorting by No lists the flights by place.
            dvTask.Sort = "No ASC"
            ' The track picks name files of the previous task, so all three are cleared.
            lblRed.Text = ""
            lblBlue.Text = ""
            lblGreen.Text = ""
            redTrack = ""
            blueTrack = ""
            greenTrack = ""
            lblTRRed.Text = ""
            lblTrBlue.Text = ""
            lblTrGreen.Text = ""
            ' Refreshes whichever grid chkTPts shows, so the totals follow the new task.
            chkTPts_CheckedChanged(sender, e)
        End If
    End Sub

    Private Sub MakeTaskFormat()
        Dim colNo, colPilot, colPlane, colDistance, colDistPct, colSpeed, colDistPts, colSpdPts, colTotPts As DataGridTextBoxColumn
        ' Distances, percentages and speeds are shown with one decimal and points with none. File
        ' and Task get no column style and stay hidden.
        tsTask.MappingName = tb.ToString
        colNo = New DataGridTextBoxColumn
        colNo.MappingName = "No"
        colNo.HeaderText = "No"
        colNo.Format = "d"
        colNo.Width = 50
        colNo.Alignment = HorizontalAlignment.Right
        tsTask.GridColumnStyles.Add(colNo)
        colPilot = New DataGridTextBoxColumn
        colPilot.MappingName = "Pilot"
        colPilot.HeaderText = "Pilot"
        colPilot.Width = 200
        colPilot.Alignment = HorizontalAlignment.Left
        tsTask.GridColumnStyles.Add(colPilot)
        colPlane = New DataGridTextBoxColumn
        colPlane.MappingName = "Plane"
        colPlane.HeaderText = "Plane"
        colPlane.Width = 120
        colPlane.Alignment = HorizontalAlignment.Left
        tsTask.GridColumnStyles.Add(colPlane)
        colDistance = New DataGridTextBoxColumn
        colDistance.MappingName = "Distance"
        colDistance.HeaderText = "Dist (km)"
        colDistance.Format = "0.0 "
        colDistance.Width = 60
        colDistance.Alignment = HorizontalAlignment.Right
        tsTask.GridColumnStyles.Add(colDistance)
        colDistPct = New DataGridTextBoxColumn
        colDistPct.MappingName = "Dist%"
        colDistPct.HeaderText = "Dist (%)"
        colDistPct.Format = "0.0 "
        colDistPct.Width = 60
        colDistPct.Alignment = HorizontalAlignment.Right
        tsTask.GridColumnStyles.Add(colDistPct)
        colSpeed = New DataGridTextBoxColumn
        colSpeed.MappingName = "Speed"
        colSpeed.HeaderText = "v (km/h)"
        colSpeed.Format = "0.0 "
        colSpeed.Width = 60
        colSpeed.Alignment = HorizontalAlignment.Right
        tsTask.GridColumnStyles.Add(colSpeed)
        colDistPts = New DataGridTextBoxColumn
        colDistPts.MappingName = "DistPts"
        colDistPts.HeaderText = "Dist Pts"
        colDistPts.Format = "0 "
        colDistPts.Width = 60
        colDistPts.Alignment = HorizontalAlignment.Right
        tsTask.GridColumnStyles.Add(colDistPts)
        colSpdPts = New DataGridTextBoxColumn
        colSpdPts.MappingName = "SpdPts"
        colSpdPts.HeaderText = "Spd Pts"
        colSpdPts.Format = "0 "
        colSpdPts.Width = 60
        colSpdPts.Alignment = HorizontalAlignment.Right
        tsTask.GridColumnStyles.Add(colSpdPts)
        colTotPts = New DataGridTextBoxColumn
        colTotPts.MappingName = "TotPts"
        colTotPts.HeaderText = "Points"
        colTotPts.Format = "0 "
        colTotPts.Width = 60
        colTotPts.Alignment = HorizontalAlignment.Right
        tsTask.GridColumnStyles.Add(colTotPts)

        dgGrid.TableStyles.Add(tsTask)
    End Sub

    Private Sub mnuRemoveTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveTask.Click

        Dim strTask As String
        Dim row As DataRow
        Dim rowList As New ArrayList
        Dim i As Integer

        strTask = coTasks.Text

        'Kopiere zu löschende Rows in PointerArray
        For Each row In tb.Rows
            ' Column 1 is compared as the task name, as in Points.
            If row.Item(1) = strTask Then
                rowList.Add(row)
            End If
        Next

        'Lösche alle Rows des PointerArrays
        For i = 0 To rowList.Count - 1
            tb.Rows.Remove(rowList(i))
        Next

        ' The removal lasts only once the data are saved.
        Neuds = True
    End Sub

    ''' <summary>
    ''' Scores each flight of one task from distance and speed. The best distance and the fastest
    ''' finisher's time set what the task is worth, and part of that goes to speed. As this code
    ''' uses the columns, 1 is the task, 4 the distance, 5 the distance percentage, 6 the speed, 7
    ''' to 9 the distance, speed and total points, and 10 the place.
    ''' </summary>
    Private Sub Points(ByVal Task As String)
        Const distFak As Single = 5
        Const sitMin As Single = 250  'Distance up to which point decline is flat
        Const sitMax As Single = 400  '''Distance from which on points are zero
        Dim RefSpeed, MaxDist, mDist, mSpeed, tHours, aAspPctExact As Single
        Dim distBasis, cPtsMax, aAspPct, aPts, cPts, tPtsSum, i, j, k, n As Integer
        Dim rowTask As DataRow
        Dim aPtsSum() As Integer
        ' 24 marks "no finisher found". When it stays 24, k is 0, and the 400 * MinHours - 200 cap
        ' of 9400 is never lower than the 1000 cap.
        Dim MinHours As Single = 24

        '''Findet max. Weite und Min. Aspect ration
        For Each rowTask In tb.Rows
            If rowTask.Item(1) = Task Then
                j += 1
                If rowTask.Item(4) > MaxDist Then
                    MaxDist = rowTask.Item(4)
                End If
                If rowTask.Item(5) = 100 Then
                    ' Only flights at 100 % give a time, as distance divided by speed: 300 km at
                    ' 100 km/h is 3 h.
                    tHours = rowTask.Item(4) / rowTask.Item(6)
                    If tHours < MinHours Then
                        MinHours = tHours
                    End If
                End If
            End If
        Next
        ' A task without flights has nothing to score.
        If j = 0 Then Exit Sub

        ' Without a finisher k stays 0, so aAspPct becomes 0 and no share goes to speed.
        If MinHours = 24 Then
            k = 0
        Else
            '''Find minimum points for Landing:
            RefSpeed = MaxDist / MinHours
            For Each rowTask In tb.Rows
                If rowTask.Item(1) = Task Then
                    ' k counts flights at or above two thirds of RefSpeed, while speed points
                    ' further down need strictly more than that.
                    If rowTask.Item(6) >= RefSpeed * 2 / 3 Then
                        k += 1
                    End If
                End If
            Next
        End If
        '''Calculate max points from distance:
        distBasis = distFak * MaxDist - sitMin
        If sitMax * MinHours - 200 < distBasis Then
            distBasis = sitMax * MinHours - 200
        End If
        If distBasis > 1000 Then
            distBasis = 1000
        End If
        ' A task too short (under 50 km) or too fast (under half an hour) counts nothing, not less.
        If distBasis < 0 Then
            distBasis = 0
        End If
        ' The speed share grows with the fraction of fast flights: with 2 of 4 flights fast, 2/3 *
        ' 2/4 * 600 = 200.
        aAspPctExact = 2 / 3 * k / j * distBasis
        aAspPct = 2 / 3 * k / j * distBasis
        ' Integer assignment rounds a half to the even number, so 2.5 became 2. This step raises
        ' such halves to 3, while 3.5 already became 4.
        If aAspPctExact > aAspPct And aAspPctExact - aAspPct = 0.5 Then
            aAspPct = aAspPct + 1
        End If
        ' Distance points take the rest, so a flight with the best distance flown at RefSpeed gets
        ' about distBasis.
        cPtsMax = distBasis - aAspPct

        ReDim aPtsSum(j - 1)

        ''''Calculate points for every pilot in task:
        n = 0
        For Each rowTask In tb.Rows
            If rowTask.Item(1) = Task Then

                mDist = rowTask.Item(4)
                mSpeed = rowTask.Item(6)

                If mSpeed / RefSpeed > 2 / 3 Then
                    ' Speed points grow linearly from 0 at two thirds of RefSpeed and reach
                    ' aAspPct at RefSpeed, more above it: 100 km/h against 100 gives 200 * 3 * (1
                    ' - 2/3) = 200.
                    aPts = aAspPct * 3 * (mSpeed / RefSpeed - 2 / 3)
                Else
                    aPts = 0
                End If
                ' Distance points are proportional: 150 km of 200 with cPtsMax 400 gives 300.
                cPts = cPtsMax * mDist / MaxDist
                rowTask.BeginEdit()
                rowTask.Item(7) = cPts
                rowTask.Item(8) = aPts
                rowTask.Item(9) = aPts + cPts
                rowTask.EndEdit()
                aPtsSum(n) = aPts + cPts
                n += 1

            End If
        Next
        ' Totals are now ascending, so a total's place is j minus its index.
        Array.Sort(aPtsSum)

        ''''Sort for place number:
        For Each rowTask In tb.Rows
            If rowTask.Item(1) = Task Then
                tPtsSum = rowTask.Item(9)
                ' The loop does not stop at the first match, so the highest equal index wins. With
                ' totals 300, 600, 600 both 600s get place 1 and 300 gets place 3.
                For i = 0 To j - 1
                    If tPtsSum = aPtsSum(i) Then
                        rowTask.BeginEdit()
                        rowTask.Item(10) = j - i
                        rowTask.EndEdit()
                    End If
                Next
            End If
        Next


    End Sub

    Private Sub DatenSpeichern(ByVal dirWB As String)
        ' The whole dsFluege, every task of the competition, goes to Datas.dat and replaces the
        ' earlier file. The parameter hides the field of the same name.
        Dim xmlWriter As New StreamWriter(dirWB + "\Datas.dat")
        ' Daten speichern in XML-Format
        dsFluege.WriteXml(xmlWriter)
        xmlWriter.Close()
    End Sub

    Private Sub DatenLaden(ByVal dirWB As String)
        ' OpenedWB keeps its value between calls. A folder without Datas.dat leaves the table
        ' empty and is the opened one too, so a return to the previous folder loads it again.
        Static OpenedWB As String
        Dim DataFile As String
        Dim xmlReader As StreamReader

        ' Choosing the folder already loaded keeps the current rows, unsaved ones included.
        If OpenedWB = dirWB Then Exit Sub

        DataFile = dirWB + "\Datas.dat"
        ' Vorherige Daten löschen
        dsFluege.Clear()
        If Not File.Exists(DataFile) Then
            OpenedWB = dirWB
            Exit Sub
        End If
        ' Daten laden vom XML-Streaming
        xmlReader = New StreamReader(DataFile)
        dsFluege.ReadXml(xmlReader)
        OpenedWB = dirWB

        xmlReader.Close()
        ' Freshly loaded data count as saved.
        Neuds = False
    End Sub

    ''' <summary>
    ''' Picks the grid's current row as the red track: its place goes to lblRed, its file name to
    ''' lblTRRed and its full path to the shared redTrack.
    ''' </summary>
    Private Sub btnRedSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRedSelect.Click
        Dim Task As String
        Dim rows() As DataRow

        ' -1 means the grid has no current row, such as for a task without flights.
        If dgGrid.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Task = coTasks.Text
        ' The grid shows dvTask, so its current row is dvTask's row of that index, however the
        ' grid is sorted; No holds the place, which tied pilots share.
        lblRed.Text = dvTask(dgGrid.CurrentRowIndex)("No")
        rows = {dvTask(dgGrid.CurrentRowIndex).Row}
        redTrack = dirWB.FullName + "\" + Task + "\" & rows(0).Item("File")
        lblTRRed.Text = rows(0).Item("File")
    End Sub

    ''' <summary>
    ''' Clearing the label frees the red slot for the checks in btnShowTracks.
    ''' </summary>
    Private Sub btnRedRelease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRedRelease.Click
        lblRed.Text = ""
        redTrack = ""
        lblTRRed.Text = ""
    End Sub

    ''' <summary>
    ''' Picks must be filled in order: blue needs red, and green needs red and blue. At least one
    ''' pick is needed, so red alone, red with blue, or all three pass.
    ''' </summary>
    Private Sub btnShowTracks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowTracks.Click
        Dim errSel As Boolean = False

        If lblBlue.Text <> "" Then
            If lblRed.Text = "" Then
                errSel = True
            End If
        End If
        If lblGreen.Text <> "" Then
            If (lblRed.Text = "") Or (lblBlue.Text = "") Then
                errSel = True
            End If
        End If
        If (lblRed.Text = "") And (lblBlue.Text = "") And (lblGreen.Text = "") Then
            errSel = True
        End If

        If errSel Then
            MessageBox.Show("First Red, then Blue and Green must contain values!")
        Else
            CompetitionTracks = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Works like the red pick, for the blue slot.
    ''' </summary>
    Private Sub btnBlueSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBlueSelect.Click
        Dim Task As String
        Dim rows() As DataRow

        If dgGrid.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Task = coTasks.Text
        lblBlue.Text = dvTask(dgGrid.CurrentRowIndex)("No")
        rows = {dvTask(dgGrid.CurrentRowIndex).Row}
        blueTrack = dirWB.FullName + "\" + Task + "\" & rows(0).Item("File")
        lblTrBlue.Text = rows(0).Item("File")
    End Sub

    ''' <summary>
    ''' Works like the red pick, for the green slot.
    ''' </summary>
    Private Sub btnGreenSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGreenSelect.Click
        Dim Task As String
        Dim rows() As DataRow

        If dgGrid.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Task = coTasks.Text
        lblGreen.Text = dvTask(dgGrid.CurrentRowIndex)("No")
        rows = {dvTask(dgGrid.CurrentRowIndex).Row}
        greenTrack = dirWB.FullName + "\" + Task + "\" & rows(0).Item("File")
        lblTrGreen.Text = rows(0).Item("File")
    End Sub

    Private Sub btnBlueRelease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBlueRelease.Click
        lblBlue.Text = ""
        blueTrack = ""
        lblTrBlue.Text = ""
    End Sub

    Private Sub btnGreenRelease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGreenRelease.Click
        lblGreen.Text = ""
        greenTrack = ""
        lblTrGreen.Text = ""
    End Sub

    ''' <summary>
    ''' Tells whether each pilot and plane pair occurs at most once in the task, comparing every
    ''' pair of rows; a task without rows passes. TotalPoints keys its totals by this pair, so a
    ''' repeat would add two flights of one task into one total.
    ''' </summary>
    Private Function CheckMultipleOK(ByVal task As String) As Boolean
        Dim iFirst, iLast As Integer
        Dim rows() As DataRow
        Dim PilotSTR, PlaneStr As String
        Dim i, j As Integer

        rows = tb.Select("Task = '" & task & "'")

        If rows.Length <= 0 Then
            Return True
        End If
        iFirst = 0
        iLast = rows.Length - 1
        For i = iFirst To iLast - 1
            PilotSTR = rows(i).Item("Pilot")
            PlaneStr = rows(i).Item("Plane")
            For j = i + 1 To iLast
                If rows(j).Item("Pilot") = PilotSTR And rows(j).Item("Plane") = PlaneStr Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Switches between the task grid with its pick panel and the totals grid.
    ''' </summary>
    Private Sub chkTPts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTPts.CheckedChanged
        Dim task As String
        Dim i As Integer


        If chkTPts.Checked = False Then
            paSelect.Visible = True
            dgGrid.Visible = True
            dgTotPoints.Visible = False
        Else
            paSelect.Visible = False
            dgGrid.Visible = False
            dgTotPoints.Visible = True
            task = coTasks.Text
            ' Tasks are checked under the names Task1 up to the number of task folders, whatever
            ' the folders are called.
            For i = 0 To coTasks.Items.Count - 1
                If CheckMultipleOK("Task" & i + 1) = False Then
                    MessageBox.Show("Pilot and plane more than one times in Task" & i + 1 & "!")
                    ' Unchecking raises this handler again, which brings back the task grid before
                    ' Exit Sub runs.
                    chkTPts.Checked = False
                    Exit Sub
                End If
            Next
            TotalPoints(task)
        End If
    End Sub

    ''' <summary>
    ''' Sums TotPts per pilot and plane over Task1 up to the chosen task, then fills tbTP in rank
    ''' order.
    ''' </summary>
    Private Sub TotalPoints(ByVal Task As String)
        Dim RowOut As DataRow
        Dim rows() As DataRow
        Dim pName, pPlane As String
        Dim i, j, k, l, M As Integer

        ' Starts over with one empty slot, which IndexOfPilot fills with the first pilot.
        ReDim TotPoints(0)

        ' Remove(0, 4) strips the first four characters, so Task3 gives 3 and tasks 1 to 3 are
        ' summed; the string is converted to the loop's Integer.
        For i = 1 To Task.Remove(0, 4)
            rows = tb.Select("Task = 'Task" & i & "'")
            For j = 0 To rows.Length - 1
                pName = rows(j).Item("Pilot")
                pPlane = rows(j).Item("Plane")
                k = IndexOfPilot(pName, pPlane)
                TotPoints(k).TPts += rows(j).Item("TotPts")
                ' 0 marks an entry that MaxPoints has not ranked yet.
                TotPoints(k).No = 0
            Next
        Next
        tbTP.Rows.Clear()
        ' Each pass ranks the highest entry still left, so rows come out in place order, and tied
        ' entries get consecutive numbers with the earlier entry first.
        For l = 0 To TotPoints.Length - 1
            RowOut = tbTP.NewRow
            M = MaxPoints(l + 1)
            RowOut.Item("No") = l + 1
            RowOut.Item("Pilot") = TotPoints(M).Pilot
            RowOut.Item("Plane") = TotPoints(M).Plane
            RowOut.Item("Tot. Points") = TotPoints(M).TPts
            tbTP.Rows.Add(RowOut)
        Next
    End Sub

    ''' <summary>
    ''' Returns the index of the unranked entry with the most points and gives it rank Nr. Starting
    ''' at -1 lets an entry with 0 points be chosen, and with equal points the first entry wins
    ''' because the test is strict. TotalPoints calls this once per entry, so an unranked entry is
    ''' left on each call.
    ''' </summary>
    Private Function MaxPoints(ByVal Nr As Integer) As Integer
        Dim i As Integer
        Dim foundPoints As Integer = -1
        Dim iFoundPilot As Integer = -1

        For i = 0 To TotPoints.Length - 1
            With TotPoints(i)
                If .No = 0 And foundPoints < .TPts Then
                    iFoundPilot = i
                    foundPoints = .TPts
                End If
            End With
        Next
        TotPoints(iFoundPilot).No = Nr
        Return iFoundPilot
    End Function

    ''' <summary>
    ''' Finds the entry for this pilot and plane, filling the empty first slot if no pilot is in
    ''' yet. Otherwise it appends a new entry: with three entries, the new one goes to index 3.
    ''' </summary>
    Private Function IndexOfPilot(ByVal Pilot As String, ByVal Plane As String) As Integer
        Dim i, len As Integer

        ' A slot left by ReDim holds Nothing, which the VB = operator treats as equal to an empty
        ' string.
        If TotPoints(0).Pilot = "" Then
            TotPoints(0).Pilot = Pilot
            TotPoints(0).Plane = Plane
            Return 0
        End If
        For i = 0 To TotPoints.Length - 1
            If TotPoints(i).Pilot = Pilot And TotPoints(i).Plane = Plane Then
                Return i
            End If

        Next
        len = TotPoints.Length
        ReDim Preserve TotPoints(len)
        TotPoints(len).Pilot = Pilot
        TotPoints(len).Plane = Plane
        Return len
    End Function

    ''' <summary>
    ''' One pilot and plane pair: No is its rank, 0 while unranked, and TPts its summed points.
    ''' </summary>
    Private Structure stTotPoints
        Dim No As Integer
        Dim Pilot As String
        Dim Plane As String
        Dim TPts As Integer
    End Structure
End Class
