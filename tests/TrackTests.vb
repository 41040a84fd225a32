Imports ShowIGC

Public Class TrackTests
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "trk" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Dir)
        [Global].FromFav = False
        [Global].TaskType = "Racing"
        [Global].IGCCorrupt = False
    End Sub

    Private Shared Function Km(p As Drawing.PointF, q As Drawing.PointF) As Single
        Dim d As Single
        Track.Kurs(p.X, p.Y, q.X, q.Y, d)
        Return d
    End Function

    <Fact>
    Public Sub RaceThatFinishes()
        Dim t As New Track(IgcData.Write(Path.Combine(Dir, "r.igc")), Nothing, 0)
        Assert.False([Global].IGCCorrupt)
        Assert.Equal("Hans Meier", t.Pilot)
        Assert.Equal("LS8", t.Flugzeug)
        Assert.Equal("AB", t.WBKz)
        Assert.Equal(4, t.iFinish)
        Dim e As Single = Km(IgcData.S, IgcData.A) + Km(IgcData.A, IgcData.B) + Km(IgcData.B, IgcData.F)
        Assert.Equal(e, t.Strecke, 1)
        Assert.Equal(100.0F, t.StrePro, 1)
        Dim s = File.ReadAllLines(t.Datei)
        Console.WriteLine("Ti0 " & [Global].SekToHHMMSS(t.Ti0) & " Ti1 " & [Global].SekToHHMMSS(t.Ti1) & " v " & t.Speed & " e " & e)
    End Sub
End Class
