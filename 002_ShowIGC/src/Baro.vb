''' <summary>
''' Draws two charts onto a Graphics object: a height-over-time chart (Barogramm, which calls
''' DrawBaro) and a CR profile (CRProfil), and SelectPoint hit-tests a click against the CR markers.
''' Both charts store their plot rectangle in the shared xa, xe, ya and ye, so each call overwrites
''' the other chart's rectangle. The height chart keeps its scale in minH/maxH and minTi/maxTi, and
''' the CR profile keeps its scale in minSt/maxSt. TiToX, XToTi, HtoY and SttoY map values through
''' these fields, so the matching setup method must run before them. CRProfil fills pu and nCR, and
''' SelectPoint reads them later. Tr entries 0 to 2 are handled, drawn in red, blue and dark green.
''' </summary>
Public Class Baro
    ''' <summary>
    ''' Pixel positions of the CR markers, indexed by Tr entry (0 to 2) and point. Index 0 is a
    ''' start point at the left edge, and indexes 1 to nCR(tn) are the drawn markers. CRProfil
    ''' rebuilds the array on every draw.
    ''' </summary>
    Public Shared pu(,) As Point = New Point(2, 2) {}
    ''' <summary>
    ''' Number of CR values per Tr entry, or 0 when the entry or its CR array is Nothing.
    ''' SelectPoint uses it as the upper loop bound into pu.
    ''' </summary>
    Public Shared nCR() As Integer = New Integer(2) {}
    ''' <summary>
    ''' Height scale of the barogram. MinMaxH sets it, rounded outward to multiples of 500.
    ''' </summary>
    Private Shared minH, maxH As Integer
    ''' <summary>
    ''' Time scale of the barogram in seconds, matching the 900-second quarter-hour grid and the
    ''' 86400 start value in MinMaxTi.
    ''' </summary>
    Private Shared minTi, maxTi As Integer
    ''' <summary>
    ''' Plot rectangle in pixels, set by Barogramm or CRProfil, whichever ran last. All four mapping
    ''' functions depend on it.
    ''' </summary>
    Public Shared xa, ya, xe, ye As Integer
    Public Shared Aktiv As Boolean
    ''' <summary>
    ''' Vertical cursor position. DrawBaro clamps it into xa..xe before drawing.
    ''' </summary>
    Public Shared xCurs As Integer
    ''' <summary>
    ''' CRProfil resets both to 0. SelectPoint sets them to the Tr entry index and the pu point
    ''' index (CR index + 1) of a hit marker.
    ''' </summary>
    Friend Shared iSelect, CRSelect As Integer
    Public Shared maxSt, minSt As Single
    Public Shared nCRmax As Integer
    ''' <summary>
    ''' Takes the lowest MinMax.minHGL and the highest MinMax.maxH over the loaded entries, then
    ''' floors the minimum and ceils the maximum to 500. With no entry loaded, minH stays 10000 and
    ''' maxH stays 0.
    ''' </summary>
    Private Shared Sub MinMaxH()
        Dim h As Integer
        minH = 10000
        maxH = 0
        For tn = 0 To 2
            If Not IsNothing(Tr(tn)) Then
                h = CInt(Tr(tn).MinMax.minHGL)
                If minH > h Then minH = h
                h = CInt(Tr(tn).MinMax.maxH)
                If maxH < h Then maxH = h
            End If
        Next
        ' Example: a minimum of 730 and a maximum of 2140 give minH 500, h 2000, and maxH 2500. A
        ' maximum of exactly 2000 stays 2000.
        minH = (minH \ 500) * 500
        h = (maxH \ 500) * 500
        If h < maxH Then
            maxH = h + 500
        Else
            maxH = h
        End If
    End Sub
    ''' <summary>
    ''' In UTC mode, the range runs from the earliest first-fix time to the latest last-fix time.
    ''' Otherwise times are taken relative to each entry's Ti0: minTi is 0 and maxTi is the largest
    ''' Ti1 - Ti0, using Ti2 when Ti1 is 0. Example: Ti0 36000, Ti1 0, Ti2 43200 gives maxTi 7200.
    ''' </summary>
    Private Shared Sub MinMaxTi()
        Dim ti As Integer
        minTi = 86400
        maxTi = 0
        For tn = 0 To 2
            If Not IsNothing(Tr(tn)) Then
                If UTC Then
                    If minTi > Tr(tn).Fixes(0).Ti Then minTi = Tr(tn).Fixes(0).Ti
                    If maxTi < Tr(tn).Fixes(Tr(tn).NFix - 1).Ti Then maxTi = Tr(tn).Fixes(Tr(tn).NFix - 1).Ti
                Else
                    minTi = 0
                    If Tr(tn).Ti1 = 0 Then
                        ti = Tr(tn).Ti2
                    Else
                        ti = Tr(tn).Ti1
                    End If
                    If maxTi < ti - Tr(tn).Ti0 Then
                        maxTi = ti - Tr(tn).Ti0
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' For each loaded, visible entry, draws the height line, the optional ground fill, ring
    ''' markers and dashed vertical lines at WPs times. It then draws a black cursor line. It relies
    ''' on the scales and rectangle that Barogramm sets up. In UTC mode, x uses absolute Ti.
    ''' Otherwise x uses Ti - Ti0, so entries line up at their own start.
    ''' </summary>
    Public Shared Sub DrawBaro(ByVal g As Graphics)
        Dim pen As Pen = Nothing
        Dim cnt, x1, y1 As Integer
        Dim ia, ie As Integer
        Dim uip() As Point
        Dim brush As Brush
        Dim ialt() As Point
        Dim i As Integer
        Dim uis() As Point
        Dim cnt2 As Integer
        Dim brush2 As Brush
        Dim tn As Integer
        Dim FillGnd As Boolean
        Dim lu, ipp As Integer
        ' FillGnd is True only when track 0 is loaded and track 1 is not. The terrain is then filled
        ' even if several tracks are visible.
        If IsNothing(Tr(0)) OrElse Not IsNothing(Tr(1)) Then FillGnd = False Else FillGnd = True
        For tn = 0 To 2
            If Not IsNothing(Tr(tn)) Then
                If VisibleRedBlueGreen(tn) Then
                    ' Releases the previous entry's pen before creating this entry's colour.
                    If Not IsNothing(pen) Then pen.Dispose()
                    Select Case tn
                        Case 0
                            pen = New Pen(Color.Red, 1)
                        Case 1
                            pen = New Pen(Color.Blue, 1)
                        Case 2
                            pen = New Pen(Color.DarkGreen, 1)
                    End Select
                    If UTC Then
                        ' Motor holds fix indexes that bound consecutive segments, and segment k
                        ' covers Motor(k) to Motor(k+1)-1. Even segments are 1 px and odd segments
                        ' 3 px. Example: Motor {0,120,180,500} draws fixes 0-119 thin, 120-179
                        ' thick and 180-499 thin.
                        For k = 0 To Tr(tn).Motor.GetUpperBound(0) - 1
                            If k Mod 2 = 0 Then
                                pen.Width = 1
                            Else
                                pen.Width = 3
                            End If
                            ReDim ialt(Tr(tn).Motor(k + 1) - 1 - Tr(tn).Motor(k))
                            For i = Tr(tn).Motor(k) To Tr(tn).Motor(k + 1) - 1
                                ialt(i - Tr(tn).Motor(k)).X = TiToX(Tr(tn).Fixes(i).Ti)
                                ialt(i - Tr(tn).Motor(k)).Y = HtoY(Tr(tn).Fixes(i).Ho)
                            Next
                            ' DrawLines needs at least two points, so a one-fix segment is
                            ' skipped.
                            If ialt.Length > 1 Then g.DrawLines(pen, ialt)
                            ' A fresh 1 px pen is created so that the markers and dashed lines
                            ' below do not inherit the segment's width.
                            pen.Dispose()
                            Select Case tn
                                Case 0
                                    pen = New Pen(Color.Red, 1)
                                Case 1
                                    pen = New Pen(Color.Blue, 1)
                                Case 2
                                    pen = New Pen(Color.DarkGreen, 1)
                            End Select
                            ' Each marker is a filled circle of radius 5 with a white circle of
                            ' radius 3 on top, which shows as a coloured ring.
                            If SpecSect And tn = NrSS Then
                                x1 = TiToX(Tr(tn).Fixes(iSS).Ti)
                                y1 = HtoY(Tr(tn).Fixes(iSS).Ho)
                                g.FillEllipse(pen.Brush, x1 - 5, y1 - 5, 10, 10)
                                g.FillEllipse(Brushes.White, x1 - 3, y1 - 3, 6, 6)
                            End If
                            ' Rings the start fix of section NrA and of the next section. The next
                            ' index is clamped to the last column of Abschnitte, so on the last
                            ' section both rings fall on the same fix.
                            If ShowSection Then
                                x1 = TiToX(Tr(tn).Fixes(Tr(tn).Abschnitte(0, Tr(tn).NrA)).Ti)
                                y1 = HtoY(Tr(tn).Fixes(Tr(tn).Abschnitte(0, Tr(tn).NrA)).Ho)
                                g.FillEllipse(pen.Brush, x1 - 5, y1 - 5, 10, 10)
                                g.FillEllipse(Brushes.White, x1 - 3, y1 - 3, 6, 6)
                                lu = Tr(tn).NrA + 1
                                If lu > UBound(Tr(tn).Abschnitte, 2) Then lu = UBound(Tr(tn).Abschnitte, 2)
                                x1 = TiToX(Tr(tn).Fixes(Tr(tn).Abschnitte(0, lu)).Ti)
                                y1 = HtoY(Tr(tn).Fixes(Tr(tn).Abschnitte(0, lu)).Ho)
                                g.FillEllipse(pen.Brush, x1 - 5, y1 - 5, 10, 10)
                                g.FillEllipse(Brushes.White, x1 - 3, y1 - 3, 6, 6)
                            End If
                            pen.DashStyle = Drawing2D.DashStyle.Dash
                            ' In UTC mode the dashed lines cover iStart to iFinish inclusive. The
                            ' relative branch below skips both end indexes.
                            For iw = Tr(tn).iStart To Tr(tn).iFinish
                                x1 = TiToX(Tr(tn).WPs(iw).ti)
                                g.DrawLine(pen, x1, ya, x1, ye)
                            Next
                            pen.DashStyle = Drawing2D.DashStyle.Solid
                        Next
                        ' The ground is filled when exactly one entry is visible, or when FillGnd
                        ' allows it.
                        cnt = 0
                        For i = 0 To 2
                            If VisibleRedBlueGreen(i) Then cnt = cnt + 1
                        Next
                        If cnt = 1 OrElse FillGnd Then
                            ' The polygon has NFix points along ground height HoGL plus two
                            ' closing points at minH under the last and first fixes. This lets the
                            ' fill reach the bottom of the scale.
                            ReDim uip(Tr(tn).NFix + 1)
                            For c = 0 To Tr(tn).NFix - 1
                                uip(c).X = TiToX(Tr(tn).Fixes(c).Ti)
                                uip(c).Y = HtoY(Tr(tn).Fixes(c).HoGL)
                            Next
                            uip(Tr(tn).NFix).X = TiToX(Tr(tn).Fixes(Tr(tn).NFix - 1).Ti)
                            uip(Tr(tn).NFix).Y = HtoY(minH)
                            uip(Tr(tn).NFix + 1).X = TiToX(Tr(tn).Fixes(0).Ti)
                            uip(Tr(tn).NFix + 1).Y = HtoY(minH)
                            brush = New SolidBrush(Color.BurlyWood)
                            g.FillPolygon(brush, uip) : brush.Dispose()
                        End If
                    Else
                        ' Relative mode draws only fixes ia to ie, found by FindeIx at Ti0 and at
                        ' Ti1, or at Ti2 when Ti1 is not positive.
                        ia = Tr(tn).FindeIx(Tr(tn).Ti0)
                        If Tr(tn).Ti1 > 0 Then
                            ie = Tr(tn).FindeIx(Tr(tn).Ti1)
                        Else
                            ie = Tr(tn).FindeIx(Tr(tn).Ti2)
                        End If
                        ' The array has ie - ia + 1 elements, one per fix from ia to ie.
                        ReDim ialt(ie - ia)
                        For c = 0 To ie - ia
                            ialt(c).X = TiToX(Tr(tn).Fixes(c + ia).Ti - Tr(tn).Ti0)
                            ialt(c).Y = HtoY(Tr(tn).Fixes(c + ia).Ho)
                        Next
                        g.DrawLines(pen, ialt)
                        cnt2 = 0
                        For i = 0 To 2
                            If VisibleRedBlueGreen(i) Then cnt2 = cnt2 + 1
                        Next
                        If cnt2 = 1 OrElse FillGnd Then
                            ' Uses the same closing scheme as the UTC fill: ground points from ia
                            ' to ie, then two points at minH under ie and ia.
                            ReDim uis(ie - ia + 2)
                            For c = 0 To ie - ia
                                uis(c).X = TiToX(Tr(tn).Fixes(c + ia).Ti - Tr(tn).Ti0)
                                uis(c).Y = HtoY(Tr(tn).Fixes(c + ia).HoGL)
                            Next
                            uis(ie - ia + 1).X = TiToX(Tr(tn).Fixes(ie).Ti - Tr(tn).Ti0)
                            uis(ie - ia + 1).Y = HtoY(minH)
                            uis(ie - ia + 2).X = TiToX(Tr(tn).Fixes(ia).Ti - Tr(tn).Ti0)
                            uis(ie - ia + 2).Y = HtoY(minH)
                            brush2 = New SolidBrush(Color.BurlyWood)
                            g.FillPolygon(brush2, uis) : brush2.Dispose()
                        End If
                        If SpecSect And tn = NrSS Then
                            x1 = TiToX(Tr(tn).Fixes(iSS).Ti - Tr(tn).Ti0)
                            y1 = HtoY(Tr(tn).Fixes(iSS).Ho)
                            g.FillEllipse(pen.Brush, x1 - 5, y1 - 5, 10, 10)
                            g.FillEllipse(Brushes.White, x1 - 3, y1 - 3, 6, 6)
                        End If
                        If ShowSection Then
                            x1 = TiToX(Tr(tn).Fixes(Tr(tn).Abschnitte(0, Tr(tn).NrA)).Ti - Tr(tn).Ti0)
                            y1 = HtoY(Tr(tn).Fixes(Tr(tn).Abschnitte(0, Tr(tn).NrA)).Ho)
                            g.FillEllipse(pen.Brush, x1 - 5, y1 - 5, 10, 10)
                            g.FillEllipse(Brushes.White, x1 - 3, y1 - 3, 6, 6)
                            ipp = Tr(tn).NrA + 1
                            If ipp > UBound(Tr(tn).Abschnitte, 2) Then ipp = UBound(Tr(tn).Abschnitte, 2)
                            x1 = TiToX(Tr(tn).Fixes(Tr(tn).Abschnitte(0, ipp)).Ti - Tr(tn).Ti0)
                            y1 = HtoY(Tr(tn).Fixes(Tr(tn).Abschnitte(0, ipp)).Ho)
                            g.FillEllipse(pen.Brush, x1 - 5, y1 - 5, 10, 10)
                            g.FillEllipse(Brushes.White, x1 - 3, y1 - 3, 6, 6)
                        End If
                        pen.DashStyle = Drawing2D.DashStyle.Dash
                        ' Only the interior waypoints get dashed lines here, because the range
                        ' excludes iStart and iFinish.
                        For iw = Tr(tn).iStart + 1 To Tr(tn).iFinish - 1
                            x1 = TiToX(Tr(tn).WPs(iw).ti - Tr(tn).Ti0)
                            g.DrawLine(pen, x1, ya, x1, ye)
                        Next
                        pen.DashStyle = Drawing2D.DashStyle.Solid
                    End If
                End If
            End If
        Next
        ' pen is only non-Nothing if at least one entry was drawn, so the cursor appears only
        ' then.
        If Not IsNothing(pen) Then
            pen.Color = Color.Black
            If xCurs < xa Then xCurs = xa
            If xCurs > xe Then xCurs = xe
            pen.Width = 2
            g.DrawLine(pen, xCurs, ya, xCurs, ye)
            pen.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Draws the CR profile with a vertical scale from 0 up to maxSt. Horizontal grid lines run
    ''' every 0.5 and are labelled at whole numbers. Vertical lines run every 10% of the width and
    ''' are labelled every 20%. Each CR value is a dot placed at its TRel fraction of the width. A
    ''' thick horizontal line marks mCR. The code treats CR(0) as each entry's largest value and the
    ''' last element as its smallest.
    ''' </summary>
    Public Shared Sub CRProfil(ByVal pic As PictureBox, ByVal g As Graphics)
        Dim x1, y1, i As Integer
        Dim font As Font
        Dim FontSize As SizeF
        Dim brushCol As Brush
        Dim brushWhite As Brush
        Dim pen As Pen
        Dim ss As String
        Dim tn As Integer
        Dim m As Single
        font = New Font("Sans Serif", 8.25)
        brushCol = Brushes.Gray
        brushWhite = Brushes.White
        pen = New Pen(Color.Gray, 1)
        ' The width of "-5  " sets the left margin reserved for scale labels.
        FontSize = g.MeasureString("-5  ", font)
        iSelect = 0
        CRSelect = 0
        minSt = 10
        maxSt = -10
        For tn = 0 To 2
            If Not IsNothing(Tr(tn)) AndAlso Not IsNothing(Tr(tn).CR) Then
                If Tr(tn).CR(0) > maxSt Then maxSt = Tr(tn).CR(0)
                If Tr(tn).CR(Tr(tn).CR.GetUpperBound(0)) < minSt Then minSt = Tr(tn).CR(Tr(tn).CR.GetUpperBound(0))
            End If
        Next

        ' Rounds outward to half steps. Example: maxSt 2.3 gives CInt(5.6)/2 = 3.0, and minSt -1.2
        ' gives CInt(-3.4)/2 = -1.5. minSt is used only when maxSt is 0, and is then forced to 0.
        maxSt = CInt((maxSt + 0.5) * 2) / 2
        minSt = CInt((minSt - 0.5) * 2) / 2
        If maxSt = 0.0 Then maxSt = Math.Abs(minSt)
        minSt = 0.0#

        xa = CInt(FontSize.Width)
        xe = pic.Width - 15
        ya = CInt(FontSize.Height * 0.5)
        ye = CInt(pic.Height - FontSize.Height * 1)
        g.DrawRectangle(pen, xa, ya, xe - xa, ye - ya)
        ' Steps of 0.5 are exact in Single, so m reaches whole numbers without drift. CInt(m*10)
        ' Mod 10 = 0 picks the whole numbers for labels and solid lines.
        m = minSt : While m <= maxSt
            y1 = SttoY(m)
            If CInt(m * 10) Mod 10 = 0 Then
                pen.DashStyle = Drawing2D.DashStyle.Solid
                ss = m.ToString & " "
                FontSize = g.MeasureString(ss, font)
                g.DrawString(ss, font, brushCol, xa - FontSize.Width, y1 - FontSize.Height / 2.0)
            Else
                pen.DashStyle = Drawing2D.DashStyle.Dot
            End If
            g.DrawLine(pen, xa, y1, xe, y1)
            m += 0.5
        End While
        ' Without Tr(0), only the value grid is drawn. The time axis and markers are skipped, and
        ' nCR and pu keep their previous contents.
        If IsNothing(Tr(0)) Then Exit Sub
        'Zeitachse
        For i = 10 To 100 Step 10
            ' Example: with xa 40 and xe 440, i = 30 gives x 160.
            x1 = CInt(xa + (xe - xa) * i / 100)
            If i Mod 20 <> 0 Then
                pen.DashStyle = Drawing2D.DashStyle.Dot
            Else
                pen.DashStyle = Drawing2D.DashStyle.Solid
                ss = " " & i.ToString & "%"
                FontSize = g.MeasureString(ss, font)
                g.DrawString(ss, font, brushCol, x1 - FontSize.Width / 2.0, ye + 1)
            End If
            g.DrawLine(pen, x1, ya, x1, ye)
        Next
        'Geschwindigkeit
        nCRmax = 0
        For tn = 0 To 2
            nCR(tn) = 0
            If Not IsNothing(Tr(tn)) AndAlso Not IsNothing(Tr(tn).CR) Then
                nCR(tn) = Tr(tn).CR.GetUpperBound(0) + 1
                If nCR(tn) > nCRmax Then nCRmax = nCR(tn)
            End If
        Next
        ' Leaves room for the start point plus the largest marker count. ReDim without Preserve
        ' clears every old position.
        ReDim pu(2, nCRmax)
        For tn = 0 To 2
            If Not IsNothing(Tr(tn)) AndAlso Not IsNothing(Tr(tn).CR) Then
                If VisibleRedBlueGreen(tn) Then
                    ' brushCol uses shared system brushes, which are not disposed. Only the pen is
                    ' replaced for each entry.
                    pen.Dispose()
                    Select Case tn
                        Case 0
                            pen = New Pen(Color.Red, 1)
                            brushCol = Brushes.Red
                        Case 1
                            pen = New Pen(Color.Blue, 1)
                            brushCol = Brushes.Blue
                        Case 2
                            pen = New Pen(Color.DarkGreen, 1)
                            brushCol = Brushes.DarkGreen
                    End Select
                    With Tr(tn)
                        ' pu(tn, 0) stores the left edge at CR(0)'s height but is not drawn. Point
                        ' i uses CR(i-1) and TRel(i-1). Example: TRel 0.25 with xa 40 and xe 440
                        ' gives x 140.
                        pu(tn, 0).X = xa
                        pu(tn, 0).Y = SttoY(.CR(0))
                        For i = 1 To nCR(tn)
                            pu(tn, i).Y = SttoY(.CR(i - 1))
                            pu(tn, i).X = CInt(xa + .TRel(i - 1) * (xe - xa))
                        Next
                        For i = 1 To nCR(tn)
                            If .CR(i - 1) >= 0.0 Then
                                g.FillEllipse(brushCol, pu(tn, i).X - 4, pu(tn, i).Y - 4, 8, 8)
                            Else
                                ' A negative value is plotted at its absolute value so it stays
                                ' inside the 0..maxSt scale, and a white centre marks it. pu keeps
                                ' this mirrored position, so SelectPoint hits it where it is
                                ' drawn.
                                pu(tn, i).Y = SttoY(-1 * .CR(i - 1))
                                g.FillEllipse(brushCol, pu(tn, i).X - 4, pu(tn, i).Y - 4, 8, 8)
                                g.FillEllipse(brushWhite, pu(tn, i).X - 2, pu(tn, i).Y - 2, 4, 4)
                            End If
                        Next
                        pen.Width = 2
                        g.DrawLine(pen, xa, SttoY(.mCR), xe, SttoY(.mCR))
                    End With
                End If 'Visible
            End If
        Next
        font.Dispose() : pen.Dispose()
    End Sub
    ''' <summary>
    ''' Maps minSt to ye (bottom) and maxSt to ya (top). Example: ya 7, ye 193, minSt 0, maxSt 3
    ''' gives 100 for st = 1.5.
    ''' </summary>
    Public Shared Function SttoY(ByVal st As Single) As Integer
        SttoY = CInt(ye - (ye - ya) * (st - minSt) / (maxSt - minSt))
    End Function
    ''' <summary>
    ''' A hit is any marker within 4 px, checked by squared distance against 16, which matches the
    ''' marker radius. A later entry or point overrides an earlier hit. Without a hit, iSelect and
    ''' CRSelect keep their old values. The method uses the pu and nCR left by the last CRProfil
    ''' call.
    ''' </summary>
    Public Shared Sub SelectPoint(ByVal x As Integer, ByVal y As Integer)
        Dim a, b As Integer
        For i = 0 To 2
            If Not IsNothing(Tr(i)) Then
                If VisibleRedBlueGreen(i) Then
                    For z = 1 To nCR(i)
                        a = x - pu(i, z).X
                        b = y - pu(i, z).Y
                        If (a * a + b * b) <= 16 Then
                            iSelect = i
                            CRSelect = z
                        End If
                    Next
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Sets Aktiv, computes the height and time scales, and fixes the plot rectangle. It then draws
    ''' the height grid and the quarter-hour time grid before calling DrawBaro, which needs those
    ''' scales.
    ''' </summary>
    Public Shared Sub Barogramm(ByVal pic As PictureBox, ByVal g As Graphics)
        Dim x, y As Integer
        Dim brushGray As Brush
        Dim fontVert As Font
        Dim strFVert As SizeF
        Dim lauf As Integer
        Dim Viertel As Integer
        Dim penTimeLine As Pen

        fontVert = New Font("Sans Serif", 8.25)
        brushGray = Brushes.Gray
        penTimeLine = New Pen(Color.Gray, 1)
        Aktiv = True
        MinMaxH()
        MinMaxTi()
        strFVert = g.MeasureString("10000 ", fontVert)
        xa = CInt(strFVert.Width)
        xe = pic.Width - 10
        ya = CInt(strFVert.Height * 1)
        ye = CInt(pic.Height - strFVert.Height * 0.5)
        g.DrawRectangle(penTimeLine, xa, ya, xe - xa, ye - ya)
        'Vertikale
        For lauf = minH To maxH - 500 Step 500
            y = HtoY(lauf)
            If lauf Mod 1000 <> 0 Then
                penTimeLine.DashStyle = Drawing2D.DashStyle.Dot
            Else
                penTimeLine.DashStyle = Drawing2D.DashStyle.Solid
                Dim s As String = lauf.ToString & " "
                strFVert = g.MeasureString(s, fontVert)
                g.DrawString(s, fontVert, brushGray, xa - strFVert.Width, y - strFVert.Height / 2.0)
            End If
            g.DrawLine(penTimeLine, xa, y, xe, y)
        Next
        'Zeitachse
        Viertel = maxTi \ 900 'In viertelstunden
        Do While True
            x = TiToX(Viertel * 900)
            ' The loop stops once a grid time falls below minTi. In relative mode minTi is 0, so
            ' 0:00 is still drawn.
            If Viertel * 900 < minTi Then Exit Do
            If Viertel Mod 4 = 0 Then
                penTimeLine.DashStyle = Drawing2D.DashStyle.Solid
                Dim s As String = (Viertel \ 4).ToString & ":00"
                strFVert = g.MeasureString(s, fontVert)
                g.DrawString(s, fontVert, brushGray, x - strFVert.Width / 2.0, ya - strFVert.Height)
                g.DrawLine(penTimeLine, x, ya, x, ye)
            Else
                penTimeLine.DashStyle = Drawing2D.DashStyle.Dot
                g.DrawLine(penTimeLine, x, ya, x, ye)
            End If
            Viertel -= 1
        Loop
        DrawBaro(g)
        fontVert.Dispose() : penTimeLine.Dispose()
    End Sub
    ''' <summary>
    ''' Maps minTi to xa and maxTi to xe, and XToTi is its inverse. Example: xa 50, xe 650, minTi 0,
    ''' maxTi 7200 gives x 350 for ti 3600.
    ''' </summary>
    Public Shared Function TiToX(ByVal ti As Integer) As Integer
        Return CInt(xa + (xe - xa) * (ti - minTi) / (maxTi - minTi))
    End Function
    Public Shared Function XToTi(ByVal x As Integer) As Integer
        Return CInt(minTi + (maxTi - minTi) * (x - xa) / (xe - xa))
    End Function
    ''' <summary>
    ''' Maps maxH to ya (top) and minH to ye (bottom). Example: ya 15, ye 315, minH 500, maxH 2500
    ''' gives y 165 for h 1500.
    ''' </summary>
    Public Shared Function HtoY(ByVal h As Single) As Integer
        Return CInt(ya + (ye - ya) * (maxH - h) / (maxH - minH))
    End Function

End Class
