''' <summary>
''' Track holds one flight as the Fixes array and its task as WPs. From them it derives waypoint
''' reach times, scored distance and speed, glide and circling sections, section, leg and flight
''' statistics, and map drawings. WpZeit sets each waypoint's ti, FixNr and Alt and moves the shared
''' times Ti0, Ti00, Ti1 and Ti2. Aussenlandung scores an unfinished task, and MakeSections fills
''' Abschnitte and then calls GlobalData, which uses SectionData and CalcVmetDeltaGN. FindeIx and
''' FindeNrA map times to fix and section indices, so Fixes must be ordered by rising Ti.
''' </summary>
Public Class Track
    ''' <summary>
    ''' Both semi-axes are in kilometres, so Kurs returns km and PosBrLa expects km; callers
    ''' multiply by 1000 before comparing with waypoint radii in metres.
    ''' </summary>
    Public Const R1 As Double = 6378.137        'größte Halbachse des Referenzellipsoids
    Public Const R2 As Double = 6356.7523       'kleinste Halbachse des Referenzellipsoids
    ''' <summary>
    ''' The wind, turn and drawing angle conversions use this rounded value, while Kurs and PosBrLa
    ''' convert with Math.PI.
    ''' </summary>
    Public Const pi As Double = 3.14159265
    ''' <summary>
    ''' Whole-flight summary; GlobalData writes its distance, time and speed part only when nTr is
    ''' -1, and Vmet and DeltaGN regardless of nTr.
    ''' </summary>
    Public GlDat As TGlDat
    Private Declare Function Validate Lib "ValiCon.dll" (ByVal Datei As String) As Byte
    ''' <summary>
    ''' Works on a local flat approximation around the mean latitude Bm. N is the radius of the
    ''' parallel there and E the centre-to-surface radius, so Dx = N·Δlongitude is the east offset
    ''' and Dy = E·Δlatitude the north offset, both in km. The bearing comes from atan(Dx/Dy) with a
    ''' quadrant correction into [0, 360), and Dist is E times the central angle from the spherical
    ''' law of cosines. Example: (0,0) to (0,1) gives N = E = 6378.137, Dx = 111.32 and Dy = 0, so
    ''' it returns 90 with Dist 111.32.
    ''' </summary>
    Public Shared Function Kurs(ByVal Br1 As Single, ByVal L1 As Single, ByVal Br2 As Single, ByVal L2 As Single, ByRef Dist As Single) As Single
        '---------------------------------------------------------------------------------------------------------
        'Berechnet auf der Erdoberfläche die kürzeste Entfernung zwischen zwei Punkten
        'und den Kurs vom Ausgangs- zum Zielpunkt.
        '---------------------------------------------------------------------------------------------------------
        'Eingabe: Br1    Breite des AusgangsPunktes in Grad
        '         L1     Länge des AusgangsPunktes in Grad
        '         Br2, L2 Breite und Länge des ZielPunktes in Grad
        'Ausgabe: Dist   Kürzester Abstand in Kilometer
        'Rückgabe: Kurs in Grad
        '---------------------------------------------------------------------------------------------------------
        Dim Bm, Phi, E, N, Dx, Dy As Single
        ' Single-precision degree-to-radian factor; dividing by it also turns the atan result back
        ' into degrees.
        Dim r As Single = Math.PI / 180
        Dim x As Double
        ' Identical points return course 0 and distance 0, which also keeps the atan below from
        ' evaluating 0/0.
        If Br1 = Br2 And L1 = L2 Then
            'Der kürzeste Abstand zweier Punkte gleicher Länge und Breite ist immer Null und der Kurs naturgemäß undefiniert.
            Kurs = 0
            Dist = 0
        Else
            'Winkelmaße von Grad ins Bogenmaß wandeln, da die Trigonometrischen Funktionen mit Bogenmaß arbeiten.
            Br1 = r * Br1                                       ' Grad ins Bogenmaß
            L1 = r * L1                                         ' Grad ins Bogenmaß
            Br2 = r * Br2                                       ' Grad ins Bogenmaß
            L2 = r * L2                                         ' Grad ins Bogenmaß
            Bm = (Br1 + Br2) / 2
            ' Distance from the polar axis of the ellipse point at angle Bm: solving x²/R1² +
            ' y²/R2² = 1 with y = x·tan(Bm) gives x = N, so at the equator N = R1.
            N = Math.Sqrt(1 / (1 / R1 ^ 2 + Math.Tan(Bm) ^ 2 / R2 ^ 2))
            ' Dividing by cos(Bm) gives the distance from the centre to that point, used as the
            ' radius for north-south arcs and for Dist.
            E = N / Math.Cos(Bm)
            Dx = N * (L2 - L1)
            Dy = E * (Br2 - Br1)
            Dist = Math.Sqrt(Dx * Dx + Dy * Dy)
            ' Cosine of the central angle between the two points by the spherical law of cosines.
            x = Math.Sin(Br1) * Math.Sin(Br2) + Math.Cos(Br1) * Math.Cos(Br2) * Math.Cos(L2 - L1)
            Dist = E * Math.Acos(x)
            ' An exact east-west course has Dy = 0, where Dx/Dy below would divide by zero, so 90
            ' or 270 is returned directly; Dist is already set.
            If Dy = 0 And Dx > 0 Then
                Return 90
            ElseIf Dy = 0 And Dx < 0 Then
                Return 270
            End If
            ' Phi lies between -90 and 90 degrees, so the branches below move it into the right
            ' quadrant.
            Phi = Math.Atan(Dx / Dy) / r                        ' ins Gradmaß wandeln
            ' North-east keeps Phi. A southward course adds 180, so Phi = -45 becomes 135, and Phi
            ' = 45 with both offsets negative becomes 225. North-west, handled in the Else, adds
            ' 360, so Phi = -45 becomes 315.
            If Dx >= 0 And Dy > 0 Then
                Kurs = Phi
            ElseIf Dx >= 0 And Dy < 0 Then
                Kurs = 180 + Phi
            ElseIf Dx <= 0 And Dy < 0 Then
                Kurs = 180 + Phi
            Else
                Phi = Phi + 360
                ' Keeps the result inside [0, 360).
                If Phi = 360 Then Phi = 0
                Kurs = Phi
            End If
        End If
    End Function
    ''' <summary>
    ''' Inverse of Kurs: walks e km from (Br1, La1) on course k in degrees and returns the target in
    ''' Br and La, in degrees. The north offset e·cos(k) is divided by E and the east offset
    ''' e·sin(k) by N, both taken at the mean latitude of start and target. Because that mean
    ''' depends on the target, the loop repeats with the new latitude until the mean moves less than
    ''' 0.00001 rad. Example: from (0,0), e = 111.32 and k = 90 give Br = 0 and La = 1, matching the
    ''' Kurs example.
    ''' </summary>
    Public Shared Sub PosBrLa(ByVal Br1 As Single, ByVal La1 As Single, ByVal e As Single, ByVal k As Single, ByRef Br As Single, ByRef La As Single)
        '---------------------------------------------------------------------------------------------------------
        'Berechnet von einem Punkt (fest) aus auf der Erdoberfläche mit der Entfernung und dem Kurs Zielkoordinaten (Breite und Länge).
        Dim r As Single = Math.PI / 180
        Dim Bm, fi, Em, N, Dx, Dy, Dist, Phi As Single
        Dim x As Single
        '
        If e = 0 Then
            Br = Br1
            La = La1
        Else
            'Winkelmaße von Grad ins Bogenmaß wandeln, da die Trigonometrischen Funktionen mit Bogenmaß arbeiten.
            While k > 360
                k = k - 360
            End While
            Br1 = r * Br1                                       ' Grad ins Bogenmaß
            La1 = r * La1                                       ' Grad ins Bogenmaß
            k = r * k                                         ' Grad ins Bogenmaß
            ' The first guess for the target latitude is the start latitude, so the first pass
            ' uses the start latitude as the mean.
            Br = Br1
            Do
                Bm = (Br1 + Br) / 2
                N = Math.Sqrt(1 / (1 / R1 ^ 2 + Math.Tan(Bm) ^ 2 / R2 ^ 2))
                Em = N / Math.Cos(Bm)
                Dx = e * Math.Cos(k)
                Dy = e * Math.Sin(k)
                If k > 90 And k < 270 Then
                    Dx = -Dx
                End If
                If k > 180 And k < 360 Then
                    Dy = -Dy
                End If
                Br = Br1 + Dx / Em
            Loop Until Math.Abs((Br1 + Br) / 2 - Bm) < 0.00001
            ' Longitude uses N from the last pass, the parallel radius at the converged mean
            ' latitude.
            La = La1 + Dy / N
            Br = Br / r
            La = La / r
        End If
    End Sub
    ''' <summary>
    ''' Reads a ground height for each fix from the file fiTRN into HoGL and keeps the lowest value
    ''' in MinMax.minHGL. Values are 16-bit little-endian integers stored from byte 36 on, one
    ''' column of clsKoordinaten.yPix values after another. The column comes from x divided by
    ''' -resOstWest and the row from y divided by resNordSued, both counted from 1. Example: column
    ''' 3, row 5 and yPix 100 give Pos = 36 + (2·100 + 4)·2 = 444.
    ''' </summary>
    Private Sub ReadHoGroundlevel(ByVal fiTRN As String)
        ' Start value for the minimum; if every HoGL is 10000 or more it stays 10000.
        Dim minHGL As Integer = 10000
        Using iStream As New System.IO.FileStream(fiTRN, IO.FileMode.Open, IO.FileAccess.Read)
            Dim Pos As Long
            Dim lsb, msb As Byte
            For i As Integer = 0 To NFix - 1
                Pos = 36 + ((CInt(Fixes(i).x / -clsKoordinaten.resOstWest) - 1) * clsKoordinaten.yPix + CInt(Fixes(i).y / clsKoordinaten.resNordSued) - 1) * 2
                ' Positions before the data or past the end of the file give HoGL 0, which also
                ' pulls minHGL down to 0.
                If Pos < 0 OrElse Pos >= iStream.Length Then
                    Fixes(i).HoGL = 0
                Else
                    iStream.Seek(Pos, IO.SeekOrigin.Begin)
                    lsb = CByte(iStream.ReadByte)
                    msb = CByte(iStream.ReadByte)
                    ' Low byte first: lsb 44 and msb 3 give 44 + 768 = 812.
                    Fixes(i).HoGL = lsb + msb * 256
                End If
                If Fixes(i).HoGL < minHGL Then minHGL = CInt(Fixes(i).HoGL)
            Next
            MinMax.minHGL = minHGL
        End Using
    End Sub
    ''' <summary>
    ''' Bounding values of the track: latitude, longitude and height ranges, plus minHGL, the lowest
    ''' ground height set by ReadHoGroundlevel.
    ''' </summary>
    Public Structure MiMa
        Public maxBr As Single
        Public minBr As Single
        Public maxL As Single
        Public minL As Single
        Public maxH As Single
        Public minH, minHGL As Single
    End Structure
    ''' <summary>
    ''' One task waypoint plus what is computed for it. Br and La are text in the form GradToDez
    ''' reads, and BrSng and LaSng are their decimal values cached by the multi-area checks. ti,
    ''' FixNr and Alt are set by WpZeit, with ti = 0 meaning not reached. The leg figures from ab1
    ''' on describe the leg ending here and are filled by GlobalData.
    ''' </summary>
    Public Structure WP
        Public Br As String
        Public La As String
        Public BrSng, LaSng As Single
        Public Na As String
        Public Conform As Boolean
        ''' <summary>
        ''' In metres; distances from Kurs are multiplied by 1000 before being compared with it.
        ''' </summary>
        Public Radius As Integer
        ''' <summary>
        ''' Sector width in degrees; 0 and 360 mean a full circle, and WpZeit centres the sector on
        ''' the direction it computes.
        ''' </summary>
        Public Angle As Integer
        Public minAlt As Integer
        Public maxAlt As Integer
        Public Alt As Integer
        Public ti As Integer
        ''' <summary>
        ''' Sector edge bearings seen from the waypoint, set by WpZeit and kept in [0, 360); k2 &lt;
        ''' k1 means the sector crosses north.
        ''' </summary>
        Public k1 As Single
        Public k2 As Single
        ''' <summary>
        ''' The multi-area checks recompute it as the previous e plus the leg length from Kurs.
        ''' </summary>
        Public e As Single       'Strecke vom Start bis hier
        Public mCR As Single     'mittleres Steigen
        Public dir As Single     'Richtung vom vorherigen bis zu diesem WP
        Public AltCircle As Integer
        Public deltaT As Integer
        Public dtCircle As Integer
        ''' <summary>
        ''' First and last section index, as columns of Abschnitte, belonging to the leg that ends
        ''' here; set by GlobalData.
        ''' </summary>
        Public ab1 As Integer
        Public abn As Integer
        Public GN As Single             'Gleitzahl
        Public mIAS As Single
        Public mTAS As Single
        ''' <summary>
        ''' Glide distance of the leg as a percentage of the leg length, this e minus the previous
        ''' e.
        ''' </summary>
        Public DGN_Dist As Single
        Public nCircle As Integer
        ''' <summary>
        ''' Index into Fixes of the fix chosen for this waypoint.
        ''' </summary>
        Public FixNr As Long
        ''' <summary>
        ''' InitAAWPs marks waypoints whose radius is above 5000 m, and marks all of them once any
        ''' non-start waypoint has such a radius.
        ''' </summary>
        Public AAWp As Boolean
        ''' <summary>
        ''' Weg sums fix-to-fix distances in the leg's glide sections. Weg_oK is the straight
        ''' distance from Br1_oK/La1_oK, the start of the first glide, to Br2_oK/La2_oK, the end of
        ''' all glide displacements chained together.
        ''' </summary>
        Public Weg As Single
        Public Weg_oK As Single
        Public Br1_oK As Single
        Public La1_oK As Single
        Public Br2_oK As Single
        Public La2_oK As Single
        ''' <summary>
        ''' Mean leg height rounded to 100, and the polar comparison results written by
        ''' CalcVmetDeltaGN.
        ''' </summary>
        Public mFL, Vmet, DeltaGN As Double
    End Structure
    ''' <summary>
    ''' Mean of the heights at the first fix of every section, rounded to a multiple of 100.
    ''' Example: 950, 1020 and 1080 average 1016.7, which rounds to 1000. Abschnitte must already
    ''' hold at least one column.
    ''' </summary>
    Private Function mFlightLevel() As Double
        Dim x As Integer
        Dim s As Double = 0
        '
        x = 0
        x = Abschnitte.GetUpperBound(1)
        For i As Long = 0 To x
            s += Fixes(Abschnitte(0, i)).Ho
        Next
        s = s / (x + 1)
        Return Math.Round(s / 100) * 100
    End Function
    ''' <summary>
    ''' Looks in the Datas folder beside the executable for a file named exactly Name &amp; ".pol"
    ''' and builds a GD_dll.GD_Plane from its path. A missing folder or file returns Nothing.
    ''' </summary>
    Private Function GetPlane(ByVal Name As String) As GD_dll.GD_Plane
        Dim Pfad As String = My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & "Datas"
        Dim di As New System.IO.DirectoryInfo(Pfad)
        Dim fi() As System.IO.FileInfo
        If Not di.Exists Then
            Return Nothing
        Else
            fi = di.GetFiles("*.pol")
            For i As Integer = 0 To fi.Length - 1
                If fi(i).Name = Name & ".pol" Then Return New GD_dll.GD_Plane(Pfad & IO.Path.DirectorySeparatorChar & fi(i).Name)
            Next
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Parses degree-and-minute text without the hemisphere letter: three degree digits, then
    ''' minutes in thousandths. A seven-character value, which has two degree digits, gets a leading
    ''' 0 first. Example: "4712345" becomes "04712345", which is 47 degrees and 12.345 minutes, so
    ''' the result is 47 + 12.345/60 = 47.20575.
    ''' </summary>
    Private Shared Function GradDez(ByVal s As String) As Single
        If s.Length = 7 Then s = "0" & s
        Dim Minuten As Single = CSng(s.Substring(3)) / 1000
        Return CSng(s.Substring(0, 3)) + Minuten / 60
    End Function
    ''' <summary>
    ''' Splits off the hemisphere letter at the end, converts the rest with GradDez and makes W and
    ''' S negative. Example: "00830500W" gives 8 + 30.5/60 = 8.5083, returned as -8.5083. Any other
    ''' letter keeps the sign positive.
    ''' </summary>
    Public Shared Function GradToDez(ByVal s As String) As Single
        Dim Grad As Single
        Dim Richtung As String = s.Substring(s.Length - 1)
        s = s.Substring(0, s.Length - 1)
        Grad = GradDez(s)
        If Richtung = "W" Or Richtung = "S" Then Grad = -Grad
        Return Grad
    End Function
    ''' <summary>
    ''' Draws the flight onto gr with a 2-pixel pen chosen by fa: 1 red, 2 blue, 3 green-yellow. It
    ''' draws the dotted task legs for multi-area tasks first, then the fixes as one polyline
    ''' through aktKarte.BrLa_xy, then round markers. With [Global].UTC every fix is drawn;
    ''' otherwise only Ti00 through Ti1, leaving out points before the start and after the finish.
    ''' </summary>
    Public Function DrawTrack(ByVal aktKarte As Karte, ByVal gr As Graphics, ByVal fa As Integer) As Object
        Dim xP, yP As Integer
        Dim Br, La As Single
        Dim pt() As Point
        Dim nP, nn As Integer
        Dim stift As Pen = Nothing
        Dim iAnf, s As Integer
        Select Case fa
            Case 1
                stift = New Pen(Color.Red, 2)
            Case 2
                stift = New Pen(Color.Blue, 2)
            Case 3
                stift = New Pen(Color.GreenYellow, 2)
        End Select
        ' Type 1 multi-area task: if the waypoint before ifinishAlt was reached, a dotted line
        ' runs from it through the entries after it up to index WPs length - 2. Example: 10
        ' entries and ifinishAlt 4 give nn 7, waypoints 3 to 8 and six points.
        If [Global].MATask AndAlso MAType = 1 Then
            If WPs(ifinishAlt - 1).ti > 0 Then
                nn = WPs.GetLength(0) - 3
                pt = New Point(nn - ifinishAlt + 2) {}
                For i As Integer = ifinishAlt - 1 To nn + 1
                    La = GradToDez(WPs(i).La)
                    Br = GradToDez(WPs(i).Br)
                    aktKarte.BrLa_xy(Br, La, pt(i - ifinishAlt + 1).X, pt(i - ifinishAlt + 1).Y)
                Next
                stift.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
                gr.DrawLines(stift, pt)
                stift.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            End If
        ElseIf [Global].MATask AndAlso MAType = 2 Then
            DrawKurs(aktKarte, gr)
            nn = iFinish - 1
            If Ti1 = 0 Then nn = nn - 1
            If nn > 1 Then
                pt = New Point(nn - 1) {}
                For i As Integer = 0 To nn - 1
                    La = GradToDez(WPs(i + 2).La)
                    Br = GradToDez(WPs(i + 2).Br)
                    aktKarte.BrLa_xy(Br, La, pt(i).X, pt(i).Y)
                Next
            Else
                nn = 1
                pt = New Point(1) {}
                For i As Integer = 0 To 1
                    La = GradToDez(WPs(i + 1).La)
                    Br = GradToDez(WPs(i + 1).Br)
                    aktKarte.BrLa_xy(Br, La, pt(i).X, pt(i).Y)
                Next
            End If
            stift.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
            gr.DrawLines(stift, pt)
            stift.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
        End If
        If [Global].UTC Then
            pt = New Point(NFix - 1) {}
        Else
            ' Sized to the fixes from Ti00's index to Ti1's index inclusive. The first point is
            ' placed before the loop, and the loop adds fixes with Ti00 < Ti <= Ti1, so the count
            ' fits only when fix times strictly increase.
            pt = New Point(FindeIx(Ti1) - FindeIx(Ti00)) {}
        End If
        nP = 0
        If Not [Global].UTC Then
            iAnf = FindeIx(Ti00)
            aktKarte.BrLa_xy(Fixes(iAnf).Br, Fixes(iAnf).La, pt(nP).X, pt(nP).Y)
        End If
        For i As Integer = 0 To NFix - 1
            If Not [Global].UTC Then
                If Fixes(i).Ti > Ti00 AndAlso Fixes(i).Ti <= Ti1 Then
                    nP = nP + 1
                    aktKarte.BrLa_xy(Fixes(i).Br, Fixes(i).La, pt(nP).X, pt(nP).Y)
                End If
            Else
                aktKarte.BrLa_xy(Fixes(i).Br, Fixes(i).La, pt(i).X, pt(i).Y)
            End If
        Next
        gr.DrawLines(stift, pt)
        ' Marks fix [Global].iSS with a filled dot and white centre when a special section is
        ' shown and this track's fa equals NrSS + 1.
        If [Global].SpecSect And fa = [Global].NrSS + 1 Then
            aktKarte.BrLa_xy(Fixes([Global].iSS).Br, Fixes([Global].iSS).La, xP, yP)
            gr.FillEllipse(stift.Brush, xP - 5, yP - 5, 10, 10)
            gr.FillEllipse(Brushes.White, xP - 3, yP - 3, 6, 6)
        End If
        ' Marks the first fixes of section NrA and of the following section; for the last column
        ' both markers fall on NrA.
        If [Global].ShowSection Then
            aktKarte.BrLa_xy(Fixes(Abschnitte(0, NrA)).Br, Fixes(Abschnitte(0, NrA)).La, xP, yP)
            gr.FillEllipse(stift.Brush, xP - 5, yP - 5, 10, 10)
            gr.FillEllipse(Brushes.White, xP - 3, yP - 3, 6, 6)
            s = NrA + 1
            If s > UBound(Abschnitte, 2) Then s = NrA
            aktKarte.BrLa_xy(Fixes(Abschnitte(0, s)).Br, Fixes(Abschnitte(0, s)).La, xP, yP)
            gr.FillEllipse(stift.Brush, xP - 5, yP - 5, 10, 10)
            gr.FillEllipse(Brushes.White, xP - 3, yP - 3, 6, 6)
        End If
        stift.Dispose()
        Return Nothing
    End Function
    ''' <summary>
    ''' Draws the scored area-task course as a dotted line. The start uses the start area centre, a
    ''' reached area the fix in WPs(i).FixNr, and the finish its AAWPs point. An unreached area that
    ''' follows a reached one also uses its FixNr, and any later one repeats the previous point. pt
    ''' has iFinish entries filled at i - 1, so iStart is expected to be 1.
    ''' </summary>
    Public Function DrawSAAKurs(ByVal aktkarte As Karte, ByVal gr As Graphics, ByVal fa As Integer) As Object
        Dim Br, La As Single
        Dim pt() As PointF
        Dim stift As Pen = Nothing
        Select Case fa
            Case 1
                stift = New Pen(Color.Red, 2)
            Case 2
                stift = New Pen(Color.Blue, 2)
            Case 3
                stift = New Pen(Color.GreenYellow, 2)
        End Select
        stift.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
        pt = New PointF(iFinish - 1) {}
        For i As Integer = iStart To iFinish
            If AAWPs(i).OK Then
                La = Fixes(WPs(i).FixNr).La
                Br = Fixes(WPs(i).FixNr).Br
                If i = iFinish Then
                    La = AAWPs(iFinish).La
                    Br = AAWPs(iFinish).Br
                End If
            ElseIf AAWPs(i - 1).OK Then
                Br = Fixes(WPs(i).FixNr).Br
                La = Fixes(WPs(i).FixNr).La
            End If
            If i = iStart Then
                La = AAWPs(i).La
                Br = AAWPs(i).Br
            End If
            aktkarte.BrLa_xy(Br, La, pt(i - 1).X, pt(i - 1).Y)
        Next
        gr.DrawLines(stift, pt)
        stift.Dispose()
        Return Nothing
    End Function
    ''' <summary>
    ''' Draws the task in white: the legs from waypoint 1 to nWP as a 2-pixel polyline, then each
    ''' observation zone from iStart to nLast as a 1-pixel circle or pie. nWP is iFinish for normal
    ''' tasks. For multi-area type 1 it is ifinishAlt - 1 when iFinish lies beyond that, else
    ''' iFinish - 1, and for type 2 it is 2.
    ''' </summary>
    Public Function DrawKurs(ByVal aktKarte As Karte, ByVal gr As Graphics) As Object
        Dim Dist As Single
        Dim xM, yM As Single
        Dim BrP, LaP As Single
        Dim x1, y1, x2, y2 As Single
        Dim Br, La As Single
        Dim pt() As Point
        Dim Ku1, k1, k2, Mst As Single
        Dim nWP As Integer
        Dim stift As New Pen(Color.White, 2)
        Dim Rad As Single
        Dim nLast As Integer
        Dim BrM, LaL, LaR As Single
        Dim dx, dy As Single
        If iFinish = 2 And [Global].MATask Then
            nWP = iFinish
        ElseIf [Global].MATask Then
            nWP = WPs.GetLength(0) - 3
        Else
            nWP = iFinish
        End If
        If [Global].MATask AndAlso MAType = 1 Then
            If iFinish > ifinishAlt - 1 Then
                nWP = ifinishAlt - 1
            Else
                nWP = iFinish - 1
            End If
        ElseIf [Global].MATask AndAlso MAType = 2 Then
            nWP = 2
        End If
        If nWP >= 1 Then
            pt = New Point(nWP - 1) {}
            For i As Integer = 1 To nWP
                La = GradToDez(WPs(i).La)
                Br = GradToDez(WPs(i).Br)
                aktKarte.BrLa_xy(Br, La, pt(i - 1).X, pt(i - 1).Y)
            Next
            gr.DrawLines(stift, pt)
            stift.Dispose()
            stift = New Pen(Color.White, 1)
            With aktKarte
                BrM = (.BrOL + .BrUL) / 2
                LaL = (.LaOL + .LaUL) / 2
                LaR = (.LaOR + .LaUR) / 2
                ' Only the distance is used: across the map at its middle latitude, in km. Mst is
                ' then .xN per km, the factor that turns radii in km into map units.
                Ku1 = Kurs(BrM, LaL, BrM, LaR, Dist)
                Mst = .xN / Dist
                If [Global].MATask AndAlso MAType = 2 Then
                    nLast = WPs.Length - 1
                Else
                    nLast = WPs.Length - 2
                End If
                For z As Integer = iStart To nLast
                    aktKarte.BrLa_xy(GradToDez(WPs(z).Br), GradToDez(WPs(z).La), xM, yM)
                    k1 = WPs(z).k1
                    k2 = WPs(z).k2
                    Rad = WPs(z).Radius / 1000 * Mst
                    ' Angle 0 or 360 is drawn as a full circle of the scaled radius.
                    If WPs(z).Angle = 360 Or WPs(z).Angle = 0 Then
                        gr.DrawEllipse(stift, xM - Rad, yM - Rad, 2 * Rad, 2 * Rad)
                    Else
                        ' The sector edges are found by placing points at bearings k1 and k2 on
                        ' the radius and converting them to map pixels. The pixel distance to the
                        ' k1 point then replaces Rad, so the pie matches the map projection.
                        PosBrLa(GradToDez(WPs(z).Br), GradToDez(WPs(z).La), WPs(z).Radius / 1000, k1, BrP, LaP)
                        aktKarte.BrLa_xy(BrP, LaP, x1, y1)
                        PosBrLa(GradToDez(WPs(z).Br), GradToDez(WPs(z).La), WPs(z).Radius / 1000, k2, BrP, LaP)
                        aktKarte.BrLa_xy(BrP, LaP, x2, y2)
                        Rad = Math.Sqrt((x1 - xM) ^ 2 + (y1 - yM) ^ 2)
                        dy = y1 - yM
                        dx = x1 - xM
                        ' Screen angle of the k1 edge point around the centre, measured clockwise
                        ' from the x-axis as DrawPie expects, because y grows downward. Example:
                        ' dx = -1 and dy = 1 give atan(-1) = -45, and 180 - 45 = 135.
                        If dx >= 0 And dy >= 0 Then
                            k1 = Math.Atan(dy / dx) * 180 / pi
                        ElseIf dx >= 0 And dy < 0 Then
                            k1 = 360 + Math.Atan(dy / dx) * 180 / pi
                        ElseIf dx < 0 And dy < 0 Then
                            k1 = 180 + Math.Atan(dy / dx) * 180 / pi
                        Else
                            k1 = 180 + Math.Atan(dy / dx) * 180 / pi
                        End If
                        ' A negative Angle after the first waypoint is drawn with its positive
                        ' value as the sweep; otherwise the stored Angle is the sweep from k1.
                        If z > 1 And WPs(z).Angle < 0 Then
                            gr.DrawPie(stift, xM - Rad, yM - Rad, 2 * Rad, 2 * Rad, k1, -WPs(z).Angle)
                        Else
                            gr.DrawPie(stift, xM - Rad, yM - Rad, 2 * Rad, 2 * Rad, k1, WPs(z).Angle)
                        End If
                    End If
                Next
            End With
        End If
        stift.Dispose()
        Return Nothing
    End Function
    ''' <summary>
    ''' Narrows [iMin, iMax] to the first fix with Ti &gt;= t, returning early when the middle fix
    ''' matches t exactly. Times before the first fix give 0 and times after the last give NFix - 1.
    ''' Example with Ti 10, 14, 18, 22 and t = 15: middle 14 &lt; 15 moves iMin to 2, then middle 18
    ''' sets iMax to 2, so the result is 2.
    ''' </summary>
    Public Function FindeIx(ByVal t As Integer) As Integer
        'Binäre Suche des Fixeintrags zum Zeitpunkt t
        Dim iMin As Integer = 0
        Dim iMax As Integer = NFix - 1
        Dim iMitte, tMitte As Integer
        Do
            iMitte = (iMin + iMax) \ 2
            tMitte = Fixes(iMitte).Ti
            If t > Fixes(iMitte).Ti Then
                iMin = iMitte + 1
            Else
                iMax = iMitte
            End If
            If iMax = iMin Or t = tMitte Then Return iMax
        Loop
    End Function
    Public Sub FlightDatas(ByVal nr As Integer)
        Dim frm As New frmFlightDat
        frm.Show()
        ' Setting -1 first makes selecting nr raise SelectedIndexChanged even when nr was already
        ' selected; the form then lists that track's points.
        frm.coTrack.SelectedIndex = -1
        frm.coTrack.SelectedIndex = nr
    End Sub
    ''' <summary>
    ''' Searches from the previous waypoint's time and, for a start search, uses waypoint min(3,
    ''' iFinish) as the reference.
    ''' </summary>
    Public Sub WpZeit(ByVal WPNr As Integer)
        WpZeit(WPNr, 0, Math.Min(3, iFinish))
    End Sub
    ''' <summary>
    ''' Finds when waypoint WPNr was reached and writes Alt, ti and FixNr; for the finish it also
    ''' sets Ti1, for the start Ti0 and Ti00. It first sets the sector edges k1 and k2, then scans
    ''' fixes forward from the previous waypoint's time, or Startzeit, for the first fix inside
    ''' radius, sector and height band. The start is instead searched backward from the time
    ''' waypoint Nr was reached, giving the last crossing before it. Unreached waypoints end with
    ''' Alt and ti 0.
    ''' </summary>
    Public Sub WpZeit(ByVal WPNr As Integer, ByVal Startzeit As Integer, ByVal Nr As Integer)
        Dim Dist As Single
        Dim iFound As Integer
        Dim Br As Single
        Dim ii, iAnf As Integer
        Dim Ku1, k1, k2, La As Single
        Dim BrWP As Single = GradToDez(WPs(WPNr).Br)
        Dim LaWP As Single = GradToDez(WPs(WPNr).La)
        Dim InSektor As Boolean
        Dim SaveAngle, SaveRadius As Double
        Dim iBack As Integer
        Dim BrWP2, LaWP2 As Single
        Dim InSek As Boolean
        Dim iVor As Integer
        ' Start and finish sectors both open away from their neighbouring waypoint. Ku1 is the
        ' course from that neighbour to this waypoint, and the sector spans Angle/2 on each side.
        ' Example: Ku1 350 and Angle 180 give k1 260 and k2 440, wrapped to 80 below.
        If WPNr = iStart Then
            Br = GradToDez(WPs(WPNr + 1).Br)
            La = GradToDez(WPs(WPNr + 1).La)
            Ku1 = Kurs(Br, La, BrWP, LaWP, Dist)
            k1 = Ku1 - WPs(WPNr).Angle / 2
            k2 = Ku1 + WPs(WPNr).Angle / 2
        ElseIf WPNr = iFinish Then
            Br = GradToDez(WPs(WPNr - 1).Br)
            La = GradToDez(WPs(WPNr - 1).La)
            Ku1 = Kurs(Br, La, BrWP, LaWP, Dist)
            k1 = Ku1 - WPs(WPNr).Angle / 2
            k2 = Ku1 + WPs(WPNr).Angle / 2
        Else
            Br = GradToDez(WPs(WPNr - 1).Br)
            La = GradToDez(WPs(WPNr - 1).La)
            k1 = Kurs(Br, La, BrWP, LaWP, Dist)
            Br = GradToDez(WPs(WPNr + 1).Br)
            La = GradToDez(WPs(WPNr + 1).La)
            k2 = Kurs(Br, La, BrWP, LaWP, Dist)
            If Math.Abs(k1 - k2) <= 180 Then
                Ku1 = (k1 + k2) / 2
            Else
                Ku1 = (k1 + k2) / 2 - 180
            End If
            k1 = Ku1 - WPs(WPNr).Angle / 2
            k2 = Ku1 + WPs(WPNr).Angle / 2
        End If
        ' One wrap brings both edges into [0, 360); afterwards k2 < k1 marks a sector crossing
        ' north.
        If k1 < 0 Then k1 += 360
        If k2 >= 360 Then k2 -= 360
        WPs(WPNr).k1 = k1
        WPs(WPNr).k2 = k2
        ' The forward search starts at the previous waypoint's fix. A finish whose previous
        ' waypoint lies within the first 10 fixes starts at the middle of the track instead.
        If Startzeit = 0 Then
            If WPNr > 1 Then
                iAnf = FindeIx(WPs(WPNr - 1).ti)
                If WPNr = iFinish And iAnf < 10 Then iAnf = NFix \ 2
            Else
                iAnf = 1
            End If
        Else
            iAnf = FindeIx(Startzeit)
        End If
        If WPNr <> iStart Then
            'grob in 100er Schritten die Nähe des Wegpunkts suchen
            iFound = iAnf
            ' Coarse pass over every 100th fix until one comes within 5000 m of the waypoint or
            ' passes the radius test, so the exact pass below need not start from the far
            ' beginning.
            For ii = iAnf To NFix - 1 Step 100
                Ku1 = Kurs(BrWP, LaWP, Fixes(ii).Br, Fixes(ii).La, Dist)
                Dist *= 1000
                If Dist < 5000 OrElse Dist < WPs(WPNr).Radius * 1000 Then
                    iFound = ii
                    Exit For
                End If
            Next
            ' Stepping back one coarse step keeps the exact pass from starting after the real
            ' entry, which can lie up to 100 fixes before the sample that matched.
            If iFound > 100 AndAlso iFound <> iAnf Then iFound -= 100
            ' Exact pass: finds the first fix within Radius metres whose bearing from the waypoint
            ' lies in the sector, using the same wrap rule as InAA.
            For ii = iFound To NFix - 1
                Ku1 = Kurs(BrWP, LaWP, Fixes(ii).Br, Fixes(ii).La, Dist)
                Dist *= 1000
                If Dist <= WPs(WPNr).Radius Then
                    If k2 >= k1 Then
                        If Ku1 >= k1 And Ku1 <= k2 Then
                            InSektor = True
                        Else
                            InSektor = False
                        End If
                    Else
                        If Ku1 < k1 And Ku1 > k2 Then
                            InSektor = False
                        Else
                            InSektor = True
                        End If
                    End If
                    If iFinish = WPNr And WPs(WPNr).Angle = 360 Then InSektor = True
                    ' A fix is accepted when it is inside the sector, within 100 m of the point,
                    ' when sectors are switched off for turnpoints, or when Angle is a multiple of
                    ' 360. Not binds to [Global].TPSector before And, and And binds before Or.
                    If InSektor Or Dist <= 100 Or Not [Global].TPSector And iFinish <> WPNr Or WPs(WPNr).Angle Mod 360 = 0 Then
                        ' Only fixes within the height band count. A turnpoint takes the first
                        ' such fix, while the finish also needs Ho above TaskDat.FinishHeight and
                        ' sets Ti1.
                        If Fixes(ii).Ho >= WPs(WPNr).minAlt And Fixes(ii).Ho <= WPs(WPNr).maxAlt Then
                            If WPNr <> iFinish Then
                                WPs(WPNr).Alt = CInt(Fixes(ii).Ho)
                                WPs(WPNr).ti = Fixes(ii).Ti
                                WPs(WPNr).FixNr = ii
                                Exit Sub
                            End If
                            If Fixes(ii).Ho > TaskDat.FinishHeight Then
                                WPs(WPNr).Alt = CInt(Fixes(ii).Ho)
                                WPs(WPNr).ti = Fixes(ii).Ti
                                WPs(WPNr).FixNr = ii
                                Ti1 = Fixes(ii).Ti
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            Next
        Else
            'Start: rückwärts vom nächsten Wegpunkt aus den Abflug suchen
            If Startzeit = 0 Then
                ' WPs(1).ti temporarily holds the first fix time or Startzeit, which is where the
                ' recursive search for waypoint Nr starts when Nr is 2; it is reset right after.
                WPs(1).ti = Fixes(1).Ti
            Else
                WPs(1).ti = Startzeit
            End If
            ' Nr's sector is saved and replaced by a full circle, so the recursive call records
            ' the first fix inside its radius at any bearing.
            SaveRadius = WPs(Nr).Radius
            SaveAngle = WPs(Nr).Angle
            WPs(Nr).Angle = 360
            WpZeit(Nr)
            If Startzeit = 0 Then
                WPs(1).ti = 0
            Else
                WPs(1).ti = Startzeit
            End If
            WPs(Nr).Radius = CInt(SaveRadius)
            WPs(Nr).Angle = CInt(SaveAngle)
            ' A time for Nr counts only when the waypoint before it was reached too.
            If WPs(Nr - 1).ti = 0 Then WPs(Nr).ti = 0
            ' If Nr was not reached, the backward search starts at the fix after the last fix with
            ' nonzero vabs (at the last fix if that one still moves), and that fix's time becomes Ti1.
            If WPs(Nr).ti = 0 Then
                For iBack = NFix - 1 To 1 Step -1
                    If Fixes(iBack).vabs <> 0 Then
                        iAnf = Math.Min(iBack + 1, NFix - 1)
                        Ti1 = Fixes(iAnf).Ti
                        Exit For
                    End If
                Next
            Else
                iAnf = FindeIx(WPs(Nr).ti)
            End If
            ' With Nr = 3 the backward search moves to waypoint 2. Coarse steps of 10 fixes back
            ' from Nr's fix find the first fix within 5500 m of it, then single steps find the
            ' last fix inside its radius before Nr was reached. If none is found the search starts
            ' at fix 1.
            If Nr = 3 Then
                BrWP2 = GradToDez(WPs(2).Br)
                LaWP2 = GradToDez(WPs(2).La)
                For ii = iAnf To 1 Step -10
                    Ku1 = Kurs(BrWP2, LaWP2, Fixes(ii).Br, Fixes(ii).La, Dist)
                    Dist *= 1000
                    If Dist < 5500 Then
                        iFound = ii
                        Exit For
                    End If
                Next
                iAnf = 1
                For ii = iFound To 1 Step -1
                    Ku1 = Kurs(BrWP2, LaWP2, Fixes(ii).Br, Fixes(ii).La, Dist)
                    Dist *= 1000
                    If Dist <= WPs(2).Radius Then
                        iAnf = ii
                        Exit For
                    End If
                Next
            End If
            ' Coarse backward pass in steps of 10 fixes: it stops within 5500 m of the start, or,
            ' for a start radius above 5500 m, within the radius plus 500 m.
            For ii = iAnf To 1 Step -10
                Ku1 = Kurs(BrWP, LaWP, Fixes(ii).Br, Fixes(ii).La, Dist)
                Dist *= 1000
                If WPs(WPNr).Radius > 5500 Then
                    If Dist < WPs(WPNr).Radius + 500 Then
                        iFound = ii
                        Exit For
                    End If
                End If
                If Dist < 5500 Then
                    iFound = ii
                    Exit For
                End If
            Next
            ' Exact backward pass: the first match going back is the last fix inside the start
            ' radius and sector, so the start is the final crossing before the flight continues.
            For ii = iFound To 1 Step -1
                Ku1 = Kurs(BrWP, LaWP, Fixes(ii).Br, Fixes(ii).La, Dist)
                Dist *= 1000
                If Dist <= WPs(WPNr).Radius Then
                    If k2 >= k1 Then
                        If Ku1 >= k1 And Ku1 <= k2 Then
                            InSek = True
                        Else
                            InSek = False
                        End If
                    Else
                        If Ku1 < k1 And Ku1 > k2 Then
                            InSek = False
                        Else
                            InSek = True
                        End If
                    End If
                    ' A full-circle start accepts any bearing.
                    If WPs(WPNr).Angle = 360 Then InSek = True
                    If InSek Then
                        WPs(WPNr).Alt = CInt(Fixes(ii).Ho)
                        WPs(WPNr).ti = Fixes(ii).Ti
                        WPs(WPNr).FixNr = ii
                        Ti0 = Fixes(ii).Ti
                        ' If the crossing is the track's last fix, Ti0 and Ti00 fall back to fix
                        ' 1, and the height check below still runs.
                        If ii + 1 >= NFix Then
                            Ti0 = Fixes(1).Ti
                            Ti00 = Ti0
                        ElseIf Fixes(ii).Ho <= WPs(WPNr).maxAlt Or Fixes(ii + 1).Ho <= WPs(WPNr).maxAlt Then
                            Ti00 = Ti0
                            Exit Sub
                        End If
                        ' Going back past fix 0 ends the search with the times already set.
                        iVor = ii
                        Do
                            iVor = iVor - 1
                            If iVor < 0 Then Exit Sub
                        Loop Until Fixes(iVor).Ho <= WPs(WPNr).maxAlt
                        Ku1 = Kurs(BrWP, LaWP, Fixes(iVor).Br, Fixes(iVor).La, Dist)
                        If k2 > 360 And Ku1 < 180 Then Ku1 += 360
                        Dist *= 1000
                        ' That lower fix replaces the start only if it lies inside the radius and
                        ' sector; otherwise the outer loop moves on to earlier fixes.
                        If Dist <= WPs(WPNr).Radius Then
                            If k1 < 0 And Ku1 <= k2 Then InSek = True
                            If k1 < 0 And Ku1 > 270 Then InSek = k1 + 360 <= Ku1
                            If k1 >= 0 Then InSek = Ku1 >= k1 And Ku1 <= k2
                            If InSek Then
                                Ti00 = Fixes(iVor).Ti
                                Ti0 = Ti00
                                WPs(WPNr).Alt = CInt(Fixes(iVor).Ho)
                                WPs(WPNr).ti = Fixes(iVor).Ti
                                WPs(WPNr).FixNr = iVor
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            Next
        End If
        ' Reached only when no fix qualified.
        WPs(WPNr).Alt = 0
        WPs(WPNr).ti = 0
        ' An unreached start falls back to fix 1's time. An unreached finish ends the flight one
        ' fix after the last fix with nonzero vabs, or at the last fix if that one still moves.
        If WPNr = 1 Then Ti0 = Fixes(1).Ti
        If WPNr = iFinish Then
            For ii = NFix - 1 To 1 Step -1
                If Fixes(ii).vabs <> 0 Then
                    Ti1 = Fixes(Math.Min(ii + 1, NFix - 1)).Ti
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Scores the task distance Strecke, its percentage StrePro and the Speed. Waypoint times after
    ''' fix iLandMotor are dropped, and an unreached penultimate waypoint also drops the finish. If
    ''' the finish then has no valid time, the flight end Ti1 is set from the last fix with |vabs|
    ''' above 10, or from the first odd Motor entry after the start. The distance is then extended
    ''' from the last reached waypoint.
    ''' </summary>
    Public Sub Aussenlandung()
        Dim iEnd, iLast As Integer
        Dim Dist, maxDist, Abst As Single
        Dim i, j, iAnf, iMot As Integer
        Dim BrN, Ku1, LaN, Str As Single
        For i = iStart + 1 To iFinish
            If WPs(i).ti > 0 Then
                If Fixes(iLandMotor).Ti < WPs(i).ti Then WPs(i).ti = 0
            End If
        Next
        If WPs(iFinish - 1).ti = 0 Then WPs(iFinish).ti = 0
        If WPs(iFinish).ti <= WPs(iStart).ti Then
            WPs(iFinish).ti = 0
            For j = iStart To iFinish
                If WPs(j).ti = 0 Then
                    iLast = j - 1
                    Exit For
                End If
            Next
            ' Searches back from the track end to the last reached waypoint's fix for the latest
            ' fix with |vabs| above 10; the end is the fix after it unless it is the last fix.
            iAnf = FindeIx(WPs(iLast).ti)
            For j = NFix - 1 To iAnf Step -1
                If Math.Abs(Fixes(j).vabs) > 10 Then
                    iEnd = j
                    If j < NFix - 1 Then iEnd = j + 1
                    Exit For
                End If
            Next
            ' Odd Motor entries are read as fix indices; the first one after the start fix
            ' overrides the end found above.
            If Motor.GetUpperBound(0) > 0 Then
                iMot = FindeIx(Ti0)
                For j = 1 To Motor.GetUpperBound(0) Step 2
                    If Motor(j) > iMot Then
                        iEnd = CInt(Motor(j))
                        Exit For
                    End If
                Next
            End If
            Ti1 = Fixes(iEnd).Ti
            ' Multi-area task: the distance is the last reached waypoint's e plus the greatest
            ' distance from it flown afterwards. Ti2 is the time of that farthest fix, and Ti1 is
            ' cleared to 0.
            If [Global].MATask Then
                For j = iAnf To NFix - 1
                    Kurs(Fixes(j).Br, Fixes(j).La, GradToDez(WPs(iLast).Br), GradToDez(WPs(iLast).La), Dist)
                    If Dist > maxDist Then
                        maxDist = Dist
                        Ti2 = Fixes(j).Ti
                    End If
                Next
                Strecke = WPs(iLast).e + maxDist
                Ti1 = 0
            Else
                ' Otherwise every fix from the last reached waypoint to the end is credited with
                ' the next waypoint's e minus its remaining distance to that waypoint; the best
                ' one sets Strecke and Ti2. Example: e = 300 km with 40 km left gives 260 km.
                For j = iAnf To FindeIx(Ti1)
                    BrN = GradToDez(WPs(iLast + 1).Br)
                    LaN = GradToDez(WPs(iLast + 1).La)
                    Ku1 = Kurs(Fixes(j).Br, Fixes(j).La, BrN, LaN, Abst)
                    Str = WPs(iLast + 1).e - Abst
                    If Str > Strecke Then
                        Strecke = Str
                        Ti2 = Fixes(j).Ti
                    End If
                Next
            End If
        Else
            Strecke = WPs(iFinish).e
        End If
        ' Speed is only computed when StrePro is exactly 100, as Strecke over Ti1 - Ti0 scaled by
        ' 3600 to a per-hour figure.
        StrePro = Strecke / WPs(iFinish).e * 100
        If StrePro = 100 Then
            Speed = Strecke / (Ti1 - Ti0) * 3600
        Else
            Speed = 0
        End If
    End Sub
    Public Sub MakeSections()
        'Teilt den Flug in Gleit- (0) und Kreisabschnitte (1) auf und legt sie in Abschnitte() ab.
        Dim iEnd As Integer
        Dim LetzterWP As Boolean = False
        Dim dn, iAnf, nA, Modus As Integer
        Dim Fertig, Verbunden As Boolean
        Dim iWP, iFx, nn As Integer
        ' Mean time between fixes over the scored flight, Ti0 to Ti1, or to Ti2 for an unfinished
        ' type 2 task; an unset Ti0 or a zero span uses 1.
        If Ti0 = 0 Then
            dn = 1
        ElseIf [Global].MATask AndAlso MAType = 2 AndAlso Ti1 = 0 Then
            dn = CInt((Ti2 - Ti0) / (FindeIx(Ti2) - FindeIx(Ti0)))
        ElseIf Ti1 = Ti0 Then
            dn = 1
        Else
            dn = CInt((Ti1 - Ti0) / (FindeIx(Ti1) - FindeIx(Ti0)))
        End If
        ' A zero interval shows the file name with a question and ends the program.
        If dn = 0 Then
            MessageBox.Show(Datei & vbCrLf & "Original Condor IGC?")
            End
        End If
        ' Turns the interval into a fix count: 4 time units per fix gives CInt(11.25) = 11 fixes,
        ' and the per-fix circling threshold 270/dn is then about 24.5 degrees.
        dn = CInt(45 / dn)
        nA = 0
        For iWP = iStart To iFinish - 1
            iAnf = FindeIx(WPs(iWP).ti)
            If WPs(iWP + 1).ti = 0 Then
                LetzterWP = True
                If [Global].MATask AndAlso MAType = 2 Then
                    iEnd = FindeIx(Ti2)
                Else
                    iEnd = FindeIx(Ti1)
                End If
            Else
                iEnd = FindeIx(WPs(iWP + 1).ti)
            End If
            ' If too few fixes remain after the leg start for a dn window, statistics are computed
            ' from the sections so far and nothing more is added.
            If iAnf + dn >= NFix Then
                GlobalData()
                Exit Sub
            End If
            ' The leg's first section is circling when the heading changes by 270 degrees or more
            ' within dn fixes after the leg start.
            If Ku(iAnf + dn, dn) < 270 Then
                Modus = 0
            Else
                Modus = 1
            End If
            iFx = iAnf
            Fertig = False
            Verbunden = False
            Do Until Fertig
                ' Circling mode: the first loop looks for the first fix turning at least 270/dn
                ' degrees from its predecessor and opens a circling column there. When circling
                ' begins at the leg start, it adds a glide column at the leg start first.
                If Modus = 1 Then
                    nn = 1
                    Do
                        If Ku(iFx + nn, 1) < 270 / dn Then
                            nn = nn + 1
                        Else
                            If iFx = iAnf Then
                                ReDim Preserve Abschnitte(1, nA)
                                nA = nA + 1
                                Abschnitte(1, nA - 1) = 0
                                Abschnitte(0, nA - 1) = iAnf
                            End If
                            iFx = iFx + nn
                            ReDim Preserve Abschnitte(1, nA)
                            nA = nA + 1
                            Abschnitte(1, nA - 1) = 1
                            Abschnitte(0, nA - 1) = iFx
                            Exit Do
                        End If
                    Loop
                    ' Stays in the climb while each fix turns at least 270/dn degrees. A slower
                    ' fix is skipped if a fast one follows within the next 15 fixes; otherwise
                    ' circling ends.
                    Do
                        If Ku(iFx, 1) >= 270 / dn Then
                            iFx = iFx + 1
                            If iFx >= iEnd Then
                                Fertig = True
                                Exit Do
                            End If
                        Else
                            nn = 1
                            Do
                                If Ku(iFx + nn, 1) < 270 / dn Then
                                    nn = nn + 1
                                Else
                                    Exit Do
                                End If
                            Loop While nn <= 15
                            If nn <= 15 Then
                                iFx = iFx + nn
                            Else
                                ' If the whole circling section turned less than 270 degrees, its
                                ' column is removed again. Verbunden then keeps the glide branch
                                ' from opening a new column, so the previous glide simply
                                ' continues.
                                If Ku(iFx, iFx - Abschnitte(0, nA - 1)) < 270 Then
                                    Verbunden = True
                                    nA = nA - 1
                                    ReDim Preserve Abschnitte(1, nA)
                                    Modus = 0
                                    Exit Do
                                End If
                                Modus = 0
                                Exit Do
                            End If
                        End If
                    Loop
                Else
                    ' Glide mode opens a glide column unless a short climb was just merged away.
                    ' It then advances one fix at a time until the next dn fixes turn 270 degrees
                    ' or more, or the leg end is reached.
                    If Verbunden Then
                        Verbunden = False
                    Else
                        ReDim Preserve Abschnitte(1, nA)
                        nA = nA + 1
                        Abschnitte(0, nA - 1) = iFx
                        Abschnitte(1, nA - 1) = 0
                    End If
                    Do
                        If iFx + dn >= iEnd Then
                            Fertig = True
                            Exit Do
                        End If
                        If Ku(iFx + dn, dn) < 270 Then
                            iFx = iFx + 1
                        Else
                            Modus = 1
                            Exit Do
                        End If
                    Loop
                End If
            Loop
            ' When the next waypoint was not reached, this leg ran to the flight end, so later
            ' legs are skipped.
            If LetzterWP Then Exit For
        Next
        ' Closing column: only its row 0 is set, to the last leg's end index, marking where the
        ' final section stops.
        ReDim Preserve Abschnitte(1, nA)
        Abschnitte(0, nA) = iEnd
        GlobalData()
    End Sub
    ''' <summary>
    ''' Figures for the section chosen by SectionData: GlideCircle 0 or 1; changes in height,
    ''' distance, time and energy height; climb rates, with CR60 and CR_60 over the first and last
    ''' 60 time units and CRe from energy height; speeds; glide ratios over ground and through the
    ''' air; and for climbs the turn count, mean radius, bank and the time gains Ti and TiLeg.
    ''' </summary>
    Structure DataSect
        Public GlideCircle As Integer
        Public dAlt As Integer
        Public dDist As Single
        Public dTime As Integer
        Public CR As Single
        Public CR60 As Single
        Public CR_60 As Single
        Public CRe As Single
        Public Vabs As Single
        Public Direction As Single
        Public GNGnd As Single
        Public GNGnde As Single
        Public TAS As Single
        Public IAS As Single
        Public GN As Single
        Public GNe As Single
        Public nCircles As Single
        Public mRad As Single
        Public mBank As Single
        Public Ti As Integer
        Public TiLeg As Integer
        Public dHE As Single
        Public Vmet As Double
        Public DeltaGN As Double
    End Structure
    ''' <summary>
    ''' One track point. Br and La are decimal degrees, x and y the grid position read by
    ''' ReadHoGroundlevel, Ho the height and HoGL the ground height. Kurs is the heading and vabs
    ''' the ground speed, combined with the wind in HEnergie and SectionData. dKu is a running total
    ''' of heading change whose differences, divided by 360, count turns.
    ''' </summary>
    Public Structure Fix
        Public Ti As Integer
        Public Br As Single
        Public La As Single
        Public x As Single
        Public y As Single
        Public Ho As Single
        Public HoGL As Single
        Public Kurs As Integer
        Public vabs As Single
        Public Stabs As Single
        Public dKu As Single
    End Structure
    ''' <summary>
    ''' Wind for all airspeed and energy calculations: wi is multiplied by 3.6 where it meets speeds
    ''' in km per hour, and dir + 180, wrapped above 360, is the direction compared with fix
    ''' headings.
    ''' </summary>
    Public Structure StrWi
        Public wi As Single
        Public dir As Single
    End Structure
    ''' <summary>
    ''' Dist and speed come from Strecke, Time from Ti1 or Ti2 minus Ti00, and Start is Ti00; Detour
    ''' compares Weg with Weg_oK as a percentage of the task length.
    ''' </summary>
    Public Structure TGlDat
        Public Dist As Single
        Public Time As Long
        Public speed As Single
        Public mCR As Single
        Public mGN As Single
        Public mIAS As Single
        Public Vmet As Single
        Public DeltaGN As Single
        Public nLift As Single
        Public AltLift As Single
        Public DGN_Dist As Single
        Public Detour As Single
        Public Start As Long
    End Structure
    ''' <summary>
    ''' Shared, so every Track uses the same wind.
    ''' </summary>
    Public Shared Wi As StrWi
    Public Datei, Pilot, Flugzeug, WBKz, DNr As String
    Public Datum As Date
    ''' <summary>
    ''' Scored distance in km from Aussenlandung, and its percentage of the task length.
    ''' </summary>
    Public Strecke, StrePro As Single
    Public Weg, Weg_oK As Single
    Public Speed As Single
    Public DeltaFix As Integer
    Public OK As Boolean
    Public Water As Double
    Public WaterOrigin As Double
    Public FixedMass As Double
    Public Property Plane As GD_dll.GD_Plane
    Public mFL As Double
    Public WPs() As WP
    Private MATWPs() As WP
    Public AAWPs() As AAWP
    Structure AAWP
        Public Br As Single
        Public La As Single
        Public Radius As Integer
        Public Angle As Integer      'in Grad
        Public W1 As Single
        Public W2 As Single
        Public minBr As Single
        Public minLa As Single
        Public OK As Boolean
    End Structure
    ''' <summary>
    ''' Indices into WPs: iStart and iFinish bound the task, and ifinishAlt keeps the finish index
    ''' from before CheckMATask1 added waypoints.
    ''' </summary>
    Public iStart, iFinish, ifinishAlt As Integer
    Public nTr As Integer
    Public MinMax As MiMa
    Public Fixes() As Fix
    Public NFix As Integer
    Public MissingFixes As Integer
    Public MissFixesProz As Double
    Public DaSect As DataSect
    ''' <summary>
    ''' Ti0 is the start time found by WpZeit; Ti00 is the first time drawn by DrawTrack and stored
    ''' in GlDat.Start.
    ''' </summary>
    Public Ti00, Ti0 As Integer
    Public CoStartzeit As String
    ''' <summary>
    ''' Ti1 is the finish or flight-end time, set to 0 for an unfinished multi-area task; Ti2 is the
    ''' time of the farthest scored point when the task was not completed.
    ''' </summary>
    Public Ti1, Ti2 As Integer
    Public mCR As Single
    ''' <summary>
    ''' Column k: row 0 is the first fix index of section k, and row 1 is 0 for glide and 1 for
    ''' circling; the last column holds only the end fix index.
    ''' </summary>
    Public Abschnitte(,) As Integer
    ''' <summary>
    ''' Section index chosen by the last SectionData call, used by DrawTrack for its markers.
    ''' </summary>
    Public NrA As Integer
    Public AltCircle As Integer
    Public deltaT, dtCircle As Integer
    Public mGN, mIAS, mTAS As Single
    Public Vmet As Double
    Public DeltaGN As Double
    Public DGN_Dist As Single
    Public nCircle As Integer
    Public AATask As Boolean
    Public AATime, MATime As Long
    Public MAType As Integer
    ''' <summary>
    ''' Climb sections sorted by falling climb rate: CR holds the rate, CRNr the column in
    ''' Abschnitte, and TRel the cumulative share of total climbing time.
    ''' </summary>
    Public CR() As Single
    Public TRel() As Single
    Public CRNr() As Integer
    Public StartInterval, EndInterval As String
    Structure StrTaskDat
        Public Wi As Single
        Public WiDir As Single
        Public Strength As String
        Public StrengthVar As String
        Public Width As String
        Public WidthVar As String
        Public LiftActivity As String
        Public FlatLiftActivity As String
        Public CloudBase As Single
        Public StartHeight, FinishHeight As Single
    End Structure
    Public TaskDat As StrTaskDat
    ''' <summary>
    ''' Aussenlandung reads the odd entries as fix indices.
    ''' </summary>
    Public Motor() As Long
    Public Motorglider As Boolean
    ''' <summary>
    ''' Fix index after which waypoint reaches no longer count.
    ''' </summary>
    Public iLandMotor As Integer
    ''' <summary>
    ''' Absolute heading change between fix j - d and fix j, taken from the running total dKu; j - d
    ''' must not be negative. Example: dKu values 1000 and 640 give 360, one full turn.
    ''' </summary>
    Private Function Ku(ByVal j As Integer, ByVal d As Integer) As Single
        Return Math.Abs(Fixes(j).dKu - Fixes(j - d).dKu)
    End Function
    Public Function FindeNrA(ByVal t As Integer) As Integer        'Sucht bei Integrationszeit t den Abschnitt aus Abschnitte()
        'Die dazu gehörenden Fixeintrage sind im Bereich [Fixes[a[t, i], Fixes[a(t, i+1]-1]
        Dim ii As Integer
        ' Outside UTC mode t is relative to Ti0, so it is made absolute before being compared with
        ' fix times.
        If Not [Global].UTC Then t += Ti0
        ' Exit Try leaves with the section before the first one that starts after t. If no section
        ' does, the last column is returned, and an Abschnitte of Nothing ends in the Catch with
        ' 0.
        Try
            For i As Integer = 1 To UBound(Abschnitte, 2)
                If t < Fixes(Abschnitte(0, i)).Ti Then
                    ii = i - 1
                    Exit Try
                End If
            Next
            ii = UBound(Abschnitte, 2)
        Catch ex As Exception
            ii = 0
        End Try
        Return ii
    End Function
    Public Sub SectionData(ByVal t As Integer)
        'Berechnet die Daten eines Abschnitts. Die Reihenfolge der Abschnitte ist fest vorgegeben.
        'Im Fall der "kreisenden Abschnitte" ist deren Dauer natürlich variabel.
        '
        Dim i, ii, jj As Integer
        Dim tEnd As Long
        ' t is made absolute for the range check against Ti0 and the end time, which is Ti2 when
        ' Ti1 is 0. It is made relative again before FindeNrA, which adds Ti0 itself.
        If Not [Global].UTC Then t += Ti0
        tEnd = Ti1
        If Ti1 = 0 Then tEnd = Ti2
        ' Outside the scored time every section figure is reset to 0.
        If t < Ti0 Or t > tEnd Then
            Me.DaSect.GlideCircle = 0
            Me.DaSect.GN = 0
            Me.DaSect.GNe = 0
            Me.DaSect.CR = 0
            Me.DaSect.CR60 = 0
            Me.DaSect.CR_60 = 0
            Me.DaSect.CRe = 0
            Me.DaSect.dAlt = 0
            Me.DaSect.dDist = 0
            Me.DaSect.Direction = 0
            Me.DaSect.dTime = 0
            Me.DaSect.GlideCircle = 0
            Me.DaSect.GNGnd = 0
            Me.DaSect.GNGnde = 0
            Me.DaSect.mBank = 0
            Me.DaSect.mRad = 0
            Me.DaSect.nCircles = 0
            Me.DaSect.TAS = 0
            Me.DaSect.IAS = 0
            Me.DaSect.TAS = 0
            Me.DaSect.Vabs = 0
            Me.DaSect.Ti = 0
            Me.DaSect.TiLeg = 0
            Me.DaSect.dHE = 0
            Me.DaSect.Vmet = 0
            Me.DaSect.DeltaGN = 0
        Else
            If Not [Global].UTC Then t -= Ti0
            Me.NrA = Me.FindeNrA(t)         'Abschnittsnummer des Zeitpunktes t finden 
            'Diese Funktion ermittelt die Daten des Zeitpunktes t
            Me.DaSect.GlideCircle = Abschnitte(1, Me.NrA)                               'ist Gleitabschnitt oder "kreisender" Abschnitt?
            ' i is the section's first fix, and jj is the next section's first fix, or the
            ' flight-end fix for the last section.
            i = Me.FindeIx(Me.Fixes(Me.Abschnitte(0, NrA)).Ti)                             'Eintrag Numer des Beginns des Abschnitts
            If NrA + 1 > UBound(Abschnitte, 2) Then                                       'wenn letzter Abschnitt, dann Eintrag vom Endzeitpunkt des Tracks
                jj = Me.FindeIx(Ti1)
            Else                                                                  'sonst Eintrag zum Abschnitt des Zeitpunkts t
                jj = Me.FindeIx(Me.Fixes(Me.Abschnitte(0, NrA + 1)).Ti)
            End If
            Me.DaSect.dAlt = Me.Fixes(jj).Ho - Me.Fixes(i).Ho                  'Höhendifferenz innerhalb des Abschnitts
            Me.DaSect.Direction = Kurs(Me.Fixes(i).Br, Me.Fixes(i).La, Me.Fixes(jj).Br, Me.Fixes(jj).La, Me.DaSect.dDist) 'Richtung und Strecke vom Abschnittsanfang bis zum Ende
            With Me.DaSect
                .dTime = Me.Fixes(jj).Ti - Me.Fixes(i).Ti
                .dHE = HEnergie(jj) - HEnergie(i)
                ' Climb rates per time unit: CR from height and CRe from energy height. Vabs
                ' scales km per time unit by 3600.
                .CR = CSng(.dAlt / .dTime)                                              'mittleres Steigen über die gesamte Dauer
                .CRe = .dHE / .dTime
                .CR60 = 0
                .CR_60 = 0

                .Vabs = .dDist / .dTime * 3600
                If .GlideCircle = 0 Then                                         'Gleitabschnitt
                    'Berechnung der Gleitdaten
                    .GNGnd = -.dDist * 1000 / .dAlt
                    .GNGnde = -.dDist * 1000 / .dHE
                    ' Without wind the ground speed is taken as TAS, and IAS is TAS times the
                    ' square root of the density ratio at the mean height.
                    If Wi.wi = 0 Then
                        .TAS = .Vabs
                        .IAS = .Vabs
                        .GN = .GNGnd
                        .GNe = .GNGnde
                        .IAS = CSng(.TAS * Math.Sqrt(Rho_Rho0(CInt((Fixes(i).Ho + Fixes(jj).Ho) / 2))))
                    Else
                        'GS = Gleitstrecke
                        'WS = Strecke, die es mit dem Wind zurücklegt.
                        'AS = Strecke, die es im Wind zurücklegt.
                        '
                        'Diese Strecken ergeben sich aus dem Abstand von Anfangs- und Endpunkt
                        'und kann aus dessen Richtung und Wind berechnet werden.
                        Dim Wa, GS, WS, [AS], Kurs1, Kurs2 As Single
                        ' Wind speed in km per hour. Kurs2 is the direction the wind moves toward,
                        ' and the law of cosines with the angle Kurs1 between track and wind
                        ' removes the wind from the ground speed. Example: Vabs 100 with a wind of
                        ' 20 along the track gives TAS = sqrt(400 + 10000 - 4000) = 80.
                        Wa = Wi.wi * 3.6
                        Kurs2 = Wi.dir + 180
                        If Kurs2 > 360 Then
                            Kurs2 = Kurs2 - 360
                        End If
                        Kurs1 = .Direction - Kurs2
                        .TAS = CSng(Math.Sqrt(Wa ^ 2 + .Vabs ^ 2 - (2 * .Vabs * Wa * Math.Cos(Kurs1 * pi / 180))))
                        .IAS = CSng(.TAS * Math.Sqrt(Rho_Rho0(CInt((Fixes(i).Ho + Fixes(jj).Ho) / 2))))
                        ' Air glide ratio: TAS in m/s divided by the sink rate, with the minus
                        ' sign turning a negative CR into a positive ratio.
                        .GN = CSng(-.TAS / 3.6 / .CR)
                        .GNe = CSng(-.TAS / 3.6 / .CRe)
                    End If
                    ' The mean section height, rounded to 100, is the height for the polar
                    ' comparison, which is skipped without a Plane.
                    Dim mHo As Double
                    mHo = (Fixes(jj).Ho + Fixes(i).Ho) / 2
                    mHo = Math.Round(mHo / 100) * 100
                    If Not IsNothing(Plane) Then _
                    CalcVmetDeltaGN(Plane, Water, mHo, .IAS, .GNe, .Vmet, .DeltaGN)
                Else                                                       '"kreisender" Abschnitt:
                    ' Turns come from the change in running heading, and the time per turn from
                    ' the section time.
                    .nCircles = (Fixes(jj).dKu - Fixes(i).dKu) / 360     '        Anzahl Kreise
                    Dim dtReturn As Single                                     '        mittlere Dauer für einen Kreis
                    dtReturn = ((Fixes(jj).Ti - Fixes(i).Ti) / .nCircles)
                    Dim Winkel, Wa As Single
                    Dim WS, [AS], dw, dAS As Single
                    Dim WK, LK, KW As Single
                    Dim k As Integer
                    k = 0
                    ' For each fix, the airspeed in m/s comes from ground speed and wind by the
                    ' law of cosines. The sum gives the mean speed, and IAS averages each fix's
                    ' value scaled to km per hour and by density.
                    For ii = i To jj
                        Wa = Wi.wi
                        LK = Wi.dir + 180
                        If LK > 360 Then
                            LK = LK - 360
                        End If
                        Winkel = Fixes(ii).Kurs - LK
                        WS = CSng(Math.Sqrt(Wa ^ 2 + Fixes(ii).vabs ^ 2 - (2 * Fixes(ii).vabs * Wa * Math.Cos(Winkel * pi / 180))))
                        dw = dw + WS
                        dAS = CSng(WS * 3.6 * Math.Sqrt(Rho_Rho0(CInt(Fixes(ii).Ho))))
                        [AS] += dAS
                        k = k + 1
                    Next
                    WS = dw / k
                    .TAS = CSng(WS * 3.6)
                    ' Radius from circumference = time per turn × speed, bank from tan(bank) =
                    ' v²/(r·g). Example: 20 per turn at 25 m/s gives r = 79.6 m and a bank of
                    ' atan(625/780.9) ≈ 38.7 degrees.
                    .mRad = CSng(dtReturn * WS / 2 / pi)
                    .mBank = CSng(Math.Atan(WS ^ 2 / .mRad / 9.81) * 180 / pi)
                    .IAS = [AS] / k
                    ' A flight-average climb of 0 is replaced by a tiny value so the division
                    ' below cannot fail.
                    If mCR = 0 Then mCR = 0.00001
                    ' Ti is the time gained (positive) or lost against reaching the same height at
                    ' the flight's mean climb rate. TiLeg compares with the mean climb of the leg
                    ' containing the section, and is 0 when that rate is 0 or NaN.
                    .Ti = CInt((.dAlt / mCR) - .dTime)
                    Dim zNA As Integer = Fixes(Abschnitte(0, NrA)).Ti
                    ' The section's leg is the first waypoint reached after the section's start.
                    For iii As Integer = iStart To iFinish
                        If zNA < WPs(iii).ti Then
                            Dim mCRNaN As Boolean = False
                            If System.Single.IsNaN(WPs(iii).mCR) Then mCRNaN = True
                            If WPs(iii).mCR <> 0 And mCRNaN = False Then
                                .TiLeg = CInt((.dAlt / WPs(iii).mCR) - .dTime)
                            Else
                                .TiLeg = 0
                            End If
                            Exit For
                        End If
                    Next
                    ' CR60 is the energy-height gain over the first 60 time units of the climb, or
                    ' CRe for shorter climbs. The search starts 60 fixes ahead and steps back to
                    ' the last fix within 60, which reaches every candidate when fixes are at
                    ' least one unit apart.
                    If Fixes(i).Ti + 60 > Fixes(jj).Ti Then
                        .CR60 = .CRe
                    Else
                        Dim k60 As Integer = i + 60
                        If k60 >= NFix Then k60 = NFix - 1
                        Do While Fixes(k60).Ti > Fixes(i).Ti + 60
                            k60 = k60 - 1
                        Loop
                        .CR60 = (HEnergie(k60) - HEnergie(i)) / 60
                    End If

                    ' CR_60 mirrors this for the last 60 time units, stepping forward from 60
                    ' fixes before the end.
                    If Fixes(jj).Ti - 60 < Fixes(i).Ti Then
                        .CR_60 = .CRe
                    Else
                        Dim kp As Integer = jj - 60
                        If kp < 1 Then kp = 1
                        Do While Fixes(kp).Ti < Fixes(jj).Ti - 60
                            kp = kp + 1
                        Loop
                        .CR_60 = (HEnergie(jj) - HEnergie(kp)) / 60
                    End If
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Air density at height Ho by linear interpolation between the tabulated heights, divided by
    ''' the value at 0. Example: Ho = 750 lies halfway from 500 to 1000, giving 1.167 - 0.0275 =
    ''' 1.1395 and a ratio of 0.930. Heights above 8000 are extrapolated along the last segment, and
    ''' heights below 0 along the first.
    ''' </summary>
    Private Function Rho_Rho0(ByVal Ho As Integer) As Single
        Dim Hoe() As Integer = New Integer() {0, 500, 1000, 1500, 2000, 2500, 3000, 4000, 5000, 8000}
        Dim dr() As Single = New Single() {1.225!, 1.167!, 1.112!, 1.056!, 1.007!, 0.957!, 0.909!, 0.819!, 0.736!, 0.525!}
        Dim Rho As Single
        Dim i As Integer

        For i = 1 To 9
            If Ho <= Hoe(i) Then
                Rho = dr(i - 1) + ((Ho - Hoe(i - 1)) / (Hoe(i) - Hoe(i - 1))) * (dr(i) - dr(i - 1))
                Return Rho / dr(0)
            End If
        Next
        Return (dr(8) + ((Ho - Hoe(8)) / (Hoe(9) - Hoe(8))) * (dr(9) - dr(8))) / dr(0)

    End Function
    ''' <summary>
    ''' Computes flight and leg statistics from Abschnitte: total climb and mean climb rate over
    ''' circling sections; each reached leg's glide ratio, airspeeds, distances, mean height and
    ''' climb; the GlDat summary; the climb ranking in CR, TRel and CRNr; and the polar comparisons.
    ''' [Global].UTC is True during the leg loop because absolute reach times are passed to FindeNrA
    ''' and SectionData.
    ''' </summary>
    Public Sub GlobalData()
        Dim dAlt, dt As Integer
        Dim iaa, ibb, i As Integer
        Dim nGn, nStr, nDist, nIAs, nTAS As Single
        Dim dW As Single
        nCircle = 0
        If IsNothing(Abschnitte) Then Exit Sub
        For i = 0 To UBound(Abschnitte, 2) - 1
            If Abschnitte(1, i) = 1 Then
                ' With [Global].EnergyBased, climbs are measured in energy height from HEnergie
                ' instead of plain height.
                If [Global].EnergyBased Then
                    dAlt = dAlt + HEnergie(Abschnitte(0, i + 1)) - HEnergie(Abschnitte(0, i))
                Else
                    dAlt = dAlt + Fixes(Abschnitte(0, i + 1)).Ho - Fixes(Abschnitte(0, i)).Ho
                End If
                dt = dt + Fixes(Abschnitte(0, i + 1)).Ti - Fixes(Abschnitte(0, i)).Ti
                nCircle = nCircle + 1
            End If
        Next
        If dt = 0 Then
            mCR = 0
        Else
            mCR = dAlt / dt
        End If
        AltCircle = dAlt
        dtCircle = dt
        'Arbeit vorläufig in UTC durchführen
        If Ti2 = 0 Then
            deltaT = Ti1 - Ti0
        Else
            deltaT = Ti2 - Ti0        'Für task in Startinterval
        End If
        Dim SaveUTC As Boolean = [Global].UTC
        [Global].UTC = True
        Weg = 0
        Weg_oK = 0
        For i = iStart + 1 To iFinish
            If WPs(i - 1).ti = 0 Then Exit For
            ' The leg's sections run from the one containing the previous reach time to the one
            ' before the section containing this reach time, or Ti2's section when this waypoint
            ' was not reached.
            iaa = FindeNrA(WPs(i - 1).ti)
            If WPs(i).ti > 0 Then
                ibb = FindeNrA(WPs(i).ti) - 1
            Else
                ibb = FindeNrA(Ti2) - 1
            End If
            dAlt = 0
            dt = 0
            WPs(i).ab1 = iaa
            WPs(i).abn = ibb
            Dim GN, Str As Single                     'für die Strecke iaa bis ibb wird die Gleitzahl berechnet.
            Dim sIAS, sTAS, dd As Single
            GN = 0
            Str = 0
            sIAS = 0
            sTAS = 0
            WPs(i).Weg = 0
            Dim Wkurs, Lkurs, mWKu, dWKu As Single
            dd = 0
            WPs(i).mFL = 0
            For ii As Integer = iaa To ibb
                WPs(i).mFL += Fixes(Abschnitte(0, ii)).Ho
                If Abschnitte(1, ii) = 1 Then        'kreisender Abschnitt
                    If [Global].EnergyBased Then
                        dAlt = dAlt + HEnergie(Abschnitte(0, ii + 1)) - HEnergie(Abschnitte(0, ii))
                    Else
                        dAlt = dAlt + Fixes(Abschnitte(0, ii + 1)).Ho - Fixes(Abschnitte(0, ii)).Ho
                    End If
                    dt = dt + Fixes(Abschnitte(0, ii + 1)).Ti - Fixes(Abschnitte(0, ii)).Ti
                    WPs(i).nCircle += 1
                Else                      'Gleitabschnitt
                    ' SectionData leaves the glide's figures in DaSect, and adding dDist/GN sums
                    ' the height lost, so Str/GN later is the leg's overall glide ratio. Example:
                    ' 20 km at 40 and 10 km at 20 give 0.5 + 0.5 = 1 and a combined ratio of 30.
                    SectionData(Fixes(Abschnitte(0, ii)).Ti)      'Zeitpunkt des 1. Fixeintrags dieses Abschnitts
                    If [Global].EnergyBased Then
                        GN = GN + DaSect.dDist / DaSect.GNe
                    Else
                        GN = GN + DaSect.dDist / DaSect.GN
                    End If
                    Str += DaSect.dDist
                    ' Airspeeds are weighted by glide distance and divided by Str below.
                    sIAS = sIAS + (DaSect.IAS * DaSect.dDist)
                    sTAS = sTAS + (DaSect.TAS * DaSect.dDist)
                    ' Weg adds the distance between each pair of consecutive fixes in the glide.
                    For iii As Integer = Abschnitte(0, ii) To Abschnitte(0, ii + 1) - 1
                        dWKu = Kurs(Fixes(iii + 1).Br, Fixes(iii + 1).La, Fixes(iii).Br, Fixes(iii).La, dW)
                        WPs(i).Weg += dW
                    Next
                End If
            Next
            ' Straight-line version of the leg: each glide's start-to-end displacement is chained
            ' from the first glide's start with PosBrLa, leaving out circling drift, and Weg_oK is
            ' the distance from that start to the chain's end.
            Dim POCorrect As Boolean = True
            For ii As Integer = iaa To ibb             'Schleife über die Zeit (Eintragsnummer)
                If Abschnitte(1, ii) = 0 Then
                    If POCorrect Then
                        POCorrect = False
                        WPs(i).Br1_oK = Fixes(Abschnitte(0, ii)).Br
                        WPs(i).La1_oK = Fixes(Abschnitte(0, ii)).La
                        WPs(i).Br2_oK = WPs(i).Br1_oK
                        WPs(i).La2_oK = WPs(i).La1_oK
                    End If
                    Dim BrK, L_K, Br_, L_ As Single
                    BrK = Fixes(Abschnitte(0, ii)).Br                 'Anfangspunkt des Abschnitts
                    L_K = Fixes(Abschnitte(0, ii)).La
                    Br_ = Fixes(Abschnitte(0, ii + 1) - 1).Br          'Endpunkt des Abschnitts
                    L_ = Fixes(Abschnitte(0, ii + 1) - 1).La
                    Dim k As Single = Kurs(BrK, L_K, Br_, L_, dd)
                    PosBrLa(WPs(i).Br2_oK, WPs(i).La2_oK, dd, k, WPs(i).Br2_oK, WPs(i).La2_oK)
                End If
            Next
            Kurs(WPs(i).Br1_oK, WPs(i).La1_oK, WPs(i).Br2_oK, WPs(i).La2_oK, WPs(i).Weg_oK)
            ' Mean over the section start heights and the waypoint's own height, ibb - iaa + 1
            ' sections plus one value, rounded to 100.
            WPs(i).mFL += WPs(i).Alt
            WPs(i).mFL = WPs(i).mFL / (ibb - iaa + 2)
            WPs(i).mFL = Math.Round(WPs(i).mFL / 100) * 100
            Weg = Weg + WPs(i).Weg
            Weg_oK = Weg_oK + WPs(i).Weg_oK
            nGn += GN
            nStr += Str
            nDist += Str
            nIAs += sIAS
            nTAS += sTAS
            WPs(i).GN = Str / GN
            WPs(i).mIAS = sIAS / Str
            WPs(i).mTAS = sTAS / Str
            ' Share of the leg length flown in glides, in percent.
            WPs(i).DGN_Dist = Str / (WPs(i).e - WPs(i - 1).e) * 100
            WPs(i).mCR = dAlt / dt
            WPs(i).AltCircle = dAlt
            WPs(i).dtCircle = dt
            If WPs(i).ti > 0 Then
                WPs(i).deltaT = WPs(i).ti - WPs(i - 1).ti
            Else
                WPs(i).deltaT = Ti1 - WPs(i - 1).ti
            End If
        Next
        mGN = nStr / nGn                         'gesamte Gleitzahl des Fluges
        mIAS = nIAs / nStr
        mTAS = nTAS / nStr
        DGN_Dist = nDist / WPs(iFinish).e * 100
        [Global].UTC = SaveUTC
        ' GlDat's distance and time part is written only when nTr is -1. A speed is given only
        ' when Ti2 is 0, and when the time is below AATime for an area task or MATime for a
        ' multi-area task, that value is the divisor instead.
        If nTr = -1 Then
            GlDat.Dist = Me.Strecke
            GlDat.Start = Me.Ti00
            If Me.Ti2 = 0 Then
                GlDat.Time = Me.Ti1 - Me.Ti00
                GlDat.speed = GlDat.Dist / GlDat.Time * 3600
                If (Me.AATask) And (GlDat.Time < Me.AATime) Then
                    GlDat.speed = GlDat.Dist / Me.AATime * 3600
                End If
                If ([Global].MATask) And (GlDat.Time < Me.MATime) Then
                    GlDat.speed = GlDat.Dist / Me.MATime * 3600
                End If
            Else                                        'für Task im StartIntervall
                GlDat.Time = Me.Ti2 - Me.Ti00
                GlDat.speed = 0
            End If
            GlDat.mCR = mCR
            GlDat.mGN = mGN
            GlDat.mIAS = mIAS
            GlDat.nLift = Me.nCircle
            ' Mean height gained per climb.
            GlDat.AltLift = AltCircle / nCircle
            GlDat.DGN_Dist = DGN_Dist
            GlDat.Detour = (Weg - Weg_oK) / WPs(iFinish).e * 100
        End If

        ' Collects every circling section's climb rate and duration; a circling entry in the last
        ' column runs to the final fix.
        Dim j, x As Integer
        j = 0
        x = Abschnitte.GetUpperBound(1)
        For i = 0 To x
            If Abschnitte(1, i) = 1 Then
                ReDim Preserve CR(j)
                ReDim Preserve TRel(j)
                ReDim Preserve CRNr(j)
                Dim iEnd As Long
                If i < x Then
                    iEnd = Abschnitte(0, i + 1)
                Else : iEnd = NFix - 1
                End If
                TRel(j) = Fixes(iEnd).Ti - Fixes(Abschnitte(0, i)).Ti  'Dauer dieses Steigabschnitts
                ' SectionData takes relative time unless UTC is on, and GlobalData has already
                ' restored the caller's setting.
                If [Global].UTC Then
                    SectionData(Fixes(Abschnitte(0, i)).Ti)
                Else
                    SectionData(Fixes(Abschnitte(0, i)).Ti - Ti0)
                End If
                If [Global].EnergyBased Then
                    CR(j) = DaSect.CRe
                Else : CR(j) = DaSect.CR
                End If
                CRNr(j) = i
                j += 1
            End If
        Next
        ' Selection sort by falling climb rate, swapping TRel and CRNr along with CR; TRel then
        ' becomes the running share of total climbing time. Example: rates 2.0 over 100 and 1.0
        ' over 300 give TRel 0.25 and 1.
        If Not IsNothing(CR) Then
            Dim nn As Integer
            Dim t2 As Single
            nn = CR.GetUpperBound(0)
            For i = 0 To nn - 1
                Dim maxPos As Integer = i
                For j = i + 1 To nn
                    If CR(j) > CR(maxPos) Then maxPos = j
                Next
                t2 = CR(i)
                CR(i) = CR(maxPos)
                CR(maxPos) = t2
                t2 = TRel(i)
                TRel(i) = TRel(maxPos)
                TRel(maxPos) = t2
                t2 = CRNr(i)
                CRNr(i) = CRNr(maxPos)
                CRNr(maxPos) = t2
            Next
            For i = 1 To nn
                TRel(i) = TRel(i) + TRel(i - 1)
            Next
            For i = 0 To nn
                TRel(i) = TRel(i) / TRel(nn)
            Next
        End If
        ' Flight and leg comparisons with the polar are done only when a Plane is set.
        mFL = mFlightLevel()
        If Not IsNothing(Plane) Then
            CalcVmetDeltaGN(Plane, Water, mFL, mIAS, mGN, Vmet, DeltaGN)
        End If
        GlDat.Vmet = Vmet
        GlDat.DeltaGN = DeltaGN
        For i = iStart + 1 To iFinish
            With WPs(i)
                If Not IsNothing(Plane) Then
                    Dim rr As Double
                    ' Rho_Rho0 takes an Integer, so a leg height that cannot be converted raises
                    ' here, and the method stops before the remaining legs.
                    Try
                        rr = Rho_Rho0(.mFL)
                    Catch ex As Exception
                        Exit Sub
                    End Try
                    CalcVmetDeltaGN(Plane, Water, .mFL, .mIAS, .GN, .Vmet, .DeltaGN)
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Compares measured flight with the plane's polar. mgw is the rounded (GFmax - GFmin) × FF,
    ''' and (Water + FixedMass) as a percentage of it is passed to Plane.Ballast_FL with the height.
    ''' The indicated speed becomes a true speed by dividing by the square root of the density
    ''' ratio, and Plane.Vs_V gives the polar value at it. Vmet is that value minus the measured
    ''' sink, speed in m/s over mGN; DeltaGN is mGN minus speed over the polar value.
    ''' </summary>
    Public Sub CalcVmetDeltaGN(ByVal Plane As GD_dll.GD_Plane, ByVal Water As Double, ByVal mFL As Double, _
                               ByVal mIAS As Double, ByVal mGN As Double, ByRef Vmet As Double, _
                               ByRef DeltaGN As Double)
        Dim mgw As Double = Math.Round((Plane.GFmax - Plane.GFmin) * Plane.FF)

        Plane.Ballast_FL((Water + Me.FixedMass) / mgw * 100, mFL)
        Dim mVs, mVks As Double
        mVks = 0
        mVks = mIAS * Math.Sqrt(1 / Rho_Rho0(CInt(mFL)))
        mVs = Plane.Vs_V(mVks)
        Vmet = mVs - (mVks / 3.6 / mGN)
        DeltaGN = (mGN - (mVks / 3.6 / mVs))
    End Sub
    ''' <summary>
    ''' Energy height of fix Nr: height plus v²/(2·9.81), where v is the airspeed from ground speed
    ''' vabs and wind by the law of cosines. Example: height 1000 and v = 30 give 1000 + 900/19.62 ≈
    ''' 1045.9.
    ''' </summary>
    Public Function HEnergie(ByVal Nr As Long) As Single
        Dim HE, vabs, Winkel, Wa, WS, [AS], dw, dAS, WK, LK, KW As Single
        Dim k As Integer
        Wa = Wi.wi
        LK = Wi.dir + 180
        If LK > 360 Then
            LK = LK - 360
        End If
        Winkel = Fixes(Nr).Kurs - LK
        vabs = Fixes(Nr).vabs
        WS = CSng(Math.Sqrt(Wa ^ 2 + vabs ^ 2 - (2 * vabs * Wa * Math.Cos(Winkel * pi / 180))))
        Return CSng(Fixes(Nr).Ho + (WS ^ 2 / 2 / 9.81))
    End Function
    ''' <summary>
    ''' Same lookup by time; b only tells the two overloads apart.
    ''' </summary>
    Public Function HEnergie(ByVal ti As Long, ByVal b As Boolean) As Single
        Return HEnergie(FindeIx(ti))
    End Function
    ''' <summary>
    ''' Builds AAWPs for an area task: decimal centres and radii, sector edges W1 and W2 for each
    ''' turnpoint and the finish, and the chain of OK flags. AATask becomes True once a non-start
    ''' waypoint's radius exceeds 5000 m, and then every waypoint is marked AAWp. A 360 sector is
    ''' stored with Angle 0 and W1 = W2, which InAA treats as a full circle.
    ''' </summary>
    Private Sub InitAAWPs()
        Dim iHk1, iHk2, iKudek, Dist As Single
        ReDim AAWPs(WPs.GetLength(0))
        AATask = False
        For i As Integer = iStart To iFinish
            AAWPs(i).Br = GradToDez(WPs(i).Br)
            AAWPs(i).La = GradToDez(WPs(i).La)
            AAWPs(i).Radius = WPs(i).Radius
            If WPs(i).Radius > 5000 And i <> iStart Then
                AATask = True
                WPs(i).AAWp = True
            Else
                WPs(i).AAWp = False
            End If
        Next
        If AATask Then
            For i As Integer = iStart To iFinish
                WPs(i).AAWp = True
            Next
        End If
        For i As Integer = iStart + 1 To iFinish - 1
            iHk1 = Kurs(AAWPs(i - 1).Br, AAWPs(i - 1).La, AAWPs(i).Br, AAWPs(i).La, Dist)
            iHk2 = Kurs(AAWPs(i + 1).Br, AAWPs(i + 1).La, AAWPs(i).Br, AAWPs(i).La, Dist)
            ' Example: courses 350 and 10 average 180; since they differ by more than 180, 180 is
            ' subtracted, giving 0.
            iKudek = (iHk1 + iHk2) / 2
            If Math.Abs(iHk2 - iHk1) > 180 Then
                iKudek = iKudek - 180
                If iKudek < 0 Then iKudek = iKudek + 360
            End If
            If WPs(i).Angle = 360 Then
                WPs(i).Angle = 0
                If iKudek < 0 Then iKudek = iKudek + 180
                AAWPs(i).W1 = iKudek
                AAWPs(i).W2 = iKudek
            Else
                iHk1 = iKudek - WPs(i).Angle / 2
                If iHk1 < 0 Then iHk1 = iHk1 + 360
                AAWPs(i).W1 = iHk1
                iHk2 = iKudek + WPs(i).Angle / 2
                If iHk2 > 360 Then iHk2 = iHk2 - 360
                AAWPs(i).W2 = iHk2
            End If
            AAWPs(i).Angle = WPs(i).Angle
        Next
        ' The finish sector is the half circle on the approach side: inbound course 0 gives W2 =
        ' 270 and W1 = 90, and InAA then accepts bearings from 90 to 270.
        iKudek = Kurs(AAWPs(iFinish - 1).Br, AAWPs(iFinish - 1).La, AAWPs(iFinish).Br, AAWPs(iFinish).La, Dist)
        If iKudek > 90 Then AAWPs(iFinish).W2 = iKudek - 90 Else AAWPs(iFinish).W2 = 360 + iKudek - 90
        If iKudek + 90 > 360 Then AAWPs(iFinish).W1 = iKudek + 90 - 360 Else AAWPs(iFinish).W1 = iKudek + 90
        ' A waypoint is OK when reached no earlier than the start, not after fix iLandMotor, and
        ' only if every earlier waypoint is OK; minBr and minLa start at the centre.
        For i As Integer = iStart To iFinish
            If WPs(i).ti >= WPs(iStart).ti Then
                AAWPs(i).OK = True
            Else
                AAWPs(i).OK = False
            End If
            If iLandMotor < WPs(i).FixNr Then AAWPs(i).OK = False
            If i > iStart AndAlso Not AAWPs(i - 1).OK Then AAWPs(i).OK = False
            AAWPs(i).minBr = AAWPs(i).Br
            AAWPs(i).minLa = AAWPs(i).La
        Next
        ' Waypoints whose time is earlier than their predecessor's are searched again from the
        ' predecessor's time and lose OK if still not found; the first waypoint already without OK
        ' ends the pass.
        For i As Integer = iStart + 1 To iFinish
            If Not AAWPs(i).OK Then Exit Sub
            If WPs(i).ti < WPs(i - 1).ti Then
                WPs(i).ti = 0
                WpZeit(i, WPs(i - 1).ti, 0)
                If WPs(i).ti = 0 Then AAWPs(i).OK = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns True if fix iFix lies within the radius of area i and inside W1..W2. W1 = W2 means a
    ''' full circle, and W2 &lt; W1 a sector across north.
    ''' </summary>
    Public Function InAA(ByVal iFix As Long, ByVal i As Integer) As Boolean
        Dim Br1, La1, Br2, La2, Dist As Single
        Dim k1, k2, k As Single
        Br1 = Fixes(iFix).Br
        La1 = Fixes(iFix).La
        k = Kurs(AAWPs(i).Br, AAWPs(i).La, Br1, La1, Dist)
        ' Dist is in km and Radius in metres.
        If Dist * 1000 > AAWPs(i).Radius Then Return False
        k1 = AAWPs(i).W1
        k2 = AAWPs(i).W2
        If k1 = k2 Then Return True
        If k2 > k1 Then
            If k >= k1 And k <= k2 Then
                Return True
            Else
                Return False
            End If
        Else
            If k >= k1 Or k <= k2 Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' For a reached area nr, picks the fix inside it that makes the path from the previous point
    ''' through the fix to the next point longest, and stores it in WPs(nr).FixNr. The previous
    ''' point is the previous waypoint's fix, or the start centre right after the start. The next
    ''' point is the next waypoint's fix, or its minBr/minLa when it is the finish or unreached. If
    ''' nr was not reached but its predecessor was, MinToAA takes over.
    ''' </summary>
    Public Sub FindWp(ByVal nr As Integer)
        Dim BrK, L_K, Br_, L_, Dist1, Dist2, Dist, Dgess, LKmax As Single
        Dim ii As Long
        Dim iFixa, iFixb As Long
        If AAWPs(nr).OK Then
            BrK = Fixes(WPs(nr - 1).FixNr).Br   'Position des vorhergehenden Wegpunkts
            L_K = Fixes(WPs(nr - 1).FixNr).La
            If iStart = nr - 1 Then
                BrK = AAWPs(nr - 1).Br
                L_K = AAWPs(nr - 1).La
            End If
            If AAWPs(nr + 1).OK And iFinish <> nr + 1 Then
                Br_ = Fixes(WPs(nr + 1).FixNr).Br   'Position des folgenden Wegpunkts
                L_ = Fixes(WPs(nr + 1).FixNr).La
            Else
                Br_ = AAWPs(nr + 1).minBr
                L_ = AAWPs(nr + 1).minLa
            End If
            Dgess = 0
            Dim iFixMax As Long
            If AAWPs(nr + 1).OK Then
                iFixMax = WPs(nr + 1).FixNr
            Else : iFixMax = iLandMotor
            End If
            ' Only fixes from the previous waypoint's fix to the next waypoint's fix, or to
            ' iLandMotor when that waypoint was not reached, are tried. A later fix must beat the
            ' sum strictly, so ties keep the earlier one; for example, 40 + 60 = 100 replaces 95.
            For ii = WPs(nr - 1).FixNr To iFixMax
                If InAA(ii, nr) Then 'der Fix liegt im Sektor des Wegpunkts
                    LKmax = Kurs(BrK, L_K, Fixes(ii).Br, Fixes(ii).La, Dist1)
                    LKmax = Kurs(Br_, L_, Fixes(ii).Br, Fixes(ii).La, Dist2)
                    If Dist1 + Dist2 > Dgess Then
                        WPs(nr).FixNr = ii
                        Dgess = Dist1 + Dist2
                    End If
                End If
            Next
        Else
            If AAWPs(nr - 1).OK Then
                MinToAA(nr)
            End If
        End If


    End Sub
    Public Sub MinAA(ByVal Br1 As Single, ByVal La1 As Single, ByVal Br2 As Single, ByVal La2 As Single, ByVal Nr As Integer)
        'Sucht im Sektor des Wegpunkts den Punkt, der die Strecke Br1/La1 -> Punkt -> Br2/La2 minimiert:
        'zuerst grob in 45°-Schritten, dann mit dem Newton-Verfahren verfeinert,
        'anschließend werden die Sektorgrenzen W1 und W2 untersucht.
        Dim BrMin As Single
        Dim beta As Single = 0.5 'Suchbereich: krmin-beta bis krmin+beta
        Dim krmin As Single
        Dim distKri As Single
        Dim LaMin As Single
        Dim s As Single
        Dim BrKreis, LaKreis As Single
        Dim dist As Single = 40000
        Dim distp, distm, dif, dd, dist2, ds As Single
        If Nr <> iStart And Nr <> iFinish Then
            'erst die grobe Lage auf dem Kreis bestimmen:
            Dim kri As Single = 0
            ' Coarse pass over bearings 0 to 360 on the circle in 45-degree steps; 360 repeats 0.
            While kri <= 360
                distKri = eAA(Br1, La1, Br2, La2, Nr, kri, AAWPs(Nr).Radius)
                If distKri < dist Then
                    dist = distKri
                    krmin = kri
                End If
                kri += 45
            End While
            'Winkel verfeinern, bis die Ableitung kleiner als 0.01 ist:
            While True
                ' Newton step on the bearing: dif is the central-difference slope over ±beta and
                ' dd the second difference, so krmin moves by -dif/dd. Example: dif 0.5 and dd 0.1
                ' move it back 5 degrees.
                distp = eAA(Br1, La1, Br2, La2, Nr, krmin + beta, AAWPs(Nr).Radius)
                distm = eAA(Br1, La1, Br2, La2, Nr, krmin - beta, AAWPs(Nr).Radius)
                dist = eAA(Br1, La1, Br2, La2, Nr, krmin, AAWPs(Nr).Radius)
                dif = (distp - distm) / (2 * beta)
                If Math.Abs(dif) < 0.01 Then Exit While
                dd = (distp + distm - (2 * dist)) / beta / beta
                krmin -= (dif / dd)
            End While
            dist2 = 40000
            With AAWPs(Nr)
                PosBrLa(.Br, .La, .Radius / 1000, krmin, BrKreis, LaKreis)
                ' A full circle has no edges to check, so the arc point is final. In a sector it
                ' is kept only if krmin lies between W1 and W2, with W2 < W1 meaning a sector
                ' across north.
                If .W1 = .W2 Then 'der Sektor ist ein Vollkreis
                    AAWPs(Nr).minBr = BrKreis
                    AAWPs(Nr).minLa = LaKreis
                    Exit Sub
                ElseIf .W1 < .W2 And (krmin >= .W1 And krmin <= .W2) Then
                    BrMin = BrKreis
                    LaMin = LaKreis
                    dist2 = dist
                ElseIf .W2 < .W1 And (krmin >= .W1 Or krmin <= .W2) Then
                    BrMin = BrKreis
                    LaMin = LaKreis
                    dist2 = dist
                End If
            End With
        End If
        'Jetzt die Sektorgrenze W1 untersuchen:
        ' The edges must beat the arc point kept above; start and finish have none.
        If Nr = iStart Or Nr = iFinish Then dist2 = 40000
        s = AAWPs(Nr).Radius / 1000
        krmin = AAWPs(Nr).W1
        ds = 0.1
        ' Along edge W1 the same Newton scheme varies the distance s from the centre. If s leaves
        ' the range from 0 to the radius, the better end of the edge is used instead, and any
        ' candidate must beat dist2.
        While True
            distp = eAA(Br1, La1, Br2, La2, Nr, krmin, s + ds)
            distm = eAA(Br1, La1, Br2, La2, Nr, krmin, s - ds)
            dist = eAA(Br1, La1, Br2, La2, Nr, krmin, s)
            dif = (distp - distm) / (2 * ds)
            If Math.Abs(dif) < 0.01 Then Exit While
            dd = (distp + distm - (2 * dist)) / ds / ds
            s = s - (dif / dd)
        End While
        If s < 0 Or s > AAWPs(Nr).Radius / 1000 Then
            distp = eAA(Br1, La1, Br2, La2, Nr, krmin, 0)
            distm = eAA(Br1, La1, Br2, La2, Nr, krmin, AAWPs(Nr).Radius / 1000)
            If distp < distm And distp < dist2 Then
                dist2 = distp
                PosBrLa(AAWPs(Nr).Br, AAWPs(Nr).La, 0, krmin, BrMin, LaMin)
            ElseIf distm <= distp And distm < dist2 Then
                dist2 = distm
                PosBrLa(AAWPs(Nr).Br, AAWPs(Nr).La, AAWPs(Nr).Radius / 1000, krmin, BrMin, LaMin)
            End If
        Else
            If dist < dist2 Then
                dist2 = dist
                PosBrLa(AAWPs(Nr).Br, AAWPs(Nr).La, AAWPs(Nr).Radius / 1000, krmin, BrMin, LaMin)
            End If
        End If
        'und die Sektorgrenze W2:
        s = AAWPs(Nr).Radius / 1000
        krmin = AAWPs(Nr).W2
        While True
            distp = eAA(Br1, La1, Br2, La2, Nr, krmin, s + ds)
            distm = eAA(Br1, La1, Br2, La2, Nr, krmin, s - ds)
            dist = eAA(Br1, La1, Br2, La2, Nr, krmin, s)
            dif = (distp - distm) / (2 * ds)
            If Math.Abs(dif) < 0.01 Then Exit While
            dd = (distp + distm - (2 * dist)) / ds / ds
            s = s - (dif / dd)
        End While
        If s < 0 Or s > AAWPs(Nr).Radius / 1000 Then
            distp = eAA(Br1, La1, Br2, La2, Nr, krmin, 0)
            distm = eAA(Br1, La1, Br2, La2, Nr, krmin, AAWPs(Nr).Radius / 1000)
            If distp < distm And distp < dist2 Then
                dist2 = distp
                PosBrLa(AAWPs(Nr).Br, AAWPs(Nr).La, 0, krmin, BrMin, LaMin)
            ElseIf distm <= distp And distm < dist2 Then
                dist2 = distm
                PosBrLa(AAWPs(Nr).Br, AAWPs(Nr).La, AAWPs(Nr).Radius / 1000, krmin, BrMin, LaMin)
            End If
        Else
            If dist < dist2 Then
                dist2 = dist
                PosBrLa(AAWPs(Nr).Br, AAWPs(Nr).La, AAWPs(Nr).Radius / 1000, krmin, BrMin, LaMin)
            End If
        End If
        AAWPs(Nr).minBr = BrMin
        AAWPs(Nr).minLa = LaMin
    End Sub
    ''' <summary>
    ''' Length of the path from (Br1, La1) to the point at bearing k and distance r/1000 km from
    ''' area Nr's centre, and on to (Br2, La2). When both ends are the same point only the first leg
    ''' is counted, so the value is the plain distance to the area point.
    ''' </summary>
    Public Function eAA(ByVal Br1 As Single, ByVal La1 As Single, ByVal Br2 As Single, ByVal La2 As Single,
                        ByVal Nr As Integer, ByVal k As Single, ByVal r As Single) As Single
        Dim Dist1, Dist2, PaBr, PaLa As Single
        PosBrLa(AAWPs(Nr).Br, AAWPs(Nr).La, r / 1000, k, PaBr, PaLa)
        Kurs(Br1, La1, PaBr, PaLa, Dist1)
        If Br1 = Br2 And La1 = La2 Then
            Dist2 = 0
        Else
            Kurs(Br2, La2, PaBr, PaLa, Dist2)
        End If
        Return Dist1 + Dist2
    End Function
    ''' <summary>
    ''' For an area that was not reached after a reached one, chooses the fix that counts best and
    ''' the area point credited for it. Before the finish, each fix is first projected onto the
    ''' circle edge. The score is the edge point's distance from the previous waypoint's fix minus
    ''' the fix's distance to the edge. If the best edge point lies inside the sector it is used;
    ''' otherwise each fix's nearest sector point is used instead.
    ''' </summary>
    Private Sub MinToAA(ByVal Nr As Integer)
        Dim BrP, LaP As Single
        Dim miniB, miniL As Single
        Dim DistVorher, KuFix, DistFix As Single
        ' Starting just below 0 lets an edge point scoring exactly 0 count; with >=, later ties
        ' replace earlier ones.
        Dim LDneu As Single = -0.01
        Dim minTan As Boolean
        Dim FixVorher As Long
        Dim jj As Long
        Dim r As Single = AAWPs(Nr).Radius / 1000
        FixVorher = WPs(Nr - 1).FixNr
        If Nr < iFinish Then
            For jj = WPs(Nr - 1).FixNr To iLandMotor      'Kreis-AA
                KuFix = Kurs(AAWPs(Nr).Br, AAWPs(Nr).La, Fixes(jj).Br, Fixes(jj).La, DistFix)
                ' DistFix becomes the fix's distance to the circle's edge, which is negative inside the
                ' circle.
                DistFix -= r
                PosBrLa(AAWPs(Nr).Br, AAWPs(Nr).La, r, KuFix, BrP, LaP)
                Kurs(BrP, LaP, Fixes(FixVorher).Br, Fixes(FixVorher).La, DistVorher)
                If DistVorher - DistFix >= LDneu Then
                    miniB = BrP
                    miniL = LaP
                    LDneu = DistVorher - DistFix
                    WPs(Nr).FixNr = jj
                End If
            Next
            ' The sector test below takes the bearing of the chosen point.
            KuFix = Kurs(AAWPs(Nr).Br, AAWPs(Nr).La, miniB, miniL, DistFix)
            If AAWPs(Nr).Angle = 0 Then 'der Sektor ist ein Vollkreis
                minTan = True
            Else
                With AAWPs(Nr)
                    If .W1 > .W2 Then
                        If (KuFix >= .W1) Or (KuFix <= .W2) Then minTan = True
                    Else
                        If (KuFix >= .W1) And (KuFix <= .W2) Then minTan = True
                    End If
                End With
            End If
            If minTan Then
                AAWPs(Nr).minBr = miniB
                AAWPs(Nr).minLa = miniL
                Exit Sub
            End If
        End If
        Dim mini1 As Single
        mini1 = 0
        Dim Br1, La1, W1, W2 As Single
        Dim BrW1, LaW1, BrW2, LaW2 As Single
        Dim DistMitte, DistRand, KuMitte, KuRand, KuW2, DiLaMi, WMi As Single
        Dim ema1, ema2, Dist3 As Single
        Br1 = AAWPs(Nr).Br
        La1 = AAWPs(Nr).La
        W1 = AAWPs(Nr).W1
        W2 = AAWPs(Nr).W2
        r = AAWPs(Nr).Radius / 1000
        PosBrLa(Br1, La1, r, W1, BrW1, LaW1)
        PosBrLa(Br1, La1, r, W2, BrW2, LaW2)
        For jj = WPs(Nr - 1).FixNr To iLandMotor        'Entfernung zur AA bestimmen
            ' Distances from the fix to the centre and to the outer ends of both edges; the nearer
            ' edge becomes WMi.
            KuMitte = Kurs(Br1, La1, Fixes(jj).Br, Fixes(jj).La, DistMitte)
            KuRand = Kurs(BrW1, LaW1, Fixes(jj).Br, Fixes(jj).La, DistRand)
            KuW2 = Kurs(BrW2, LaW2, Fixes(jj).Br, Fixes(jj).La, DiLaMi)
            Dist3 = 0
            If DiLaMi < DistRand Then      'die Sektorgrenze W2 liegt näher
                DistRand = DiLaMi
                WMi = W2
                KuRand = KuW2
            Else : WMi = W1
            End If
            ' ema1 is the angle at the centre between the fix and edge WMi; above 90 the centre is
            ' the nearest sector point. Otherwise ema2, the angle at the edge end in the triangle
            ' of centre, edge end and fix, decides. Above 90 the edge end is nearest; else it is
            ' the foot of the perpendicular at distance DistMitte·sin(ema1). Example: DistMitte 10
            ' km and ema1 30 give 5 km, with the foot 8.66 km out along the edge.
            ema1 = Math.Abs(KuMitte - WMi)
            If ema1 > 180 Then ema1 = 360 - ema1
            If ema1 > 90 Then
                DiLaMi = DistMitte
            Else
                ema2 = Math.Abs(KuMitte - KuRand)
                If ema2 > 180 Then ema2 = 360 - ema2
                ema2 = 180 - ema2 - ema1
                If ema2 > 90 Then
                    DiLaMi = DistRand
                Else
                    Dist3 = DistMitte * Math.Abs(Math.Sin(ema1 * pi / 180))
                    DiLaMi = Dist3
                End If
            End If
            ' The chosen case is recognised by which distance DiLaMi equals.
            If DiLaMi = DistMitte Then
                BrP = Br1
                LaP = La1
            ElseIf DiLaMi = DistRand Then
                PosBrLa(Br1, La1, r, WMi, BrP, LaP)
            Else
                Dist3 = Math.Sqrt((DistMitte ^ 2) - (Dist3 ^ 2))
                PosBrLa(Br1, La1, Dist3, WMi, BrP, LaP)
            End If
            'Jetzt die Strecke minimieren:
            FixVorher = WPs(Nr - 1).FixNr
            Kurs(BrP, LaP, Fixes(FixVorher).Br, Fixes(FixVorher).La, LDneu)
            DiLaMi = LDneu - DiLaMi      'LDneu: entfernung zum Punkt
            If DiLaMi >= mini1 Then
                mini1 = DiLaMi
                WPs(Nr).FixNr = jj
                miniB = BrP
                miniL = LaP
            End If
        Next
        AAWPs(Nr).minBr = miniB
        AAWPs(Nr).minLa = miniL

    End Sub
    ''' <summary>
    ''' Type 1 multi-area task. After scoring with Aussenlandung, every fix from the penultimate
    ''' waypoint's fix to the flight end that lies inside a turnpoint radius adds a copy of that
    ''' turnpoint as a waypoint. The copies are written from iFinish on, and the last two entries
    ''' move to the end of the enlarged array. ifinishAlt keeps the old iFinish, and e, dir and all
    ''' reach times are recomputed.
    ''' </summary>
    Private Sub CheckMATask1()
        Dim AnzIx As Integer
        Dim Dgess, Distanz As Single
        Dim Br, La As Single
        Dim ii As Long
        Dim iFiNr As Integer
        Dim iWPs() As Integer
        Dim iFixes() As Long
        Dim NFi As Long
        Dim iMotor As Long = WPs(iFinish - 1).FixNr
        Aussenlandung()      'iFinish ist noch in aktueller Zeit
        'Einer von 2 Fällen ist vorher zu klären: Ist ein Bahnabschnitt zwischen iFinish-2 und iFinish-1 entstanden
        'Zweitens:Ist ein Bahnabschnitt zwischen iFinish-1 und iFinish entstanden?
        'Der erste Fall wird hier behandelt.
        If Ti2 > 0 Then
            NFi = FindeIx(Ti2)
        Else
            NFi = FindeIx(Ti1)
        End If
        For j As Integer = iStart + 1 To iFinish - 1
            WPs(j).BrSng = GradToDez(WPs(j).Br)
            WPs(j).LaSng = GradToDez(WPs(j).La)
        Next
        ' iWPs and iFixes are seeded with the two waypoints before the finish, so the skip test
        ' has two previous entries from the start.
        ReDim iWPs(1)
        ReDim iFixes(1)
        iWPs(0) = iFinish - 2
        iWPs(1) = iFinish - 1
        For i As Long = iMotor To NFi                  'Radiuskreise der Wegpunkte durchsuchen
            Br = Fixes(i).Br
            La = Fixes(i).La
            For j As Integer = iStart + 1 To iFinish - 1
                ' A turnpoint is added only if it differs from both of the two most recently
                ' added, so staying inside one radius adds it once.
                If j <> iWPs(iWPs.Length - 1) And j <> iWPs(iWPs.Length - 2) Then
                    Kurs(Br, La, WPs(j).BrSng, WPs(j).LaSng, Distanz)
                    If Distanz * 1000 < WPs(j).Radius Then
                        ReDim Preserve iWPs(iWPs.Length)
                        ReDim Preserve iFixes(iFixes.Length)
                        iWPs(iWPs.Length - 1) = j
                        iFixes(iFixes.Length - 1) = i
                    End If
                End If
            Next
        Next
        AnzIx = WPs.Length - 1
        ' Grows WPs by nn, the number of added turnpoints.
        ReDim Preserve WPs(WPs.Length + iWPs.Length - 3)
        Dim nn As Integer = iWPs.Length - 2
        For i As Integer = WPs.Length - 1 To WPs.Length - 2 Step -1
            WPs(i) = WPs(i - nn)
        Next
        For i As Integer = iFinish To iFinish + nn - 1
            ' The added points start at index 2 of iWPs and iFixes; indices 0 and 1 only seed
            ' the skip test.
            WPs(i) = WPs(iWPs(1 + i - iFinish + 1))
            WPs(i).FixNr = iFixes(1 + i - iFinish + 1)
        Next
        ifinishAlt = iFinish
        iFinish = iFinish + nn
        Dim s As Single
        Dim Kur As Integer
        ' Cumulative distance e and course dir follow the new order; the Single course from Kurs
        ' is stored in an Integer, rounding to whole degrees.
        For i As Integer = iStart + 1 To iFinish
            Kur = Kurs(GradToDez(WPs(i - 1).Br), GradToDez(WPs(i - 1).La), GradToDez(WPs(i).Br), GradToDez(WPs(i).La), s)
            WPs(i).e = WPs(i - 1).e + s
            WPs(i).dir = Kur
        Next
        ' Reach times are searched again for the new waypoint list.
        For i As Integer = iStart To iFinish
            WpZeit(i)
        Next
    End Sub
    ''' <summary>
    ''' Type 2 multi-area task: keeps waypoints 0 to 2 and finds when 1 and 2 were reached. If 2 was
    ''' missed, WPs is cut to those three entries. Otherwise, after waypoint 2's fix, each entry
    ''' into the radius of a waypoint from index 2 to iFinish - 1 adds a copy, unless its name
    ''' matches one of the last two added. Entering waypoint 3 ends the list and sets Ti1; without
    ''' it Ti1 is 0 and WPs's second-last entry is appended. WPs then becomes this list.
    ''' </summary>
    Private Sub CheckMATask2()
        Dim Br, La As Single
        Dim ii As Long
        Dim iFiNr As Integer
        Dim NFi, iAnf As Long
        Dim Distanz As Single
        Dim kur As Integer
        Dim s As Single
        For i As Integer = iStart To iFinish - 1
            WPs(i).BrSng = GradToDez(WPs(i).Br)
            WPs(i).LaSng = GradToDez(WPs(i).La)
        Next
        ReDim MATWPs(2)
        For i As Integer = 0 To 2
            MATWPs(i) = WPs(i)
        Next
        Dim if2 As Integer = iFinish
        iFinish = 2
        ' WpZeit reads iFinish, so the temporary value 2 makes it treat waypoint 2 as the finish,
        ' including the finish height check and setting Ti1.
        For i As Integer = 1 To iFinish
            WpZeit(i)
        Next
        iAnf = WPs(iFinish).FixNr
        NFi = NFix - 1
        If WPs(iFinish).ti = 0 Then  'Output kommt nicht bis zum iFinish-Radius
            ReDim Preserve WPs(iFinish)          'die WPs werden auf das Landing
            '                                    'begrenzt.
            For i As Integer = iStart + 1 To iFinish
                kur = Kurs(GradToDez(WPs(i - 1).Br), GradToDez(WPs(i - 1).La), GradToDez(WPs(i).Br), GradToDez(WPs(i).La), s)
                WPs(i).e = WPs(i - 1).e + s
                WPs(i).dir = kur
            Next
            Exit Sub
        End If
        iFinish = if2                     'sonst iFinish definieren
        Dim OK_MATask As Boolean = False    'und die nähesten Fixe zu dessen Radius ausfindig machen.
        For ii = iAnf To NFi
            Br = Fixes(ii).Br
            La = Fixes(ii).La
            For i As Integer = 2 To iFinish - 1
                If WPs(i).Na <> MATWPs(MATWPs.Length - 1).Na And WPs(i).Na <> MATWPs(MATWPs.Length - 2).Na Then
                    Kurs(Br, La, WPs(i).BrSng, WPs(i).LaSng, Distanz)
                    If Distanz * 1000 < WPs(i).Radius Then
                        ReDim Preserve MATWPs(MATWPs.Length)
                        MATWPs(MATWPs.Length - 1) = WPs(i)
                        MATWPs(MATWPs.Length - 1).FixNr = ii
                        MATWPs(MATWPs.Length - 1).ti = Fixes(ii).Ti
                        If i = 3 Then
                            Ti1 = Fixes(ii).Ti
                            iFinish = MATWPs.Length - 1
                            OK_MATask = True
                            Exit For
                        End If
                    End If
                End If
            Next
            If OK_MATask Then Exit For
        Next
        If Not OK_MATask Then
            Ti1 = 0
            ReDim Preserve MATWPs(MATWPs.Length)
            MATWPs(MATWPs.Length - 1) = WPs(WPs.Length - 2)
            iFinish = MATWPs.Length - 1
        End If
        WPs = MATWPs
        ' e and dir are recomputed for the new list.
        For i As Integer = iStart + 1 To iFinish
            kur = Kurs(GradToDez(WPs(i - 1).Br), GradToDez(WPs(i - 1).La), GradToDez(WPs(i).Br), GradToDez(WPs(i).La), s)
            WPs(i).e = WPs(i - 1).e + s
            WPs(i).dir = kur
        Next
    End Sub



End Class
