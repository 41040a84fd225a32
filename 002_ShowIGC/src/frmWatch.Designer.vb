<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWatch
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtHTMComment = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.chkHTM = New System.Windows.Forms.CheckBox
        Me.chkPen = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.nudPenalty = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.nudMaxTry = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.chk247 = New System.Windows.Forms.CheckBox
        Me.chkSkyrace = New System.Windows.Forms.CheckBox
        Me.txtWindowName = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtCSV = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtInterval = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnFolder = New System.Windows.Forms.Button
        Me.lblFolder = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.optWatchOff = New System.Windows.Forms.RadioButton
        Me.optWatchOn = New System.Windows.Forms.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.SaveFolder = New System.Windows.Forms.SaveFileDialog
        Me.liSettings = New System.Windows.Forms.ListBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnChange = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtStartTime = New System.Windows.Forms.TextBox
        Me.txtFinishTime = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.chkStartTime = New System.Windows.Forms.CheckBox
        Me.chkFinishTime = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudPenalty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMaxTry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtHTMComment)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.chkHTM)
        Me.GroupBox1.Controls.Add(Me.chkPen)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.nudPenalty)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.nudMaxTry)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.chk247)
        Me.GroupBox1.Controls.Add(Me.chkSkyrace)
        Me.GroupBox1.Controls.Add(Me.txtWindowName)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtCSV)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtInterval)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btnFolder)
        Me.GroupBox1.Controls.Add(Me.lblFolder)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.optWatchOff)
        Me.GroupBox1.Controls.Add(Me.optWatchOn)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 158)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(464, 295)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'txtHTMComment
        '
        Me.txtHTMComment.Location = New System.Drawing.Point(18, 253)
        Me.txtHTMComment.Name = "txtHTMComment"
        Me.txtHTMComment.Size = New System.Drawing.Size(427, 20)
        Me.txtHTMComment.TabIndex = 29
        Me.txtHTMComment.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(17, 237)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(78, 13)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "HTM Comment"
        '
        'chkHTM
        '
        Me.chkHTM.AutoSize = True
        Me.chkHTM.Location = New System.Drawing.Point(237, 202)
        Me.chkHTM.Name = "chkHTM"
        Me.chkHTM.Size = New System.Drawing.Size(103, 17)
        Me.chkHTM.TabIndex = 27
        Me.chkHTM.Text = "Create HTM File"
        Me.chkHTM.UseVisualStyleBackColor = True
        '
        'chkPen
        '
        Me.chkPen.AutoSize = True
        Me.chkPen.Location = New System.Drawing.Point(237, 63)
        Me.chkPen.Name = "chkPen"
        Me.chkPen.Size = New System.Drawing.Size(15, 14)
        Me.chkPen.TabIndex = 26
        Me.chkPen.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(396, 63)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 13)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "sec"
        '
        'nudPenalty
        '
        Me.nudPenalty.Location = New System.Drawing.Point(337, 61)
        Me.nudPenalty.Name = "nudPenalty"
        Me.nudPenalty.Size = New System.Drawing.Size(50, 20)
        Me.nudPenalty.TabIndex = 24
        Me.nudPenalty.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudPenalty.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(258, 64)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(73, 13)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Penalty: 1P = "
        '
        'nudMaxTry
        '
        Me.nudMaxTry.Location = New System.Drawing.Point(165, 59)
        Me.nudMaxTry.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudMaxTry.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMaxTry.Name = "nudMaxTry"
        Me.nudMaxTry.Size = New System.Drawing.Size(40, 20)
        Me.nudMaxTry.TabIndex = 22
        Me.nudMaxTry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudMaxTry.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(118, 60)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "MaxTry:"
        '
        'chk247
        '
        Me.chk247.Location = New System.Drawing.Point(12, 60)
        Me.chk247.Name = "chk247"
        Me.chk247.Size = New System.Drawing.Size(92, 17)
        Me.chk247.TabIndex = 20
        Me.chk247.Text = "Modus 24/7"
        '
        'chkSkyrace
        '
        Me.chkSkyrace.Location = New System.Drawing.Point(237, 30)
        Me.chkSkyrace.Name = "chkSkyrace"
        Me.chkSkyrace.Size = New System.Drawing.Size(81, 17)
        Me.chkSkyrace.TabIndex = 19
        Me.chkSkyrace.Text = "Classes"
        '
        'txtWindowName
        '
        Me.txtWindowName.Location = New System.Drawing.Point(102, 92)
        Me.txtWindowName.Name = "txtWindowName"
        Me.txtWindowName.Size = New System.Drawing.Size(308, 20)
        Me.txtWindowName.TabIndex = 18
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Window Name:"
        '
        'txtCSV
        '
        Me.txtCSV.Location = New System.Drawing.Point(124, 163)
        Me.txtCSV.Name = "txtCSV"
        Me.txtCSV.Size = New System.Drawing.Size(288, 20)
        Me.txtCSV.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(14, 163)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 17)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Name of Result File:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(151, 203)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "seconds"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtInterval
        '
        Me.txtInterval.Location = New System.Drawing.Point(67, 200)
        Me.txtInterval.Name = "txtInterval"
        Me.txtInterval.Size = New System.Drawing.Size(75, 20)
        Me.txtInterval.TabIndex = 13
        Me.txtInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 199)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Interval:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(11, 133)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 17)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Folder:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnFolder
        '
        Me.btnFolder.Location = New System.Drawing.Point(420, 130)
        Me.btnFolder.Name = "btnFolder"
        Me.btnFolder.Size = New System.Drawing.Size(38, 20)
        Me.btnFolder.TabIndex = 10
        Me.btnFolder.Text = "..."
        '
        'lblFolder
        '
        Me.lblFolder.BackColor = System.Drawing.Color.White
        Me.lblFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFolder.Location = New System.Drawing.Point(64, 129)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(346, 22)
        Me.lblFolder.TabIndex = 9
        Me.lblFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Watch:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optWatchOff
        '
        Me.optWatchOff.Checked = True
        Me.optWatchOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWatchOff.Location = New System.Drawing.Point(138, 27)
        Me.optWatchOff.Name = "optWatchOff"
        Me.optWatchOff.Size = New System.Drawing.Size(46, 17)
        Me.optWatchOff.TabIndex = 6
        Me.optWatchOff.TabStop = True
        Me.optWatchOff.Text = "Off"
        '
        'optWatchOn
        '
        Me.optWatchOn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWatchOn.Location = New System.Drawing.Point(78, 27)
        Me.optWatchOn.Name = "optWatchOn"
        Me.optWatchOn.Size = New System.Drawing.Size(45, 17)
        Me.optWatchOn.TabIndex = 5
        Me.optWatchOn.Text = "On"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(38, 529)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(122, 28)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(316, 527)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(122, 28)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        '
        'SaveFolder
        '
        Me.SaveFolder.FileName = "Dummy"
        '
        'liSettings
        '
        Me.liSettings.Location = New System.Drawing.Point(18, 26)
        Me.liSettings.Name = "liSettings"
        Me.liSettings.Size = New System.Drawing.Size(296, 121)
        Me.liSettings.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Setting list"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(321, 4)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(158, 40)
        Me.btnAdd.TabIndex = 10
        Me.btnAdd.Text = "Add to Setting List"
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(321, 103)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(158, 40)
        Me.btnRemove.TabIndex = 11
        Me.btnRemove.Text = "Remove from Setting List"
        '
        'btnChange
        '
        Me.btnChange.Location = New System.Drawing.Point(321, 53)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(158, 40)
        Me.btnChange.TabIndex = 12
        Me.btnChange.Text = "Save Changed Item"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(48, 485)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Start Time:"
        '
        'txtStartTime
        '
        Me.txtStartTime.Location = New System.Drawing.Point(116, 484)
        Me.txtStartTime.Name = "txtStartTime"
        Me.txtStartTime.Size = New System.Drawing.Size(116, 20)
        Me.txtStartTime.TabIndex = 14
        Me.txtStartTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFinishTime
        '
        Me.txtFinishTime.Location = New System.Drawing.Point(360, 487)
        Me.txtFinishTime.Name = "txtFinishTime"
        Me.txtFinishTime.Size = New System.Drawing.Size(119, 20)
        Me.txtFinishTime.TabIndex = 16
        Me.txtFinishTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(292, 488)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(63, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Finish Time:"
        '
        'chkStartTime
        '
        Me.chkStartTime.Location = New System.Drawing.Point(19, 486)
        Me.chkStartTime.Name = "chkStartTime"
        Me.chkStartTime.Size = New System.Drawing.Size(15, 14)
        Me.chkStartTime.TabIndex = 17
        '
        'chkFinishTime
        '
        Me.chkFinishTime.Location = New System.Drawing.Point(259, 489)
        Me.chkFinishTime.Name = "chkFinishTime"
        Me.chkFinishTime.Size = New System.Drawing.Size(17, 14)
        Me.chkFinishTime.TabIndex = 18
        Me.chkFinishTime.Text = "CheckBox2"
        '
        'frmWatch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(493, 582)
        Me.Controls.Add(Me.chkFinishTime)
        Me.Controls.Add(Me.chkStartTime)
        Me.Controls.Add(Me.txtFinishTime)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtStartTime)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.liSettings)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWatch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Watch"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nudPenalty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMaxTry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optWatchOn As System.Windows.Forms.RadioButton
    Friend WithEvents optWatchOff As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents btnFolder As System.Windows.Forms.Button
    Friend WithEvents SaveFolder As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCSV As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtWindowName As System.Windows.Forms.TextBox
    Friend WithEvents liSettings As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtStartTime As System.Windows.Forms.TextBox
    Friend WithEvents txtFinishTime As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkStartTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkFinishTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkSkyrace As System.Windows.Forms.CheckBox
    Friend WithEvents chk247 As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents nudMaxTry As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nudPenalty As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkPen As System.Windows.Forms.CheckBox
    Friend WithEvents txtHTMComment As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkHTM As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
