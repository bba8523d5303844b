Imports System.IO

''' <summary>
''' The calculation (VerwerkData.Run) with the shipped indicator list and curves. Expected figures
''' are worked out by hand from Estar.csv and Curves.txt; covers use the decimal comma of the
''' shipped input setting.
''' </summary>
<Collection("Programma")>
Public Class BerekeningTests

    ' Four indicator species and one unknown in P1; P2 has one species found of two.
    Private Shared ReadOnly regelsOpNaam As String() = {
        "plot;species;cover",
        "P1;Calluna vulgaris;45", "P1;Carex nigra;30", "P1;Plantago maritima;12,5",
        "P1;Holcus lanatus;10", "P1;Plantago major;5",
        "P2;Urtica dioica;30", "P2;Rumex crispus;5"}

    ''' <summary>
    ''' The same plots and species as regelsOpNaam, but each line carries a species number before
    ''' the name, for the search-by-number setting. The test expects 999 and 998 to be reported as
    ''' numbers that are absent from the indicator list.
    ''' </summary>
    Private Shared ReadOnly regelsOpNummer As String() = {
        "plot;number;name;cover",
        "P1;60;Calluna vulgaris;45", "P1;80;Carex nigra;30", "P1;130;Plantago maritima;12,5",
        "P1;100;Holcus lanatus;10", "P1;999;Plantago major;5",
        "P2;140;Urtica dioica;30", "P2;998;Rumex crispus;5"}

    ' Weight 2 (cover / 100): W_c 0.45, 0.30, 0.125 and 0.10, sum 0.975. Fresh share
    ' (0.45 + 0.30 + 0.05) / 0.975 = 82.05 %; mS = (1.35 + 0.6 + 1.125 + 0.1) / (1.35 + 0.6 + 0.375
    ' + 0.1) = 1.31, and so on.
    Private Const strP1Weight2 As String = "P1;5;4;;87;0;13;0;37;17;46;77;13;10;0;62;26;13;0;;1,31;2,90;1,26;1,39"

    ''' <summary>
    ''' Reads a result or log file back as whole lines, so that Assert.Contains can only match a
    ''' complete line and never part of one.
    ''' </summary>
    Private Shared Function Regels(ByVal strPad As String) As String()
        Return File.ReadAllLines(strPad)
    End Function

    ''' <summary>
    ''' Builds the log path by dropping the last four characters of the output path and appending
    ''' "log.csv". For example, ".../result.csv" becomes ".../resultlog.csv". This only works when
    ''' the extension is four characters long, such as ".csv".
    ''' </summary>
    Private Shared Function LogPad(ByVal strUitvoer As String) As String
        Return strUitvoer.Substring(0, strUitvoer.Length - 4) & "log.csv"
    End Function

    ''' <summary>
    ''' Runs the calculation directly, without the Process Data screen, on a new temporary input
    ''' file, writing result.csv beside it. The run uses whatever objInstellingen holds at that
    ''' moment, so callers set the settings first.
    ''' </summary>
    Private Shared Function Reken(ByVal invoer As String(), ByVal blnOpNaam As Boolean, ByRef strUitvoer As String, ByRef blnFout As Boolean) As List(Of String)
        Dim strInvoer = TijdelijkBestand("releves.csv", invoer)
        Dim strUit = Path.Combine(Path.GetDirectoryName(strInvoer), "result.csv")
        ' A local flag is needed because Visual Basic does not let a lambda use a ByRef parameter;
        ' its value is copied to blnFout after the run.
        Dim blnF As Boolean
        ' Tijdens answers every message box shown during the run, so it never stops at a modal
        ' dialog, and returns the texts in the order they appeared.
        Dim berichten = Dialogen.Tijdens(Sub() VerwerkData.Run(strInvoer, strUit, LogPad(strUit), blnOpNaam, blnF))
        strUitvoer = strUit
        blnFout = blnF
        Return berichten
    End Function

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub RunOnProcessDataScreenWritesPlotsAndSpeciesNotFound(ByVal blnOpNaam As Boolean)
        ' Start makes fresh shared objects. The Finally closes the window even when an assert
        ' fails, so the next test in the collection starts without leftover forms.
        Dim hoofd = Start()
        Try
            hoofd.RunToolStripMenuItem.PerformClick()
            ' Single fails if the menu click opened no Process Data screen or opened more than
            ' one.
            Dim scherm = hoofd.MdiChildren.OfType(Of frmRun)().Single()
            Dim strInvoer = TijdelijkBestand("releves.csv", If(blnOpNaam, regelsOpNaam, regelsOpNummer))
            Dim strUitvoer = Path.Combine(Path.GetDirectoryName(strInvoer), "result.csv")
            scherm.TextBox3.Text = strInvoer
            scherm.TextBox4.Text = strUitvoer
            ' Index 0 searches by name and index 1 by number, matching the input layout chosen
            ' just above.
            scherm.cboSoortZoeken.SelectedIndex = If(blnOpNaam, 0, 1)
            ' The P1 line must equal strP1Weight2, which was worked out with cover weight 2.
            scherm.cboCoverWeight.SelectedIndex = 1
            ' With a minimum of three, P1 (four species found) is calculated, while P2 (one
            ' species found) gets the "not enough species" line.
            scherm.txtMaskMinNumberSpecies.Text = "3"

            Dim berichten = Dialogen.Tijdens(Sub() scherm.cmdRun.PerformClick())

            ' Any message box text other than the finish notice would make this list differ.
            Assert.Equal({"Calculation on " & strInvoer & " finished"}, berichten)
            Dim uitvoer = Regels(strUitvoer)
            Assert.Contains(strP1Weight2, uitvoer)
            Assert.Contains("P2;2;1;; not enough species for calculation", uitvoer)
            ' Skip(lngLijst + 1) takes every line after the title, so the assert also proves
            ' nothing follows the list. Names appear without spaces and in input order.
            Dim lngLijst = Array.IndexOf(uitvoer, "Species that were not found in the indicator list")
            If blnOpNaam Then
                Assert.Equal({"Species name", "Plantagomajor", "Rumexcrispus"}, uitvoer.Skip(lngLijst + 1))
            Else
                Assert.Equal({"Species number", "999", "998"}, uitvoer.Skip(lngLijst + 1))
            End If
            ' With logging off, the log file holds only this notice and no data.
            Assert.Contains("This logfile has no data, because the setting for generating log data was set on false", Regels(LogPad(strUitvoer)))
        Finally
            Sluit(hoofd)
        End Try
    End Sub

    <Fact>
    Public Sub OnlyWeightOneAddsCurveValues()
        Dim hoofd = Start()
        Try
            Dim strUitvoer As String = ""
            ' P1: mF 2.58, so the pH curve gives its alternative part; P2: mF 1.50, the standard
            ' part; P3: no R weight, so mR is 999 and lies outside the pH curve.
            Dim invoer = {"plot;species;cover",
                          "P1;Calluna vulgaris;45", "P1;Carex nigra;30", "P1;Plantago maritima;12,5", "P1;Holcus lanatus;10",
                          "P2;Carex nigra;20", "P2;Caltha palustris;20", "P2;Juncus effusus;20",
                          "P3;Festuca rubra;20"}
            ' A minimum of 1 lets P3, which has only one species, be calculated too.
            objInstellingen.MinimumNumberOfSpecies = "1"
            objInstellingen.WeightSpeciesCover = "1"
            ' Passing the literal False gives the ByRef flag a temporary, so the failure flag is
            ' not checked here.
            Reken(invoer, True, strUitvoer, False)
            Dim uitvoer = Regels(strUitvoer)
            Assert.Contains("P1;4;4;;75;0;25;0;38;38;25;50;25;25;0;38;38;25;0;;1,67;2,58;1,50;1,75;" &
                            ";70;140;281;;49;69;89;;0,41;0,52;0,62;;12;15;18;;12;15;18;;6;7;8;;4,0;4,5;5,0;", uitvoer)
            Assert.Contains("P2;3;3;;100;0;0;17;83;0;0;33;17;50;0;33;50;17;0;;1,00;1,50;2,00;1,75;" &
                            ";15;30;60;;-5;15;35;;0,24;0,30;0,36;;0;0;0;;20;25;30;;10;12;14;;3,9;4,4;4,9;", uitvoer)
            ' Only the tail is compared, from the four mean values onward, where the 999 for mR
            ' carries into the curve values.
            Assert.True(uitvoer.Single(Function(r) r.StartsWith("P3;")).EndsWith(";;1,50;3,00;2,50;999,00;;47;95;190;;70;90;110;;0,48;0,60;0,72;;24;30;36;;28;35;42;;14;17;20;;999,0;999,0;999,0;"))

            ' Same input with weight 3; this second Reken writes into a new temporary folder.
            objInstellingen.WeightSpeciesCover = "3"
            Reken(invoer, True, strUitvoer, False)
            ' Assert.Contains needs an equal whole line, so this also proves that under weight 3
            ' no curve columns follow the mean values.
            Assert.Contains("P1;4;4;;78;0;22;0;37;33;30;56;22;22;0;43;35;22;0;;1,58;2,66;1,44;1,66", Regels(strUitvoer))
        Finally
            Sluit(hoofd)
        End Try
    End Sub

    <Fact>
    Public Sub WrongDataLineIsCountedAndLogged()
        Dim hoofd = Start()
        Try
            Dim strUitvoer As String = ""
            Dim blnFout As Boolean
            objInstellingen.WeightSpeciesCover = "2"
            objInstellingen.MinimumNumberOfSpecies = "3"
            ' The header and first two data lines are kept, then a line without a cover is
            ' inserted. The first data line stays valid, because a bad first line aborts the run
            ' instead.
            Dim invoer = regelsOpNaam.Take(3).Concat({"P1;Calluna vulgaris"}).Concat(regelsOpNaam.Skip(3)).ToArray()
            Dim berichten = Reken(invoer, True, strUitvoer, blnFout)
            ' The message gives the count of wrong lines and the log path.
            Assert.Equal({"1 faults found, check the logfile please(" & LogPad(strUitvoer) & ")"}, berichten)
            ' A wrong later line does not set the failure flag and the run continues.
            Assert.False(blnFout)
            Assert.Contains("Wrong input data :  P1;Calluna vulgaris", Regels(LogPad(strUitvoer)))
            ' P1 still matches the run without the wrong line, so that line was skipped without
            ' changing any figure.
            Assert.Contains(strP1Weight2, Regels(strUitvoer))
        Finally
            Sluit(hoofd)
        End Try
    End Sub

    <Theory>
    <InlineData(True, "P1;80;45", "Number found in the first dataline while searchtype is speciesname,calculation aborted")>
    <InlineData(False, "P1;Carex nigra;45", "Name found in the first dataline while searchtype is species number,calculation aborted")>
    <InlineData(False, "P1;80;Carex nigra;", "No data found for the Covercode in the first dataline,calculation aborted")>
    <InlineData(True, "P1;Carex nigra;many", "No number found for the Covercode in the first dataline,calculation aborted")>
    Public Sub BadFirstDataLineIsRefused(ByVal blnOpNaam As Boolean, ByVal strRegel As String, ByVal strMelding As String)
        Dim hoofd = Start()
        Try
            Dim strUitvoer As String = ""
            Dim blnFout As Boolean
            ' The header is only a placeholder; the first data line alone decides each of these
            ' four refusals.
            Dim berichten = Reken({"header", strRegel, "P1;Holcus lanatus;10"}, blnOpNaam, strUitvoer, blnFout)
            Assert.Equal({strMelding}, berichten)
            Assert.True(blnFout)
            ' An aborted run writes no output file.
            Assert.False(File.Exists(strUitvoer))
        Finally
            Sluit(hoofd)
        End Try
    End Sub

    <Fact>
    Public Sub MissingInputFileStopsTheRun()
        Dim hoofd = Start()
        Try
            ' TijdelijkBestand gives a new empty folder, so neither other.csv nor other.csv.in
            ' exists in it.
            Dim strUitvoer = Path.Combine(Path.GetDirectoryName(TijdelijkBestand("result.csv")), "other.csv")
            Dim blnFout As Boolean
            Dim berichten = Dialogen.Tijdens(Sub() VerwerkData.Run(strUitvoer & ".in", strUitvoer, LogPad(strUitvoer), True, blnFout))
            ' Exactly one message is expected; its wording is not fixed by this test.
            Assert.Single(berichten)
            Assert.True(blnFout)
            Assert.False(File.Exists(strUitvoer))
        Finally
            Sluit(hoofd)
        End Try
    End Sub

    <Fact>
    Public Sub LogLineStandsUnderItsHeader()
        Dim hoofd = Start()
        Try
            Dim strUitvoer As String = ""
            objInstellingen.WeightSpeciesCover = "2"
            ' Logging is switched on for this run only; the next Start creates new settings.
            objInstellingen.Logfile = True
            Reken(regelsOpNaam, True, strUitvoer, False)
            Dim log = Regels(LogPad(strUitvoer))
            ' Columns are looked up by heading name, so a change in column order does not break
            ' the check.
            Dim kop = log.Single(Function(r) r.StartsWith("Releve code;")).Split(";"c)
            Dim calluna = log.Single(Function(r) r.StartsWith("P1;0;45,00;Found;")).Split(";"c)
            ' An equal field count is what makes each value stand under its own heading.
            Assert.Equal(kop.Length, calluna.Length)
            ' Calluna vulgaris: W_c 0.45, R 1, W_R 3.
            Dim verwacht As New Dictionary(Of String, String) From {
                {"W_c", "0,45"}, {"fresh", "0,45"}, {"dry", "0,45"},
                {"indicator value R", "1,00"}, {"Weight W_R", "3,00"}, {"W_c.WR.R", "1,35"}}
            For Each paar In verwacht
                Assert.Equal(paar.Key & "=" & paar.Value, paar.Key & "=" & calluna(Array.IndexOf(kop, paar.Key)))
            Next
            ' Plantago major is the only P1 species with cover 5, and it is absent from the list.
            Assert.Contains("P1;0;5,00;Not Found", log)
        Finally
            Sluit(hoofd)
        End Try
    End Sub

End Class
