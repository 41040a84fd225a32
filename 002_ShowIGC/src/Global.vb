''' <summary>
''' Holds the program-wide shared state that forms and map code read and write: three track slots
''' paired with the colour names Red, Blue and Green, paths, display and scoring flags, watch
''' settings and penalty zones. InitSAA copies a track's waypoints into decimal-degree arrays. For
''' track 0 it then calls eSAA over every waypoint again and again, sliding start, finish and large
''' turnpoints to the positions that give the shortest and longest total distance, and keeps those
''' totals in sSAAmin and sSAAmax. The other helpers convert between hh:mm:ss and seconds, split a
''' text into two reversed halves and join them back, and draw penalty zones onto a Karte.
''' </summary>
Public Class [Global]
    ''' <summary>
    ''' Indexed 0 to 2 in step with fa and VisibleRedBlueGreen, so slot 0 pairs with Red, 1 with
    ''' Blue and 2 with Green.
    ''' </summary>
    Public Shared Tr(2) As Track
    Public Shared fa() As String = {"Red", "Blue", "Green"}
    Public Shared VisibleRedBlueGreen(2) As Boolean


    Public Shared CondorPath As String
    Public Shared TrackPath As String
    Public Shared SCIPath As String
    Public Shared CondorScore As Boolean
    Public Shared winIGC As Windows.Forms.Form
    Public Shared Init As Boolean
    Public Shared UTC As Boolean
    Public Shared SpecSect As Boolean
    Public Shared ShowActual As Boolean
    Public Shared ShowSummary As Boolean
    Public Shared ShowSection As Boolean
    Public Shared iSS As Integer
    Public Shared NrSS As Integer
    Public Shared MaxPix As Long
    Public Shared TimeCompare As Boolean
    Public Shared Animation As Boolean
    Public Shared AniSpeed As Integer
    Public Shared TPSector As Boolean
    Public Shared AktWB As String
    Public Shared winWB As Windows.Forms.Form
    Public Shared winWBOpen As Boolean
    Public Shared winTF As frmTeamFlight
    Public Shared winTFOpen As Boolean = False

    Public Shared TimeInterval As Boolean
    Public Shared TimeIntervalStart As String
    Public Shared TimeIntervalEnd As String

    Public Shared redTrack As String
    Public Shared blueTrack As String
    Public Shared greenTrack As String

    Public Shared CompetitionTracks As Boolean
    Public Shared Condor As Boolean
    Public Shared winStatOpen As Boolean
    Public Shared Scenery As String
    Public Shared SAATask As Boolean
    Public Shared sSAAmax As Single
    Public Shared sSAAmin As Single
    Public Shared EnergyBased As Boolean
    Public Shared winFavOpen As Boolean
    Public Shared ShowFav As Boolean
    Public Shared FromFav As Boolean
    Public Shared FavTracks() As String
    Public Shared FavTask As String
    Public Shared FavMinTime As String
    Public Shared MATask As Boolean
    Public Enum MATS
        _1 = 1
        _2 = 2
    End Enum
    Public Shared TaskType As String
    Public Shared MinTime As Long
    Public Shared IGCCorrupt As Boolean
    Public Shared SCI64 As Boolean
    Public Shared fiTRN As String

    Public Structure TWatch
        Public WatchOn As Boolean	                ' X-mas Watch
        Public Folder As String
        Public CSV As String
        Public Interval As Integer
        Public WindowName As String
        Public StartTime As Date
        Public FinishTime As Date
        Public StartOn As Boolean
        Public FinishOn As Boolean
        Public Skyrace As Boolean
        Public M247 As Boolean
        Public MaxTry As Integer
        Public PenFaktor As Integer
        Public Index As Boolean
        Public AllIndex As Boolean
        Public HTM As Boolean
        Public HTMComment As String
    End Structure
    Public Shared Watch As New TWatch

    ''' <summary>
    ''' One waypoint for the SAA calculation: Br and La hold decimal degrees after InitSAA, Radius
    ''' is in the unit eSAA divides by 1000 and 100, dir is a direction in degrees and e is the
    ''' distance summed from the start up to this point.
    ''' </summary>
    Public Structure SAAWPTyp
        Public Br As Single
        Public La As Single
        Public Na As String
        Public Radius As Integer
        Public ti As Integer
        Public e As Single
        Public dir As Single
    End Structure
    ''' <summary>
    ''' First index is the track number nTr (0 to 2), second the waypoint index; SAAWpsMax and
    ''' SAAWPsMin are working copies for track 0 that eSAA moves towards the longest and the
    ''' shortest route.
    ''' </summary>
    Public Shared SAAWPs(,) As SAAWPTyp
    Public Shared SAAWpsMax() As SAAWPTyp
    Public Shared SAAWPsMin() As SAAWPTyp
    Public Shared Sub InitSAA(ByVal Tr As Track)
        Dim i, j As Integer
        ' Sized to Tr.iFinish so indices match Tr.WPs; entries below iStart keep default values.
        ReDim SAAWPs(2, Tr.iFinish)
        For i = Tr.iStart To Tr.iFinish
            SAAWPs(Tr.nTr, i).Br = Track.GradToDez(Tr.WPs(i).Br)
            SAAWPs(Tr.nTr, i).La = Track.GradToDez(Tr.WPs(i).La)
            SAAWPs(Tr.nTr, i).Na = Tr.WPs(i).Na
            SAAWPs(Tr.nTr, i).Radius = Tr.WPs(i).Radius
            SAAWPs(Tr.nTr, i).dir = Tr.WPs(i).dir
        Next
        ' Only track 0 gets the min and max distance search; the other tracks just get their
        ' converted copy.
        If Tr.nTr <> 0 Then Exit Sub
        Dim ee As Single
        ' Two separate copies are needed because eSAA moves waypoints in place, and the min and
        ' max searches must not disturb each other.
        ReDim SAAWpsMax(Tr.iFinish), SAAWPsMin(Tr.iFinish)

        For i = Tr.iStart To Tr.iFinish
            With SAAWpsMax(i)
                .Br = Track.GradToDez(Tr.WPs(i).Br)
                .La = Track.GradToDez(Tr.WPs(i).La)
                .Na = Tr.WPs(i).Na
                .Radius = Tr.WPs(i).Radius
                .dir = Tr.WPs(i).dir
            End With
            With SAAWPsMin(i)
                .Br = Track.GradToDez(Tr.WPs(i).Br)
                .La = Track.GradToDez(Tr.WPs(i).La)
                .Na = Tr.WPs(i).Na
                .Radius = Tr.WPs(i).Radius
                .dir = Tr.WPs(i).dir
            End With
        Next

        ' Each pass moves every waypoint once, using the current positions of its neighbours, so a
        ' single pass is not final. Passes repeat until the finish total changes by less than 0.1
        ' from the previous pass, and that total becomes sSAAmin.
        sSAAmin = 0
        Do
            For i = Tr.iStart To Tr.iFinish
                eSAA(SAAWPsMin, i, True)
            Next
            Dim d As Single = SAAWPsMin(Tr.iFinish).e
            If Math.Abs(sSAAmin - d) < 0.1 Then
                sSAAmin = d
                Exit Do
            End If
            sSAAmin = d
        Loop

        ' Same convergence loop for the longest route; with Min False, eSAA keeps the largest
        ' candidate instead of the smallest.
        sSAAmax = 0
        Do
            For i = Tr.iStart To Tr.iFinish
                eSAA(SAAWpsMax, i, False)
            Next
            Dim e As Single = SAAWpsMax(Tr.iFinish).e
            If Math.Abs(sSAAmax - e) < 0.1 Then
                sSAAmax = e
                Exit Do
            End If
            sSAAmax = e
        Loop

    End Sub
    Public Shared MinWPi, MaxWPi As Integer
    ''' <summary>
    ''' Moves waypoint i of WPs in place to the candidate that gives the shortest (Min True) or
    ''' longest total, and updates the running distance e. Index 1 is treated as the start, the last
    ''' array index as the finish and every other index as a turnpoint. Waypoints i-1 and i+1 must
    ''' already hold positions and i-1 must hold its e, which is why InitSAA calls this in ascending
    ''' order.
    ''' </summary>
    Public Shared Sub eSAA(ByRef WPs() As SAAWPTyp, ByVal i As Integer, ByVal Min As Boolean)
        Dim e, ee As Single
        Dim n As Integer = WPs.Length - 1
        Dim a, ad As Single
        Dim b As Single = WPs(i).Br
        Dim l As Single = WPs(i).La
        Dim r As Single = WPs(i).Radius
        Dim d, mB, mL, dB, dL As Single
        Dim j, jj, dj As Integer
        Dim better As Boolean
        Dim Start As Integer = 1

        ' Start and finish are lines: the search walks across the line through the waypoint at
        ' right angles to dir, using the next waypoint's dir for the start and the waypoint's own
        ' dir for the finish.
        If i = Start Or i = n Then
            If i = Start Then
                a = WPs(i + 1).dir
            Else
                a = WPs(i).dir
            End If
            a += 90
            If a >= 360 Then a -= 360
            ' Jump to one end of the line, offset r/1000 at 90 degrees, then turn round 180
            ' degrees to walk back across it.
            Track.PosBrLa(b, l, r / 1000, a, mB, mL)
            b = mB
            l = mL
            ' Number of 0.1 steps that cover the full width: r = 1000 gives an offset of 1 and dj
            ' = 20, so 21 candidates 0.1 apart cross the line.
            dj = CInt(r / 100 * 2)
            ' Start value for the best total: 40000 sits above the totals being compared when
            ' minimising, so the first candidate replaces it; 0 does the same when maximising.
            If Min Then d = 40000 Else d = 0
            a += 180
            If a >= 360 Then a -= 360
            ' The start is scored by the leg to the next point, the finish by the previous total
            ' plus the leg from the point before it.
            For j = 0 To dj
                ' Each step moves 0.1 on from the previous candidate, because b and l are updated
                ' at the end of the loop.
                Track.PosBrLa(b, l, 0.1, a, mB, mL)
                If i = Start Then
                    Track.Kurs(mB, mL, WPs(i + 1).Br, WPs(i + 1).La, e)
                Else
                    Track.Kurs(WPs(i - 1).Br, WPs(i - 1).La, mB, mL, e)
                    e += WPs(i - 1).e
                End If
                If Min Then
                    better = e < d
                Else
                    better = e > d
                End If
                If better Then
                    d = e
                    dB = mB
                    dL = mL
                    jj = j
                End If
                b = mB
                l = mL
            Next
            WPs(i).Br = dB
            WPs(i).La = dL
            ' Only the finish stores its best total; this is the value InitSAA reads to test
            ' convergence.
            If i = n Then WPs(i).e = d
        Else
            ' Turnpoints with a radius up to 3000 stay at their centre and only add the leg from
            ' the previous point to the running total.
            If WPs(i).Radius <= 3000 Then
                Track.Kurs(WPs(i - 1).Br, WPs(i - 1).La, WPs(i).Br, WPs(i).La, e)
                WPs(i).e = WPs(i - 1).e + e
            Else
                a = 0
                ' Angle step in degrees for an arc of 100 along the circle edge: Radius 5000 gives
                ' ad ≈ 1.146 and dj = 314, so 315 points around the circle are tried.
                ad = 100 / WPs(i).Radius * 180 / Math.PI
                dj = CInt(360 / ad)
                If Min Then d = 40000 Else d = 0
                For j = 0 To dj
                    Track.PosBrLa(WPs(i).Br, WPs(i).La, WPs(i).Radius / 1000, a, mB, mL)
                    ' A candidate is scored by the sum of its distances to the next and the
                    ' previous waypoint; ee ends up holding the leg from the previous one, which
                    ' goes into the stored running total.
                    Track.Kurs(mB, mL, WPs(i + 1).Br, WPs(i + 1).La, ee)
                    e = ee
                    Track.Kurs(mB, mL, WPs(i - 1).Br, WPs(i - 1).La, ee)
                    e += ee
                    If Min Then
                        better = e < d
                    Else
                        better = e > d
                    End If
                    If better Then
                        d = e
                        dB = mB
                        dL = mL
                        jj = j
                        WPs(i).e = WPs(i - 1).e + ee
                    End If
                    a += ad
                Next
                WPs(i).Br = dB
                WPs(i).La = dL
            End If
        End If

    End Sub


    Public Shared Vmet_Water As TVmet_Water
    Public Structure TVmet_Water
        Public Water As Double
        Public TrNr As Integer
        Public FixedMass As Double
    End Structure
    ''' <summary>
    ''' Needs two different colons, neither of them at position 0; on any format or range error it
    ''' shows a message and returns 0. Hours up to 24 and minutes or seconds up to 60 pass the
    ''' check. Example: "12:30:15" gives 12*3600 + 30*60 + 15 = 45015, with the string parts
    ''' converted implicitly.
    ''' </summary>
    Public Shared Function HHMMSStoSek(ByVal s As String) As Long
        Dim h, m, sec As String
        Dim p0 As Integer = s.IndexOf(":")
        Dim p1 As Integer = s.LastIndexOf(":")
        If p0 <= 0 Or p1 <= 0 Or p0 = p1 Then
            MessageBox.Show("Wrong format (hh:mm:ss)!")
            Exit Function
        End If
        h = s.Substring(0, p0)
        m = s.Substring(p0 + 1, p1 - p0 - 1)
        sec = s.Substring(p1 + 1)
        If Not IsNumeric(h) Or Not IsNumeric(m) Or Not IsNumeric(sec) Then
            MessageBox.Show("Wrong format (hh:mm:ss)!")
            Exit Function
        End If
        If CDbl(h) > 24 OrElse CDbl(m) > 60 OrElse CDbl(sec) > 60 Then
            MessageBox.Show("Wrong format (hh:mm:ss)!")
            Exit Function
        End If
        Return h * 3600 + m * 60 + sec
    End Function

    ''' <summary>
    ''' Negative input gives "00:00:00"; a value above one day is reduced by 86400 once, so 90061
    ''' becomes 3661 and yields "01:01:01". The "00:" format adds the colon after each two-digit
    ''' field.
    ''' </summary>
    Public Shared Function SekToHHMMSS(ByVal t As Integer) As String
        Dim Std, Min, Sek As Integer
        If t < 0 Then Return "00:00:00"
        If t > 86400 Then t -= 86400
        Std = t \ 3600
        t -= Std * 3600
        Min = t \ 60
        t -= Min * 60
        Sek = t
        Return Format(Std, "00:") & Format(Min, "00:") + Format(Sek, "00")
    End Function

    ''' <summary>
    ''' Minutes are not wrapped into hours: 3725 gives "62:05".
    ''' </summary>
    Public Shared Function SekToMMSS(ByVal t As Integer) As String
        Dim Min, Sek As Integer
        If t > 86400 Then t -= 86400
        Min = t \ 60
        t -= Min * 60
        Sek = t
        Return Format(Min, "00:") + Format(Sek, "00")
    End Function

    ''' <summary>
    ''' Splits s into the characters at even positions (s1) and odd positions (s2), replaces each
    ''' space with a random character of code 20 to 29, and reverses both parts. Example: "abcde"
    ''' gives s1 = "eca" and s2 = "db"; Show turns these back into the text.
    ''' </summary>
    Public Shared Sub Wandeln(ByVal s As String, ByRef s1 As String, ByRef s2 As String)
        Dim i As Integer
        Dim str, s01, s02 As String
        ' A new Random is made on each call, so the replacement characters vary between calls, but
        ' Show maps every one of them back to a space.
        Dim Rnd As New System.Random
        s01 = ""
        s02 = ""
        s1 = ""
        s2 = ""
        For i = 0 To s.Length - 1 Step 2
            str = s.Substring(i, 1)
            If str = " " Then str = Chr(Rnd.Next(20, 30))
            s01 = s01 & str
            If i < (s.Length - 1) Then
                str = s.Substring(i + 1, 1)
                If str = " " Then str = Chr(Rnd.Next(20, 30))
                s02 = s02 & str
            End If
        Next i
        For i = s01.Length - 1 To 0 Step -1
            s1 = s1 & s01.Substring(i, 1)
        Next
        For i = s02.Length - 1 To 0 Step -1
            s2 = s2 & s02.Substring(i, 1)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the text from the two halves made by Wandeln by walking both from their last
    ''' character and taking s1 and s2 in turn: "eca" and "db" give "abcde". When s2 is one shorter,
    ''' the final s1 character is appended alone. Code 1 becomes a line break and codes 20 to 30
    ''' become spaces.
    ''' </summary>
    Public Shared Function Show(ByVal s1 As String, ByVal s2 As String) As String
        Const Ost As Char = Chr(1)
        Const space As Char = Chr(32)
        Dim str As String = ""
        Dim i As Integer
        Dim j As Integer = s2.Length - 1

        For i = s1.Length - 1 To 0 Step -1
            Dim s As String = s1.Substring(i, 1)
            If s = Ost Then
                s = vbCrLf
            ElseIf Asc(s) >= 20 And Asc(s) <= 30 Then
                s = space
            End If
            str = str & s
            If j >= 0 Then
                s = s2.Substring(j, 1)
                If s = Ost Then
                    s = vbCrLf
                ElseIf Asc(s) >= 20 And Asc(s) <= 30 Then
                    s = space
                End If
                str = str & s
            End If
            j -= 1
        Next
        Return str
    End Function

    ''' <summary>
    ''' PosX and PosY hold four corner offsets in metres, turned into pixels through metres per
    ''' pixel in DrawPZ; Base and Top are shown divided by 100, and TimeFaktor is shown after an
    ''' "x".
    ''' </summary>
    Public Structure TPenZone
        Public PosX() As Single
        Public PosY() As Single
        Public PosX1 As Single
        Public PosY1 As Single
        Public PosX2 As Single
        Public PosY2 As Single
        Public PosX3 As Single
        Public PosY3 As Single
        Public Base As Single
        Public Top As Single
        Public TimeFaktor As Integer
    End Structure
    Public Shared nPZ As Integer = 0
    Public Shared PenZone() As TPenZone
    Public Shared zoom As Single

    ''' <summary>
    ''' Draws each of the first nPZ zones as a yellow cross-hatched quadrilateral with an outline,
    ''' plus a label on a yellow box at its bounding-box centre. Positions are measured in metres
    ''' back from the map corner (xN, yN): a corner with PosX = 3000, 30 m per pixel and zoom 1
    ''' lands 100 pixels left of xN.
    ''' </summary>
    Public Shared Sub DrawPZ(ByVal aktKarte As Karte, ByVal gr As System.Drawing.Graphics)
        Dim i, j As Integer
        Dim text As String
        Dim mProPix As Integer = CInt(clsKoordinaten.resNordSued)        ' Meter
        If zoom = 0 Then zoom = 1
        ' A zoom of 0 is treated as 1; the result is stored back into an Integer, so metres per
        ' pixel are rounded to whole metres.
        mProPix = mProPix / zoom                                ' zoom aktualisieren
        Dim hbr As Drawing2D.HatchBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, System.Drawing.Color.Yellow, System.Drawing.Color.FromArgb(0))
        Dim p As New System.Drawing.Pen(Color.Yellow, CType(2, Single))
        Dim f As New Font("Arial", 10, FontStyle.Bold)
        Dim ptf As Point
        Dim Pts(3) As Point
        Dim si As System.Drawing.SizeF
        For j = 0 To nPZ - 1
            For i = 0 To 3
                Pts(i).X = aktKarte.xN - PenZone(j).PosX(i) / mProPix
                Pts(i).Y = aktKarte.yN - PenZone(j).PosY(i) / mProPix
            Next
            gr.FillPolygon(hbr, Pts)
            ' DrawLines joins 0-1-2-3 only; the extra line closes the outline from corner 3 back
            ' to corner 0.
            gr.DrawLines(p, Pts)
            gr.DrawLine(p, Pts(0), Pts(3))
            text = PZText(PenZone(j))
            si = gr.MeasureString(text, f)
            ptf = CalcMitte(Pts)
            gr.FillRectangle(Brushes.Yellow, ptf.X - si.Width / 2, ptf.Y - si.Height / 2, si.Width, si.Height)
            gr.DrawString(text, f, Brushes.Black, ptf.X - si.Width / 2, ptf.Y - si.Height / 2)
        Next
        f.Dispose()
        hbr.Dispose()
        p.Dispose()
    End Sub
    ''' <summary>
    ''' Example: Base 120000, Top 200000 and TimeFaktor 3 give "1200-2000 x 3".
    ''' </summary>
    Private Shared Function PZText(ByVal PZ As TPenZone) As String
        Dim Base As String = PZ.Base / 100
        Dim Top As String = PZ.Top / 100
        Dim TimeFaktor As String = PZ.TimeFaktor
        Return Base & "-" & Top & " x " & TimeFaktor
    End Function

    ''' <summary>
    ''' Centre of the bounding box of the four corners, not the centroid of the polygon; the halves
    ''' are rounded to whole pixels on assignment.
    ''' </summary>
    Private Shared Function CalcMitte(ByVal pts() As Point) As Point
        Dim xMin As Integer = MinOf(pts(0).X, pts(1).X, pts(2).X, pts(3).X)
        Dim xMax As Integer = MaxOf(pts(0).X, pts(1).X, pts(2).X, pts(3).X)
        Dim yMin As Integer = MinOf(pts(0).Y, pts(1).Y, pts(2).Y, pts(3).Y)
        Dim yMax As Integer = MaxOf(pts(0).Y, pts(1).Y, pts(2).Y, pts(3).Y)
        Dim p0 As Point
        p0.X = (xMin + xMax) / 2
        p0.Y = (yMin + yMax) / 2
        Return p0
    End Function

    Private Shared Function MinOf(ByVal v0 As Integer, ByVal v1 As Integer, ByVal v2 As Integer, ByVal v3 As Integer) As Integer
        Dim minv As Integer = v0
        If v1 < minv Then
            minv = v1
        End If
        If v2 < minv Then
            minv = v2
        End If
        If v3 < minv Then
            minv = v3
        End If
        Return minv
    End Function
    Private Shared Function MaxOf(ByVal v0 As Integer, ByVal v1 As Integer, ByVal v2 As Integer, ByVal v3 As Integer) As Integer
        Dim maxv As Integer = v0
        If v1 > maxv Then
            maxv = v1
        End If
        If v2 > maxv Then
            maxv = v2
        End If
        If v3 > maxv Then
            maxv = v3
        End If
        Return maxv
    End Function
End Class
