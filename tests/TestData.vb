''' <summary>
''' Makes the landscape files the programs read. The default landscape (UTM zone 32 N, 512 x 512 heights of
''' 200 m = 102.4 km square, east edge at easting 700000, south edge at northing 5200000) spans about
''' 46.92-47.87 N and 10.28-11.67 E. Corners (lat/lon) as clsKoordinaten computes them: x = y = 0 (SE)
''' 46.923/11.627, x = max (SW) 46.946/10.283, x = y = max (NW) 47.868/10.305, y = max (NE) 47.844/11.673.
''' </summary>
Public Module TestData

    ''' <summary>The tests' build folder, where the programs and their files lie beside Tests.dll.</summary>
    Public ReadOnly Bin As String = Path.GetDirectoryName(GetType(TestData).Assembly.Location)

    ''' <summary>Ground height that MakeTrn writes for column col (1..xPix, from x = 0 at the east edge) and row (1..yPix, from the south).</summary>
    Public Function Ground(col As Integer, row As Integer) As Integer
        Return 400 + col + 2 * row
    End Function

    ''' <summary>
    ''' Writes folder\name.trn: the header as clsKoordinaten.InitKoordinaten reads it, padded to 36 bytes,
    ''' then xPix columns of yPix little-endian 2-byte heights, as Track.ReadHoGroundlevel reads them.
    ''' </summary>
    Public Function MakeTrn(folder As String, name As String, Optional xPix As Integer = 512, Optional yPix As Integer = 512,
                            Optional res As Single = 200, Optional x0 As Single = 700000, Optional y0 As Single = 5200000,
                            Optional zone As Byte = 32, Optional ns As Char = "N"c) As String
        Directory.CreateDirectory(folder)
        Dim f = Path.Combine(folder, name & ".trn")
        Using w As New BinaryWriter(File.Create(f))
            w.Write(xPix) : w.Write(yPix)
            w.Write(0.0F) : w.Write(-res) : w.Write(res) : w.Write(x0) : w.Write(y0)
            w.Write(zone) : w.Write(New Byte(2) {})
            w.Write(CByte(AscW(ns))) : w.Write(New Byte(2) {})
            Dim h(xPix * yPix * 2 - 1) As Byte
            For c As Integer = 1 To xPix
                For r = 1 To yPix
                    Dim k = ((c - 1) * yPix + r - 1) * 2
                    h(k) = CByte(Ground(c, r) And 255) : h(k + 1) = CByte(Ground(c, r) >> 8)
                Next
            Next
            w.Write(h)
        End Using
        Return f
    End Function

    ''' <summary>Makes root\Landscapes\sc\sc.trn and a bitmap sc.bmp beside it (what Karte accepts); returns the bitmap's path.</summary>
    Public Function MakeLandscape(root As String, sc As String, Optional width As Integer = 256, Optional height As Integer = 256) As String
        Dim folder = Path.Combine(root, "Landscapes", sc)
        MakeTrn(folder, sc)
        Dim f = Path.Combine(folder, sc & ".bmp")
        Using b As New Drawing.Bitmap(width, height), g = Drawing.Graphics.FromImage(b)
            g.Clear(Drawing.Color.OliveDrab)
            b.Save(f, Drawing.Imaging.ImageFormat.Bmp)
        End Using
        Return f
    End Function
End Module
