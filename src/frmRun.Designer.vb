<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRun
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
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.cmdRun = New System.Windows.Forms.Button()
        Me.cboCoverWeight = New System.Windows.Forms.ComboBox()
        Me.txtMaskMinNumberSpecies = New System.Windows.Forms.MaskedTextBox()
        Me.cboSoortZoeken = New System.Windows.Forms.ComboBox()
        Me.cmdKiesInputFile = New System.Windows.Forms.Button()
        Me.cmdKiesOutPutFile = New System.Windows.Forms.Button()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.chkLogfile = New System.Windows.Forms.CheckBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.txtTest = New System.Windows.Forms.TextBox()
        Me.CmdSettings = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(321, 246)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(113, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Weight Species Cover"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(161, 245)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(137, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Minimum number of species"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(42, 245)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Search by "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(42, 191)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Path Output file"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(41, 137)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Path Input file"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(41, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Name company"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(41, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Name Researcher"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(42, 45)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(538, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Tag = "0"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(42, 99)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(538, 20)
        Me.TextBox2.TabIndex = 2
        Me.TextBox2.Tag = "1"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(42, 153)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(538, 20)
        Me.TextBox3.TabIndex = 18
        Me.TextBox3.TabStop = False
        Me.TextBox3.Tag = "2"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(42, 207)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(538, 20)
        Me.TextBox4.TabIndex = 19
        Me.TextBox4.TabStop = False
        Me.TextBox4.Tag = "3"
        '
        'cmdRun
        '
        Me.cmdRun.Location = New System.Drawing.Point(269, 312)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(62, 25)
        Me.cmdRun.TabIndex = 9
        Me.cmdRun.Text = "Run"
        Me.cmdRun.UseVisualStyleBackColor = True
        '
        'cboCoverWeight
        '
        Me.cboCoverWeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCoverWeight.FormattingEnabled = True
        Me.cboCoverWeight.Location = New System.Drawing.Point(324, 262)
        Me.cboCoverWeight.Name = "cboCoverWeight"
        Me.cboCoverWeight.Size = New System.Drawing.Size(213, 21)
        Me.cboCoverWeight.TabIndex = 8
        '
        'txtMaskMinNumberSpecies
        '
        Me.txtMaskMinNumberSpecies.Location = New System.Drawing.Point(164, 261)
        Me.txtMaskMinNumberSpecies.Mask = "0000"
        Me.txtMaskMinNumberSpecies.Name = "txtMaskMinNumberSpecies"
        Me.txtMaskMinNumberSpecies.Size = New System.Drawing.Size(43, 20)
        Me.txtMaskMinNumberSpecies.TabIndex = 7
        Me.txtMaskMinNumberSpecies.ValidatingType = GetType(Integer)
        '
        'cboSoortZoeken
        '
        Me.cboSoortZoeken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSoortZoeken.FormattingEnabled = True
        Me.cboSoortZoeken.Location = New System.Drawing.Point(42, 262)
        Me.cboSoortZoeken.Name = "cboSoortZoeken"
        Me.cboSoortZoeken.Size = New System.Drawing.Size(107, 21)
        Me.cboSoortZoeken.TabIndex = 6
        '
        'cmdKiesInputFile
        '
        Me.cmdKiesInputFile.Location = New System.Drawing.Point(580, 147)
        Me.cmdKiesInputFile.Name = "cmdKiesInputFile"
        Me.cmdKiesInputFile.Size = New System.Drawing.Size(53, 30)
        Me.cmdKiesInputFile.TabIndex = 4
        Me.cmdKiesInputFile.Text = "Browse"
        Me.cmdKiesInputFile.UseVisualStyleBackColor = True
        '
        'cmdKiesOutPutFile
        '
        Me.cmdKiesOutPutFile.Location = New System.Drawing.Point(580, 201)
        Me.cmdKiesOutPutFile.Name = "cmdKiesOutPutFile"
        Me.cmdKiesOutPutFile.Size = New System.Drawing.Size(53, 30)
        Me.cmdKiesOutPutFile.TabIndex = 5
        Me.cmdKiesOutPutFile.Text = "Browse"
        Me.cmdKiesOutPutFile.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'chkLogfile
        '
        Me.chkLogfile.AutoSize = True
        Me.chkLogfile.Location = New System.Drawing.Point(253, 12)
        Me.chkLogfile.Name = "chkLogfile"
        Me.chkLogfile.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkLogfile.Size = New System.Drawing.Size(149, 17)
        Me.chkLogfile.TabIndex = 20
        Me.chkLogfile.Text = "Extra information in Logfile"
        Me.chkLogfile.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(655, 21)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(206, 316)
        Me.ListBox1.TabIndex = 21
        '
        'txtTest
        '
        Me.txtTest.BackColor = System.Drawing.Color.White
        Me.txtTest.ForeColor = System.Drawing.Color.Red
        Me.txtTest.Location = New System.Drawing.Point(76, 9)
        Me.txtTest.Name = "txtTest"
        Me.txtTest.ReadOnly = True
        Me.txtTest.Size = New System.Drawing.Size(156, 20)
        Me.txtTest.TabIndex = 22
        Me.txtTest.Tag = "20"
        '
        'CmdSettings
        '
        Me.CmdSettings.Location = New System.Drawing.Point(399, 312)
        Me.CmdSettings.Name = "CmdSettings"
        Me.CmdSettings.Size = New System.Drawing.Size(85, 25)
        Me.CmdSettings.TabIndex = 23
        Me.CmdSettings.Text = "Save Settings"
        Me.CmdSettings.UseVisualStyleBackColor = True
        '
        'frmRun
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(896, 354)
        Me.Controls.Add(Me.CmdSettings)
        Me.Controls.Add(Me.txtTest)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.chkLogfile)
        Me.Controls.Add(Me.cmdKiesOutPutFile)
        Me.Controls.Add(Me.cmdKiesInputFile)
        Me.Controls.Add(Me.cboSoortZoeken)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.cboCoverWeight)
        Me.Controls.Add(Me.txtMaskMinNumberSpecies)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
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
        Me.Name = "frmRun"
        Me.Text = "Process Data"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents cmdRun As System.Windows.Forms.Button
    Friend WithEvents cboCoverWeight As System.Windows.Forms.ComboBox
    Friend WithEvents txtMaskMinNumberSpecies As System.Windows.Forms.MaskedTextBox
    Friend WithEvents cboSoortZoeken As System.Windows.Forms.ComboBox
    Friend WithEvents cmdKiesInputFile As System.Windows.Forms.Button
    Friend WithEvents cmdKiesOutPutFile As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents chkLogfile As System.Windows.Forms.CheckBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents txtTest As System.Windows.Forms.TextBox
    Friend WithEvents CmdSettings As System.Windows.Forms.Button
End Class
