' Groups and scores the favorites list and runs the control tab that checks CSV entries against
' IGC entries of the same pilot. Favo/nFav hold the working list and oFav/onFav hold a saved full
' list, which ScoreOnlineClass reads and SplitInGroups fills and restores. FavToControl mirrors
' Favo into FavCheck row by row, so row i in lvTab, lvControl, Favo and FavCheck is the same
' entry. CSV_RaceID and RemoveCSV read FavCheck, so FavToControl, through InitFavControl, must run
' before them. The rest handles search, sorting, menus and the points chart.
Imports ShowIGC.Global, System.ComponentModel
Imports GeneralTools.Vector
Imports GeneralTools.NameTools
Imports System.math
Imports System.Drawing.Imaging
Imports Microsoft.Office.Interop
Imports GeneralTools.Geodesic
Imports GeneralTools
Imports System.IO

Partial Public Class frmFavorites
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies from the saved list oFav only the entries whose plane maps to Klasse, scores that
    ''' subset alone and writes it as Klasse.csv in the watch folder.
    ''' </summary>
    Private Sub ScoreOnlineClass(ByVal Klasse As String)
        Dim Plane As String
        ' Favo starts with one slot, so the first match is stored without a ReDim and each later
        ' match grows the array by one.
        Favo = New Favorite(0) {}  'dimension new array
        nFav = 0
        For i = 0 To onFav - 1
            Plane = oFav(i).Plane
            If GetKlasse(Plane) = Klasse Then
                If nFav <> 0 Then ReDim Preserve Favo(nFav)
                Favo(nFav) = oFav(i)
                nFav = nFav + 1
            End If

        Next

        ' With no match the method returns before any scoring or file output, leaving Favo as one
        ' empty slot with nFav 0.
        If nFav = 0 Then Exit Sub
        ResetCalculation()
        InitCalc()
        CalculateAll()
        SortFavPoints("Points")
        SaveCSV(Watch.Folder & "\" & Klasse & ".csv")
    End Sub
    ''' <summary>
    ''' Each entry gets a group number from Group.txt, every group is written to a temporary CSV,
    ''' and each file is loaded back, scored on its own and saved as GroupN.csv.
    ''' </summary>
    Private Sub SplitInGroups(ByVal Pfad As String)
        Dim PfadDat As String = Pfad & "\" & "Group.txt"
        Dim GroupNr, MaxGroup As Integer
        If Not File.Exists(PfadDat) Then Exit Sub
        ' The full list is parked in oFav because Favo is replaced by each group's list below.
        oFav = Favo : onFav = nFav
        Dim Tabg() As String
        ' Tabg starts with 101 slots and grows by 100. Unused slots stay Nothing; the ordinal sort
        ' puts them first, and SearchInGroup steps past them.
        ReDim Tabg(100)
        Dim i As Integer = -1
        Dim sr As StreamReader = New StreamReader(PfadDat)
        Dim s As String
        While True
            s = sr.ReadLine
            ' Reading stops at the first empty line, so lines after a blank one are ignored.
            If IsNothing(s) OrElse s = "" Then Exit While
            i = i + 1
            If Tabg.Length <= i Then ReDim Preserve Tabg(i + 100)
            Tabg(i) = s
        End While
        sr.Close()
        ' Sorted ordinally, as SearchInGroup compares, so it can search it by halving.
        Array.Sort(Tabg, StringComparer.Ordinal)
        Dim Header As String
        Dim DistText, SpeedText As String
        MaxGroup = 0
        For FavoNr = 0 To nFav - 1
            ' The key "CN,RN" is compared with the part of each Group.txt line before its last
            ' comma.
            s = Favo(FavoNr).CN & "," & Favo(FavoNr).RN
            ' An entry not listed in Group.txt falls into group 0.
            GroupNr = SearchInGroup(s, Tabg)
            If GroupNr > MaxGroup Then MaxGroup = GroupNr
            ' Points holds the group number for now; the loop below reads it back and writes it
            ' into the Score column.
            Favo(FavoNr).Points = GroupNr
        Next
        Header = "Rank,Status,Player,CN,RN,Plane,Dist,Time,Speed,Penalty,Score,TeamScore,Team"
        ' A file is written for every number from 0 to MaxGroup, so a number with no entries gives
        ' a file holding only the header.
        For i = 0 To MaxGroup
            PfadDat = Pfad & "\" & "Group" & i.ToString & ".tmp"
            Dim sw As StreamWriter = New StreamWriter(PfadDat)
            sw.WriteLine(Header)
            For FavoNr = 0 To nFav - 1
                If Favo(FavoNr).Points = i Then
                    DistText = Str(Favo(FavoNr).Dist) & " km"
                    SpeedText = Str(Favo(FavoNr).Speed) & " km/h"
                    ' Fields follow the header order, with Rank fixed at 1 and TeamScore and Team
                    ' left empty.
                    s = "1," & Favo(FavoNr).Status & "," & Favo(FavoNr).Pilot & "," & Favo(FavoNr).CN & "," & Favo(FavoNr).RN & "," & Favo(FavoNr).Plane & "," & DistText & "," & Favo(FavoNr).Zeit & "," & SpeedText
                    s = s & "," & Favo(FavoNr).Penal & "," & Favo(FavoNr).Points & ",,"
                    sw.WriteLine(s)
                End If
            Next
            sw.Close()
        Next
        For j = 0 To MaxGroup
            PfadDat = Pfad & "\" & "Group" & j.ToString & ".tmp"
            nFav = 0
            ReDim Favo(0)
            ' Favo is emptied first so that LoadCSV builds the list from this group's file alone.
            LoadCSV(PfadDat)
            MakeTab(nFav, True)
            InitCalc()
            CalculateAll()
            SortFavPoints("Points")
            PfadDat = Pfad & "\" & "Group" & j.ToString & ".csv"
            SaveCSV(PfadDat)
            PfadDat = Pfad & "\" & "Group" & j.ToString & ".tmp"
            File.Delete(PfadDat)
        Next
        ' The full list comes back, scored again (Points held the group numbers).
        Favo = oFav : nFav = onFav : InitCalc() : CalculateAll()
    End Sub
    ''' <summary>
    ''' Binary search over the sorted lines for the key s; returns the number after the last comma,
    ''' or 0 if absent. Example: s "AB,12" against line "AB,12,3" gives key "AB,12" and returns 3.
    ''' </summary>
    Private Function SearchInGroup(ByVal s As String, ByVal ligr() As String) As Integer
        Dim SearchInd As String
        Dim ix, iLo, iMid, iHi As Integer
        Dim g As Integer = s.Length
        iLo = 0
        iHi = ligr.Length - 1
        While True
            iMid = (iLo + iHi) \ 2
            ' Nothing slots sit at the low end after the sort, so the search moves upward past
            ' them.
            If IsNothing(ligr(iMid)) Then
                iLo = iMid + 1
            Else
                ix = ligr(iMid).LastIndexOf(",")
                SearchInd = ligr(iMid).Substring(0, ix)
                ' The bounds are narrowed before the equality test, but a match returns at once,
                ' so that order does not lose the hit.
                If s > SearchInd Then
                    iLo = iMid + 1
                Else
                    iHi = iMid - 1
                End If
                If s = SearchInd Then
                    Return CInt(ligr(iMid).Substring(ix + 1))
                End If
            End If
            ' Crossed bounds mean the key is absent, which counts as group 0.
            If iLo > iHi Then Return 0
        End While
        Return 0
    End Function
    Private Sub frmFavorites_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing is cancelled while the watch is running.
        If Watch.WatchOn Then
            MsgBox("Switch off watch!")
            e.Cancel = True
        End If
    End Sub
    Private Sub mnuSortPoints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSortPoints.Click
        SortFavPoints("Points")
    End Sub

    Private Sub mnuSortPilots_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSortPilots.Click
        SortFavPoints("Pilots")
        ' A count of 3 means btnCloseFavControl removed the control tab, so it is added back
        ' before the control list is rebuilt.
        If TabControl.TabPages.Count = 3 Then TabControl.TabPages.Add(TabFavControl)
        InitFavControl()
    End Sub

    Private Sub mnuPlanes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlanes.Click
        SortFavPoints("Planes")
    End Sub
    Private Sub mnuFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFiles.Click
        SortFavPoints("Files")
    End Sub
    Private Sub frmFavorites_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.TopMost = False
    End Sub
    Private Sub SavePlaneIndices(ByVal PathDat As String)
        Dim Stw As StreamWriter
        Stw = New StreamWriter(PathDat)
        ' One entry per line, the format LoadPlaneIndices reads back.
        For i As Integer = 0 To UBound(PlaneIndices)
            Stw.WriteLine(PlaneIndices(i))
        Next
        Stw.Close()
    End Sub
    Private Function LoadPlaneIndices(ByVal PathDat As String) As Boolean
        Dim Pi As Integer
        ' False only when the file is missing; an empty file still returns True and leaves
        ' PlaneIndices as it was.
        If Not File.Exists(PathDat) Then Return False
        Dim sr As StreamReader = New StreamReader(PathDat)
        Dim s As String
        Pi = -1
        Do
            s = sr.ReadLine
            If IsNothing(s) OrElse s = "" Then Exit Do
            Pi += 1
            ' The array grows by one per line read, keeping what was read so far.
            ReDim Preserve PlaneIndices(Pi)
            PlaneIndices(Pi) = s
        Loop While Not IsNothing(s)

        sr.Close()
        Return True
    End Function

    Private Sub mnuScoringManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScoringManual.Click
        Dim PathScoringManual As String
        PathScoringManual = CondorPath & "\Scoring_ShowCondorIGC.pdf"
        If File.Exists(PathScoringManual) Then
            Try
                ' Starting a document path opens it with the application associated with its file
                ' type; any failure is shown, not thrown.
                System.Diagnostics.Process.Start(PathScoringManual)

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            MessageBox.Show("File not found. 'Scoring_ShowCondorIGC.pdf' must exist in the Condor directory!")
        End If
    End Sub
    Private Sub mnuSBCResultsToCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSBCResultsToCSV.Click
        Dim PathSBCResultsToCSV As String
        PathSBCResultsToCSV = CondorPath & "\SBCResultsToCSV.exe"
        If File.Exists(PathSBCResultsToCSV) Then
            Try
                System.Diagnostics.Process.Start(PathSBCResultsToCSV)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            MessageBox.Show("File not found. 'SBCResultsToCSV.exe' must exist in the Condor directory!")
        End If
    End Sub
    ''' <summary>
    ''' Finds the next favorite whose "Pilot CN" text contains the search text, starting after the
    ''' selected row, and selects and scrolls to it.
    ''' </summary>
    Private Sub PilotCNSuchen()
        lvTab.HideSelection = False
        Dim SuchText As String = txtSuchen.Text
        If SuchText = "" Then Exit Sub
        Dim j As Integer
        Dim lvp As ListView.SelectedIndexCollection = lvTab.SelectedIndices
        Dim Such As String
        ' The old selection is cleared so that only the new hit stays selected.
        If lvp.Count = 0 Then
            j = -1
        Else
            j = lvp(0)
            lvTab.Items(j).Selected = False
        End If
        For i As Integer = j + 1 To nFav - 1

            Such = Favo(i).Pilot & " " & Favo(i).CN

            ' Case-sensitive substring test: "Mill" matches "Miller D-123", but "mill" does not.
            If Such.IndexOf(SuchText) > -1 Then
                ' Row i of lvTab is taken to be Favo(i).
                lvTab.Items(i).Selected = True
                lvTab.EnsureVisible(i)
                lvTab.Select()
                Exit Sub
            End If
        Next
        ' With no further hit the selection is already cleared, so the next Enter searches again
        ' from the first row.
        txtSuchen.Select()
        lvTab.MultiSelect = True
    End Sub

    Private Sub txtSuchen_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSuchen.KeyPress
        If e.KeyChar = Chr(13) Then
            PilotCNSuchen()
            e.Handled = True
        End If
    End Sub

    Private Sub lvTab_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvTab.KeyPress
        If e.KeyChar = Chr(13) Then
            PilotCNSuchen()
            e.Handled = True
        End If
    End Sub

    Private Sub txtSuchen_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuchen.TextChanged
        ' New search text clears the selection, so the next search begins at the first row.
        If lvTab.SelectedIndices.Count = 0 Then Exit Sub
        lvTab.Items(lvTab.SelectedIndices(0)).Selected = False
    End Sub


    Private Sub mnuCondorScore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCondorScore.Click
        ' The menu text is the state record: "ON" means scoring is on, and a click switches to the
        ' other state.
        If mnuCondorScore.Text = "CondorScore ON" Then
            mnuCondorScore.Text = "CondorScore OFF"
            CondorScore = False
        Else
            mnuCondorScore.Text = "CondorScore ON"
            CondorScore = True
        End If
    End Sub

    Private Sub btnShowPoints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowPoints.Click
        ' The chart is shown only with entries and a numeric txtAvgPts, because the Paint handler
        ' parses that text.
        If nFav = 0 OrElse Not IsNumeric(txtAvgPts.Text) Then
            picShowPoints.Visible = False
            btnShowPoints.Text = "Show Points"
            picShowPoints.Visible = False
        Else
            If picShowPoints.Visible Then
                picShowPoints.Visible = False
                btnShowPoints.Text = "Show Points"
                picShowPoints.Refresh()
            Else
                picShowPoints.Visible = True
                btnShowPoints.Text = "Hide Points"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Set all points in relation to the Average
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub picShowPoints_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picShowPoints.Paint
        Dim W, h As Single
        With picShowPoints
            W = .Width
            h = .Height
        End With
        Dim KorAvg As Single
        If chkAvg.Checked Then KorAvg = CSng(CDbl(txtAvg.Text)) Else KorAvg = 0
        ' Show is not used after it is built, so all drawing must happen inside the ShowPoints
        ' constructor during this Paint event.
        Dim Show As New frmFavorites.ShowPoints(e.Graphics, W, h, OrigPts, Pts, CSng(CDbl(txtAvgPts.Text)), KorAvg)
    End Sub
    Private Sub TabControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl.Click
        If TabCalc.Visible Then
            picShowPoints.Visible = False
            btnShowPoints.Text = "Show Points"
        End If
    End Sub

    Private Sub btnCloseFavControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseFavControl.Click
        ' The fourth page is stored in TabFavControl so that mnuSortPilots_Click can add it back.
        If TabControl.TabPages.Count = 4 Then
            TabFavControl = TabControl.TabPages(3)
            TabControl.TabPages.Remove(TabFavControl)
            TabControl.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' A width of -2 sizes each column to its header text. Column 6 (RaceID) is later overwritten
    ''' by CSV_RaceID for CSV entries.
    ''' </summary>
    Private Sub InitFavControl()
        With lvControl
            .View = View.Details
            .FullRowSelect = True
            .HideSelection = False
            .GridLines = True
            With .Columns
                .Clear()
                .Add("No", -2, HorizontalAlignment.Right)
                .Add("Pilot", -2, HorizontalAlignment.Left)
                .Add("CN", -2, HorizontalAlignment.Left)
                .Add("RN", -2, HorizontalAlignment.Left)
                .Add("Status", -2, HorizontalAlignment.Left)
                .Add("File", -2, HorizontalAlignment.Left)
                .Add("RaceID", -2, HorizontalAlignment.Right)
                .Add("", -2, HorizontalAlignment.Left)
            End With
        End With
        FavToControl()
    End Sub
    Private Sub FavToControl()
        With lvControl
            .Items.Clear()
            Dim lvi As ListViewItem
            Dim RaceID_Index As Integer
            ' FavCheck is rebuilt with one entry per favorite at the same index as its list row.
            ReDim FavCheck(nFav - 1)
            For i As Integer = 0 To nFav - 1
                lvi = .Items.Add(CStr(i + 1))
                FavCheck(i).No = i
                lvi.SubItems.Add(Favo(i).Pilot)
                FavCheck(i).Pilot = Favo(i).Pilot
                lvi.SubItems.Add(Favo(i).CN)
                FavCheck(i).CN = Favo(i).CN
                lvi.SubItems.Add(Favo(i).RN)
                FavCheck(i).RN = Favo(i).RN
                lvi.SubItems.Add(Favo(i).Status)
                FavCheck(i).Status = Favo(i).Status
                lvi.SubItems.Add(Favo(i).Dat)
                FavCheck(i).File = Favo(i).Dat

                If Not IsNothing(Favo(i).FPL) Then

                    With Favo(i)

                        RaceID_Index = 0

                        ' Scanning backward means the last RaceID line in the flight plan is the
                        ' one used.
                        For j As Integer = .FPL.Length - 1 To 0 Step -1
                            If .FPL(j).StartsWith("RaceID=") Then
                                RaceID_Index = j
                                Exit For
                            End If
                        Next

                        ' Index 0 serves as the not-found mark, so a RaceID line at index 0 is
                        ' also reported as "Not found".
                        If RaceID_Index = 0 Then
                            FavCheck(i).RaceID = "Not found"
                        Else
                            ' Substring(7) drops the "RaceID=" prefix, so "RaceID=4711" gives
                            ' "4711".
                            FavCheck(i).RaceID = .FPL(RaceID_Index).Substring(7)
                            lvi.SubItems.Add(FavCheck(i).RaceID)
                        End If

                    End With
                Else
                    lvi.SubItems.Add("")
                End If

            Next i
            Dim Farbe As Color = Color.Cyan
            Dim NameFarbe As String = "Cyan"
            Dim FarbeXY As Boolean = False

            ' Neighbouring rows with the same CN are colored, and the color switches after each
            ' run. Example CNs A,A,B,C,C: rows 0 and 1 cyan, row 2 plain, rows 3 and 4 yellow.
            For i As Integer = 1 To nFav - 1
                If FavCheck(i).CN = FavCheck(i - 1).CN Then
                    lvControl.Items(i).BackColor = Farbe
                    lvControl.Items(i - 1).BackColor = Farbe
                    FarbeXY = True
                Else
                    If FarbeXY Then
                        FarbeXY = False
                        If NameFarbe = "Cyan" Then
                            Farbe = Color.Yellow
                            NameFarbe = ""
                        Else
                            Farbe = Color.Cyan
                            NameFarbe = "Cyan"
                        End If
                    End If
                End If

            Next

            CSV_RaceID()
        End With

    End Sub
    ''' <summary>
    ''' Gives each CSV file one RaceID: the most frequent RaceID among the IGC entries of pilots
    ''' (same CN and RN) found in that file.
    ''' </summary>
    Private Sub CSV_RaceID()
        ReDim CSVID(0)
        Dim Cn, Rn, FileID, ss As String
        For i As Integer = 0 To FavCheck.Length - 1
            ss = FavCheck(i).File.ToUpper
            If ss.IndexOf(".CSV") > -1 Then
                Dim Found As Boolean = False
                For j As Integer = 0 To CSVID.Length - 1
                    If CSVID(j).Dat = ss Then Found = True : Exit For
                Next
                If Not Found Then
                    ' A fresh CSVID slot holds Nothing, which equals "" in a VB string comparison,
                    ' so the first distinct file goes into slot 0.
                    If CSVID(0).Dat = "" Then
                        CSVID(0).Dat = ss
                    Else
                        ReDim Preserve CSVID(CSVID.Length)
                        CSVID(CSVID.Length - 1).Dat = ss
                    End If
                End If
            End If
        Next
        If IsNothing(CSVID(0).Dat) Then
            txtFileRaceID.Text = "No CSV-File found!"
            Exit Sub
        End If

        Dim RaceID(nFav) As Long
        Dim ri As Integer = -1
        For FileNr As Integer = 0 To CSVID.Length - 1
            ss = CSVID(FileNr).Dat
            For CN_RN As Integer = 0 To nFav - 1
                If ss.ToUpper = FavCheck(CN_RN).File.ToUpper Then
                    Cn = FavCheck(CN_RN).CN
                    Rn = FavCheck(CN_RN).RN
                    For j As Integer = 0 To nFav - 1
                        ' Only IGC entries of the same pilot add a RaceID; Val gives 0 for text
                        ' such as "Not found".
                        If Cn = FavCheck(j).CN And Rn = FavCheck(j).RN And FavCheck(j).File.ToUpper.IndexOf(".IGC") > -1 Then
                            ri = ri + 1
                            RaceID(ri) = Val(FavCheck(j).RaceID)
                        End If
                    Next
                End If
            Next
            ' A file with no matching IGC entry keeps ID 0.
            If ri > -1 Then CSVID(FileNr).ID = IDinF(RaceID, ri)
            ' The counter is reset because the RaceID array is reused for the next file.
            ri = -1
        Next
        Dim Report As String = ""
        For j As Integer = 0 To CSVID.Length - 1
            Report = Report & CSVID(j).Dat & " => " & CSVID(j).ID & vbCrLf
        Next
        txtFileRaceID.Text = Report
        ' Every entry from a CSV file receives that file's ID, both in FavCheck and in list column
        ' 6.
        For i As Integer = 0 To CSVID.Length - 1
            For k As Integer = 0 To nFav - 1
                If FavCheck(k).File.ToUpper = CSVID(i).Dat.ToUpper Then
                    FavCheck(k).RaceID = CSVID(i).ID
                    lvControl.Items(k).SubItems(6).Text = CSVID(i).ID.ToString
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Returns the most frequent value in F(0..nF). Each pass takes F(0) as a candidate, counts it
    ''' and removes all its copies, until nothing is left. Example F = {5,7,5}: 5 counts 2, 7 counts
    ''' 1, so 5 is returned. F is emptied in the process.
    ''' </summary>
    Private Function IDinF(ByVal F() As Long, ByVal nF As Integer) As Long
        Dim ZeroF(nFav) As Long
        Dim j As Integer
        Dim zeroFm(nFav) As Integer
        Dim ZeroFi As Integer = 0
        Do
            ZeroF(ZeroFi) = F(0)
            j = 0
            Do
                If F(j) = ZeroF(ZeroFi) Then
                    zeroFm(ZeroFi) += 1
                    ' Removing an element shifts the rest left, so j stays put to test the value
                    ' that moved into its place.
                    For i As Integer = j To nF - 1
                        F(i) = F(i + 1)
                    Next
                    nF -= 1
                Else
                    j += 1
                End If
                If j > nF Then Exit Do
            Loop
            If nF > -1 Then
                ZeroFi += 1
            Else
                Exit Do
            End If
        Loop
        Dim FI As Integer = 0
        Dim MI As Integer = 0
        ' Only a strictly higher count wins, so on a tie the first candidate found is returned.
        For i As Integer = 0 To ZeroFi
            If zeroFm(i) > MI Then
                FI = i
                MI = zeroFm(i)
            End If
        Next
        Return ZeroF(FI)
    End Function
    Private Sub btnRemoveCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveCSV.Click
        RemoveCSV()
    End Sub
    ''' <summary>
    ''' Removes each CSV entry whose neighbouring IGC entry of the same pilot passes Check_CSVIGC,
    ''' unless that pilot has more than two entries in a row.
    ''' </summary>
    Private Sub RemoveCSV()
        'Mit lvTab remove durchführen
        Dim AccessMerge As Boolean
        Dim eq As EventArgs
        Dim RM(nFav), RMi, j, k, TxtPos As Integer
        Dim FavCount As Integer
        Dim Multiple As Boolean
        Dim TmpMulti As Integer
        Dim AktSS As String
        RMi = 0 'RMi merkt sich die Anzahl der zu löschenden Favoriten
        TmpMulti = -1
        For i As Integer = 0 To nFav - 1
            Multiple = MultiplePilot(i)
            If Multiple Then
                ' A "Multiple" line is added when both CN and RN differ from the last multiple
                ' entry seen.
                If TmpMulti > -1 AndAlso Not FavCheck(i).CN = FavCheck(TmpMulti).CN AndAlso Not FavCheck(i).RN = FavCheck(TmpMulti).RN Then
                    txtFileRaceID.Text = txtFileRaceID.Text & FavCheck(i).Pilot & ": Multiple" & vbCrLf
                End If
                TmpMulti = i
            End If
            If Not Multiple AndAlso FavCheck(i).File.ToUpper.IndexOf(".CSV") > -1 Then
                AccessMerge = False
                ' The next row is checked first; the previous row is used only when the next row
                ' is another pilot.
                If i + 1 <= nFav - 1 AndAlso FavCheck(i).CN = FavCheck(i + 1).CN AndAlso FavCheck(i).RN = FavCheck(i + 1).RN Then
                    If FavCheck(i + 1).File.ToUpper.IndexOf(".IGC") > -1 Then
                        AccessMerge = Check_CSVIGC(i, i + 1)
                    End If
                ElseIf i - 1 >= 0 AndAlso FavCheck(i).CN = FavCheck(i - 1).CN AndAlso FavCheck(i).RN = FavCheck(i - 1).RN Then
                    If FavCheck(i - 1).File.ToUpper.IndexOf(".IGC") > -1 Then
                        AccessMerge = Check_CSVIGC(i, i - 1)
                    End If
                End If
                If AccessMerge Then
                    RM(RMi) = i
                    RMi = RMi + 1
                End If
            End If
        Next
        AktSS = txtFileRaceID.Text
        eq = Nothing
        FavCount = nFav
        ' Going from the highest marked index down keeps the lower marked indices valid while rows
        ' are removed.
        For i As Integer = RMi - 1 To 0 Step -1
            ' Only the marked row may be selected, or the user's selection is removed as well.
            lvTab.SelectedItems.Clear() : lvControl.SelectedItems.Clear()
            lvTab.Items(RM(i)).Selected = True
            btnRemove_Click(Me, eq)
            lvControl.Items(RM(i)).Selected = True
            ' With the selection just cleared, this index equals RM(i).
            TxtPos = lvControl.SelectedIndices(0)
            lvControl.Items.RemoveAt(TxtPos)
        Next
        ' FavCheck is closed up the same way; FavCount is its logical length, and the array keeps
        ' its size.
        For i As Integer = RMi - 1 To 0 Step -1
            j = RM(i)
            For k = j To FavCount - 2
                FavCheck(k) = FavCheck(k + 1)
            Next
            FavCount = FavCount - 1
        Next
        txtFileRaceID.Text = AktSS
    End Sub
    ''' <summary>
    ''' Counts the unbroken run of rows with the same CN and RN around row i; more than two means
    ''' more than a single CSV/IGC pair, e.g. a run of three returns True.
    ''' </summary>
    Private Function MultiplePilot(ByVal i As Integer) As Boolean
        Dim nSame As Integer = 1
        Dim j As Integer = i + 1
        While j <= nFav - 1 AndAlso FavCheck(i).CN = FavCheck(j).CN AndAlso FavCheck(i).RN = FavCheck(j).RN
            nSame = nSame + 1
            j = j + 1
        End While
        j = i - 1
        While j >= 0 AndAlso FavCheck(i).CN = FavCheck(j).CN AndAlso FavCheck(i).RN = FavCheck(j).RN
            nSame = nSame + 1
            j = j - 1
        End While
        If nSame > 2 Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
