<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTeamFlight
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtInterval = New System.Windows.Forms.TextBox
        Me.btnFiles = New System.Windows.Forms.Button
        Me.btnCompare = New System.Windows.Forms.Button
        Me.liFiles = New System.Windows.Forms.ListBox
        Me.lvTeam = New System.Windows.Forms.ListView
        Me.diaOpen = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Interval (s):"
        '
        'txtInterval
        '
        Me.txtInterval.Location = New System.Drawing.Point(88, 12)
        Me.txtInterval.Name = "txtInterval"
        Me.txtInterval.Size = New System.Drawing.Size(50, 20)
        Me.txtInterval.TabIndex = 1
        Me.txtInterval.Text = "60"
        Me.txtInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnFiles
        '
        Me.btnFiles.Location = New System.Drawing.Point(156, 11)
        Me.btnFiles.Name = "btnFiles"
        Me.btnFiles.Size = New System.Drawing.Size(88, 22)
        Me.btnFiles.TabIndex = 2
        Me.btnFiles.Text = "IGC Files..."
        '
        'btnCompare
        '
        Me.btnCompare.Location = New System.Drawing.Point(256, 11)
        Me.btnCompare.Name = "btnCompare"
        Me.btnCompare.Size = New System.Drawing.Size(88, 22)
        Me.btnCompare.TabIndex = 3
        Me.btnCompare.Text = "Compare"
        '
        'liFiles
        '
        Me.liFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.liFiles.HorizontalScrollbar = True
        Me.liFiles.Location = New System.Drawing.Point(12, 44)
        Me.liFiles.Name = "liFiles"
        Me.liFiles.Size = New System.Drawing.Size(160, 342)
        Me.liFiles.TabIndex = 4
        '
        'lvTeam
        '
        Me.lvTeam.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvTeam.FullRowSelect = True
        Me.lvTeam.GridLines = True
        Me.lvTeam.Location = New System.Drawing.Point(184, 44)
        Me.lvTeam.Name = "lvTeam"
        Me.lvTeam.Size = New System.Drawing.Size(496, 344)
        Me.lvTeam.TabIndex = 5
        Me.lvTeam.View = System.Windows.Forms.View.Details
        '
        'diaOpen
        '
        Me.diaOpen.Filter = "IGC|*.igc"
        Me.diaOpen.Multiselect = True
        Me.diaOpen.Title = "IGC Files"
        '
        'frmTeamFlight
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(692, 400)
        Me.Controls.Add(Me.lvTeam)
        Me.Controls.Add(Me.liFiles)
        Me.Controls.Add(Me.btnCompare)
        Me.Controls.Add(Me.btnFiles)
        Me.Controls.Add(Me.txtInterval)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmTeamFlight"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Teamflight"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtInterval As System.Windows.Forms.TextBox
    Friend WithEvents btnFiles As System.Windows.Forms.Button
    Friend WithEvents btnCompare As System.Windows.Forms.Button
    Friend WithEvents liFiles As System.Windows.Forms.ListBox
    Friend WithEvents lvTeam As System.Windows.Forms.ListView
    Friend WithEvents diaOpen As System.Windows.Forms.OpenFileDialog
End Class
