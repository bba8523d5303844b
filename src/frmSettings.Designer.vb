<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.cboDelimiterIndicatorFiles = New System.Windows.Forms.ComboBox
        Me.cboDecimalIndicatorfiles = New System.Windows.Forms.ComboBox
        Me.cboDelimiterInputFile = New System.Windows.Forms.ComboBox
        Me.cboDelimiterOutputFile = New System.Windows.Forms.ComboBox
        Me.cboDecimalOutputFile = New System.Windows.Forms.ComboBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.txtMaskMinNumberSpecies = New System.Windows.Forms.MaskedTextBox
        Me.cboCoverWeight = New System.Windows.Forms.ComboBox
        Me.cmdSave = New System.Windows.Forms.Button
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.cboDecimalInputFile = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.cboSoortZoeken = New System.Windows.Forms.ComboBox
        Me.chkLogfile = New System.Windows.Forms.CheckBox
        Me.cmdExit = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(342, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Delimiter indicator file"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(499, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Decimal indicator file"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(34, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Delimiter input data file"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(34, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Delimiter Output  file"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(191, 77)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Decimal Output file"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(34, 294)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(118, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Path CYNORIO Indicator file"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(31, 131)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Name company"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(31, 187)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(93, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Name Researcher"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(140, 243)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(137, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Minimum number of species"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(289, 243)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(113, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Weight Species Cover"
        '
        'cboDelimiterIndicatorFiles
        '
        Me.cboDelimiterIndicatorFiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelimiterIndicatorFiles.FormattingEnabled = True
        Me.cboDelimiterIndicatorFiles.Location = New System.Drawing.Point(342, 94)
        Me.cboDelimiterIndicatorFiles.Name = "cboDelimiterIndicatorFiles"
        Me.cboDelimiterIndicatorFiles.Size = New System.Drawing.Size(116, 21)
        Me.cboDelimiterIndicatorFiles.TabIndex = 0
        '
        'cboDecimalIndicatorfiles
        '
        Me.cboDecimalIndicatorfiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDecimalIndicatorfiles.FormattingEnabled = True
        Me.cboDecimalIndicatorfiles.Location = New System.Drawing.Point(499, 94)
        Me.cboDecimalIndicatorfiles.Name = "cboDecimalIndicatorfiles"
        Me.cboDecimalIndicatorfiles.Size = New System.Drawing.Size(116, 21)
        Me.cboDecimalIndicatorfiles.TabIndex = 1
        '
        'cboDelimiterInputFile
        '
        Me.cboDelimiterInputFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelimiterInputFile.FormattingEnabled = True
        Me.cboDelimiterInputFile.Location = New System.Drawing.Point(34, 38)
        Me.cboDelimiterInputFile.Name = "cboDelimiterInputFile"
        Me.cboDelimiterInputFile.Size = New System.Drawing.Size(116, 21)
        Me.cboDelimiterInputFile.TabIndex = 2
        '
        'cboDelimiterOutputFile
        '
        Me.cboDelimiterOutputFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDelimiterOutputFile.FormattingEnabled = True
        Me.cboDelimiterOutputFile.Location = New System.Drawing.Point(34, 93)
        Me.cboDelimiterOutputFile.Name = "cboDelimiterOutputFile"
        Me.cboDelimiterOutputFile.Size = New System.Drawing.Size(116, 21)
        Me.cboDelimiterOutputFile.TabIndex = 4
        '
        'cboDecimalOutputFile
        '
        Me.cboDecimalOutputFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDecimalOutputFile.FormattingEnabled = True
        Me.cboDecimalOutputFile.Location = New System.Drawing.Point(191, 93)
        Me.cboDecimalOutputFile.Name = "cboDecimalOutputFile"
        Me.cboDecimalOutputFile.Size = New System.Drawing.Size(116, 21)
        Me.cboDecimalOutputFile.TabIndex = 5
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(34, 310)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(538, 20)
        Me.TextBox1.TabIndex = 15
        Me.TextBox1.Tag = "0"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(569, 304)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(53, 30)
        Me.cmdBrowse.TabIndex = 6
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(31, 149)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(566, 20)
        Me.TextBox2.TabIndex = 7
        Me.TextBox2.Tag = "1"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(31, 205)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(566, 20)
        Me.TextBox3.TabIndex = 8
        Me.TextBox3.Tag = "2"
        '
        'txtMaskMinNumberSpecies
        '
        Me.txtMaskMinNumberSpecies.Location = New System.Drawing.Point(140, 260)
        Me.txtMaskMinNumberSpecies.Mask = "0000"
        Me.txtMaskMinNumberSpecies.Name = "txtMaskMinNumberSpecies"
        Me.txtMaskMinNumberSpecies.Size = New System.Drawing.Size(40, 20)
        Me.txtMaskMinNumberSpecies.TabIndex = 10
        Me.txtMaskMinNumberSpecies.ValidatingType = GetType(Integer)
        '
        'cboCoverWeight
        '
        Me.cboCoverWeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCoverWeight.FormattingEnabled = True
        Me.cboCoverWeight.Location = New System.Drawing.Point(292, 259)
        Me.cboCoverWeight.Name = "cboCoverWeight"
        Me.cboCoverWeight.Size = New System.Drawing.Size(213, 21)
        Me.cboCoverWeight.TabIndex = 11
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(188, 336)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(62, 25)
        Me.cmdSave.TabIndex = 10
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'cboDecimalInputFile
        '
        Me.cboDecimalInputFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDecimalInputFile.FormattingEnabled = True
        Me.cboDecimalInputFile.Location = New System.Drawing.Point(188, 37)
        Me.cboDecimalInputFile.Name = "cboDecimalInputFile"
        Me.cboDecimalInputFile.Size = New System.Drawing.Size(116, 21)
        Me.cboDecimalInputFile.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(188, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 13)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "Decimal Input file"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(28, 243)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 13)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "Search By"
        '
        'cboSoortZoeken
        '
        Me.cboSoortZoeken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSoortZoeken.FormattingEnabled = True
        Me.cboSoortZoeken.Location = New System.Drawing.Point(31, 260)
        Me.cboSoortZoeken.Name = "cboSoortZoeken"
        Me.cboSoortZoeken.Size = New System.Drawing.Size(101, 21)
        Me.cboSoortZoeken.TabIndex = 9
        '
        'chkLogfile
        '
        Me.chkLogfile.AutoSize = True
        Me.chkLogfile.Location = New System.Drawing.Point(412, 37)
        Me.chkLogfile.Name = "chkLogfile"
        Me.chkLogfile.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkLogfile.Size = New System.Drawing.Size(149, 17)
        Me.chkLogfile.TabIndex = 18
        Me.chkLogfile.Text = "Extra information in Logfile"
        Me.chkLogfile.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(324, 336)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(62, 25)
        Me.cmdExit.TabIndex = 19
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(654, 392)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.chkLogfile)
        Me.Controls.Add(Me.cboSoortZoeken)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cboDecimalInputFile)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cboCoverWeight)
        Me.Controls.Add(Me.txtMaskMinNumberSpecies)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.cboDecimalOutputFile)
        Me.Controls.Add(Me.cboDelimiterOutputFile)
        Me.Controls.Add(Me.cboDelimiterInputFile)
        Me.Controls.Add(Me.cboDecimalIndicatorfiles)
        Me.Controls.Add(Me.cboDelimiterIndicatorFiles)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.Text = "Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboDelimiterIndicatorFiles As System.Windows.Forms.ComboBox
    Friend WithEvents cboDecimalIndicatorfiles As System.Windows.Forms.ComboBox
    Friend WithEvents cboDelimiterInputFile As System.Windows.Forms.ComboBox
    Friend WithEvents cboDelimiterOutputFile As System.Windows.Forms.ComboBox
    Friend WithEvents cboDecimalOutputFile As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents txtMaskMinNumberSpecies As System.Windows.Forms.MaskedTextBox
    Friend WithEvents cboCoverWeight As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cboDecimalInputFile As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboSoortZoeken As System.Windows.Forms.ComboBox
    Friend WithEvents chkLogfile As System.Windows.Forms.CheckBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button
End Class
