' Converts between geographic coordinates (Br, La in degrees) and pixel positions of a map in a
' PictureBox. The map is either a loaded bitmap or an empty vector view sized from the first
' track. Either constructor fills the shared MapDat bounds and copies them to MapOnDat. MapOn
' swaps the bitmap in or out, and while it is off, CorrectDat and MoveDat rebuild and shift
' MapOffDat for zoom and pan. Calibration needs GetPkt, then GetKo, for each of two points; the
' linear bounds are then solved and written to a .kal file. For the EasternAlps scenery,
' Mittelpunkt, xy_BrLa and BrLa_xy use a fan model in which the edge meridians meet at one point.
Imports System.IO
Imports System.Windows.Forms

Public Class Map


    ''' <summary>
    ''' Shared, so every Map instance and the shared LaToX/BrToY read the same bounds. TMapDat is a
    ''' structure, so assignments between MapDat, MapOnDat and MapOffDat copy the values.
    ''' </summary>
    Public Shared MapDat As TMapDat                                           'Map Dat das aktuelle
    Public Shared MapOffDat As TMapDat                                        'MapDat on oder off (Bitmap or Vector)
    Public Shared MapOnDat As TMapDat

    Public isCalibrated As Boolean
    ''' <summary>
    ''' Cali(0) True means the first point is complete; it decides which slot GetPkt and GetKo fill.
    ''' Calibration resets both flags.
    ''' </summary>
    Public Cali(1) As Boolean                                                                            'Cali Koordinaten und Pixel werden eingegeben
    Private x(1), y(1) As Integer
    Private Br(1), La(1) As Single

    Public MapDatei As String
    Const MaxPix As Long = 25000000                                                                      '~5000x5000
    Dim bm As Bitmap
    Dim myMapOn As Boolean
    ''' <summary>
    ''' Only the setter uses p. Setting the value it already has exits early, so bm is not
    ''' overwritten by the already cleared image.
    ''' </summary>
    Public Property MapOn(p As PictureBox) As Boolean

        Get
            Return myMapOn
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                If myMapOn Then Exit Property

                If Not IsNothing(bm) Then p.Image = bm                                               'Bild wird nur mit Pictureposition got.
                myMapOn = True
                MapDat = MapOnDat

            Else
                If Not myMapOn Then Exit Property

                ' The image is kept in bm so that turning the map on again can restore it without
                ' reloading the file.
                bm = p.Image
                p.Image = Nothing
                myMapOn = False

            End If
        End Set
    End Property


    ''' <summary>
    ''' Used in off mode after zooming by factor f. The picture box is resized to the panel and new
    ''' bounds are built around the geographic point at the panel centre; these become the current
    ''' MapDat.
    ''' </summary>
    Sub CorrectDat(p As PictureBox, pa As Panel, f As Single)
        MapOffDat.xOrig = MapOnDat.xOrig
        MapOffDat.yOrig = MapOnDat.yOrig                                                        'Pic unveraendert

        p.Width = pa.Width
        p.Height = pa.Height

        MapOffDat.x = p.Width
        MapOffDat.y = p.Height                                                                  'PicBox veraendert, gezoomt

        'Alte Pic größe
        Dim xMap As Single = XToLa(-p.Location.X + pa.Width \ 2)
        ' The panel centre in picture coordinates, converted with the still-unchanged MapDat, so
        ' this must run before MapDat is replaced below.
        Dim yMap As Single = yToBr(-p.Location.Y + pa.Height \ 2)
        Dim dx = (MapOnDat.East - MapOnDat.West) / f / 2 * (MapOffDat.x) / MapOffDat.xOrig
        ' The factors cancel to (North-South)/f/2*y/yOrig, the same rule as dx. Example: a span 2
        ' degrees wide with f=2 and x equal to xOrig gives dx=0.5, a view 1 degree wide centred on
        ' xMap.
        Dim dy = (MapOnDat.North - MapOnDat.South) / f / 2 * (MapOffDat.x) / MapOffDat.xOrig * MapOffDat.xOrig / MapOffDat.yOrig * MapOffDat.y / MapOffDat.x

        MapOffDat.West = xMap - dx
        MapOffDat.East = xMap + dx
        MapOffDat.North = yMap + dy
        MapOffDat.South = yMap - dy

        MapDat = MapOffDat


    End Sub

    ''' <summary>
    ''' Pans only in off mode. dx is negated so that dragging right moves the view west. Example: a
    ''' span of 2 degrees, x=1000 and a drag of dx=100 shifts West and East by -0.2.
    ''' </summary>
    Sub MoveDat(dx As Integer, dy As Integer)
        If myMapOn Then Exit Sub

        dx = -dx
        Dim dLa = (MapDat.East - MapDat.West) * dx / MapDat.x
        Dim dBr = (MapDat.North - MapDat.South) * dy / MapDat.y

        MapDat.West += dLa
        MapDat.East += dLa
        MapDat.North += dBr
        MapDat.South += dBr

    End Sub

    ''' <summary>
    ''' Stores a clicked pixel in slot 0 until the first point's coordinates are entered, then in
    ''' slot 1. Call it before GetKo for the same point.
    ''' </summary>
    Sub GetPkt(ByVal xp As Integer, ByVal yp As Integer)
        If Not Cali(0) Then
            x(0) = xp
            y(0) = yp
        Else
            x(1) = xp
            y(1) = yp
        End If

    End Sub

    ''' <summary>
    ''' The second call finishes the pair and runs Calibration with both pixels and both
    ''' coordinates.
    ''' </summary>
    Sub GetKo(ByVal kBr As Single, ByVal kLa As Single)
        If Not Cali(0) Then
            Br(0) = kBr                                                                                ' Eingabe Breite (oben)                                                                              'Koordinaten eingeben
            La(0) = kLa
            Cali(0) = True
        Else
            Br(1) = kBr                                                                                '  Breite (unten)
            La(1) = kLa
            Cali(1) = True
            Calibration()
        End If
    End Sub


    ''' <summary>
    ''' Assumes La grows linearly with x from West. Example: pixels 100 and 300 at La 10 and 12 give
    ''' West=9; with MapDat.x=1000, East=9+1000*1/100=19.
    ''' </summary>
    Private Sub Calibration()

        'West, Sued bestimmen
        MapDat.West = (La(1) / x(1) - La(0) / x(0)) / (1 / x(1) - 1 / x(0))
        ' y is measured from the bottom edge because latitude grows upward. Two points with equal
        ' x or equal y make these divisors zero.
        MapDat.South = (Br(1) / (MapDat.y - y(1)) - Br(0) / (MapDat.y - y(0))) / (1 / (MapDat.y - y(1)) - 1 / (MapDat.y - y(0)))
                                                                                                                     'vom Bildrand agb
        'Ost- Nordgrenze
        MapDat.East = MapDat.West + (MapDat.x * (La(0) - MapDat.West) / x(0))
        MapDat.North = MapDat.South + (MapDat.y * (Br(0) - MapDat.South) / (MapDat.y - y(0)))


        isCalibrated = True
        Cali(0) = False
        Cali(1) = False

        ' The .kal file has the map file's name and holds North, South, West and East, one per
        ' line.
        Dim kalName As String = MapDatei.Substring(0, MapDatei.LastIndexOf(".")) + ".kal"              'Overflow wenn kein "."
        Dim sr As New System.IO.StreamWriter(kalName)
        sr.WriteLine(MapDat.North)
        sr.WriteLine(MapDat.South)
        sr.WriteLine(MapDat.West)
        sr.WriteLine(MapDat.East)
        sr.Close()

        MessageBox.Show("Calibration is done!")
        MapOnDat = MapDat

    End Sub

    Shared Function LaToX(La As Single) As Integer  'Pixel

        ' Example: West 9, East 19, MapDat.x 1000 and La 14 give pixel 500.
        Return CInt(MapDat.x * (La - MapDat.West) / (MapDat.East - MapDat.West))

    End Function                                                                                        'y gedreht

    Shared Function BrToY(Br As Single) As Integer
        ' Pixel rows grow downward, so Br=South gives MapDat.y and Br=North gives 0.
        Return CInt(MapDat.y - MapDat.y * (Br - MapDat.South) / (MapDat.North - MapDat.South))
        'Aus den Dimensionen Breite, Koordinate(Grenze), entweder Spalte oder Zeile Meters per pixel

    End Function

    Function yToBr(y As Integer) As Single

        ' Inverse of BrToY: y=0 gives North and y=MapDat.y gives South.
        yToBr = MapDat.South - (y - MapDat.y) / MapDat.y * (MapDat.North - MapDat.South)

    End Function

    Function XToLa(x As Integer) As Single

        XToLa = MapDat.West + x / MapDat.x * (MapDat.East - MapDat.West)

    End Function

    Function GetfMax() As Single

        ' Zoom factor at which the scaled image reaches about MaxPix pixels. Example: a 1000x500
        ' image gives sqrt(50), about 7.07.
        Return CSng(Math.Sqrt(MaxPix / MapDat.xOrig / MapDat.yOrig))
    End Function                                                                                             'zoom maximum


    Structure Koord
        Public Br As Single
        Public La As Single

    End Structure

    Structure Pxy
        Public x As Single
        Public y As Single
    End Structure


    ''' <summary>
    ''' North to East are the bounds in degrees. x and y are the current display size, and xOrig and
    ''' yOrig are the unzoomed size. The corners, xyN, xyM, R0 and RN serve only the fan model.
    ''' </summary>
    Structure TMapDat
        Public North, South, West, East As Single
        Public x, y As Single
        Public xOrig As Integer
        Public yOrig As Integer
        Public NW, NE, SW, SE As Koord
        Public xyN, xyM As Pxy
        Public R0, RN As Single

    End Structure

    Public Sub New(Datei As String, picMap As PictureBox, ByRef OK As Boolean)

        ' AutoSize makes the picture box take the bitmap's size, which is read below as xOrig and
        ' yOrig.
        picMap.SizeMode = PictureBoxSizeMode.AutoSize
        MapDatei = Datei
        OK = True

        If Not IsNothing(picMap.Image) Then picMap.Image.Dispose()          'Altes Bild wegwerfen 
        Try
            picMap.Image = New Bitmap(Datei)
        Catch ex As Exception
            picMap.Image = Nothing
            MessageBox.Show("No bitmap file format!")
            OK = False
            Exit Sub
        End Try

        'Pictureho und -wi 
        MapDat.xOrig = picMap.Width
        ' xyN is the bottom-right pixel corner used by Mittelpunkt and the fan conversions.
        MapDat.xyN.x = picMap.Width
        MapDat.yOrig = picMap.Height
        MapDat.xyN.y = picMap.Height

        MapDat.x = MapDat.xOrig
        MapDat.y = MapDat.yOrig

        ' For any other Scenery value, the bounds keep whatever the shared MapDat held before.
        If Scenery = "Slovenia" Then

            MapDat.North = 46.96128
            MapDat.South = 45.51318
            MapDat.West = 13.51024
            MapDat.East = 16.50881
        ElseIf Scenery = "EasternAlps" Then
            MapDat.North = 47.8957
            MapDat.South = 46.20055
            MapDat.West = 9.7579
            MapDat.East = 13.90655

            MapDat.NW.Br = 47.9473
            MapDat.NW.La = 9.7693
            MapDat.NE.Br = 47.8441
            MapDat.NE.La = 13.98
            MapDat.SW.Br = 46.2488
            MapDat.SW.La = 9.7465
            MapDat.SE.Br = 46.1523
            MapDat.SE.La = 13.8331
            Mittelpunkt()

        End If

        isCalibrated = True

        If isCalibrated Then
            myMapOn = True                                                                       ' Str. Off, ab Vectorform on
            MapOnDat = MapDat
        End If

    End Sub

    ''' <summary>
    ''' Vector mode: no image, with bounds from the first track and a picture box fitted to the
    ''' panel at the track's aspect ratio.
    ''' </summary>
    Public Sub New(picMap As PictureBox, paMap As Panel)                                                 ' 1. load allways mit Darstellung gesamter Strecke

        Dim La, Br As Single
        If IsNothing(Tr(0)) Then MessageBox.Show("No track!") : Exit Sub

        picMap.Image = Nothing                                                                           ' Bild weg

        With Tr(0)
            ' A margin of 0.3 degrees on every side of the track's extremes.
            MapDat.West = .MinMax.minL - 0.3                                                             'Grenzen
            MapDat.East = .MinMax.maxL + 0.3
            MapDat.South = .MinMax.minBr - 0.3
            MapDat.North = .MinMax.maxBr + 0.3
        End With

        picMap.SizeMode = PictureBoxSizeMode.Normal
        MapDatei = ""

        Br = (MapDat.North + MapDat.South) / 2                                                          'Mittellinie
        La = (MapDat.West + MapDat.East) / 2
        Dim dLaM, dBrM As Single
        ' Track.Kurs fills dLaM and dBrM along the east-west and north-south middle lines; only
        ' their ratio is used below.
        Dim kL As Integer = Track.Kurs(Br, MapDat.West, Br, MapDat.East, dLaM)
        kL = Track.Kurs(MapDat.North, La, MapDat.South, La, dBrM)

        ' Example: a ratio of 1.2 on an 800x600 panel (1.33) fits the height, giving 600x720,
        ' centred at x=(800-720)\2=40.
        If dLaM / dBrM < paMap.Width / paMap.Height Then

            picMap.Height = paMap.Height                                                                'Grösse des PicMap
            picMap.Width = CInt(picMap.Height * dLaM / dBrM)

        Else

            picMap.Width = paMap.Width
            picMap.Height = CInt(picMap.Width * dBrM / dLaM)

        End If

        'Pictureho und -wi schirm lesen
        MapDat.xOrig = picMap.Width
        MapDat.yOrig = picMap.Height                                                                    'Werte für Drucken

        MapDat.x = MapDat.xOrig
        MapDat.y = MapDat.yOrig

        If picMap.Width <= paMap.Width Then
            picMap.Location = New Point((paMap.Width - picMap.Width) \ 2, 0)
        End If

        If picMap.Height < paMap.Height Then
            picMap.Location = New Point(0, (paMap.Height - picMap.Height) \ 2)
        End If

        isCalibrated = True

        myMapOn = True
        MapOnDat = MapDat

    End Sub

    ''' <summary>
    ''' Finds xyM, where the west-edge line from the top-left corner and the east-edge line from the
    ''' top-right corner meet, then its distances to the top-left corner (R0) and bottom-right
    ''' corner (RN).
    ''' </summary>
    Private Sub Mittelpunkt()

        'x, y Entsteht aus Lanck, Bm, me, mi

        Dim a, b, d, e, f, g, xM, xN, yM, yN As Double

        xN = MapDat.xyN.x
        yN = MapDat.xyN.y

        f = Interpol(MapDat.SW.La, MapDat.SE.La, MapDat.NW.La, 0.0, xN)                'Geraden senk von xN
        g = Interpol(MapDat.SW.La, MapDat.SE.La, MapDat.NE.La, 0.0, xN)
        ' f and g are the bottom-row x positions of the NW and NE longitudes. d is the slope of
        ' the line from (0,0) to (f,yN), and e is the slope of the line from (xN,0) to (g,yN).
        d = yN / f
        e = yN / (g - xN)
        a = 0
        b = -e * xN
        xM = -b / (e - d)
        yM = d * xM

        MapDat.xyM.x = xM
        MapDat.xyM.y = yM
        MapDat.R0 = Math.Sqrt(xM ^ 2 + yM ^ 2)
        MapDat.RN = Math.Sqrt((xN - xM) ^ 2 + (yN - yM) ^ 2)

    End Sub

    Private Function Interpol(a1 As Double, a2 As Double, a As Double, w1 As Double, w2 As Double) As Double

        ' Linear map of a from the range a1..a2 onto w1..w2. Example: a1=10, a2=14, a=11, w1=0,
        ' w2=400 gives 100. a1 equal to a2 divides by zero.
        Interpol = w1 + (w2 - w1) * (a - a1) / (a2 - a1)

    End Function

    Public Sub xy_BrLa(x As Double, y As Double, ByRef Br As Double, ByRef La As Double)

        'Aus x, y entstehen Lanck, Bm

        Dim a, b, R, xM, f, yM, h As Double

        xM = MapDat.xyM.x
        yM = MapDat.xyM.y
        ' Latitude follows the distance from xyM, interpolated between R0 and RN.
        R = Math.Sqrt((x - xM) ^ 2 + (y - yM) ^ 2)
        Br = Interpol(MapDat.R0, MapDat.RN, R, MapDat.NE.Br, MapDat.SE.Br)
        b = (y - yM) / (x - xM)
        a = y - b * x
        ' f is where the line through xyM and the pixel crosses the top row (y=0); its position
        ' along that row gives the longitude.
        f = -a / b                                                                    'Senkrechte von yM, xM
        La = Interpol(0, MapDat.xyN.x, f, MapDat.NW.La, MapDat.NE.La)

    End Sub

    Public Sub BrLa_xy(Br As Double, La As Double, ByRef x As Double, ByRef y As Double)

        'x, y Entsteht aus Lanck, Bm, rne

        Dim d, R, a As Double

        ' Inverse of xy_BrLa: latitude gives the radius, and longitude gives the point d on the
        ' top row.
        R = Interpol(MapDat.NW.Br, MapDat.SE.Br, Br, MapDat.R0, MapDat.RN)
        d = Interpol(MapDat.NW.La, MapDat.NE.La, La, 0.0, MapDat.xyN.x)
        ' The angle from the vertical through xyM to the top-row point d; the pixel then lies at
        ' radius R along that direction.
        a = Math.Atan((d - MapDat.xyM.x) / -MapDat.xyM.y)                             '-? Kompas negativ nach links
        x = MapDat.xyM.x + R * Math.Sin(a)
        y = MapDat.xyM.y + R * Math.Cos(a)

    End Sub

End Class
