Option Explicit On

Partial Public Class frmShowIGC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods in this class hook these controls through Handles clauses. Assigning
    ''' a new object to one of these fields moves those handlers onto it, and assigning Nothing
    ''' detaches them.
    ''' </summary>
    Friend WithEvents mnuTimeInterval As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMap25 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMap50 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMap100 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMap150 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMap200 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSGD As System.Windows.Forms.MenuItem
    Friend WithEvents FolderBrowserDia As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents mnuIniPath As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFTRtoIGC As System.Windows.Forms.MenuItem
    Friend WithEvents txtGL As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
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
    Friend WithEvents hsZoom As System.Windows.Forms.HScrollBar
    Friend WithEvents txtLa As System.Windows.Forms.TextBox
    Friend WithEvents txtBr As System.Windows.Forms.TextBox
    Friend WithEvents picBaro As System.Windows.Forms.PictureBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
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
    Friend WithEvents diaOpenFile As System.Windows.Forms.OpenFileDialog

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    'Die Form überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Filled by issue 4 (main window code-behind).
    Public Sub ShowTimeCompare(ByVal TiDiff() As Long)
    End Sub
End Class
