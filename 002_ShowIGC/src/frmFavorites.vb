' Declares the favorites window's controls, its state fields and a binding to the external
' Validate routine, creates the controls in the constructor and releases the designer's component
' container on disposal.
Partial Public Class frmFavorites
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Binds to the Validate entry of ValiCon.dll; the DLL is loaded on first call, so a missing
    ''' DLL fails then rather than when the form is created, and the ByRef string lets the callee
    ''' write back into it.
    ''' </summary>
    Private Declare Function Vali Lib "ValiCon.dll" Alias "Validate" (ByRef Datei As String) As Byte

    'Wird vom Designer der Windows Form benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenuFav As System.Windows.Forms.MainMenu
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuHide As System.Windows.Forms.MenuItem
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabFav As System.Windows.Forms.TabPage
    Friend WithEvents TabFilter As System.Windows.Forms.TabPage
    Friend WithEvents lvTab As System.Windows.Forms.ListView
    Friend WithEvents lvIGC As System.Windows.Forms.ListView
    Friend WithEvents btnDeleteIGC As System.Windows.Forms.Button
    Friend WithEvents btnShowIGC As System.Windows.Forms.Button
    Friend WithEvents chkRef As System.Windows.Forms.CheckedListBox
    Friend WithEvents liFile As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkValiCon As System.Windows.Forms.CheckBox
    Friend WithEvents lblValiCon As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents coRefFPl As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

    Private Favo() As Favorite
    Private oFav() As Favorite
    Private nFav As Integer   'number of favorites
    ''' <summary>
    ''' Together with oFav, keeps the favorites as they were so they can be told apart from those
    ''' added by a folder load.
    ''' </summary>
    Private onFav As Integer   'original number of favorites (before reading all igc files from folder)
    Private diaOpenFile As New System.Windows.Forms.OpenFileDialog
    Private diaSaveFile As New System.Windows.Forms.SaveFileDialog
    Private LoadFolder As Boolean
    ''' <summary>
    ''' An upper bound of 2 gives three elements, indices 0 to 2, matching IGCNr below.
    ''' </summary>
    Private IGCItem(2) As ListViewItem
    Private IGCNr(2) As Integer
    Private LoadProt As String
    Private FilterProt As String
    Private RefMaking As Boolean
    Private RefFpl() As String
    Private RefDat As String
    Public Task As String
    Public AAminTime As String
    Private frmW As frmWatch
    ''' <summary>
    ''' Shared, so the value is common to every frmFavorites instance.
    ''' </summary>
    Friend Shared WatchOn As Boolean
    Private M247 As M24_7
    Private IGC_CSV As String
    Public BaLi As BadList
    Private TabFavCheck As TabPage
    Private FavCheck() As FavCheckFeld
    Private CSVID() As CSVID_Type
    Private PlaneIndices() As String

    Private Pts() As PointF
    Private OrigPts() As PointF
    Private calc As New Calcu

    ''' <summary>
    ''' Until InitializeComponent runs, the WithEvents control fields are Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Managed components are released only when disposing is True; the base call always runs.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
