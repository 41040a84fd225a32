Partial Class frmFavorites
    Inherits System.Windows.Forms.Form

    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents mnuSortPoints As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSortPilots As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlanes As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSort As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFiles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScoringManual As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCrashPoints As System.Windows.Forms.CheckBox
    Friend WithEvents chkCrashPenalty As System.Windows.Forms.CheckBox
    Friend WithEvents txtCrashPenalty As System.Windows.Forms.TextBox
    Friend WithEvents txtSuchen As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnuSBCResultsToCSV As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCondorScore As System.Windows.Forms.MenuItem
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtAvgPts As System.Windows.Forms.TextBox
    Friend WithEvents chkAvg As System.Windows.Forms.CheckBox
    Friend WithEvents txtAvg As System.Windows.Forms.TextBox
    Friend WithEvents lblFactor As System.Windows.Forms.Label
    Friend WithEvents picShowPoints As System.Windows.Forms.PictureBox
    Friend WithEvents btnShowPoints As System.Windows.Forms.Button
    Friend WithEvents lv247 As System.Windows.Forms.ListView
    Friend WithEvents TabFavControl As System.Windows.Forms.TabPage
    Friend WithEvents btnCloseFavControl As System.Windows.Forms.Button
    Friend WithEvents lvControl As System.Windows.Forms.ListView
    Friend WithEvents txtFileRaceID As System.Windows.Forms.TextBox
    Friend WithEvents btnRemoveCSV As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents btnResetControl As System.Windows.Forms.Button
    Friend WithEvents mnuSplit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMNSExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFTRtoIGC As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSplitClass As System.Windows.Forms.MenuItem
End Class
