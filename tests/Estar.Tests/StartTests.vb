Imports System.IO

''' <summary>
''' The start job: the main window reads ESTAR.ini, Curves.txt and Estar.csv, and the rules those
''' readers rest on.
''' </summary>
<Collection("Programma")>
Public Class StartTests

    Friend Shared Function IniZonder(ByVal strTag As String) As String
        ' Splits on line feeds, dropping empty lines, then removes the tag line and the value line
        ' after it. The tag must be present, or RemoveRange gets index -1 and throws.
        Dim regels = Lees("ESTAR.ini").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).ToList()
        regels.RemoveRange(regels.IndexOf(strTag), 2)
        ' Joins the lines with a trailing line feed; blank lines from the original file are not
        ' kept.
        Return String.Join(vbLf, regels) & vbLf
    End Function

    Friend Shared Function IniMet(ByVal strIni As String, ByVal strTag As String, ByVal strWaarde As String) As String
        Dim regels = strIni.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        ' Replaces the line after the tag with the new value; the tag must be present.
        regels(Array.IndexOf(regels, strTag) + 1) = strWaarde
        Return String.Join(vbLf, regels) & vbLf
    End Function

    <Fact>
    Public Sub ShippedFilesLoadWithoutMessage()
        Dim berichten As New List(Of String)
        Dim hoofd = Start(berichten)
        Try
            Assert.Empty(berichten)
            Assert.True(hoofd.Visible)
            ' The menu texts, in order.
            Assert.Equal({"Settings", "Run", "&Help", "Exit"}, hoofd.MenuStrip1.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
            Assert.Equal(7, objCurves.AantalCurves)
            ' Every line after the three header lines of Estar.csv is one indicator.
            Dim lngSoorten = File.ReadAllLines(Path.Combine(Map, "Estar.csv")).Skip(3).Count()
            Assert.Equal(lngSoorten, objIndicatoren.NumberOfIndicatores)
            Assert.True(objIndicatoren.FoutloosGelezen)
            Assert.Equal("10", objInstellingen.MinimumNumberOfSpecies)
            ' A second read replaces the list instead of adding to it.
            Dim blnFout As Boolean
            ' The second read shows no message and leaves the failure flag False.
            Assert.Empty(Dialogen.Tijdens(Sub() objIndicatoren.LeesCYNORIOIndicatoren(blnFout)))
            Assert.False(blnFout)
            Assert.Equal(lngSoorten, objIndicatoren.NumberOfIndicatores)
        Finally
            Sluit(hoofd)
        End Try
    End Sub

    <Fact>
    Public Sub CurveFileMayEndWithBlankLines()
        Dim berichten As New List(Of String)
        ' Appends an empty line and a line holding a single space.
        MetBestand("Curves.txt", Lees("Curves.txt") & vbCrLf & " " & vbCrLf, _
                   Sub()
                       Dim hoofd = Start(berichten)
                       Assert.True(hoofd.Visible)
                       Sluit(hoofd)
                   End Sub)
        ' Checked after MetBestand has restored the file. Sluit does not replace objCurves, so it
        ' still holds what was read from the padded file.
        Assert.Empty(berichten)
        Assert.Equal(7, objCurves.AantalCurves)
    End Sub

    <Fact>
    Public Sub IndicatorNamesKeepTheirTextAndAShortRowLoads()
        Dim berichten As New List(Of String)
        ' Gives Carex nigra a name containing a comma and "s.l.", and appends a row holding only
        ' the number 999 and an empty name.
        Dim strLijst = Lees("Estar.csv").Replace(";Carex nigra;", ";Carex nigra, s.l.;") & "999;" & vbLf
        MetBestand("Estar.csv", strLijst, Sub()
                                              Dim hoofd = Start(berichten)
                                              Sluit(hoofd)
                                          End Sub)
        Assert.Empty(berichten)
        Dim lngRij As Long
        Dim blnGevonden As Boolean
        ' The restored file is not reread; the lookup uses the list loaded at Start.
        objIndicatoren.ZoekPlantOpNaam("Carex nigra, s.l.", lngRij, blnGevonden)
        Assert.True(blnGevonden)
        Assert.Equal("Carex nigra, s.l.", objIndicatoren.Name(lngRij))
        objIndicatoren.ZoekPlantOpNummer(999, lngRij, blnGevonden)
        ' The short row loads, and its name is empty.
        Assert.Equal("", objIndicatoren.Name(lngRij))
    End Sub

    <Fact>
    Public Sub IndicatorHeaderWithoutDelimiterIsRefused()
        Dim berichten As New List(Of String)
        Dim regels = Lees("Estar.csv").Split({vbLf}, StringSplitOptions.None)
        ' Line index 2 is the indicator header; turning its semicolons into commas leaves the
        ' fields unfound.
        regels(2) = regels(2).Replace(";", ",")
        MetBestand("Estar.csv", String.Join(vbLf, regels), Sub()
                                                               Dim hoofd = Start(berichten)
                                                               Sluit(hoofd)
                                                           End Sub)
        Assert.Equal({"Not all the indicator fields were found"}, berichten)
        Assert.False(objIndicatoren.FoutloosGelezen)
    End Sub

    <Fact>
    Public Sub MissingIniTagIsReportedAndTheProgramGoesOn()
        Dim berichten As New List(Of String)
        ' Removes [Logfile] and sets the minimum to 5. The minimum still being read shows the rest
        ' of the ini is processed after the missing tag.
        Dim strIni = IniMet(IniZonder("[Logfile]"), "[Minimum Number Of Species]", "5")
        MetBestand("ESTAR.ini", strIni, Sub()
                                            Dim hoofd = Start(berichten)
                                            Assert.True(hoofd.Visible)
                                            Sluit(hoofd)
                                        End Sub)
        Assert.Single(berichten)
        ' The message starts with the tag, followed by the ini path.
        Assert.StartsWith("[Logfile] not found in ", berichten(0))
        Assert.Equal("5", objInstellingen.MinimumNumberOfSpecies)
    End Sub

    <Fact>
    Public Sub IllegalIniValuesAreReplacedByDefaults()
        Dim berichten As New List(Of String)
        ' Three illegal values (weight 7, search type "name", minimum 0). Each is replaced by its
        ' default with its own message, in this order.
        Dim strIni = IniMet(Lees("ESTAR.ini"), "[Weight Species Cover]", "7")
        strIni = IniMet(strIni, "[Type of Search]", "name")
        strIni = IniMet(strIni, "[Minimum Number Of Species]", "0")
        MetBestand("ESTAR.ini", strIni, Sub()
                                            Dim hoofd = Start(berichten)
                                            Assert.True(hoofd.Visible)
                                            Sluit(hoofd)
                                        End Sub)
        Assert.Equal({"Weight species cover has an illegal value in the Ini file, changed in the default value",
                      "The search type has an illegal value in the Ini file, changed in the default value",
                      "The minimum number of species has an illegal value in the Ini file, changed in the default value"}, berichten)
        Assert.Equal("3", objInstellingen.WeightSpeciesCover)
        Assert.Equal("1", objInstellingen.SearchType)
        Assert.Equal("1", objInstellingen.MinimumNumberOfSpecies)
    End Sub

    <Theory>
    <InlineData("ESTAR.ini", "The program version in the Ini file is wrong")>
    <InlineData("Curves.txt", "The program version in the curves file is wrong")>
    Public Sub WrongVersionClosesTheProgram(ByVal strBestand As String, ByVal strMelding As String)
        Dim berichten As New List(Of String)
        MetBestand(strBestand, Lees(strBestand).Replace(vbLf & "1.0.0.0" & vbLf, vbLf & "0.9.0.0" & vbLf), _
                   Sub()
                       Dim hoofd = Start(berichten)
                       ' A wrong version keeps the main window from being shown.
                       Assert.False(hoofd.Visible)
                       Sluit(hoofd)
                   End Sub)
        Assert.Equal(strMelding, berichten(0))
    End Sub

    <Fact>
    Public Sub CurveFileWithoutSevenCurvesClosesTheProgram()
        Dim strCurves = Lees("Curves.txt")
        ' Cutting at the last "[Curve Start]" drops the final curve, leaving six of the seven
        ' shipped.
        Dim strZes = strCurves.Substring(0, strCurves.LastIndexOf("[Curve Start]"))
        Dim berichten As New List(Of String)
        MetBestand("Curves.txt", strZes, Sub()
                                             Dim hoofd = Start(berichten)
                                             Assert.False(hoofd.Visible)
                                             Sluit(hoofd)
                                         End Sub)
        Assert.Equal({"The number of curves in the curve file is not correct, please contact your supplier"}, berichten)
    End Sub

    <Fact>
    Public Sub IndicatorSearchFindsEverySpeciesByNameAndNumber()
        Dim hoofd = Start()
        Try
            Dim lngRij As Long
            Dim blnGevonden As Boolean
            For Each strRegel In File.ReadAllLines(Path.Combine(Map, "Estar.csv")).Skip(3)
                Dim velden = strRegel.Split(";"c)
                ' Upper case, doubled spaces and padding around the name must still find the
                ' species, so the search ignores case and extra spaces.
                objIndicatoren.ZoekPlantOpNaam(" " & velden(1).ToUpper().Replace(" ", "  ") & " ", lngRij, blnGevonden)
                Assert.True(blnGevonden, velden(1))
                Assert.Equal(velden(1), objIndicatoren.Name(lngRij))
                objIndicatoren.ZoekPlantOpNummer(CLng(velden(0)), lngRij, blnGevonden)
                Assert.True(blnGevonden, velden(0))
                Assert.Equal(velden(1), objIndicatoren.Name(lngRij))
            Next
            ' Names absent from the list, including "Carex", a prefix of listed names; a miss
            ' returns row -1.
            For Each strNaam In {"Aaa", "Carex", "Zzz"}
                objIndicatoren.ZoekPlantOpNaam(strNaam, lngRij, blnGevonden)
                Assert.False(blnGevonden, strNaam)
                Assert.Equal(-1L, lngRij)
            Next
            ' Numbers absent from the shipped list also return row -1.
            For Each lngNummer In {1L, 85L, 999L}
                objIndicatoren.ZoekPlantOpNummer(lngNummer, lngRij, blnGevonden)
                Assert.False(blnGevonden, CStr(lngNummer))
                Assert.Equal(-1L, lngRij)
            Next
        Finally
            Sluit(hoofd)
        End Try
    End Sub

End Class
