' Runs a calculation on a chosen releve CSV file and keeps the run settings in step with the
' shared settings object objInstellingen. The constructor fills the combos and text boxes from
' objInstellingen, objPaden and objIndicatoren. cmdRun then copies the form values back into
' objInstellingen, validates them in Controleer, locks the controls and calls Run. The four text
' fields are found by their Tag through txtRun, and recVelden maps each field to its tag. Any
' later edit of a setting shows CmdSettings, which writes the settings to the ini file.
Option Compare Text
Imports System.ComponentModel

Public Class frmRun
    ''' <summary>
    ''' Number of tagged text fields (tags 0 to 3). The clearing and locking loops run over exactly
    ''' this many tags, so it must match the fields in recVelden.
    ''' </summary>
    Const constlngVeldAantal As Long = 4
    ''' <summary>
    ''' Stays True while the constructor fills the controls. Filling fires the change handlers, and
    ''' this flag keeps those handlers from showing CmdSettings at startup.
    ''' </summary>
    Dim blnNieuw As Boolean = True
    ''' <summary>
    ''' Each member holds the Tag value of one text box, not a value, and is passed to txtRun to
    ''' reach that box.
    ''' </summary>
    Private Structure VeldenStructure
        Dim NameResearcher As Long
        Dim NameCompany As Long
        Dim PathInputFile As Long
        Dim PathOutputFile As Long
    End Structure
    Private recVelden As VeldenStructure

    ''' <summary>
    ''' The order matters: the tag mapping must exist before the text boxes are addressed, and
    ''' blnNieuw is cleared only after all controls are filled.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Initieer()
        VulCoverWeightCombo()
        VulSoortSearchCombo()
        InitieerSchermElementen()
        VulSchermElementen()
        blnNieuw = False
    End Sub
    Private Sub cmdKiesInputFile_Click(sender As System.Object, e As System.EventArgs) Handles cmdKiesInputFile.Click
        ZoekInvoerFile()
    End Sub

    Private Sub cmdKiesOutPutFile_Click(sender As System.Object, e As System.EventArgs) Handles cmdKiesOutPutFile.Click
        BepaalUitvoerFile()
    End Sub

    Private Sub cmdRun_Click(sender As System.Object, e As System.EventArgs) Handles cmdRun.Click
        Dim strInputfile As String
        Dim strOutputfile As String
        Dim strLogfile As String
        Dim blnBewerkSoort As Boolean
        Dim blnFout As Boolean
        ' Index 0 is "Species name", as added in VulSoortSearchCombo, so True means the species
        ' are searched by name.
        blnBewerkSoort = (Me.cboSoortZoeken.SelectedIndex = 0)
        If Controleer() Then
            strInputfile = Trim(txtRun(recVelden.PathInputFile).Text)
            strOutputfile = Trim(txtRun(recVelden.PathOutputFile).Text)
            '========================================================================================================
            ' Bepaal naam logfile
            '========================================================================================================
            strLogfile = strOutputfile
            ' Takes everything before the last dot and appends "log.csv". For example,
            ' "C:\data\result.csv" gives "C:\data\result" & "log.csv" = "C:\data\resultlog.csv".
            strLogfile = Mid(strLogfile, 1, InStrRev(strLogfile, ".", -1, CompareMethod.Text) - 1) & "log.csv"
            ' Blocks input while Run works, and the controls are released again after it returns.
            ' The finished message appears only when blnFout is False after Run.
            RegelToegangSchermElementen(True)
            Cursor = Cursors.WaitCursor
            Run(strInputfile, strOutputfile, strLogfile, blnBewerkSoort, blnFout)
            RegelToegangSchermElementen(False)
            Cursor = Cursors.Arrow
            If Not blnFout Then
                MsgBox("Calculation on " & strInputfile & " finished")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the current form values into objInstellingen and writes the ini file. The button is
    ''' hidden again only when the write reports no error, so it stays visible after a failed save.
    ''' </summary>
    Private Sub CmdSettings_Click(sender As System.Object, e As System.EventArgs) Handles CmdSettings.Click
        Dim lngAantalOpties As Long
        Dim CoverWeightOpties As String() = New String(0) {}
        Dim CoverWeightValues As Long() = New Long(0) {}
        Dim i As Long
        Dim blnFout As Boolean
        '
        objInstellingen.LeverWeightOpties(lngAantalOpties, CoverWeightOpties, CoverWeightValues)
        blnFout = False
        With objInstellingen
            .NameResearcher = txtRun(recVelden.NameResearcher).Text
            .NameCompany = txtRun(recVelden.NameCompany).Text
            .MinimumNumberOfSpecies = objIndicatoren.WisSpaties(txtMaskMinNumberSpecies.Text)
            '
            For i = 0 To (lngAantalOpties - 1)
                ' Option Compare Text makes this match case-insensitive. If no option text
                ' matches, WeightSpeciesCover keeps its earlier value.
                If cboCoverWeight.SelectedItem = CoverWeightOpties(i) Then
                    .WeightSpeciesCover = CoverWeightValues(i)
                End If
            Next
            .SearchType = cboSoortZoeken.SelectedIndex
            .Logfile = chkLogfile.Checked
            '
            .SchrijfIniFile(blnFout)
            '
        End With
        '
        If Not blnFout Then CmdSettings.Visible = False
        '
    End Sub

    ''' <summary>
    ''' This handler and the next three share one effect: after construction, any edit of a setting
    ''' makes the save button visible.
    ''' </summary>
    Private Sub SettingTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox2.TextChanged, TextBox1.TextChanged
        BepaalZichtbaarheidSettingsKnop()
    End Sub

    ''' <summary>
    ''' KeyPress fires on every keystroke, even if the text ends up unchanged, so the button can
    ''' appear without a real change.
    ''' </summary>
    Private Sub txtMaskMinNumberSpecies_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtMaskMinNumberSpecies.KeyPress
        BepaalZichtbaarheidSettingsKnop()
    End Sub

    Private Sub cboCoverWeight_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboCoverWeight.SelectedIndexChanged
        BepaalZichtbaarheidSettingsKnop()
    End Sub

    Private Sub cboSoortZoeken_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboSoortZoeken.SelectedIndexChanged
        BepaalZichtbaarheidSettingsKnop()
    End Sub
    ''' <summary>
    ''' These tag values must equal the Tag properties set on the form's text boxes, or txtRun falls
    ''' back to TextBox1.
    ''' </summary>
    Private Sub Initieer()
        recVelden.NameResearcher = 0
        recVelden.NameCompany = 1
        recVelden.PathInputFile = 2
        recVelden.PathOutputFile = 3
    End Sub
    Private Sub VulCoverWeightCombo()
        '========================================================================================================
        ' 20 januari 2014
        ' Dynamisch maken van de weight opties
        ' Alleen de combobox vullen, er is nu nergens de array bekend met de coverdactoren maar indien aansluit
        ' bij object Instellingen of Hoofdform, is later onherstelbaar verwijderd.
        '
        ' 28 januari 2014.  Voer de nieuwe array in als output van de subroutine
        '========================================================================================================
        Dim lngAantalOpties As Long
        Dim CoverWeightOpties As String() = New String(0) {}
        Dim CoverWeightValues As Long() = New Long(0) {}
        Dim i As Long
        ' Fills the combo in the same order as the two arrays, so combo index i corresponds to
        ' CoverWeightValues(i).
        objInstellingen.LeverWeightOpties(lngAantalOpties, CoverWeightOpties, CoverWeightValues)
        With Me.cboCoverWeight
            '========================================================================================================
            ' Vul de combobox met de comboitems
            ' hier wordt hoofdform toegangsvariabele van objInstellingen dus zie vooraan de module
            '========================================================================================================
            For i = 0 To (lngAantalOpties - 1)
                .Items.Add(CoverWeightOpties(i))
            Next
            '========================================================================================================
            ' bepaal de juiste waarde van het Selectedindex
            '========================================================================================================
            For i = 0 To (lngAantalOpties - 1)
                ' Selects the option whose value equals the stored weight. If none matches,
                ' SelectedIndex stays -1, no option is read back and the stored weight stays.
                If CoverWeightValues(i) = objInstellingen.WeightSpeciesCover Then
                    .SelectedIndex = CInt(i)
                End If
            Next
        End With
    End Sub
    Private Sub VulSoortSearchCombo()
        Me.cboSoortZoeken.Items.Add("Species name")
        Me.cboSoortZoeken.Items.Add("Species number")
        ' SearchType is used directly as an index, so it must be 0 or 1 to match the two items
        ' added above.
        Me.cboSoortZoeken.SelectedIndex = objInstellingen.SearchType
    End Sub
    Private Sub InitieerSchermElementen()
        Dim i As Long
        Me.CmdSettings.Visible = False
        ' De TestBox is in het ontwerp uiterst links boven geplaatst en heeft tag waarde van 20
        ' op die manier is te vermijden dat uit een loop de eigenschap testbox wordt verwijderd.
        Me.txtTest.Text = "Testversie datum 7-8-2014"
        '==============================================================================================
        ' Maak de formelementen met tag 0 t/m 3 leeg
        '==============================================================================================
        For i = 0 To constlngVeldAantal - 1
            txtRun(i).Text = ""
        Next
        If objPaden.InvoerPad <> "" Then
            txtRun(recVelden.PathInputFile).Text = objPaden.InvoerPad
        End If
        If objPaden.UitvoerPad <> "" Then
            txtRun(recVelden.PathOutputFile).Text = objPaden.UitvoerPad
        End If
        ' Path boxes are read-only, so a path can only come from the file dialogs. The white
        ' BackColor keeps them from looking greyed out.
        txtRun(recVelden.PathInputFile).ReadOnly = True
        txtRun(recVelden.PathInputFile).BackColor = Color.White
        txtRun(recVelden.PathOutputFile).ReadOnly = True
        txtRun(recVelden.PathOutputFile).BackColor = Color.White
        txtRun(recVelden.NameCompany).MaxLength = 100
        txtRun(recVelden.NameResearcher).MaxLength = 100
    End Sub
    Private Sub VulSchermElementen()
        Dim i As Long
        txtRun(recVelden.NameResearcher).Text = objInstellingen.NameResearcher
        txtRun(recVelden.NameCompany).Text = objInstellingen.NameCompany
        txtMaskMinNumberSpecies.Text = objInstellingen.MinimumNumberOfSpecies
        chkLogfile.Checked = objInstellingen.Logfile
        With objIndicatoren
            ' Lists the indicator names in the order given by SortedName, for indexes 0 to
            ' NumberOfIndicatores - 1.
            For i = 0 To .NumberOfIndicatores - 1
                Me.ListBox1.Items.Add(.SortedName(i))
            Next
        End With
    End Sub
    Private Sub ZoekInvoerFile()
        '==============================================================================================
        ' Zoek het pad van de file met de te verwerken data en vul de invoer
        ' Wijzig eventueel de pad invoerpad ook in de properties object
        '==============================================================================================
        With OpenFileDialog
            .Title = "Choose an releve data (csv) file"
            ' The dialog starts from the last input path. The dialog result is not checked; only a
            ' non-empty FileName updates both the text box and objPaden.
            .FileName = objPaden.InvoerPad
            .Filter = "Input file releves (*.csv)|*.csv"
            .ShowDialog()
            If .FileName <> "" Then
                txtRun(recVelden.PathInputFile).Text = .FileName
                objPaden.InvoerPad = .FileName
            End If
        End With
    End Sub
    Private Sub BepaalUitvoerFile()
        With SaveFileDialog
            .Title = "Save result data (csv) file as"
            ' Works the same way as ZoekInvoerFile, but a FileName made only of spaces is ignored
            ' as well.
            .FileName = objPaden.UitvoerPad
            .Filter = "Output file (*.csv)|*.csv"
            .ShowDialog()
            If Trim(.FileName) <> "" Then
                txtRun(recVelden.PathOutputFile).Text = .FileName
                objPaden.UitvoerPad = .FileName
            End If
        End With
    End Sub

    ''' <summary>
    ''' The settings are copied into objInstellingen before any check, so they change in memory even
    ''' when validation fails. The form checks run only if objInstellingen.Controleer succeeds. They
    ''' stop at the first failure and show one message for it.
    ''' </summary>
    Private Function Controleer() As Boolean
        '========================================================================================================
        ' 20 januari 2014
        '
        ' Reden wijzigen is de optie om de cover factor te kunnen vervangen door waarden ongelijk 10
        ' Ingevoerd is een dynamische weergave en vulling obv de tabel met definities van gewichtfactoren
        ' Er wordt een array met AantalWeightopties gemaakt die geheel helpt om de WeightSpeciesCover te bepalen
        '------------------------------------------------------------
        'Correctie 28 januari  2014
        'De benodigde objecten AntalOpties, WeightOpties en WeightValuesOpties sturen naar de Subroutine
        'zodat die in Algemeen kunnen worden gebruikt bij het vullen van de Comboboxen op andere forms
        '
        '========================================================================================================
        Dim lngAantalOpties As Long
        Dim CoverWeightOpties As String() = New String(0) {}
        Dim CoverWeightValues As Long() = New Long(0) {}
        Dim i As Long
        '
        Controleer = False
        ' A failed read of the indicator file rules out any calculation, so the function returns
        ' False before the settings are touched.
        If objIndicatoren.FoutloosGelezen = False Then
            MsgBox("Calculation impossible, there were problems reading the Indicator file", MsgBoxStyle.Critical, "Run calculations")
            Exit Function
        End If
        objInstellingen.LeverWeightOpties(lngAantalOpties, CoverWeightOpties, CoverWeightValues)
        With objInstellingen
            .NameCompany = txtRun(recVelden.NameCompany).Text
            .NameResearcher = txtRun(recVelden.NameResearcher).Text
            .MinimumNumberOfSpecies = objIndicatoren.WisSpaties(txtMaskMinNumberSpecies.Text)
            ' Vul de values van WeightSpeciesCover. Deze wordt gebruikt bij het screenen
            For i = 0 To (lngAantalOpties - 1)
                If cboCoverWeight.SelectedItem = CoverWeightOpties(i) Then
                    .WeightSpeciesCover = CoverWeightValues(i)
                End If
            Next
            .SearchType = cboSoortZoeken.SelectedIndex
            .Logfile = chkLogfile.Checked
            Controleer = .Controleer()
        End With
        '
        If Controleer = True Then
            If Trim(txtRun(recVelden.PathInputFile).Text) = "" Then
                Controleer = False
                MsgBox("No Input path chosen", MsgBoxStyle.Exclamation)
            ElseIf Trim(txtRun(recVelden.PathOutputFile).Text) = "" Then
                Controleer = False
                MsgBox("No Output path chosen", MsgBoxStyle.Exclamation)
            ElseIf Trim(txtRun(recVelden.PathOutputFile).Text) = Trim(txtRun(recVelden.PathInputFile).Text) Then
                Controleer = False
                MsgBox("The Outputfile has the same name as the Inputfile", MsgBoxStyle.Exclamation)
            ElseIf Trim(txtRun(recVelden.NameResearcher).Text) = "" Then
                Controleer = False
                MsgBox("No name for the Researcher", MsgBoxStyle.Exclamation)
            ElseIf Trim(txtRun(recVelden.NameCompany).Text) = "" Then
                Controleer = False
                MsgBox("No Company name", MsgBoxStyle.Exclamation)
            End If
        End If
    End Function
    ''' <summary>
    ''' True locks the form: the text fields and combos are disabled and the three buttons are
    ''' hidden, not disabled. False restores them all.
    ''' </summary>
    Private Sub RegelToegangSchermElementen(blnBlokkeer As Boolean)
        Dim i As Long
        Dim blnToegang As Boolean
        ' Elementen worden g'enabled'
        blnToegang = Not blnBlokkeer
        '
        For i = 0 To constlngVeldAantal - 1
            txtRun(i).Enabled = blnToegang
        Next
        Me.cmdKiesInputFile.Visible = blnToegang
        Me.cmdKiesOutPutFile.Visible = blnToegang
        Me.cmdRun.Visible = blnToegang
        Me.cboCoverWeight.Enabled = blnToegang
        Me.cboSoortZoeken.Enabled = blnToegang
        Me.txtMaskMinNumberSpecies.Enabled = blnToegang
    End Sub
    Private Sub BepaalZichtbaarheidSettingsKnop()
        If Not blnNieuw Then
            Me.CmdSettings.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Searches only the form's direct controls and returns the first TextBox whose Tag equals
    ''' lngPlaats. The comparison is late-bound between the Tag object and the number. If no box
    ''' matches, TextBox1 is returned.
    ''' </summary>
    Private Function txtRun(lngPlaats As Long) As System.Windows.Forms.TextBox
        Dim myControl As Control
        txtRun = TextBox1
        For Each myControl In MyBase.Controls
            If TypeOf myControl Is TextBox Then
                If (myControl.Tag = lngPlaats) Then
                    txtRun = myControl
                    Exit For
                End If
            End If
        Next
    End Function
End Class
