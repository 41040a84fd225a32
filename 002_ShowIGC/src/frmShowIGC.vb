Option Explicit On

Partial Public Class frmShowIGC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods in this class hook these controls through Handles clauses. Assigning
    ''' a new object to one of these fields moves those handlers onto it, and assigning Nothing
    ''' detaches them.
    ''' </summary>
    Friend WithEvents mnuTimeInterval As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' mnuMap25 to mnuMap200 act as one radio group in mnuMap25_Click. Only the clicked item stays
    ''' checked, and the number at the start of its text, times 1,000,000, becomes MaxPix.
    ''' </summary>
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMap25 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMap50 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMap100 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMap150 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMap200 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSGD As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' One dialog serves both prompts in mnuIniPath_Click, so Description and SelectedPath are set
    ''' again before each ShowDialog.
    ''' </summary>
    Friend WithEvents FolderBrowserDia As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents mnuIniPath As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFTRtoIGC As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Receives the ground height under the mouse from GroundLevel. It shows an empty text when no
    ''' terrain file is set or the position falls outside it.
    ''' </summary>
    Friend WithEvents txtGL As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' Toggles the DrawPZ overlay at the end of picMap_Paint; its handler only repaints the map.
    ''' </summary>
    Friend WithEvents chkPenZ As System.Windows.Forms.CheckBox
    Friend WithEvents mnuIGCPilot As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTeam As System.Windows.Forms.MenuItem
    Friend WithEvents gridAus As System.Windows.Forms.DataGridView
    Friend WithEvents mnuTaskData As System.Windows.Forms.MenuItem

    'Wird vom Designer der Windows Form benötigt.
    Private components As System.ComponentModel.IContainer
    Friend WithEvents paKontroll As System.Windows.Forms.Panel
    Friend WithEvents lblZoom As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' Holds the zoom in tenths: a value of 15 means zoom 1.5. ZoomMax sets its upper bound.
    ''' </summary>
    Friend WithEvents hsZoom As System.Windows.Forms.HScrollBar
    Friend WithEvents txtLa As System.Windows.Forms.TextBox
    Friend WithEvents txtBr As System.Windows.Forms.TextBox
    Friend WithEvents picBaro As System.Windows.Forms.PictureBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    ''' <summary>
    ''' picMap sits in the scrollable paMap and is resized to the zoomed map size, so Anzeige
    ''' scrolls paMap to keep the current fix in view.
    ''' </summary>
    Friend WithEvents paContainer As System.Windows.Forms.Panel
    Friend WithEvents paMap As System.Windows.Forms.Panel
    Friend WithEvents picMap As System.Windows.Forms.PictureBox
    Friend WithEvents mnuHaupt As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLoadMap As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCalibrate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSection As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLoadTrack As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLoadRedTrack As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLoadBlueTrack As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Shared by the map dialog and WaehleIGC; these settings persist, so each caller sets
    ''' Multiselect, Filter and InitialDirectory before showing it.
    ''' </summary>
    Friend WithEvents diaOpenFile As System.Windows.Forms.OpenFileDialog

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    'Die Form überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is disposed only on an explicit Dispose; the base class is called in every
        ' case.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Current map, or Nothing when none is loaded. Paint, mouse and zoom handlers exit early while
    ''' it is Nothing.
    ''' </summary>
    Private aktKarte As Karte
    ''' <summary>
    ''' Created in Load. Control events raised while InitializeComponent runs reach Anzeige before
    ''' this exists, and Anzeige returns at once in that case.
    ''' </summary>
    Private Aus As Ausgabe
    ' Zeit: seconds of the day in UTC mode, seconds from Ti0 of the active track in task-time mode.
    Private Zeit As Integer
    ''' <summary>
    ''' True shows the climb-rate profile (Baro.CRProfil) instead of the barogram; mnuBarogram
    ''' toggles it. Clicks then select a climb instead of a time.
    ''' </summary>
    Private CRMode As Boolean
    ''' <summary>
    ''' True between MouseDown and MouseUp on the map; BrDown/LaDown hold the latitude and longitude
    ''' where the drag began.
    ''' </summary>
    Private MapDown As Boolean
    Private BrDown, LaDown As Single
    ''' <summary>
    ''' Fires every 100 ms but is enabled only while Animation is on; each tick advances Zeit.
    ''' </summary>
    Private WithEvents tiAni As New System.Windows.Forms.Timer With {.Interval = 100}
    Private WithEvents winFav As frmFavorites
    Private WithEvents winComp As frmCompetition
    ' CondorPath and TrackPath, one a line, beside the program.
    Private ReadOnly IniDatei As String = IO.Path.Combine(Application.StartupPath, "Paths.ini")

    ''' <summary>
    ''' Copies the initial states of the check boxes and options into the shared flags, so the
    ''' shared state matches what the form shows. Aus is created before coAktiv.SelectedIndex is
    ''' set, because that raises SelectedIndexChanged, which calls Anzeige.
    ''' </summary>
    Private Sub frmShowIGC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        winIGC = Me
        Aus = New Ausgabe(Me)
        VisibleRedBlueGreen(0) = chkVisibleRed.Checked
        VisibleRedBlueGreen(1) = chkVisibleBlue.Checked
        VisibleRedBlueGreen(2) = chkVisibleGreen.Checked
        ShowActual = chkShowActual.Checked
        ShowSummary = chkShowSummary.Checked
        ShowSection = chkShowSection.Checked
        SpecSect = chkShowSpecial.Checked
        UTC = optUTC.Checked
        ' 25,000,000 pixels, the figure mnuMap25_Click produces for an item whose text starts with
        ' 25.
        MaxPix = 25000000
        TPSector = mnuSector.Checked
        EnergyBased = mnuEnergy.Checked
        AniSpeed = 1
        TaskType = "Racing"
        paTime.Visible = False
        coAktiv.Items.Clear()
        coAktiv.Items.AddRange(fa)
        coAktiv.SelectedIndex = 0
        ' Paths.ini holds CondorPath on line one and TrackPath on line two. A missing file or
        ' missing line leaves the value as it was.
        If IO.File.Exists(IniDatei) Then
            Dim z() As String = IO.File.ReadAllLines(IniDatei)
            If z.Length > 0 Then CondorPath = z(0)
            If z.Length > 1 Then TrackPath = z(1)
        End If
        ' An AutoScore file as argument starts Favorites, which starts the watch.
        Dim args() As String = Environment.GetCommandLineArgs()
        ' args(0) is the program itself, so only a second entry counts as a file. Favorites opens
        ' only when AutoScore.Auto is set after construction.
        If args.Length > 1 Then
            Dim a As New AutoScore(args(1))
            If AutoScore.Auto Then mnuFavorites_Click(Me, e)
        End If
    End Sub

#Region "Anzeige"
    ''' <summary>
    ''' Returns the track in the slot chosen in coAktiv. If that slot is empty, it returns the first
    ''' loaded slot in order Red, Blue, Green, and Nothing when none is loaded. Example: Blue
    ''' selected but empty while Green is loaded gives Green.
    ''' </summary>
    Private Function AktTrack() As Track
        If coAktiv.SelectedIndex >= 0 AndAlso Not IsNothing(Tr(coAktiv.SelectedIndex)) Then Return Tr(coAktiv.SelectedIndex)
        For i As Integer = 0 To 2
            If Not IsNothing(Tr(i)) Then Return Tr(i)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Converts Zeit to the track's absolute time. In UTC mode Zeit already is absolute. Otherwise
    ''' Ti0 is added: Ti0 43200 and Zeit 600 give 43800.
    ''' </summary>
    Private Function TiAbs(ByVal t As Track) As Integer
        If UTC Then Return Zeit
        Return Zeit + t.Ti0
    End Function

    ''' <summary>
    ''' Redraws map and barogram and writes the report for the current time.
    ''' </summary>
    Private Sub Anzeige()
        If IsNothing(Aus) Then Exit Sub
        ' Section figures of every loaded track are brought to the current time before the map and
        ' report use them.
        If ShowSection Then
            For i As Integer = 0 To 2
                If Not IsNothing(Tr(i)) Then Tr(i).SectionData(Zeit)
            Next
        End If
        Dim t As Track = AktTrack()
        ' Converts the fix at the current time to map pixels. AutoScrollPosition reads back
        ' negative, hence the minus signs. Example: the view is at (200,100) with size 400×300 and
        ' the fix is at (700,150); it lies outside, so the view moves to (500,0), centring the
        ' fix.
        If chkAutoScroll.Checked AndAlso Not IsNothing(aktKarte) AndAlso Not IsNothing(t) Then
            Dim x, y As Integer
            Dim ix As Integer = t.FindeIx(TiAbs(t))
            aktKarte.BrLa_xy(t.Fixes(ix).Br, t.Fixes(ix).La, x, y)
            Dim sicht As New Rectangle(-paMap.AutoScrollPosition.X, -paMap.AutoScrollPosition.Y, paMap.ClientSize.Width, paMap.ClientSize.Height)
            If Not sicht.Contains(x, y) Then paMap.AutoScrollPosition = New Point(x - sicht.Width \ 2, y - sicht.Height \ 2)
        End If
        picMap.Invalidate()
        picBaro.Invalidate()
        ' Repaints are only queued, so the report text is written before map and barogram redraw.
        Aus.ShowReport(txtBox, Zeit)
    End Sub

    ''' <summary>
    ''' The task course is drawn once, from the first visible loaded track. Each visible track then
    ''' draws its own line, with colour number i+1 (1 Red, 2 Blue, 3 Green).
    ''' </summary>
    Private Sub picMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMap.Paint
        If IsNothing(aktKarte) Then Exit Sub
        Dim KursDrawn As Boolean
        For i As Integer = 0 To 2
            If Not IsNothing(Tr(i)) AndAlso VisibleRedBlueGreen(i) Then
                If Not KursDrawn Then Tr(i).DrawKurs(aktKarte, e.Graphics) : KursDrawn = True
                If Tr(i).AATask Then Tr(i).DrawSAAKurs(aktKarte, e.Graphics, i + 1)
                Tr(i).DrawTrack(aktKarte, e.Graphics, i + 1)
            End If
        Next
        If chkPenZ.Checked Then DrawPZ(aktKarte, e.Graphics)
    End Sub

    ''' <summary>
    ''' In CRMode the profile replaces the barogram and no time cursor is drawn.
    ''' </summary>
    Private Sub picBaro_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picBaro.Paint
        If CRMode Then
            Baro.CRProfil(picBaro, e.Graphics)
            Exit Sub
        End If
        Baro.Barogramm(picBaro, e.Graphics)
        If IsNothing(AktTrack) Then Exit Sub
        ' The scale is known only after Barogramm; the cursor follows the current time.
        Dim x As Integer = Math.Min(Math.Max(Baro.TiToX(Zeit), Baro.xa), Baro.xe)
        ' Invalidating inside Paint queues one more paint. That paint finds x equal to xCurs and
        ' stops, so it cannot loop.
        If x <> Baro.xCurs Then
            Baro.xCurs = x
            picBaro.Invalidate()
        End If
    End Sub

    Private Sub picBaro_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBaro.Resize
        picBaro.Invalidate()
    End Sub

    ''' <summary>
    ''' Bound to both MouseDown and MouseMove, so dragging with the left button scrubs the time.
    ''' Nothing happens without a loaded track.
    ''' </summary>
    Private Sub picBaro_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBaro.MouseDown, picBaro.MouseMove
        If e.Button <> MouseButtons.Left OrElse IsNothing(AktTrack) Then Exit Sub
        If CRMode Then
            ' CRSelect is 0 when no climb was hit; otherwise it is one above the index into CRNr.
            Baro.SelectPoint(e.X, e.Y)
            If Baro.CRSelect = 0 Then Exit Sub
            ' The chosen climb: the time at the start of its section.
            Dim t As Track = Tr(Baro.iSelect)
            ' Abschnitte(0, n) gives the first fix index of section n, and its Ti is absolute. In
            ' task-time mode Zeit is kept relative to the active track, so that track's Ti0 is
            ' subtracted.
            Zeit = t.Fixes(t.Abschnitte(0, t.CRNr(Baro.CRSelect - 1))).Ti
            If Not UTC Then Zeit -= AktTrack.Ti0
        Else
            Zeit = Baro.XToTi(e.X)
            Baro.xCurs = e.X
        End If
        Anzeige()
    End Sub

    Private Sub picMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseMove
        If IsNothing(aktKarte) Then Exit Sub
        Dim Br, La, Dist As Single
        ' Mouse pixels are converted back to latitude/longitude with the map's calibration, which
        ' also feeds the ground height lookup.
        aktKarte.xy_BrLa(e.X, e.Y, Br, La)
        txtBr.Text = Format(Br, "0.00000")
        txtLa.Text = Format(La, "0.00000")
        txtGL.Text = GroundLevel(Br, La)
        If MapDown Then
            ' Track.Kurs puts the distance from the drag start into Dist, shown in km.
            Track.Kurs(BrDown, LaDown, Br, La, Dist)
            lblDist.Text = "Dist: " & Format(Dist, "0.0") & " km"
        End If
    End Sub

    ' A drag on the map measures the distance from where it began.
    Private Sub picMap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseDown
        If IsNothing(aktKarte) OrElse e.Button <> MouseButtons.Left Then Exit Sub
        aktKarte.xy_BrLa(e.X, e.Y, BrDown, LaDown)
        MapDown = True
        lblDist.Text = "Dist: 0.0 km"
        ' e is relative to picMap, so picMap's offset is added; the label sits 10 px to the right
        ' of the pointer.
        lblDist.Location = New Point(e.X + picMap.Left + 10, e.Y + picMap.Top)
        lblDist.Visible = True
    End Sub

    Private Sub picMap_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseUp
        MapDown = False
        lblDist.Visible = False
    End Sub

    ''' <summary>
    ''' Ground height at a position, read from the landscape's .trn as Track.ReadHoGroundlevel reads it.
    ''' </summary>
    Private Function GroundLevel(ByVal Br As Single, ByVal La As Single) As String
        ' Without the terrain file the height box stays empty.
        If Not IO.File.Exists(fiTRN) Then Return ""
        Dim x, y As Single
        clsKoordinaten.coBrLaToXY(Br, La, x, y)
        ' Byte offset of a 16-bit sample in the .trn. The first 36 bytes are skipped, and samples
        ' go column by column with yPix per column. Column and row come from x and y divided by
        ' the resolutions, 1-based, hence the −1. Example: column 3, row 5, yPix 100 gives 36 +
        ' (2·100 + 4)·2 = 444.
        Dim Pos As Long = 36 + ((CInt(x / -clsKoordinaten.resOstWest) - 1) * clsKoordinaten.yPix + CInt(y / clsKoordinaten.resNordSued) - 1) * 2
        Using st As New IO.FileStream(fiTRN, IO.FileMode.Open, IO.FileAccess.Read)
            ' A position before the data or without two bytes left returns empty rather than
            ' reading past the end.
            If Pos < 0 OrElse Pos > st.Length - 2 Then Return ""
            st.Seek(Pos, IO.SeekOrigin.Begin)
            ' Little-endian 16-bit value: bytes 44 and 1 give 44 + 256 = 300. The Integer is
            ' returned as its text.
            Return st.ReadByte + st.ReadByte * 256
        End Using
    End Function

    ''' <summary>
    ''' Gains (positive) and losses of Blue and Green against Red: time as mm:ss, bar beside paZero.
    ''' </summary>
    Public Sub ShowTimeCompare(ByVal TiDiff() As Long)
        ' Index 0 (Red) is the reference and is not drawn; only Blue and Green get a row.
        ZeigeDiff(TiDiff(1), Tr(1), paBlue, lblTimeBlueGain, lblTimeBlueLoss)
        ZeigeDiff(TiDiff(2), Tr(2), paGreen, lblTimeGreenGain, lblTimeGreenLoss)
    End Sub

    Private Sub ZeigeDiff(ByVal d As Long, ByVal t As Track, ByVal pa As Panel, ByVal lblGain As Label, ByVal lblLoss As Label)
        ' 10 px a minute, up to the labels.
        Dim w As Integer = Math.Min(Math.Abs(d) \ 6, paZero.Left - lblTimeBlueLoss.Right - 2)
        lblGain.Text = ""
        lblLoss.Text = ""
        ' Labels are cleared first, so an empty slot leaves neither gain nor loss text and its bar
        ' is hidden.
        pa.Visible = Not IsNothing(t)
        If IsNothing(t) Then Exit Sub
        ' A gain grows to the right from paZero.Left, a loss to the left, ending there.
        If d >= 0 Then
            lblGain.Text = SekToMMSS(d)
            pa.SetBounds(paZero.Left, pa.Top, w, pa.Height)
        Else
            lblLoss.Text = SekToMMSS(-d)
            pa.SetBounds(paZero.Left - w, pa.Top, w, pa.Height)
        End If
    End Sub
