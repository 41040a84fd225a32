''' <summary>
''' SCI64 ends with `End` in Form1_Load, so it runs as its own process (mono beside the tests, which the build
''' copies with libNaviCon.so); mono's trace of the method that takes its output shows what it passed.
''' </summary>
Public Class SCI64Tests

    ''' <summary>Runs SCI64.exe with args, returns the trace line of the call to method (Nothing if none), then kills it.</summary>
    Private Function Run(method As String, args As String) As String
        Dim psi As New ProcessStartInfo("mono", "--trace=M:" & method & " SCI64.exe " & args) With {
            .WorkingDirectory = TestData.Bin, .UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(psi), t As New Threading.Timer(Sub()
                                                                  If Not p.HasExited Then p.Kill()
                                                              End Sub, Nothing, 60000, -1)
            Dim line As String
            Do
                line = p.StandardOutput.ReadLine()
            Loop Until line Is Nothing OrElse line.Contains("ENTER: " & method)
            If Not p.HasExited Then p.Kill()
            Return line
        End Using
    End Function

    <Fact>
    Public Sub CornerLineOnTheClipboardAsShowIGCComputesIt()
        Dim trn = MakeTrn(Path.Combine(Path.GetTempPath(), "sci64test"), "Sc")
        clsKoordinaten.InitKoordinaten(trn)
        Dim mx = clsKoordinaten.GetMaxX, my = clsKoordinaten.GetMaxY
        Dim s = mx & "," & my
        For Each c As Single() In {({0F, 0F}), ({0F, my}), ({mx, 0F}), ({mx, my})}
            Dim br, la As Single
            clsKoordinaten.CoXYToBrLa(c(0), c(1), br, la)
            s &= "," & Str(la) & "," & Str(br)
        Next
        Assert.Contains(":" & s & "]", Run("System.Windows.Forms.Clipboard:SetDataObject", trn))
    End Sub

    <Theory>
    <InlineData("", "No Commandlineargument!")>
    <InlineData("nofile.trn", "'nofile.trn' makes trouble!")>
    Public Sub FormsOwnMessages(args As String, message As String)
        Assert.Contains(":" & message & "]", Run("System.Windows.Forms.MessageBox:Show", args))
    End Sub
End Class
