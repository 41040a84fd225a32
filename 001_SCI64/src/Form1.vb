''' <summary>
''' Joins up to three command-line arguments into one string and hands it to NaviConInit in
''' NaviCon.dll. If that returns nonzero, it converts the four corners of the 0..maxx by 0..maxy
''' range to longitude and latitude, copies ten comma-separated values to the clipboard, and closes.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "NaviConDLLCall"

    Private Declare Function NaviConInit Lib "NaviCon.dll" (ByVal d As String) As Byte
    Private Declare Function GetMaxX Lib "NaviCon.dll" () As Single
    Private Declare Function GetMaxY Lib "NaviCon.dll" () As Single
    Private Declare Function XYToLon Lib "NaviCon.dll" (ByVal x As Single, ByVal y As Single) As Single
    Private Declare Function XYToLat Lib "NaviCon.dll" (ByVal x As Single, ByVal y As Single) As Single
#End Region

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strPath As String = System.Environment.CurrentDirectory

        Dim cmds() As String = System.Environment.GetCommandLineArgs

        Dim s As String

        ' Element 0 is the program path, so a length of 1 means no user argument; End stops the
        ' whole application.
        If cmds.Length <= 1 Then
            MessageBox.Show("No Commandlineargument!")
            End
        End If

        s = cmds(1)

        ' Only arguments 1 to 3 are joined with single spaces, e.g. a, b, c gives "a b c".
        If cmds.Length >= 3 Then
            s &= " " & cmds(2)
            If cmds.Length >= 4 Then
                s &= " " & cmds(3)
            End If

        End If

        Dim rv As Byte
        rv = NaviConInit(s)

        If rv = 0 Then
            MessageBox.Show("'" & s & "' makes trouble!")
            End
        End If

        Dim xyzstr As String, maxx, maxy As Single
        Dim lox, loy, lux, luy, rox, roy, rux, ruy As Single

        maxx = GetMaxX()
        maxy = GetMaxY()

        lox = XYToLon(0, 0)
        loy = XYToLat(0, 0)

        lux = XYToLon(0, maxy)
        luy = XYToLat(0, maxy)

        rox = XYToLon(maxx, 0)
        roy = XYToLat(maxx, 0)

        rux = XYToLon(maxx, maxy)
        ruy = XYToLat(maxx, maxy)

        ' Str pads non-negative numbers with a leading space, while & does not.
        xyzstr = maxx & "," & maxy & "," & Str(lox) & "," & Str(loy) & "," & Str(lux) & "," & Str(luy)
        xyzstr = xyzstr & "," & Str(rox) & "," & Str(roy) & "," & Str(rux) & "," & Str(ruy)

        ' True keeps the text on the clipboard after the program exits.
        Clipboard.SetDataObject(xyzstr, True)

        Close()

        Return

    End Sub

End Class
