Imports ShowIGC
Imports System.Reflection

''' <summary>
''' Favorites jobs F1-F9 through frmFavorites' own buttons, menus and handlers, on a Condor folder made here:
''' FlightTracks with a, b (finished), c (landed), d (crashed), e (finished, other wind, one-word pilot).
''' </summary>
Public Class FavoritesTests
    Implements IDisposable
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "fav" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Trk As String = Path.Combine(Dir, "FlightTracks")
    Private ReadOnly Fv As frmFavorites

    Public Sub New()
        Directory.CreateDirectory(Trk)
        [Global].CondorPath = Dir : [Global].TrackPath = Trk : [Global].CondorScore = False
        [Global].FromFav = False : [Global].FavTask = Nothing : [Global].TaskType = "Racing"
        [Global].Watch = New [Global].TWatch
        Igc(Trk, "a", True, "Anna Berg", "AB", "LS8")
        Igc(Trk, "b", True, "Bert Carl", "BC", "ASW28")
        Igc(Trk, "c", False, "Cora Dahl", "CD", "Ventus2")
        Igc(Trk, "d", False, "Dirk Ernst", "DE", "ASG29", True)
        Igc(Trk, "e", True, "Zed", "EF", "Discus2", plan:="WindSpeed=5")
        Fv = New frmFavorites
        Fv.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Global].Watch.WatchOn = False
        Fv.Dispose()
        Directory.Delete(Dir, True)
    End Sub

    Private Shared Function Igc(folder As String, name As String, fin As Boolean, pilot As String, cn As String, glider As String,
                                Optional crash As Boolean = False, Optional plan As String = "") As String
        Dim p = IgcData.Write(Path.Combine(folder, name & ".igc"), "Race", fin, pilot, cn, glider, plan)
        If crash Then File.WriteAllText(p, File.ReadAllText(p).Replace("Status=Landed", "Status=Crashed"))
        Return p
    End Function

    ''' <summary>
    ''' Answers the dialogs in turn: a path fills a file dialog, "=text" fills a text box and presses OK, a button text
    ''' presses that button, "" closes the dialog, a function does what it likes (True: it closes the dialog itself).
    ''' </summary>
    Private Shared Function Ans(ParamArray a() As Object) As Func(Of Form, Boolean)
        Dim q As New Queue(Of Object)(a)
        Return Function(d As Form)
                   If q.Count = 0 Then Return False
                   Dim s = q.Dequeue()
                   If s Is Nothing Then Return False
                   If TypeOf s Is [Delegate] Then Return s.DynamicInvoke(d)
                   Dim c = All(d)
                   If s.StartsWith("/") Then
                       ' Mono's file dialog hangs when closed while it still reads the folder.
                       Dim t As New Timer With {.Interval = 1500}
                       AddHandler t.Tick, Sub()
                                              t.Stop()
                                              c.OfType(Of ComboBox).First(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown).Text = s
                                              Press(c, "Open") : Press(c, "Save")
                                          End Sub
                       t.Start()
                       Return True
                   End If
                   If s.StartsWith("=") Then c.OfType(Of TextBox).First().Text = s.Substring(1) : s = "OK"
                   Return s <> "" AndAlso Press(c, s)
               End Function
    End Function

    Private Shared Function All(c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each k As Control In c.Controls
            l.Add(k) : l.AddRange(All(k))
        Next
        Return l
    End Function

    Private Shared Function Press(c As List(Of Control), text As String) As Boolean
        Dim b = c.OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = text AndAlso x.Visible)
        If b Is Nothing Then Return False
        b.BeginInvoke(New Action(AddressOf b.PerformClick))
        Return True
    End Function

    ''' <summary>Calls one of the form's private handlers.</summary>
    Private Sub Run(name As String, Optional e As EventArgs = Nothing, Optional target As Object = Nothing)
        Dim o = If(target, Fv)
        Dim m = o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(o, If(m.GetParameters().Length = 1, {If(e, EventArgs.Empty)}, {o, If(e, EventArgs.Empty)}))
    End Sub

    Private Function Col(i As Integer, Optional lv As ListView = Nothing) As String()
        Return If(lv, Fv.lvTab).Items.Cast(Of ListViewItem).Select(Function(x) x.SubItems(i).Text).ToArray()
    End Function

    Private Function LoadFolder(Optional more As Object = Nothing) As Dialogs
        Dim d As New Dialogs(Ans("OK", Trk & "/a.igc", more))
        Fv.btnLoadFolder.PerformClick()
        d.Dispose()
        Return d
    End Function

    <Fact>
    Public Sub F1_LoadAddRemoveSortSearchViewTask()
        LoadFolder()
        Assert.Equal({"Anna Berg", "Bert Carl", "Cora Dahl", "Dirk Ernst", "Zed"}, Col(1))
        Assert.Equal({"Finished", "Finished", "Landed", "Crashed", "Finished"}, Col(10))
        Dim g = Igc(Dir, "g", True, "Gus Hahn", "GH", "LS4")
        Using d As New Dialogs(Ans(g))
            Fv.btnAdd.PerformClick()
        End Using
        Assert.Equal("Gus Hahn", Col(1)(5))
        Fv.lvTab.Items(0).Selected = True
        Fv.btnRemove.PerformClick()
        Assert.Equal({"Bert Carl", "Cora Dahl", "Dirk Ernst", "Zed", "Gus Hahn"}, Col(1))
        Fv.mnuPlanes.PerformClick()
        Assert.Equal({"ASG29", "ASW28", "Discus2", "LS4", "Ventus2"}, Col(4))
        Fv.mnuFiles.PerformClick()
        Assert.Equal({"b.igc", "c.igc", "d.igc", "e.igc", "g.igc"}, Col(11))
        Fv.txtSuchen.Text = "CD"
        Run("txtSuchen_KeyPress", New KeyPressEventArgs(ChrW(13)))
        Assert.Equal("Cora Dahl", Fv.lvTab.SelectedItems(0).SubItems(1).Text)
        Fv.mnuDataView.PerformClick()
        Assert.Equal(0, Fv.lvTab.Columns(12).Width)
        Fv.mnuCondorScore.PerformClick()
        Assert.True([Global].CondorScore)
        Assert.Equal("CondorScore ON", Fv.mnuCondorScore.Text)
        ' The view-only task dialog keeps the focus (Validating), so it closes only without validation.
        Using d As New Dialogs(Ans(Function(x)
                                       All(x).ForEach(Sub(c) c.CausesValidation = False)
                                       Return False
                                   End Function))
            Fv.mnuTask.PerformClick()
            Assert.Single(d.Texts)
        End Using
        Using d As New Dialogs(Ans("OK"))
            Fv.btnClear.PerformClick()
        End Using
        Assert.Equal(0, Fv.lvTab.Items.Count)
    End Sub
End Class
