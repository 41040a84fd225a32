' Builds one results entry for a flight, either by reading an IGC file or from values passed in
' directly. The file constructor first builds a Track over the file with FromFav set, so the track
' is timed and scored with the favourite task settings, and copies its summary figures into Data.
' It then rereads the same file as text, in a fixed order: the second line, the H header lines,
' the consecutive LCONFPL lines into FPL, and then every LCONFlightInfo line up to the end of the
' file. OK becomes True only when that read finishes. Every early exit after the track check adds
' its reason to Remark.
Imports System.IO

Public Class Favorite
    ''' <summary>
    ''' Figures copied from the track's GlDat. Data.Dist is the track's own distance, which replaces
    ''' the file's DistanceFlown in some cases.
    ''' </summary>
    Structure TData
        Dim Dist As Single
        Dim Time As Long
        Dim Speed, mCR, mGN, mIAS, Vmet As Single
        Dim DeltaGN As Single
        Dim nLift, AltLift As Single
        Dim DGN_Dist As Single
        Dim Detour As Single
        Dim Start As Long
    End Structure
    Public PfadDat, Dat As String
    Public OK As Boolean, CN, RN, Pilot, Plane As String
    Public Dist As Single, TaskStart As String, Zeit As String, Speed As Single, Penal As Integer, Finish As Boolean, Status As String, Points As Integer, TeamScore As Integer, Team As String, Index As String, Remark As String
    Public FPL() As String, CheckPassed As Boolean
    Public Data As TData
    Private Declare Ansi Function Vali Lib "ValiCon.dll" Alias "Validate" (ByRef Datei As String) As Byte
    Public Sub New(ByVal PfadDatei As String)
        Dim inf As New FileInfo(PfadDatei), s, ss() As String, KeyPos, nFPL, TimePos, StartPos, StatusPos, DistPos, PenalPos, ValPos As Integer
        OK = False

        Index = 100

        ' FromFav makes the Track constructor use FavTask and FavMinTime instead of the main
        ' window's task. IGCCorrupt is cleared here because Track only ever sets it. Both flags
        ' must be set before the Track is built.
        FromFav = True
        IGCCorrupt = False

        ' Passing -1 as the track number marks this track as a favourite.
        Dim Trk As New Track(PfadDatei, winIGC, -1)
        If IGCCorrupt Then
            MessageBox.Show("'" & inf.Name & "' is corrupt or not a CondorIGC!")
            Exit Sub
        End If
        With Trk
            With Trk.GlDat
                Data.Dist = .Dist : Data.Time = .Time : Data.Speed = .speed
                Data.mCR = .mCR : Data.mGN = .mGN : Data.mIAS = .mIAS : Data.Vmet = .Vmet
                Data.DeltaGN = .DeltaGN : Data.AltLift = .AltLift : Data.nLift = .nLift
                Data.DGN_Dist = .DGN_Dist : Data.Detour = .Detour : Data.Start = .Start
            End With
            FromFav = False

            Dat = inf.Name : Remark = Dat & ": "
            PfadDat = PfadDatei
            Dim sr = New IO.StreamReader(inf.FullName)
            ' The first line is skipped, and the second line must match this exact text.
            s = sr.ReadLine() : s = sr.ReadLine()
            If s <> "HFFXA050" Then
                MessageBox.Show("Corrupt file format! Only Condor IGC-files are accepted!")
                sr.Close() : Remark &= "No Condor IGC-file!" : Exit Sub
            End If
            Do
                s = sr.ReadLine()
                If IsNothing(s) Then
                    sr.Close() : Remark &= "No Header information (Pilot, Glider, CN) found!" : Exit Sub
                End If
                If s.StartsWith("H") Then
                    KeyPos = s.IndexOf("PILOT:") : If KeyPos <> -1 Then Pilot = s.Substring(KeyPos + 6)
                    KeyPos = s.IndexOf("GLIDERTYPE:") : If KeyPos <> -1 Then Plane = s.Substring(KeyPos + 11)
                    KeyPos = s.IndexOf("GLIDERID:") : If KeyPos <> -1 Then RN = s.Substring(KeyPos + 9)
                    ' The Exit Do belongs to the single-line If, so the header loop ends only at
                    ' COMPETITIONID. H fields that come after that line are never read, and a file
                    ' without COMPETITIONID runs to its end and exits.
                    KeyPos = s.IndexOf("COMPETITIONID:") : If KeyPos <> -1 Then CN = s.Substring(KeyPos + 14) : Exit Do
                End If
            Loop
            Do
                s = sr.ReadLine()
                If IsNothing(s) Then
                    sr.Close() : Remark &= "No Flighplan found!"
                    MessageBox.Show("'" & Dat & "' contains no flightplan!")
                    Exit Sub
                End If
                If s.StartsWith("LCONFPL") Then Exit Do
            Loop
            ' s already holds the first LCONFPL line found by the previous loop. Each consecutive
            ' plan line is stored without its 7-character prefix, as "key=value". The first line
            ' that is not a plan line is left in s for the RaceID test.
            Do While Not IsNothing(s) AndAlso s.StartsWith("LCONFPL")
                If Not IsNothing(FPL) Then nFPL = FPL.Length Else nFPL = 0
                ReDim Preserve FPL(nFPL)
                FPL(nFPL) = s.Substring(7) : nFPL += 1
                s = sr.ReadLine()
            Loop
            ' Substring(14) drops "LCONFlightInfo" and keeps "RaceID=…"; the GhostCount line below
            ' is stored the same way.
            If Not IsNothing(s) AndAlso s.StartsWith("LCONFlightInfoRaceID") Then
                ReDim Preserve FPL(FPL.Length)
                FPL(FPL.Length - 1) = s.Substring(14)
            End If
            Do
                s = sr.ReadLine()
                If IsNothing(s) Then
                    sr.Close() : Remark &= "No FlighInfo found!" : Exit Sub
                End If
                If s.StartsWith("LCONFlightInfo") Then Exit Do
            Loop
            ' Later values depend on earlier lines. DistanceFlown reads Status, and AverageSpeed
            ' reads Zeit and Dist, so those lines must come first in the file to take effect.
            Do
                If s.StartsWith("LCONFlightInfoTaskTime=") Then
                    TimePos = s.IndexOf("=") + 1 : Zeit = s.Substring(TimePos)

                    ' For MAT with MAType 2 the task time is recomputed from Trk.Ti1. This relies on
                    ' the TaskStart line coming before TaskTime.
                    If FavTask = "MAT" AndAlso Trk.MAType = 2 Then
                        Zeit = SekToHHMMSS(Trk.Ti1 - HHMMSStoSek(TaskStart))
                    End If
                ElseIf s.StartsWith("LCONFlightInfoTaskStart=") Then
                    StartPos = s.IndexOf("=") + 1 : TaskStart = s.Substring(StartPos)
                ElseIf s.StartsWith("LCONFlightInfoPlayerStatus=") Then
                    StatusPos = s.IndexOf("=") + 1 : Status = s.Substring(StatusPos)

                    ' For MAT type 2, the status is taken from the track rather than the file: Ti1
                    ' = 0 means no finish time was found. A crash keeps its status.
                    If FavTask = "MAT" AndAlso Trk.MAType = 2 AndAlso Status <> "Crashed" Then
                        If Trk.Ti1 = 0 Then
                            Status = "Landed"
                        Else
                            Status = "Finished"
                        End If
                    End If

                    If Status = "Finished" Then
                        Finish = True
                    Else
                        Finish = False
                    End If
                ElseIf s.StartsWith("LCONFlightInfoDistanceFlown=") Then
                    DistPos = s.IndexOf("=") + 1
                    ss = s.Substring(DistPos).Split : Dist = Val(ss(0))
                    ' Nautical miles are converted with 1.851996, so "100 nm" becomes 185.2 km.
                    ' FPL records this converted value before the overrides below replace Dist.
                    If ss.Length > 1 Then If ss(1) = "nm" Then Dist = Math.Round(Dist * 1.851996, 2)
                    ReDim Preserve FPL(FPL.Length)
                    FPL(FPL.Length - 1) = "DistanceFlown=" & Dist

                    If Status <> "Finished" And Not CondorScore Then Dist = Math.Round(Data.Dist, 2)

                    ' Area tasks and MAT always score the distance the track measured.
                    If FavTask = "AAT" Or FavTask = "MAT" Then Dist = Math.Round(Data.Dist, 2)
                ElseIf s.StartsWith("LCONFlightInfoAverageSpeed=") Then
                    ValPos = s.IndexOf("=") + 1
                    ss = s.Substring(ValPos).Split : Speed = Val(ss(0))
                    If ss.Length > 1 Then If ss(1) = "kts" Then Speed = Math.Round(Speed * 1.851996, 2)
                    ReDim Preserve FPL(FPL.Length)
                    FPL(FPL.Length - 1) = "AverageSpeed=" & Speed

                    ' Area tasks and MAT recompute speed from Dist over the task time, but never
                    ' over less than FavMinTime. For example, 200 km flown in 01:30:00 with a
                    ' minimum time of 02:00:00 gives 200 / 7200 * 3600 = 100 km/h, not 133.33.
                    If FavTask = "AAT" Or FavTask = "MAT" Then
                        If HHMMSStoSek(Zeit) < HHMMSStoSek(FavMinTime) Then
                            Speed = Dist / HHMMSStoSek(FavMinTime) * 3600
                        Else
                            Speed = Dist / HHMMSStoSek(Zeit) * 3600
                        End If
                    End If

                ElseIf s.StartsWith("LCONFlightInfoPenaltyPoints=") Then
                    PenalPos = s.IndexOf("=") + 1 : Penal = Val(s.Substring(PenalPos))
                ElseIf s.StartsWith("LCONFlightInfoFinished=") Then
                    ValPos = s.IndexOf("=") + 1
                    ' Whichever of PlayerStatus or Finished comes later in the file decides Finish
                    ' and Status.
                    If CDbl(s.Substring(ValPos)) = 1 Then
                        Finish = True
                    Else
                        Finish = False
                    End If
                    If Finish Then Status = "Finished" Else Status = "No finish"
                ElseIf s.StartsWith("LCONFlightInfoGhostCount=") Then
                    ReDim Preserve FPL(FPL.Length)
                    FPL(FPL.Length - 1) = s.Substring(14)
                End If

                s = sr.ReadLine()
                If IsNothing(s) Then Exit Do
            Loop
            sr.Close()
            ' Any flight not marked finished scores a speed of 0.
            If Finish = False Then Speed = 0
            OK = True
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds an entry from values already scored, without reading a file, so Data and FPL stay
    ''' empty. An empty TeamscoreP counts as 0; any other text is converted to Integer implicitly
    ''' and throws if it is not numeric.
    ''' </summary>
    Public Sub New(ByVal CNr As String, ByVal RNr As String, ByVal PilotNa As String, ByVal Glider As String, ByVal Distance As Single, ByVal TaskZeit As String, ByVal Geschw As Single, ByVal Penalty As Integer, ByVal Pts As Integer, ByVal StatusFlight As String, ByVal TeamscoreP As String, ByVal TeamP As String)
        CN = CNr : Pilot = PilotNa : Plane = Glider : Dist = Distance : Zeit = TaskZeit : Speed = Geschw : Penal = Penalty : Points = Pts : Status = StatusFlight
        If Status = "Finished" Then Finish = True Else Finish = False
        RN = RNr
        If TeamscoreP = "" Then TeamScore = 0 Else TeamScore = TeamscoreP
        Team = TeamP
        OK = True
    End Sub
    Private Function Vergleich(ByVal s1 As String, ByVal s2 As String) As Boolean
        If s1 = s2 Then Return True Else Return False
    End Function
End Class
