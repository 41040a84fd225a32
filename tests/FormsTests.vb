Public Class FormsTests
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "frm" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Dir)
    End Sub

    ''' <summary>
    ''' A team-flight file: task start at start (s of the day), task time 10 min, a fix every second
    ''' from 2 min before to 15 min after the start, flying north 0.0002° a second from lat 46, lon.
    ''' </summary>
    Private Function Igc(name As String, start As Integer, lon As Single, alt As Integer, climb As Integer) As String
        Dim w As New List(Of String) From {"AXXXSIM", "HFFXA050", "HFPLTPILOT:P " & name, "HFCIDCOMPETITIONID:" & name,
            "LCONFlightInfoTaskStart=" & Hms(start), "LCONFlightInfoTaskTime=00:10:00"}
        For t As Integer = start - 120 To start + 900
            Dim m As Integer = CInt(Math.Round((46 + (t - start) * 0.0002) * 60000)), l As Integer = CInt(Math.Round(lon * 60000))
            w.Add("B" & Hms(t).Replace(":", "") & (m \ 60000).ToString("00") & (m Mod 60000).ToString("00000") & "N" &
                  (l \ 60000).ToString("000") & (l Mod 60000).ToString("00000") & "EA" & (alt + climb * (t - start) \ 60).ToString("00000") & "00000")
        Next
        File.WriteAllLines(Path.Combine(Dir, name & ".igc"), w)
        Return Path.Combine(Dir, name & ".igc")
    End Function

    Private Shared Function Hms(s As Integer) As String
        Return (s \ 3600).ToString("00") & ":" & (s \ 60 Mod 60).ToString("00") & ":" & (s Mod 60).ToString("00")
    End Function

    <Fact>
    Public Sub TeamFlightListsDistancesAndHeightsPerSample()
        Dim a As String = Igc("A1", 43200, 14.0F, 1500, -60), b As String = Igc("B2", 43260, 14.01F, 1000, 0)
        ' clsIGC samples every Interval seconds from the task start up to its end, at the stamped time.
        frmTeamFlight.Interval = 45
        Dim c As New clsIGC(a)
        Assert.Equal(14, c.Fixes.Length)
        Assert.Equal(43200 + 585, c.Fixes(13).Time)
        Assert.Equal(46 + 585 * 0.0002, c.Fixes(13).Br, 4)
        ' With a fix every 2 s, a sample between two fixes takes the one just after its stamped time.
        Dim p = IgcData.Write(Path.Combine(Dir, "R.igc"))
        c = New clsIGC(p)
        Assert.Equal((IgcData.FinishTime - IgcData.StartTime - 1) \ 45 + 1, c.Fixes.Length)
        Dim fx = File.ReadAllLines(p).First(Function(l) l.StartsWith("B" & Hms(IgcData.StartTime + 46).Replace(":", "")))
        Assert.Equal(CInt(fx.Substring(7, 2)) + CInt(fx.Substring(9, 5)) / 60000, c.Fixes(1).Br, 4)

        Dim f As New frmTeamFlight
        f.Show()
        f.liFiles.Items.AddRange({a, b})
        f.txtInterval.Text = "60"
        f.btnCompare.PerformClick()
        Assert.Equal({"Time", "A1-B2 km", "A1-B2 dH"}, f.lvTeam.Columns.Cast(Of ColumnHeader).Select(Function(h) h.Text))
        Assert.Equal(11, f.lvTeam.Items.Count)
        Assert.Equal({"12:00:00", "", ""}, f.lvTeam.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
        ' At 12:03:00 A1 is 180 s, B2 120 s after its start.
        Dim d As Single
        Track.Kurs(46 + 180 * 0.0002F, 14.0F, 46 + 120 * 0.0002F, 14.01F, d)
        Assert.Equal({"12:03:00", CStr(Math.Round(d, 2)), "320"}, f.lvTeam.Items(3).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))

        f.txtInterval.Text = "0"
        Using dl As New Dialogs()
            f.btnCompare.PerformClick()
            Assert.Contains("interval", String.Join("", dl.Texts))
        End Using
        Assert.True([Global].winTFOpen)
        f.Close()
        Assert.False([Global].winTFOpen)
    End Sub

    <Fact>
    Public Sub FlightDatasShowTheChosenTrackAndPoint()
        [Global].FromFav = False : [Global].TaskType = "Racing" : [Global].IGCCorrupt = False
        Dim r As New Track(IgcData.Write(Path.Combine(Dir, "r.igc")), Nothing, 0)
        Tr(0) = r
        Tr(1) = New Track(IgcData.Write(Path.Combine(Dir, "b.igc"), finished:=False, pilot:="Eva Roth", cn:="ER"), Nothing, 1)
        r.FlightDatas(0)
        Dim f As frmFlightDat = Application.OpenForms.OfType(Of frmFlightDat).Last
        Try
            Assert.Equal(r.iStart, f.liTps.SelectedIndex)
            Assert.Equal({"Hans Meier", "LS8", "50 kg", Math.Round(r.Strecke, 2) & " km", Math.Round(r.Speed, 2) & " km/h"}, f.lblTrack.Text.Split({vbCrLf}, StringSplitOptions.None))
            f.liTps.SelectedIndex = 4
            Dim v As Double = Math.Round((r.WPs(4).e - r.WPs(3).e) / (r.WPs(4).ti - r.WPs(3).ti) * 3600, 2)
            Dim p() As String = f.lblTp.Text.Split({vbCrLf}, StringSplitOptions.None)
            Assert.Equal({SekToHHMMSS(r.WPs(4).ti), r.WPs(4).Alt & " m", Math.Round(r.WPs(4).e, 2) & " km", v & " km/h"}, p.Take(4))
            Assert.Equal(Math.Round(r.WPs(4).Vmet, 3) & " m/s", p(8))
            ' Blue landed out before the finish: its finish has no time.
            f.coTrack.SelectedIndex = 1
            Assert.StartsWith("Eva Roth", f.lblTrack.Text)
            f.liTps.SelectedIndex = 4
            Assert.StartsWith("00:00:00" & vbCrLf, f.lblTp.Text)
        Finally
            f.Close()
            Tr(0) = Nothing : Tr(1) = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub PolarOfTheGliderGivesVmetAndDeltaGN()
        [Global].FromFav = False : [Global].TaskType = "Racing" : [Global].IGCCorrupt = False
        ' The polar beside the program, which is the test host here.
        Dim datas = Path.Combine(ShowIGC.My.MyProject.Application.Info.DirectoryPath, "Datas")
        Directory.CreateDirectory(datas)
        File.Copy(Path.Combine(TestData.Bin, "Datas", "LS8.pol"), Path.Combine(datas, "LS8.pol"), True)
        Try
            ' The test glider sinks 0.5 m/s at 108 km/h, less than the LS8's polar: the air rose.
            Dim t As New Track(IgcData.Write(Path.Combine(Dir, "r.igc")), Nothing, 0)
            Assert.InRange(t.Vmet, 0.1, 0.5)
            Assert.InRange(t.DeltaGN, 10, 30)
            Assert.InRange(t.WPs(t.iFinish).Vmet, 0.1, 0.5)
        Finally
            Directory.Delete(datas, True)
        End Try
    End Sub
End Class
