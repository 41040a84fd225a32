''' <summary>
''' Builds the plain-text flight report that ShowReport writes into a TextBox, with one label column
''' and one right-aligned value column for each of up to three recordings in Tr. Headline runs first
''' and calls RedBlueGreen, which sets nTr; every later loop depends on that count. ComputeGeneral
''' and ComputeLeg store their results in the shared table e, and the report builders (ShowReport,
''' MakeSummary, MakeSection) read it back, so e holds whatever the last of these methods wrote.
''' Eintrag pads every cell to the widths in L. GetWindDatas stores wind in Track.Wi, which the
''' airspeed, leg and time-comparison formulas then read; CalculateTimeDiff uses TbeiS and TClimb
''' and passes its result to the parent form.
''' </summary>
Public Class Ausgabe
    ''' <summary>
    ''' Report sections, joined in this order by ShowReport: 0 is the headline, 1 the ACTUAL block,
    ''' 2 the summary and 3 the section block.
    ''' </summary>
    Dim Te(10) As String
    Dim LZR(3) As Integer     'Länge Zeilenrest
    ''' <summary>
    ''' Column widths used by Eintrag: L(0) is the label column and L(1) to L(3) are the track
    ''' columns. All four are set to 10 in the constructor.
    ''' </summary>
    Dim L(3) As Integer
    ''' <summary>
    ''' Number of consecutive non-Nothing entries of Tr counted from index 0. RedBlueGreen sets it,
    ''' and every per-track loop runs from 0 to nTr - 1.
    ''' </summary>
    Dim nTr As Integer
    'Werte für Eintrag direkt als Strings:
    Dim s(3) As String
    ''' <summary>
    ''' Padding source of 30 spaces. Eintrag takes its padding with Substring starting at index 1,
    ''' so at most 29 spaces are available, and a cell's width minus its text length must lie
    ''' between 0 and 29.
    ''' </summary>
    Private Const leer As String = "                              "
    ''' <summary>
    ''' Time passed to ShowReport, stored here so that ComputeGeneral can read it. In UTC mode it is
    ''' an absolute time; otherwise it is an offset added to each track's Ti0.
    ''' </summary>
    Dim ti As Integer  'Zeit von Tastendruck
    ''' <summary>
    ''' Result table: the first index is the value row and the second is the track column (0 to 2).
    ''' ComputeGeneral uses rows 0 to 14 for values at one moment. ComputeLeg overwrites rows 0 to 5
    ''' with the figures for one leg, so their meaning depends on which method ran last.
    ''' </summary>
    Dim e(15, 2) As String
    ''' <summary>
    ''' Form that receives the time-difference array from CalculateTimeDiff.
    ''' </summary>
    Dim Parent As frmShowIGC

    ''' <summary>
    ''' Keeps the owning form and gives every column the same width, 10 characters, which is why
    ''' columns printed with different L positions still line up.
    ''' </summary>
    Public Sub New(ByVal Pa As frmShowIGC)
        L(0) = 10
        L(1) = 10
        L(2) = 10
        L(3) = 10
        Parent = Pa
    End Sub

    ''' <summary>
    ''' Counts how many tracks, starting at Tr(0), are loaded in a row.
    ''' </summary>
    Sub RedBlueGreen()
        Dim i As Integer
        nTr = 0
        For i = 0 To 2
            ' Counting stops at the first Nothing, so a gap hides every later track. For example,
            ' if Tr(0) and Tr(1) are set and Tr(2) is Nothing, nTr becomes 2.
            If IsNothing(Tr(i)) Then Exit For
            nTr = i + 1
        Next
    End Sub
    ''' <summary>
    ''' Formatiert und erstellt Strings
    ''' </summary>
    ''' <param name="s">Eingabestring</param>
    ''' <param name="p">Nr. der L-Position</param>
    ''' <param name="a">Justierung</param>
    ''' <returns>Ausgabestring</returns>
    Private Function Eintrag(ByVal s As String, ByVal p As Integer, ByVal a As Integer) As String
        'P: Nr. der L-Position
        Dim l1, l2, L As Integer
        'a: Justierung: 0= links, 1= zentr., 2= rechts
        L = Me.L(p) 'Gesamtlänge
        ' Pads s to width L(p). The text must not be longer than the width, except when
        ' right-aligned, where an over-long text is replaced.
        Select Case a
            Case 0 'left
                ' Left-aligned: the spaces go after the text. For example, "Time:" (5 characters)
                ' with width 10 gets 5 trailing spaces.
                Eintrag = s & leer.Substring(1, L - Len(s))
            Case 1 'zentriert
                ' Centred: any odd space goes to the right. For example, a 9-character name with
                ' width 10 gives l1 = 0 and l2 = 1.
                l1 = (L - Len(s)) \ 2
                l2 = L - Len(s) - l1
                Eintrag = leer.Substring(1, l1) & s & leer.Substring(1, l2)
            Case 2 'rechts
                ' Right-aligned values longer than the width are replaced by the 7-character "n.
                ' def.", so the padding length cannot become negative.
                If Len(s) > L Then s = "n. def."
                Eintrag = leer.Substring(1, L - Len(s)) & s
            ' Any other alignment code returns an empty cell, which shifts the columns after it.
            Case Else
                Eintrag = ""
        End Select
    End Function

    ''' <summary>
    ''' Fills columns 0 to nTr-1 of e with each visible track's state at time ti. The result is
    ''' returned only through e; the function value itself is never set.
    ''' </summary>
    Private Function ComputeGeneral() As Integer
        'FIXES: Ermittelt welchen Fix die Zeit am nähesten kommt
        Dim t As Track, ih As Integer, i As Integer, Vgnd As Single, TAS2 As Single, r As Single
        Dim Gam As Single, dGam As Single, k As Integer, n As Integer, x As Single, tAbs As Integer
        For ih = 0 To nTr - 1
            If VisibleRedBlueGreen(ih) Then
                t = Tr(ih)
                ' Without UTC, ti is an offset, so each track is aligned to its own Ti0. This lets
                ' flights that started at different clock times be compared side by side.
                If UTC Then
                    tAbs = ti
                Else 'lokale Zeit
                    tAbs = ti + t.Ti0
                End If
                ' Index of the fix that FindeIx gives for tAbs; every Fixes value below is read at
                ' this fix.
                i = t.FindeIx(tAbs)
                ' Holds the fix index for now; it is replaced by the motor state only in the
                ' Condor branch.
                e(12, ih) = i
                e(0, ih) = SekToHHMMSS(tAbs)
                ' Task time is clamped. It is 0 before Ti0, and it stops at Ti1, or at Ti2 when
                ' Ti2 is set, once those are passed. For example, with Ti0 = 1000, Ti1 = 5000 and
                ' tAbs = 6000, it shows 4000 s.
                If tAbs - t.Ti0 < 0 Then
                    e(1, ih) = SekToHHMMSS(0)
                ElseIf t.Ti1 <> 0 AndAlso tAbs > t.Ti1 Then
                    e(1, ih) = SekToHHMMSS(t.Ti1 - t.Ti0)
                ElseIf t.Ti2 > 0 AndAlso tAbs > t.Ti2 Then
                    e(1, ih) = SekToHHMMSS(t.Ti2 - t.Ti0)
                Else
                    e(1, ih) = SekToHHMMSS(tAbs - t.Ti0)
                End If
                e(2, ih) = t.Fixes(i).Ho
                ' vabs is multiplied by 3.6, the factor from m/s to km/h.
                e(3, ih) = Math.Round(t.Fixes(i).vabs * 3.6, 2)
                e(4, ih) = Math.Round(t.Fixes(i).Stabs, 2)
                e(5, ih) = Math.Round(Convert.ToDecimal(t.Fixes(i).Kurs))
                ' Task distance covered so far; e(6) is reused right below as the numerator for
                ' percent and speed.
                e(6, ih) = totDistanz(ih, tAbs, i)
                ' Share of the total task length WPs(iFinish).e. For example, 150 km of a 300 km
                ' task gives "50%".
                e(7, ih) = Math.Round(e(6, ih) / t.WPs(t.iFinish).e * 100, 2) & "%"
                ' Average task speed in km/h. At or before Ti0 it is 0, which avoids dividing by
                ' zero. After Ti1 the elapsed time stays fixed at Ti1 - Ti0. For example, 150 km
                ' in 5400 s gives 100 km/h.
                If tAbs - t.Ti0 <= 0 Then
                    e(8, ih) = 0
                ElseIf t.Ti1 <> 0 AndAlso tAbs > t.Ti1 Then 'nach t.Ti1:
                    e(8, ih) = Math.Round(e(6, ih) / (t.Ti1 - t.Ti0) * 3600, 2)
                Else
                    e(8, ih) = Math.Round(e(6, ih) / (tAbs - t.Ti0) * 3600, 2)
                End If
                'Condor:
                If Condor Then
                    'Vco:
                    Vgnd = t.Fixes(i).vabs
                    ' x is the angle between the ground track Kurs and the wind direction turned
                    ' by 180°, wrapped back into 0 to 360.
                    Gam = t.Fixes(i).Kurs
                    dGam = Track.Wi.dir + 180
                    If dGam > 360 Then dGam -= 360
                    x = Gam - dGam
                    ' Airspeed is ground speed minus the wind vector, found with the law of
                    ' cosines; TAS2 is the squared airspeed. Example: 30 m/s ground speed with a 5
                    ' m/s wind blowing along the track gives sqrt(25 + 900 - 300) = 25 m/s, which
                    ' is 90 km/h.
                    TAS2 = Track.Wi.wi ^ 2 + Vgnd ^ 2 - 2 * Vgnd * Track.Wi.wi * Math.Cos(x * Track.pi / 180)
                    ' The square root of TAS2 is the airspeed in m/s; it is shown in km/h.
                    e(9, ih) = Math.Round(Math.Sqrt(TAS2) * 3.6, 2) 'Vko in km/h
                    'Radius:
                    k = 0
                    ' BerechneTK returns the duration in seconds of one detected full turn, or 0
                    ' when none is found near this fix.
                    k = BerechneTK(i, ih)
                    If k <> 0 Then 'ist gCircle, Tendenz nach unten wird verneint:
                        ' Radius = period × airspeed / 2π. For example, a 30 s turn at 25 m/s
                        ' gives about 119 m.
                        r = (k * (Math.Sqrt(TAS2)) / 2 / Track.pi)
                        ' Bank angle from tan φ = v²/(r·g), where TAS2 is already v². Example: 625 /
                        ' 119 / 9.81 gives about 0.535, which is about 28°.
                        n = (Math.Atan(TAS2 / r / 9.81)) * 180 / Track.pi
                        ' Radius is shown without decimals; the bank angle n is an Integer, so it
                        ' is already rounded to whole degrees.
                        e(10, ih) = r.ToString("0")
                        e(11, ih) = n
                    Else
                        ' When no turn is detected, radius and bank are left blank rather than
                        ' shown as zero.
                        e(10, ih) = ""
                        e(11, ih) = ""
                    End If
                    'Motor:
                    For n = 1 To t.Motor.GetUpperBound(0)
                        ' The last fix, or a fix past every Motor entry, leaves the cell empty.
                        If i < t.NFix - 1 AndAlso i < t.Motor(n) Then
                            If n Mod 2 = 1 Then
                                e(12, ih) = "Off"
                            Else
                                e(12, ih) = "On"
                            End If
                            Exit For
                        Else : e(12, ih) = ""
                        End If
                    Next
                    'Höhe über Grund & Höhe über Gleitwinkel
                    e(13, ih) = t.Fixes(i).HoGL
                    e(14, ih) = t.Fixes(i).Ho - t.Fixes(i).HoGL
                End If
                ' Releases only the local reference; Tr(ih) itself is unchanged.
                t = Nothing
            End If
        Next
    End Function

    ''' <summary>
    ''' Looks outward from fix ix one step at a time, up to one minute's worth of fixes on each
    ''' side. It stops when the dKu values i fixes before and i fixes after ix differ by more than
    ''' 355. It returns the time span between those two fixes (2 · i · DeltaFix), or 0 if no such
    ''' pair is found.
    ''' </summary>
    Private Function BerechneTK(ByVal ix As Integer, p As Integer) As Integer
        Dim i As Integer, ALb As Integer, ARe As Integer, b As Integer, r As Integer
        'Findet Links- und Rechtswendepunkt, die zwei min. 20 s vom TK min. + ins Max. des Abweichungswinkless der Kursänderung fallen:
        If ix < 60 Or ix > Tr(p).NFix - 61 Then Return 0
        With Tr(p)
            ' A DeltaFix of 0 is replaced by 1 to avoid dividing by zero. This changes the track
            ' object itself, not a copy.
            If Tr(p).DeltaFix = 0 Then Tr(p).DeltaFix = 1
            ' The result is rounded to a whole count. For example, DeltaFix = 4 gives 15 fixes per
            ' side.
            Dim FixesProMinute As Integer = 60 / Tr(p).DeltaFix
            For i = 1 To FixesProMinute
                ALb = .Fixes(ix - i).dKu
                ARe = .Fixes(ix + i).dKu
                b = Math.Abs(ARe - ALb)
                If b > 355 Then
                    ' For example, with DeltaFix = 2 and a match at i = 8, the span is 32 s.
                    r = i * 2 * .DeltaFix
                    If i > FixesProMinute Then ti = 0 'Abbruch beim Verändern der Auswahl
                    BerechneTK = r
                    Exit Function
                End If
            Next
        End With
    End Function

    ''' <summary>
    ''' Task distance covered by track p at time t, with the position taken from fix ix. Before Ti0
    ''' it is 0; from Ti1 on it is the full Strecke. Otherwise it is the cumulative distance e of
    ''' the next waypoint not yet reached, minus the straight distance still left to that waypoint.
    ''' For example, with e = 120 km and 15 km left, it returns 105.
    ''' </summary>
    Private Function totDistanz(ByVal p As Integer, t As Integer, ix As Integer) As Single
        Dim i As Integer, Delta As Single, DistRest As Single, xLa As Single, xBr As Single
        With Tr(p)
            If t <= .Ti0 Then
                Return Math.Round(0, 2)
            ElseIf t >= .Ti1 Then
                Return Math.Round(.Strecke, 2)
            Else
                For i = .iStart + 1 To .iFinish
                    ' Picks the first waypoint reached after t, or one never reached (ti = 0)
                    ' while t is still before Ti1.
                    If t < .WPs(i).ti Or (t < .Ti1 And .WPs(i).ti = 0) Then
                        If .AATask Then
                            ' For an assigned-area task, the target is the fix recorded for this
                            ' waypoint when its area is OK. Otherwise the code walks back to the
                            ' nearest earlier area with OK set and uses its minBr/minLa point.
                            If .AAWPs(i).OK Then
                                xBr = .Fixes(.WPs(i).FixNr).Br
                                xLa = .Fixes(.WPs(i).FixNr).La
                            Else
                                Dim h As Integer = i
                                While .AAWPs(h - 1).OK = False
                                    h -= 1
                                End While
                                xBr = .AAWPs(h).minBr
                                xLa = .AAWPs(h).minLa
                            End If
                        Else
                            ' Race waypoints are stored in another format and converted with
                            ' GradToDez; fix coordinates are passed to Kurs as stored.
                            xBr = Track.GradToDez(.WPs(i).Br)
                            xLa = Track.GradToDez(.WPs(i).La)
                        End If
                        ' Kurs returns the bearing; the distance between the two points comes back
                        ' through the last argument, DistRest.
                        Delta = Track.Kurs(.Fixes(ix).Br, .Fixes(ix).La, xBr, xLa, DistRest)
                        Return Math.Round(.WPs(i).e - DistRest, 2)
                    End If
                Next
            End If
        End With
    End Function


    ''' <summary>
    ''' Builds the full report for time zeit and writes it into tb. A special-sector request
    ''' replaces the whole report with SpecialSector's output.
    ''' </summary>
    Sub ShowReport(ByRef tb As TextBox, zeit As Integer)
        Dim s As String, n, i As Integer
        Dim di As Double, sIAS As String
        If SpecSect Then
            SpecialSector(tb, zeit)
        Else
            ' ti must be set before ComputeGeneral, which reads it.
            ti = zeit  'Zeit von Tastendruck
            ' Headline runs first because its call to RedBlueGreen sets nTr, which every following
            ' loop uses.
            Te(0) = Headline()
            s = Te(0)
            Te(1) = "" 'leer
            If ShowActual Then
                ComputeGeneral()
                Te(1) = "ACTUAL" & vbCrLf
                ' Prints rows 0 to 8 of e. Each row has a left-aligned label and then one
                ' right-aligned cell for each visible track, in the width L(i + 1).
                For n = 0 To 8
                    Select Case n
                        Case 0 : Te(1) += Eintrag("Time:", 0, 0)
                        Case 1 : Te(1) += Eintrag("Task Time:", 0, 0)
                        Case 2 : Te(1) += Eintrag("Altitude:", 0, 0)
                        Case 3 : Te(1) += Eintrag("Vabs:", 0, 0)
                        Case 4 : Te(1) += Eintrag("CRabs:", 0, 0)
                        Case 5 : Te(1) += Eintrag("Head.:", 0, 0)
                        Case 6 : Te(1) += Eintrag("Dist.:", 0, 0)
                        Case 7 : Te(1) += Eintrag("Dist.(%):", 0, 0)
                        Case 8 : Te(1) += Eintrag("Vdist:", 0, 0)
                    End Select
                    For i = 0 To nTr - 1
                        If VisibleRedBlueGreen(i) Then Te(1) += Eintrag(e(n, i), i + 1, 2)
                    Next
                    Te(1) += vbCrLf
                    ' Extra rows are inserted after the altitude row: ground height (e row 13),
                    ' height above ground (row 14) and motor state (row 12).
                    If n = 2 Then 'Höhe (m):
                        Te(1) += Eintrag("Gnd (m):", 0, 0)
                        For i = 0 To nTr - 1
                            If VisibleRedBlueGreen(i) Then Te(1) += Eintrag(e(13, i), i + 1, 2)
                        Next
                        Te(1) += vbCrLf
                        Te(1) += Eintrag("AGL (m):", 0, 0)
                        For i = 0 To nTr - 1
                            If VisibleRedBlueGreen(i) Then Te(1) += Eintrag(e(14, i), i + 1, 2)
                        Next
                        Te(1) += vbCrLf
                        'Motor:
                        Te(1) += Eintrag("Motor:", 0, 0)
                        For i = 0 To nTr - 1
                            If VisibleRedBlueGreen(i) Then Te(1) += Eintrag(e(12, i), i + 1, 2)
                        Next
                        Te(1) += vbCrLf
                    End If
                    ' Extra rows are inserted after the speed row: TAS (e row 9), IAS derived from
                    ' it, radius (row 10) and bank (row 11).
                    If n = 3 Then 'TAS und IAS:
                        Te(1) += Eintrag("TAS:", 0, 0)
                        For i = 0 To nTr - 1
                            If VisibleRedBlueGreen(i) Then Te(1) += Eintrag(e(9, i), i + 1, 2)
                        Next
                        Te(1) += vbCrLf
                        Te(1) += Eintrag("IAS:", 0, 0)
                        For i = 0 To nTr - 1
                            If VisibleRedBlueGreen(i) Then
                                ' IAS = TAS × √(ρ/ρ0) at the altitude in e(2). For example, 90
                                ' km/h at 2000 m gives √(1.007/1.225) ≈ 0.907, so about 81.60
                                ' km/h.
                                di = e(9, i)
                                di *= Math.Sqrt(Rho_Rho0(e(2, i)))
                                sIAS = di.ToString("0.00")
                                Te(1) += Eintrag(sIAS, i + 1, 2)
                            End If
                        Next
                        Te(1) += vbCrLf
                        'Radius:
                        Te(1) += Eintrag("Radius:", 0, 0)
                        For i = 0 To nTr - 1
                            If VisibleRedBlueGreen(i) Then Te(1) += Eintrag(e(10, i), i + 1, 2)
                        Next
                        Te(1) += vbCrLf
                        'Bank:
                        Te(1) += Eintrag("Bank:", 0, 0)
                        For i = 0 To nTr - 1
                            If VisibleRedBlueGreen(i) Then Te(1) += Eintrag(e(11, i), i + 1, 2)
                        Next
                        Te(1) += vbCrLf
                    End If
                    ' A blank line follows the heading row, which splits the block in two.
                    If n = 5 Then Te(1) &= vbCrLf
                Next
                Te(1) += vbCrLf
            End If
            s = s & Te(1)
            ' Summary and section are appended in this order, after the ACTUAL block (which may be
            ' empty).
            If ShowSummary Then
                MakeSummary()
                s = s & Te(2)
            End If
            If ShowSection Then
                MakeSection()
                s = s & Te(3)
            End If
            tb.Text = s
            ' The time comparison is computed from the raw zeit after the text has been set, and
            ' its result goes to the parent form rather than into tb.
            If TimeCompare Then CalculateTimeDiff(zeit, tb)
        End If
    End Sub

    ''' <summary>
    ''' Returns the task-type line and a line of centred track names. It returns an empty string,
    ''' with nTr left at 0, when no track is loaded.
    ''' </summary>
    Private Function Headline() As String
        Dim s As String, w As String
        Call RedBlueGreen()
        Headline = ""
        If nTr = 0 Then Exit Function
        ' The task type is read only from Tr(0) and the global MATask; race is the default.
        s = "Task: Race"
        If Tr(0).AATask Then
            s = "Task: AAT, MinTime: " & SekToHHMMSS(Tr(0).AATime)
        ElseIf MATask AndAlso Tr(0).MAType = MATS._1 Then
            s = "Task: MAT1, MinTime: " & SekToHHMMSS(Tr(0).MATime)
        ElseIf MATask AndAlso Tr(0).MAType = MATS._2 Then
            s = "Task: MAT2, MinTime: " & SekToHHMMSS(Tr(0).MATime)
        End If
        s &= vbCrLf & "          "
        ' Every name is centred in width L(1); since all widths are 10, this matches the value
        ' columns below.
        If nTr >= 1 And VisibleRedBlueGreen(0) Then w = Tr(0).WBKz & "(Red)" : s &= Eintrag(w, 1, 1)
        If nTr >= 2 And VisibleRedBlueGreen(1) Then w = Tr(1).WBKz & "(Blue)" : s &= Eintrag(w, 1, 1)
        If nTr >= 3 And VisibleRedBlueGreen(2) Then w = Tr(2).WBKz & "(Green)" : s &= Eintrag(w, 1, 1)
        Headline = s & vbCrLf
    End Function


#Region "SS/SE/SL"
    ''' <summary>
    ''' Derives wind from drift between fix iSS and the fix at time zeit on track NrSS. The distance
    ''' over the time gives the wind speed. The bearing of the drift, turned by 180°, gives the
    ''' direction the wind comes from. Both are stored in the shared Track.Wi, which ComputeGeneral,
    ''' ComputeLeg and CalculateTimeDiff read.
    ''' </summary>
    Sub GetWindDatas(ByVal zeit As Integer)
        Dim dTi As Integer, zti As Integer, DeltaZ As String, Dist As Single, Delta As Single
        Dim ws As String, Wi As String, sDist As String, Vkmh As String, CR As String, gl As Single, sGl As String
        If UTC Then
            zti = zeit
        Else
            ' Local time is an offset from the track's Ti0, as in ComputeGeneral.
            zti = zeit + Tr(NrSS).Ti0
        End If
        Dim ix As Integer = Tr(NrSS).FindeIx(zti)
        With Tr(NrSS)
            dTi = .Fixes(ix).Ti - .Fixes(iSS).Ti
            ws = SekToHHMMSS(dTi)
            DeltaZ = .Fixes(ix).Ho - .Fixes(iSS).Ho
            Delta = Track.Kurs(.Fixes(iSS).Br, .Fixes(iSS).La, .Fixes(ix).Br, .Fixes(ix).La, Dist)
            ' Reverses the drift bearing and wraps it into 0 to 360. For example, a drift towards
            ' 90° gives 270.
            Wi = Math.Round(Delta, 0) - 180
            If Wi < 0 Then Wi += 360
            Track.Wi.dir = Wi
            sDist = Math.Round(Dist, 3)
            CR = Math.Round(DeltaZ / dTi, 2)
            ' Dist is in km and dTi in s, so this is km/h. For example, 0.9 km in 300 s gives 10.8
            ' km/h.
            Vkmh = Math.Round(Dist * 3600 / dTi, 2)
            ' Stored in m/s, because the airspeed and wind-component formulas use m/s. For
            ' example, 10.8 km/h becomes 3 m/s.
            Track.Wi.wi = Math.Round(Vkmh / 3.6, 2)
            If DeltaZ <> 0 Then
                gl = -Dist * 1000 / DeltaZ
            Else
                gl = 0
            End If
            sGl = Math.Round(gl, 2)
        End With
    End Sub

    ''' <summary>
    ''' Writes a one-column report for track NrSS between fix iSS and the fix at time zeit: elapsed
    ''' time, altitude and energy-height changes, distance, climb rates, speed, glide ratios and
    ''' direction.
    ''' </summary>
    Private Sub SpecialSector(ByVal tb As TextBox, zeit As Integer)
        Dim dTi As Integer, zti As Integer, DeltaZ As String, Ku As Single, Dist As Single, s As String
        Dim ws As String, sDist As String, Vkmh As String, CR As String, gl As Single
        Dim DeltaS As String, CRe As String, NW As String, NWE As String, Rich As String
        If UTC Then
            zti = zeit
        Else
            zti = zeit + Tr(NrSS).Ti0
        End If
        Dim ix As Integer = Tr(NrSS).FindeIx(zti)
        With Tr(NrSS)
            dTi = .Fixes(ix).Ti - .Fixes(iSS).Ti
            ws = SekToHHMMSS(dTi)
            DeltaZ = .Fixes(ix).Ho - .Fixes(iSS).Ho
            DeltaS = .HEnergie(ix) - .HEnergie(iSS)
            ' The bearing here runs from the current fix back to iSS; subtracting 180 turns it
            ' into the direction travelled from iSS. For example, 270 becomes 90.
            Ku = Track.Kurs(.Fixes(ix).Br, .Fixes(ix).La, .Fixes(iSS).Br, .Fixes(iSS).La, Dist)
            Rich = Math.Round(Ku, 0) - 180
            If Rich < 0 Then Rich += 360
            sDist = Math.Round(Dist, 3)
            ' Climb rates are in m/s; the energy-based value CRe uses HEnergie instead of altitude.
            CR = Math.Round(DeltaZ / dTi, 2)
            CRe = Math.Round(DeltaS / dTi, 2)
            Vkmh = Math.Round(Dist * 3600 / dTi, 2)
            If DeltaZ <> 0 Then
                ' Glide ratio = distance in m / height lost. For example, 3 km with -100 m gives
                ' 30. No height change gives 0 instead of a division by zero.
                gl = -Dist * 1000 / DeltaZ
            Else
                gl = 0
            End If
            NW = Math.Round(gl, 2)
            If DeltaS <> 0 Then
                ' The same ratio based on the HEnergie difference gives the energy glide ratio.
                gl = -Dist * 1000 / DeltaS
            Else
                gl = 0
            End If
            NWE = Math.Round(gl, 2)
        End With
        s = "Special Sector: " & fa(NrSS) & vbCrLf & vbCrLf
        ' All values are right-aligned in width L(1) next to left-aligned labels.
        s &= Eintrag("dTime:", 0, 0) & Eintrag(ws, 1, 2) & vbCrLf
        s &= Eintrag("dAlt:", 0, 0) & Eintrag(DeltaZ, 1, 2) & vbCrLf
        s &= Eintrag("dDist:", 0, 0) & Eintrag(sDist, 1, 2) & vbCrLf & vbCrLf
        s &= Eintrag("CR:", 0, 0) & Eintrag(CR, 1, 2) & vbCrLf  'steigen:
        s &= Eintrag("CRe:", 0, 0) & Eintrag(CRe, 1, 2) & vbCrLf
        s &= Eintrag("V:", 0, 0) & Eintrag(Vkmh, 1, 2) & vbCrLf
        s &= Eintrag("GN:", 0, 0) & Eintrag(NW, 1, 2) & vbCrLf
        s &= Eintrag("GNe:", 0, 0) & Eintrag(NWE, 1, 2) & vbCrLf
        s &= Eintrag("Direct.:", 0, 0) & Eintrag(Rich, 1, 2) & vbCrLf
        tb.Text = s
    End Sub

