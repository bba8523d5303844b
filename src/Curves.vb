Option Compare Text

''' <summary>
''' Holds the curves read from Curves.txt in the program folder. Every lookup takes a zero-based
''' curve index and does no range check of its own.
''' </summary>
Public Class Curves
    'The data structure is used for storing the data for one curve
    Private Structure CurveDataStructure
        Dim strTag As String ' the tag of the curve
        Dim strGroep As String 'group the variables belongs to
        Dim strNaam As String 'name of the variable
        Dim strEenheid As String ' unit of the variable
        Dim strKolomKop1 As String   ' Kolomkop bij uitvoerbestand
        Dim strKolomKop2 As String   ' Kolomkop bij uitvoerbestand
        Dim strKolomKop3 As String   ' Kolomkop bij uitvoerbestand
        Dim strFormat As String ' Output format e.g. Columns, SVS, Metaformat
        Dim blnTweeCurves As Boolean 'true: de curve bevat 2 delen (linker en rechter), 
        'bvb curve voor de kipindicator bevat 2 delen, de juiste kurve kan alleen bepaald worden met behulp van een indicator
        Dim lngAantalPunten As Long 'aantal punten in de curve, aantal rijen in de array
        ''' <summary>
        ''' LeesCurveData gives each array 400 slots (0 to 399). Only the first lngAantalPunten
        ''' slots hold data.
        ''' </summary>
        Dim arrlngXWaarde() As Long   'de X waarden, 1 och per WS
        Dim arrdblWaarde1() As Double    'de curve waarden, 1 per WS, besliskolom
        Dim arrdblWaarde2() As Double    'de curve waarden, 1 per WS, vergelijkkolom 1
        Dim arrdblWaarde3() As Double    'de curve waarden, 1 per WS, vergelijkkolom 2
        ''' <summary>
        ''' Columns 4 to 6 are filled only when blnTweeCurves is true. For a one-part curve they
        ''' stay 0.
        ''' </summary>
        Dim arrdblWaarde4() As Double    'de curve waarden, 1 per WS, besliskolom
        Dim arrdblWaarde5() As Double    'de curve waarden, 1 per WS, vergelijkkolom 1
        Dim arrdblWaarde6() As Double    'de curve waarden, 1 per WS, vergelijkkolom 2
    End Structure

    'this datastructure is used for storing the curve data
    Private Structure CurveStructure
        Dim lngAantalCurves As Long
        Dim arrrecCurveData() As CurveDataStructure
    End Structure

    Private Const conststrTagCurveStart As String = "[Curve Start]"
    Private Const conststrTagCurveEinde As String = "[Curve End]"
    Private recCurves As CurveStructure
    'recCurves holds the data for all curves
    Public Sub New()

        Initieer()

    End Sub
    Public ReadOnly Property AantalCurves() As Long
        Get
            Return recCurves.lngAantalCurves
        End Get
    End Property
    ''' <summary>
    ''' Default property, so objCurves(i) returns the tag of curve i.
    ''' </summary>
    Default Public ReadOnly Property CurveTag(ByVal lngCurve As Long) As String
        Get
            Return recCurves.arrrecCurveData(lngCurve).strTag
        End Get
    End Property
    Public ReadOnly Property CurveGroep(ByVal lngCurve As Long) As String
        Get
            Return recCurves.arrrecCurveData(lngCurve).strGroep
        End Get
    End Property
    Public ReadOnly Property CurveNaam(ByVal lngCurve As Long) As String
        Get
            Return recCurves.arrrecCurveData(lngCurve).strNaam
        End Get
    End Property
    Public ReadOnly Property CurveEenheid(ByVal lngCurve As Long) As String
        Get
            Return recCurves.arrrecCurveData(lngCurve).strEenheid
        End Get
    End Property

    Public ReadOnly Property CurveOutputFormat(ByVal lngCurve As Long) As String
        Get
            Return recCurves.arrrecCurveData(lngCurve).strFormat
        End Get
    End Property
    Public Sub LeverKolomKoppen(ByVal lngCurveTel As Long, ByRef strKolomkop1 As String, _
                            ByRef strKolomkop2 As String, ByRef strKolomkop3 As String)
        'Lever de kolomkoppen van de curves aan het waarden select form
        With recCurves
            strKolomkop1 = .arrrecCurveData(lngCurveTel).strKolomKop1
            strKolomkop2 = .arrrecCurveData(lngCurveTel).strKolomKop2
            strKolomkop3 = .arrrecCurveData(lngCurveTel).strKolomKop3
        End With
    End Sub
    ''' <summary>
    ''' The index is the value minus the first X, which assumes X rises by exactly 1 per row.
    ''' Example: first X 100 and dblGetal 103.6 rounds to 104, giving lngPlaats 4. CLng rounds
    ''' halves to even, so 102.5 gives 2. Outside the curve lngPlaats still holds the raw
    ''' difference, so callers must check blnBuitenCurve.
    ''' </summary>
    Public Sub ZoekPlaats(ByVal lngCurve As Long, ByVal dblGetal As Double, ByRef lngPlaats As Long, ByRef blnBuitenCurve As Boolean)
        'zoekt de plaats van de waarde in de array
        'lngPlaats heeft de waarde van de array plaats
        'blnBuitenCurve = true als de waarde lngGetal buiten de curve ligt
        Dim lngGetal As Long

        lngGetal = CLng(dblGetal)
        blnBuitenCurve = False
        With recCurves.arrrecCurveData(lngCurve)
            lngPlaats = lngGetal - .arrlngXWaarde(0)
            If lngPlaats < 0 Or lngPlaats > .lngAantalPunten - 1 Then
                blnBuitenCurve = True
            End If
        End With
    End Sub
    ''' <summary>
    ''' For a position outside 0 to lngAantalPunten-1 the three ByRef values keep whatever the
    ''' caller passed in. blnTweedeCurve picks columns 4 to 6, the second part of a two-part curve.
    ''' </summary>
    Public Sub LeverCurveData(ByVal lngCurve As Long, ByVal lngPlaats As Long, _
                              ByVal blnTweedeCurve As Boolean, _
                              ByRef dblWaarde1 As Double, ByRef dblWaarde2 As Double, ByRef dblWaarde3 As Double)
        With recCurves.arrrecCurveData(lngCurve)
            If lngPlaats > -1 And lngPlaats < .lngAantalPunten Then
                If blnTweedeCurve Then
                    dblWaarde1 = .arrdblWaarde4(lngPlaats)
                    dblWaarde2 = .arrdblWaarde5(lngPlaats)
                    dblWaarde3 = .arrdblWaarde6(lngPlaats)
                Else
                    dblWaarde1 = .arrdblWaarde1(lngPlaats)
                    dblWaarde2 = .arrdblWaarde2(lngPlaats)
                    dblWaarde3 = .arrdblWaarde3(lngPlaats)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Leaves one empty slot at index 0 with a count of 0, so the first curve read reuses that
    ''' slot.
    ''' </summary>
    Private Sub Initieer()

        With recCurves
            .lngAantalCurves = 0
            ReDim .arrrecCurveData(0)
        End With
    End Sub
    ''' <summary>
    ''' Any failure, thrown or detected, ends with blnFout true after a message. Curves are added to
    ''' those already held, and the count is reset only in the constructor. A second call on one
    ''' instance therefore pushes the count past seven.
    ''' </summary>
    Public Sub LeesCurveData(ByRef blnFout As Boolean)
        'Verwerkt de curve data
        blnFout = False
        Dim strDecimal As String = "." 'Punt of komma als decimaal teken
        Dim strDelimiter As String = ";"

        Try
            'open File
            Using srCurveFile = New IO.StreamReader(My.Application.Info.DirectoryPath & "\Curves.txt")

                HaalGegevens(srCurveFile, strDelimiter, strDecimal, blnFout)
                ' Exit Sub inside Using still disposes the reader.
                If blnFout = True Then
                    Exit Sub
                End If

                srCurveFile.Close()

            End Using
        Catch exc As Exception
            MsgBox(exc.Message, MsgBoxStyle.Critical, "Reading the curves file")
            MsgBox("Error in reading the curves file. Contact your supplier please")
            blnFout = True

        End Try

    End Sub
    ''' <summary>
    ''' Expected layout: product name, then version, then blocks. Each block is "[Curve Start]",
    ''' then tag, group, name, unit, three column heads, format, and a two-part flag. Data rows
    ''' follow as "x;v1;v2;v3" or "x;v1;..;v6", and the block ends with "[Curve End]". Blank lines
    ''' are skipped.
    ''' </summary>
    Private Sub HaalGegevens(ByRef sr As IO.StreamReader, ByVal strDelimiter As String, _
                             ByVal strDecimal As String, ByRef blnFout As Boolean)
        'haalt de curve gegevens uit de curves data file
        'blnFout = true: er is iets mis gegaan
        Dim blnKomma As Boolean  ' true if Komma is used as decimal point
        Dim strRegel As String = ""
        Dim intStartPuntKomma As Integer = -1
        Dim intEndPuntKomma As Integer = -1
        Dim strGetal As String


        blnFout = False

        'Read commas or points and set or reset  settings of with or without comma
        strGetal = 1.25
        blnKomma = (InStr(strGetal, ",", CompareMethod.Text) <> 0)

        ' On an empty file LeesRegel leaves strRegel empty, so the name check fails.
        LeesRegel(sr, strRegel)

        ' check the current program name with the name in the data file
        If strRegel <> My.Application.Info.ProductName Then
            MsgBox("Program name in the curve the file is wrong", MsgBoxStyle.Critical, "Reading the curves file")
            blnFout = True
            Exit Sub
        End If

        LeesRegel(sr, strRegel)
        If strRegel <> My.Application.Info.Version.ToString Then
            MsgBox("The program version in the curves file is wrong", MsgBoxStyle.Critical, "Reading the curves file")
            blnFout = True
            Exit Sub
        End If

        While Not sr.EndOfStream
            'end loop when end of file is reached
            'First find the start tag
            LeesRegel(sr, strRegel)
            ' Only blank lines were left after the last curve.
            If strRegel = "" Then Exit While

            If strRegel <> conststrTagCurveStart Then
                blnFout = True
                MsgBox("Start tag curve not found in the curve file, please contact your supplier", _
                        MsgBoxStyle.Critical, "Reading curve file")
                Exit Sub
            End If

            'nieuwe curve gevonden
            ReDim Preserve recCurves.arrrecCurveData(recCurves.lngAantalCurves)
            With recCurves.arrrecCurveData(recCurves.lngAantalCurves)
                ReDim .arrlngXWaarde(399)
                ReDim .arrdblWaarde1(399)
                ReDim .arrdblWaarde2(399)
                ReDim .arrdblWaarde3(399)
                ReDim .arrdblWaarde4(399)
                ReDim .arrdblWaarde5(399)
                ReDim .arrdblWaarde6(399)
                .lngAantalPunten = 0
                LeesRegel(sr, strRegel)
                .strTag = strRegel
                LeesRegel(sr, strRegel)
                .strGroep = strRegel
                LeesRegel(sr, strRegel)
                .strNaam = strRegel
                LeesRegel(sr, strRegel)
                .strEenheid = strRegel
                LeesRegel(sr, strRegel)
                .strKolomKop1 = strRegel
                LeesRegel(sr, strRegel)
                .strKolomKop2 = strRegel
                LeesRegel(sr, strRegel)
                .strKolomKop3 = strRegel
                LeesRegel(sr, strRegel)
                .strFormat = strRegel
                'Bepaal het type curves: met 1 punt of met 2 punten
                LeesRegel(sr, strRegel)
                ' Any value other than "1" means a one-part curve.
                .blnTweeCurves = (strRegel = "1")

                'De curve data
                While True
                    LeesRegel(sr, strRegel)
                    'Find the end tag
                    If strRegel = conststrTagCurveEinde Then
                        Exit While
                    Else
                        ' Wrapping in delimiters puts every field, first and last included,
                        ' between two delimiters. Example: "5;1.2;3;4" becomes ";5;1.2;3;4;".
                        strRegel = strDelimiter & strRegel & strDelimiter

                        ' x coordinates
                        intStartPuntKomma = InStr(strRegel, strDelimiter, CompareMethod.Text)
                        intEndPuntKomma = InStr(intStartPuntKomma + 1, strRegel, strDelimiter, CompareMethod.Text)
                        .arrlngXWaarde(.lngAantalPunten) = CLng(Mid(strRegel, intStartPuntKomma + 1, intEndPuntKomma - (intStartPuntKomma + 1)))

                        'l(linkse) values
                        intStartPuntKomma = intEndPuntKomma
                        intEndPuntKomma = InStr(intStartPuntKomma + 1, strRegel, strDelimiter, CompareMethod.Text)
                        strGetal = Mid(strRegel, intStartPuntKomma + 1, intEndPuntKomma - (intStartPuntKomma + 1))
                        ' An empty field such as ";;" yields -99 from LeverWaarde.
                        .arrdblWaarde1(.lngAantalPunten) = LeverWaarde(strGetal, blnKomma)


                        intStartPuntKomma = intEndPuntKomma
                        intEndPuntKomma = InStr(intStartPuntKomma + 1, strRegel, strDelimiter, CompareMethod.Text)
                        strGetal = Mid(strRegel, intStartPuntKomma + 1, intEndPuntKomma - (intStartPuntKomma + 1))
                        .arrdblWaarde2(.lngAantalPunten) = LeverWaarde(strGetal, blnKomma)

                        intStartPuntKomma = intEndPuntKomma
                        intEndPuntKomma = InStr(intStartPuntKomma + 1, strRegel, strDelimiter, CompareMethod.Text)
                        strGetal = Mid(strRegel, intStartPuntKomma + 1, intEndPuntKomma - (intStartPuntKomma + 1))
                        .arrdblWaarde3(.lngAantalPunten) = LeverWaarde(strGetal, blnKomma)


                        If .blnTweeCurves Then
                            'Find right curve coordinates
                            intStartPuntKomma = intEndPuntKomma
                            intEndPuntKomma = InStr(intStartPuntKomma + 1, strRegel, strDelimiter, CompareMethod.Text)
                            strGetal = Mid(strRegel, intStartPuntKomma + 1, intEndPuntKomma - (intStartPuntKomma + 1))
                            .arrdblWaarde4(.lngAantalPunten) = LeverWaarde(strGetal, blnKomma)

                            intStartPuntKomma = intEndPuntKomma
                            intEndPuntKomma = InStr(intStartPuntKomma + 1, strRegel, strDelimiter, CompareMethod.Text)
                            strGetal = Mid(strRegel, intStartPuntKomma + 1, intEndPuntKomma - (intStartPuntKomma + 1))
                            .arrdblWaarde5(.lngAantalPunten) = LeverWaarde(strGetal, blnKomma)

                            intStartPuntKomma = intEndPuntKomma
                            intEndPuntKomma = InStr(intStartPuntKomma + 1, strRegel, strDelimiter, CompareMethod.Text)
                            strGetal = Mid(strRegel, intStartPuntKomma + 1, intEndPuntKomma - (intStartPuntKomma + 1))
                            .arrdblWaarde6(.lngAantalPunten) = LeverWaarde(strGetal, blnKomma)
                        End If

                        .lngAantalPunten += 1

                        ' Reaching the end of the file right after a data row means the end tag is
                        ' missing.
                        If sr.EndOfStream Then
                            If strRegel <> conststrTagCurveEinde Then
                                blnFout = True
                                MsgBox("End tag curve not found in the curve file, please contact your supplier", _
                                        MsgBoxStyle.Critical, "Reading curve file")
                                Exit Sub
                            End If
                        End If
                    End If
                End While

            End With

            ' Counted only after its end tag, so a curve cut short is never counted.
            recCurves.lngAantalCurves += 1
        End While
        'Volgend stukje is volledig uit de lucht gegrepen, alleen om te zorgen dat er wat stond
        If recCurves.lngAantalCurves <> 7 Then
            blnFout = True
            MsgBox("The number of curves in the curve file is not correct, please contact your supplier")
        End If


    End Sub ' enf function Haalgegevens
    ''' <summary>
    ''' Replaces the first "." or "," with the decimal sign of the current culture, so the file may
    ''' use either. Example: with a comma culture, "1.25" becomes "1,25" and CDbl gives 1.25. An
    ''' empty string returns -99.
    ''' </summary>
    Private Function LeverWaarde(ByVal strGetal As String, ByVal blnKomma As Boolean) As Double
        'zet het punt of de komma op de goede plek
        If blnKomma Then
            If InStr(strGetal, ".", CompareMethod.Text) <> 0 Then
                Mid(strGetal, InStr(strGetal, ".", CompareMethod.Text), 1) = ","
            End If
        Else 'punt als decimaal gebruikt
            If InStr(strGetal, ",", CompareMethod.Text) <> 0 Then
                Mid(strGetal, InStr(strGetal, ",", CompareMethod.Text), 1) = "."
            End If
        End If
        If strGetal <> "" Then
            LeverWaarde = CDbl(strGetal)
        Else
            LeverWaarde = -99
        End If
    End Function

    ''' <summary>
    ''' Trims the line and skips blank lines. At end of stream strRegel keeps its previous value.
    ''' </summary>
    Private Sub LeesRegel(ByRef sr As IO.StreamReader, ByRef strRegel As String)
        'reads a line from the Curve file
        Do Until sr.EndOfStream
            strRegel = sr.ReadLine
            strRegel = strRegel.Trim

            If strRegel.Length > 0 Then
                Exit Sub
            End If
        Loop
    End Sub

End Class
