Public Class frmFlightDat
    Private Sub coTrack_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles coTrack.SelectedIndexChanged
        ' The point list is the chosen track's own, its start point selected.
        liTps.Items.Clear()
        If coTrack.SelectedIndex >= 0 AndAlso Not IsNothing(Tr(coTrack.SelectedIndex)) Then
            With Tr(coTrack.SelectedIndex)
                For i As Integer = 0 To .WPs.GetLength(0) - 1
                    liTps.Items.Add(.WPs(i).Na)
                Next
                liTps.SelectedIndex = .iStart
            End With
        End If
        ShowDatas()
    End Sub

    Private Sub liTps_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles liTps.SelectedIndexChanged
        ShowDatas()
    End Sub

    ''' <summary>
    ''' Shows the figures of the track chosen in coTrack and of its turnpoint chosen in liTps; a track
    ''' not loaded or a point it lacks leaves the fields empty.
    ''' </summary>
    Private Sub ShowDatas()
        Dim t As Track
        Dim i As Integer = liTps.SelectedIndex
        Dim v As Single = 0
        lblTrack.Text = ""
        lblTp.Text = ""
        If coTrack.SelectedIndex < 0 Then Exit Sub
        t = Tr(coTrack.SelectedIndex)
        If IsNothing(t) Then Exit Sub
        lblTrack.Text = t.Pilot & vbCrLf & t.Flugzeug & vbCrLf & t.Water & " kg" & vbCrLf & _
                        Math.Round(t.Strecke, 2) & " km" & vbCrLf & Math.Round(t.Speed, 2) & " km/h"
        If i < 0 Or i > t.WPs.GetUpperBound(0) Then Exit Sub
        With t.WPs(i)
            ' Leg speed from the previous point, when both were reached.
            If i > t.iStart AndAlso .ti > 0 AndAlso t.WPs(i - 1).ti > 0 AndAlso .ti > t.WPs(i - 1).ti Then
                v = (.e - t.WPs(i - 1).e) / (.ti - t.WPs(i - 1).ti) * 3600
            End If
            lblTp.Text = SekToHHMMSS(.ti) & vbCrLf & .Alt & " m" & vbCrLf & Math.Round(.e, 2) & " km" & vbCrLf & _
                         Math.Round(v, 2) & " km/h" & vbCrLf & Math.Round(.mCR, 2) & " m/s" & vbCrLf
            If .deltaT > 0 Then lblTp.Text &= Math.Round(.dtCircle / .deltaT * 100, 2)
            lblTp.Text &= vbCrLf & Math.Round(.GN, 2) & vbCrLf & Math.Round(.mIAS, 2) & " / " & Math.Round(.mTAS, 2) & " km/h" & _
                          vbCrLf & Math.Round(.Vmet, 3) & " m/s" & vbCrLf & Math.Round(.DeltaGN, 3)
        End With
    End Sub
End Class
