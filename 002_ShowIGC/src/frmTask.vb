''' <summary>
''' Lets the user pick a task type (racing, AAT or MAT) and, for AAT or MAT, a minimum time, working
''' in one of two modes chosen by the shared FromFav flag. With FromFav set, Load reads and OK
''' writes FavTask and FavMinTime; otherwise they use TaskType and MinTime, where MinTime holds the
''' value from HHMMSStoSek and is shown through SekToHHMMSS. The option Click handlers keep only the
''' chosen option's time box enabled. The Active field must be set before the form loads: it decides
''' whether OK and Cancel show and, through the Validating handlers, whether focus can leave the
''' inputs.
''' </summary>
Public Class frmTask
    ''' <summary>
    ''' Read by Load, FormClosing and the option and text box Validating handlers; False makes the
    ''' dialog view-only.
    ''' </summary>
    Public Active As Boolean

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim lngSek As Long

        If FromFav = True Then
            If optAAT.Checked = True Then
                ' A time that comes back as 0 counts as no entry: FavTask is cleared and this
                ' block does not close the form.
                lngSek = HHMMSStoSek(txtAATminTime.Text)
                If lngSek = 0 Then
                    FavTask = Nothing
                Else
                    FavTask = "AAT"
                    FavMinTime = SekToHHMMSS(lngSek)
                    Me.Close()
                End If
            ElseIf optMAT.Checked = True Then
                lngSek = HHMMSStoSek(txtMATminTime.Text)
                If lngSek = 0 Then
                    FavTask = Nothing
                Else
                    FavTask = "MAT"
                    FavMinTime = SekToHHMMSS(lngSek)
                    Me.Close()
                End If
            Else
                ' Racing needs no minimum time, so FavMinTime keeps whatever it held.
                FavTask = "Race"
                Me.Close()
            End If
        Else
            If optAAT.Checked = True Then
                TaskType = "AAT"
                ' Unlike the favourite path, a zero time is stored as is and nothing in this
                ' branch closes the form.
                MinTime = HHMMSStoSek(txtAATminTime.Text)
            ElseIf optMAT.Checked = True Then
                TaskType = "MAT"
                MinTime = HHMMSStoSek(txtMATminTime.Text)
            Else
                ' This path stores "Racing" while the favourite path stores "Race"; Load tests
                ' each spelling in its own branch, so the two must stay in step.
                TaskType = "Racing"
            End If
        End If

        ' With Active False the form closes here whichever branch ran; with Active True only the
        ' favourite branches above close it.
        If Active = False Then
            Me.Close()
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmTask_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If FromFav = True Then
            ' In VB, Nothing compares equal to "", so a FavTask cleared by OK shows as Race when
            ' the form loads again.
            If FavTask = "" Or FavTask = "Race" Then
                optRace.Checked = True
                txtAATminTime.Enabled = False
                txtMATminTime.Enabled = False
            ElseIf FavTask = "AAT" Then
                optAAT.Checked = True
                txtAATminTime.Enabled = True
                txtAATminTime.Text = FavMinTime
                txtMATminTime.Enabled = False
            ElseIf FavTask = "MAT" Then
                optMAT.Checked = True
                txtMATminTime.Enabled = True
                txtMATminTime.Text = FavMinTime
                txtAATminTime.Enabled = False
            End If
        Else
            If TaskType = "Racing" Then
                optRace.Checked = True
                txtAATminTime.Enabled = False
                txtMATminTime.Enabled = False
            ElseIf TaskType = "AAT" Then
                optAAT.Checked = True
                txtAATminTime.Enabled = True
                txtAATminTime.Text = SekToHHMMSS(MinTime)
                txtMATminTime.Enabled = False
            ElseIf TaskType = "MAT" Then
                optMAT.Checked = True
                txtMATminTime.Enabled = True
                txtMATminTime.Text = SekToHHMMSS(MinTime)
                txtAATminTime.Enabled = False
            End If
        End If
        ' In view-only mode both buttons are hidden, leaving the window's own close as the way
        ' out.
        btnOK.Visible = Active
        btnCancel.Visible = Active
    End Sub

    Private Sub optAAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAAT.Click
        txtAATminTime.Enabled = True
        txtMATminTime.Enabled = False
    End Sub

    Private Sub optRace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRace.Click
        txtAATminTime.Enabled = False
        txtMATminTime.Enabled = False
    End Sub

    Private Sub optAAT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles optAAT.Validating
        ' Cancelling Validating keeps focus on this control, so with Active False the user cannot
        ' move to another input; the same rule repeats for each option and time box below.
        If Active = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub optRace_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles optRace.Validating
        If Active = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub txtAATminTime_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAATminTime.Validating
        If Active = False Then e.Cancel = True
    End Sub

    Private Sub btnOK_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles btnOK.Validating
        ' Focus is never held on the OK button by its own validation.
        e.Cancel = False
    End Sub

    Private Sub optMAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMAT.Click
        txtMATminTime.Enabled = True
        txtAATminTime.Enabled = False
    End Sub

    Private Sub optMAT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles optMAT.Validating
        If Active = False Then
            e.Cancel = True
        End If
    End Sub

    ' Mono validates before any close and refuses it for a view-only dialog; it closes all the same.
    Private Sub frmTask_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When Active is True, any Cancel value already set is left as it is.
        If Active = False Then e.Cancel = False
    End Sub

    Private Sub txtMATminTime_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMATminTime.Validating
        If Active = False Then e.Cancel = True
    End Sub
End Class
