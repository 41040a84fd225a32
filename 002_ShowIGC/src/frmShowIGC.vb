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
End Class
