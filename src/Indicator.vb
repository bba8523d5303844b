' Loads a delimited indicator table into memory and serves it by record index, by sorted position,
' and by lookup on name or number. LeesCYNORIOIndicatoren drives the read: Initieer clears state,
' BepaalKolommen checks two opening lines and maps each of the 25 tag names to a column of the
' header row, HaalGegevens and SlaVeldOp parse each data row into one record, and Sorteer builds
' index arrays ordered by number and by space-free name. The binary searches in ZoekPlantOpNaam
' and ZoekPlantOpNummer depend on those index arrays, so a search is only meaningful after a read
' that ended without error. Each getter checks its index against lngAantalndicatoren and returns
' -1 or an empty string, after a message box, when the index is out of range. Option Compare Text
' makes every string comparison in this file case-insensitive, which affects header matching, the
' program name check, sorting and name search.
Option Compare Text
Public Class Indicator
    '-------------------------------------------------------------------------
    ' CLASS
    '      IndicatorClass
    ' PURPOSE
    '      read and retrieve data from the CYNORIO Indicator file
    '-------------------------------------------------------------------------
    Private Structure IndicatorStructure
        ''' <summary>
        ''' One data row of the file. SlaVeldOp fills it field by field, and fields whose column is
        ''' never reached keep their default value.
        ''' </summary>
        Dim lngNumber As Long 'number
        Dim strName As String 'name
        Dim dblFresh As Double 'fresh
        Dim dblBrackish As Double 'brackish
        Dim dblSaline As Double 'saline
        Dim dblIndicator_value_S As Double 'Score
        Dim dblWeight_W_S As Double 'weight (Weight_S)
        Dim dblSemiAquatic As Double 'semi-aquatic
        Dim dblWet As Double 'wet
        Dim dblMoist As Double 'moist
        Dim dblDry As Double 'dry
        Dim dblIndicator_value_F As Double 'Score
        Dim dblWeight_W_F As Double 'weight (Weight_F)
        Dim dblNutrient_poor As Double 'nutrient-poor
        Dim dblModerately_rich_alkaline As Double 'moderately rich alkaline
        Dim dblModerately_Rich_Not_Alkaline As Double 'moderately rich not alkaline
        Dim dblVery_nutrient_rich As Double 'very_nutrient_rich
        Dim dblIndicator_value_N As Double 'Score
        Dim dblWeight_W_N As Double 'weight (Weight_N)
        Dim dblAcid As Double 'acid
        Dim dblWeakly_Acid As Double 'weakly acid
        Dim dblAlkaline As Double 'alkaline
        Dim dblUnknown As Double 'unknown
        Dim dblIndicator_value_R As Double 'Score
        Dim dblWeight_W_R As Double 'Weight_R
    End Structure
    ''' <summary>
    ''' lngTagKolom is the 0-based field index in the header row, or -1 until BepaalKolommen finds
    ''' the tag. lngTagVolgnummer picks the Case in SlaVeldOp that stores the field.
    ''' </summary>
    Private Structure IndicatorTagStructure 'for reading the indicator file
        Dim strTagNaam As String
        Dim lngTagVolgnummer As Long
        Dim lngTagKolom As Long
    End Structure
    ''' <summary>
    ''' Number of tags and of fields a header must supply. The tag loops run over indexes 0 to
    ''' constlngAantalVelden - 1.
    ''' </summary>
    Private Const constlngAantalVelden As Long = 25
    Private arrrecIndicatorTag(constlngAantalVelden) As IndicatorTagStructure
    ''' <summary>
    ''' Holds the records in file order. Its index is the "VolgNummer" that the getters take.
    ''' </summary>
    Private arrrecIndicator() As IndicatorStructure ' CYNORIO indicator plants
    ''' <summary>
    ''' Count of complete data rows. Valid record indexes run from 0 to this value minus 1.
    ''' </summary>
    Private lngAantalndicatoren As Long
    ''' <summary>
    ''' Set to False when a read starts, and set to True only after the header, the data and the
    ''' sort have all succeeded.
    ''' </summary>
    Private blnFoutloosGelezen As Boolean
    '----------------------------------------------------------------------------------------------------------
    Private arrlngNumber() As Long
    Private arrlngNumberVolgNr() As Long
    Private arrstrZoeknaam() As String
    Private arrlngNameVolgNr() As Long
    ''' <summary>
    ''' Same bound that ControleerGrens applies to every indexed getter.
    ''' </summary>
    Public ReadOnly Property NumberOfIndicatores() As Long
        Get
            Return lngAantalndicatoren
        End Get
    End Property
    ''' <summary>
    ''' Default property, so obj(i) returns the number of record i in file order. An out-of-range
    ''' index gives -1 after a message box.
    ''' </summary>
    Default Public ReadOnly Property Number(ByVal lngVolgNummer) As Long
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Number, class Indicator"
            Number = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Number = arrrecIndicator(lngVolgNummer).lngNumber
        End Get
    End Property
    ''' <summary>
    ''' Takes a record index in file order and returns "" when the index is out of range.
    ''' </summary>
    Public ReadOnly Property Name(ByVal lngVolgNummer) As String
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Name, class Indicator"
            Name = ""
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Name = arrrecIndicator(lngVolgNummer).strName
        End Get
    End Property
    ''' <summary>
    ''' Takes a position in name order rather than a record index. Position 0 is the alphabetically
    ''' first name, compared without spaces and without regard to case, and it is mapped through
    ''' arrlngNameVolgNr.
    ''' </summary>
    Public ReadOnly Property SortedName(ByVal lngVolgNummer) As String
        Get
            Const strFoutMeld As String = "Out of bounds for property Get SortedName, class Indicator"
            Dim lngPlaats As Long
            SortedName = ""
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then
                lngPlaats = arrlngNameVolgNr(lngVolgNummer)
                SortedName = arrrecIndicator(lngPlaats).strName
            End If
        End Get
    End Property
    ''' <summary>
    ''' Takes a position in ascending number order and maps it through arrlngNumberVolgNr to the
    ''' record that holds that number.
    ''' </summary>
    Public ReadOnly Property SortedNumber(ByVal lngVolgNummer) As Long
        Get
            Const strFoutMeld As String = "Out of bounds for property Get SortedNumber, class Indicator"
            Dim lngPlaats As Long
            SortedNumber = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then
                lngPlaats = arrlngNumberVolgNr(lngVolgNummer)
                SortedNumber = arrrecIndicator(lngPlaats).lngNumber
            End If
        End Get
    End Property
    ''' <summary>
    ''' Takes a record index in file order and returns the name with all spaces removed, as Sorteer
    ''' stored it for name search. It is filled only by Sorteer.
    ''' </summary>
    Public ReadOnly Property ZoekNaam(ByVal lngVolgNummer) As String
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Search Name, class Indicator"
            ZoekNaam = ""
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then ZoekNaam = arrstrZoeknaam(lngVolgNummer)
        End Get
    End Property
    '-------------------------------------------------------------------------
    ' Properties for the indicator file
    '-------------------------------------------------------------------------
    Public ReadOnly Property Fresh(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Fresh, class Indicator"
            ' Like every numeric getter below, this one takes a record index in file order and
            ' returns -1 after a message box when the index is outside 0 to NumberOfIndicatores -
            ' 1.
            Fresh = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Fresh = arrrecIndicator(lngVolgNummer).dblFresh
        End Get
    End Property
    Public ReadOnly Property Brackish(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Brackish, class Indicator"
            Brackish = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Brackish = arrrecIndicator(lngVolgNummer).dblBrackish
        End Get
    End Property
    Public ReadOnly Property Saline(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Saline, class Indicator"
            Saline = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Saline = arrrecIndicator(lngVolgNummer).dblSaline
        End Get
    End Property
    Public ReadOnly Property Indicator_value_S(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Indicator_value_S, class Indicator"
            Indicator_value_S = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Indicator_value_S = arrrecIndicator(lngVolgNummer).dblIndicator_value_S
        End Get
    End Property
    Public ReadOnly Property Weight_W_S(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Weight_W_S, class Indicator"
            Weight_W_S = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Weight_W_S = arrrecIndicator(lngVolgNummer).dblWeight_W_S
        End Get
    End Property
    Public ReadOnly Property SemiAquatic(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Get SemiAquatic, class Indicator"
            SemiAquatic = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then SemiAquatic = arrrecIndicator(lngVolgNummer).dblSemiAquatic
        End Get
    End Property
    Public ReadOnly Property Wet(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Wet, class Indicator"
            Wet = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Wet = arrrecIndicator(lngVolgNummer).dblWet
        End Get
    End Property
    Public ReadOnly Property Moist(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Moist, class Indicator"
            Moist = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Moist = arrrecIndicator(lngVolgNummer).dblMoist
        End Get
    End Property
    Public ReadOnly Property Dry(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Dry, class Indicator"
            Dry = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Dry = arrrecIndicator(lngVolgNummer).dblDry
        End Get
    End Property
    Public ReadOnly Property Indicator_value_F(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Indicator_value_F, class Indicator"
            Indicator_value_F = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Indicator_value_F = arrrecIndicator(lngVolgNummer).dblIndicator_value_F
        End Get
    End Property
    Public ReadOnly Property Weight_W_F(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Get Weight_W_F, class Indicator"
            Weight_W_F = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Weight_W_F = arrrecIndicator(lngVolgNummer).dblWeight_W_F
        End Get
    End Property
    Public ReadOnly Property Nutrient_poor(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Nutrient_poor, class Indicator"
            Nutrient_poor = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Nutrient_poor = arrrecIndicator(lngVolgNummer).dblNutrient_poor
        End Get
    End Property
    Public ReadOnly Property Moderately_rich_alkaline(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Moderately_rich_alkaline, class Indicator"
            Moderately_rich_alkaline = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Moderately_rich_alkaline = arrrecIndicator(lngVolgNummer).dblModerately_rich_alkaline
        End Get
    End Property
    Public ReadOnly Property Moderately_Rich_Not_Alkaline(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Moderately_Rich_Not_Alkaline, class Indicator"
            Moderately_Rich_Not_Alkaline = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Moderately_Rich_Not_Alkaline = arrrecIndicator(lngVolgNummer).dblModerately_Rich_Not_Alkaline
        End Get
    End Property
    Public ReadOnly Property Very_nutrient_rich(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Very_nutrient_rich, class Indicator"
            Very_nutrient_rich = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Very_nutrient_rich = arrrecIndicator(lngVolgNummer).dblVery_nutrient_rich
        End Get
    End Property
    Public ReadOnly Property Indicator_value_N(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Indicator_value_N, class Indicator"
            Indicator_value_N = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Indicator_value_N = arrrecIndicator(lngVolgNummer).dblIndicator_value_N
        End Get
    End Property
    Public ReadOnly Property Weight_W_N(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Weight_W_N, class Indicator"
            Weight_W_N = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Weight_W_N = arrrecIndicator(lngVolgNummer).dblWeight_W_N
        End Get
    End Property
    Public ReadOnly Property Acid(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Acid, class Indicator"
            Acid = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Acid = arrrecIndicator(lngVolgNummer).dblAcid
        End Get
    End Property
    Public ReadOnly Property Weakly_Acid(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Weakly_Acid, class Indicator"
            Weakly_Acid = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Weakly_Acid = arrrecIndicator(lngVolgNummer).dblWeakly_Acid
        End Get
    End Property
    Public ReadOnly Property Alkaline(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Alkaline, class Indicator"
            Alkaline = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Alkaline = arrrecIndicator(lngVolgNummer).dblAlkaline
        End Get
    End Property
    Public ReadOnly Property Unknown(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Unknown, class Indicator"
            Unknown = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Unknown = arrrecIndicator(lngVolgNummer).dblUnknown
        End Get
    End Property
    Public ReadOnly Property Indicator_value_R(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Indicator_value_R, class Indicator"
            Indicator_value_R = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Indicator_value_R = arrrecIndicator(lngVolgNummer).dblIndicator_value_R
        End Get
    End Property
    Public ReadOnly Property Weight_W_R(ByVal lngVolgNummer) As Double
        Get
            Const strFoutMeld As String = "Out of bounds for property Weight_W_R, class Indicator"
            Weight_W_R = -1
            If ControleerGrens(lngVolgNummer, strFoutMeld) Then Weight_W_R = arrrecIndicator(lngVolgNummer).dblWeight_W_R
        End Get
    End Property
    ''' <summary>
    ''' LeesCYNORIOIndicatoren resets this flag and sets it. The setter lets callers overwrite it.
    ''' </summary>
    Public Property FoutloosGelezen() As Boolean
        Get
            Return blnFoutloosGelezen
        End Get
        Set(ByVal value As Boolean)
            blnFoutloosGelezen = value
        End Set
    End Property
    ''' <summary>
    ''' Returns True for 0 to lngAantalndicatoren - 1. When no rows are loaded, every index fails
    ''' and shows strFoutMeld in a box titled "ESTAR".
    ''' </summary>
    Private Function ControleerGrens(ByVal lngVolgNummer As Long, ByVal strFoutMeld As String) As Boolean
        ControleerGrens = True
        If lngVolgNummer < 0 Or lngVolgNummer > lngAantalndicatoren - 1 Then
            MsgBox(strFoutMeld, MsgBoxStyle.Exclamation, "ESTAR")
            ControleerGrens = False
        End If
    End Function
    '------------------------------------------------------------------------------------------------------------
    Public Sub New()
        ' Starts with no records. Data arrives only through LeesCYNORIOIndicatoren.
        Initieer()
    End Sub
    ''' <summary>
    ''' Resets the record list to a single empty slot and the count to 0, and fills the tag table.
    ''' Each header text must equal one of these names after trimming, ignoring case but keeping
    ''' hyphens and spaces. Here the slot and the sequence number are the same for every tag.
    ''' </summary>
    Private Sub Initieer()
        blnFoutloosGelezen = False
        ReDim arrrecIndicator(0)
        lngAantalndicatoren = 0
        VulTag(0, 0, "Number")
        VulTag(1, 1, "Name")
        VulTag(2, 2, "Fresh")
        VulTag(3, 3, "Brackish")
        VulTag(4, 4, "Saline")
        VulTag(5, 5, "indicator value S")
        VulTag(6, 6, "Weight W_S")
        VulTag(7, 7, "SemiAquatic")
        VulTag(8, 8, "Wet")
        VulTag(9, 9, "Moist")
        VulTag(10, 10, "Dry")
        VulTag(11, 11, "indicator value F")
        VulTag(12, 12, "Weight W_F")
        VulTag(13, 13, "nutrient-poor")
        VulTag(14, 14, "moderately rich alkaline")
        VulTag(15, 15, "moderately rich not alkaline")
        VulTag(16, 16, "very nutrient rich")
        VulTag(17, 17, "Indicator value N")
        VulTag(18, 18, "Weight W_N")
        VulTag(19, 19, "Acid")
        VulTag(20, 20, "Weakly Acid")
        VulTag(21, 21, "Alkaline")
        VulTag(22, 22, "Unknown")
        VulTag(23, 23, "indicator value R")
        VulTag(24, 24, "Weight W_R")
    End Sub
    ''' <summary>
    ''' lngPlaats is the slot in the tag table, and lngVolgNummer is the value SlaVeldOp switches on
    ''' to choose the record field.
    ''' </summary>
    Private Sub VulTag(ByVal lngPlaats As Long, ByVal lngVolgNummer As Long, ByVal strNaam As String)
        arrrecIndicatorTag(lngPlaats).strTagNaam = strNaam
        arrrecIndicatorTag(lngPlaats).lngTagVolgnummer = lngVolgNummer
        ' -1 means no header column has been found for this tag. Initieer runs in the constructor
        ' and at the start of every read.
        arrrecIndicatorTag(lngPlaats).lngTagKolom = -1
    End Sub
    ''' <summary>
    ''' Reads the whole file in a fixed order: reset, open, check and map the header, parse the
    ''' rows, then sort. blnFout returns True on any failure, and FoutloosGelezen becomes True only
    ''' on full success.
    ''' </summary>
    Public Sub LeesCYNORIOIndicatoren(ByRef blnFout As Boolean)
        Const strFoutmeld As String = "Reading Indicator file"
        Dim strDelimiter As String
        Dim strDecimal As String
        blnFout = False
        blnFoutloosGelezen = False
        ' Empties the list and the header columns of an earlier read.
        Initieer()
        ' Decimal and delimiter settings come from objInstellingen. The delimiter is used to split
        ' the header and every data row.
        strDecimal = objInstellingen.LeverDecimaalCYNORIOIndicator
        strDelimiter = objInstellingen.LeverDelimiterCYNORIOIndicator
        Try
            Using sr As New System.IO.StreamReader(objInstellingen.PathCYNORIOIndicatorFile)
                With Me
                    ' Data rows are parsed only when the header has mapped all 25 tags, because
                    ' HaalGegevens relies on the lngTagKolom values that BepaalKolommen sets.
                    .BepaalKolommen(sr, strDelimiter, blnFout)
                    If Not blnFout Then .HaalGegevens(sr, strDelimiter, strDecimal, blnFout)
                End With
                sr.Close()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, strFoutmeld)
            blnFout = True
        End Try
        ' Sorting runs only after a read without error, so the search arrays are rebuilt only in
        ' that case.
        If Not blnFout Then
            Me.Sorteer()
            blnFoutloosGelezen = True
        End If
    End Sub
    ''' <summary>
    ''' Expects three non-blank lines at the start of the file: the text "ESTAR", the application
    ''' version, and a delimited header row. Every tag name must appear in the header row, and each
    ''' tag records the 0-based position of its header field.
    ''' </summary>
    Private Sub BepaalKolommen(ByRef sr As System.IO.StreamReader, ByVal strDelimiter As String, _
                               ByRef blnFout As Boolean)
        Const strFoutmeld As String = "Reading the Indicator file"
        Dim lngVeldGevonden As Long
        Dim lngKolom As Long
        Dim lngVeldNummer As Long
        Dim lngLaatsteKolom As Integer
        Dim intGevonden As Integer
        Dim lngPlaats As Long
        Dim strFoutBericht As String
        Dim strRegel As String

        blnFout = False
        Dim strVeldNaam As String = ""
        lngVeldGevonden = 0
        lngVeldNummer = 0
        lngLaatsteKolom = 0
        lngKolom = 0
        strRegel = ""
        strFoutBericht = ""
        Me.LeesRegel(sr, strRegel, blnFout)
        strFoutBericht = "Program name in the Indicator file is wrong"
        ' Option Compare Text makes this check case-insensitive, so "estar" also passes.
        If strRegel <> "ESTAR" Then
            blnFout = True
        Else
            Me.LeesRegel(sr, strRegel, blnFout)
            strFoutBericht = "The program version in the Indicator file is wrong"
            ' Version.ToString gives all four parts (major.minor.build.revision), so the line must
            ' match the full string of the running application.
            If My.Application.Info.Version.ToString() <> strRegel Then
                blnFout = True
            Else
                strFoutBericht = "Not all the indicator fields were found"
                Me.LeesRegel(sr, strRegel, blnFout)
                If blnFout Then GoTo Melding
                lngLaatsteKolom = InStr(1, strRegel, strDelimiter, CompareMethod.Text)
                ' A header row without any delimiter cannot contain 25 fields, so it fails at
                ' once.
                If lngLaatsteKolom = 0 Then blnFout = True : GoTo Melding
                ' The leading delimiter makes every field, the first included, follow a delimiter.
                ' lngLaatsteKolom holds the 1-based position of the delimiter before the current
                ' field. For ";Number;Name;Fresh" the fields are read at 2..7, 9..12 and 14..18,
                ' and the last field has no following delimiter.
                strRegel = strDelimiter & strRegel
                lngLaatsteKolom = 1
                Do While lngLaatsteKolom > 0
                    strVeldNaam = ""
                    If lngLaatsteKolom < strRegel.Length Then lngKolom = InStr(lngLaatsteKolom + 1, strRegel, strDelimiter, CompareMethod.Text)
                    ' When no further delimiter is found, the rest of the line is the last field.
                    ' Setting lngLaatsteKolom to the length ends the loop below.
                    If lngKolom = 0 Then
                        If lngLaatsteKolom < strRegel.Length Then strVeldNaam = Mid(strRegel, lngLaatsteKolom + 1, strRegel.Length)
                        lngLaatsteKolom = strRegel.Length
                    Else
                        ' Adjacent delimiters give an empty field. It is skipped for matching but
                        ' still counted in lngVeldNummer.
                        If lngKolom - lngLaatsteKolom > 1 Then strVeldNaam = Mid(strRegel, lngLaatsteKolom + 1, lngKolom - (lngLaatsteKolom + 1))
                        lngLaatsteKolom = lngKolom
                    End If
                    strVeldNaam = strVeldNaam.Trim
                    If strVeldNaam <> "" Then
                        lngPlaats = 0
                        Do
                            intGevonden = lngPlaats
                            ' Only a tag that is still unmapped can take a column, so a repeated
                            ' header name finds no free tag and is ignored, and the first
                            ' occurrence wins.
                            If arrrecIndicatorTag(intGevonden).strTagNaam = strVeldNaam And arrrecIndicatorTag(intGevonden).lngTagKolom = -1 Then
                                lngVeldGevonden = lngVeldGevonden + 1
                                ' lngVeldNummer counts every field, empty ones included, in the
                                ' same way HaalGegevens counts the fields of a data row. Because
                                ' of this the stored column lines up with the data.
                                arrrecIndicatorTag(intGevonden).lngTagKolom = lngVeldNummer
                                Exit Do
                            End If
                            lngPlaats = lngPlaats + 1
                        Loop Until lngPlaats > constlngAantalVelden - 1
                    End If
                    lngVeldNummer = lngVeldNummer + 1
                    ' Scanning stops as soon as all tags are mapped. Header fields after that
                    ' point are never read.
                    If lngVeldGevonden = constlngAantalVelden Then Exit Do
                    If lngLaatsteKolom >= Len(strRegel) Then Exit Do
                Loop
                strFoutBericht = "Not all the indicator fields were found"
                If lngVeldGevonden < constlngAantalVelden Then blnFout = True
            End If
        End If
Melding:
        ' Each error path sets strFoutBericht before it is reached, so any failure shows one
        ' message.
        If blnFout And strFoutBericht <> "" Then MsgBox(strFoutBericht, MsgBoxStyle.Critical, strFoutmeld)
    End Sub

    ''' <summary>
    ''' Parses every remaining line as one data row and appends it to arrrecIndicator. Fields are
    ''' split exactly as in the header, and each field is passed to SlaVeldOp with its 0-based
    ''' index. It stops at the first empty mapped field.
    ''' </summary>
    Private Sub HaalGegevens(ByRef sr As System.IO.StreamReader, ByVal strDelimiter As String, _
                             ByVal strDecimal As String, ByRef blnFout As Boolean)
        Dim blnEenRegelGevonden As Boolean
        Dim lngLaatsteKolom As Integer
        Dim lngKolom As Integer
        Dim blnCijfer As Boolean
        Dim lngRegelNummer As Long
        Dim lngVeldGevonden As Long
        Dim strRegel As String

        blnFout = False
        ' CStr follows the current culture, so blnCijfer is True when the culture writes 1.25 with
        ' a comma. It decides which separator is swapped before CDbl runs.
        blnCijfer = InStr(1, CStr(1.25), ",", CompareMethod.Text) > 0
        strRegel = ""
        lngRegelNummer = 2
        Do Until sr.EndOfStream
            Dim strVeld As String = ""
            lngVeldGevonden = 0
            lngKolom = 0
            lngLaatsteKolom = 0
            blnEenRegelGevonden = False
            Me.LeesRegel(sr, strRegel, blnFout)
            If blnFout Then Exit Do
            lngRegelNummer = lngRegelNummer + 1
            ' The slot for the row being filled is added before parsing. SlaVeldOp always writes
            ' to index lngAantalndicatoren, and the count only rises after a complete row.
            ReDim Preserve arrrecIndicator(lngAantalndicatoren)
            arrrecIndicator(lngAantalndicatoren).strName = ""
            lngLaatsteKolom = InStr(1, strRegel, strDelimiter, CompareMethod.Text)
            ' A line without any delimiter ends the whole data loop without setting blnFout, so
            ' any lines after it are not read.
            If lngLaatsteKolom = 0 Then Exit Do
            strRegel = strDelimiter & strRegel
            lngLaatsteKolom = 1
            Do Until blnEenRegelGevonden
                strVeld = ""
                If lngLaatsteKolom < strRegel.Length Then lngKolom = InStr(lngLaatsteKolom + 1, strRegel, strDelimiter, CompareMethod.Text)
                If lngKolom = 0 Then
                    If lngLaatsteKolom < strRegel.Length Then strVeld = Mid(strRegel, lngLaatsteKolom + 1, Len(strRegel))
                    lngLaatsteKolom = strRegel.Length
                Else
                    If lngKolom - lngLaatsteKolom > 1 Then strVeld = Mid(strRegel, lngLaatsteKolom + 1, lngKolom - (lngLaatsteKolom + 1))
                    lngLaatsteKolom = lngKolom
                End If
                strVeld = strVeld.Trim
                ' Field index 1 of the tag table is the Name tag, so its lngTagKolom marks the one
                ' column that is not treated as a number.
                If lngVeldGevonden = arrrecIndicatorTag(1).lngTagKolom Then
                    ' The Name field is text and keeps its periods and commas.
                ElseIf blnCijfer Then
                    ' Only the first '.' in the field is turned into ',' (or, below, the first
                    ' ',' into '.') before CDbl parses it in the current culture. With a comma
                    ' culture, "0.75" becomes "0,75", which parses as 0.75.
                    If InStr(1, strVeld, ".", CompareMethod.Text) > 0 Then Mid(strVeld, InStr(1, strVeld, ".", CompareMethod.Text), 1) = ","
                Else
                    ' With a dot culture, "0,75" becomes "0.75" in the same way.
                    If InStr(1, strVeld, ",", CompareMethod.Text) > 0 Then Mid(strVeld, InStr(1, strVeld, ",", CompareMethod.Text), 1) = "."
                End If
                ' lngVeldGevonden is the field index and matches the header numbering. SlaVeldOp
                ' ignores fields whose index no tag claims, such as extra columns.
                SlaVeldOp(lngRegelNummer, strVeld, lngVeldGevonden, blnFout)
                If blnFout Then GoTo Einde
                lngVeldGevonden = lngVeldGevonden + 1
                ' The row is complete once the scan reaches the end of the line. If a row has
                ' fewer fields than mapped columns, the missing fields keep their defaults (0, or
                ' "" for the name) and the row still counts.
                If lngLaatsteKolom = Len(strRegel) Then blnEenRegelGevonden = True
            Loop
            ' A row that stopped on an error is not counted, so its partly filled slot is not
            ' reachable through the getters.
            If blnEenRegelGevonden Then lngAantalndicatoren = lngAantalndicatoren + 1
        Loop
