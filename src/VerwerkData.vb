' Reads a delimited file of vegetation records (relevé code, species number and/or name, cover),
' looks each species up in objIndicatoren, and writes one summary line per relevé group. Each line
' holds cover-weighted ecological class percentages, weighted mean indicator values and,
' optionally, curve values from objCurves. Run first lets VoorControle check the first data line
' and fix the field layout, then loops HaalInvoerData and VerwerkSpeciesData, which add into one
' shared ReleveVerzamelStructure. A change of relevé code triggers VerwerkVerzamelgegevens,
' UitvoerVerzamelgegevens and a reset, so lines of one relevé must be consecutive. Unmatched
' species are collected and listed at the end.
Option Compare Text

''' <summary>
''' The only module-level state is lngVervangWaarde; everything else is passed between the routines
''' by reference or read from the shared objInstellingen, objIndicatoren and objCurves objects.
''' </summary>
Module VerwerkData
    ''' <summary>
    ''' The same 999 also stays in all three curve outputs when LeverCurveData gets an extrapolated
    ''' position or a curve unit that matches no tag, so it can appear in several output columns.
    ''' </summary>
    Private lngVervangWaarde As Long = 999                      ''Waarde die in opvangplaats wordt gezet als de som van het gewicht 0 is
    ''' <summary>
    ''' Holds each distinct unmatched species once, in order of first occurrence; lngAantal counts
    ''' the used slots of the parallel arrays, which VerwerkNietGevonden grows on demand. Name mode
    ''' fills only the two name arrays, number mode only the number array.
    ''' </summary>
    Private Structure NietGevondenSpeciesStructure
        Dim lngAantal As Long          '' Aantal species in de structure
        ''' <summary>
        ''' Name as handed to VerwerkNietGevonden; this is the text UitvoerNietGevondenSpecies
        ''' prints in name mode.
        ''' </summary>
        Dim arrstrSpeciesNameOrig() As String
        ''' <summary>
        ''' Name used for the duplicate test in VerwerkNietGevonden.
        ''' </summary>
        Dim arrstrSpeciesName() As String
        ''' <summary>
        ''' Species numbers collected in number mode, compared and printed as Long values.
        ''' </summary>
        Dim arrlngSpeciesNumber() As Long
    End Structure

    ''' <summary>
    ''' Unit tags that LeverCurveData matches through Select Case against objCurves.CurveEenheid;
    ''' Run fills them with fixed texts, and a curve whose unit equals none of them keeps
    ''' lngVervangWaarde for its three values.
    ''' </summary>
    Private Structure CurveTagsStructure
        Dim Sm_Cl As String
        Dim Fm_MSL As String
        Dim Fm_RS As String
        Dim Dry_TS As String
        Dim Nm_Pmin_kg As String
        Dim Nm_Pmin_dm3 As String
        Dim Rm_pH As String
    End Structure

    ''' <summary>
    ''' Running totals for the relevé being read. VerwerkSpeciesData only adds to these fields;
    ''' VerwerkVerzamelgegevens then overwrites the class fields with percentages and the four
    ''' m-fields with means, so InitieerVerzamelgegevens must reset the record before the next
    ''' relevé is added.
    ''' </summary>
    Private Structure ReleveVerzamelStructure
        Dim strReleveNaam As String
        ''' <summary>
        ''' Every species line that parsed for this relevé, whether or not it was found in the
        ''' indicator table.
        ''' </summary>
        Dim lngTotaalAantalSpecies As Long
        ''' <summary>
        ''' Only species matched in objIndicatoren; compared with MinimumNumberOfSpecies to decide
        ''' whether values are computed and written at all.
        ''' </summary>
        Dim lngAantalGevondenSpecies As Long
        ''' <summary>
        ''' Sum of the cover weights W_c of the found species; the divisor for every class
        ''' percentage.
        ''' </summary>
        Dim dblSomCoverWeights As Double
        Dim dblFresh As Double
        Dim dblBrackish As Double
        Dim dblSaline As Double
        Dim dblWater As Double
        Dim dblWet As Double
        Dim dblMoist As Double
        Dim dblDry As Double
        Dim dblNutrient_poor As Double
        Dim dblModerately_rich_alkaline As Double
        Dim dblModerately_Rich_Not_Alkaline As Double
        Dim dblVery_nutrient_rich As Double
        Dim dblAcid As Double
        Dim dblWeakly_Acid As Double
        Dim dblAlkaline As Double
        Dim dblUnknown As Double
        ''' <summary>
        ''' Sum of W_c times W_S over found species, the divisor for the mean S. The Fm, Nm and Rm
        ''' pairs below work the same way with W_F, W_N and W_R.
        ''' </summary>
        Dim dblSmSomProduct As Double
        ''' <summary>
        ''' Sum of W_c times S times W_S until VerwerkVerzamelgegevens replaces it with the weighted
        ''' mean.
        ''' </summary>
        Dim dblSm As Double
        Dim dblFmSomProduct As Double
        Dim dblFm As Double
        Dim dblNmSomProduct As Double
        Dim dblNm As Double
        Dim dblRmSomProduct As Double
        Dim dblRm As Double
    End Structure

    ''' <summary>
    ''' Drives the whole run. blnZoekOpSpeciesNaam chooses lookup by name or by number for every
    ''' line. blnFout comes back True when the pre-check rejects the file, otherwise it holds the
    ''' result of the last HaalInvoerData call. The three files are opened only after VoorControle
    ''' succeeds, each in its own Try/Finally, so a failure opening a later file still disposes the
    ''' earlier ones.
    ''' </summary>
    Public Sub Run(ByVal strInvoerPad As String _
                   , ByVal strUitvoerPad As String _
                   , ByVal strLogPad As String _
                   , ByVal blnZoekOpSpeciesNaam As Boolean _
                   , ByRef blnFout As Boolean)

        Dim swLog As System.IO.StreamWriter
        Dim srInvoer As System.IO.StreamReader
        Dim swUitvoer As System.IO.StreamWriter
        Dim strDelimitUitvoer As String
        Dim strDelimitInvoer As String
        Dim strDecimalInvoerData As String
        Dim strReleve As String
        Dim lngSpeciesNumber As Long
        Dim dblSpeciesCoverage As Double
        Dim strSpeciesName As String
        Dim lngAantalVelden As Long
        Dim strKopRegelInvoerFile As String
        Dim strTemp As String
        Dim recReleveVerzamel As ReleveVerzamelStructure
        Dim recNietGevondenSpecies As NietGevondenSpeciesStructure
        Dim recCurveTags As CurveTagsStructure
        ' Counts input lines that HaalInvoerData could not parse; each one is written to the log
        ' and the run continues with the next line.
        Dim lngAantalFaults As Long

        recReleveVerzamel = New ReleveVerzamelStructure
        recNietGevondenSpecies = New NietGevondenSpeciesStructure
        lngAantalFaults = 0
        ' Delimiters and the input decimal sign are read from the settings once and reused for
        ' every line.
        strDelimitUitvoer = objInstellingen.LeverDelimiterOutput
        strDelimitInvoer = objInstellingen.LeverDelimiterInputData
        strDecimalInvoerData = objInstellingen.LeverDecimalInputData
        strTemp = ""
        strSpeciesName = ""
        dblSpeciesCoverage = 0
        lngAantalVelden = 0
        strKopRegelInvoerFile = ""

        ' Both collectors are prepared before the loop: the not-found arrays are allocated, and
        ' the empty relevé name is what keeps the first good data line from triggering a flush.
        Call InitieerVerzamelgegevens(recReleveVerzamel)
        Call InitieerNietGevondenSpecies(recNietGevondenSpecies)
        ' These texts must equal the unit strings of objCurves for LeverCurveData to pick a
        ' branch; under Option Compare Text the match ignores case.
        With recCurveTags
            .Sm_Cl = "Sm_Cl"
            .Fm_MSL = "Fm_MSL"
            .Fm_RS = "Fm_RS"
            .Dry_TS = "Dry_TS"
            .Nm_Pmin_kg = "Nm_Pmin_kg"
            .Nm_Pmin_dm3 = "Nm_Pmin_dm3"
            .Rm_pH = "Rm_pH"
        End With
        ' Besides the pass/fail result, VoorControle returns the header line and the field count
        ' (3 or 4) read from the first data line; that count then governs how HaalInvoerData
        ' splits every later line.
        If VoorControle(strInvoerPad, lngAantalVelden, strKopRegelInvoerFile, blnZoekOpSpeciesNaam) = True Then
            Try
                swLog = New System.IO.StreamWriter(strLogPad)
                Try
                    swUitvoer = New System.IO.StreamWriter(strUitvoerPad)
                    Try
                        srInvoer = New System.IO.StreamReader(strInvoerPad)
                        Try
                            strReleve = ""
                            ' Headers go out before any data so the per-species log lines and
                            ' per-relevé output lines follow their caption rows.
                            Call SchrijfKopLogfile(swLog, strInvoerPad, strUitvoerPad, strKopRegelInvoerFile)
                            Call SchrijfKopUitvoerfile(swUitvoer, strDelimitUitvoer, strInvoerPad, strUitvoerPad, strKopRegelInvoerFile)

                            ' Skips the header: LeesRegel returns the first non-blank line, which
                            ' VoorControle already saved in strKopRegelInvoerFile.
                            Call LeesRegel(srInvoer, strTemp, blnFout)

                            ' Each pass consumes one non-blank line through HaalInvoerData;
                            ' strTemp receives the line text so a line that fails to parse can be
                            ' logged as read.
                            While srInvoer.EndOfStream = False

                                Call HaalInvoerData(srInvoer _
                                                        , strDelimitInvoer, strDecimalInvoerData, blnZoekOpSpeciesNaam, lngAantalVelden, strReleve _
                                                        , lngSpeciesNumber, strSpeciesName, dblSpeciesCoverage _
                                                        , blnFout, strTemp)
                                ' Bad lines are counted and logged but do not touch the relevé
                                ' record, so a relevé continues across them.
                                If blnFout = True Then
                                    lngAantalFaults = lngAantalFaults + 1
                                    swLog.WriteLine("Wrong input data :  " & strTemp)
                                Else
                                    ' A new relevé code closes the previous group: its totals are
                                    ' converted, written and cleared before the current line is
                                    ' added. The empty-name test skips this for the first good
                                    ' line. Under Option Compare Text codes that differ only in
                                    ' case count as one relevé; for lines R1, R1, R2 the flush
                                    ' happens when R2 arrives.
                                    If strReleve <> recReleveVerzamel.strReleveNaam And recReleveVerzamel.strReleveNaam <> "" Then
                                        Call VerwerkVerzamelgegevens(recReleveVerzamel)
                                        Call UitvoerVerzamelgegevens(swUitvoer, strDelimitUitvoer, recReleveVerzamel, recCurveTags)
                                        Call InitieerVerzamelgegevens(recReleveVerzamel)
                                    End If
                                    ' Assigned after the reset because InitieerVerzamelgegevens
                                    ' clears the name; the record now belongs to the current
                                    ' relevé.
                                    recReleveVerzamel.strReleveNaam = strReleve
                                    Call VerwerkSpeciesData(swLog, strReleve, strDelimitUitvoer, lngSpeciesNumber, strSpeciesName, dblSpeciesCoverage, recReleveVerzamel, recNietGevondenSpecies, blnZoekOpSpeciesNaam)
                                End If
                            End While
                            ' The last relevé is never followed by a code change, so it is
                            ' converted and written here, before the not-found list is appended.
                            Call VerwerkVerzamelgegevens(recReleveVerzamel)
                            Call UitvoerVerzamelgegevens(swUitvoer, strDelimitUitvoer, recReleveVerzamel, recCurveTags)
                            Call UitvoerNietGevondenSpecies(swUitvoer, recNietGevondenSpecies, strDelimitUitvoer, blnZoekOpSpeciesNaam)

                            ' Streams are closed on the normal path; the Finally blocks still
                            ' dispose them when an exception leaves the block early.
                            swLog.Close()
                            swUitvoer.Close()
                            srInvoer.Close()
                        Finally
                            If Not (srInvoer Is Nothing) Then
                                srInvoer.Dispose()
                            End If
                        End Try
                    Finally
                        If Not (swUitvoer Is Nothing) Then
                            swUitvoer.Dispose()
                        End If
                    End Try
                Finally
                    If Not (swLog Is Nothing) Then
                        swLog.Dispose()
                    End If
                End Try
            Catch ex As Exception
                ' strTemp holds the text of the last line read, so the second message tells the
                ' user where processing stopped.
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Processing data")
                If strTemp <> "" Then
                    MsgBox("Unrecoverable fault. The fault occurred in te line : " & strTemp)
                End If
            End Try
        Else
            ''dummy code, prevents unwanted messages
            blnFout = True
        End If
        ' Shown after all streams are released, so the log named in the message is complete.
        If lngAantalFaults > 0 Then
            MsgBox(lngAantalFaults & " faults found, check the logfile please(" & strLogPad & ")")
        End If
    End Sub  ''public sub run

    ''' <summary>
    ''' Opens the input on its own and inspects only the first two non-blank lines: the first is
    ''' returned as the header, the second must hold a relevé code, a species number or name, and a
    ''' numeric cover. Two delimiters mean three fields (code, number-or-name, cover); three mean
    ''' four (code, number, name, cover). Returns True only when every check passes. With ';',
    ''' "R1;123;3" gives intPos1=3, intPos2=7, intPos3=0, so three fields, species field "123" and
    ''' cover "3".
    ''' </summary>
    Private Function VoorControle(ByVal strInvoerPad As String _
                                  , ByRef lngAantalVelden As Long _
                                  , ByRef strKopRegelInvoerFile As String _
                                  , ByVal blnZoekOpSpeciesNaam As Boolean) As Boolean
        Dim blnUitslag As Boolean
        Dim intPos1 As Integer
        Dim intPos2 As Integer
        Dim intPos3 As Integer
        Dim srInvoer As System.IO.StreamReader
        Dim blnFout As Boolean
        Dim strTemp As String
        Dim strDecimalInvoerData As String
        Dim strDelimiterInvoerData As String
        Dim strMessage As String
        Dim strSpeciesNumber As String

        strMessage = ""
        strTemp = ""
        strDecimalInvoerData = objInstellingen.LeverDecimalInputData
        strDelimiterInvoerData = objInstellingen.LeverDelimiterInputData
        strSpeciesNumber = ""
        intPos1 = 0
        intPos2 = 0
        intPos3 = 0
        blnFout = False
        ' blnUitslag starts as failed and is cleared only at the end of the Try; every GoTo leaves
        ' it True, and the function returns its negation.
        blnUitslag = True
        Try
            srInvoer = New System.IO.StreamReader(strInvoerPad)
            ' Leaving this Try with GoTo still runs the Finally, so the reader is disposed on
            ' every exit.
            Try
                ' lees de 2 eerste regels uit de invoerfile
                Call LeesRegel(srInvoer, strTemp, blnFout)       ''lees eerste regel in
                If blnFout = True Then
                    GoTo Exeception_Label
                End If
                strKopRegelInvoerFile = strTemp                  ''bewaar regel voor later
                Call LeesRegel(srInvoer, strTemp, blnFout)      ''lees tweede regel in
                If blnFout = True Then
                    GoTo Exeception_Label
                End If
                ' strMessage is set before each check, so whichever GoTo fires, the label shows
                ' the message belonging to the check that failed.
                strMessage = "First delimiter not found in the first dataline,calculation aborted"
                intPos1 = InStr(strTemp, strDelimiterInvoerData)
                If intPos1 = 0 Then
                    GoTo Exeception_Label
                End If
                strMessage = "No Releve in the first dataline,calculation aborted"
                ' A delimiter as the last character means nothing follows it.
                If strTemp.Length = intPos1 Then                       ''Er is niets aanwezig
                    GoTo Exeception_Label
                End If
                strMessage = "Second delimiter not found in the first dataline,calculation aborted"
                ' The search resumes after the first delimiter, so a found intPos2 is always
                ' greater than intPos1.
                intPos2 = InStr(intPos1 + 1, strTemp, strDelimiterInvoerData)
                If intPos2 = 0 Then
                    GoTo Exeception_Label
                End If
                strMessage = "No data found after the number or species name in the first dataline,calculation aborted"
                If strTemp.Length = intPos2 Then                       ''Er is niets aanwezig
                    GoTo Exeception_Label
                End If
                ' Whether a third delimiter exists decides between the three-field and four-field
                ' layouts.
                intPos3 = InStr(intPos2 + 1, strTemp, strDelimiterInvoerData)
                If intPos3 = 0 Then      ''Delimiter niet gevonden,dus drie velden 
                    lngAantalVelden = 3
                    If blnZoekOpSpeciesNaam Then
                        strMessage = "No data found for Species name in the first dataline,calculation aborted"
                    Else
                        strMessage = "No data found for Species name in the first dataline,calculation aborted"
                    End If
                    ' Adjacent delimiters mean the second field is empty.
                    If intPos1 + 1 = intPos2 Then
                        GoTo Exeception_Label
                    End If
                    ' The length intPos2-(intPos1+1) takes exactly the characters between the
                    ' first two delimiters; for "R1;123;3" that is Mid(s,4,3) = "123".
                    strSpeciesNumber = Mid(strTemp, (intPos1 + 1), (intPos2 - (intPos1 + 1)))
                    strSpeciesNumber = strSpeciesNumber.Trim
                    If strSpeciesNumber.Length = 0 Then
                        GoTo Exeception_Label
                    End If
                    ' The field has to fit the search mode: numeric text is rejected when
                    ' searching by name, non-numeric text when searching by number.
                    If blnZoekOpSpeciesNaam Then
                        strMessage = "Number found in the first dataline while searchtype is speciesname,calculation aborted"
                        If IsNumeric(strSpeciesNumber) Then
                            GoTo Exeception_Label
                        End If
                    Else                                                                  '' Zoek op nummer
                        strMessage = "Name found in the first dataline while searchtype is species number,calculation aborted"
                        If Not IsNumeric(strSpeciesNumber) Then
                            GoTo Exeception_Label
                        End If
                    End If
                Else                                     '' er zijn vier velden 
                    ' In the four-field layout the number sits between the first and second
                    ' delimiter and the name between the second and third; only the field matching
                    ' the search mode is taken and checked.
                    lngAantalVelden = 4
                    If blnZoekOpSpeciesNaam Then
                        strMessage = "No data found for Species name in the first dataline,calculation aborted"
                        If intPos2 + 1 = intPos3 Then
                            GoTo Exeception_Label
                        End If
                        strSpeciesNumber = Mid(strTemp, (intPos2 + 1), (intPos3 - (intPos2 + 1)))
                    Else
                        strMessage = "No data found for Species name in the first dataline,calculation aborted"
                        If intPos1 + 1 = intPos2 Then
                            GoTo Exeception_Label
                        End If
                        strSpeciesNumber = Mid(strTemp, (intPos1 + 1), (intPos2 - (intPos1 + 1)))
                    End If
                    strSpeciesNumber = strSpeciesNumber.Trim
                    If blnZoekOpSpeciesNaam Then
                        strMessage = "Number found in the first dataline while searchtype is speciesname,calculation aborted"
                        If IsNumeric(strSpeciesNumber) Then
                            GoTo Exeception_Label
                        End If
                    Else                   ''' zoek op nummer
                        strMessage = "Name found in the first dataline while searchtype is species number,calculation aborted"
                        If Not IsNumeric(strSpeciesNumber) Then
                            GoTo Exeception_Label
                        End If
                    End If
                End If  '''' if intpos3=0
                ''' laatste veld is coverage
                strMessage = "No data found for the Covercode in the first dataline,calculation aborted"
                ' The cover is everything after the last delimiter found; for "R1;123;Carex;5"
                ' that is Mid(s, intPos3+1) = "5".
                If intPos3 > 0 Then
                    If intPos3 = strTemp.Length Then GoTo Exeception_Label
                    strSpeciesNumber = Mid(strTemp, (intPos3 + 1))
                Else
                    If intPos2 = strTemp.Length Then GoTo Exeception_Label
                    strSpeciesNumber = Mid(strTemp, (intPos2 + 1))
                End If
                strSpeciesNumber = strSpeciesNumber.Trim
                If strSpeciesNumber.Length = 0 Then
                    GoTo Exeception_Label
                End If
                strMessage = "No number found for the Covercode in the first dataline,calculation aborted"
                ' The numeric test runs on the text as written, before HaalInvoerData would swap
                ' any decimal sign.
                If Not IsNumeric(strSpeciesNumber) Then
                    GoTo Exeception_Label
                End If
                ' Reached only when every check above passed.
                blnUitslag = False
            Finally
                If Not (srInvoer Is Nothing) Then
                    srInvoer.Dispose()
                End If
            End Try
        Catch ex As Exception
            ' An exception leaves blnUitslag True, so the function also returns False; if a check
            ' message was already set, it is shown as well after this box.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Processing data")
        End Try