#End Region
    ''' <summary>
    ''' Writes into Te(2) the whole-flight table, then one block for each leg from Tr(0)'s iStart +
    ''' 1 up to the highest iFinish of all tracks.
    ''' </summary>
    Sub MakeSummary()
        Dim j, i, si(2) As Integer, dTi As Int64
        Dim w, Wert As String, x As Single
        Te(2) = ""
        ' Without tracks the summary stays empty.
        If nTr = 0 Then Exit Sub
        w = Eintrag("SUMMARY", 0, 0) & vbCrLf
        w &= Eintrag("Dist.:", 0, 0) 'Gesamtdistanz ohne Fixes
        For i = 0 To nTr - 1 'Summary für Red, Blue, Green
            ' Since i runs below nTr, RedBlueGreen guarantees that Tr(i) is set here; And
            ' evaluates both sides.
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                Wert = Math.Round(Tr(i).Strecke, 1)
                w &= Eintrag(Wert, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("Dist.%:", 0, 0) 'Ausgeflogene Strecke in Prozent
        For i = 0 To nTr - 1 'Summary für Red, Blue, Green
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                ' The percentage is shown only for race tasks; assigned-area and MAT tasks get an
                ' empty cell. For example, 240 km of 300 km gives "80 %".
                If Not Tr(i).AATask And Not MATask Then
                    Wert = Math.Round(Tr(i).Strecke / Tr(i).WPs(Tr(i).iFinish).e * 100, 2) & " %"
                Else : Wert = ""
                End If
                w &= Eintrag(Wert, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("Time:", 0, 0) 'Ausgeflogene Zeit:
        For i = 0 To nTr - 1 'Summary für Red, Blue, Green
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                ' Flown time runs from Ti00 to Ti1, or to Ti2 when Ti2 is set.
                If Tr(i).Ti2 = 0 Then
                    Wert = SekToHHMMSS(Tr(i).Ti1 - Tr(i).Ti00)
                Else
                    Wert = SekToHHMMSS(Tr(i).Ti2 - Tr(i).Ti00)
                End If
                w &= Eintrag(Wert, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("Miss Fix:", 0, 0)
        For i = 0 To nTr - 1 'Summary für Red, Blue, Green
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                Wert = Tr(i).MissingFixes
                w &= Eintrag(Wert, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("Mis Fix%:", 0, 0)
        For i = 0 To nTr - 1 'Summary für Red, Blue, Green
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                Wert = Math.Round(Tr(i).MissFixesProz, 2)
                w &= Eintrag(Wert, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("V:", 0, 0) 'Geschwindigkeit:
        For i = 0 To nTr - 1 'Summary für Red, Blue, Green
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                ' When Ti2 is set, dTi becomes 0 and the speed cell is left empty.
                If Tr(i).Ti2 = 0 Then
                    dTi = Tr(i).Ti1 - Tr(i).Ti00
                Else
                    dTi = 0
                End If
                ' AAT and MAT speeds use at least the minimum task time. For example, 250 km flown
                ' in 2.5 h with a 3 h minimum gives 250 / 10800 × 3600 ≈ 83.33 km/h.
                If Tr(i).AATask And dTi > 0 Then
                    If dTi < Tr(i).AATime Then dTi = Tr(i).AATime
                ElseIf MATask And dTi > 0 Then
                    If dTi < Tr(i).MATime Then dTi = Tr(i).MATime
                End If
                If dTi > 0 Then Wert = Math.Round(Tr(i).Strecke / dTi * 3600, 2) Else Wert = ""
                w &= Eintrag(Wert, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        ' Overall optimal speed: for each leg, the leg distance e(0) is divided by the leg's
        ' optimal speed e(5) to get hours, and these are summed in ges. Then Strecke / ges is
        ' shown. For example, legs of 100 km at 100 km/h and 50 km at 50 km/h give 2 h, and 150 km
        ' / 2 h = 75 km/h.
        If Condor Then
            'optimale Geschwindigkeit:
            w &= Eintrag("Vco:", 0, 0)
            Dim ges(nTr) As Single
            For i = 0 To nTr - 1
                If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                    For j = Tr(i).iStart + 1 To Tr(i).iFinish
                        ' ComputeLeg refills e for every track on each call, so only column i is
                        ' read right after it.
                        ComputeLeg(j)
                        ' Legs with an optimal speed of 0 add no time; this includes unreached
                        ' legs and the near-zero-time case.
                        If CDbl(e(5, i)) <> 0 Then ges(i) += CDbl(e(0, i)) / CDbl(e(5, i))
                    Next
                End If
            Next
            For i = 0 To nTr - 1
                If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                    x = Tr(i).Strecke / ges(i)
                    w &= Eintrag(x.ToString("0.00"), i + 1, 2)
                End If
            Next
            w &= vbCrLf
        End If
        w &= Eintrag("dAlt.:", 0, 0) 'dAlt:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                ' Altitude change from the fix at Ti0 to the fix at Ti1.
                si(0) = Tr(i).FindeIx(Tr(i).Ti0)
                si(1) = Tr(i).FindeIx(Tr(i).Ti1)
                Wert = Tr(i).Fixes(si(1)).Ho - Tr(i).Fixes(si(0)).Ho
                w &= Eintrag(Wert, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("mCR:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                w &= Eintrag(Math.Round(Tr(i).mCR, 2), i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("AltCircle:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                w &= Eintrag(Math.Round(Tr(i).AltCircle, 0), i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("nLift:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                w &= Eintrag(Tr(i).nCircle, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("mAltLift:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                ' Mean height gained per lift: AltCircle divided by nCircle.
                w &= Eintrag(Math.Round(Tr(i).AltCircle / Tr(i).nCircle, 0), i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("TCircle%:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                ' Share of the time spent circling; the TGlide row shows the remainder to 100.
                w &= Eintrag(Math.Round(Tr(i).dtCircle / Tr(i).deltaT * 100, 2), i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("TGlide%:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                w &= Eintrag(Math.Round(100 - Tr(i).dtCircle / Tr(i).deltaT * 100, 2), i + 1, 2)
            End If
        Next

        'GN:
        w &= vbCrLf
        w &= Eintrag("mGN:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                w &= Eintrag(Math.Round(Tr(i).mGN, 2), i + 1, 2)
            End If
        Next
        'IAS:
        w &= vbCrLf
        w &= Eintrag("mIAS:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                w &= Eintrag(Math.Round(Tr(i).mIAS, 2), i + 1, 2)
            End If
        Next
        'TAS:
        w &= vbCrLf
        w &= Eintrag("mTAS:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                w &= Eintrag(Math.Round(Tr(i).mTAS, 2), i + 1, 2)
            End If
        Next
        Dim pl As GD_dll.GD_Plane
        w &= vbCrLf
        w &= Eintrag("Vmet:", 0, 0)
        For i = 0 To nTr - 1
            pl = Tr(i).Plane()
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                w &= Eintrag(Math.Round(Tr(i).Vmet, 3), i + 1, 2)
            End If
            pl = Nothing
        Next
        Dim pl1 As GD_dll.GD_Plane
        w &= vbCrLf
        w &= Eintrag("DeltaGN:", 0, 0)
        For i = 0 To nTr - 1
            pl1 = Tr(i).Plane()
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                w &= Eintrag(Math.Round(Tr(i).DeltaGN, 3), i + 1, 2)
            End If
            pl1 = Nothing
        Next
        'DeltaGn/Dist
        w &= vbCrLf
        w &= Eintrag("DGN/Dist%:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                w &= Eintrag(Math.Round(Tr(i).DGN_Dist, 2), i + 1, 2)
            End If
        Next
        'Schenkel:
        w &= vbCrLf
        w &= Eintrag("Detour:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                ' Detour in task-distance units: the flown Weg minus Weg_oK.
                x = Tr(i).Weg - Tr(i).Weg_oK
                Wert = x.ToString("0.0")
                w &= Eintrag(Wert, i + 1, 2)
            End If
        Next
        'Umweg [%]
        w &= vbCrLf
        w &= Eintrag("Detour%:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                ' The detour as a percentage of the total task length. For example, 12 over 300
                ' gives 4.0.
                Dim dw As Double = Math.Round((Tr(i).Weg - Tr(i).Weg_oK) / Tr(i).WPs(Tr(i).iFinish).e * 100, 1)
                Wert = dw.ToString("0.0")
                w &= Eintrag(Wert, i + 1, 2)
            End If
        Next
        'Differenz direkt / optimal
        w &= vbCrLf
        w &= Eintrag("Ddir-D:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                ' Weg_oK minus the task length WPs(iFinish).e, to one decimal.
                Dim delta As Double = Math.Round(Tr(i).Weg_oK - Tr(i).WPs(Tr(i).iFinish).e, 1)
                Wert = delta.ToString("0.0")
                w &= Eintrag(Wert, i + 1, 2)
            End If
        Next
        w &= vbCrLf & vbCrLf
        ' The highest iFinish of all tracks, so that the leg blocks also cover the longest task.
        ' Tracks with fewer legs show "0" beyond their own finish.
        Dim imx As Integer = 0
        For i = 0 To nTr - 1
            If Tr(i).iFinish > imx Then imx = Tr(i).iFinish
        Next
        ' Waypoint names and the start index come from Tr(0) only.
        For i = Tr(0).iStart + 1 To imx
            If Not MATask Then
                w &= "To " & Tr(0).WPs(i).Na & vbCrLf
            Else : w &= "To TP" & i - 1 & vbCrLf
            End If
            ' Fills e rows 0 to 5 for leg i for every track. Row 0 is the distance, 1 the percent,
            ' 2 the seconds, 3 the speed, 4 the altitude change and 5 the optimal speed.
            ComputeLeg(i)  'entries for all Tr
            'Strecke auf Startschenkel und vom niedr. ZP entlang des Kurses rückwärts berechnen
            w &= Eintrag("Dist.:", 0, 0) 'gflogene Distanz
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then w &= Eintrag(e(0, j), 1, 2)
            Next
            'ausgeflogene Distanz %
            w &= vbCrLf & Eintrag("Dist.%:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then w &= Eintrag(e(1, j), 1, 2)
            Next
            w &= vbCrLf & Eintrag("Time:", 0, 0)
            For j = 0 To nTr - 1
                ' Row 2 holds whole seconds and is formatted as a clock time here.
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then w &= Eintrag(SekToHHMMSS(CInt(e(2, j))), 1, 2)
            Next
            w &= vbCrLf & Eintrag("V:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then w &= Eintrag(e(3, j), 1, 2)
            Next
            If Condor Then
                w &= vbCrLf & Eintrag("Vco:", 0, 0)
                For j = 0 To nTr - 1
                    If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then w &= Eintrag(e(5, j), j + 1, 2)
                Next
            End If
            'Höhe (m):
            w &= vbCrLf & Eintrag("dAlt:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then w &= Eintrag(e(4, j), 1, 2)
            Next
            'Steigen:
            w &= vbCrLf & Eintrag("mCR:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    ' From here on, legs past this track's finish print "0" instead of reading
                    ' WPs(i) for that track.
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        w &= Eintrag(Math.Round(Tr(j).WPs(i).mCR, 2), 1, 2)
                    End If
                End If
            Next
            w &= vbCrLf & Eintrag("AltCircle:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        w &= Eintrag(Math.Round(Tr(j).WPs(i).AltCircle, 0), j + 1, 2)
                    End If
                End If
            Next
            w &= vbCrLf
            w &= Eintrag("nLift:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        w &= Eintrag(Tr(j).WPs(i).nCircle, j + 1, 2)
                    End If
                End If
            Next
            w &= vbCrLf & Eintrag("mAltLift:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        ' Mean height gained per lift on this leg.
                        w &= Eintrag(Math.Round(Tr(j).WPs(i).AltCircle / Tr(j).WPs(i).nCircle, 0), j + 1, 2)
                    End If
                End If
            Next
            'TCircle:
            w &= vbCrLf & Eintrag("TCircle%:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        w &= Eintrag(Math.Round(Tr(j).WPs(i).dtCircle / Tr(j).WPs(i).deltaT * 100, 2), j + 1, 2)
                    End If
                End If
            Next
            w &= vbCrLf & Eintrag("TGlide%:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        w &= Eintrag(Math.Round(100 - Tr(j).WPs(i).dtCircle / Tr(j).WPs(i).deltaT * 100, 2), j + 1, 2)
                    End If
                End If
            Next
            'GN:
            w &= vbCrLf & Eintrag("mGN:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        w &= Eintrag(Math.Round(Tr(j).WPs(i).GN, 2), j + 1, 2)
                    End If
                End If
            Next
            'IAS:
            w &= vbCrLf & Eintrag("mIAS:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        w &= Eintrag(Math.Round(Tr(j).WPs(i).mIAS, 2), j + 1, 2)
                    End If
                End If
            Next
            'TAS:
            w &= vbCrLf & Eintrag("mTAS:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        w &= Eintrag(Math.Round(Tr(j).WPs(i).mTAS, 2), j + 1, 2)
                    End If
                End If
            Next
            w &= vbCrLf & Eintrag("Vmet:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        w &= Eintrag(Math.Round(Tr(j).WPs(i).Vmet, 2), j + 1, 2)
                    End If
                End If
            Next
            w &= vbCrLf & Eintrag("DeltaGN:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        w &= Eintrag(Math.Round(Tr(j).WPs(i).DeltaGN, 2), j + 1, 2)
                    End If
                End If
            Next
            'DGN_Dist:
            w &= vbCrLf & Eintrag("DGN/Dist%:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        w &= Eintrag(Math.Round(Tr(j).WPs(i).DGN_Dist, 2), j + 1, 2)
                    End If
                End If
            Next
            'Schenkel:
            w &= vbCrLf & Eintrag("Detour:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        x = Tr(j).WPs(i).Weg - Tr(j).WPs(i).Weg_oK
                        w &= Eintrag(x.ToString("0.0"), j + 1, 2)
                    End If
                End If
            Next
            'Umweg [%]
            w &= vbCrLf & Eintrag("Detour%:", 0, 0)
            For j = 0 To nTr - 1
                If Not IsNothing(Tr(j)) And VisibleRedBlueGreen(j) Then
                    If i > Tr(j).iFinish Then
                        w &= Eintrag("0", 1, 2)
                    Else
                        ' Per-leg detour as a percentage of the leg length, WPs(i).e - WPs(i-1).e.
                        ' For example, 2 over a 50 km leg gives 4.0.
                        x = (Tr(j).WPs(i).Weg - Tr(j).WPs(i).Weg_oK) / (Tr(j).WPs(i).e - Tr(j).WPs(i - 1).e) * 100
                        w &= Eintrag(x.ToString("0.0"), j + 1, 2)
                    End If
                End If
            Next
            w &= vbCrLf & vbCrLf
        Next
        ' Stored for ShowReport, which appends it after the ACTUAL block.
        Te(2) = w
    End Sub

    ''' <summary>
    ''' Writes into Te(3) the values of each track's DaSect. GlideCircle 0 fills the glide-only rows
    ''' and blanks the circle-only rows, and any other value does the reverse for the glide-only
    ''' rows. The circle-only rows are filled only when GlideCircle is exactly 1.
    ''' </summary>
    Private Sub MakeSection()
        Dim w, r As String, i As Integer
        w = Eintrag("SECTION", 0, 0) & vbCrLf
        w &= Eintrag("Type:", 0, 0) 'Type: G(lide) or C(ircle)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                ' A GlideCircle of 0 is shown as Glide; any other value is shown as Circle.
                If Tr(i).DaSect.GlideCircle = 0 Then r = "Glide" Else r = "Circle"
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("dAlt:", 0, 0)  'dAlt:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                r = Tr(i).DaSect.dAlt
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("dAltE:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                r = Math.Round(Tr(i).DaSect.dHE, 0)
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("dDist:", 0, 0)   'dist
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                r = Math.Round(Tr(i).DaSect.dDist, 1)
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("dTime:", 0, 0)   'dTime:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                r = SekToHHMMSS(Tr(i).DaSect.dTime)
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("Direct.:", 0, 0)  'Direction:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                r = Math.Round(Tr(i).DaSect.Direction, 0)
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("CR:", 0, 0) 'Steigen/Sinken:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                r = Math.Round(Tr(i).DaSect.CR, 2)
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("CR60:", 0, 0) 'median climb last 60 seconds:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                r = Math.Round(Tr(i).DaSect.CR60, 2)
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("CRe:", 0, 0) 'Energy driven Climb/-Sink:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                r = Math.Round(Tr(i).DaSect.CRe, 2)
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("CR_60:", 0, 0) 'median energy driven climb last 60 seconds:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                r = Math.Round(Tr(i).DaSect.CR_60, 2)
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("Vabs:", 0, 0) 'Abs.Geschwindigkeit:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                r = Math.Round(Tr(i).DaSect.Vabs, 2)
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        'TAS:
        w &= vbCrLf
        w &= Eintrag("TAS:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                r = Math.Round(Tr(i).DaSect.TAS, 2)
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        'IAS:
        w &= vbCrLf
        w &= Eintrag("IAS:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                r = Math.Round(Tr(i).DaSect.IAS, 2)
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("GN Grnd:", 0, 0) 'gp bis Grund:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                ' Glide-only rows (ground glide ratios, glide ratios, Vmet, DeltaGN) are blank
                ' while circling.
                If Tr(i).DaSect.GlideCircle = 0 Then r = Math.Round(Tr(i).DaSect.GNGnd, 2) Else r = ""
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("GNe Grnd:", 0, 0) 'gpe bis Grund:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                If Tr(i).DaSect.GlideCircle = 0 Then r = Math.Round(Tr(i).DaSect.GNGnde, 2) Else r = ""
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("GN:", 0, 0) 'gp:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                If Tr(i).DaSect.GlideCircle = 0 Then r = Math.Round(Tr(i).DaSect.GN, 2) Else r = ""
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("GNe:", 0, 0) 'gpe:
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                If Tr(i).DaSect.GlideCircle = 0 Then r = Math.Round(Tr(i).DaSect.GNe, 2) Else r = ""
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("Vmet:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                If Tr(i).DaSect.GlideCircle = 0 Then r = Math.Round(Tr(i).DaSect.Vmet, 3) Else r = ""
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("DeltaGN:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                If Tr(i).DaSect.GlideCircle = 0 Then r = Math.Round(Tr(i).DaSect.DeltaGN, 2) Else r = ""
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("nCircles:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                ' Circle-only rows (count, mean radius, mean bank, time offsets) are filled only
                ' when GlideCircle is 1.
                If Tr(i).DaSect.GlideCircle = 1 Then r = Math.Round(Tr(i).DaSect.nCircles, 0) Else r = ""
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        'mRadius
        w &= vbCrLf
        w &= Eintrag("mRadius:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                If Tr(i).DaSect.GlideCircle = 1 Then r = Math.Round(Tr(i).DaSect.mRad, 0) Else r = ""
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        'mBank
        w &= vbCrLf
        w &= Eintrag("mBank:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                If Tr(i).DaSect.GlideCircle = 1 Then r = Math.Round(Tr(i).DaSect.mBank, 0) Else r = ""
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("+/-Ti:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                If Tr(i).DaSect.GlideCircle = 1 Then
                    ' The sign is added separately so that SekToHHMMSS always gets a non-negative
                    ' value. For example, -75 is shown as "-" followed by the format of 75.
                    If Tr(i).DaSect.Ti < 0 Then r = "-" & SekToHHMMSS(-Tr(i).DaSect.Ti) Else r = "+" & SekToHHMMSS(Tr(i).DaSect.Ti)
                Else : r = ""
                End If
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        w &= Eintrag("+/-TiLeg:", 0, 0)
        For i = 0 To nTr - 1
            If Not IsNothing(Tr(i)) And VisibleRedBlueGreen(i) Then
                If Tr(i).DaSect.GlideCircle = 1 Then
                    If Tr(i).DaSect.TiLeg < 0 Then r = "-" & SekToHHMMSS(-Tr(i).DaSect.TiLeg) Else r = "+" & SekToHHMMSS(Tr(i).DaSect.TiLeg)
                Else : r = ""
                End If
                w &= Eintrag(r, i + 1, 2)
            End If
        Next
        w &= vbCrLf
        ' Stored for ShowReport, which appends it last.
        Te(3) = w
    End Sub

    ''' <summary>
    ''' Fills e rows 0 to 5 for leg j, from WPs(j-1) to WPs(j), for every track. There are three
    ''' cases: a finished leg uses waypoint times; a leg that was started but not finished ends at
    ''' Ti2; any other leg gets zeros in every row.
    ''' </summary>
    Private Sub ComputeLeg(ByVal j As Integer)
        Dim i As Integer, dtClimb As Single, Delta As Integer, Dist As Single, Da As Single, distl As Single
        Dim xLa As Single, xBr As Single, ixe As Integer
        For i = 0 To nTr - 1
            If j <= Tr(i).iFinish Then
                'head wind component:
                Da = Tr(i).WPs(j).dir - Track.Wi.dir + 180
                Dim VwT As Single = Track.Wi.wi * Math.Cos(Da * Track.pi / 180)
                ' An assigned-area leg counts only if the area before it was OK; race legs always
                ' pass this test.
                If Not Tr(i).AATask Or (Tr(i).AATask And Tr(i).AAWPs(j - 1).OK) Then
                    ' The leg is complete when a race waypoint has a time (ti > 0) or an assigned
                    ' area is OK.
                    If (Not Tr(i).AATask And Tr(i).WPs(j).ti > 0) Or (Tr(i).AATask And Tr(i).AAWPs(j).OK) Then
                        distl = Tr(i).WPs(j).e - Tr(i).WPs(j - 1).e 'Es muss SS oder ES oder EE abgeholt werden, kein ZP vorhanden!
                        e(0, i) = Math.Round(distl, 1) 'Distanz
                        e(1, i) = 100 'Distanz in %
                        e(2, i) = Tr(i).WPs(j).ti - Tr(i).WPs(j - 1).ti 'Zeit in s
                        ' For example, 40 km in 1800 s gives 80 km/h.
                        e(3, i) = Math.Round(distl / e(2, i) * 3600, 2) 'Geschwindigkeit in km/h
                        e(4, i) = Tr(i).WPs(j).Alt - Tr(i).WPs(j - 1).Alt
                        ' dtClimb is the climbing time that makes up the leg's height difference,
                        ' including a wind correction. Example without wind: losing 300 m at mCR
                        ' 1.5 gives -200 s, so 40 km in 1800 s becomes 40 · 3600 / 2000 = 72 km/h
                        ' instead of 80.
                        If Single.IsNaN(Tr(i).WPs(j).mCR) Then
                            ' With no climb rate for this leg, the whole-flight mCR is used.
                            dtClimb = (e(4, i)) / (Tr(i).mCR - VwT * e(4, i) / distl / 1000) * (1 - VwT * 3.6 / e(3, i))
                        ElseIf Tr(i).WPs(j).AltCircle > 0 And e(4, i) < 0 And Tr(i).WPs(j).AltCircle / -e(4, i) < 0.5 Then
                            ' The whole-flight mCR is also used when circling on this leg gained
                            ' less than half the height lost. For example, 100 m circled against
                            ' 300 m lost gives 0.33, which is below 0.5.
                            dtClimb = (e(4, i)) / (Tr(i).mCR - VwT * e(4, i) / distl / 1000) * (1 - VwT * 3.6 / e(3, i))
                        Else : dtClimb = (e(4, i)) / (Tr(i).WPs(j).mCR - VwT * e(4, i) / distl / 1000) * (1 - VwT * 3.6 / e(3, i))
                        End If
                        ' When time minus dtClimb is under 1 s, Vco is set to 0 rather than divided by
                        ' almost nothing.
                        If Math.Abs(e(2, i) - dtClimb) < 1 Then
                            e(5, i) = 0
                        Else : e(5, i) = (e(0, i) * 3600 / (e(2, i) - dtClimb)).ToString("0.00")  'Optimale Geschwindigkeit in km/h    
                        End If
                    Else
                        ' An unfinished leg counts only if its start waypoint was reached;
                        ' otherwise every row is 0.
                        If Tr(i).WPs(j - 1).ti > 0 Then
                            If Tr(i).AATask Then
                                ' Assigned area: the distance is measured from the fix stored for
                                ' this waypoint to the area's minBr/minLa point.
                                ixe = Tr(i).WPs(j).FixNr
                                xBr = Tr(i).Fixes(ixe).Br
                                xLa = Tr(i).Fixes(ixe).La
                                Delta = Track.Kurs(xBr, xLa, Tr(i).AAWPs(j).minBr, Tr(i).AAWPs(j).minLa, Dist)
                            Else
                                ' Race: the distance is measured from the fix at Ti2 to the
                                ' waypoint.
                                ixe = Tr(i).FindeIx(Tr(i).Ti2)
                                xBr = Track.GradToDez(Tr(i).WPs(j).Br)
                                xLa = Track.GradToDez(Tr(i).WPs(j).La)
                                Delta = Track.Kurs(Tr(i).Fixes(ixe).Br, Tr(i).Fixes(ixe).La, xBr, xLa, Dist)
                            End If
                            If MATask Then
                                ' MAT legs take their distance from Strecke minus the distance
                                ' reached at the previous waypoint.
                                distl = Tr(i).Strecke - Tr(i).WPs(j - 1).e
                            Else
                                ' Leg length minus the distance still left. For example, a 40 km
                                ' leg with 10 km left gives 30 km, which is shown as 75 %.
                                distl = Tr(i).WPs(j).e - Dist - Tr(i).WPs(j - 1).e
                            End If
                            e(0, i) = Math.Round(distl, 1)
                            e(1, i) = Math.Round(e(0, i) / (Tr(i).WPs(j).e - Tr(i).WPs(j - 1).e) * 100, 2) 'Distanz in %
                            ' Leg time runs from the previous waypoint to Ti2.
                            e(2, i) = Tr(i).Ti2 - Tr(i).WPs(j - 1).ti ' Zeit in s
                            e(3, i) = Math.Round(distl / e(2, i) * 3600, 2)  'Geschwindigkeit in km/h
                            e(4, i) = Tr(i).Fixes(ixe).Ho - Tr(i).WPs(j - 1).Alt
                            If Single.IsNaN(Tr(i).WPs(j).mCR) Then
                                dtClimb = (e(4, i)) / (Tr(i).mCR - VwT * e(4, i) / distl / 1000) * (1 - VwT * 3.6 / e(3, i))
                            Else : dtClimb = (e(4, i)) / (Tr(i).WPs(j).mCR - VwT * e(4, i) / distl / 1000) * (1 - VwT * 3.6 / e(3, i))
                            End If
                            If Math.Abs(e(2, i) - dtClimb) < 1 Then
                                e(5, i) = 0
                            Else : e(5, i) = (e(0, i) * 3600 / (e(2, i) - dtClimb)).ToString("0.00") 'Optimale Geschwindigkeit in km/h    
                            End If
                        Else
                            e(0, i) = 0
                            e(1, i) = 0
                            e(2, i) = 0
                            e(3, i) = 0
                            e(4, i) = 0
                            e(5, i) = 0
                        End If
                    End If
                Else
                    ' An assigned-area leg whose previous area was not OK gets zeros.
                    e(0, i) = 0
                    e(1, i) = 0
                    e(2, i) = 0
                    e(3, i) = 0
                    e(4, i) = 0
                    e(5, i) = 0
                End If
            Else
                ' Legs past this track's finish get zeros, so callers can loop up to the largest
                ' iFinish.
                e(0, i) = 0
                e(1, i) = 0
                e(2, i) = 0
                e(3, i) = 0
                e(4, i) = 0
                e(5, i) = 0
            End If
        Next
    End Sub


    ''' <summary>
    ''' Finds by bisection over fix indices the time at which track p had covered distance s. The
    ''' search runs between the fixes at Ti0 and Ti1, and it relies on totDistanz growing with the
    ''' index. h returns the HEnergie at the final fix. For example, with bounds 100 and 900 it
    ''' first tests 500; if the distance there is above s, the upper bound becomes 500.
    ''' </summary>
    Private Function TbeiS(ByVal p As Integer, ByVal s As Single, ByRef h As Single) As Int64
        'Time(ti) für Strecke s:
        Dim is1, is2, ixf, zif As Int64, di As Single
        'Index für unteren und oberen Grenzpunkt ermittlen:
        Dim t As Track = Tr(p)
        is1 = t.FindeIx(t.Ti0)
        is2 = t.FindeIx(t.Ti1)
        Do  'Intervallhalbierung, bis die Indexfolge 1 bzw. 0 beträgt:
            ixf = (is1 + is2) \ 2
            zif = t.Fixes(ixf).Ti
            di = totDistanz(p, zif, ixf)
            ' Stops early on an exact distance match.
            If di = s Then Exit Do
            If di > s Then
                is2 = ixf
            Else : is1 = ixf
            End If
            ' Ends once the bounds are neighbours. The result is the last midpoint tested, so it
            ' may be either neighbour.
            If Math.Abs(is2 - is1) <= 1 Then Exit Do
        Loop
        h = t.HEnergie(ixf)
        TbeiS = t.Fixes(ixf).Ti
    End Function

    ''' <summary>
    ''' Compares tracks 1 and 2 with track 0 at time ti. It finds the distance track 0 had covered
    ''' at ti and the time each other track took to cover the same distance. Each of those times is
    ''' corrected by the climb time for the difference in energy height. The results are passed to
    ''' the parent as track 0's elapsed time minus the other's, so a positive value means that track
    ''' was quicker. For example, 3600 s against 3400 + 60 gives 140.
    ''' </summary>
    Private Sub CalculateTimeDiff(ByVal ti As Int64, ByVal tb As TextBox)
        Dim DistRed As Single, hRed As Single, i, iz As Integer, Delta As Single, Wk As Single
        If Not UTC Then ti += Tr(0).Ti0
        ' After track 0's Ti1 the method returns without updating the parent.
        If ti > Tr(0).Ti1 Then Exit Sub 'am Ende des Fluges
        Dim ixf As Int64 = Tr(0).FindeIx(ti)
        DistRed = totDistanz(0, ti, ixf)
        hRed = Tr(0).HEnergie(ixf)
        'Ermittlung des Kurses am ZW momentanen Wegpunkt: (Fixes nicht in WP-Nähe ungenau)
        With Tr(0)
            ' iz is the current leg: the first waypoint reached after ti, or one not yet reached
            ' (ti = 0) whose predecessor was passed before ti.
            For i = .iStart + 1 To .iFinish
                If .WPs(i).ti > 0 And ti <= .WPs(i).ti Then
                    iz = i : Exit For
                ElseIf .WPs(i).ti = 0 And ti > .WPs(i - 1).ti Then
                    iz = i : Exit For
                End If
            Next
        End With
        With Tr(0)
            ' The leg bearing is taken from the waypoint coordinates; Wk receives the leg length
            ' but is not used here.
            Delta = Track.Kurs(Track.GradToDez(.WPs(iz - 1).Br), Track.GradToDez(.WPs(iz - 1).La), Track.GradToDez(.WPs(iz).Br), Track.GradToDez(.WPs(iz).La), Wk)
        End With
        ' The wind component along the leg, in m/s, which TClimb uses.
        Dim Vwi As Single = Track.Wi.wi * Math.Cos((Delta - Track.Wi.dir) * Math.PI / 180)
        Dim hTr(2) As Single, TiDiff(2) As Int64
        TiDiff(0) = ti - Tr(0).Ti0
        For i = 1 To 2
            ' Tracks 1 and 2 are checked with IsNothing rather than nTr; track 0 is the reference.
            If Not IsNothing(Tr(i)) Then
                TiDiff(i) = TbeiS(i, DistRed, hTr(i)) - Tr(i).Ti0  'Zeitdifferenz nach Vorfahren bis distRed
                ' hRed - hTr(i) is the energy-height lead of track 0 over track i at the same
                ' distance; TClimb turns it into seconds.
                TiDiff(i) += TClimb(i, hRed - hTr(i), iz, Vwi) 'Zeitdifferenz nach TakeOffCorrection
                TiDiff(i) = TiDiff(0) - TiDiff(i)
            End If
        Next
        ' The reference differs from itself by zero.
        TiDiff(0) = 0
        Parent.ShowTimeCompare(TiDiff)
    End Sub

    ''' <summary>
    ''' Seconds that track p would need to climb h metres on leg nr. The leg's mCR is used, or the
    ''' whole-flight mCR when the leg value is NaN or below a third of it. The climb rate is reduced
    ''' by wind w times the leg gradient s, and the time is scaled by 1 + w / Vg. For example, h =
    ''' 100 with Cr = 2 and no wind gives 50 s.
    ''' </summary>
    Private Function TClimb(ByVal p As Integer, h As Single, ByVal nr As Integer, w As Single) As Int64
        Dim d, Vg As Single, s, Cr As Single
        Dim t As Track = Tr(p)
        d = (t.WPs(nr).e - t.WPs(nr - 1).e) * 1000 'distance in m
        ' Leg ground speed in m/s from the waypoint times.
        Vg = d / (t.WPs(nr).ti - t.WPs(nr - 1).ti)  'speed in m/s
        ' Height lost per metre of leg distance.
        s = (t.WPs(nr - 1).Alt - t.WPs(nr).Alt) / d 'Gnd
        Cr = t.WPs(nr).mCR
        If Single.IsNaN(Cr) Then
            Cr = Tr(p).mCR
        ElseIf Cr < Tr(p).mCR / 3 Then  'Evtl. Verdacht auf LinThermik
            Cr = Tr(p).mCR
        End If
        t = Nothing
        ' The result is converted to a whole number of seconds on return.
        TClimb = h / (Cr - w * s) * (1 + w / Vg)
    End Function

    ''' <summary>
    ''' Density ratio ρ/ρ0 for altitude Ho, found by linear interpolation in the table. Altitudes up
    ''' to 500 use the first segment, so values below 0 are extrapolated. Above 8000 the last
    ''' segment is extended. For example, 1250 gives 1.112 + 250/500 × (1.056 − 1.112) = 1.084, and
    ''' 1.084 / 1.225 ≈ 0.885.
    ''' </summary>
    Private Function Rho_Rho0(ByVal Ho As Integer) As Single
        'rho(z)/rho0
        Dim z() As Integer = New Int32() {0, 500, 1000, 1500, 2000, 2500, 3000, 4000, 5000, 8000}
        Dim rho() As Single = New Single() {1.225, 1.167, 1.112, 1.056, 1.007, 0.957, 0.909, 0.819, 0.736, 0.525}
        Dim i As Integer, d As Single
        For i = 1 To 9
            If Ho <= z(i) Then
                d = rho(i - 1) + (Ho - z(i - 1)) / (z(i) - z(i - 1)) * (rho(i) - rho(i - 1))
                Return d / rho(0)
            End If
        Next
        ' Above the last table altitude, the slope between the last two points is continued.
        Return (rho(9) + (Ho - z(9)) / (z(9) - z(8)) * (rho(9) - rho(8))) / rho(0)
    End Function

End Class
