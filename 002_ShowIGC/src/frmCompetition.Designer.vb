<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompetition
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents coWB As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents coTasks As System.Windows.Forms.ComboBox
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReadTask As System.Windows.Forms.MenuItem
    Friend WithEvents dsFluege As ShowIGC.dsFluege
    Friend WithEvents dgGrid As System.Windows.Forms.DataGrid
    Friend WithEvents mnuRemoveTask As System.Windows.Forms.MenuItem
    Friend WithEvents btnRedSelect As System.Windows.Forms.Button
    Friend WithEvents lblRed As System.Windows.Forms.Label
    Friend WithEvents btnRedRelease As System.Windows.Forms.Button
    Friend WithEvents btnShowTracks As System.Windows.Forms.Button
    Friend WithEvents lblBlue As System.Windows.Forms.Label
    Friend WithEvents btnBlueRelease As System.Windows.Forms.Button
    Friend WithEvents btnBlueSelect As System.Windows.Forms.Button
    Friend WithEvents btnGreenRelease As System.Windows.Forms.Button
    Friend WithEvents lblGreen As System.Windows.Forms.Label
    Friend WithEvents btnGreenSelect As System.Windows.Forms.Button
    Friend WithEvents lblTRRed As System.Windows.Forms.Label
    Friend WithEvents lblTrBlue As System.Windows.Forms.Label
    Friend WithEvents lblTrGreen As System.Windows.Forms.Label
    Friend WithEvents chkTPts As System.Windows.Forms.CheckBox
    Friend WithEvents paSelect As System.Windows.Forms.Panel
    Friend WithEvents dgTotPoints As System.Windows.Forms.DataGrid
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.coWB = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.coTasks = New System.Windows.Forms.ComboBox
        Me.MainMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuReadTask = New System.Windows.Forms.MenuItem
        Me.mnuRemoveTask = New System.Windows.Forms.MenuItem
        Me.dsFluege = New ShowIGC.dsFluege
        Me.dgGrid = New System.Windows.Forms.DataGrid
        Me.paSelect = New System.Windows.Forms.Panel
        Me.lblTrGreen = New System.Windows.Forms.Label
        Me.lblTrBlue = New System.Windows.Forms.Label
        Me.lblTRRed = New System.Windows.Forms.Label
        Me.btnGreenRelease = New System.Windows.Forms.Button
        Me.lblGreen = New System.Windows.Forms.Label
        Me.btnGreenSelect = New System.Windows.Forms.Button
        Me.btnBlueRelease = New System.Windows.Forms.Button
        Me.lblBlue = New System.Windows.Forms.Label
        Me.btnBlueSelect = New System.Windows.Forms.Button
        Me.btnShowTracks = New System.Windows.Forms.Button
        Me.btnRedRelease = New System.Windows.Forms.Button
        Me.lblRed = New System.Windows.Forms.Label
        Me.btnRedSelect = New System.Windows.Forms.Button
        Me.chkTPts = New System.Windows.Forms.CheckBox
        Me.dgTotPoints = New System.Windows.Forms.DataGrid
        CType(Me.dsFluege, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.paSelect.SuspendLayout()
        CType(Me.dgTotPoints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Competition:"
        '
        'coWB
        '
        Me.coWB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coWB.Location = New System.Drawing.Point(79, 9)
        Me.coWB.Name = "coWB"
        Me.coWB.Size = New System.Drawing.Size(740, 21)
        Me.coWB.Sorted = True
        Me.coWB.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(36, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Task:"
        '
        'coTasks
        '
        Me.coTasks.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coTasks.Location = New System.Drawing.Point(78, 36)
        Me.coTasks.Name = "coTasks"
        Me.coTasks.Size = New System.Drawing.Size(128, 21)
        Me.coTasks.TabIndex = 3
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReadTask, Me.mnuRemoveTask})
        Me.MenuItem1.Text = "Daten"
        '
        'mnuReadTask
        '
        Me.mnuReadTask.Index = 0
        Me.mnuReadTask.Text = "Read all flights in selected task"
        '
        'mnuRemoveTask
        '
        Me.mnuRemoveTask.Index = 1
        Me.mnuRemoveTask.Text = "Remove all flights of selected task"
        '
        'dsFluege
        '
        Me.dsFluege.DataSetName = "dsFluege"
        Me.dsFluege.Locale = New System.Globalization.CultureInfo("de-DE")
        Me.dsFluege.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'dgGrid
        '
        Me.dgGrid.CaptionVisible = False
        Me.dgGrid.DataMember = ""
        Me.dgGrid.DataSource = Me.dsFluege.tbFluege
        Me.dgGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgGrid.Location = New System.Drawing.Point(25, 83)
        Me.dgGrid.Name = "dgGrid"
        Me.dgGrid.ReadOnly = True
        Me.dgGrid.Size = New System.Drawing.Size(797, 339)
        Me.dgGrid.TabIndex = 4
        '
        'paSelect
        '
        Me.paSelect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.paSelect.Controls.Add(Me.lblTrGreen)
        Me.paSelect.Controls.Add(Me.lblTrBlue)
        Me.paSelect.Controls.Add(Me.lblTRRed)
        Me.paSelect.Controls.Add(Me.btnGreenRelease)
        Me.paSelect.Controls.Add(Me.lblGreen)
        Me.paSelect.Controls.Add(Me.btnGreenSelect)
        Me.paSelect.Controls.Add(Me.btnBlueRelease)
        Me.paSelect.Controls.Add(Me.lblBlue)
        Me.paSelect.Controls.Add(Me.btnBlueSelect)
        Me.paSelect.Controls.Add(Me.btnShowTracks)
        Me.paSelect.Controls.Add(Me.btnRedRelease)
        Me.paSelect.Controls.Add(Me.lblRed)
        Me.paSelect.Controls.Add(Me.btnRedSelect)
        Me.paSelect.Location = New System.Drawing.Point(6, 432)
        Me.paSelect.Name = "paSelect"
        Me.paSelect.Size = New System.Drawing.Size(821, 73)
        Me.paSelect.TabIndex = 5
        '
        'lblTrGreen
        '
        Me.lblTrGreen.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTrGreen.Location = New System.Drawing.Point(452, 41)
        Me.lblTrGreen.Name = "lblTrGreen"
        Me.lblTrGreen.Size = New System.Drawing.Size(164, 22)
        Me.lblTrGreen.TabIndex = 12
        Me.lblTrGreen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTrBlue
        '
        Me.lblTrBlue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTrBlue.Location = New System.Drawing.Point(247, 41)
        Me.lblTrBlue.Name = "lblTrBlue"
        Me.lblTrBlue.Size = New System.Drawing.Size(164, 22)
        Me.lblTrBlue.TabIndex = 11
        Me.lblTrBlue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTRRed
        '
        Me.lblTRRed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTRRed.Location = New System.Drawing.Point(38, 41)
        Me.lblTRRed.Name = "lblTRRed"
        Me.lblTRRed.Size = New System.Drawing.Size(164, 22)
        Me.lblTRRed.TabIndex = 10
        Me.lblTRRed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnGreenRelease
        '
        Me.btnGreenRelease.Location = New System.Drawing.Point(558, 9)
        Me.btnGreenRelease.Name = "btnGreenRelease"
        Me.btnGreenRelease.Size = New System.Drawing.Size(57, 23)
        Me.btnGreenRelease.TabIndex = 9
        Me.btnGreenRelease.Text = "Release"
        '
        'lblGreen
        '
        Me.lblGreen.BackColor = System.Drawing.Color.Green
        Me.lblGreen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGreen.ForeColor = System.Drawing.Color.White
        Me.lblGreen.Location = New System.Drawing.Point(515, 9)
        Me.lblGreen.Name = "lblGreen"
        Me.lblGreen.Size = New System.Drawing.Size(37, 21)
        Me.lblGreen.TabIndex = 8
        Me.lblGreen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnGreenSelect
        '
        Me.btnGreenSelect.Location = New System.Drawing.Point(452, 9)
        Me.btnGreenSelect.Name = "btnGreenSelect"
        Me.btnGreenSelect.Size = New System.Drawing.Size(57, 23)
        Me.btnGreenSelect.TabIndex = 7
        Me.btnGreenSelect.Text = "Select"
        '
        'btnBlueRelease
        '
        Me.btnBlueRelease.Location = New System.Drawing.Point(352, 9)
        Me.btnBlueRelease.Name = "btnBlueRelease"
        Me.btnBlueRelease.Size = New System.Drawing.Size(57, 23)
        Me.btnBlueRelease.TabIndex = 6
        Me.btnBlueRelease.Text = "Release"
        '
        'lblBlue
        '
        Me.lblBlue.BackColor = System.Drawing.Color.Blue
        Me.lblBlue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBlue.ForeColor = System.Drawing.Color.White
        Me.lblBlue.Location = New System.Drawing.Point(309, 9)
        Me.lblBlue.Name = "lblBlue"
        Me.lblBlue.Size = New System.Drawing.Size(37, 21)
        Me.lblBlue.TabIndex = 5
        Me.lblBlue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnBlueSelect
        '
        Me.btnBlueSelect.Location = New System.Drawing.Point(246, 9)
        Me.btnBlueSelect.Name = "btnBlueSelect"
        Me.btnBlueSelect.Size = New System.Drawing.Size(57, 23)
        Me.btnBlueSelect.TabIndex = 4
        Me.btnBlueSelect.Text = "Select"
        '
        'btnShowTracks
        '
        Me.btnShowTracks.Location = New System.Drawing.Point(718, 10)
        Me.btnShowTracks.Name = "btnShowTracks"
        Me.btnShowTracks.Size = New System.Drawing.Size(80, 23)
        Me.btnShowTracks.TabIndex = 3
        Me.btnShowTracks.Text = "Show Tracks"
        '
        'btnRedRelease
        '
        Me.btnRedRelease.Location = New System.Drawing.Point(143, 8)
        Me.btnRedRelease.Name = "btnRedRelease"
        Me.btnRedRelease.Size = New System.Drawing.Size(57, 23)
        Me.btnRedRelease.TabIndex = 2
        Me.btnRedRelease.Text = "Release"
        '
        'lblRed
        '
        Me.lblRed.BackColor = System.Drawing.Color.Red
        Me.lblRed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRed.ForeColor = System.Drawing.Color.White
        Me.lblRed.Location = New System.Drawing.Point(100, 8)
        Me.lblRed.Name = "lblRed"
        Me.lblRed.Size = New System.Drawing.Size(37, 21)
        Me.lblRed.TabIndex = 1
        Me.lblRed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnRedSelect
        '
        Me.btnRedSelect.Location = New System.Drawing.Point(37, 8)
        Me.btnRedSelect.Name = "btnRedSelect"
        Me.btnRedSelect.Size = New System.Drawing.Size(57, 23)
        Me.btnRedSelect.TabIndex = 0
        Me.btnRedSelect.Text = "Select"
        '
        'chkTPts
        '
        Me.chkTPts.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTPts.Location = New System.Drawing.Point(223, 38)
        Me.chkTPts.Name = "chkTPts"
        Me.chkTPts.Size = New System.Drawing.Size(96, 21)
        Me.chkTPts.TabIndex = 6
        Me.chkTPts.Text = "Total Points:"
        '
        'dgTotPoints
        '
        Me.dgTotPoints.CaptionVisible = False
        Me.dgTotPoints.DataMember = ""
        Me.dgTotPoints.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgTotPoints.Location = New System.Drawing.Point(186, 85)
        Me.dgTotPoints.Name = "dgTotPoints"
        Me.dgTotPoints.ReadOnly = True
        Me.dgTotPoints.Size = New System.Drawing.Size(490, 337)
        Me.dgTotPoints.TabIndex = 7
        Me.dgTotPoints.Visible = False
        '
        'frmCompetition
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(836, 529)
        Me.Controls.Add(Me.dgTotPoints)
        Me.Controls.Add(Me.chkTPts)
        Me.Controls.Add(Me.paSelect)
        Me.Controls.Add(Me.dgGrid)
        Me.Controls.Add(Me.coTasks)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.coWB)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu
        Me.MinimizeBox = False
        Me.Name = "frmCompetition"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Competition"
        CType(Me.dsFluege, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.paSelect.ResumeLayout(False)
        CType(Me.dgTotPoints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
