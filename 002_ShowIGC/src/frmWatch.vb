''' <summary>
''' Edits the watch configuration and a list of named watch setups, then hands the chosen values to
''' Watch. Each setup is one pipe-separated line in SettingList, kept at the same index as its
''' window name in liSettings. AddSetting and ChangeSetting build these lines from the controls,
''' GetSettings splits one back into them, and LoadSettings and SaveSettings move them to and from
''' SCIWatchSettings.txt under CondorPath. On load the form is filled from Watch; when
''' AutoScore.Auto is set it fills itself from AutoScore and presses OK in code. OK validates the
''' input, copies the controls into Watch and saves the list before closing.
''' </summary>
Public Class frmWatch

    ''' <summary>
    ''' One pipe-joined setup line per liSettings item, in the same order, so a list index selects
    ''' its line here.
    ''' </summary>
    Dim SettingList() As String
    ''' <summary>
    ''' Scratch array that RemoveSettings fills with every line except the removed one before it
    ''' replaces SettingList.
    ''' </summary>
    Dim CopyList() As String

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Watch.WatchOn = False
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With watching on, each check below shows a message and returns with the form still open.
        ' Empty start or finish text is allowed and later means that limit is off.
        If optWatchOn.Checked Then
            If txtStartTime.Text = "" OrElse IsDate(txtStartTime.Text) Then

            Else
                MsgBox("Starttime not correct!")
                Exit Sub
            End If
            If txtFinishTime.Text = "" OrElse IsDate(txtFinishTime.Text) Then

            Else
                MsgBox("Finishtime not correct!")
                Exit Sub
            End If
            If Not IsNumeric(txtInterval.Text) Then
                MsgBox("Interval is no number!")
                Exit Sub
            End If
            If Not IO.Directory.Exists(lblFolder.Text) Then
                MsgBox("Folder does not exist!")
                Exit Sub
            End If
            If txtCSV.Text = "" Then
                MsgBox("No csv filename!")
                Exit Sub
            End If
            If txtWindowName.Text = "" Then
                MsgBox("No Window Name!")
                Exit Sub
            End If
        Else
            ' With watching off, nothing is validated: the list is saved, the form closes and
            ' WatchOn ends False. A save error keeps the form open.
            Try
                SaveSettings()
            Catch ex As Exception
                MessageBox.Show(ex.Message & " You must be administrator!")
                Watch.WatchOn = False
                Exit Sub
            End Try
            Me.Close()
            Watch.WatchOn = False
            Exit Sub
        End If

        Watch.Skyrace = chkSkyrace.Checked
        Watch.M247 = chk247.Checked
        Watch.MaxTry = CInt(nudMaxTry.Value)
        ' A penalty of -1 means the penalty is off; frmWatch_Load reads any negative value back as
        ' an unchecked box with 0.
        If chkPen.Checked Then
            Watch.PenFaktor = CInt(nudPenalty.Value)
        Else
            Watch.PenFaktor = -1
        End If
        Watch.WatchOn = optWatchOn.Checked
        Watch.Folder = lblFolder.Text
        Watch.CSV = txtCSV.Text
        Watch.Interval = txtInterval.Text
        Watch.WindowName = txtWindowName.Text
        If chkHTM.Checked Then
            Watch.HTM = True
        Else
            Watch.HTM = False
        End If
        If Watch.HTM Then
            Watch.HTMComment = txtHTMComment.Text
        End If

        ' The window name is tested case-insensitively: "myindex" sets Index only, while
        ' "AllIndex" contains both texts and also sets AllIndex. Each mode then needs its own
        ' indices file in CondorPath, or the form stays open.
        If Watch.WatchOn Then
            If Watch.WindowName.ToUpper.IndexOf("INDEX") <> -1 Then
                Watch.Index = True
                If Watch.WindowName.ToUpper.IndexOf("ALLINDEX") <> -1 Then
                    Watch.AllIndex = True
                Else
                    Watch.AllIndex = False
                End If
            Else
                Watch.Index = False
            End If
            If Watch.Index And Watch.AllIndex Then
                If Not IO.File.Exists(CondorPath & "\AllPlaneIndices.txt") Then
                    MessageBox.Show("AllPlaneIndices.txt does not exist!")
                    Exit Sub
                End If
            ElseIf Watch.Index Then
                If Not IO.File.Exists(CondorPath & "\PlaneIndices.txt") Then
                    MessageBox.Show("PlaneIndices.txt does not exist!")
                    Exit Sub
                End If
            End If
        End If
        ' StartTime and FinishTime are only assigned when their box has text, which the IsDate
        ' checks above already accepted.
        If txtStartTime.Text = "" Then
            Watch.StartOn = False
        Else
            Watch.StartOn = True
            Watch.StartTime = CDate(txtStartTime.Text)
        End If
        If txtFinishTime.Text = "" Then
            Watch.FinishOn = False
        Else
            Watch.FinishOn = True
            Watch.FinishTime = CDate(txtFinishTime.Text)
        End If
        Try
            SaveSettings()
        Catch ex As Exception
            MessageBox.Show(ex.Message & " You must be administrator!")
            Exit Sub
        End Try

        ' The form closes only after the list has been written without error.
        Me.Close()
    End Sub

    Private Sub btnFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolder.Click
        ' On cancel FileName keeps its last value, so the folder stays unchanged.
        If SaveFolder.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Only the folder is used: the text after the last separator is cut off, and a name
        ' without a separator leaves lblFolder unchanged.
        Dim h As String = SaveFolder.FileName
        Dim k As Integer = h.LastIndexOf(IO.Path.DirectorySeparatorChar)
        If k < 0 Then Exit Sub
        h = h.Substring(0, k)
        lblFolder.Text = h
    End Sub

    Private Sub frmWatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The list is always reloaded from the file. The controls are only filled from Watch when
        ' Watch.Folder is set, which btnOK_Click does when watching is turned on.
        LoadSettings()
        If Watch.Folder <> "" Then
            chkSkyrace.Checked = Watch.Skyrace
            chk247.Checked = Watch.M247
            nudMaxTry.Value = Watch.MaxTry
            If Watch.PenFaktor < 0 Then
                nudPenalty.Value = 0
                chkPen.Checked = False
            Else
                nudPenalty.Value = Watch.PenFaktor
                chkPen.Checked = True
            End If
            lblFolder.Text = Watch.Folder
            txtInterval.Text = Watch.Interval
            optWatchOn.Checked = Watch.WatchOn
            optWatchOff.Checked = Not Watch.WatchOn
            txtWindowName.Text = Watch.WindowName
            txtCSV.Text = Watch.CSV
            chkStartTime.Checked = Watch.StartOn
            chkFinishTime.Checked = Watch.FinishOn
            chkHTM.Checked = Watch.HTM : txtHTMComment.Text = Watch.HTMComment
        End If

        If Watch.Folder = "" Then
            ' With no earlier folder the start defaults to today plus the current hour and minute,
            ' joined as text (09:05 gives "9:5"), and both limits start off.
            Watch.StartTime = Now.Date & " " & Now.Hour & ":" & Now.Minute
            Watch.FinishTime = Watch.StartTime
            Watch.StartOn = False
            Watch.FinishOn = False
            chkStartTime.Checked = False
            chkFinishTime.Checked = False
        Else
            If Watch.StartOn Then txtStartTime.Text = Watch.StartTime Else txtStartTime.Text = ""
            If Watch.FinishOn Then txtFinishTime.Text = Watch.FinishTime Else txtFinishTime.Text = ""
        End If
        StartFinishState()
        ' Automatic mode overrides the loaded values, presses OK in code (which may close the form
        ' during Load) and clears the flag so it runs only once.
        If AutoScore.Auto Then
            txtWindowName.Text = AutoScore.WindowName
            lblFolder.Text = AutoScore.Folder
            txtCSV.Text = AutoScore.ResultFile
            txtInterval.Text = AutoScore.Interval
            If AutoScore.FinishTime <> "" Then
                chkFinishTime.Checked = True
                txtFinishTime.Text = AutoScore.FinishTime
            End If
            optWatchOn.Checked = True
            btnOK_Click(Me, e)
            AutoScore.Auto = False
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        AddSetting()
    End Sub

    Private Sub AddSetting()
        Dim d As String
        ' The trimmed window name is the list key, so an exact duplicate is refused. Folder,
        ' result file and a numeric interval are required, in that order.
        Dim o As String = txtWindowName.Text.Trim
        If o <> "" Then
            For i As Integer = 0 To liSettings.Items.Count - 1
                If o = liSettings.Items(i) Then
                    MsgBox(o & " already exists!")
                    Exit Sub
                End If
            Next
        Else
            MsgBox("Enter 'Window Name'!")
            Exit Sub
        End If
        d = o
        Dim WinName As String = o
        o = lblFolder.Text.Trim
        If o <> "" Then
            d &= "|" & o
        Else
            MsgBox("Enter 'Folder'!")
            Exit Sub
        End If
        o = txtCSV.Text.Trim
        If o <> "" Then
            d &= "|" & o
        Else
            MsgBox("Enter 'Result File'!")
            Exit Sub
        End If
        o = txtInterval.Text.Trim
        If o <> "" AndAlso IsNumeric(o) Then
            d &= "|" & o
        Else
            MsgBox("'Interval' must be a positiv Number!")
            Exit Sub
        End If
        ' Skyrace wins over M247, so at most one of them is stored. Examples: "W|F|r.csv|60" has 4
        ' fields, "W|F|r.csv|60|Skyrace" has 5, "W|F|r.csv|60|M247|3|-1" has 7, and adding
        ' "|HTM|note" makes 6, 7 or 9. These are the counts GetSettings accepts.
        If chkSkyrace.Checked Then
            d &= "|Skyrace"
        ElseIf chk247.Checked Then
            d &= "|M247|" & nudMaxTry.Value.ToString & "|"
            If chkPen.Checked Then
                d &= nudPenalty.Value.ToString
            Else
                d &= "-1"
            End If
        End If
        If chkHTM.Checked Then
            d &= "|HTM|" & txtHTMComment.Text
        End If
        ' ReDim Preserve also creates the array when it is still Nothing. The new line goes at
        ' index Items.Count before the item is added, so both collections stay aligned.
        ReDim Preserve SettingList(liSettings.Items.Count)
        SettingList(liSettings.Items.Count) = d
        liSettings.Items.Add(WinName)
        liSettings.SelectedIndex = liSettings.Items.Count - 1
    End Sub

    Private Sub liSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles liSettings.Click
        GetSettings()
    End Sub

    Private Sub GetSettings()
        Dim a As Integer = liSettings.SelectedIndex
        If a < 0 Then Exit Sub

        ' Splits on every "|", so a comment that itself contains "|" gives a different field
        ' count.
        Dim CSVs() As String = SettingList(a).Split(New Char() {"|"c})
        ' Only 4, 5, 6, 7 or 9 fields are read. With any other count the entry is ignored and the
        ' fields keep their current values.
        If CSVs.Length <> 4 AndAlso CSVs.Length <> 5 AndAlso CSVs.Length <> 6 AndAlso CSVs.Length <> 7 AndAlso CSVs.Length <> 9 Then Exit Sub
        txtWindowName.Text = CSVs(0)
        lblFolder.Text = CSVs(1)
        txtCSV.Text = CSVs(2)
        txtInterval.Text = CSVs(3)
        If CSVs.Length > 4 Then
            ' Field 4 is the mode, "Skyrace" or "M247"; any other text, such as "HTM" in a 6-field
            ' entry, clears both boxes.
            If CSVs(4) = "Skyrace" Then
                chkSkyrace.Checked = True
            Else
                chkSkyrace.Checked = False
            End If
            If CSVs(4) = "M247" Then
                chk247.Checked = True
                ' Field 5 is the maximum try count and field 6 the penalty, where a negative
                ' penalty turns the penalty box off.
                If CSVs.Length >= 7 Then
                    nudMaxTry.Value = CInt(CSVs(5))
                    If CInt(CSVs(6)) < 0 Then
                        chkPen.Checked = False
                        nudPenalty.Value = 0
                    Else
                        nudPenalty.Value = CInt(CSVs(6))
                        chkPen.Checked = True
                    End If
                End If
                If CSVs.Length = 9 Then
                    If CSVs(7) = "HTM" Then
                        chkHTM.Checked = True
                        txtHTMComment.Text = CSVs(8)
                    Else
                        chkHTM.Checked = False
                        txtHTMComment.Text = ""
                    End If
                Else
                    chkHTM.Checked = False
                    txtHTMComment.Text = ""
                End If
            Else
                chk247.Checked = False
            End If
        Else
            chkSkyrace.Checked = False
            chk247.Checked = False
        End If
        ' Any kind of entry may end in "|HTM|Comment".
        chkHTM.Checked = CSVs.Length > 5 AndAlso CSVs(CSVs.Length - 2) = "HTM"
        If chkHTM.Checked Then txtHTMComment.Text = CSVs(CSVs.Length - 1) Else txtHTMComment.Text = ""
    End Sub

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click
        ChangeSetting()
    End Sub

    Private Sub ChangeSetting()
        Dim i As Integer = liSettings.SelectedIndex
        If i < 0 Then
            MsgBox("No Item selected!")
            Exit Sub
        End If
        Dim d As String
        Dim o As String = txtWindowName.Text.Trim
        If o <> "" Then
            For j As Integer = 0 To liSettings.Items.Count - 1
                ' Skips the selected index, so an entry may keep its own name while only its other
                ' fields change.
                If (o = liSettings.Items(j)) AndAlso (j <> i) Then
                    MsgBox(o & " already exists!")
                    Exit Sub
                End If
            Next
        Else
            MsgBox("Enter 'Window Name'!")
            Exit Sub
        End If
        d = o
        Dim WinName As String = o
        o = lblFolder.Text.Trim
        If o <> "" Then
            d &= "|" & o
        Else
            MsgBox("Enter 'Folder'!")
            Exit Sub
        End If
        o = txtCSV.Text.Trim
        If o <> "" Then
            d &= "|" & o
        Else
            MsgBox("Enter 'CSV File'!")
            Exit Sub
        End If
        o = txtInterval.Text.Trim
        If o <> "" AndAlso IsNumeric(o) Then
            d &= "|" & o
        Else
            MsgBox("'Interval' must be a positiv Number!")
            Exit Sub
        End If

        If chkSkyrace.Checked Then
            d &= "|Skyrace"
        ElseIf chk247.Checked Then
            ' Produces the same field layout as AddSetting, so GetSettings reads lines from both
            ' methods alike.
            d &= "|M247|" & nudMaxTry.Value.ToString
            If chkPen.Checked Then
                d &= "|" & nudPenalty.Value.ToString
            Else
                d &= "|-1"
            End If
        End If
        If chkHTM.Checked Then
            d &= "|HTM|" & txtHTMComment.Text
        End If
        ' Both collections are replaced at the same index to keep them aligned.
        liSettings.Items(i) = WinName
        SettingList(i) = d
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        RemoveSettings()
    End Sub

    Private Sub RemoveSettings()
        Dim i As Integer = liSettings.SelectedIndex
        If i < 0 Then Exit Sub
        If MessageBox.Show("Do you want to remove the selected item?", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then Exit Sub
        ' An upper bound of Length-2 leaves room for one line fewer. Example: removing index 1
        ' from three lines copies 0 to 0 and 2 to 1; removing the only line gives an empty array.
        ReDim CopyList(SettingList.Length - 2)
        For j As Integer = 0 To SettingList.Length - 1
            If j < i Then
                CopyList(j) = SettingList(j)
            ElseIf j > i Then
                CopyList(j - 1) = SettingList(j)
            End If
        Next
        SettingList = CopyList
        liSettings.Items.RemoveAt(i)

        If liSettings.Items.Count > 0 Then
            liSettings.SelectedIndex = 0
        End If
    End Sub

    Private Sub SaveSettings()
        ' With no list loaded or added, the existing file is left as it is. Otherwise it is
        ' rewritten with one line per entry.
        If IsNothing(SettingList) Then Exit Sub

        Dim sw As New IO.StreamWriter(CondorPath & "\SCIWatchSettings.txt")
        For i As Integer = 0 To SettingList.Length - 1
            sw.WriteLine(SettingList(i))
        Next
        sw.Close()
    End Sub

    Private Sub LoadSettings()
        Dim FileName As String = CondorPath & "\SCIWatchSettings.txt"
        If Not IO.File.Exists(FileName) Then
            Exit Sub
        End If
        If FileName = "" Then Exit Sub

        Dim sr As New IO.StreamReader(FileName)
        Dim i As Integer = -1
        Dim s As String
        While True
            s = sr.ReadLine
            ' Reading stops at the first empty line or at the end of the file, so any lines after
            ' a blank one are not loaded.
            If s = "" Then Exit While
            i += 1
            ReDim Preserve SettingList(i)
            SettingList(i) = s
        End While
        sr.Close()
        liSettings.Items.Clear()
        For c As Integer = 0 To i
            ' Each list item is the text before the first "|", which is the window name field.
            liSettings.Items.Add(SettingList(c).Substring(0, SettingList(c).IndexOf("|")).Trim)
        Next
    End Sub

    ''' <summary>
    ''' Copies the start and finish state from Watch to the controls. Setting the check boxes
    ''' re-fires their handlers only when the value changes, and the handlers have already set Watch
    ''' to match.
    ''' </summary>
    Private Sub StartFinishState()
        If Watch.StartOn Then
            txtStartTime.Text = Watch.StartTime
        Else
            txtStartTime.Text = ""
        End If
        If Watch.FinishOn Then
            txtFinishTime.Text = Watch.FinishTime
        Else
            txtFinishTime.Text = ""
        End If
        txtStartTime.Enabled = Watch.StartOn
        txtFinishTime.Enabled = Watch.FinishOn
        chkStartTime.Checked = Watch.StartOn
        chkFinishTime.Checked = Watch.FinishOn
    End Sub

    Private Sub chkStartTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStartTime.CheckedChanged
        Watch.StartOn = chkStartTime.Checked
        ' StartFinishState rewrites both text boxes from Watch, so a finish time typed but not yet
        ' stored is saved first to keep it.
        If chkFinishTime.Checked AndAlso txtFinishTime.Text <> "" AndAlso IsDate(txtFinishTime.Text) Then Watch.FinishTime = CDate(txtFinishTime.Text)
        StartFinishState()
    End Sub

    Private Sub chkFinishTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFinishTime.CheckedChanged
        Watch.FinishOn = chkFinishTime.Checked
        ' Same as the start handler: a typed start time is stored before StartFinishState rewrites
        ' the boxes.
        If chkStartTime.Checked AndAlso txtStartTime.Text <> "" AndAlso IsDate(txtStartTime.Text) Then Watch.StartTime = CDate(txtStartTime.Text)
        StartFinishState()
    End Sub

    Private Sub chkSkyrace_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSkyrace.CheckedChanged
        ' Skyrace and M247 exclude each other, matching the single mode field of a setup line.
        If chkSkyrace.Checked Then chk247.Checked = False
    End Sub

    Private Sub chk247_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk247.CheckedChanged
        If chk247.Checked Then chkSkyrace.Checked = False
    End Sub
End Class