Einde:
        If blnFout Then MsgBox("Error CYNORIO indicator file, one or more fields not found", MsgBoxStyle.OkOnly)
    End Sub
    ''' <summary>
    ''' Stores one field into the slot at index lngAantalndicatoren. It finds the tag whose column
    ''' equals lngKolom, and at most one tag can match because BepaalKolommen gives each column to
    ''' one tag. An empty value in a mapped column sets blnFout and shows the tag name and line
    ''' number.
    ''' </summary>
    Private Sub SlaVeldOp(ByVal lngHuidigeRegel As Long, ByVal strVeld As String, ByVal lngKolom As Long, _
                          ByRef blnFout As Boolean)
        Dim lngType As Long
        Dim intHuidige As Integer
        Dim blnGevonden As Boolean
        Dim strFoutMeld As String = ""

        blnGevonden = False
        blnFout = False
        For intHuidige = 0 To constlngAantalVelden - 1
            ' Only one tag can own a column, so the loop stops at the first match and leaves
            ' intHuidige on that tag for the message at OuWeg.
            If lngKolom = arrrecIndicatorTag(intHuidige).lngTagKolom Then
                blnGevonden = True
                ' A missing value in an unmapped column is never checked because blnGevonden stays
                ' False there.
                If strVeld = "" Then blnFout = True : GoTo OuWeg
                lngType = arrrecIndicatorTag(intHuidige).lngTagVolgnummer
                Select Case lngType
                    Case 0 'Number
                        ' CLng rounds half to even, so "12.5" gives 12 and "13.5" gives 14. Text
                        ' that is not a number throws InvalidCastException, which the Try in
                        ' LeesCYNORIOIndicatoren catches.
                        arrrecIndicator(lngAantalndicatoren).lngNumber = CLng(strVeld)
                    Case 1 ' Name
                        arrrecIndicator(lngAantalndicatoren).strName = strVeld
                    Case 2 ' Fresh
                        ' CDbl parses in the current culture after HaalGegevens has swapped the
                        ' separator, and text that is not a number throws into the Try of
                        ' LeesCYNORIOIndicatoren.
                        arrrecIndicator(lngAantalndicatoren).dblFresh = CDbl(strVeld)
                    Case 3 ' Brackish
                        arrrecIndicator(lngAantalndicatoren).dblBrackish = CDbl(strVeld)
                    Case 4 ' Saline
                        arrrecIndicator(lngAantalndicatoren).dblSaline = CDbl(strVeld)
                    Case 5 ' indicator value S
                        arrrecIndicator(lngAantalndicatoren).dblIndicator_value_S = CDbl(strVeld)
                    Case 6 ' weight W_S
                        arrrecIndicator(lngAantalndicatoren).dblWeight_W_S = CDbl(strVeld)
                    Case 7 ' SemiAquatic
                        arrrecIndicator(lngAantalndicatoren).dblSemiAquatic = CDbl(strVeld)
                    Case 8 ' Wet
                        arrrecIndicator(lngAantalndicatoren).dblWet = CDbl(strVeld)
                    Case 9 ' Moist
                        arrrecIndicator(lngAantalndicatoren).dblMoist = CDbl(strVeld)
                    Case 10 ' Dry
                        arrrecIndicator(lngAantalndicatoren).dblDry = CDbl(strVeld)
                    Case 11 ' indicator value F
                        arrrecIndicator(lngAantalndicatoren).dblIndicator_value_F = CDbl(strVeld)
                    Case 12 ' Weight W_F
                        arrrecIndicator(lngAantalndicatoren).dblWeight_W_F = CDbl(strVeld)
                    Case 13 ' nutrient-poor
                        arrrecIndicator(lngAantalndicatoren).dblNutrient_poor = CDbl(strVeld)
                    Case 14 ' moderately rich alkaline
                        arrrecIndicator(lngAantalndicatoren).dblModerately_rich_alkaline = CDbl(strVeld)
                    Case 15 ' moderately rich not alkaline
                        arrrecIndicator(lngAantalndicatoren).dblModerately_Rich_Not_Alkaline = CDbl(strVeld)
                    Case 16 ' very nutrient rich
                        arrrecIndicator(lngAantalndicatoren).dblVery_nutrient_rich = CDbl(strVeld)
                    Case 17 ' indicator value N
                        arrrecIndicator(lngAantalndicatoren).dblIndicator_value_N = CDbl(strVeld)
                    Case 18 ' weight W_N
                        arrrecIndicator(lngAantalndicatoren).dblWeight_W_N = CDbl(strVeld)
                    Case 19 ' Acid
                        arrrecIndicator(lngAantalndicatoren).dblAcid = CDbl(strVeld)
                    Case 20 ' Weakly_Acid
                        arrrecIndicator(lngAantalndicatoren).dblWeakly_Acid = CDbl(strVeld)
                    Case 21 ' Alkaline
                        arrrecIndicator(lngAantalndicatoren).dblAlkaline = CDbl(strVeld)
                    Case 22 ' Unknown
                        arrrecIndicator(lngAantalndicatoren).dblUnknown = CDbl(strVeld)
                    Case 23 ' indicator value R
                        arrrecIndicator(lngAantalndicatoren).dblIndicator_value_R = CDbl(strVeld)
                    Case 24 ' Weight W_R
                        arrrecIndicator(lngAantalndicatoren).dblWeight_W_R = CDbl(strVeld)
                End Select
            End If
            If blnGevonden Then Exit For
        Next
        Exit Sub