#End Region

#Region "Map"
    ''' <summary>
    ''' Cancelling the first dialog changes nothing. Cancelling the second uses FlightTracks under
    ''' the chosen Condor folder. Both paths are then written in the order Load reads them.
    ''' </summary>
    Private Sub mnuIniPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuIniPath.Click
        FolderBrowserDia.Description = "Condor folder"
        FolderBrowserDia.SelectedPath = CondorPath
        If FolderBrowserDia.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        CondorPath = FolderBrowserDia.SelectedPath
        FolderBrowserDia.Description = "Flight track folder"
        FolderBrowserDia.SelectedPath = IO.Path.Combine(CondorPath, "FlightTracks")
        If FolderBrowserDia.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TrackPath = FolderBrowserDia.SelectedPath
        Else
            TrackPath = IO.Path.Combine(CondorPath, "FlightTracks")
        End If
        IO.File.WriteAllLines(IniDatei, New String() {CondorPath, TrackPath})
    End Sub

    Private Sub mnuLoadMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadMap.Click
        Dim OK As Boolean
        diaOpenFile.Multiselect = False
        diaOpenFile.Filter = "Map (*.bmp;*.jpg;*.png)|*.bmp;*.jpg;*.png|All files (*.*)|*.*"
        ' If(CondorPath, "") keeps Path.Combine from failing while CondorPath is Nothing.
        diaOpenFile.InitialDirectory = IO.Path.Combine(If(CondorPath, ""), "Landscapes")
        If diaOpenFile.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' Karte reports through OK whether the file could be used; on failure the previous map
        ' stays active.
        Dim k As New Karte(diaOpenFile.FileName, picMap, OK)
        If Not OK Then Exit Sub
        aktKarte = k
        ' Zoom restarts at 1.0 (hsZoom 10). ZoomMax then sets the range, clamps and applies it.
        zoom = 1
        hsZoom.Minimum = 1
        hsZoom.Value = 10
        ZoomMax()
        mnuRemoveMap.Visible = True
        ' Ground heights and x/y of loaded tracks depend on the landscape: read them again.
        TracksNeu()
    End Sub

    ''' <summary>
    ''' The image is disposed before being dropped. Clearing fiTRN makes GroundLevel return empty
    ''' from now on.
    ''' </summary>
    Private Sub mnuRemoveMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemoveMap.Click
        aktKarte = Nothing
        If Not IsNothing(picMap.Image) Then picMap.Image.Dispose()
        picMap.Image = Nothing
        fiTRN = ""
        mnuRemoveMap.Visible = False
        Anzeige()
    End Sub

    ''' <summary>
    ''' hsZoom holds the zoom in tenths, capped by Karte.GetfMax.
    ''' </summary>
    Private Sub ZoomMax()
        If IsNothing(aktKarte) Then Exit Sub
        ' Largest zoom in tenths from GetfMax, but never below 1.0: GetfMax 2.37 gives 23, 0.6
        ' gives 10.
        Dim m As Integer = Math.Max(10, CInt(Math.Floor(aktKarte.GetfMax * 10)))
        ' A scroll bar can reach only Maximum − LargeChange + 1 by user input, so LargeChange − 1
        ' is added. With m 23 and LargeChange 10, Maximum is 32.
        hsZoom.Maximum = m + hsZoom.LargeChange - 1
        If hsZoom.Value > m Then hsZoom.Value = m
        ' Called directly because setting Value to its current value raises no ValueChanged, yet
        ' the map size must be applied.
        hsZoom_ValueChanged(hsZoom, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Scales the original map size by the zoom and stretches picMap to it. Value 15 on a 2000×1500
    ''' map gives 3000×2250. The label updates even without a map.
    ''' </summary>
    Private Sub hsZoom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles hsZoom.ValueChanged
        lblZoom.Text = Format(hsZoom.Value / 10, "0.0")
        If IsNothing(aktKarte) Then Exit Sub
        zoom = hsZoom.Value / 10
        With aktKarte
            .xN = .xOrig * zoom
            .yN = .yOrig * zoom
            .Mittelpunkt()
            picMap.SizeMode = PictureBoxSizeMode.StretchImage
            picMap.Size = New Size(CInt(.xN), CInt(.yN))
        End With
        Anzeige()
    End Sub

    Private Sub mnuMap25_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMap25.Click, mnuMap50.Click, mnuMap100.Click, mnuMap150.Click, mnuMap200.Click
        For Each m As MenuItem In New MenuItem() {mnuMap25, mnuMap50, mnuMap100, mnuMap150, mnuMap200}
            m.Checked = m Is sender
        Next
        ' Val reads the leading number of the item's text. ZoomMax then applies the cap from
        ' GetfMax again and clamps the zoom.
        MaxPix = CLng(Val(CType(sender, MenuItem).Text)) * 1000000
        ZoomMax()
    End Sub

    ''' <summary>
    ''' Scroll bars exist only while auto-scroll is on; Anzeige then scrolls to the current fix at
    ''' once.
    ''' </summary>
    Private Sub chkAutoScroll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoScroll.CheckedChanged
        paMap.AutoScroll = chkAutoScroll.Checked
        Anzeige()
    End Sub
#End Region

#Region "Tracks"
    ''' <summary>
    ''' Reads a file as track nr (0 Red, 1 Blue, 2 Green). A file that can't be read leaves the slot empty.
    ''' </summary>
    Private Sub LadeTrack(ByVal Datei As String, ByVal nr As Integer)
        ' The Track constructor reports failure through the shared IGCCorrupt. It is reset first
        ' so an earlier failure does not reject this file.
        IGCCorrupt = False
        Dim t As New Track(Datei, Me, nr)
        If IGCCorrupt Then
            Tr(nr) = Nothing
            MessageBox.Show("'" & IO.Path.GetFileName(Datei) & "' is corrupt or not a CondorIGC!")
        Else
            Tr(nr) = t
        End If
    End Sub

    ''' <summary>
    ''' After tracks were loaded or removed: start time, Time Compare and the display.
    ''' </summary>
    Private Sub NachLaden()
        ' When exactly one track is loaded, time restarts. In task time it restarts at 0. In UTC
        ' it restarts at Ti0, or at the first fix when Ti0 is not positive. With n = 1 AktTrack
        ' falls back to that track, so t is set.
        Dim n As Integer = 0
        For i As Integer = 0 To 2
            If Not IsNothing(Tr(i)) Then n += 1
        Next
        Dim t As Track = AktTrack()
        If n = 1 Then
            Zeit = 0
            If UTC Then Zeit = If(t.Ti0 > 0, t.Ti0, t.Fixes(0).Ti)
        End If
        ' Time Compare needs Red plus Blue or Green. If it is on when it becomes unavailable, it
        ' is switched off through its own handler, which also hides paTime.
        mnuTimeCompare.Enabled = Not IsNothing(Tr(0)) AndAlso (Not IsNothing(Tr(1)) OrElse Not IsNothing(Tr(2)))
        If Not mnuTimeCompare.Enabled AndAlso TimeCompare Then mnuTimeCompare_Click(Me, EventArgs.Empty)
        ' Special is bound to track NrSS, so it is switched off when that slot empties.
        If SpecSect AndAlso IsNothing(Tr(NrSS)) Then chkShowSpecial.Checked = False
        Anzeige()
    End Sub

    ' Loaded tracks are read again (task settings, turnpoint evaluation, map).
    Private Sub TracksNeu()
        ' Each loaded track is rebuilt from its own file name, so changed settings or map apply. A
        ' file that now fails empties its slot.
        For i As Integer = 0 To 2
            If Not IsNothing(Tr(i)) Then LadeTrack(Tr(i).Datei, i)
        Next
        NachLaden()
    End Sub

    ''' <summary>
    ''' Returns an empty array on cancel. In VB a Nothing TrackPath compares equal to "", so it also
    ''' falls back to FlightTracks.
    ''' </summary>
    Private Function WaehleIGC(ByVal Mehrere As Boolean) As String()
        diaOpenFile.Multiselect = Mehrere
        diaOpenFile.Filter = "IGC files (*.igc)|*.igc;*.IGC|All files (*.*)|*.*"
        diaOpenFile.InitialDirectory = If(TrackPath <> "", TrackPath, IO.Path.Combine(If(CondorPath, ""), "FlightTracks"))
        If diaOpenFile.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return New String() {}
        Return diaOpenFile.FileNames
    End Function

    Private Sub mnuLoadRedTrack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadRedTrack.Click, mnuLoadBlueTrack.Click, mnuLoadGreenTrack.Click
        Dim Dateien() As String = WaehleIGC(False)
        If Dateien.Length = 0 Then Exit Sub
        FromFav = False
        ' The slot is the sender's position among the three items: Red 0, Blue 1, Green 2.
        LadeTrack(Dateien(0), Array.IndexOf(New MenuItem() {mnuLoadRedTrack, mnuLoadBlueTrack, mnuLoadGreenTrack}, sender))
        NachLaden()
    End Sub

    Private Sub mnuMultipleTracks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMultipleTracks.Click
        Dim Dateien() As String = WaehleIGC(True)
        If Dateien.Length = 0 Then Exit Sub
        FromFav = False
        LadeListe(Dateien)
    End Sub

    ' Up to three files become Red, Blue and Green; the other slots are emptied.
    Private Sub LadeListe(ByVal Dateien() As String)
        ' Every slot is emptied before loading, so an empty list clears all tracks (mnuDeleteAll)
        ' and a failing file leaves its slot empty.
        For i As Integer = 0 To 2
            Tr(i) = Nothing
            If i < Dateien.Length AndAlso Dateien(i) <> "" Then LadeTrack(Dateien(i), i)
        Next
        NachLaden()
    End Sub

    Private Sub mnuDeleteAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteAll.Click
        LadeListe(New String() {})
    End Sub

    Private Sub mnuFTRtoIGC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFTRtoIGC.Click
        Try
            ' Waits for the converter to exit before returning; a missing program raises the
            ' exception that shows the hint.
            Shell(IO.Path.Combine(CondorPath, "CoFliCo.exe"), AppWinStyle.NormalFocus, True)
        Catch ex As Exception
            MessageBox.Show("You must install 'CoFliCo' a program of Tom Becker into the Condor2 folder!")
        End Try
    End Sub

    ''' <summary>
    ''' Renames each chosen IGC file to its competition id, read as clsIGC reads it.
    ''' </summary>
    Private Sub mnuIGCPilot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuIGCPilot.Click
        ' Takes the first header line with that prefix; 19 is the prefix length. A file without
        ' the id, or a failed move, shows its message, and the loop goes on with the next file.
        For Each Datei As String In WaehleIGC(True)
            Dim CN As String = ""
            For Each z As String In IO.File.ReadAllLines(Datei)
                If z.StartsWith("HFCIDCOMPETITIONID:") Then CN = z.Substring(19).Trim : Exit For
            Next
            Try
                If CN = "" Then Throw New Exception("'" & Datei & "': no competition id!")
                IO.File.Move(Datei, IO.Path.Combine(IO.Path.GetDirectoryName(Datei), CN & ".IGC"))
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Next
    End Sub
