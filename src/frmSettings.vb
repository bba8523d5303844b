' Lets the user view and edit program settings on a working copy of the shared settings object.
' The form saves them back only after validation. Initieer fills every control from that copy and
' then clears the unsaved-changes flag. The change handlers set that flag again, and FormClosing
' checks it to ask before discarding edits. On Save, SchrijfNaarObject copies the controls into
' the copy; Controleer, KopieerNaar and SchrijfIniFile then run in that order. Option Compare Text
' makes every string comparison here ignore case, including the combo matching.
Option Compare Text

Public Class frmSettings

#Region "Variabelen"
    ''' <summary>
    ''' Number of text boxes tagged 0 to 2 that txtSetting reaches, one per field in
    ''' VeldenStructure.
    ''' </summary>
    Private Const constlngVeldAantal As Long = 3

    ''' <summary>
    ''' Filling the controls raises the change handlers, so the flag is cleared again at the end of
    ''' loading.
    ''' </summary>
    Private blnVeranderd As Boolean ' True als instellingen zijn veranderd

    ''' <summary>
    ''' Holds the Tag value of each text box, which txtSetting uses to find the control for a field.
    ''' </summary>
    Private recVelden As VeldenStructure

    ' ##SUMMARY Structure die bevat welke velden getoond moeten worden
    ' ##REMARKS De velden worden vantevoren geselecteerd
    Private Structure VeldenStructure
        Public PathCYNORIOIndicatorFile As Long
        Public NameCompany As Long
        Public NameResearcher As Long
    End Structure

    ''' <summary>
    ''' Edits stay in this copy until Save copies it into objInstellingen, so Exit without saving
    ''' leaves the shared settings unchanged.
    ''' </summary>
    Private objInstel As New Instellingen ' Variable met de instellingen voor het formulier zelf

#End Region

#Region "Initialisatie"

    ''' <summary>
    ''' InitializeComponent must run first because Initieer adds items to and reads controls that it
    ''' creates.
    ''' </summary>
    Public Sub New()

        ' Deze aanroep is vereist door de Windows Form Designer.
        InitializeComponent()

        ' Voeg eventuele initialisaties na de InitializeComponent() aanroep toe.

        Initieer()

    End Sub

#End Region

#Region "Evenementen"

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click

        ZoekFile()

    End Sub

    ''' <summary>
    ''' Copies the form into the working copy first, because Controleer validates that copy and not
    ''' the controls.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click


        SchrijfNaarObject()

        If objInstel.Controleer Then

            Dim blnFout As Boolean

            ' The shared object is updated before the ini write, so it holds the new values even
            ' when the write reports an error.
            objInstel.KopieerNaar(objInstellingen)
            objInstel.SchrijfIniFile(blnFout)

            ' The flag stays set on a write error, so closing still asks for confirmation.
            If blnFout = False Then

                blnVeranderd = False

            End If

        End If

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        Me.Close()


    End Sub

    Private Sub TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged, TextBox1.TextChanged, TextBox3.TextChanged

        blnVeranderd = True

    End Sub

    Private Sub txtMaskMinNumberSpecies_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaskMinNumberSpecies.TextChanged

        blnVeranderd = True

    End Sub

    Private Sub cboDelimiterOutputFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDelimiterOutputFile.SelectedIndexChanged, cboCoverWeight.SelectedIndexChanged, cboDelimiterInputFile.SelectedIndexChanged, cboDecimalOutputFile.SelectedIndexChanged, cboDecimalIndicatorfiles.SelectedIndexChanged, cboDelimiterIndicatorFiles.SelectedIndexChanged, cboDecimalInputFile.SelectedIndexChanged, cboSoortZoeken.SelectedIndexChanged, chkLogfile.CheckedChanged

        blnVeranderd = True

    End Sub

    ''' <summary>
    ''' Runs for every close, including Exit, and blocks it only when there are unsaved edits and
    ''' the user declines to leave.
    ''' </summary>
    Private Sub frmSettings_FormClosing(ByVal sender As System.Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        Dim blnCancel As Boolean = False

        If blnVeranderd Then


            ' vbDefaultButton2 makes No the default, so pressing Enter keeps the form open.
            If vbYes = MsgBox("Leave without saving changes ?", vbYesNo + vbDefaultButton2, "ESTAR") Then

                ' The flag is cleared before Close, so a further closing pass does not ask again.
                blnVeranderd = False

                Me.Close()

            Else

                blnCancel = True


            End If

        End If

        If blnCancel Then

            e.Cancel = True

        End If

    End Sub

#End Region

#Region "Functies"

    ' ##SUMMARY Initieer het hele formulier
    Private Sub Initieer()

        ' De properties is de variable met de opgeslagen instellingen
        objInstellingen.KopieerNaar(objInstel)

        ' The combos are filled while objInstel still holds the stored values, so each fill can
        ' select the current value.
        VulDecimalCombos()
        VulDelimiterCombos()
        VulCoverWeightCombo()
        VulSoortSearchCombo()

        ' The tags must be set before InitieerSchermElementen and VulSchermElementen, which find
        ' the text boxes through them.
        recVelden.PathCYNORIOIndicatorFile = 0
        recVelden.NameCompany = 1
        recVelden.NameResearcher = 2

        InitieerSchermElementen()
        VulSchermElementen()

        ' Clears the flag that the change events raised while the controls were being filled.
        blnVeranderd = False

    End Sub


    ' ##SUMMARY Vul de decimalcombo's
    Private Sub VulDecimalCombos()

        Dim lngAantal As Long
        Dim strDecimals(0) As String

        ' Fills the count and the array; only the first lngAantal entries are read.
        objInstel.LeverDecimals(lngAantal, strDecimals)

        With Me.cboDecimalInputFile

            For lngIndex1 As Long = 0 To lngAantal - 1

                .Items.Add(strDecimals(lngIndex1))

            Next

            ' Selects the first item whose text matches the stored value; if none matches, the
            ' combo stays without a selection.
            For lngIndex1 As Long = 0 To lngAantal - 1

                If objInstel.DecimalInputDataFile = .Items(lngIndex1).ToString Then

                    .SelectedIndex = lngIndex1
                    Exit For


                End If

            Next

        End With

        ' Both decimal combos get the same list but select their own stored value.
        With Me.cboDecimalOutputFile

            For lngIndex1 As Long = 0 To lngAantal - 1

                .Items.Add(strDecimals(lngIndex1))

            Next

            For lngIndex1 As Long = 0 To lngAantal - 1

                If objInstel.DecimalOutputDataFile = .Items(lngIndex1).ToString Then

                    .SelectedIndex = lngIndex1
                    Exit For

                End If

            Next

        End With

    End Sub


    ' ##SUMMARY Vul de delimitercombo's
    Private Sub VulDelimiterCombos()

        Dim lngAantal As Long
        Dim strDelimiters(0) As String

        ' The delimiter list is loaded once and fills both the input and output combos.
        objInstel.LeverDelimiters(lngAantal, strDelimiters)

        With Me.cboDelimiterInputFile

            For lngIndex1 As Long = 0 To lngAantal - 1

                .Items.Add(strDelimiters(lngIndex1))

            Next

            For lngIndex1 As Long = 0 To lngAantal - 1

                If objInstel.DelimiterInputDataFile = .Items(lngIndex1).ToString Then

                    .SelectedIndex = lngIndex1
                    Exit For

                End If

            Next

        End With


        With Me.cboDelimiterOutputFile

            For lngIndex1 As Long = 0 To lngAantal - 1

                .Items.Add(strDelimiters(lngIndex1))

            Next

            For lngIndex1 As Long = 0 To lngAantal - 1

                If objInstel.DelimiterOutputDataFile = .Items(lngIndex1).ToString Then

                    .SelectedIndex = lngIndex1
                    Exit For

                End If

            Next

        End With

    End Sub

    ' ##SUMMARY Vul de combo voor het gewicht en het minimum aantal soorten
    Private Sub VulCoverWeightCombo()

        Dim lngAantal As Long
        Dim strSoort(0) As String
        Dim lngWeight(0) As Long

        ' De properties is de variable met de opgeslagen instellingen
        objInstel.LeverWeightOpties(lngAantal, strSoort, lngWeight)

        With Me.cboCoverWeight

            For lngIndex1 As Long = 0 To lngAantal - 1

                .Items.Add(strSoort(lngIndex1))

            Next

            ' There is no Exit For, so the last matching weight wins: with weights {1,2,2} and a
            ' stored 2, index 2 is selected.
            For lngIndex1 As Long = 0 To lngAantal - 1

                If lngWeight(lngIndex1) = objInstel.WeightSpeciesCover Then

                    .SelectedIndex = lngIndex1

                End If

            Next

        End With

    End Sub

    ' ##SUMMARY Vul de combo voor het te zoeken
    Private Sub VulSoortSearchCombo()

        With Me.cboSoortZoeken

            .Items.Add("Species name")
            .Items.Add("Species number")

            ' The stored SearchType is used directly as the index: 0 for Species name and 1 for
            ' Species number.
            .SelectedIndex = objInstel.SearchType

        End With

    End Sub


    ' ##SUMMARY Initieer elementen op het scherm
    Private Sub InitieerSchermElementen()

        ' These controls stay hidden; TextBox1 is also the fallback that txtSetting returns.
        Label1.Visible = False
        Label2.Visible = False
        cboDelimiterIndicatorFiles.Visible = False
        cboDecimalIndicatorfiles.Visible = False
        cmdBrowse.Visible = False
        Label6.Visible = False
        TextBox1.Visible = False

        For lngIndex1 As Long = 0 To constlngVeldAantal - 1

            Me.txtSetting(lngIndex1).Text = ""

        Next

        ' Read-only, so the path changes only through the browse dialog; the white background
        ' keeps it looking like a normal field.
        Me.txtSetting(recVelden.PathCYNORIOIndicatorFile).ReadOnly = True
        Me.txtSetting(recVelden.PathCYNORIOIndicatorFile).BackColor = Color.White
        Me.txtSetting(recVelden.NameCompany).MaxLength = 100
        Me.txtSetting(recVelden.NameResearcher).MaxLength = 100
        Me.chkLogfile.Checked = False

    End Sub

    ' ##SUMMARY Vul alle elementen op het scherm
    Private Sub VulSchermElementen()
        ' De properties is de variable met de opgeslagen instellingen

        txtSetting(recVelden.PathCYNORIOIndicatorFile).Text = objInstel.PathCYNORIOIndicatorFile
        txtSetting(recVelden.NameCompany).Text = objInstel.NameCompany
        txtSetting(recVelden.NameResearcher).Text = objInstel.NameResearcher
        txtMaskMinNumberSpecies.Text = objInstel.MinimumNumberOfSpecies
        chkLogfile.Checked = objInstel.Logfile

        ' Clears the flag after the text assignments have fired their change events.
        blnVeranderd = False

    End Sub

    ' ##SUMMARY Zoek een nieuwe indicatorenfile
    Private Sub ZoekFile()

        MsgBox("If you choose another indicator file you have to restart the program inorder to use it", vbExclamation)

        With OpenFileDialog

            .Title = "Choose an indicator (csv) file"
            ' FileName is blanked first, so after a cancelled dialog the check below leaves the
            ' current path in place.
            .FileName = ""
            .Filter = "Indicator files (*.csv)|*.csv"

            .ShowDialog()

            If Trim(.FileName) <> "" Then

                Me.txtSetting(recVelden.PathCYNORIOIndicatorFile).Text = .FileName

            End If

        End With

    End Sub


    ' ##SUMMARY Schrijf de instellingen naar het object.
    Private Sub SchrijfNaarObject()
        ' De properties is de variable met de opgeslagen instellingen

        Dim lngAantal As Long
        Dim strSoort(0) As String
        Dim lngWeight(0) As Long

        ' De properties is de variable met de opgeslagen instellingen
        objInstel.LeverWeightOpties(lngAantal, strSoort, lngWeight)

        With objInstel

            ' Each combo value is read as the item at its SelectedIndex.
            .DelimiterInputDataFile = cboDelimiterInputFile.Items(cboDelimiterInputFile.SelectedIndex)
            .DelimiterOutputDataFile = cboDelimiterOutputFile.Items(cboDelimiterOutputFile.SelectedIndex)
            .DecimalInputDataFile = cboDecimalInputFile.Items(cboDecimalInputFile.SelectedIndex)
            .DecimalOutputDataFile = cboDecimalOutputFile.Items(cboDecimalOutputFile.SelectedIndex)
            .PathCYNORIOIndicatorFile = txtSetting(recVelden.PathCYNORIOIndicatorFile).Text
            .NameCompany = txtSetting(recVelden.NameCompany).Text
            .NameResearcher = txtSetting(recVelden.NameResearcher).Text
            .MinimumNumberOfSpecies = objIndicatoren.WisSpaties(Me.txtMaskMinNumberSpecies.Text)

            ' The selected text is matched against the labels, ignoring case; if nothing matches,
            ' WeightSpeciesCover keeps its earlier value.
            For lngIndex1 As Long = 0 To lngAantal - 1

                If cboCoverWeight.SelectedItem = strSoort(lngIndex1) Then

                    .WeightSpeciesCover = lngWeight(lngIndex1)

                End If

            Next

            ' Stores the combo index, which VulSoortSearchCombo uses as the selection when the
            ' form loads.
            .SearchType = cboSoortZoeken.SelectedIndex
            .Logfile = chkLogfile.Checked

        End With

    End Sub


    ' ##SUMMARY Functie die een element uit property teruggeeft op het formulier
    ' ##PARAM lngPlaats : plaats binnen het property array
    Private Function txtSetting(ByVal lngPlaats As Long) As TextBox

        ' De standaardwaarde
        Dim wdg As TextBox = TextBox1

        ' Zoek in alle controls waarvan de tag de waarde lngplaats bevat
        For Each wdgInstelling As Control In Me.Controls

            ' Only controls placed directly on the form are searched; text boxes inside containers
            ' are not found.
            If TypeOf wdgInstelling Is TextBox Then

                ' Tag is compared loosely with the number, so a Tag of "1" matches lngPlaats 1.
                If wdgInstelling.Tag = lngPlaats Then

                    wdg = wdgInstelling
                    Exit For

                End If

            End If

        Next

        ' Returns the first match, or TextBox1 when no text box has that tag.
        Return wdg

    End Function

#End Region

End Class
