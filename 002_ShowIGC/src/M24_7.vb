' Builds and maintains a ranking of race results from the CSV reports placed in a folder. Each
' report line is filtered through the BadList checks, turned into a TBest entry and merged into
' the list B. Each finished report is then moved into a Done subfolder, so later runs skip it.
' Entries are matched per pilot by CN and RN, and Tr and TTry record which attempt is kept and how
' many were counted, limited by MaxTry. A negative penalty factor switches from ranking by
' TBest.CompareTo to point scoring, where each report rescores the stored and new entries and B is
' sorted by points. The constructor loads the existing ranking file into B before Calculate merges
' into it, and the ranking is then rewritten as CSV and, if enabled, as an HTML table.
Imports System.IO
Public Class M24_7

    ''' <summary>
    ''' One row of the ranking, read from a report line or from the stored ranking file. Tr is the
    ''' attempt whose result is kept and TTry the number of attempts counted so far. Handikap is
    ''' filled only in point scoring and by ReadBestDat.
    ''' </summary>
    Public Structure TBest
        Implements IComparable
        Public Rank As Integer
        Public Status As String
        Public Na As String
        Public CN As String
        Public RN As String
        Public Plane As String
        Public Dist As Double
        Public TimePenalty As String
        Public Zeit As Date
        Public Speed As Double
        Public Points As Double
        Public Tr As Integer
        Public TTry As Integer
        Public Datum As Date
        Public MaxTry As Integer
        Public Handikap As Double
        Public ScorePts As Boolean

        ''' <summary>
        ''' Returns 1 when this entry ranks ahead of obj and -1 otherwise, even for equal values, so
        ''' a tie never counts as an improvement. Finished ranks ahead of every other status. Landed
        ''' ranks ahead of all statuses but Finished and Landed. Crashed and Racing rank behind any
        ''' status but each other. Finishers compare by speed, the rest by distance, and only with
        ''' ScorePts set are both sides multiplied by Handikap: speed 100 at 0.9 gives 90 and loses
        ''' to 95 at 1.0. Any other status of this entry returns 0.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Dim entry As TBest

            entry = CType(obj, TBest)

            If Me.Status = "Finished" Then
                If entry.Status <> "Finished" Then
                    Return 1
                Else
                    If Me.ScorePts Then
                        If Me.Speed * Me.Handikap > entry.Speed * entry.Handikap Then
                            Return 1
                        Else
                            Return -1
                        End If
                    Else
                        If Me.Speed > entry.Speed Then
                            Return 1
                        Else
                            Return -1
                        End If
                    End If
                End If
            ElseIf Me.Status = "Landed" Then
                If entry.Status = "Finished" Then
                    Return -1
                ElseIf entry.Status = "Landed" Then
                    If Me.ScorePts Then
                        If Me.Dist * Me.Handikap > entry.Dist * entry.Handikap Then
                            Return 1
                        Else
                            Return -1
                        End If
                    Else
                        If Me.Dist > entry.Dist Then
                            Return 1
                        Else
                            Return -1
                        End If
                    End If
                Else
                    Return 1
                End If
            ElseIf Me.Status = "Crashed" OrElse Me.Status = "Racing" Then
                If entry.Status <> "Crashed" AndAlso entry.Status <> "Racing" Then
                    Return -1
                Else
                    If Me.ScorePts Then
                        If Me.Dist * Me.Handikap > entry.Dist * entry.Handikap Then
                            Return 1
                        Else
                            Return -1
                        End If
                    Else
                        If Me.Dist > entry.Dist Then
                            Return 1
                        Else
                            Return -1
                        End If
                    End If
                End If
            Else
                Return 0 ' dead takeoffs in die Bestenlisten!
            End If
        End Function
    End Structure

    ''' <summary>
    ''' Folder scanned for reports; the ranking file, the HTML file and the Done subfolder live
    ''' inside it.
    ''' </summary>
    Public Folder As String
    ''' <summary>
    ''' Path of the report being read; MatchPilot and MatchBadLists write it and its creation time
    ''' into the BadList protocol.
    ''' </summary>
    Private Datei As String

    ''' <summary>
    ''' File name of the ranking inside Folder; a CSV whose path ends with this name is skipped as a
    ''' report.
    ''' </summary>
    Private BestDat As String
    Private MaxTry As Integer
    ''' <summary>
    ''' Factor applied to each report's penalty value in time-penalty mode; a negative value selects
    ''' point scoring.
    ''' </summary>
    Private PenFaktor As Integer
    Public ScorePoints As Boolean
    ''' <summary>
    ''' Vmax, Dmax, n, n2 and arLink hold the state of the report being scored in CalculatePoints
    ''' and are rebuilt for each report.
    ''' </summary>
    Private Vmax, Dmax As Double
    Private n As Integer
    Private n2 As Double
    ''' <summary>
    ''' One slot per accepted line of the current report: the index of that pilot's entry in B, -1
    ''' for a pilot not yet in B, or -2 for a pilot who has reached MaxTry.
    ''' </summary>
    Private arLink() As Integer
    Private HTM As Boolean
    Private HTMComment As String

    ''' <summary>
    ''' TBest is a structure, so reading an item gives a copy, and every change is written back with
    ''' B(i) = ... .
    ''' </summary>
    Public B As New ArrayList()
    ''' <summary>
    ''' ScorePoints is set before ReadBestDat, which checks the stored header against the mode, and
    ''' Done is created before Calculate moves reports into it.
    ''' </summary>
    Sub New(ByVal mFolder As String, ByVal BestDatei As String, ByVal MaxTr As Integer, ByVal PenF As Integer)

        If PenF < 0 Then ScorePoints = True Else ScorePoints = False

        Folder = mFolder
        BestDat = BestDatei
        MaxTry = MaxTr
        PenFaktor = PenF
        B.Clear()
        If File.Exists(Folder & "\" & BestDat) Then ReadBestDat(Folder & "\" & BestDat)
        If Not Directory.Exists(Folder & "\Done") Then Directory.CreateDirectory(Folder & "\Done")
        HTM = Watch.HTM
        HTMComment = Watch.HTMComment

        Calculate()
    End Sub

    ''' <summary>
    ''' Time-penalty ranking: merges each accepted report line into B so that B stays ordered best
    ''' first by CompareTo, moves each report to Done and rewrites the ranking file. The mode is
    ''' taken again from Watch.PenFaktor, and point scoring hands over to CalculatePoints.
    ''' </summary>
    Sub Calculate()
        If Watch.PenFaktor < 0 Then ScorePoints = True Else ScorePoints = False

        If ScorePoints Then
            CalculatePoints()
            Exit Sub
        End If

        Dim sr As StreamReader

        If Not Directory.Exists(Folder) Then
            MessageBox.Show(Folder & " doesn't exist!")
            Exit Sub
        End If
        Dim csvFiles() As String = Directory.GetFiles(Folder, "*.csv")
        Dim CrDat As Date
        If csvFiles.Length = 0 Then Exit Sub
        Dim line As String
        Dim zeile() As String
        Dim entry As TBest
        Dim index, m, mal As Integer
        Dim tn As Date
        Dim Handikap As Double
        Dim st As String
        Dim sw As StreamWriter
        Dim fi As FileInfo

        For mal = 0 To csvFiles.Length - 1
            Datei = csvFiles(mal)
            ' The ranking file itself is no report.
            If Datei.Substring(Datei.Length - BestDat.Length) = BestDat Then Continue For

            ' The report's creation time becomes the entry's DateTime column.
            CrDat = File.GetCreationTimeUtc(Datei)
            sr = New StreamReader(Datei)
            ' The first line is a header and is skipped.
            line = sr.ReadLine()

            Do
                line = sr.ReadLine()
                ' A blank line ends the report just as the end of the file does.
                If IsNothing(line) OrElse line = "" Then Exit Do
                If MatchBadLists(line) Then
                    Continue Do
                End If

                ' Fields are split on plain commas: 1 status, 2 pilot, 3 CN, 4 RN, 5 plane, 6
                ' distance, 7 time, 9 penalty.
                zeile = line.Split(",")
                entry.ScorePts = False
                entry.Status = zeile(1)
                entry.Na = zeile(2)
                entry.CN = zeile(3)
                If Not MatchPilot(entry.CN, entry.Na, line) Then
                    Continue Do
                End If
                entry.RN = zeile(4)
                entry.Plane = zeile(5)
                ' Handikap turns the plane index into a factor; an index of 110 gives 100/110, about
                ' 0.909. It scales distance for non-finishers and speed for finishers.
                If Watch.Index Then Handikap = 100 / PlaneIndex(entry.Plane) Else Handikap = 1

                entry.Dist = Val(ToNumber(zeile(6)))
                ' Only non-finishers get a scaled distance; finishers keep the real distance for
                ' the speed and get a scaled speed instead.
                If entry.Status <> "Finished" Then entry.Dist *= Handikap
                ' Rounds half up to one decimal: 123.46 becomes 1235.1, truncated to 1235, so
                ' 123.5 km.
                entry.Dist = Fix(entry.Dist * 10 + 0.5) / 10
                ' The penalty value is multiplied by PenFaktor and kept as text: a value of 30
                ' with PenFaktor 2 becomes "60", added below as seconds to the flight time.
                entry.TimePenalty = CStr(Val(ToNumber(zeile(9))) * PenFaktor)
                If entry.Status = "Finished" Then
                    tn = zeile(7)
                    entry.Zeit = tn.AddSeconds(entry.TimePenalty)
                    ' Speed is distance over hours, kept to two decimals: 150 km in 1:30:00 gives
                    ' 150 / 1.5 = 100 km/h. Only the hour, minute and second of Zeit count as the
                    ' duration.
                    entry.Speed = CInt(entry.Dist / (entry.Zeit.Hour + entry.Zeit.Minute / 60 + entry.Zeit.Second / 3600) * 100) / 100
                    entry.Speed *= Handikap
                    entry.Speed = Fix(entry.Speed * 100 + 0.5) / 100
                End If
                entry.Datum = CrDat
                entry.Tr = 0
                entry.MaxTry = MaxTry


                ' The first accepted line starts the list as attempt 1 of 1.
                If B.Count = 0 Then
                    entry.Tr = 1
                    entry.TTry = 1
                    B.Add(entry)

                Else

                    index = -1
                    Dim Done As Boolean = False
                    Dim Changed As Boolean = False

                    ' Looks for this pilot's stored entry by CN and RN. A better result replaces
                    ' it only while the stored TTry is below MaxTry, and the result becomes
                    ' attempt TTry + 1; otherwise the stored entry stays and only its count grows.
                    ' With MaxTry 3 and TTry 2, a better flight is kept as 3 of 3, and any later
                    ' flight only raises the count to 4.
                    For i As Integer = 0 To B.Count - 1
                        Dim best As TBest = B(i)
                        If entry.CN = best.CN And entry.RN = best.RN Then
                            Changed = True
                            If entry.CompareTo(best) = 1 AndAlso best.TTry < MaxTry Then
                                index = i
                                entry.Tr = best.TTry + 1
                                entry.TTry = entry.Tr
                                Done = True
                            Else
                                best.TTry += 1
                                B(i) = best
                            End If
                            Exit For
                        End If
                    Next

                    ' A pilot not found in B enters as attempt 1 of 1.
                    If Not Changed Then
                        entry.Tr = 1
                        entry.TTry = 1
                        Done = True
                    End If
                    If Done Then
                        ' The replaced entry is removed first so the new entry is not placed
                        ' relative to it.
                        If index > -1 Then B.RemoveAt(index)
                        index = -1
                        ' Inserts before the first entry this one beats, which keeps B ordered
                        ' best first; an entry that beats none goes to the end.
                        For m = 0 To B.Count - 1
                            Dim best As TBest = B(m)
                            If entry.CompareTo(best) = 1 Then
                                B.Insert(m, entry)
                                index = m
                                Exit For
                            End If
                        Next
                        If index = -1 Then B.Add(entry)
                    End If
                End If
            Loop
            ' The reader is closed before the report is moved to Done.
            sr.Close()
            fi = New FileInfo(csvFiles(mal))
            File.Move(csvFiles(mal), Folder & "\Done\" & fi.Name)
        Next
        ' The whole ranking is rewritten from B in 12 columns, the count ReadBestDat expects in
        ' this mode.
        sw = New StreamWriter(Folder & "\" & BestDat)
        sw.WriteLine("Rank,Status,Pilot,CN,RN,Plane,Dist,TimePenalty,Time, Speed, Try,DateTime")
        Dim e As TBest
        For i As Integer = 0 To B.Count - 1
            e = B(i)
            If e.Status = "Finished" Then
                e.Speed = Fix(e.Speed * 100 + 0.5) / 100
            End If
            st = CStr(i + 1) & "," & e.Status & "," & e.Na & "," & e.CN & "," & e.RN & "," & e.Plane
            ' Invariant culture keeps a decimal point in the distance whatever the system locale.
            st = st & "," & e.Dist.ToString(" 0.0", Globalization.CultureInfo.InvariantCulture) & " km,"
            If e.Status = "Finished" Then
                ' Str puts a leading space before a positive speed. The try column is written as
                ' "Tr of TTry", which ReadBestDat splits at "of".
                st = st & e.TimePenalty & "," & e.Zeit & "," & Str(e.Speed) & " km/h," & e.Tr & " of " & e.TTry & "," & e.Datum
            Else
                ' Non-finishers leave time and speed empty but keep the commas, so later columns
                ' stay at the same positions.
                st = st & e.TimePenalty & ",,," & e.Tr & " of " & e.TTry & "," & e.Datum
            End If
            sw.WriteLine(st)
        Next
        sw.Close()
    End Sub

    ''' <summary>
    ''' Returns a plane's index from a list of "name,index" lines. The list is loaded on the first
    ''' call and kept in the Static arrays, so a later change of Watch.AllIndex does not reload it.
    ''' </summary>
    Private Function PlaneIndex(ByVal Plane As String) As Double
        Static Planes() As String
        Static Index() As Integer
        Dim sr As StreamReader
        Dim ind As Integer
        Dim st, DFile As String

        If Watch.AllIndex Then DFile = "AllPlaneIndices.txt" Else DFile = "PlaneIndices.txt"

        If IsNothing(Planes) Then
            ReDim Planes(0)
            ReDim Index(0)
            sr = New StreamReader(CondorPath & "\" & DFile)
            Do While Not sr.EndOfStream
                st = sr.ReadLine()
                ind = st.IndexOf(",")
                Dim x As Integer
                ' After ReDim the single slot is still Nothing, so the first line fills slot 0 and
                ' each later line grows both arrays by one.
                If Not IsNothing(Planes(0)) Then x = Planes.Length Else x = 0
                ReDim Preserve Planes(x), Index(x)
                Planes(x) = st.Substring(0, ind)
                Index(x) = CInt(st.Substring(ind + 1))
            Loop
            sr.Close()
        End If
        ' Names must match exactly, including case.
        For i% = 0 To Planes.Length - 1
            If Plane = Planes(i) Then
                Return Index(i)
            End If
        Next
        MessageBox.Show(Plane & " does not exist in " & DFile & "!")
        ' An unknown plane counts with index 100 (factor 1), as the Favorites scoring sets it.
        Return 100
    End Function

    ''' <summary>
    ''' Point scoring: for each report, collects the accepted lines, links them to B, derives Vmax,
    ''' Dmax, n and n2, and rescores the stored entries and the new lines on that scale. It then
    ''' keeps for each pilot the result with more points. After all reports B is sorted by points
    ''' and written by WriteBestDat.
    ''' </summary>
    Sub CalculatePoints()
        If Not Directory.Exists(Folder) Then
            MessageBox.Show(Folder & " doesn't exist!")
            Exit Sub
        End If

        Dim sr As StreamReader
        Dim csvFiles() As String = Directory.GetFiles(Folder, "*.csv")
        Dim CrDat As Date
        If csvFiles.Length = 0 Then Exit Sub
        Dim line As String
        Dim zeile() As String
        Dim entry As TBest
        Dim best As TBest
        Dim ar As ArrayList
        Dim index, mal As Integer
        Dim d, w, maxPts As Double
        Dim fi As FileInfo

        For mal = 0 To csvFiles.Length - 1
            ar = New ArrayList()
            Datei = csvFiles(mal)

            If Datei.Substring(Datei.Length - BestDat.Length) = BestDat Then Continue For
            CrDat = File.GetCreationTimeUtc(Datei)
            sr = New StreamReader(Datei)
            line = sr.ReadLine()

            Do
                line = sr.ReadLine()
                If IsNothing(line) OrElse line = "" Then Exit Do
                If MatchBadLists(line) Then
                    Continue Do
                End If
                zeile = line.Split(",")
                ' Each line starts from an empty entry, so a non-finisher keeps no speed of the
                ' line before.
                entry = New TBest
                entry.ScorePts = True
                entry.Status = zeile(1)
                entry.Na = zeile(2)
                entry.CN = zeile(3)
                If Not MatchPilot(entry.CN, entry.Na, line) Then
                    Continue Do
                End If
                entry.RN = zeile(4)
                entry.Plane = zeile(5)
                ' The factor is stored on the entry and applied in the maxima and point formulas,
                ' not to the stored speed or distance.
                If Watch.Index Then entry.Handikap = 100 / PlaneIndex(entry.Plane) Else entry.Handikap = 1
                entry.Dist = Val(ToNumber(zeile(6)))
                ' Penalty points are rounded to whole numbers and stored as text; they are
                ' subtracted from the score further down.
                entry.TimePenalty = DblRunden(Val(ToNumber(zeile(9))), 0)
                If entry.Status = "Finished" Then
                    entry.Zeit = zeile(7)
                    entry.Speed = CInt(entry.Dist / (entry.Zeit.Hour + entry.Zeit.Minute / 60 + entry.Zeit.Second / 3600) * 100) / 100
                End If
                entry.Points = Val(ToNumber(zeile(10)))
                entry.Datum = CrDat
                entry.Tr = 0
                entry.MaxTry = MaxTry
                ar.Add(entry)
            Loop
            sr.Close()

            ' All links are taken before B changes. The loop below only appends to B or replaces
            ' items in place, so the stored indices stay valid. An empty report gives an empty
            ' array.
            ReDim arLink(ar.Count - 1)
            For ii As Integer = 0 To ar.Count - 1
                arLink(ii) = CinB(ar, ii)
            Next
            ' The maxima start from the stored entries, each scaled by its own Handikap.
            Vmax = 0
            Dmax = 0
            For i As Integer = 0 To B.Count - 1
                w = CType(B(i), TBest).Speed * CType(B(i), TBest).Handikap
                d = CType(B(i), TBest).Dist * CType(B(i), TBest).Handikap
                If w > Vmax Then Vmax = w
                If d > Dmax Then Dmax = d
            Next

            For ii As Integer = 0 To arLink.Length - 1
                entry = ar(ii)
                ' The condition amounts to arLink = -2: lines of pilots at the try limit do not
                ' raise the maxima.
                If arLink(ii) <> -1 AndAlso arLink(ii) = -2 Then
                Else
                    If entry.Speed * entry.Handikap > Vmax Then Vmax = entry.Speed * entry.Handikap
                    If entry.Dist * entry.Handikap > Dmax Then Dmax = entry.Dist * entry.Handikap
                End If
            Next

            ' n counts all pilots in the ranking after this report: the stored ones plus each new
            ' pilot.
            n = B.Count
            n2 = 0 ' nach der Definition der normal finishers müssen alle die bei 20.4.2016 in der Bestenliste drin sind dazugerechnet werden.
            ' da aber bei Reload auch Dnf jetzt als Finishers sein können, weil die gerade was neues sind, werden alle finishers IN dem bechnung aufgenommen!
            For i As Integer = 0 To B.Count - 1
                best = B(i)
                If best.Status = "Finished" AndAlso best.Speed * best.Handikap > 2 / 3 * Vmax Then n2 += 1
            Next

            ' n2 gains one for each line that newly puts a pilot above 2/3 Vmax: a new pilot, a
            ' stored non-finisher who now finishes, or a stored finisher below the mark whose new
            ' speed is above it.
            For ii As Integer = 0 To arLink.Length - 1
                entry = ar(ii)
                If arLink(ii) = -1 Then
                    n += 1
                    If entry.Status = "Finished" AndAlso entry.Speed * entry.Handikap > 2 / 3 * Vmax Then n2 += 1
                Else
                    If arLink(ii) <> -2 Then
                        best = B(arLink(ii))
                        If entry.Status = "Finished" AndAlso best.Status <> "Finished" Then
                            If entry.Speed * entry.Handikap > 2 / 3 * Vmax Then n2 += 1
                        ElseIf entry.Status = "Finished" AndAlso best.Status = "Finished" Then
                            If best.Speed * best.Handikap <= 2 / 3 * Vmax AndAlso entry.Speed * entry.Handikap > 2 / 3 * Vmax Then n2 += 1
                        End If
                    End If
                End If
            Next
            'Punkte berechnen und eintragen
            For i As Integer = 0 To B.Count - 1
                ' Stored entries are rescored before the new lines, so both sides use the same
                ' Vmax, Dmax, n and n2 when compared below.
                entry = B(i)
                If entry.Status = "Finished" AndAlso entry.Speed * entry.Handikap > 2 / 3 * Vmax Then 'größer als 2/3 Vmax
                    ' With Vmax 120, n 10 and n2 5, a finisher at scaled speed 100 gets 1000 -
                    ' 2000 * 0.5 * 20 / 120, about 833. A finisher below 2/3 Vmax gets 1000 * (1 -
                    ' 2/3 * 0.5), about 667, and a landed pilot gets that value times his scaled
                    ' distance over Dmax.
                    entry.Points = 1000 - 2000 * n2 / n * (Vmax - entry.Speed * entry.Handikap) / Vmax 'v.Vmax; d.Dmax; t.Tmax
                Else
                    If entry.Status = "Finished" Then 'jetzt also for Finished kleiner als 2/3 Vmax
                        entry.Points = 1000 * (1 - 2 / 3 * n2 / n)
                    Else
                        If entry.Status = "Landed" Then
                            entry.Points = 1000 * (1 - 2 / 3 * n2 / n) * entry.Dist * entry.Handikap / Dmax
                        Else
                            entry.Points = 0
                        End If
                    End If
                End If
                ' Points are rounded half up to whole numbers before the penalty is subtracted.
                entry.Points = DblRunden(entry.Points, 0)
                entry.Points -= DblRunden(CDbl(ToNumber(entry.TimePenalty)), 0)
                If entry.Points < 0 Then entry.Points = 0 'Thermik und Timepenalty können ja negative Ergebnisse liefern.
                B(i) = entry
            Next
            For ii As Integer = 0 To arLink.Length - 1
                entry = ar(ii)
                ' Lines of pilots at the try limit are skipped entirely, so their stored entry and
                ' its count stay as they are.
                If arLink(ii) <> -2 Then
                    If entry.Status = "Finished" And entry.Speed * entry.Handikap > 2 / 3 * Vmax Then 'größer als 2/3 Vmax
                        entry.Points = 1000 - 2000 * n2 / n * (Vmax - entry.Speed * entry.Handikap) / Vmax 'v.Vmax; d.Dmax; t.Tmax
                    Else
                        If entry.Status = "Finished" Then 'jetzt also for Finished kleiner als 2/3 Vmax
                            entry.Points = 1000 * (1 - 2 / 3 * n2 / n)
                        Else
                            If entry.Status = "Landed" Then
                                entry.Points = 1000 * (1 - 2 / 3 * n2 / n) * entry.Dist * entry.Handikap / Dmax
                            Else
                                entry.Points = 0
                            End If
                        End If
                    End If
                    entry.Points = DblRunden(entry.Points, 0)
                    entry.Points -= DblRunden(CDbl(ToNumber(entry.TimePenalty)), 0)
                    If entry.Points < 0 Then entry.Points = 0 'Thermik und Timepenalty können ja negative Ergebnisse liefern.

                    If arLink(ii) = -1 Then ' new finish
                        entry.Tr = 1
                        entry.TTry = 1
                        B.Add(entry)
                    Else 'update
                        best = B(arLink(ii))
                        ' The stored result stays only with strictly more points; on equal points
                        ' the new line takes its place as attempt TTry + 1.
                        If best.Points > entry.Points Then
                            best.TTry += 1
                            B(arLink(ii)) = best
                        Else
                            entry.TTry = best.TTry + 1
                            entry.Tr = entry.TTry
                            B(arLink(ii)) = entry
                        End If
                    End If
                End If
            Next

            fi = New FileInfo(csvFiles(mal))
            File.Move(csvFiles(mal), Folder & "\Done\" & fi.Name)
        Next
        ' order and write bestdat
        For i As Integer = 0 To B.Count - 2
            maxPts = CType(B(i), TBest).Points
            index = i
            For jj As Integer = i + 1 To B.Count - 1
                If CType(B(jj), TBest).Points > maxPts Then
                    maxPts = CType(B(jj), TBest).Points
                    index = jj
                ElseIf CType(B(jj), TBest).Points = maxPts Then
                    If CType(B(jj), TBest).Status = "Finished" AndAlso CType(B(jj), TBest).Zeit < CType(B(index), TBest).Zeit Then
                        maxPts = CType(B(jj), TBest).Points
                        index = jj
                    ElseIf CType(B(jj), TBest).Dist > CType(B(index), TBest).Dist Then
                        maxPts = CType(B(jj), TBest).Points
                        index = jj
                    End If
                End If
            Next
            If index <> i Then
                entry = B(index)
                B(index) = B(i)
                B(i) = entry
            End If
        Next
        WriteBestDat()
    End Sub

    ''' <summary>
    ''' Rounds half up to nk decimals by shifting, adding 0.5 and truncating: 12.5 with nk 0 gives
    ''' 13.0, so 13. Fix truncates toward zero, so -2.7 gives -2.2 and then -2.
    ''' </summary>
    Private Function DblRunden(ByVal z As Double, ByVal nk As Integer) As Double
        Dim x As Double = 10 ^ nk
        z = z * x + 0.5
        Return Fix(z) / x
    End Function

    ''' <summary>
    ''' Finds the first entry in B with the same CN and RN as item j of C. It returns that index, -2
    ''' if the entry has reached MaxTry, or -1 if there is none.
    ''' </summary>
    Private Function CinB(ByVal C As ArrayList, ByVal j As Integer) As Integer
        Dim entry As TBest
        Dim best As TBest
        entry = C(j)
        For k As Integer = 0 To B.Count - 1
            best = B(k)
            If entry.CN = best.CN AndAlso entry.RN = best.RN Then
                If best.TTry >= MaxTry Then Return -2
                Return k
            End If
        Next
        Return -1
    End Function


    ''' <summary>
    ''' Returns the leading part of s that IsNumeric accepts, so a unit suffix such as " km" or " p"
    ''' is cut off before Val. Empty or Nothing gives "0". A string whose first character IsNumeric
    ''' rejects gives an empty string, which Val reads as 0.
    ''' </summary>
    Private Function ToNumber(ByVal s As String) As String
        Dim j As Integer
        If IsNothing(s) Then s = ""
        s = s.Trim()
        If s = "" Then
            s = "0"
            Return s
        End If
        ' The appended letter makes the loop reach a non-numeric prefix, so a fully numeric input
        ' is returned whole.
        s = s & "a"

        For j = 1 To s.Length
            If Not IsNumeric(s.Substring(0, j)) Then
                Return s.Substring(0, j - 1)
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Loads the stored ranking into B in file order. A 12-column header in point scoring, or a
    ''' 13-column one in time-penalty mode, ends the program. j is the column of the try field.
    ''' </summary>
    Private Sub ReadBestDat(ByVal Datei As String)
        Dim sr As New StreamReader(Datei)
        Dim entry As New TBest
        Dim j%
        Dim pos%
        Dim st$
        Dim line() As String

        st = sr.ReadLine()
        line = st.Split(",")
        If ScorePoints AndAlso line.Length = 12 Then
            MsgBox("Wrong Resultfile for Point Scoring!") : End
        ElseIf Not ScorePoints AndAlso line.Length = 13 Then
            MsgBox("Wrong Resultfile for Timepenalty Scoring!") : End
        End If

        If ScorePoints Then
            j = 11
        Else
            j = 10
        End If
        Do
            st = sr.ReadLine()
            If IsNothing(st) OrElse st = "" Then Exit Do
            line = st.Split(",")
            ' Each row starts from an empty entry, so a non-finisher keeps no speed or time of
            ' the row before.
            entry = New TBest
            entry.ScorePts = ScorePoints
            entry.Status = line(1)
            entry.Na = line(2)
            entry.CN = line(3)
            entry.RN = line(4)
            entry.Plane = line(5)
            If Watch.Index Then entry.Handikap = 100 / PlaneIndex(entry.Plane) Else entry.Handikap = 1
            entry.Dist = Val(ToNumber(line(6)))
            ' Time-penalty files hold penalty, time and speed in columns 7 to 9; point files hold
            ' time, speed, penalty and score in columns 7 to 10.
            If Not ScorePoints Then
                entry.TimePenalty = DblRunden(Val(ToNumber(line(7))), 0)
                If entry.Status = "Finished" Then
                    entry.Zeit = line(8)
                    entry.Speed = Val(ToNumber(line(9)))
                End If
            Else
                If entry.Status = "Finished" Then
                    entry.Zeit = line(7)
                    entry.Speed = Val(ToNumber(line(8)))
                End If
                entry.TimePenalty = Val(ToNumber(line(9)))
                entry.Points = Val(ToNumber(line(10)))
            End If
            ' The try field reads "Tr of TTry"; the numbers on each side of "of" become Tr and
            ' TTry.
            pos = line(j).IndexOf("of")
            entry.Tr = CInt(line(j).Substring(0, pos))
            entry.TTry = CInt(line(j).Substring(pos + 2, line(j).Length - pos - 2))
            ' CDate uses the current culture, as does the plain concatenation that wrote the date.
            entry.Datum = CDate(line(j + 1))
            entry.MaxTry = MaxTry
            B.Add(entry)
        Loop
        sr.Close()
    End Sub


    ''' <summary>
    ''' Writes B to the ranking file in 13 columns, with " p" after penalty and score. If HTM is
    ''' set, it also writes B as an HTML table to a file named like the ranking, with the extension
    ''' .htm.
    ''' </summary>
    Private Sub WriteBestDat()
        Dim sw As New StreamWriter(Folder & "\" & BestDat)
        sw.WriteLine("Rank,Status,Pilot,CN,RN,Plane,Dist,Time,Speed,Penalty,Score,Try,DateTime")
        Dim e As TBest
        Dim st As String
        ' Sized B.Count + 1, so the last slot stays Nothing; the HTML loop skips it because VB
        ' compares Nothing equal to an empty string.
        Dim SaveLines(B.Count) As String

        For i As Integer = 0 To B.Count - 1
            e = B(i)
            If e.Status = "Finished" Then
                e.Speed = Int(e.Speed * 100 + 0.5) / 100
            End If
            st = CStr(i + 1) & "," & e.Status & "," & e.Na & "," & e.CN & "," & e.RN & "," & e.Plane
            st = st & "," & e.Dist.ToString(" 0.0", Globalization.CultureInfo.InvariantCulture) & " km,"
            If e.Status = "Finished" Then
                st = st & e.Zeit & "," & Str(e.Speed) & " km/h,"
            Else
                st = st & ",,"
            End If
            st = st & e.TimePenalty & " p,"
            st = st & e.Points & " p,"
            st = st & e.Tr & " of " & e.TTry & "," & e.Datum
            sw.WriteLine(st)
            If HTM Then SaveLines(i) = st
        Next
        sw.Close()
        If HTM Then
            Dim x As Integer = BestDat.IndexOf(".")
            If x = -1 Then x = BestDat.Length
            ' The name up to its first dot gets .htm, so "best.csv" gives "best.htm"; a name
            ' without a dot is used whole.
            Dim HTMdat As String = BestDat.Substring(0, x) & ".htm"
            Dim swHTM As New StreamWriter(Folder & "\" & HTMdat)
            ' The page head and heading are written only when a comment is set.
            If HTMComment <> "" Then
                swHTM.WriteLine("<html><head><title>" & HTMComment & "</title></head><body>")
                swHTM.WriteLine("<h2 align=""center"">" & HTMComment & "</h2>")
            End If
            swHTM.WriteLine("<table border=""1"" align=""center"">")
            swHTM.WriteLine("<tr bgcolor=""#00FFFF"" align=""center"">")
            swHTM.WriteLine("<td>Rank</td>")
            swHTM.WriteLine("<td>Status</td>")
            swHTM.WriteLine("<td>Pilot</td>")
            swHTM.WriteLine("<td>CN</td>")
            swHTM.WriteLine("<td>RN</td>")
            swHTM.WriteLine("<td>Plane</td>")
            swHTM.WriteLine("<td>Dist</td>")
            swHTM.WriteLine("<td>Time</td>")
            swHTM.WriteLine("<td>Speed</td>")
            swHTM.WriteLine("<td>Penalty</td>")
            swHTM.WriteLine("<td>Score</td>")
            swHTM.WriteLine("<td>Try</td>")
            swHTM.WriteLine("<td>DateTime</td>")
            swHTM.WriteLine("</tr>")
            For ii As Integer = 0 To SaveLines.Length - 1
                If SaveLines(ii) <> "" Then TabZeile(SaveLines, swHTM, ii)
            Next
            swHTM.WriteLine("</table></body></html>")
            swHTM.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes row z as one table row of 13 cells. Even rows get the shaded background, so ranks 1,
    ''' 3, 5 are shaded. Empty fields become a non-breaking space so the cell is still drawn, and
    ''' other fields are HTML-encoded.
    ''' </summary>
    Private Sub TabZeile(Lines() As String, ByVal sw As StreamWriter, ByVal z As Integer)
        Dim line() As String = Lines(z).Split(",")
        If z Mod 2 = 0 Then
            sw.WriteLine("<tr bgcolor=""#F0EBD7"">")
        Else
            sw.WriteLine("<tr>")
        End If
        Dim j As Integer = 0
        Do
            If line(j) = "" Then line(j) = "&#160" Else line(j) = System.Net.WebUtility.HtmlEncode(line(j))
            Select Case j
                Case 1, 11, 12 ' center
                    sw.WriteLine("<td align=""center"">" & line(j) & "</td>")
                Case 0, 6, 8, 9, 10 ' right
                    sw.WriteLine("<td align=""right"">" & line(j) & "</td>")
                Case Else ' left
                    sw.WriteLine("<td>" & line(j) & "</td>")
            End Select
            j += 1
        Loop Until j > 12
        sw.WriteLine("</tr>")
    End Sub

    ''' <summary>
    ''' Accepts a line when registration checks are off or when the CN is listed together with this
    ''' pilot name. Otherwise it logs the file time, file, line and reason to the BadList protocol
    ''' and rejects the line.
    ''' </summary>
    Private Function MatchPilot(ByVal CN As String, ByVal Pilot As String, ByVal line As String) As Boolean
        If BadList.NoRegPilots Then Return True
        ' Array.BinarySearch needs BadList.CNs sorted and may land on any of several equal CNs.
        ' The loop below steps back to the first of them, and the next loop checks each pilot at
        ' the same index in RPilots.
        Dim j As Integer = Array.BinarySearch(BadList.CNs, CN)
        If j >= 0 Then
            Dim i As Integer = j ' wegen Array.BinarySearch(BadList.CNs, CN)
            Do While i > 0 AndAlso BadList.CNs(i - 1) = CN
                i -= 1
            Loop
            Do
                If i >= BadList.RPilots.Length Then Exit Do
                If BadList.CNs(i) <> CN Then Exit Do
                If BadList.RPilots(i) = Pilot Then Return True
                i += 1
            Loop
        End If
        BadList.Protocol(CStr(File.GetCreationTimeUtc(Datei)))
        BadList.Protocol(Datei)
        BadList.Protocol(line)
        If j >= 0 Then
            BadList.Protocol("CN ok but Pilot and CN incompatible!")
        Else
            BadList.Protocol("CN not registered!")
        End If
        BadList.Protocol("---")
        Return False
    End Function

    ''' <summary>
    ''' Rejects a line that contains any bad word, logging the file, the line and the word. Only the
    ''' line is lower-cased, so a word can match only if it is stored in lower case.
    ''' </summary>
    Private Function MatchBadLists(ByVal line As String) As Boolean
        If BadList.NoBadWords Then Return False
        Dim st As String
        For i As Integer = 0 To BadList.BWords.Length - 1
            st = line.ToLower()
            If st.IndexOf(BadList.BWords(i)) > -1 Then
                BadList.Protocol(CStr(File.GetCreationTimeUtc(Datei)))
                BadList.Protocol(Datei)
                BadList.Protocol(line)
                BadList.Protocol(BadList.BWords(i))
                BadList.Protocol("---")
                Return True
            End If
        Next
        Return False
    End Function

End Class
