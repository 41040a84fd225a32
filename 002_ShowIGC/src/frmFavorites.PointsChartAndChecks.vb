' Draws a chart of points over percentage of pilots onto a supplied Graphics surface, and
' cross-checks pairs of result records from CSV and IGC sources. It also holds menu handlers for
' resetting controls, splitting classes, exporting to CSV and starting an external converter.
' ShowPoints does all of its drawing in its constructor. Init lays out the frame, grid, labels and
' red average lines and fixes the pixel bounds, and Kurve then maps the point series through the
' same PtoY/NtoX scaling. Check_CSVIGC reports the first mismatch between two FavCheck entries
' into txtFileRaceID and hands the numeric comparisons to VergleichSpeedOK and
' VergleichDistanceOK, which read their values from Favo.
Imports System.IO
Imports System.Runtime.InteropServices
Imports GeoDatenDLL



Partial Public Class frmFavorites
    Inherits System.Windows.Forms.Form

    Private Class ShowPoints
        ''' <summary>
        ''' All fields are Shared, so each new ShowPoints overwrites the surface, size and scaling
        ''' used by any earlier one.
        ''' </summary>
        Private Shared myPen As New Pen(Color.Black, 2), myFont As New Font("Arial", 10)
        Private Shared g As Graphics
        Private Shared br, ho As Single
        Private Shared xa, xe, ya, ye As Single, xaP, xeP, yaP, yeP As Single
        ''' <summary>
        ''' Init must run before Kurve because it sets xa, xe, ya and ye, which PtoY and NtoX need.
        ''' </summary>
        Friend Sub New(ByVal gr As Graphics, ByVal b As Single, ByVal h As Single, ByVal Origpts() As PointF, ByVal pts() As PointF, ByVal AvgPts As Single, ByVal KorAvg As Single)
            g = gr : br = b : ho = h
            Init(AvgPts, KorAvg)
            Kurve(Origpts, pts)
        End Sub
        ''' <summary>
        ''' Draws origpts as a solid line. It then compares the Y values at index upper bound minus
        ''' two in both arrays. If they are equal, it stops; otherwise it also draws pts as a dashed
        ''' line.
        ''' </summary>
        Private Sub Kurve(ByVal origpts() As PointF, ByVal pts() As PointF)
            Dim i, nBlack As Integer
            Dim ptsPix(pts.GetUpperBound(0)) As PointF
            For i = 0 To ptsPix.GetUpperBound(0)
                ptsPix(i).X = NtoX(origpts(i).X)
                ptsPix(i).Y = PtoY(origpts(i).Y)
            Next
            For i = 0 To ptsPix.GetUpperBound(0)
                ptsPix(i).X = NtoX(origpts(i).X)
                ptsPix(i).Y = PtoY(origpts(i).Y)
            Next
            ' Init leaves the pen at width 1 for the grid, so the curve restores width 2 here.
            myPen.Width = 2.0F
            g.DrawLines(myPen, ptsPix)
            nBlack = ptsPix.GetUpperBound(0) - 1
            If origpts(nBlack - 1).Y = pts(nBlack - 1).Y Then Exit Sub
            For i = 0 To ptsPix.GetUpperBound(0)
                ptsPix(i).X = NtoX(pts(i).X)
                ptsPix(i).Y = PtoY(pts(i).Y)
            Next
            For i = 0 To ptsPix.GetUpperBound(0)
                ptsPix(i).X = NtoX(pts(i).X)
                ptsPix(i).Y = PtoY(pts(i).Y)
            Next
            myPen.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawLines(myPen, ptsPix)
            myPen.DashStyle = Drawing2D.DashStyle.Solid
        End Sub
        ''' <summary>
        ''' The left margin is the width of "  1000   ", so the Y labels fit. The top margin is 2.5
        ''' text heights, and the bottom margin mirrors it. The data range is fixed at 0..100 % on X
        ''' and 0..1000 points on Y.
        ''' </summary>
        Private Sub Init(ByVal AvgPts As Double, ByVal korAvg As Double)
            Dim b, e As Single
            xe = br - g.MeasureString("A", myFont).Width * 1.5
            xa = g.MeasureString("  1000   ", myFont).Width
            ye = 2.5 * g.MeasureString("A", myFont).Height

            Dim titleStr As String = "Point Distribution over Number of Pilots in %"
            Dim titleWidth As Single = g.MeasureString(titleStr, myFont).Width
            Dim titleHeight As Single = g.MeasureString(titleStr, myFont).Height * 0.5
            g.DrawString(titleStr, myFont, Brushes.Black, (br - titleWidth) / 2, titleHeight)

            ' ya must be set before the grid loop, because PtoY depends on it.
            ya = ho - ye
            xaP = 0 : xeP = 100 : yaP = 0 : yeP = 1000
            g.DrawRectangle(myPen, xa, ye, xe - xa, ya - ye)
            myPen.Width = 1.0F
            ' Grid lines run every 50 points. Multiples of 100 get a solid line and a
            ' right-aligned label 5 pixels left of the frame, and the others get a dotted line.
            For P As Single = 0 To 1000 Step 50
                e = PtoY(P)
                If P Mod 100 = 0 Then
                    g.DrawLine(myPen, xa, e, xe, e)
                    g.DrawString(P.ToString, myFont, Brushes.Black, xa - g.MeasureString(P.ToString, myFont).Width - 5, e - g.MeasureString("A", myFont).Height * 0.4)
                Else
                    myPen.DashStyle = Drawing2D.DashStyle.Dot
                    g.DrawLine(myPen, xa, e, xe, e)
                    myPen.DashStyle = Drawing2D.DashStyle.Solid
                End If
            Next
            For n As Single = 0 To 100 Step 10
                b = NtoX(n)
                g.DrawLine(myPen, b, ya, b, ye)
                g.DrawString(n.ToString & "%", myFont, Brushes.Black, b - 0.5 * g.MeasureString(n.ToString & "%", myFont).Width, ya + 5)
            Next
            ''Durchschnittlinie
            e = PtoY(CInt(AvgPts))
            Dim penA As New Pen(Color.Red, 2)
            g.DrawLine(penA, xa, e, xe, e) : penA.Dispose()
            ' A zero korAvg means there is no corrected average to draw, so the dotted red line is
            ' skipped.
            If korAvg <> 0 Then
                e = PtoY(korAvg)
                Dim penR As New Pen(Color.Red, 2)
                penR.DashStyle = Drawing2D.DashStyle.Dot
                g.DrawLine(penR, xa, e, xe, e) : penR.Dispose()
            End If
        End Sub
        ''' <summary>
        ''' Linear map from points to pixels with Y pointing down. With P = 500, the result lies
        ''' halfway between ya (bottom, 0 points) and ye (top, 1000 points).
        ''' </summary>
        Private Function PtoY(ByVal P As Single) As Single
            PtoY = ya - (P * (ya - ye) / (yeP - yaP))
        End Function
        ''' <summary>
        ''' Linear map from percent to pixels. With n = 50, the result lies halfway between xa and
        ''' xe.
        ''' </summary>
        Private Function NtoX(ByVal n As Single) As Single
            NtoX = xa + n * (xe - xa) / (xeP - xaP)
        End Function
    End Class
    Private Structure CSVID_Type
        Dim Dat As String, ID As Long
    End Structure
    Private Structure Calcu
        Dim i As Integer
        Public Shared Imin As Double, Pvm, Pdm, F, Vo, D0 As Single
    End Structure
    ''' <summary>
    ''' One row of the favorite check. Check_CSVIGC compares RaceID and Status between two of these
    ''' rows.
    ''' </summary>
    Private Structure FavCheckFeld
        Dim No As Integer
        Dim Pilot As String
        Dim CN As String
        Dim RN As String
        Dim Status As String
        Dim File As String
        Dim RaceID As String
    End Structure
    ''' <summary>
    ''' Tests RaceID, then Status, then a status-specific value, and returns False at the first
    ''' mismatch after appending the pilot name and reason. A status other than Finished or Landed
    ''' passes once RaceID and Status match.
    ''' </summary>
    Private Function Check_CSVIGC(ByVal i As Integer, ByVal j As Integer) As Boolean
        If FavCheck(i).RaceID <> FavCheck(j).RaceID Then
            txtFileRaceID.Text &= FavCheck(i).Pilot & ": CSV and IGC: RaceID!" & vbNewLine
            Return False
        End If
        If FavCheck(i).Status <> FavCheck(j).Status Then
            txtFileRaceID.Text &= FavCheck(i).Pilot & ": CSV and IGC: Status!" & vbNewLine
            Return False
        End If
        If FavCheck(i).Status = "Finished" Then
            If Not VergleichSpeedOK(i, j) Then
                txtFileRaceID.Text &= FavCheck(i).Pilot & ": CSV and IGC: Speed!" & vbNewLine
                Return False
            End If
        ElseIf FavCheck(i).Status = "Landed" Then
            If Not VergleichDistanceOK(i, j) Then
                txtFileRaceID.Text &= FavCheck(i).Pilot & ": CSV and IGC: Distance!" & vbNewLine
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Scans FPL from the end, so the last "AverageSpeed=" line wins. Substring(13) skips exactly
    ''' that prefix. If no line is found, Speed1 stays 0. Values within 1 count as equal, for
    ''' example 85.4 against 86.2 gives a difference of 0.8, which is True.
    ''' </summary>
    Private Function VergleichSpeedOK(ByVal i As Integer, ByVal j As Integer) As Boolean
        If IsNothing(Favo(j).FPL) Then Return False
        Dim Speed1, Speed2 As Double
        For a As Integer = Favo(j).FPL.Length - 1 To 0 Step -1
            If Favo(j).FPL(a).StartsWith("AverageSpeed=") Then
                Speed1 = CDbl(Favo(j).FPL(a).Substring(13)) : Exit For
            End If
        Next
        Speed2 = Favo(i).Speed
        If Math.Abs(Speed1 - Speed2) < 1 Then Return True Else Return False
    End Function
    ''' <summary>
    ''' Same backward scan as for speed, but on "DistanceFlown=". Substring(14) drops that
    ''' 14-character prefix.
    ''' </summary>
    Private Function VergleichDistanceOK(ByVal i As Integer, ByVal j As Integer) As Boolean
        If IsNothing(Favo(j).FPL) Then Return False
        Dim Dist1, Dist2 As Double
        For a As Integer = Favo(j).FPL.Length - 1 To 0 Step -1
            If Favo(j).FPL(a).StartsWith("DistanceFlown=") Then
                Dist1 = CDbl(Favo(j).FPL(a).Substring(14)) : Exit For
            End If
        Next
        Dist2 = Favo(i).Dist
        If Math.Abs(Dist1 - Dist2) < 1 Then Return True Else Return False
    End Function

    Private Sub btnResetControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetControl.Click
        FavToControl()
    End Sub

    Private Sub mnuSplitClass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSplitClass.Click
        SplitInClasses()
    End Sub

    Private Sub mnuMNSExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMNSExport.Click
        ' An empty list is rejected before the dialog opens.
        If nFav = 0 Then MessageBox.Show("No Datas for export!") : Exit Sub
        diaSaveFile.DefaultExt = "csv"
        diaSaveFile.Filter = "csv files (*.csv)|*.csv|All files (*.*)|*.*" : diaSaveFile.FilterIndex = 1
        If diaSaveFile.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim FileName As String = diaSaveFile.FileName
        SaveCSV(FileName) : MessageBox.Show("Datas saved in " & FileName)
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFTRtoIGC.Click
        ''Aufruf CoFliCo - Convert FTR 2 IGC
        Try
            ' Wait is True, so the form blocks until the converter exits. Any exception, such as a
            ' missing executable under CondorPath, shows the install hint.
            Shell(CondorPath & "\CoFliCo.exe", AppWinStyle.NormalFocus, True)
        Catch ex As Exception
            MessageBox.Show("You must install 'CoFliCo' a program of Tom Becker into the Condor2 folder!")
        End Try
    End Sub
End Class