Exeception_Label:
        ''Wrong data Problems
        VoorControle = Not (blnUitslag)
        ' No message when strMessage is still empty, which happens when reading the first two
        ' lines failed or an exception came before the first check.
        If blnUitslag = True And strMessage <> "" Then
            MsgBox(strMessage, MsgBoxStyle.Critical, "Processing data")
        End If
    End Function
    ''' <summary>
    ''' Resets every field, the name included; it must run after each flush because
    ''' VerwerkSpeciesData adds to these fields rather than assigning them.
    ''' </summary>
    Private Sub InitieerVerzamelgegevens(ByRef recReleveVerzamel As ReleveVerzamelStructure)
        With recReleveVerzamel
            .strReleveNaam = ""
            .lngTotaalAantalSpecies = 0
            .lngAantalGevondenSpecies = 0
            .dblSomCoverWeights = 0
            .dblFresh = 0
            .dblBrackish = 0
            .dblSaline = 0
            .dblWater = 0
            .dblWet = 0
            .dblMoist = 0
            .dblDry = 0
            .dblNutrient_poor = 0
            .dblModerately_rich_alkaline = 0
            .dblModerately_Rich_Not_Alkaline = 0
            .dblVery_nutrient_rich = 0
            .dblAcid = 0
            .dblWeakly_Acid = 0
            .dblAlkaline = 0
            .dblUnknown = 0
            .dblSmSomProduct = 0
            .dblSm = 0
            .dblFmSomProduct = 0
            .dblFm = 0
            .dblNmSomProduct = 0
            .dblNm = 0
            .dblRmSomProduct = 0
            .dblRm = 0
        End With
    End Sub
    ''' <summary>
    ''' Allocates upper bound 1000 (1001 slots) for each array and empties the count; Run calls it
    ''' once, so the not-found list spans all relevés of the file.
    ''' </summary>
    Private Sub InitieerNietGevondenSpecies(ByRef recNietGevondenSpecies As NietGevondenSpeciesStructure)
        ''initialiseer het structure
        With recNietGevondenSpecies
            .lngAantal = 0                  '' Aantal species in de structure
            ReDim .arrstrSpeciesNameOrig(1000)
            ReDim .arrstrSpeciesName(1000)
            ReDim .arrlngSpeciesNumber(1000)
        End With
    End Sub
    ''' <summary>
    ''' Converts the sums in place: each class becomes 100 × class sum / dblSomCoverWeights, and
    ''' each mean becomes Σ(W_c·W·value) / Σ(W_c·W), or lngVervangWaarde when that divisor is 0. A
    ''' second call on the same record would divide again, so Run calls it exactly once per group,
    ''' right before output.
    ''' </summary>
    Private Sub VerwerkVerzamelgegevens(ByRef recReleveVerzamel As ReleveVerzamelStructure)

        ''
        '' De range van de weights is tussen 0 en 1
        '' Nu wordt het per species verzamelde gewicht omgezet in percentages
        ''
        If recReleveVerzamel.lngAantalGevondenSpecies < objInstellingen.MinimumNumberOfSpecies Then Exit Sub
        ''
        With recReleveVerzamel
            ' Reached only with at least MinimumNumberOfSpecies found species; below that the raw
            ' sums stay, and UitvoerVerzamelgegevens uses the same threshold so they are not
            ' written. Example: W_c 1 and 0.5 with fresh values 1 and 0 give 100 × 1 / 1.5 ≈ 66.7,
            ' written as 67.
            .dblFresh = 100 * .dblFresh / .dblSomCoverWeights
            .dblBrackish = 100 * .dblBrackish / .dblSomCoverWeights
            .dblSaline = 100 * .dblSaline / .dblSomCoverWeights
            ' Example: two species with W_c 1, W_S 1 and 2, and S 3 and 6 give dblSm = 3 + 12 = 15
            ' and dblSmSomProduct = 3, so the mean becomes 5.
            If .dblSmSomProduct = 0 Then
                .dblSm = lngVervangWaarde
            Else
                .dblSm = .dblSm / .dblSmSomProduct
            End If
            .dblWater = 100 * .dblWater / .dblSomCoverWeights
            .dblWet = 100 * .dblWet / .dblSomCoverWeights
            .dblMoist = 100 * .dblMoist / .dblSomCoverWeights
            .dblDry = 100 * .dblDry / .dblSomCoverWeights
            If .dblFmSomProduct = 0 Then
                .dblFm = lngVervangWaarde
            Else
                .dblFm = .dblFm / .dblFmSomProduct
            End If
            .dblNutrient_poor = 100 * .dblNutrient_poor / .dblSomCoverWeights
            .dblModerately_rich_alkaline = 100 * .dblModerately_rich_alkaline / .dblSomCoverWeights
            .dblModerately_Rich_Not_Alkaline = 100 * .dblModerately_Rich_Not_Alkaline / .dblSomCoverWeights
            .dblVery_nutrient_rich = 100 * .dblVery_nutrient_rich / .dblSomCoverWeights
            If .dblNmSomProduct = 0 Then
                .dblNm = lngVervangWaarde
            Else
                .dblNm = .dblNm / .dblNmSomProduct
            End If
            .dblAcid = 100 * .dblAcid / .dblSomCoverWeights
            .dblWeakly_Acid = 100 * .dblWeakly_Acid / .dblSomCoverWeights
            .dblAlkaline = 100 * .dblAlkaline / .dblSomCoverWeights
            .dblUnknown = 100 * .dblUnknown / .dblSomCoverWeights
            If .dblRmSomProduct = 0 Then
                .dblRm = lngVervangWaarde
            Else
                .dblRm = .dblRm / .dblRmSomProduct
            End If
        End With
    End Sub
    ''' <summary>
    ''' Builds the single output line for one relevé: name, total species lines and found species.
    ''' When enough species were found, it then adds an empty column, the fifteen class percentages
    ''' formatted "0", another empty column and the four means formatted "0.00". The column order
    ''' must match the caption row written by SchrijfKopUitvoerfile.
    ''' </summary>
    Private Sub UitvoerVerzamelgegevens(ByRef srVerzUit As System.IO.StreamWriter _
                                        , ByVal strDelimit As String _
                                        , ByRef recReleveVerzamel As ReleveVerzamelStructure _
                                        , ByRef recCurveTags As CurveTagsStructure)

        Dim strZin As String
        Dim strFormatPercent As String
        Dim strDecimalUitvoer As String

        strFormatPercent = "0"
        strDecimalUitvoer = objInstellingen.LeverDecimalOutputData

        ''
        '' Als er minder species aanwezig zijn in het releve dan lngMINIMUMNUMBEROFSPECIES
        '' dan wordt het releve niet verwerkt
        With recReleveVerzamel
            '' Doorloop het verzamelrecord
            strZin = .strReleveNaam & strDelimit _
                        & .lngTotaalAantalSpecies & strDelimit _
                        & .lngAantalGevondenSpecies & strDelimit
            ' Below the threshold the line still carries the name and both counts, followed by a
            ' text instead of values.
            If .lngAantalGevondenSpecies >= objInstellingen.MinimumNumberOfSpecies Then
                strZin = strZin & strDelimit _
                        & EigenFormat(.dblFresh, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblBrackish, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblSaline, strFormatPercent, strDecimalUitvoer)

                strZin = strZin & strDelimit _
                        & EigenFormat(.dblWater, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblWet, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblMoist, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblDry, strFormatPercent, strDecimalUitvoer)

                strZin = strZin & strDelimit _
                        & EigenFormat(.dblNutrient_poor, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblModerately_rich_alkaline, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblModerately_Rich_Not_Alkaline, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblVery_nutrient_rich, strFormatPercent, strDecimalUitvoer)

                strZin = strZin & strDelimit _
                        & EigenFormat(.dblAcid, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblWeakly_Acid, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblAlkaline, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblUnknown, strFormatPercent, strDecimalUitvoer)

                ' Means get two decimals; the doubled delimiter leaves an empty column between the
                ' unknown class and mS.
                strFormatPercent = "0.00"
                strZin = strZin & strDelimit & strDelimit _
                        & EigenFormat(.dblSm, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblFm, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblNm, strFormatPercent, strDecimalUitvoer) _
                        & strDelimit _
                        & EigenFormat(.dblRm, strFormatPercent, strDecimalUitvoer)

            Else
                strZin = strZin & strDelimit & " not enough species for calculation"
            End If
            ' schrijf curvedata indien gewenst uit
            If objInstellingen.WeightSpeciesCover = "1" Then
                If .lngAantalGevondenSpecies >= objInstellingen.MinimumNumberOfSpecies Then
                    VerwerkCurves(recReleveVerzamel, recCurveTags, strDelimit, strZin)
                End If

            End If
        End With
        srVerzUit.WriteLine(strZin)
    End Sub
    ''' <summary>
    ''' Appends one delimiter, then for each curve in objCurves a block of delimiter, three values
    ''' and delimiter. Consecutive curves are thus separated by an empty column, giving four columns
    ''' per curve, the same shape as the caption rows. Values and their format come from
    ''' LeverCurveData, and EigenFormat renders them with the output decimal sign.
    ''' </summary>
    Private Sub VerwerkCurves(ByRef recReleveVerzamel As ReleveVerzamelStructure _
                      , ByRef recCurveTags As CurveTagsStructure _
                      , ByVal strDelimit As String _
                      , ByRef strZin As String)

        Dim lngTel As Long
        Dim dblWaarde1 As Double
        Dim dblWaarde2 As Double
        Dim dblWaarde3 As Double
        Dim strFormatPercent As String
        Dim strDecimalUitvoer As String

        strFormatPercent = ""
        dblWaarde1 = lngVervangWaarde
        dblWaarde2 = lngVervangWaarde
        dblWaarde3 = lngVervangWaarde

        strDecimalUitvoer = objInstellingen.LeverDecimalOutputData
        strZin = strZin & strDelimit
        ''Lees voor ieder curverecord de curvedata uit (q5 t/m y95)
        With objCurves
            For lngTel = 0 To (.AantalCurves - 1)
                Call LeverCurveData(recReleveVerzamel, recCurveTags, lngTel, dblWaarde1, dblWaarde2, dblWaarde3, strFormatPercent)
                ''Schrijfdata naar de uitvoerfile
                strZin = strZin & strDelimit _
                            & EigenFormat(dblWaarde1, strFormatPercent, strDecimalUitvoer) _
                            & strDelimit _
                            & EigenFormat(dblWaarde2, strFormatPercent, strDecimalUitvoer) _
                            & strDelimit _
                            & EigenFormat(dblWaarde3, strFormatPercent, strDecimalUitvoer) _
                            & strDelimit
            Next   ''for lngTel 
        End With
    End Sub

    ''' <summary>
    ''' Fills the three values for curve lngCurveTel. All start as lngVervangWaarde; the curve's
    ''' unit picks which relevé value feeds objCurves.ZoekPlaats, and objCurves.LeverCurveData is
    ''' asked only when the position was not extrapolated. Means are multiplied by 100 before the
    ''' search, while Dry_TS uses dblDry, already a percentage. strFormat always receives the
    ''' curve's output format, even when the values stay at the default.
    ''' </summary>
    Private Sub LeverCurveData(ByRef recReleveVerzamel As ReleveVerzamelStructure _
                                                   , ByRef recCurveTags As CurveTagsStructure _
                                                   , ByVal lngCurveTel As Long _
                                                   , ByRef dblWaarde1 As Double _
                                                   , ByRef dblWaarde2 As Double _
                                                   , ByRef dblWaarde3 As Double _
                                                   , ByRef strFormat As String)

        Dim lngPlaats As Long
        Dim strEenheid As String
        Dim blnGeextrapoleerd As Boolean
        Dim strDelimiter As String

        lngPlaats = -1
        strEenheid = objCurves.CurveEenheid(lngCurveTel)
        blnGeextrapoleerd = False
        dblWaarde1 = lngVervangWaarde
        dblWaarde2 = lngVervangWaarde
        dblWaarde3 = lngVervangWaarde
        If objInstellingen.WeightSpeciesCover = "1" Then
            ' Case labels are the CurveTags texts compared under Option Compare Text, so "sm_cl"
            ' matches "Sm_Cl"; an unknown unit skips every branch and the defaults remain.
            Select Case strEenheid
                Case recCurveTags.Sm_Cl
                    ' Example: a mean S of 2.5 is searched as 250 on this curve.
                    objCurves.ZoekPlaats(lngCurveTel, recReleveVerzamel.dblSm * 100, lngPlaats, blnGeextrapoleerd)
                    If blnGeextrapoleerd = False Then
                        objCurves.LeverCurveData(lngCurveTel, lngPlaats, False, dblWaarde1, dblWaarde2, dblWaarde3)
                    End If
                Case recCurveTags.Fm_MSL
                    objCurves.ZoekPlaats(lngCurveTel, recReleveVerzamel.dblFm * 100, lngPlaats, blnGeextrapoleerd)
                    If blnGeextrapoleerd = False Then
                        objCurves.LeverCurveData(lngCurveTel, lngPlaats, False, dblWaarde1, dblWaarde2, dblWaarde3)
                    End If
                    ''fresh with indicator Rainfactor
                Case recCurveTags.Fm_RS
                    objCurves.ZoekPlaats(lngCurveTel, recReleveVerzamel.dblFm * 100, lngPlaats, blnGeextrapoleerd)
                    If blnGeextrapoleerd = False Then
                        objCurves.LeverCurveData(lngCurveTel, lngPlaats, False, dblWaarde1, dblWaarde2, dblWaarde3)
                    End If
                Case recCurveTags.Dry_TS
                    objCurves.ZoekPlaats(lngCurveTel, recReleveVerzamel.dblDry, lngPlaats, blnGeextrapoleerd)
                    If blnGeextrapoleerd = False Then
                        objCurves.LeverCurveData(lngCurveTel, lngPlaats, False, dblWaarde1, dblWaarde2, dblWaarde3)
                    End If
                Case recCurveTags.Nm_Pmin_kg
                    objCurves.ZoekPlaats(lngCurveTel, recReleveVerzamel.dblNm * 100, lngPlaats, blnGeextrapoleerd)
                    If blnGeextrapoleerd = False Then
                        objCurves.LeverCurveData(lngCurveTel, lngPlaats, False, dblWaarde1, dblWaarde2, dblWaarde3)
                    End If
                Case recCurveTags.Nm_Pmin_dm3
                    objCurves.ZoekPlaats(lngCurveTel, recReleveVerzamel.dblNm * 100, lngPlaats, blnGeextrapoleerd)
                    If blnGeextrapoleerd = False Then
                        objCurves.LeverCurveData(lngCurveTel, lngPlaats, False, dblWaarde1, dblWaarde2, dblWaarde3)
                    End If
                Case recCurveTags.Rm_pH            ''
                    objCurves.ZoekPlaats(lngCurveTel, recReleveVerzamel.dblRm * 100, lngPlaats, blnGeextrapoleerd)
                    If blnGeextrapoleerd = False Then
                        ' The pH curve also depends on moisture: a moisture mean below 2.25 reads
                        ' the standard data, otherwise the alternative data (True flag). dblFm
                        ' here is already the mean, or 999 when its weight sum was 0, which takes
                        ' the alternative branch.
                        If recReleveVerzamel.dblFm < 2.25 Then                  '' We zoeken met de standaardwaarde
                            objCurves.LeverCurveData(lngCurveTel, lngPlaats, False, dblWaarde1, dblWaarde2, dblWaarde3)
                        Else                        '' we zoeken met de alternatieve waarde
                            objCurves.LeverCurveData(lngCurveTel, lngPlaats, True, dblWaarde1, dblWaarde2, dblWaarde3)
                        End If
                    End If ''blnExtaploleerd
            End Select
        End If
        strFormat = objCurves.CurveOutputFormat(lngCurveTel)
        ''Wijzig format afhankelijk van decimal
        strDelimiter = objInstellingen.LeverDelimiterOutput()
        ' The decimal sign in the format follows the output delimiter: with ";" the first "."
        ' becomes ",", with any other delimiter the first "," becomes "."; "0.0" with ";" turns
        ' into "0,0". EigenFormat later maps the first "," or "." of a format back to "." before
        ' formatting.
        Select Case strDelimiter
            Case ";"
                If InStr(strFormat, ".") > 0 Then
                    Mid(strFormat, InStr(strFormat, "."), 1) = ","
                End If
            Case Else
                If InStr(strFormat, ",") > 0 Then
                    Mid(strFormat, InStr(strFormat, ","), 1) = "."
                End If
        End Select
    End Sub        ''sub LeverCurveData

    ''' <summary>
    ''' Writes two blank lines, a caption, and then either a note that every species was matched or
    ''' one line per distinct unmatched species in first-seen order. Name mode prints the stored
    ''' name, number mode the number. The structure arrives ByVal and is only read.
    ''' </summary>
    Private Sub UitvoerNietGevondenSpecies(ByRef srVerzUit As System.IO.StreamWriter _
                                           , ByVal recNietGevondenSpecies As NietGevondenSpeciesStructure _
                                           , ByVal strDelimit As String _
                                           , ByVal blnZoekOpSpeciesNaam As Boolean)
        Dim lngTel As Long
        Dim strZin As String

        strZin = ""
        srVerzUit.WriteLine(strZin)
        srVerzUit.WriteLine(strZin)
        strZin = "Species that were not found in the indicator list"
        srVerzUit.WriteLine(strZin)
        If recNietGevondenSpecies.lngAantal = 0 Then
            strZin = "All species were found"
            srVerzUit.WriteLine(strZin)
        Else

            If blnZoekOpSpeciesNaam Then
                strZin = "Species name"
                srVerzUit.WriteLine(strZin)
                For lngTel = 0 To (recNietGevondenSpecies.lngAantal - 1)
                    srVerzUit.WriteLine(recNietGevondenSpecies.arrstrSpeciesNameOrig(lngTel))
                Next
            Else
                strZin = "Species number"
                srVerzUit.WriteLine(strZin)
                For lngTel = 0 To (recNietGevondenSpecies.lngAantal - 1)
                    srVerzUit.WriteLine(recNietGevondenSpecies.arrlngSpeciesNumber(lngTel))
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds one species line to the relevé totals. Every call raises the total count; a species
    ''' missing from objIndicatoren is handed to VerwerkNietGevonden and contributes nothing else.
    ''' For a found species, W_c from BepaalWeightCover is added to dblSomCoverWeights and each
    ''' class value times W_c to its class sum. For each indicator (S, F, N, R), W_c·W goes to the
    ''' divisor and W_c·value·W to the numerator.
    ''' </summary>
    Private Sub VerwerkSpeciesData(ByRef swLog As System.IO.StreamWriter _
                           , ByVal strReleve As String _
                           , ByVal strDelim As String _
                           , ByVal lngSpeciesNumber As Long _
                           , ByVal strSpeciesName As String _
                           , ByVal dblCover As Double _
                           , ByRef recReleveVerzamel As ReleveVerzamelStructure _
                           , ByRef recNietGevondenSpecies As NietGevondenSpeciesStructure _
                           , ByVal blnZoekOpSpeciesNaam As Boolean)


        Dim strZin As String
        Dim lngRij As Long
        Dim dblWeightCover As Double
        Dim dblCalcProduct As Double
        Dim blnFound As Boolean
        Dim blnLog As Boolean
        Dim strDecimalUitvoerfile As String
        Dim strFormatCover As String

        strDecimalUitvoerfile = objInstellingen.LeverDecimalOutputData
        blnLog = objInstellingen.Logfile
        strFormatCover = "0.00"
        ' The log line starts with the raw cover formatted "0.00"; in name mode lngSpeciesNumber
        ' is whatever the caller passed, since HaalInvoerData does not parse a number in that
        ' mode.
        strZin = strReleve & strDelim _
                        & lngSpeciesNumber & strDelim _
                        & EigenFormat(dblCover, strFormatCover, strDecimalUitvoerfile)
        'Aantal aantreffens van een Species ophogen
        recReleveVerzamel.lngTotaalAantalSpecies = recReleveVerzamel.lngTotaalAantalSpecies + 1
        ' Both the lookup and the not-found list use the name as returned by WisSpaties.
        strSpeciesName = objIndicatoren.WisSpaties(strSpeciesName)          ''verwijder spaties 
        If blnZoekOpSpeciesNaam Then
            objIndicatoren.ZoekPlantOpNaam(strSpeciesName, lngRij, blnFound)
        Else
            objIndicatoren.ZoekPlantOpNummer(lngSpeciesNumber, lngRij, blnFound)
        End If
        ' Unmatched species leave before the found count and the weights change, so they never
        ' affect percentages or means.
        If Not blnFound Then
            Call VerwerkNietGevonden(blnZoekOpSpeciesNaam, strSpeciesName, lngSpeciesNumber, recNietGevondenSpecies)
            If blnLog Then
                strZin = strZin & strDelim & "Not Found"
                swLog.WriteLine(strZin)
            End If
            Exit Sub                                 ''verwerk niet gevonden species
        End If
        If blnLog Then
            strZin = strZin & strDelim & "Found"
        End If
        recReleveVerzamel.lngAantalGevondenSpecies = recReleveVerzamel.lngAantalGevondenSpecies + 1
        ' Example with weight option 3: cover 50 gives W_c = 0.5 + 0.0057·50 = 0.785.
        dblWeightCover = BepaalWeightCover(dblCover)      ''Bepaal het WC 
        recReleveVerzamel.dblSomCoverWeights = recReleveVerzamel.dblSomCoverWeights + dblWeightCover
        If blnLog Then
            strZin = strZin & strDelim & EigenFormat(dblWeightCover, strFormatCover, strDecimalUitvoerfile) & strDelim
        End If
        'Begin met het logging gedeelte
        'lees de Ecological groups (L,S,M,H)
        With objIndicatoren
            ' Class values are multiplied by W_c and summed; VerwerkVerzamelgegevens later divides
            ' these sums by dblSomCoverWeights.
            dblCalcProduct = dblWeightCover * .Fresh(lngRij)
            recReleveVerzamel.dblFresh = recReleveVerzamel.dblFresh + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)   ''lees de fresh cover
            End If
            dblCalcProduct = dblWeightCover * .Brackish(lngRij)
            recReleveVerzamel.dblBrackish = recReleveVerzamel.dblBrackish + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)    '' lees de brackish cover
            End If
            dblCalcProduct = dblWeightCover * .Saline(lngRij)
            recReleveVerzamel.dblSaline = recReleveVerzamel.dblSaline + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)    ''lees de saline cover
            End If
            ''lees de ecological indicators (W ,Ws , S)

            ' lees de salinity data 

            dblCalcProduct = .Indicator_value_S(lngRij)
            ' The bare indicator value S is only logged; it reaches the totals through the triple
            ' product below.
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)    ''lees de indicator S
            End If
            dblCalcProduct = .Weight_W_S(lngRij)
            ' Divisor of the mean S: Σ W_c·W_S over found species.
            recReleveVerzamel.dblSmSomProduct = recReleveVerzamel.dblSmSomProduct + (dblCalcProduct * dblWeightCover)       '' hoog de som van de W de rij op
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)    '' lees gewicht
            End If
            ' Numerator of the mean S: Σ W_c·S·W_S; a species with W_S of 0 adds to neither sum
            ' and so has no influence on mS.
            dblCalcProduct = dblWeightCover * .Indicator_value_S(lngRij) * .Weight_W_S(lngRij)
            recReleveVerzamel.dblSm = recReleveVerzamel.dblSm + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)    '' lees cover * ind  * gewicht
            End If


            ''lees de Ecological groups  
            dblCalcProduct = dblWeightCover * .SemiAquatic(lngRij)
            recReleveVerzamel.dblWater = recReleveVerzamel.dblWater + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)    ''Lees de sean water (semi aquatische groep)
            End If
            dblCalcProduct = dblWeightCover * .Wet(lngRij)
            recReleveVerzamel.dblWet = recReleveVerzamel.dblWet + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)   ''lees de wet cover 
            End If
            dblCalcProduct = dblWeightCover * .Moist(lngRij)
            recReleveVerzamel.dblMoist = recReleveVerzamel.dblMoist + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile) '' lees de moist cover
            End If
            dblCalcProduct = dblWeightCover * .Dry(lngRij)
            recReleveVerzamel.dblDry = recReleveVerzamel.dblDry + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)   '' lees de dry cover
            End If
            ' Moisture F follows the same scheme: the value is logged, W_c·W_F goes to the divisor
            ' and W_c·F·W_F to the numerator.
            dblCalcProduct = .Indicator_value_F(lngRij)
            ''lees de ecological indicators (M,Ms , S)
            ' lees de moisture data
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)      '' lees de  indicator value F
            End If
            dblCalcProduct = .Weight_W_F(lngRij)
            recReleveVerzamel.dblFmSomProduct = recReleveVerzamel.dblFmSomProduct + dblCalcProduct * dblWeightCover
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)     '' lees de weight
            End If
            dblCalcProduct = dblWeightCover * .Indicator_value_F(lngRij) * .Weight_W_F(lngRij)
            recReleveVerzamel.dblFm = recReleveVerzamel.dblFm + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)        '' lees cover * ind  * gewicht
            End If

            ''lees de Ecological groups 
            '' Leest de nutrient_poor (arme schralen begroeiing) cover

            dblCalcProduct = dblWeightCover * .Nutrient_poor(lngRij)
            recReleveVerzamel.dblNutrient_poor = recReleveVerzamel.dblNutrient_poor + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)  '' lees nutrient_poor (arme schralen begroeiing) cover
            End If

            '' Leest de Moderately_rich_alkaline (min rijk alkalische begroeiing) cover
            dblCalcProduct = dblWeightCover * .Moderately_rich_alkaline(lngRij)
            recReleveVerzamel.dblModerately_rich_alkaline = recReleveVerzamel.dblModerately_rich_alkaline + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)   '' lees Moderately_rich_alkaline (min rijk alkalische begroeiing) cover
            End If

            '' Leest de Moderately_Rich_Not_Alkaline (min rijk niet alkalische begroeiing) cover
            dblCalcProduct = dblWeightCover * .Moderately_Rich_Not_Alkaline(lngRij)
            recReleveVerzamel.dblModerately_Rich_Not_Alkaline = recReleveVerzamel.dblModerately_Rich_Not_Alkaline + _
                dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)                  '' lees Moderately_Rich_Not_Alkaline (min rijk niet alkalische begroeiing) cover
            End If
            ''Leest de Very_nutrient_rich (zeer voedselrijke begroeiing) cover
            dblCalcProduct = dblWeightCover * .Very_nutrient_rich(lngRij)
            recReleveVerzamel.dblVery_nutrient_rich = recReleveVerzamel.dblVery_nutrient_rich + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)  '' lees de Very_nutrient_rich (zeer voedselrijke begroeiing) cover
            End If

            ''lees de ecological indicators (N , S)
            ' lees de nutrient data 	
            dblCalcProduct = .Indicator_value_N(lngRij)
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)    ''lees de indicator value N
            End If
            ' Nutrients N follow the S scheme: W_c·W_N to the divisor, W_c·N·W_N to the numerator.
            dblCalcProduct = .Weight_W_N(lngRij)
            recReleveVerzamel.dblNmSomProduct = recReleveVerzamel.dblNmSomProduct + dblCalcProduct * dblWeightCover
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)  '' lees de weight N
            End If
            dblCalcProduct = dblWeightCover * .Indicator_value_N(lngRij) * .Weight_W_N(lngRij)
            recReleveVerzamel.dblNm = recReleveVerzamel.dblNm + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)  ''lees cover * ind * gewicht
            End If

            ''lees de Ecological groups (Zuur Zwakzuur Alkalisch onbekend)
            ' acid
            dblCalcProduct = dblWeightCover * .Acid(lngRij)
            recReleveVerzamel.dblAcid = recReleveVerzamel.dblAcid + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)   '' lees wc  * cover
            End If
            'weakly acid
            dblCalcProduct = dblWeightCover * .Weakly_Acid(lngRij)
            recReleveVerzamel.dblWeakly_Acid = recReleveVerzamel.dblWeakly_Acid + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile) ''lees wc  * cover
            End If
            'alkaline 
            dblCalcProduct = dblWeightCover * .Alkaline(lngRij)
            recReleveVerzamel.dblAlkaline = recReleveVerzamel.dblAlkaline + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile)   ''lees wc  * cover
            End If
            'unknown
            dblCalcProduct = dblWeightCover * .Unknown(lngRij)
            recReleveVerzamel.dblUnknown = recReleveVerzamel.dblUnknown + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile) ''lees  wc * cover
            End If

            ''lees de ecological indicators (R , S)
            ' lees de pH (reactie) data 	

            dblCalcProduct = .Indicator_value_R(lngRij)
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile) ''lees de indicator value R
            End If

            ' Reaction R follows the S scheme: W_c·W_R to the divisor, W_c·R·W_R to the numerator.
            dblCalcProduct = .Weight_W_R(lngRij)
            recReleveVerzamel.dblRmSomProduct = recReleveVerzamel.dblRmSomProduct + dblCalcProduct * dblWeightCover
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile) ''lees de weight R
            End If
            dblCalcProduct = dblWeightCover * .Indicator_value_R(lngRij) * .Weight_W_R(lngRij)
            recReleveVerzamel.dblRm = recReleveVerzamel.dblRm + dblCalcProduct
            If blnLog Then
                strZin = strZin & strDelim & EigenFormat(dblCalcProduct, strFormatCover, strDecimalUitvoerfile) '' lees  cover * ind * gewicht
            End If
        End With
        ' One detail line per found species, written only when logging is on; an unmatched species
        ' wrote its shorter line earlier.
        If blnLog Then
            swLog.WriteLine(strZin)
        End If
    End Sub

    ''' <summary>
    ''' Adds a species to the not-found list unless it is already there, so each unmatched species
    ''' appears once however often it occurs. Name mode compares against arrstrSpeciesName,
    ''' case-insensitively under Option Compare Text; number mode compares numbers. The search runs
    ''' linearly over the lngAantal stored entries.
    ''' </summary>
    Private Sub VerwerkNietGevonden(ByVal blnZoekOpSpeciesNaam As Boolean _
                                      , ByVal strSpeciesName As String _
                                      , ByVal lngSpeciesNumber As Long _
                                      , ByRef recNietGevondenSpecies As NietGevondenSpeciesStructure)
        Dim blnFound As Boolean
        Dim lngTel1 As Long
        Dim lngTel2 As Long
        Dim lngSize As Long
        Dim strZoekNaam As String

        blnFound = False
        strZoekNaam = ""
        If blnZoekOpSpeciesNaam Then
            strZoekNaam = strSpeciesName
            objIndicatoren.WisSpaties(strZoekNaam)
            For lngTel1 = 0 To (recNietGevondenSpecies.lngAantal - 1)
                If recNietGevondenSpecies.arrstrSpeciesName(lngTel1) = strZoekNaam Then
                    blnFound = True
                End If
                If blnFound Then
                    Exit For
                End If
            Next
        Else
            ''zoek numeriek
            For lngTel2 = 0 To (recNietGevondenSpecies.lngAantal - 1)
                If recNietGevondenSpecies.arrlngSpeciesNumber(lngTel2) = lngSpeciesNumber Then
                    blnFound = True
                End If
                If blnFound Then
                    Exit For
                End If
            Next
        End If
        If Not blnFound Then
            If blnZoekOpSpeciesNaam Then
                ' Grows when only ten free slots remain: with the initial Length 1001 the trigger
                ' is lngAantal = 991, after which the upper bound becomes 2001 (Length 2002) and
                ' the next trigger is 1992. ReDim Preserve keeps the stored entries, and both name
                ' arrays grow together to stay parallel.
                lngSize = recNietGevondenSpecies.arrstrSpeciesName.Length
                If recNietGevondenSpecies.lngAantal = (lngSize - 10) Then
                    lngSize = lngSize + 1000
                    ReDim Preserve recNietGevondenSpecies.arrstrSpeciesName(lngSize)
                    ReDim Preserve recNietGevondenSpecies.arrstrSpeciesNameOrig(lngSize)
                End If
                recNietGevondenSpecies.arrstrSpeciesNameOrig(recNietGevondenSpecies.lngAantal) = strSpeciesName
                recNietGevondenSpecies.arrstrSpeciesName(recNietGevondenSpecies.lngAantal) = strZoekNaam
            Else
                ' Number mode grows only the number array, since the name arrays are not used in
                ' that mode.
                lngSize = recNietGevondenSpecies.arrlngSpeciesNumber.Length
                If recNietGevondenSpecies.lngAantal = (lngSize - 10) Then
                    lngSize = lngSize + 1000
                    ReDim Preserve recNietGevondenSpecies.arrlngSpeciesNumber(lngSize)
                End If
                recNietGevondenSpecies.arrlngSpeciesNumber(recNietGevondenSpecies.lngAantal) = lngSpeciesNumber
            End If
            ' Raised only for a new entry; the count is both the number of entries and the next
            ' free index.
            recNietGevondenSpecies.lngAantal = recNietGevondenSpecies.lngAantal + 1
        End If
    End Sub               ''sub VerwerkNietGevonden

    ''' <summary>
    ''' A setting other than 2 or 3 leaves W_c at 1, so option 1 weights every found species
    ''' equally. Examples: option 2 with cover 35 gives 0.35; option 3 with cover 100 gives 1.07,
    ''' capped to 1; the cap applies from cover ≈ 87.7 upward.
    ''' </summary>
    Private Function BepaalWeightCover(ByVal dblCover As Double) As Double
        ' als WeightSpeciesCover=1 dan wordt het driedelige werkwijze gebruikt 
        ''als WeightSpeciesCover=2 dan wordt het percentual werkwijze gebruikt
        ''als WeightSpeciesCover=3 dan wordt 0.5+0.0057*cover gebruikt (maximaal 1)

        Dim dblValue As Double

        dblValue = 1
        If CDbl(objInstellingen.WeightSpeciesCover) = 2 Then
            dblValue = dblCover / 100
        ElseIf CDbl(objInstellingen.WeightSpeciesCover) = 3 Then
            dblValue = 0.5 + 0.0057 * dblCover
            If dblValue > 1 Then dblValue = 1
        End If
        Return dblValue
    End Function

    ''' <summary>
    ''' Reads the next non-blank line and splits it by the layout VoorControle fixed: relevé code, a
    ''' numeric species number in number mode, and the name field, which is required only in name
    ''' mode. That name field is the second field for three fields and the third for four; a numeric
    ''' cover follows last. blnFout stays True unless every step succeeds, and strRegel returns the
    ''' line text for logging.
    ''' </summary>
    Private Sub HaalInvoerData(ByRef sr As System.IO.StreamReader _
                                        , ByVal strDelimiter As String _
                                        , ByVal strDecimalInput As String _
                                        , ByVal blnZoekOpSpeciesNaam As Boolean _
                                        , ByVal lngAantalVelden As Long _
                                        , ByRef strReleve As String _
                                        , ByRef lngSpeciesNumber As Long _
                                        , ByRef strSpeciesName As String _
                                        , ByRef dblCover As Double _
                                        , ByRef blnFout As Boolean _
                                        , ByRef strRegel As String)
        Dim intPos1 As Integer
        Dim intPos2 As Integer
        Dim strNumberFound As String
        Dim blnKomma As Boolean
        Dim strComa As String

        blnFout = True
        ' Assigning the Double 1.25 to a String converts with the current culture, so the text
        ' contains "," where the decimal sign is a comma; blnKomma records which sign the CType
        ' below will expect.
        strComa = 1.25
        blnKomma = (InStr(strComa, ",") > 0)
        strRegel = ""
        ''lees data in
        Call LeesRegel(sr, strRegel, blnFout)
        If blnFout = True Then
            GoTo Exception_Exit    ''er is niets gelezen
        End If
        ' Set back to failure because LeesRegel cleared it on finding a line; only the final step
        ' sets it False.
        blnFout = True
        ' A line without any delimiter is rejected before wrapping.
        intPos1 = InStr(1, strRegel, strDelimiter)
        If intPos1 = 0 Then
            GoTo Exception_Exit                  ''er is niets gelezen
        End If
        'voeg laadste en eerste delimiter toe om makkelijker te kunnen berekenen
        strRegel = strDelimiter & strRegel & strDelimiter
        intPos1 = 1                                          ''eerste minimum delimiter plaats
        strNumberFound = ""                                   ''van tevoren op ""
        intPos2 = InStr(intPos1 + 1, strRegel, strDelimiter)    ''vold. pos tweede
        If intPos2 = 0 Then
            GoTo Exception_Exit            ''releve velds are missing
        End If
        'Releve code is aanwezig
        strNumberFound = Mid(strRegel, intPos1 + 1, intPos2 - (intPos1 + 1))
        strNumberFound = strNumberFound.Trim                 ''verwijder voor en achterliggende spaties
        If strNumberFound.Length = 0 Then GoTo Exception_Exit
        strReleve = strNumberFound
        ''lees in de species_number
        intPos1 = intPos2
        ' In the example the next delimiter is at 8, so the second field is "123".
        intPos2 = InStr(intPos1 + 1, strRegel, strDelimiter)  ''vold. pos derde
        If intPos2 = 0 Then
            GoTo Exception_Exit             ''number or  species-naam of covercode ontbreekt
        End If
        strNumberFound = Mid(strRegel, intPos1 + 1, intPos2 - (intPos1 + 1))
        strNumberFound = strNumberFound.Trim                  ''verwijder voor en achterliggende spaties
        ' The number is parsed and checked only in number mode; in name mode this field is not
        ' converted.
        If Not blnZoekOpSpeciesNaam Then
            If strNumberFound.Length = 0 Then            ''Leegveld
                GoTo Exception_Exit      ''no species number
            End If
            If Not IsNumeric(strNumberFound) Then
                GoTo Exception_Exit
            End If
            lngSpeciesNumber = CType(strNumberFound, Long)
        End If
        ' Four fields: the search moves on to the third field, which holds the name.
        If lngAantalVelden = 4 Then ''aantal velden waren 4
            intPos1 = intPos2
            intPos2 = InStr(intPos1 + 1, strRegel, strDelimiter)  ''vld. pos vierde delimiter
            If intPos2 = 0 Then
                GoTo Exception_Exit
            End If
            strNumberFound = Mid(strRegel, intPos1 + 1, (intPos2 - (intPos1 + 1)))
            strNumberFound = strNumberFound.Trim              ''verwijder voor en achterliggende spaties
        Else                                                     ''aantal velden waren 3
            ' With three fields intPos1 is not advanced, so the search finds the same delimiter
            ' and the second field is read again as the name; in name mode that single field is
            ' the species name.
            intPos2 = InStr(intPos1 + 1, strRegel, strDelimiter)  ''vld. pos vierde delimiter
            If intPos2 = 0 Then
                GoTo Exception_Exit
            End If
            strNumberFound = Mid(strRegel, intPos1 + 1, (intPos2 - (intPos1 + 1)))
            strNumberFound = strNumberFound.Trim              ''verwijder voor en achterliggende spaties
        End If
        If blnZoekOpSpeciesNaam = True Then
            If strNumberFound.Length = 0 Then             ''Leegveld
                GoTo Exception_Exit           ''no species name
            End If
            strSpeciesName = strNumberFound
        End If
        ''lees species coverage in
        intPos1 = intPos2
        ' Last field: in the wrapped example intPos1=8 and intPos2=10, so the cover is "3"; text
        ' after a further delimiter is not read.
        intPos2 = InStr(intPos1 + 1, strRegel, strDelimiter)
        If intPos2 = 0 Then
            GoTo Exception_Exit
        End If
        strNumberFound = Mid(strRegel, intPos1 + 1, intPos2 - (intPos1 + 1))
        strNumberFound = strNumberFound.Trim                 ''verwijder voor en achterliggende spaties

        If strNumberFound.Length = 0 Then           ''Leegveld
            GoTo Exception_Exit
        End If
        If Not (IsNumeric(strNumberFound)) Then GoTo Exception_Exit
        ' Only the first "." or "," is swapped, to the machine's decimal sign, before the
        ' culture-dependent conversion below. IsNumeric has already run on the unswapped text.
        If blnKomma = True Then
            ' Example: on a comma machine "2.5" becomes "2,5"; on a point machine "2,5" becomes
            ' "2.5".
            If InStr(1, strNumberFound, ".") > 0 Then Mid(strNumberFound, InStr(1, strNumberFound, "."), 1) = ","
        Else
            If InStr(1, strNumberFound, ",") > 0 Then Mid(strNumberFound, InStr(1, strNumberFound, ","), 1) = "."
        End If
        ' CType converts with the current culture, which matches the sign just set.
        dblCover = CType(strNumberFound, Double)
        ' Success only after all fields parsed; an early exit leaves blnFout True, while outputs
        ' such as strReleve may already hold values from this line, which Run ignores.
        blnFout = False
        ''end subroutine
Exception_Exit:
        ' When the line was wrapped, this removes the two added delimiters, so the caller logs the
        ' text as read.
        If strRegel.Length >= 2 Then
            strRegel = Mid(strRegel, 2, strRegel.Length() - 2)        ''haal nu delimiters vooraan en achteraan weer weg
        End If

    End Sub
    ''' <summary>
    ''' Writes the log preamble: program name and version, UTC time, company and researcher names
    ''' from the settings, both file paths, search type, weight option, minimum species and the
    ''' input header line. With logging on it adds the caption row, whose columns follow the order
    ''' in which VerwerkSpeciesData appends values; with logging off a single explanatory line
    ''' replaces the captions.
    ''' </summary>
    Private Sub SchrijfKopLogfile(ByRef swLog As System.IO.StreamWriter _
                                   , ByVal strInvoerPad As String _
                                   , ByVal strUitvoerPad As String _
                                   , ByVal strKopRegelInvoerFile As String)

        Dim strZin As String
        Dim strDelimit As String
        Dim strWeights() As String
        Dim lngWeightOption As Long
        Dim lngCodes() As Long

        strDelimit = objInstellingen.LeverDelimiterOutput

        ReDim strWeights(0)
        ReDim lngCodes(0)

        With objInstellingen
            strZin = "TESTVERSIE 27-8-2013"
            swLog.WriteLine(strZin)
            strZin = "Program " & .NameProgram & strDelimit & "Version " & .VersionProgram
            swLog.WriteLine(strZin)
            ' DateTime.UtcNow is written through the default string conversion of the current
            ' culture.
            strZin = "Date " & strDelimit & System.DateTime.UtcNow
            swLog.WriteLine(strZin)
            strZin = "Name company" & strDelimit & .NameCompany
            swLog.WriteLine(strZin)
            strZin = "Name Researcher" & strDelimit & .NameResearcher
            swLog.WriteLine(strZin)
            strZin = "Input file " & strDelimit & strInvoerPad
            swLog.WriteLine(strZin)
            strZin = "Output file " & strDelimit & strUitvoerPad
            swLog.WriteLine(strZin)

            ' The search-type text comes from the SearchType setting, not from the
            ' blnZoekOpSpeciesNaam flag that Run receives.
            If .SearchType = 1 Then
                strZin = "Searched on " & strDelimit & "Species number"
            Else
                strZin = "Searched on " & strDelimit & "Species name"
            End If
            swLog.WriteLine(strZin)
            Call .LeverWeightOpties(lngWeightOption, strWeights, lngCodes)
            ' WeightSpeciesCover is 1-based and strWeights 0-based: option 1 prints strWeights(0).
            strZin = "Weight factor " & strDelimit & strWeights(CInt(.WeightSpeciesCover - 1))
            swLog.WriteLine(strZin)
            strZin = "Minimum number of species " & strDelimit & .MinimumNumberOfSpecies
            swLog.WriteLine(strZin)
            strZin = strKopRegelInvoerFile
            swLog.WriteLine(strZin)
        End With
        ' Twenty delimiters put the class caption in column 21.
        strZin = strDelimit & strDelimit & strDelimit & strDelimit & strDelimit _
                & strDelimit & strDelimit & strDelimit & strDelimit & strDelimit _
                & strDelimit & strDelimit & strDelimit & strDelimit & strDelimit
        strZin = strZin & strDelimit & strDelimit & strDelimit & strDelimit _
                        & strDelimit
        strZin = strZin & "Ecological classes (%)"
        swLog.WriteLine(strZin)
        If objInstellingen.Logfile Then
            strZin = ""
            swLog.WriteLine(strZin)
            swLog.WriteLine(strZin)
            strZin = "Releve code" & strDelimit _
                    & "Species number" & strDelimit _
                    & "Cover (%)" & strDelimit _
                    & "Species with indicator value" & strDelimit _
                    & "W_c" & strDelimit

            strZin = strZin & strDelimit _
                            & "fresh" & strDelimit _
                            & "brackish" & strDelimit _
                            & "Saline" & strDelimit _
                            & "indicator value S" & strDelimit _
                            & "Weight W_S" & strDelimit _
                            & "W_c.W_S.S"
            strZin = strZin & strDelimit _
                            & "(semi)aquatic" & strDelimit _
                            & "wet" & strDelimit _
                            & "moist" & strDelimit _
                            & "dry" & strDelimit _
                            & "indicator value F" & strDelimit _
                            & "Weight W_F" & strDelimit _
                            & "W_c.W_F.F"

            strZin = strZin & strDelimit _
                            & "nutrient-poor" & strDelimit _
                            & "moderately rich alkaline" & strDelimit _
                            & "moderately rich not alkaline" & strDelimit _
                            & "very nutrient rich" & strDelimit _
                            & "Indicator value N" & strDelimit _
                            & "Weight W_N" & strDelimit _
                            & "W_c.W_N.N"

            strZin = strZin & strDelimit _
                            & "acid" & strDelimit _
                            & "weakly acid" & strDelimit _
                            & "alkaline" & strDelimit _
                            & "unknown" & strDelimit _
                            & "indicator value R" & strDelimit _
                            & "Weight W_R" & strDelimit _
                            & "W_c.WR.R"
            swLog.WriteLine(strZin)
        Else
            strZin = "This logfile has no data, because the setting for generating log data was set on false"
            swLog.WriteLine(strZin)
        End If
    End Sub

    ''' <summary>
    ''' Writes the output preamble and then the caption rows: group labels, three rows holding curve
    ''' group, curve name and curve unit, and finally the column captions. The last row matches
    ''' UitvoerVerzamelgegevens and VerwerkCurves: three relevé columns, an empty column, fifteen
    ''' classes, another empty column, mS to mR, then four columns per curve.
    ''' </summary>
    Private Sub SchrijfKopUitvoerfile(ByRef swUitv As System.IO.StreamWriter _
                                   , ByVal strDelimit As String _
                                   , ByVal strInvoerPad As String _
                                   , ByVal strUitvoerPad As String _
                                   , ByVal strKopRegelInvoerFile As String)

        Dim strZin As String
        Dim strWeights() As String
        Dim lngWeightOption As Long
        Dim lngCodes() As Long
        Dim lngTel As Long
        Dim lngTeller As Long
        Dim strClasse As String
        Dim strCurveGroup As String
        Dim strCurveEenheid As String
        Dim strReleveHeader As String

        strClasse = ""
        strCurveGroup = ""
        strCurveEenheid = ""
        strReleveHeader = ""
        ReDim strWeights(0)
        ReDim lngCodes(0)

        With objInstellingen
            strZin = "TESTVERSIE 27-8-2013"
            swUitv.WriteLine(strZin)
            strZin = "Program " & .NameProgram & strDelimit & "Version " & .VersionProgram
            swUitv.WriteLine(strZin)
            strZin = "Date " & strDelimit & System.DateTime.UtcNow
            swUitv.WriteLine(strZin)
            strZin = "Name company" & strDelimit & .NameCompany
            swUitv.WriteLine(strZin)
            strZin = "Name Researcher" & strDelimit & .NameResearcher
            swUitv.WriteLine(strZin)
            strZin = "Input file " & strDelimit & strInvoerPad
            swUitv.WriteLine(strZin)
            strZin = "Output file " & strDelimit & strUitvoerPad
            swUitv.WriteLine(strZin)

            If .SearchType = 1 Then
                strZin = "Searched on " & strDelimit & "Species number"
            Else
                strZin = "Searched on " & strDelimit & "Species name"
            End If
            swUitv.WriteLine(strZin)
            Call .LeverWeightOpties(lngWeightOption, strWeights, lngCodes)
            ' Unlike the log header, the output header appends LeverWeightExtraUitvoerTekst after
            ' the weight name.
            strZin = "Weight factor " & strDelimit & strWeights(CInt(.WeightSpeciesCover - 1)) & .LeverWeightExtraUitvoerTekst
            swUitv.WriteLine(strZin)
            strZin = "Minimum number of species " & strDelimit & .MinimumNumberOfSpecies
            swUitv.WriteLine(strZin)
            strZin = strKopRegelInvoerFile
            swUitv.WriteLine(strZin)
        End With
        strZin = ""
        swUitv.WriteLine(strZin)
        swUitv.WriteLine(strZin)
        strZin = strDelimit & strDelimit & strDelimit & strDelimit & strDelimit _
                & strDelimit & strDelimit & strDelimit & strDelimit

        strZin = strZin & "Ecological classes (%)"

        strZin = strZin & strDelimit & strDelimit & strDelimit & strDelimit _
                        & strDelimit & strDelimit & strDelimit & strDelimit _
                        & strDelimit & strDelimit & strDelimit & strDelimit

        strZin = strZin & "Mean indicator values (-)"
        swUitv.WriteLine(strZin)

        ''lees de kopnamen van de curves in
        For lngTeller = 0 To 23
            ' Runs 24 times, so each curve caption row starts with 24 delimiters, plus the one
            ' added before the loop over the curves.
            strReleveHeader = strReleveHeader & strDelimit
        Next

        strZin = strReleveHeader
        With objCurves
            strZin = strZin & strDelimit
            For lngTel = 0 To (.AantalCurves - 1)
                ' Each curve takes four columns here as well: a delimiter, the text with a leading
                ' space, then three delimiters.
                strZin = strZin & strDelimit & " " & .CurveGroep(lngTel) _
                            & strDelimit & strDelimit & strDelimit
            Next
        End With
        swUitv.WriteLine(strZin)

        strZin = ""
        swUitv.WriteLine(strZin)
        ''
        strZin = strReleveHeader   ''Constante

        ''loop aantal curves
        With objCurves
            strZin = strZin & strDelimit
            For lngTel = 0 To (.AantalCurves - 1)
                strZin = strZin & strDelimit & " " & .CurveNaam(lngTel) _
                            & strDelimit & strDelimit & strDelimit
            Next
        End With
        swUitv.WriteLine(strZin)

        strZin = strReleveHeader   ''Constante
        ''loop aantal curves
        With objCurves
            strZin = strZin & strDelimit
            For lngTel = 0 To (.AantalCurves - 1)
                strZin = strZin & strDelimit & " " & .CurveEenheid(lngTel) _
                            & strDelimit & strDelimit & strDelimit
            Next
        End With
        swUitv.WriteLine(strZin)
        strZin = ""
        swUitv.WriteLine(strZin)
        strZin = ""
        swUitv.WriteLine(strZin)

        strZin = "releve" & strDelimit & "Number of species" & strDelimit _
                        & "Species with indicator value" & strDelimit

        strZin = strZin & strDelimit & "fresh" & strDelimit & "brackish" & strDelimit _
                        & "saline"
        strZin = strZin & strDelimit & "(semi)aquatic" & strDelimit _
                        & "wet" & strDelimit & "moist" & strDelimit _
                        & "dry"
        strZin = strZin & strDelimit & "nutrient-poor" & strDelimit _
                        & "moderately rich alkaline" & strDelimit _
                        & "moderately rich not alkaline" & strDelimit _
                        & "very nutrient rich"
        strZin = strZin & strDelimit & "acid" & strDelimit _
                        & "weakly acid" & strDelimit _
                        & "alkaline" & strDelimit _
                        & "unknown"
        strZin = strZin & strDelimit _
                        & strDelimit & "mS" & strDelimit _
                        & "mF" & strDelimit _
                        & "mN" & strDelimit _
                        & "mR"

        strZin = strZin & strDelimit

        With objCurves
            For lngTel = 0 To (.AantalCurves - 1)
                ' LeverKolomKoppen supplies group, unit and class texts for each curve, each
                ' written with a leading space.
                .LeverKolomKoppen(lngTel, strCurveGroup, strCurveEenheid, strClasse)
                strZin = strZin & strDelimit & " " & strCurveGroup _
                            & strDelimit & " " & strCurveEenheid _
                            & strDelimit & " " & strClasse _
                            & strDelimit
            Next
        End With
        swUitv.WriteLine(strZin)
    End Sub

    ''' <summary>
    ''' Returns in strRegel the first line that is non-empty after trimming, skipping blank lines.
    ''' When called at end of stream the loop does not run, so strRegel keeps the value it came in
    ''' with and blnFout depends on that value. HaalInvoerData clears strRegel beforehand, so there
    ''' the result is blnFout True.
    ''' </summary>
    Private Sub LeesRegel(ByRef sr As System.IO.StreamReader _
                          , ByRef strRegel As String _
                          , ByRef blnFout As Boolean)
        ''zoek de eerste gevulde regel
        blnFout = False
        Do While Not (sr.EndOfStream())
            strRegel = sr.ReadLine
            strRegel = strRegel.Trim          ''verwijder vooraan en achterbgrond liggende spaties
            If strRegel.Length > 0 Then Exit Do      '' als regel is gevuld dan uitstappen
        Loop
        ' Failure only when the stream is exhausted and the last value held is empty; a final
        ' non-blank line still counts as found.
        If sr.EndOfStream And (strRegel.Length = 0) Then                                  ''Er is niets gevonden
            blnFout = True
        End If
    End Sub
    ''' <summary>
    ''' Formats a number with a fixed pattern and a chosen decimal sign whatever the culture. The
    ''' first "," or "." of the pattern becomes ".", which Format reads as the decimal placeholder
    ''' and renders with the culture's sign; then the first "," or "." of the result is replaced by
    ''' the wanted sign. On a comma machine, 3.14159 with "0,00" and strDecimal "." gives pattern
    ''' "0.00", text "3,14", result "3.14".
    ''' </summary>
    Private Function EigenFormat(ByVal dblGetal As Double _
                                , ByVal strFormat As String _
                                , ByVal strDecimal As String) As String        ''fixed format to the local settings

        Dim strGetal As String
        Dim lngPlaats As Long

        lngPlaats = 0
        If InStr(strFormat, ",") > 0 Then
            lngPlaats = InStr(strFormat, ",")
        Else
            lngPlaats = InStr(strFormat, ".")
        End If
        ' strFormat is ByVal, so this change stays local and the caller's format text is
        ' untouched.
        If lngPlaats > 0 Then Mid(strFormat, lngPlaats, 1) = "."
        strGetal = Format(dblGetal, strFormat)
        ' Any strDecimal other than "." yields a comma in the result.
        If strDecimal = "." Then                        '' de decimal in het getal moet een . zijn 
            If InStr(strGetal, ",") > 0 Then
                Mid(strGetal, InStr(strGetal, ","), 1) = "."
            End If
        Else                                           ''Decimal in het getal moet een , zijn 
            If InStr(strGetal, ".") > 0 Then
                Mid(strGetal, InStr(strGetal, "."), 1) = ","
            End If
        End If
        EigenFormat = strGetal
    End Function
End Module
