Imports System.IO

''' <summary>
''' The screens as the main window opens them: Settings, Process Data, About, Exit, and the rule
''' that Settings and Process Data are never open together.
''' </summary>
<Collection("Programma")>
Public Class SchermTests

    <Fact>
    Public Sub SettingsSaveChecksCopiesAndWritesIni()
        Dim strIni = Lees("ESTAR.ini")
        ' MetBestand writes the same content back and restores it afterwards, so saves made during
        ' this test do not outlast it.
        MetBestand("ESTAR.ini", strIni, _
            Sub()
                Dim hoofd = Start()
                Try
                    hoofd.SettingsToolStripMenuItem.PerformClick()
                    Dim scherm = hoofd.MdiChildren.OfType(Of frmSettings)().Single()
                    Assert.Equal("Unknown", scherm.TextBox3.Text)
                    Assert.Equal("Comma", scherm.cboDecimalInputFile.Text)
                    Assert.Equal("Semicolon", scherm.cboDelimiterInputFile.Text)
                    Assert.Equal("10", scherm.txtMaskMinNumberSpecies.Text)

                    ' An empty minimum is refused with a message.
                    scherm.txtMaskMinNumberSpecies.Text = ""
                    Assert.Equal({"No minimum number of species"}, Dialogen.Tijdens(Sub() scherm.cmdSave.PerformClick()))
                    scherm.txtMaskMinNumberSpecies.Text = "4"
                    ' A Comma delimiter equals the Comma decimal sign, so this save is refused
                    ' too.
                    scherm.cboDelimiterInputFile.SelectedItem = "Comma"
                    Assert.Equal({"Decimal and delimiter equal for the Input file"}, Dialogen.Tijdens(Sub() scherm.cmdSave.PerformClick()))
                    ' Refused saves leave both ESTAR.ini and the shared settings untouched.
                    Assert.Equal(strIni, Lees("ESTAR.ini"))
                    Assert.Equal("10", objInstellingen.MinimumNumberOfSpecies)

                    scherm.cboDelimiterInputFile.SelectedItem = "Semicolon"
                    scherm.TextBox3.Text = "A. Tester"
                    ' A valid save shows no message and copies the screen values into
                    ' objInstellingen.
                    Assert.Empty(Dialogen.Tijdens(Sub() scherm.cmdSave.PerformClick()))
                    Assert.Equal("A. Tester", objInstellingen.NameResearcher)
                    Assert.Equal("4", objInstellingen.MinimumNumberOfSpecies)

                    scherm.TextBox2.Text = "Changed"
                    ' Answering No to the question keeps the Settings screen open with its unsaved
                    ' change.
                    Assert.Equal({"Leave without saving changes ?"}, Dialogen.Tijdens(Sub() scherm.cmdExit.PerformClick(), DialogResult.No))
                    Assert.Contains(scherm, hoofd.MdiChildren)
                Finally
                    Sluit(hoofd)
                End Try

                ' The next start reads the saved settings back.
                Dim volgende = Start()
                ' These values come from the ini written by the save, not from memory, because
                ' Start created a new Instellingen.
                Assert.Equal("A. Tester", objInstellingen.NameResearcher)
                ' The company name was not edited, so it keeps its shipped value.
                Assert.Equal("Unknown", objInstellingen.NameCompany)
                Assert.Equal("4", objInstellingen.MinimumNumberOfSpecies)
                Sluit(volgende)
            End Sub)
    End Sub

    <Fact>
    Public Sub SettingsAskBeforeLosingAnyChange()
        Dim hoofd = Start()
        Try
            ' Each change on its own must be enough to trigger the question before leaving.
            Dim wijzigingen As New List(Of Action(Of frmSettings)) From {
                Sub(s) s.cboDecimalInputFile.SelectedItem = "Dot",
                Sub(s) s.cboSoortZoeken.SelectedIndex = 1 - s.cboSoortZoeken.SelectedIndex,
                Sub(s) s.chkLogfile.Checked = Not s.chkLogfile.Checked}
            For Each wijzig In wijzigingen
                ' The screen is reopened for each change, so each change starts from the stored
                ' settings; answering Yes closes it without saving.
                hoofd.SettingsToolStripMenuItem.PerformClick()
                Dim scherm = hoofd.MdiChildren.OfType(Of frmSettings)().Single()
                wijzig(scherm)
                Assert.Equal({"Leave without saving changes ?"}, Dialogen.Tijdens(Sub() scherm.cmdExit.PerformClick(), DialogResult.Yes))
                Assert.Empty(hoofd.MdiChildren)
            Next
        Finally
            Sluit(hoofd)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsCheckRefusesAMinimumThatIsNoNumber()
        ' Controleer runs on a lone Instellingen, without any window. A minimum that is not a
        ' number gets the same message as an empty one.
        Dim instellingen As New Instellingen
        Dim blnGoed As Boolean = True
        instellingen.MinimumNumberOfSpecies = "ten"
        Assert.Equal({"No minimum number of species"}, Dialogen.Tijdens(Sub() blnGoed = instellingen.Controleer()))
        Assert.False(blnGoed)
    End Sub

    <Fact>
    Public Sub StoredWeightWithoutOptionLeavesTheScreensWorking()
        ' The ini lacks [Logfile] and has weight 7. The last assert shows 7 is kept here, unlike
        ' in IllegalIniValuesAreReplacedByDefaults.
        Dim strIni = StartTests.IniMet(StartTests.IniZonder("[Logfile]"), "[Weight Species Cover]", "7")
        MetBestand("ESTAR.ini", strIni, _
            Sub()
                Dim hoofd = Start()
                Try
                    hoofd.RunToolStripMenuItem.PerformClick()
                    Dim scherm = hoofd.MdiChildren.OfType(Of frmRun)().Single()
                    ' No list item matches 7, so nothing is selected.
                    Assert.Equal(-1, scherm.cboCoverWeight.SelectedIndex)
                    Assert.Equal({"No Input path chosen"}, Dialogen.Tijdens(Sub() scherm.cmdRun.PerformClick()))
                    scherm.TextBox2.Text = "Example Company"
                    ' Saving settings from Process Data while no weight is selected shows no
                    ' message.
                    Assert.Empty(Dialogen.Tijdens(Sub() scherm.CmdSettings.PerformClick()))
                    scherm.Close()
                    hoofd.SettingsToolStripMenuItem.PerformClick()
                    ' Saving from the Settings screen keeps the stored 7.
                    Assert.Empty(Dialogen.Tijdens(Sub() hoofd.MdiChildren.OfType(Of frmSettings)().Single().cmdSave.PerformClick()))
                    Assert.Equal("7", objInstellingen.WeightSpeciesCover)
                Finally
                    Sluit(hoofd)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub ProcessDataShowsSettingsSavesThemAndRefusesIncompleteRun()
        MetBestand("ESTAR.ini", Lees("ESTAR.ini"), _
            Sub()
                Dim hoofd = Start()
                Try
                    hoofd.RunToolStripMenuItem.PerformClick()
                    Dim scherm = hoofd.MdiChildren.OfType(Of frmRun)().Single()
                    Assert.Equal("Process Data", scherm.Text)
                    Assert.Equal("Unknown", scherm.TextBox1.Text)
                    Assert.Equal("10", scherm.txtMaskMinNumberSpecies.Text)
                    Assert.Equal("3 According to Witte & Käfer (2004)", scherm.cboCoverWeight.Text)
                    ' The data in Estar.csv starts after three lines, and field 1 holds the
                    ' species name.
                    Dim namen = File.ReadAllLines(Path.Combine(Map, "Estar.csv")).Skip(3).Select(Function(r) r.Split(";"c)(1))
                    ' The list box holds every name, sorted with case ignored.
                    Assert.Equal(namen.OrderBy(Function(n) n, StringComparer.OrdinalIgnoreCase), scherm.ListBox1.Items.Cast(Of String)())

                    ' CmdSettings appears only after a setting on the screen changes, and
                    ' disappears again once it is saved.
                    Assert.False(scherm.CmdSettings.Visible)
                    scherm.TextBox2.Text = "Example Company"
                    Assert.True(scherm.CmdSettings.Visible)
                    Assert.Empty(Dialogen.Tijdens(Sub() scherm.CmdSettings.PerformClick()))
                    Assert.False(scherm.CmdSettings.Visible)
                    ' Carriage returns are removed, so the check holds whatever line ending the
                    ' ini is written with.
                    Assert.Contains("[Name Company]" & vbLf & "Example Company" & vbLf, Lees("ESTAR.ini").Replace(vbCr, ""))

                    ' An existing input file, which the third click also uses as the output.
                    Dim strPad = TijdelijkBestand("releves.csv", "plot;species;cover")
                    Dim weigeringen As New List(Of String)
                    ' Each click appends its messages, so the four refusals can be compared in
                    ' order.
                    Dim klik = Sub() weigeringen.AddRange(Dialogen.Tijdens(Sub() scherm.cmdRun.PerformClick()))
                    klik()
                    scherm.TextBox3.Text = strPad
                    klik()
                    scherm.TextBox4.Text = strPad
                    klik()
                    scherm.TextBox4.Text = strPad & ".out.csv"
                    ' A name of only a space counts as no name.
                    scherm.TextBox1.Text = " "
                    klik()
                    Assert.Equal({"No Input path chosen", "No Output path chosen",
                                  "The Outputfile has the same name as the Inputfile", "No name for the Researcher"}, weigeringen)
                Finally
                    Sluit(hoofd)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsProductAndClosesWithOK()
        Dim hoofd = Start()
        Try
            Dim getoond As New List(Of String)
            ' The timer may call this handler again before the box closes, so the labels are read
            ' only once before OK is pressed.
            Dim behandel = Sub(f As Form)
                               Dim over = TryCast(f, AboutBox)
                               If over Is Nothing OrElse getoond.Count > 0 Then Exit Sub
                               getoond.AddRange({over.LabelProductName.Text, over.LabelVersion.Text, over.LabelCopyright.Text,
                                                 over.LabelCompanyName.Text, over.TextBoxDescription.Text})
                               over.OKButton.PerformClick()
                           End Sub
            ' The About box is not a message box, so no text is collected; only behandel sees it.
            Assert.Empty(Dialogen.Tijdens(Sub() hoofd.AboutToolStripMenuItem.PerformClick(), behandel:=behandel))
            Assert.Equal({"ESTAR", "Version 1.0", "Copyright © Example Institute", "Example Institute"}, getoond.Take(4))
            ' Only the start of the description is compared.
            Assert.StartsWith("Information about operation and content", getoond(4))
        Finally
            Sluit(hoofd)
        End Try
    End Sub

    <Fact>
    Public Sub ExitStoresWindowPositionForNextStart()
        ' A new position each run, so a position stored by an earlier run cannot pass the test.
        Dim lngLinks = New Random().Next(10, 300)
        Dim hoofd = Start()
        hoofd.Left = lngLinks
        hoofd.Top = 45
        hoofd.Width = 700
        ' Exit disposes the window; the next Start must restore the position and width set just
        ' before.
        hoofd.ExitToolStripMenuItem1.PerformClick()
        Assert.True(hoofd.IsDisposed)

        Dim volgende = Start()
        Try
            Assert.Equal({lngLinks, 45, 700}, {volgende.Left, volgende.Top, volgende.Width})
        Finally
            Sluit(volgende)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsAndProcessDataAreNeverOpenTogether()
        Dim hoofd = Start()
        Try
            hoofd.RunToolStripMenuItem.PerformClick()
            ' Asking for Settings while Process Data is open shows a message and opens nothing.
            Assert.Equal({"Close Process Data first please"}, Dialogen.Tijdens(Sub() hoofd.SettingsToolStripMenuItem.PerformClick()))
            ' A second Run click does not open another Process Data screen.
            hoofd.RunToolStripMenuItem.PerformClick()
            Assert.Equal({"Process Data"}, hoofd.MdiChildren.Select(Function(f) f.Text))

            hoofd.MdiChildren(0).Close()
            ' After Process Data closes, Settings opens, and the same rule then holds the other
            ' way round.
            hoofd.SettingsToolStripMenuItem.PerformClick()
            Assert.Equal({"Close Settings first please"}, Dialogen.Tijdens(Sub() hoofd.RunToolStripMenuItem.PerformClick()))
            hoofd.SettingsToolStripMenuItem.PerformClick()
            Assert.Equal({"Settings"}, hoofd.MdiChildren.Select(Function(f) f.Text))
        Finally
            Sluit(hoofd)
        End Try
    End Sub

End Class
