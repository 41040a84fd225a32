Public Class frmTeamFlight
    ''' <summary>
    ''' Seconds between two samples; clsIGC reads it when it samples a file.
    ''' </summary>
    Public Shared Interval As Integer = 60

    ''' <summary>
    ''' "hh:mm:ss" to seconds of the day; for example, "12:30:05" gives 45005.
    ''' </summary>
    Public Shared Function ToSecond(ByVal s As String) As Integer
        Dim t() As String = s.Trim.Split(":"c)
        Return CInt(t(0)) * 3600 + CInt(t(1)) * 60 + CInt(t(2))
    End Function

    ''' <summary>
    ''' Seconds of the day to "hhmmss" as in a B record; for example, 45005 gives "123005".
    ''' </summary>
    Public Shared Function Tohhmmss(ByVal s As Integer) As String
        Return Format(s \ 3600, "00") & Format((s Mod 3600) \ 60, "00") & Format(s Mod 60, "00")
    End Function

    Private Sub frmTeamFlight_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        winTF = Me
        winTFOpen = True
        txtInterval.Text = CStr(Interval)
    End Sub

    Private Sub frmTeamFlight_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        winTFOpen = False
    End Sub

    Private Sub btnFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiles.Click
        diaOpen.InitialDirectory = TrackPath
        If diaOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            liFiles.Items.Clear()
            liFiles.Items.AddRange(diaOpen.FileNames)
        End If
    End Sub

    ''' <summary>
    ''' Samples every file from its task start every Interval seconds and lists, for each sample time
    ''' from the first start on, distance (km) and height difference (m) of every two pilots.
    ''' </summary>
    Private Sub btnCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompare.Click
        Dim IGC As New List(Of clsIGC)
        Dim t0 As Integer = Integer.MaxValue
        Dim t1 As Integer = 0
        Dim i, j, a, b As Integer
        Dim Dist As Single
        Dim n As Double = Val(txtInterval.Text)
        If Not IsNumeric(txtInterval.Text) OrElse n < 1 OrElse n <> Math.Floor(n) Then
            MessageBox.Show("The interval must be a whole number of seconds, at least 1!")
            Exit Sub
        End If
        Interval = CInt(n)
        For Each f As String In liFiles.Items
            Dim c As New clsIGC(f)
            ' A file without a B record at its task start gives no samples.
            If Not IsNothing(c.Fixes) Then
                IGC.Add(c)
                t0 = Math.Min(t0, c.Start)
                t1 = Math.Max(t1, c.Fixes(c.Fixes.Length - 1).Time)
            End If
        Next
        lvTeam.BeginUpdate()
        lvTeam.Clear()
        lvTeam.Columns.Add("Time", 64)
        For i = 0 To IGC.Count - 2
            For j = i + 1 To IGC.Count - 1
                lvTeam.Columns.Add(IGC(i).CN & "-" & IGC(j).CN & " km", 80, HorizontalAlignment.Right)
                lvTeam.Columns.Add(IGC(i).CN & "-" & IGC(j).CN & " dH", 80, HorizontalAlignment.Right)
            Next
        Next
        For t As Integer = t0 To t1 Step Interval
            Dim it As ListViewItem = lvTeam.Items.Add(SekToHHMMSS(t))
            For i = 0 To IGC.Count - 2
                For j = i + 1 To IGC.Count - 1
                    a = Ix(IGC(i), t)
                    b = Ix(IGC(j), t)
                    If a < 0 Or b < 0 Then
                        it.SubItems.Add("")
                        it.SubItems.Add("")
                    Else
                        Track.Kurs(IGC(i).Fixes(a).Br, IGC(i).Fixes(a).La, IGC(j).Fixes(b).Br, IGC(j).Fixes(b).La, Dist)
                        it.SubItems.Add(CStr(Math.Round(Dist, 2)))
                        it.SubItems.Add(CStr(IGC(i).Fixes(a).Ho - IGC(j).Fixes(b).Ho))
                    End If
                Next
            Next
        Next
        lvTeam.EndUpdate()
    End Sub

    ''' <summary>
    ''' The last sample of c not after t, or -1 before its start or after its last sample.
    ''' </summary>
    Private Function Ix(ByVal c As clsIGC, ByVal t As Integer) As Integer
        If t < c.Start Then Return -1
        Ix = (t - c.Start) \ Interval
        If Ix > c.Fixes.GetUpperBound(0) Then Return -1
    End Function
End Class