OuWeg:
        ' The GoTo leaves the For loop before Next, so intHuidige still points at the tag whose
        ' value was empty.
        MsgBox("No value found for " & arrrecIndicatorTag(intHuidige).strTagNaam & " on line " & CStr(lngHuidigeRegel), _
                 MsgBoxStyle.Critical, "Reading the indicator file")
    End Sub
    ''' <summary>
    ''' Returns the next line whose trimmed length is above 0, already trimmed. If only blank lines
    ''' remain, strRegel keeps the value it had on entry. blnFout is always left False.
    ''' </summary>
    Private Sub LeesRegel(ByRef sr As System.IO.StreamReader, _
                          ByRef strRegel As String, _
                          ByRef blnFout As Boolean)
        blnFout = False
        Do While sr.EndOfStream = False
            strRegel = sr.ReadLine()
            strRegel = strRegel.Trim
            If strRegel.Length > 0 Then Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' The four arrays are sized to the row count plus one. Both order arrays start as the identity
    ''' (0, 1, 2 ...) because the sorts below build on the incoming order. Names are stored without
    ''' spaces so that ZoekPlantOpNaam can compare in the same form.
    ''' </summary>
    Private Sub Sorteer()
        ReDim arrlngNumber(lngAantalndicatoren)
        ReDim arrlngNumberVolgNr(lngAantalndicatoren)
        ReDim arrstrZoeknaam(lngAantalndicatoren)
        ReDim arrlngNameVolgNr(lngAantalndicatoren)
        Dim i As Long
        For i = 0 To lngAantalndicatoren - 1
            arrlngNumber(i) = arrrecIndicator(i).lngNumber
            arrlngNumberVolgNr(i) = i
            arrlngNameVolgNr(i) = i
            arrstrZoeknaam(i) = WisSpaties(arrrecIndicator(i).strName)
        Next
        SorteerIndirect(arrlngNumber, lngAantalndicatoren, arrlngNumberVolgNr)
        SorteerTekstIndirect(arrstrZoeknaam, lngAantalndicatoren, arrlngNameVolgNr)
    End Sub
    ''' <summary>
    ''' Exchange sort on an array of indexes: the values in arrlngTeSorteren are never moved, and
    ''' the comparisons take O(n²) steps. Each position i is compared with every later j, and the
    ''' indexes swap when out of order, so equal values keep no guaranteed order. With a count of 0
    ''' or 1 no comparisons run.
    ''' </summary>
    Public Sub SorteerIndirect(ByRef arrlngTeSorteren() As Long, _
                               ByVal lngGetalAantal As Long, _
                               ByRef arrlngVolgorde() As Long, _
                               Optional ByVal blnVanLaagNaarHoog As Boolean = True, _
                               Optional ByVal blnAbsolutePlaats As Boolean = False)
        Dim arrlngHulp() As Long 'sorted values
        Dim arrlngVolgOrig() As Long 'original order
        Dim lngHulp As Long
        Dim lngHulp2 As Long
        Dim i As Long
        Dim j As Long
        Dim blnSwap As Boolean
        ReDim arrlngHulp(lngGetalAantal)
        ReDim arrlngVolgOrig(lngGetalAantal)
        For i = 0 To lngGetalAantal - 1
            ' arrlngHulp(k) ends as the original position of the k-th value in the chosen order.
            ' arrlngVolgOrig keeps the incoming order so it can be composed at the end.
            arrlngHulp(i) = i
            arrlngVolgOrig(i) = arrlngVolgorde(i)
        Next
        For i = 0 To lngGetalAantal - 2
            For j = i + 1 To lngGetalAantal - 1
                If blnVanLaagNaarHoog Then
                    blnSwap = (arrlngTeSorteren(arrlngHulp(i))) > (arrlngTeSorteren(arrlngHulp(j)))
                Else
                    blnSwap = (arrlngTeSorteren(arrlngHulp(i))) < (arrlngTeSorteren(arrlngHulp(j)))
                End If
                If blnSwap Then
                    lngHulp = arrlngHulp(i)
                    arrlngHulp(i) = arrlngHulp(j)
                    arrlngHulp(j) = lngHulp
                End If
            Next
        Next
        'At this point we have the sorted order of the data.
        'So we can put the resulting order into the volgorde array.
        For lngHulp = 0 To lngGetalAantal - 1
            ' With blnAbsolutePlaats each element receives its rank instead. For values [30, 10,
            ' 20], arrlngHulp becomes [1, 2, 0], so the result is [2, 0, 1]. Without the flag and
            ' with identity input, the result is [1, 2, 0].
            If blnAbsolutePlaats Then
                For lngHulp2 = 0 To lngGetalAantal - 1
                    If arrlngHulp(lngHulp2) = lngHulp Then arrlngVolgorde(lngHulp) = lngHulp2
                Next
            Else
                ' Maps the sorted position through the incoming order array, so with identity
                ' input the entry is the record index of the k-th value.
                arrlngVolgorde(lngHulp) = arrlngVolgOrig(arrlngHulp(lngHulp))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same algorithm as SorteerIndirect applied to strings. With Option Compare Text, "&lt;" and
    ''' "&gt;" ignore case, so "abc" and "ABC" compare as equal and their relative order is not
    ''' fixed.
    ''' </summary>
    Public Sub SorteerTekstIndirect(ByRef arrstrTeSorteren() As String, _
                                    ByVal lngGetalAantal As Long, _
                                    ByRef arrlngVolgorde() As Long, _
                                    Optional ByVal blnVanLaagNaarHoog As Boolean = True, _
                                    Optional ByVal blnAbsolutePlaats As Boolean = False)
        Dim arrlngHulp() As Long 'sorted values
        Dim arrlngVolgOrig() As Long 'original order
        Dim lngHulp As Long
        Dim lngHulp2 As Long
        Dim i As Long
        Dim j As Long
        Dim blnSwap As Boolean
        ReDim arrlngHulp(lngGetalAantal)
        ReDim arrlngVolgOrig(lngGetalAantal)
        For i = 0 To lngGetalAantal - 1
            arrlngHulp(i) = i
            arrlngVolgOrig(i) = arrlngVolgorde(i)
        Next
        For i = 0 To lngGetalAantal - 2
            For j = i + 1 To lngGetalAantal - 1
                If blnVanLaagNaarHoog Then
                    blnSwap = arrstrTeSorteren(arrlngHulp(i)) > arrstrTeSorteren(arrlngHulp(j))
                Else
                    blnSwap = arrstrTeSorteren(arrlngHulp(i)) < arrstrTeSorteren(arrlngHulp(j))
                End If
                If blnSwap Then
                    lngHulp = arrlngHulp(i)
                    arrlngHulp(i) = arrlngHulp(j)
                    arrlngHulp(j) = lngHulp
                End If
            Next
        Next
        'At this point we have the sorted order of the data.
        'So we can put the resulting order into the volgorde array.
        For lngHulp = 0 To lngGetalAantal - 1
            If blnAbsolutePlaats Then
                For lngHulp2 = 0 To lngGetalAantal - 1
                    If arrlngHulp(lngHulp2) = lngHulp Then arrlngVolgorde(lngHulp) = lngHulp2
                Next
            Else
                arrlngVolgorde(lngHulp) = arrlngVolgOrig(arrlngHulp(lngHulp))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Trims the text and then removes every space character left inside it. For example, " Ab cd "
    ''' gives "Abcd", and an empty or all-space input gives "".
    ''' </summary>
    Public Function WisSpaties(ByVal strTekst As String) As String
        Dim i As Long
        Dim lngLengte As Long
        WisSpaties = ""
        strTekst = strTekst.Trim
        If strTekst = "" Then Exit Function
        lngLengte = strTekst.Length
        For i = 1 To lngLengte
            If Mid(strTekst, i, 1) <> " " Then WisSpaties = WisSpaties & Mid(strTekst, i, 1)
        Next
    End Function
    ''' <summary>
    ''' Normalises the query in the same way Sorteer built arrstrZoeknaam, so spacing and case do
    ''' not matter. It returns a record index in file order for use with Name, Fresh and the other
    ''' getters, or -1 with blnGevonden False.
    ''' </summary>
    Public Sub ZoekPlantOpNaam(ByVal strPlantNaam As String, ByRef lngVolgNummer As Long, ByRef blnGevonden As Boolean)
        blnGevonden = False
        lngVolgNummer = -1
        strPlantNaam = WisSpaties(strPlantNaam)
        ZoekTekstBinair(strPlantNaam, lngAantalndicatoren, arrstrZoeknaam, arrlngNameVolgNr, lngVolgNummer, blnGevonden)
    End Sub
    ''' <summary>
    ''' Returns the record index in file order of a record holding lngPlantNummer, or -1 when none
    ''' is found. When no rows are loaded it returns at once.
    ''' </summary>
    Public Sub ZoekPlantOpNummer(ByVal lngPlantNummer As Long, ByRef lngVolgNummer As Long, ByRef blnGevonden As Boolean)
        blnGevonden = False
        lngVolgNummer = -1
        ZoekGetalBinair(lngPlantNummer, lngAantalndicatoren, arrlngNumber, arrlngNumberVolgNr, lngVolgNummer, blnGevonden)
    End Sub
    ''' <summary>
    ''' The arrays must be sorted ascending through arrlngGetalVolgNr. The search works in sorted
    ''' positions and converts the match to a record index at the end. If numbers repeat, any one of
    ''' them may be returned.
    ''' </summary>
    Private Sub ZoekGetalBinair(ByVal lngZoekNr As Long, ByVal lngAantal As Long, ByVal arrlngGetal() As Long, ByVal arrlngGetalVolgNr() As Long, ByRef lngPlaats As Long, ByRef blnGevonden As Boolean)
        Dim blnGrens As Boolean
        Dim lngMin As Long
        Dim lngMax As Long
        Dim lngHuidige As Long
        Dim blnEinde As Boolean
        blnGevonden = False
        blnEinde = False
        lngPlaats = -1
        lngMin = 0
        lngMax = lngAantal - 1
        ' Both ends of the sorted range are checked first, so a number below the smallest or above
        ' the largest returns without entering the loop. With a single record, the check leaves
        ' only an exact match.
        If lngAantal = 0 Then Exit Sub
        If lngZoekNr < arrlngGetal(arrlngGetalVolgNr(0)) Or _
           lngZoekNr > arrlngGetal(arrlngGetalVolgNr(lngAantal - 1)) Then Exit Sub
        ' Here "/" gives a Double and CLng rounds half to even. With 4 entries, lngMax is 3 and
        ' the first midpoint is CLng(1.5) = 2.
        lngHuidige = CLng((lngMax - lngMin) / 2)
        Do Until blnEinde
            blnGrens = False
            If lngZoekNr = arrlngGetal(arrlngGetalVolgNr(lngHuidige)) Then lngPlaats = lngHuidige
            ' When two candidates remain, both are compared and the loop stops after this pass.
            If lngMax - lngMin = 1 Then
                If lngZoekNr = arrlngGetal(arrlngGetalVolgNr(lngMin)) Then lngPlaats = lngMin
                If lngZoekNr = arrlngGetal(arrlngGetalVolgNr(lngMax)) Then lngPlaats = lngMax
            End If
            blnGrens = lngZoekNr > arrlngGetal(arrlngGetalVolgNr(lngHuidige))
            blnGevonden = lngPlaats <> -1
            ' A match or a range of two ends the loop. Each pass either narrows lngMin and lngMax
            ' or stops.
            blnEinde = blnGevonden Or lngMax - lngMin = 1
            If Not blnEinde Then
                If blnGrens Then 'letter valt later in het alfabet dan plant lngHuidige
                    ' Rounding can leave the midpoint unchanged. With lngHuidige 2 and lngMax 3
                    ' the new value is CLng(2.5) = 2, and the two-candidate check above settles
                    ' the search. For example, searching 20 in [5, 8, 12, 20] ends on lngMax = 3
                    ' in this way.
                    lngMin = lngHuidige
                    lngHuidige = CLng(lngHuidige + ((lngMax - lngHuidige) / 2))
                Else 'letter valt eerder in het alfabet dan plant lngHuidige
                    ' Moving lngMax down to the midpoint keeps it inside the range, because the
                    ' value at lngMax is only known to be at least the target.
                    lngMax = lngHuidige
                    lngHuidige = CLng(lngMin + ((lngMax - lngMin) / 2))
                End If
            End If
        Loop
        ' The loop works in sorted positions. This converts the match back to a record index.
        If blnGevonden Then lngPlaats = arrlngGetalVolgNr(lngPlaats)
    End Sub
    ''' <summary>
    ''' Binary search over the space-free names in the order given by arrTekstVolgNr, with the same
    ''' steps as ZoekGetalBinair. Comparisons ignore case under Option Compare Text, and if several
    ''' records share a name, any one of them may be returned.
    ''' </summary>
    Private Sub ZoekTekstBinair(ByVal strZoekTekst As String, ByVal lngAantal As Long, ByVal arrstrTekst() As String, ByVal arrTekstVolgNr() As Long, ByRef lngPlaats As Long, ByRef blnGevonden As Boolean)
        Dim blnGrens As Boolean
        Dim lngMin As Long
        Dim lngMax As Long
        Dim lngHuidige As Long
        Dim blnEinde As Boolean
        blnGevonden = False
        blnEinde = False
        lngPlaats = -1
        lngMin = 0
        lngMax = lngAantal - 1
        If lngAantal = 0 Then Exit Sub
        ' A name that sorts before the first entry or after the last one cannot be present, so the
        ' search returns with lngPlaats -1.
        If strZoekTekst < arrstrTekst(arrTekstVolgNr(0)) Or strZoekTekst > arrstrTekst(arrTekstVolgNr(lngAantal - 1)) Then Exit Sub
        lngHuidige = CLng((lngMax - lngMin) / 2)
        Do Until blnEinde
            blnGrens = False
            If strZoekTekst = arrstrTekst(arrTekstVolgNr(lngHuidige)) Then lngPlaats = lngHuidige
            If lngMax - lngMin = 1 Then
                If strZoekTekst = arrstrTekst(arrTekstVolgNr(lngMin)) Then lngPlaats = lngMin
                If strZoekTekst = arrstrTekst(arrTekstVolgNr(lngMax)) Then lngPlaats = lngMax
            End If
            blnGrens = strZoekTekst > arrstrTekst(arrTekstVolgNr(lngHuidige))
            blnGevonden = lngPlaats <> -1
            ' Unlike the numeric search, this test also stops the loop when lngMin and lngMax
            ' meet.
            blnEinde = blnGevonden Or lngMax - lngMin <= 1
            If Not blnEinde Then
                If blnGrens Then 'letter valt later in het alfabet dan plant lngHuidige
                    lngMin = lngHuidige
                    lngHuidige = CLng(lngHuidige + ((lngMax - lngHuidige) / 2))
                Else 'letter valt eerder in het alfabet dan plant lngHuidige
                    lngMax = lngHuidige
                    lngHuidige = CLng(lngMin + ((lngMax - lngMin) / 2))
                End If
            End If
        Loop
        If blnGevonden Then lngPlaats = arrTekstVolgNr(lngPlaats)
    End Sub
End Class
