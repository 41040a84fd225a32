Imports System.IO

''' <summary>
''' Shared map calibration state; every conversion reads it, so InitKoordinaten must run first,
''' otherwise all fields are still zero.
''' </summary>
Public Class clsKoordinaten

    ' Die Werte werden vom Programm Mapsource oder OziExplorer erzeugt => map
    ' siehe auch Informationen im Internet unter : Chart Datei
    Public Shared yPix As Integer
    Public Shared xPix As Integer
    Public Shared resOstWest As Single
    Public Shared resNordSued As Single
    Private Shared Ori As Single
    Private Shared x0 As Single
    Private Shared y0 As Single
    Private Shared La0 As Single
    Private Shared LaZone As Byte
    Private Shared dummy As Byte
    Private Shared NSZone As Char
    Private Shared Xmax As Single
    Private Shared Ymax As Single

    ' Konstanten für WGS84 nach UTM-Koordinaten
    Const k0 = 0.9996, ha = 6378137.0, e2 = 0.00669438, Pi = 3.141592654

    ''' <summary>
    ''' Header layout in read order: two Int32, five Single, zone byte, three filler bytes, one
    ''' char. If the file is missing, only a message appears and earlier values stay.
    ''' </summary>
    Public Shared Sub InitKoordinaten(ByVal Datei As String)

        Dim indat As System.IO.BinaryReader
        Dim ds As System.IO.FileStream

        Dim i As Integer
        Dim Exist As Boolean

        Exist = File.Exists(Datei)

        If Exist Then

            ' Datei mit Kopfdaten öffnen
            ds = New System.IO.FileStream(Datei, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            indat = New System.IO.BinaryReader(ds)

            Try
                ' Hole Datei-Kopf
                xPix = indat.ReadInt32()                            'x size of map
                yPix = indat.ReadInt32()                            'y size of map
                Ori = indat.ReadSingle()                            'not used
                resOstWest = indat.ReadSingle()                     'resolution of x in meters per Pixel
                resNordSued = indat.ReadSingle()                    'resolution of y in meters per Pixel
                x0 = indat.ReadSingle()                             'x-start-coordinate, UTM globale coordinate
                y0 = indat.ReadSingle()                             'y-start-coordinate, UTM globale coordinate
                LaZone = indat.ReadByte()                           'Zone (1 - 60) See Homepage for details
                ' The three filler bytes must be consumed so NSZone is read from the right position.
                For i = 1 To 3
                    dummy = indat.ReadByte()
                Next i
                NSZone = indat.ReadChar()                           'North south zone see homepage
            Finally
                indat.Close()                                   ' done!
            End Try

            ' Bounding box Pixel
            Xmax = -resOstWest * xPix
            Ymax = resNordSued * yPix

            '  Umrechnen auf UTM Werte
            x0 = x0 - 500000.0      ' x 500000 meter östlich verschieben also: minus!
            ' Central meridian of the zone, e.g. zone 32 gives 32 * 6 - 183 = 9°.
            La0 = LaZone * 6 - 183  ' das erklärt die Homepage

            ' Only an upper-case "S" counts as south; any other char keeps the northern northing.
            If NSZone = "S" Then
                y0 = y0 - 10000000.0       ' y 10000000 meter nördlich verschieben also minus
            End If
        Else
            MessageBox.Show(Datei + " existiert nicht!")
        End If

    End Sub
    ''' <summary>
    ''' Recomputed from the current fields; gives the same value as Xmax.
    ''' </summary>
    Public Shared Function GetMaxX() As Single
        Return -resOstWest * xPix
    End Function

    Public Shared Function GetMaxY() As Single
        Return resNordSued * yPix
    End Function

    Public Shared Function GetX0() As Single
        Return x0
    End Function

    Public Shared Function GetY0() As Single
        Return y0
    End Function
    Public Shared Function GetLA0() As Single
        Return La0
    End Function


    ''' <summary>
    ''' Inverse of coBrLaToXY: u = x0 - xc and v = yc + y0; La0 is added back to get absolute
    ''' longitude.
    ''' </summary>
    Public Overloads Shared Sub CoXYToBrLa(ByVal xc As Single, ByVal yc As Single, ByRef Br As Single, ByRef La As Single)

        Dim dLa As Single
        XYtoLatLon(x0 - xc, yc + y0, Br, dLa)
        La = La0 + dLa
    End Sub

    ''' <summary>
    ''' Output is map-relative metres: xc = x0 - u and yc = v - y0, with the origin at (x0, y0).
    ''' </summary>
    Public Overloads Shared Sub coBrLaToXY(ByVal Br As Single, ByVal La As Single, ByRef xc As Single, ByRef yc As Single)

        Dim dLa As Single
        Dim u As Single
        Dim v As Single

        ' Eingabe: Br, La  GPS-Aktuell-Breite und Länge in °
        ' Ausgabe: x, y    GPS-Aktuell-Koordinaten in Kartesischem Koordinaten-System

        ' Bildposition berechnen
        ' x-Koordinate
        dLa = La - La0

        ' x-Koordinate in m (FUTM)
        LatLonToXY(Br, dLa, u, v)

        xc = x0 - u
        yc = v - y0

    End Sub

    '-------------------------------------------------------------------------
    ' Formeln für die Unterprogramme: LatLonToXY()
    '-------------------------------------------------------------------------

    Public Overloads Shared Sub LatLonToXY(ByVal Br As Double, ByVal dLa As Double, ByRef x As Double, ByRef y As Double)
        ' '-------------------------------------------------------------------------
        ' ' Geodätische Koordinaten bezogen auf Ellipsoid WGS85
        ' ' Transponierte Zylinderabbildung (UTM) Winkelangaben in rad umgerechnet
        ' '-------------------------------------------------------------------------
        ' Br in rad
        Br = Br * (Pi / 180)
        dLa = dLa * (Pi / 180)
        'Berechnung der Werte
        Const m2 = 0.0067394967522684507

        Dim c2 As Double
        Dim l5 As Double
        Dim l3 As Double
        Dim l1 As Double
        Dim n2 As Double
        Dim v2 As Double
        Dim nn As Double
        Dim d1 As Double
        Dim dN As Double
        'Berechnung der Werte
        nn = ha / Math.Pow(1 - e2 * Math.Pow(Math.Sin(Br), 2), 0.5)
        n2 = Math.Pow(Math.Tan(Br), 2)
        v2 = m2 * Math.Pow(Math.Cos(Br), 2)
        d1 = dLa * Math.Cos(Br)
        'Berechnung der Werte
        c2 = 0.0
        l1 = 0.0
        l3 = 0.0
        l5 = 0.0
        ' Berechnung der Koordinaten
        dN = ha * ((1 - e2 / 4.0 - 3 * Math.Pow(e2, 2) / 64.0 - 5 * Math.Pow(e2, 3) / 256.0) * Br _
             - (3 * e2 / 8.0 + 3 * Math.Pow(e2, 2) / 32.0 + 45 * Math.Pow(e2, 3) / 1024.0) * Math.Sin(2 * Br) _
             + (15 * Math.Pow(e2, 2) / 256.0 + 45 * Math.Pow(e2, 3) / 1024.0) * Math.Sin(4 * Br) _
             - (35 * Math.Pow(e2, 3) / 3072.0) * Math.Sin(6 * Br))
        ' Transverse Mercator series with scale k0, dLa relative to the central meridian, no false
        ' easting; l1, l3, l5 and c2 are zero, so those terms drop out.
        x = k0 * nn * (d1 + (1 - n2 + v2) * Math.Pow(d1, 3) / 6 + (5 - 18 * n2 + Math.Pow(n2, 2) + 72 * v2 - 58 * m2 + c2) * Math.Pow(d1, 5) / 120 + l1)
        y = k0 * (dN + nn * Math.Tan(Br) * (Math.Pow(d1, 2) / 2 + (5 - n2 + 9 * v2 + 4 * Math.Pow(v2, 2)) * Math.Pow(d1, 4) / 24 + (61 - 58 * n2 + Math.Pow(n2, 2) + 600 * v2 - 330 * m2 + l3) * Math.Pow(d1, 6) / 720 + l5))
    End Sub
    Public Overloads Shared Sub XYtoLatLon(ByVal x As Double, ByVal y As Double, ByRef Br As Single, ByRef dLa As Single)

        ' Formeln für das UP : XYtoLatLon
        ' Umrechnung von Koordinaten einer transversen ZYLINDERABBILDUNG (UTM)
        ' in Geodätische KOORDINATEN (Länge und Breite) im Ellipsoid WGS85

        'Konstanten
        Const e1 = 0.0016792203888649744
        Const m2 = 0.0067394967522684507

        Dim nBf As Double
        Dim dN As Double
        Dim t1 As Double
        Dim c2 As Double
        Dim v2 As Double
        Dim n2 As Double
        Dim c4 As Double

        Dim l5 As Double
        Dim l1 As Double
        Dim r As Double
        Dim n As Double
        Dim dL As Double

        ' Berechnung der Koordinaten von Br als Bogenmaß
        nBf = y / k0
        ' First footpoint latitude estimate from the meridian arc length, refined by the e1 series
        ' below.
        dN = nBf / (ha * (1 - e2 / 4 - 3 * Math.Pow(e2, 2) / 64 - 5 * Math.Pow(e2, 3) / 256))
        t1 = dN + ((3 * e1 / 2) - (27 * Math.Pow(e1, 3) / 32)) * Math.Sin(2 * dN) + ((21 * Math.Pow(e1, 2) / 16) - (55 * Math.Pow(e1, 4) / 32)) * Math.Sin(4 * dN) + (151 * Math.Pow(e1, 3) / 96) * Math.Sin(6 * dN) + (1097 * Math.Pow(e1, 4) / 512) * Math.Sin(8 * dN)

        v2 = m2 * Math.Pow(Math.Cos(t1), 2)
        n2 = Math.Pow(Math.Tan(t1), 2)
        n = ha / Math.Pow(1 - e2 * Math.Pow(Math.Sin(t1), 2), 0.5)
        ' Meridional radius of curvature; the constant is ha * (1 - e2) = 6378137 * 0.99330562 ≈
        ' 6335439.33.
        r = 6335439.32722994 / Math.Pow(1 - e2 * Math.Pow(Math.Sin(t1), 2), 1.5)
        dL = x / (n * k0)
        c2 = -90 * v2 * Math.Pow(n2, 2) - 66 * Math.Pow(v2, 2) * n2 + 255 * Math.Pow(v2, 2) * Math.Pow(n2, 2) + 100 * Math.Pow(v2, 3) + 84 * Math.Pow(v2, 3) * n2 + 88 * Math.Pow(v2, 4) - 192 * Math.Pow(v2, 4) * n2

        c2 = 0.0
        c4 = 0.0
        l1 = 0.0
        l5 = 0.0

        ' Korrektur 23.01.05
        Br = t1 - (n / r * Math.Tan(t1)) * ((Math.Pow(dL, 2) / 2) - (5 + 3 * n2 + 10 * v2 - 4 * Math.Pow(v2, 2) - 9 * m2) * Math.Pow(dL, 4) / 24 + (61 + 90 * n2 + 298 * v2 + 45 * Math.Pow(n2, 2) - 252 * m2 - 3 * Math.Pow(v2, 2) + c2) * Math.Pow(dL, 6) / 720 + l5)
        dLa = (dL - (1 + 2 * n2 + v2) / 6 * Math.Pow(dL, 3) + (5 - 2 * v2 + 28 * n2 - 3 * Math.Pow(v2, 2) + 8 * m2 + 24 * Math.Pow(n2, 2) + c4) * Math.Pow(dL, 5) / 120 + l1) / Math.Cos(t1)

        ' Korrektur 23.01.05
        Br = Br * (180.0 / Pi)
        dLa = dLa * (180.0 / Pi)

    End Sub     'XYtoLatLon


    Public Shared Function deltaN_LatLon(ByVal Br1 As Double, ByVal dLa1 As Double) As Double
        ' Eingabe  :    Br1 , dLa1 in ° WGS85
        ' Ausgabe: Winkel Azimut Norddrehung rad

        Dim x1 As Double
        Dim y1 As Double

        LatLonToXY(Br1, dLa1, x1, y1)
        Return deltaN(x1, y1, Br1, dLa1)

    End Function

    ''' <summary>
    ''' x1, y1 must be in the same frame as LatLonToXY output: from the central meridian, without
    ''' false northing.
    ''' </summary>
    Public Shared Function deltN_XY(ByVal x1 As Double, ByVal y1 As Double) As Double
        ' Eingabe  :    x1 , y1  Kartsische Koordinaten in m
        ' Ausgabe: Winkel Azimut Norddrehung rad

        Dim lon As Double
        Dim Lat As Double

        ' UP aufrufen
        XYtoLatLon(x1, y1, Lat, lon)

        ' UP aufrufen
        Return deltaN(x1, y1, Lat, lon)

    End Function

    Public Shared Function deltaN(ByVal x1 As Double, ByVal y1 As Double, ByVal Br1 As Double, ByVal dLa1 As Double) As Double
        ' Eingabe  :    x1 , y1  Kartsische Koordinaten in m
        '               Br1 , dLa1 Geodätische Koordinaten in °
        ' Ausgabe: Winkel Azimut Norddrehung rad

        Dim x2, y2 As Double

        ' Steps 0.01° north (about 1.1 km) and measures the resulting shift in the projected
        ' plane.
        LatLonToXY(Br1 + 0.01, dLa1, x2, y2)
        ' The result is in degrees, between -90 and 90; e.g. dx/dy = 0.1 gives about 5.7°.
        Return Math.Atan((x2 - x1) / (y2 - y1)) * 180 / Pi

    End Function
End Class
