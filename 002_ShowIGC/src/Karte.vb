''' <summary>
''' Converts between pixel positions on a scenery map bitmap and latitude/longitude (Br/La). The
''' constructor finds the scenery's .trn file from the image path, takes the four corner coordinates
''' from clsKoordinaten and loads the bitmap. It then calls Mittelpunkt, which must run before any
''' conversion. Mittelpunkt decides whether the left and right edges converge: if they do, xy_BrLa
''' and BrLa_xy use a radial model around their meeting point, otherwise bilinear interpolation
''' between the corners. Both conversions shift by xL and yL when KarteEin is False.
''' </summary>
Public Class Karte
    Public BrOL As Double
    Public BrOR As Double
    Public BrUL As Double
    Public BrUR As Double
    Public LaOL As Double
    Public LaOR As Double
    Public LaUL As Double
    Public LaUR As Double

    Public Br(1) As Single
    Public La(1) As Single
    Public xN As Double                 ' SizeX (ScrollBar)
    Public yN As Double                 ' SizeY
    Public xOrig As Double              ' Size
    Public yOrig As Double
    Public xM As Double
    Public yM As Double
    Public R0 As Double
    Public RN As Double
    Private MiExist As Boolean
    Public KarteEin As Boolean
    Public Const iscalibrated As Boolean = True
    Public bm As System.Drawing.Bitmap          ' die Karte nimmt principiell Position 0,0 im PictureBox ein
    Public xL As Integer                                               ' Mauseingabe: Differenz zu 0,0
    Public yL As Integer

    ''' <summary>
    ''' Maps a from the range a1..a2 onto w1..w2: a = 5 in 0..10 onto 100..200 gives 150; values
    ''' outside the range are extrapolated.
    ''' </summary>
    Private Function Interpol(ByVal a1 As Double, ByVal a2 As Double, ByVal a As Double, ByVal w1 As Double, ByVal w2 As Double) As Double
        Interpol = w1 + (w2 - w1) * (a - a1) / (a2 - a1)
    End Function

    ''' <summary>
    ''' xOL and xOR are where the meridians through the top corners meet the bottom edge, so the
    ''' left edge runs x = a2*y from (0,0) and the right edge runs x = xN + b2*y from (xN,0). Where
    ''' they cross gives (xM, yM); R0 and RN are its distances to the top-left and bottom-right
    ''' corners.
    ''' </summary>
    Public Sub Mittelpunkt()
        Dim a1, a2, b1, b2 As Double
        Dim xOL, [xOR] As Double
        xOL = Interpol(LaUL, LaUR, LaOL, 0, xN)
        [xOR] = Interpol(LaUL, LaUR, LaOR, 0, xN)
        a2 = xOL / yN
        b2 = ([xOR] - xN) / yN
        a1 = 0
        b1 = xN
        yM = xN / (a2 - b2)
        xM = a2 * yM
        R0 = Math.Sqrt(xM ^ 2 + yM ^ 2)
        RN = Math.Sqrt((xN - xM) ^ 2 + (yN - yM) ^ 2)
        ' The expression equals |a2 - b2|: edges whose slopes differ by more than 0.01 count as
        ' converging, otherwise the bilinear model is used.
        If Math.Abs(xOL - [xOR] + xN) / yN > 0.01 Then MiExist = True Else MiExist = False
    End Sub

    Public Sub xy_BrLa(ByVal x As Double, ByVal y As Double, ByRef Br As Single, ByRef La As Single)
        'Mausposition in Bu/Gr
        Dim al, R, t, t1 As Double
        Dim la1, la2, br1, br2 As Double
        If Not KarteEin Then                                        ' ganze Karte sichtbar
            x += xL
            y += yL
        End If
        ' Radial model: latitude follows the distance from the centre, between R0 (BrOL) and RN
        ' (BrUR); longitude comes from where the line from the centre through the point crosses
        ' the top edge (y = 0).
        If MiExist Then
            R = Math.Sqrt((x - xM) ^ 2 + (y - yM) ^ 2)
            Br = Interpol(R0, RN, R, BrOL, BrUR)                    ' Breite
            t = (y - yM) / (x - xM)                                 ' Laenge
            al = y - t * x
            t1 = (-al / t)
            La = Interpol(0, xN, t1, LaOL, LaOR)
        Else
            ' Bilinear model: interpolate along the top and bottom edges at x, then between them
            ' by y; latitude is found the same way along the left and right edges.
            la1 = Interpol(0, xN, x, LaOL, LaOR)                   ' Laenge
            la2 = Interpol(0, xN, x, LaUL, LaUR)
            La = Interpol(0, yN, y, la1, la2)

            br1 = Interpol(0, yN, y, BrOL, BrUL)                    ' Breite
            br2 = Interpol(0, yN, y, BrOR, BrUR)
            Br = Interpol(0, xN, x, br1, br2)
        End If
    End Sub

    ''' <summary>
    ''' Inverse of xy_BrLa; x and y are Integer, so results are rounded to whole pixels.
    ''' </summary>
    Public Sub BrLa_xy(ByVal Br As Double, ByVal La As Double, ByRef x As Integer, ByRef y As Integer)
        'Track in xy (pic)
        Dim t, al, R, bx, by, bu1, bu2, l1, l2 As Double
        If MiExist Then
            ' Radius comes from latitude and the point on the top edge from longitude, then the
            ' angle from the centre to that point; Atan only returns -90 to 90 degrees, so a
            ' centre with yM > 0 needs the angle turned by 180 degrees.
            R = Interpol(BrOL, BrUR, Br, R0, RN)                    ' Radius
            t = Interpol(LaOL, LaOR, La, 0, xN)
            al = Math.Atan((t - xM) / (-yM))                        ' Winkel
            If yM > 0 Then al += Math.PI                           ' Winkel > 180°
            x = xM + R * Math.Sin(al)
            y = yM + R * Math.Cos(al)
        Else
            l1 = Interpol(LaOL, LaOR, La, 0, xN)
            l2 = Interpol(LaUL, LaUR, La, 0, xN)
            bu1 = Interpol(BrOL, BrUL, Br, 0, yN)
            bu2 = Interpol(BrOR, BrUR, Br, 0, yN)
            ' Solves x = l1 + by*y together with y = bu1 + bx*x; substituting gives y*(1 - bx*by)
            ' = bu1 + bx*l1.
            bx = (bu2 - bu1) / xN
            by = (l2 - l1) / yN
            y = (bu1 + bx * l1) / (1 - bx * by)
            x = l1 + by * y
        End If
        If Not KarteEin Then                                    ' nur Ausschnitt sichtbar
            x -= xL
            y -= yL
        End If
    End Sub


    ''' <summary>
    ''' Datei must lie directly in a scenery folder under Landscapes: for Landscapes\X\X.bmp the
    ''' scenery is "X" and the file read is Landscapes\X\X.trn. OK is False when the path, the .trn
    ''' file or the bitmap is rejected, and the object is then only partly set up.
    ''' </summary>
    Public Sub New(ByVal Datei As String, ByRef picMap As PictureBox, ByRef OK As Boolean)
        Dim fiTRN As String
        Dim i As Integer = Datei.LastIndexOf("Landscapes" & IO.Path.DirectorySeparatorChar)
        If i < 0 Then                                                   '  prüfen, ob richtig gewählt
            MessageBox.Show("No Condor scenery!")
            OK = False
            Exit Sub
        End If
        Dim s As String = Datei.Substring(i)
        Dim p As Integer = s.LastIndexOf(IO.Path.DirectorySeparatorChar)
        ' 11 is the length of "Landscapes" plus the separator.
        Dim Scenery As String = s.Substring(11, p - 11)
        fiTRN = IO.Path.Combine(Datei.Substring(0, Datei.IndexOf("Landscapes")), _
        "Landscapes", Scenery, Scenery & ".trn")
        [Global].fiTRN = fiTRN
        If Not IO.File.Exists(fiTRN) Then
            MessageBox.Show("No 'trn-file found!")
            OK = False
            Exit Sub
        End If
        clsKoordinaten.InitKoordinaten(fiTRN)
        Dim bx As Single = clsKoordinaten.GetMaxX
        Dim by As Single = clsKoordinaten.GetMaxY
        ' Scenery point (0,0) is the bottom-right corner and (bx,by) the top-left, so scenery x
        ' grows to the left and y grows upwards across the image.
        clsKoordinaten.CoXYToBrLa(0, 0, BrUR, LaUR)
        clsKoordinaten.CoXYToBrLa(bx, 0, BrUL, LaUL)
        clsKoordinaten.CoXYToBrLa(bx, by, BrOL, LaOL)
        clsKoordinaten.CoXYToBrLa(0, by, BrOR, LaOR)
        ' AutoSize makes the PictureBox take the bitmap's size, which the code below reads into xN
        ' and yN.
        picMap.SizeMode = PictureBoxSizeMode.AutoSize
        OK = True
        If Not IsNothing(picMap.Image) Then picMap.Image.Dispose()
        Try
            picMap.Image = New Bitmap(Datei)
            bm = picMap.Image
        Catch ex As Exception
            picMap.Image = Nothing
            MessageBox.Show("No bitmap file format!")
            OK = False
            Exit Sub
        End Try
        xOrig = picMap.Width                            ' Size
        xN = xOrig                                      ' SizeX (ScrollBar)
        yOrig = picMap.Height
        yN = picMap.Height
        Mittelpunkt()
        KarteEin = True                                         ' das Bild (die Karte) sollte den ganzen Bereich PictureBox einnehmen
    End Sub
    ''' <summary>
    ''' MapMem.txt in CondorPath holds pairs of lines, a file name followed by its coordinate line.
    ''' Returns True with the line after the first match in sKoord; a read error shows a message and
    ''' returns False.
    ''' </summary>
    Private Function FiInMapMem(ByVal fi As String, ByRef sKoord As String) As Boolean
        Dim s As String
        Try
            Dim sr As New IO.StreamReader([Global].CondorPath & "\MapMem.txt")
            Do Until sr.EndOfStream
                s = sr.ReadLine
                If s = fi Then
                    FiInMapMem = True
                    sKoord = sr.ReadLine
                    sr.Close()
                    Exit Function
                End If
            Loop
            FiInMapMem = False
            sr.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Appends one name/coordinate pair in the layout FiInMapMem reads.
    ''' </summary>
    Private Sub SaveInMapMem(ByVal fi As String, ByVal s As String)
        Try
            Dim sw As New System.IO.StreamWriter([Global].CondorPath & "\MapMem.txt", True)
            sw.WriteLine(fi)
            sw.WriteLine(s)
            sw.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Scale factor that makes the map's pixel area equal MaxPix: MaxPix 4000000 with a 4000 x 4000
    ''' map gives Sqrt(0.25) = 0.5.
    ''' </summary>
    Public Function GetfMax() As Single
        Return Math.Sqrt([Global].MaxPix / xOrig / yOrig)
    End Function
End Class
