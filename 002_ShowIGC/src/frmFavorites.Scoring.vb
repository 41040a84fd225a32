' Scores a list of loaded glider flights held in Favo, with nFav entries, and manages that list.
' InitCalc derives the day's parameters from the whole field: minimum index, completion ratios,
' best handicapped speed and distance, maximum points and day factor. It stores them in Calcu, and
' CalculateAll reads them from there to give each flight its points. CalculateAll can then rescale
' the points toward a user-set average and builds the point series and the table. LoadFav adds or
' replaces entries from IGC files, btnClear empties the list, and both clear the old results
' through ResetCalculation.
Imports System.IO
Partial Public Class frmFavorites
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empties every result label and the competitor combo so that no scores from an earlier field
    ''' stay visible after the list changes.
    ''' </summary>
    Private Sub ResetCalculation()
        lblFinish.Text = ""
        lblHandicap.Text = ""
        lblDistance.Text = ""
        lblDh.Text = ""
        lblSpeed.Text = ""
        lblvh.Text = ""
        lblFPV.Text = ""
        lblFPd.Text = ""
        lblPenalties.Text = ""
        lblTotal.Text = ""
        coComp.Items.Clear()
    End Sub

    ''' <summary>
    ''' Each value computed here is shown in its text box and can be replaced by the user when the
    ''' matching check box is set; the final values go into Calcu.
    ''' </summary>
    Private Sub InitCalc()
        'Initial calculation to set the parameters for the first calculation
        Dim IMin As Double
        Dim Ai, n As Single
        Dim nL, nF, CommaPos As Integer
        Dim Found As Boolean
        Dim IndexFileName As String
        Dim nk As Integer
        Dim BIndices As Boolean = False
        ' The same file name is used for loading and for saving. It switches to the IGC table only
        ' when index scoring is on and the user answers Yes.
        IndexFileName = CondorPath & "\PlaneIndices.txt"
        ' Nothing means no table is loaded; the lookup below and the code that grows the table
        ' both test for it.
        PlaneIndices = Nothing ' Deklaration des neuen String-Arrays
        Dim Pmax, Pdm, Vo, Pvm, D0, T0 As Single
        Dim Dm, F, n2n As Single
        Dim NoLand As Integer
        Dim u As String
        Dim FavCalc As Favorite
        Dim Msg As String
        If chkIndex.Checked = True Then
            ' Index-Tabelle einlesen
            Msg = "Do you want to use IGC Index (Press 'Yes')" & vbNewLine &
                "If you press 'No' Condor Index will be used!)"
            If MessageBox.Show(Msg, " ", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                IndexFileName = CondorPath & "\IGC_Indices.txt"
            End If

            ' IMin starts at 1000 and drops to the lowest index in the field, so indices above
            ' 1000 never raise it.
            IMin = 1000 ' Mindestindex
            LoadPlaneIndices(IndexFileName)
            For nk = 0 To nFav - 1
                Found = False
                If Not IsNothing(PlaneIndices) Then
                    ' Each table line has the form "plane,index": the trimmed plane name is
                    ' compared with the text before the first comma, and the text after it is
                    ' stored as a string.
                    For ni = 0 To UBound(PlaneIndices)
                        CommaPos = PlaneIndices(ni).IndexOf(",")
                        If Favo(nk).Plane.Trim() = PlaneIndices(ni).Substring(0, CommaPos) Then
                            u = PlaneIndices(ni).Substring(CommaPos + 1, PlaneIndices(ni).Length - CommaPos - 1)
                            Favo(nk).Index = u
                            Found = True
                            Exit For
                        End If
                    Next
                End If
                ' Unknown planes are prompted for until a number is entered. An empty answer, as
                ' from Cancel, sets 100, and a comma becomes a dot so that "98,5" reads as 98.5 in
                ' Val.
                If Not Found Then
                    u = ""
                    Do While u = "" OrElse Not IsNumeric(u)
                        u = InputBox("Enter index of " & Favo(nk).Plane, , 100)
                        If u = "" Then
                            If u = "" Then
                                MessageBox.Show("Index is set to 100!")
                                u = "100"
                            End If
                        End If
                        u = u.Replace(",", ".")
                    Loop
                    Favo(nk).Index = u
                    ' The entry is added to the table, so later flights of the same plane in this
                    ' loop match it without a second prompt; BIndices marks the table as changed.
                    If IsNothing(PlaneIndices) Then
                        ReDim PlaneIndices(0)
                    Else
                        ReDim Preserve PlaneIndices(0 To UBound(PlaneIndices) + 1)
                    End If
                    PlaneIndices(UBound(PlaneIndices)) = Favo(nk).Plane.Trim() & "," & Favo(nk).Index
                    BIndices = True
                End If
                If Val(Favo(nk).Index) < IMin Then IMin = Val(Favo(nk).Index)
            Next
        End If
        ' Saving is offered only when at least one index was typed in by hand.
        If BIndices Then
            If MessageBox.Show("Do you want to save plane indices?",
               "", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                SavePlaneIndices(IndexFileName)
                MessageBox.Show("Indices are saved in " & IndexFileName)
            End If
        End If
        ' A numeric user value overrides IMin only while chkImin is set; the box always shows the
        ' value in use.
        If IsNumeric(txtImin.Text) AndAlso chkImin.Checked Then IMin = CDbl(txtImin.Text)
        If Not chkImin.Checked Then txtImin.Text = CStr(IMin)
        txtImin.Text = CStr(IMin)

        ' nL is the field size used as the divisor of both ratios below; it is nFav unless the
        ' user sets it.
        If chkN.Checked Then
            If IsNumeric(txtN.Text) Then
                nL = CInt(txtN.Text)
            End If
        Else
            nL = nFav
        End If
        txtN.Text = CStr(nL)

        ' The minimum distance Dm defaults to 100 and can be overridden only when index scoring is
        ' also on.
        Dm = 100
        If chkIndex.Checked AndAlso chkDm.Checked Then
            If IsNumeric(txtDm.Text) Then
                Dm = CSng(txtDm.Text)
            End If
        End If
        txtDm.Text = CStr(Dm)
        ' Mindestpunktzahl
        nF = 0
        Vo = 0
        D0 = 0
        For ni = 0 To nFav - 1
            FavCalc = Favo(ni)
            If chkIndex.Checked Then
                ' Ai = IMin / index scales values down for higher indices. Example: IMin 100 and
                ' index 110 give Ai of about 0.909, so 200 km counts as about 182 km.
                Ai = CSng(IMin / Val(FavCalc.Index))
            Else
                Ai = 1
            End If
            ' nF counts flights whose handicapped distance reaches Dm, and D0 becomes the longest
            ' handicapped distance.
            If (FavCalc.Dist * Ai >= Dm) Then nF = nF + 1
            ' Vo is the best handicapped finisher speed. T0 is Dist / Speed of that same
            ' finisher, without the handicap.
            If FavCalc.Finish AndAlso FavCalc.Speed * Ai > Vo Then
                Vo = FavCalc.Speed * Ai
                T0 = FavCalc.Dist / FavCalc.Speed
            End If
            If FavCalc.Dist * Ai > D0 Then D0 = FavCalc.Dist * Ai
        Next
        ' n is the share of the field that reached Dm. Example: 8 of 10 flights give 0.8.
        n = CSng(Math.Round(nF / nL, 6))
        If chkn1n.Checked Then
            If IsNumeric(txtn1n.Text) Then
                n = CSng(txtn1n.Text)
            End If
        End If
        txtn1n.Text = CStr(n)

        If chkVo.Checked Then
            If IsNumeric(txtVo.Text) Then Vo = CSng(txtVo.Text)
        End If
        Vo = CSng(Math.Round(Vo, 6))
        txtVo.Text = CStr(Vo)
        NoLand = 0
        ' A second pass counts finishers faster than two thirds of Vo. Example: with Vo 90, only
        ' handicapped speeds above 60 count toward n2n.
        For ni = 0 To nFav - 1
            FavCalc = Favo(ni)
            If chkIndex.Checked Then
                Ai = CSng(IMin / Val(FavCalc.Index))
            Else
                Ai = 1
            End If
            If FavCalc.Finish AndAlso FavCalc.Speed * Ai > 2 / 3 * Vo Then
                NoLand = NoLand + 1
            End If
        Next
        n2n = CSng(Math.Round(NoLand / nL, 6))
        If chkn2n.Checked Then
            If IsNumeric(txtn2n.Text) Then
                n2n = CSng(txtn2n.Text)
            End If
        End If

        txtn2n.Text = CStr(n2n)
        If chkDo.Checked Then
            If IsNumeric(txtDo.Text) Then D0 = CSng(txtDo.Text)
        End If
        txtDo.Text = CStr(D0)

        ' Pmax = min(1000, 5*D0 - 250, 400*T0 - 200), never below 0. Example: D0 150 and T0 2
        ' give min(1000, 500, 600) = 500. With no finisher T0 stays 0, so Pmax becomes 0 unless
        ' it is overridden.
        Pmax = 1000
        If 5 * D0 - 250 < Pmax Then
            Pmax = 5 * D0 - 250
        End If
        If 400 * T0 - 200 < Pmax Then
            Pmax = 400 * T0 - 200
        End If
        If Pmax < 0 Then Pmax = 0

        If chkPm.Checked Then
            If IsNumeric(txtPm.Text) Then Pmax = CSng(txtPm.Text)
        End If
        If chkP1000.Checked Then
            ' This check comes after chkPm, so txtPmax wins when both overrides are set; the
            ' result is rounded to whole points.
            If IsNumeric(txtPmax.Text) Then Pmax = CSng(txtPmax.Text)
        End If
        Pmax = CSng(Math.Round(Pmax, 0))
        txtPm.Text = CStr(Pmax)

        ' F = min(1, 1.25 * n). Example: n 0.6 gives 0.75, and n 0.8 or more gives 1.
        If 1.25 * n < 1 Then
            F = CSng(1.25 * n)
        Else
            F = 1
        End If
        If ChkDay.Checked Then
            If IsNumeric(txtDay.Text) Then F = CSng(txtDay.Text)
        End If
        F = CSng(Math.Round(F, 6))
        txtDay.Text = CStr(F)

        ' Pmax is split into a speed share Pvm = 2/3 * n2n * Pmax and a distance share Pdm = Pmax
        ' - Pvm. Example: Pmax 500 and n2n 0.6 give Pvm 200 and Pdm 300.
        Pvm = CSng(Math.Round(2 / 3 * n2n * Pmax, 6)) '12.12.2020
        If Pvm < 0 Then Pvm = 0
        Pdm = Pmax - Pvm

        txtPvm.Text = CStr(Pvm)
        txtPdm.Text = CStr(Pdm)

        ' CalculateAll reads only these fields, so InitCalc must run first. Pmax and T0 are not
        ' stored; Pmax reaches the scores only through Pvm and Pdm.
        Calcu.Imin = IMin
        Calcu.F = F
        Calcu.Pvm = Pvm
        Calcu.Pdm = Pdm
        Calcu.Vo = Vo
        Calcu.D0 = D0
    End Sub

    Private Sub Calculate(ByVal ix As Integer)
        ' Calculate score for glider ix in fav list
    End Sub

    Private Sub CalculateAll()
        ' Calculate scores of all gliders in fav list
        Dim Pvm, Pdm, Vo, D0, IMin, Ai, Vi As Single
        Dim SpeedScore, DistScore, BasicScore As Single
        Dim FavCalc As Favorite
        Pvm = Calcu.Pvm
        Pdm = Calcu.Pdm
        Vo = Calcu.Vo
        D0 = Calcu.D0
        IMin = CSng(Calcu.Imin)
        For nF = 0 To nFav - 1
            FavCalc = Favo(nF)
            ' The handicap factor is rebuilt from the stored IMin with the same formula InitCalc
            ' used.
            If chkIndex.Checked Then Ai = CSng(IMin / Val(FavCalc.Index)) Else Ai = 1
            If FavCalc.Finish Then
                Vi = FavCalc.Speed * Ai
                ' Speed points rise linearly from 0 at two thirds of Vo to Pvm at Vo, and every
                ' finisher gets the full Pdm. Example: Vo 90 and Vi 75 give Pvm * 15 / 30, which
                ' is half of Pvm.
                If Vi > 2 / 3 * Calcu.Vo Then
                    SpeedScore = CSng(Pvm * (Vi - 2 / 3 * Vo) / (1 / 3 * Vo))
                    DistScore = Pdm
                Else
                    SpeedScore = 0
                    DistScore = Pdm
                End If
            Else
                ' A landed flight, or a crashed one when crash points are allowed, gets Pdm scaled
                ' by its handicapped distance over D0; any other status scores nothing.
                If FavCalc.Status = "Landed" Or
                    (FavCalc.Status = "Crashed" AndAlso chkCrashPoints.Checked) Then
                    SpeedScore = 0
                    DistScore = Pdm * (FavCalc.Dist * Ai / D0)
                Else
                    SpeedScore = 0
                    DistScore = 0
                End If
            End If

            ' The day factor scales the sum and the penalty is subtracted. CInt rounds half to
            ' even, negatives become 0, and the crash penalty is subtracted after that floor, so a
            ' crashed flight can end below zero.
            BasicScore = Calcu.F * (SpeedScore + DistScore) - FavCalc.Penal
            FavCalc.Points = CInt(BasicScore)
            If FavCalc.Points < 0 Then FavCalc.Points = 0
            If FavCalc.Status = "Crashed" AndAlso chkCrashPenalty.Checked Then
                If Not IsNumeric(txtCrashPenalty.Text) Then txtCrashPenalty.Text = "0"
                FavCalc.Points -= CDbl(txtCrashPenalty.Text)

            End If
        Next nF

        ' OrigPts holds the points before any average rescaling and Pts holds them after it, so
        ' the two series can be compared.
        MakeOrigPts()
        txtAvgPts.Text = CStr(Math.Round(CalcAvg(), 6))
        Dim AvgPts, Pavg, Favg, Fak As Double
        ' The average depends linearly on the factor, so one trial at 0.5 through CalcAvg(0.5,
        ' AvgPts) gives the factor that reaches the target. Example: AvgPts 400, Favg 600 and
        ' target 500 give Fak 0.25.
        If chkAvg.Checked Then
            AvgPts = CDbl(txtAvgPts.Text) ' Average score
            Pavg = CDbl(txtAvg.Text) 'Average score set by user
            Favg = CalcAvg(0.5, AvgPts)
            Fak = (Pavg - AvgPts) / (Favg - AvgPts) * 0.5
            lblFactor.Text = "F = " & CStr(Math.Round(Fak, 6))
            For nF = 0 To nFav - 1
                ' Scores at or above the average move toward txtPmax by Fak of their gap; lower
                ' scores grow in proportion. At exactly the average both formulas give avg + Fak *
                ' (Pmax - avg).
                If Favo(nF).Points >= AvgPts Then
                    Favo(nF).Points += (CDbl(txtPmax.Text) - Favo(nF).Points) * Fak
                Else
                    Favo(nF).Points += Favo(nF).Points * Fak * (CDbl(txtPmax.Text) - AvgPts) / AvgPts
                End If
            Next
        Else
            lblFactor.Text = ""
            ' No average formula applied
        End If
        MakePts()
        MakeTab(0, True)
    End Sub
    ''' <summary>
    ''' NS always equals nFav; with no flights the Double division gives NaN.
    ''' </summary>
    Private Function CalcAvg() As Double
        ' Calculation of average fo scores without formula
        ' NFav - Number of gliders in fav list
        Dim NS As Integer
        Dim avg As Double = 0
        NS = 0
        For nF = 0 To nFav - 1
            NS = NS + 1
            avg = avg + Favo(nF).Points
        Next

        Return avg / NS
    End Function
    ''' <summary>
    ''' Spreads X evenly from 0 to 100 by rank; example: 5 flights give 0, 25, 50, 75, 100. A
    ''' selection sort then orders only the Y values from high to low, so X stays in rank order.
    ''' With one flight X is 0/0.
    ''' </summary>
    Private Sub MakeOrigPts()
        Dim nn As Integer = nFav
        ReDim OrigPts(0 To nn - 1)
        Dim nis As Integer = 0
        For ni = 0 To nFav - 1
            OrigPts(ni - nis).X = CSng(ni / (nn - 1) * 100)
            OrigPts(ni - nis).Y = Favo(ni).Points
        Next
        For x As Integer = 1 To nn - 1
            Dim posMax As Integer = x - 1
            For y As Integer = x To nn - 1
                If OrigPts(y).Y > OrigPts(posMax).Y Then
                    posMax = y
                End If
            Next
            Dim maxPoints As Single = OrigPts(posMax).Y
            OrigPts(posMax).Y = OrigPts(x - 1).Y
            OrigPts(x - 1).Y = maxPoints
        Next
    End Sub
    ''' <summary>
    ''' Same construction as MakeOrigPts, taken after the average rescaling.
    ''' </summary>
    Private Sub MakePts()
        Dim nn As Integer = nFav
        ReDim Pts(0 To nn - 1)
        Dim nis As Integer = 0
        For ni = 0 To nFav - 1
            Pts(ni - nis).X = CSng(ni / (nn - 1) * 100)
            Pts(ni - nis).Y = Favo(ni).Points
        Next
        For x As Integer = 1 To nn - 1
            Dim posMax As Integer = x - 1
            For y As Integer = x To nn - 1
                If Pts(y).Y > Pts(posMax).Y Then
                    posMax = y
                End If
            Next
            Dim maxPoints As Single = Pts(posMax).Y
            Pts(posMax).Y = Pts(x - 1).Y
            Pts(x - 1).Y = maxPoints
        Next
    End Sub
    ''' <summary>
    ''' Mirrors the rescaling in CalculateAll with a trial factor f, without changing any points, so
    ''' the result is the average the field would have.
    ''' </summary>
    Private Function CalcAvg(ByVal f As Double, ByVal Avg0 As Double) As Double
        ' Calculation of average scores with formula
        Dim NS As Integer
        Dim avg As Double = 0
        NS = 0
        For nF = 0 To nFav - 1
            NS = NS + 1
            If Favo(nF).Points >= Avg0 Then
                avg += Favo(nF).Points + (CDbl(txtPmax.Text) - Favo(nF).Points) * f
            Else
                avg += Favo(nF).Points + Favo(nF).Points * f * (CDbl(txtPmax.Text) - Avg0) / Avg0
            End If
        Next

        Return avg / NS
    End Function

    ''' <summary>
    ''' Refills the reference and filter combos with the file names of the entries that do not
    ''' contain ".csv" or ".CSV".
    ''' </summary>
    Private Sub ResetFilter()
        coRefFPl.Items.Clear()
        coNotFilt.Items.Clear()
        coNotFilt.Text = ""
        liFile.Items.Clear()
        For ni As Integer = 0 To nFav - 1
            If Not IsNothing(Favo(ni).Dat) Then
                If (Favo(ni).Dat.IndexOf(".csv") < 0 AndAlso
                    Favo(ni).Dat.IndexOf(".CSV") < 0) Then
                    coRefFPl.Items.Add(Favo(ni).Dat)
                    coNotFilt.Items.Add(Favo(ni).Dat)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' A selection sort over Favo. "Points" sorts descending, and on equal points two finishers are
    ''' ordered by higher speed and any other pair by longer distance. Pilots, Planes and Files sort
    ''' ascending by string comparison, and any other key keeps the order.
    ''' </summary>
    Private Sub SortFavPoints(ByVal SortBy As String)
        Dim Fav0 As Favorite
        Dim pos As Integer
        For a As Integer = 0 To nFav - 1
            pos = a
            For j As Integer = a + 1 To nFav - 1
                If SortBy = "Points" Then
                    If Favo(pos).Points < Favo(j).Points Then
                        pos = j
                    ElseIf Favo(pos).Points = Favo(j).Points Then
                        ' case if points are equal
                        If Favo(pos).Status = "Finished" And Favo(j).Status = "Finished" Then
                            ' Speed relevant, is speed higher
                            If Favo(j).Speed > Favo(pos).Speed Then pos = j
                        Else
                            ' distance relevant, is distance higher
                            If Favo(j).Dist > Favo(pos).Dist Then pos = j
                        End If
                    End If
                ElseIf SortBy = "Pilots" Then
                    If Favo(pos).Pilot > Favo(j).Pilot Then pos = j
                ElseIf SortBy = "Planes" Then
                    If Favo(pos).Plane > Favo(j).Plane Then pos = j
                ElseIf SortBy = "Files" Then
                    If Favo(pos).Dat > Favo(j).Dat Then pos = j
                End If
            Next
            If pos <> a Then
                Fav0 = Favo(pos)
                Favo(pos) = Favo(a)
                Favo(a) = Fav0
            End If
        Next
        MakeTab(0, True)
        ' Relies on MakeTab building row i from Favo(i). After sorting by pilot, neighbouring rows
        ' with the same CN share a colour, and the colour alternates between cyan and yellow from
        ' one group to the next.
        If SortBy = "Pilots" Then
            Dim RowColor As Color
            RowColor = Color.Cyan
            Dim colName As String = "Cyan"
            Dim SameCN As Boolean = False
            For ni As Integer = 1 To nFav - 1
                If Favo(ni).CN = Favo(ni - 1).CN Then
                    lvTab.Items(ni).BackColor = RowColor
                    lvTab.Items(ni - 1).BackColor = RowColor
                    SameCN = True
                Else
                    If SameCN Then
                        SameCN = False
                        If colName = "Cyan" Then
                            RowColor = Color.Yellow
                            colName = ""
                        Else
                            RowColor = Color.Cyan
                            colName = "Cyan"
                        End If
                    End If
                End If
            Next
        End If
        ResetFilter()
    End Sub

    Private Sub frmFavorites_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Clears the flag that marks this window as open.
        winFavOpen = False
    End Sub
    ''' <summary>
    ''' Asks for confirmation only when the list is not empty. Setting nFav to 0 is what empties the
    ''' list for the rest of the code, since every loop runs to nFav - 1.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' will clear and reintitialize
        If nFav > 0 Then
            If MessageBox.Show("Warning! The favorite list will be cleared!",
                              "",
                              MessageBoxButtons.OKCancel,
                              MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                Exit Sub
            End If
        End If
        TabControl.TabPages(0).Select()
        nFav = 0
        ResetIGC()
        RefDat = ""
        chkRef.Items.Clear()
        liFile.Items.Clear()
        coRefFPl.Items.Clear()
        coRefFPl.Text = ""
        coNotFilt.Items.Clear()
        coNotFilt.Text = ""
        coNotFilt.Items.Clear()
        MakeTab(0, False)
        ResetCalculation()
    End Sub

    ''' <summary>
    ''' Hinzu True appends to the list and False replaces it. With LoadFolder set, the selection is
    ''' replaced by every file that AlleDateien returns for the folder of the first chosen file.
    ''' </summary>
    Private Sub LoadFav(ByVal Hinzu As Boolean)
        diaOpenFile.Multiselect = True 'Ermöglicht Mehrfachauswahl von Tracks

        btnFilter.Enabled = False
        Dim FileNames() As String
        If TrackPath = "" Then
            TrackPath = CondorPath & "\FlightTracks"
            If Not Directory.Exists(TrackPath) Then
                MessageBox.Show("No tracks found!" & vbNewLine & TrackPath)
                Exit Sub
            End If
        End If
        btnCloseFavControl_Click(Me, Nothing)
        If diaOpenFile.InitialDirectory = "" Then diaOpenFile.InitialDirectory = TrackPath
        diaOpenFile.Filter = "IGC files (*.IGC)|*.IGC|All files (*.*)|*.*"

        If diaOpenFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            FileNames = diaOpenFile.FileNames

            If LoadFolder Then
                Dim fi As New FileInfo(FileNames(0))
                FileNames = AlleDateien(fi.Directory)
                If FileNames.Length = 0 Then
                    MessageBox.Show("No IGC-Files found!")
                    Exit Sub
                End If
            End If

            Array.Sort(FileNames)
        Else
            Exit Sub
        End If
        LoadProt = "Loading Protocol" & vbNewLine & vbNewLine

        ' LoadFi: 0 = Einzelne Tracks wählen 1 = ganzen Track-Ordner auswählen
        If Not Hinzu Then lvTab.Items.Clear()  ' Tabelle löschen wenn nicht hinzugefuegt

        If Not Hinzu Then nFav = 0

        ' nF is the count before loading and ni - nF indexes FileNames. The duplicate check runs
        ' against nFav, which grows in this loop, so a path repeated within one batch is caught as
        ' well.
        Dim nF As Integer = nFav
        For ni = nF To nF + FileNames.Length - 1
            Dim AlreadyLoaded As Boolean = False
            For ns = 0 To nFav - 1
                If FileNames(ni - nF) = Favo(ns).PfadDat Then
                    AlreadyLoaded = True
                    LoadProt = LoadProt & FileNames(ni - nF) & " already exists!" & vbNewLine
                    Exit For
                End If
            Next ns
            If Not AlreadyLoaded Then
                Dim FavNew As New Favorite(FileNames(ni - nF))
                ' ----------------------------------------------------------------
                '  CHECK IF igc file can replace csv file with identical flight
                ' ----------------------------------------------------------------
                Dim bFavExists As Boolean = False

                ' Only when appending, an igc flight read OK with the same CN and RN as a loaded csv
                ' entry replaces that entry in place. It does not add a row.
                If Hinzu AndAlso FavNew.OK Then
                    For nk = 0 To nFav - 1
                        ' An entry counts as csv when its lower-cased name contains ".csv" after
                        ' the first character.
                        If Favo(nk).Dat.ToLower().IndexOf(".csv") > 0 Then
                            If Favo(nk).CN = FavNew.CN And Favo(nk).RN = FavNew.RN Then
                                bFavExists = True

                                If bFavExists Then
                                    Favo(nk) = FavNew
                                    If Not IsNothing(Favo(nk).Dat) Then
                                        coRefFPl.Items.Add(Favo(nk).Dat)
                                        coNotFilt.Items.Add(Favo(nk).Dat)
                                    End If
                                End If

                                Exit For
                            End If
                        End If
                    Next
                End If
                ' A replacement goes to the else branch only to be logged, and files that fail to
                ' read add their Remark to the protocol.
                If FavNew.OK AndAlso bFavExists = False Then

                    nFav = nFav + 1
                    ReDim Preserve Favo(nFav - 1)
                    Favo(nFav - 1) = FavNew
                    If Not IsNothing(Favo(nFav - 1).Dat) Then
                        coRefFPl.Items.Add(Favo(nFav - 1).Dat)
                        coNotFilt.Items.Add(Favo(nFav - 1).Dat)
                    End If
                Else
                    If bFavExists = False Then
                        LoadProt = LoadProt & FavNew.Remark & vbNewLine
                    Else
                        LoadProt = LoadProt & FavNew.Dat & ": csv replaced by igc!" & vbNewLine
                    End If
                End If
            End If
        Next ni
        Cursor = Cursors.WaitCursor
        ' The table gets the index of the first new row, and old results are cleared because the
        ' field has changed.
        MakeTab(nF, False)
        ResetCalculation()
    End Sub

End Class