#End Region

#Region "Ansicht"
    ''' <summary>
    ''' All three flags are copied on any change, so one handler serves the three boxes.
    ''' </summary>
    Private Sub chkVisibleRed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVisibleRed.CheckedChanged, chkVisibleBlue.CheckedChanged, chkVisibleGreen.CheckedChanged
        VisibleRedBlueGreen(0) = chkVisibleRed.Checked
        VisibleRedBlueGreen(1) = chkVisibleBlue.Checked
        VisibleRedBlueGreen(2) = chkVisibleGreen.Checked
        Anzeige()
    End Sub

    Private Sub chkShowActual_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowActual.CheckedChanged, chkShowSummary.CheckedChanged, chkShowSection.CheckedChanged
        ShowActual = chkShowActual.Checked
        ShowSummary = chkShowSummary.Checked
        ShowSection = chkShowSection.Checked
        Anzeige()
    End Sub

    ' Special: figures of the active track from the fix at this moment to the current time.
    Private Sub chkShowSpecial_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowSpecial.CheckedChanged
        ' Checking with an empty active slot resets the box. That raises this handler again, which
        ' runs the off branch.
        Dim t As Track = Tr(coAktiv.SelectedIndex)
        If chkShowSpecial.Checked AndAlso IsNothing(t) Then
            chkShowSpecial.Checked = False
            Exit Sub
        End If
        SpecSect = chkShowSpecial.Checked
        If SpecSect Then
            ' The fix at the current time of the active track becomes the start of the Special
            ' section.
            NrSS = coAktiv.SelectedIndex
            iSS = t.FindeIx(TiAbs(t))
        Else
            TimeInterval = False
        End If
        mnuWind.Visible = SpecSect
        Anzeige()
    End Sub

    Private Sub coAktiv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles coAktiv.SelectedIndexChanged
        ' Special belongs to the previously active track, so a change of track switches it off.
        If SpecSect Then chkShowSpecial.Checked = False
        Anzeige()
    End Sub

    Private Sub optUTC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optUTC.CheckedChanged, optFlightTime.CheckedChanged
        ' Both radio buttons raise this handler; the early exit keeps Zeit from being converted
        ' twice.
        If UTC = optUTC.Checked Then Exit Sub
        UTC = optUTC.Checked
        Dim t As Track = AktTrack()
        ' Keeps the same moment when the mode changes. With Ti0 43200, task time 600 becomes UTC
        ' 43800 and back.
        If Not IsNothing(t) Then Zeit += If(UTC, t.Ti0, -t.Ti0)
        Anzeige()
    End Sub

    Private Sub chkPenZ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPenZ.CheckedChanged
        picMap.Invalidate()
    End Sub

    Private Sub mnuBarogram_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBarogram.Click
        CRMode = Not CRMode
        mnuBarogram.Checked = CRMode
        picBaro.Invalidate()
    End Sub

    Private Sub mnuTimeCompare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTimeCompare.Click
        TimeCompare = Not TimeCompare
        mnuTimeCompare.Text = "Time Compare " & If(TimeCompare, "ON", "OFF")
        paTime.Visible = TimeCompare
        Anzeige()
    End Sub

    Private Sub mnuAnimation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAnimation.Click
        ' Switching on needs a track; switching off always works.
        Animation = Not Animation AndAlso Not IsNothing(AktTrack)
        mnuAnimation.Text = "Animation " & If(Animation, "ON", "OFF")
        tiAni.Enabled = Animation
    End Sub

    Private Sub mnuAniSpeed1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAniSpeed1.Click, mnuAniSpeed2.Click, mnuAniSpeed4.Click
        For Each m As MenuItem In New MenuItem() {mnuAniSpeed1, mnuAniSpeed2, mnuAniSpeed4}
            m.Checked = m Is sender
        Next
        ' The speed is the number in the item's text after its first two characters.
        AniSpeed = CInt(Val(CType(sender, MenuItem).Text.Substring(2)))
    End Sub

    ' Each tick moves the time by AniSpeed fix intervals of the active track, up to its end.
    Private Sub tiAni_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tiAni.Tick
        Dim t As Track = AktTrack()
        If IsNothing(t) Then mnuAnimation_Click(Me, e) : Exit Sub
        ' DeltaFix 0 counts as 1 s: AniSpeed 4 with DeltaFix 2 advances 8 s a tick. Reaching the
        ' last fix stops the animation, but the final position is still shown.
        Zeit += AniSpeed * Math.Max(1, t.DeltaFix)
        If TiAbs(t) >= t.Fixes(t.NFix - 1).Ti Then mnuAnimation_Click(Me, e)
        Anzeige()
    End Sub
#End Region

#Region "Options"
    Private Sub mnuEnergy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEnergy.Click
        mnuEnergy.Checked = Not mnuEnergy.Checked
        EnergyBased = mnuEnergy.Checked
        ' Global figures depend on EnergyBased, so every loaded track recomputes them.
        For i As Integer = 0 To 2
            If Not IsNothing(Tr(i)) Then Tr(i).GlobalData()
        Next
        Anzeige()
    End Sub

    ''' <summary>
    ''' Cylinder and Sector exclude each other. The tracks are read again because turnpoint
    ''' evaluation depends on TPSector.
    ''' </summary>
    Private Sub mnuCylinder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCylinder.Click, mnuSector.Click
        mnuCylinder.Checked = sender Is mnuCylinder
        mnuSector.Checked = sender Is mnuSector
        TPSector = mnuSector.Checked
        TracksNeu()
    End Sub

    Private Sub mnuWind_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWind.Popup
        ' Wind is recomputed only in Special; otherwise the menu shows the last Track.Wi values.
        If SpecSect Then Aus.GetWindDatas(Zeit)
        mnuWiSpeed.Text = "Speed: " & Format(Track.Wi.wi, "0.00") & " m/s"
        mnuWiFrom.Text = "From: " & Format(Track.Wi.dir, "0") & "°"
    End Sub

    ''' <summary>
    ''' Figures of the active track between a start and an end time, shown in the Special view.
    ''' </summary>
    Private Sub mnuTimeInterval_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTimeInterval.Click
        Dim t As Track = Tr(coAktiv.SelectedIndex)
        If IsNothing(t) Then Exit Sub
        ' An empty entry or one that parses to 0 cancels, so neither time can be 00:00:00. The
        ' defaults are stored only after both entries are valid.
        Dim s1 As String = InputBox("Start time (hh:mm:ss):", "Time Interval", TimeIntervalStart)
        If s1 = "" Then Exit Sub
        Dim t1 As Long = HHMMSStoSek(s1)
        If t1 = 0 Then Exit Sub
        Dim s2 As String = InputBox("End time (hh:mm:ss):", "Time Interval", TimeIntervalEnd)
        If s2 = "" Then Exit Sub
        Dim t2 As Long = HHMMSStoSek(s2)
        If t2 = 0 Then Exit Sub
        TimeIntervalStart = s1
        TimeIntervalEnd = s2
        ' Checking the box runs chkShowSpecial_CheckedChanged, which sets iSS from the current
        ' time. iSS is therefore overwritten after it with the start time. Zeit is set to the end
        ' time, relative in task-time mode.
        chkShowSpecial.Checked = True
        TimeInterval = True
        iSS = t.FindeIx(t1)
        Zeit = If(UTC, t2, t2 - t.Ti0)
        Anzeige()
    End Sub

    Private Sub mnuTaskData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTaskData.Click
        FromFav = False
        Dim frm As New frmTask
        frm.Active = True
        ' The tracks are rebuilt only when the task dialog ends with OK.
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then TracksNeu()
    End Sub

    Private Sub mnuFlightDatasRed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFlightDatasRed.Click, mnuFlightDatasBlus.Click, mnuFlightDatasGreen.Click
        ' The slot is the sender's position among the three items; an empty slot does nothing.
        Dim nr As Integer = Array.IndexOf(New MenuItem() {mnuFlightDatasRed, mnuFlightDatasBlus, mnuFlightDatasGreen}, sender)
        If Not IsNothing(Tr(nr)) Then Tr(nr).FlightDatas(nr)
    End Sub

    Private Sub mnuTeam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTeam.Click
        ' A new window is created only while winTFOpen is False; otherwise the existing one is
        ' shown and brought to front.
        If Not winTFOpen Then
            winTF = New frmTeamFlight
            winTFOpen = True
        End If
        winTF.Show()
        winTF.Activate()
    End Sub

    Private Sub mnuManual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuManual.Click
        Dim Datei As String = IO.Path.Combine(Application.StartupPath, "Manual.pdf")
        If IO.File.Exists(Datei) Then
            Try
                Process.Start(Datei)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            MessageBox.Show("File not found. 'Manual.pdf' must exist in the program directory!")
        End If
    End Sub

    Private Sub mnuInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInfo.Click
        MessageBox.Show(Me.Text, "Info")
    End Sub
#End Region

#Region "Favorites, Competition"
    Private Sub mnuFavorites_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFavorites.Click
        If Not winFavOpen Then
            winFav = New frmFavorites
            winFavOpen = True
        End If
        winFav.Show()
        winFav.Activate()
    End Sub

    ' Favorites hides itself after "Show IGC": its tracks become Red, Blue and Green.
    Private Sub winFav_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles winFav.VisibleChanged
        ' Acts only when the window is hidden with both ShowFav and FromFav set. Clearing them
        ' afterwards keeps a later hide from loading again.
        If winFav.Visible OrElse Not (ShowFav AndAlso FromFav) Then Exit Sub
        LadeListe(FavTracks)
        ShowFav = False
        FromFav = False
    End Sub

    Private Sub mnuCompetition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCompetition.Click
        ' A second click only activates the open window. winWB refers to the same window as
        ' winComp.
        If winWBOpen Then
            winComp.Activate()
            Exit Sub
        End If
        winComp = New frmCompetition
        winWB = winComp
        winWBOpen = True
        winComp.Show()
    End Sub

    Private Sub winComp_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles winComp.Closed
        ' Loads the three chosen tracks into Red, Blue and Green only when the competition window
        ' set CompetitionTracks; empty names leave their slots empty.
        If CompetitionTracks Then
            FromFav = False
            LadeListe(New String() {redTrack, blueTrack, greenTrack})
        End If
    End Sub
#End Region
End Class
