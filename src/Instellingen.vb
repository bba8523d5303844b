' Keeps the program's settings as text plus a logfile flag, fills them with defaults, and stores
' them as ESTAR.ini in the executable's folder. In that file each setting is a bracketed tag line
' followed by one value line. New calls Initieer, and LeesIniFile then reads the tags in a fixed
' order through LeesVeld and checks and repairs the result in ControleerGelezenIni. SchrijfIniFile
' writes the same tags in the same order, so its files can be read back. KopieerNaar moves the
' editable settings to another instance, Controleer checks them, and the Lever functions turn the
' stored names Dot, Comma and Semicolon into characters; Option Compare Text makes every string =
' and <> here case-insensitive.
Option Compare Text
Option Explicit On
Imports System.IO

Public Class Instellingen

#Region "Declarations"

    ''' <summary>
    ''' One bracketed header per setting; SchrijfIniFile writes each header on its own line just
    ''' before the value, and LeesVeld looks for the trimmed header line to find where a value
    ''' starts. The indicator-file path has a header too but is neither written nor read, so it
    ''' keeps the Initieer default or whatever a setter assigns.
    ''' </summary>
    Private Structure TagStructure
        Dim NameProgram As String
        Dim VersionProgram As String
        Dim PathCYNORIOIndicatorFile As String
        Dim DecimalIndicatorFile As String
        Dim DelimiterIndicatorFile As String
        Dim NameResearcher As String
        Dim NameCompany As String
        Dim WeightSpeciesCover As String
        Dim MinimumNumberOfSpecies As String
        Dim DecimalInputDataFile As String
        Dim DelimiterInputDataFile As String
        Dim DecimalOutputDataFile As String
        Dim DelimiterOutputDataFile As String
        Dim SearchType As String
        Dim Logfile As String
    End Structure

    'Constants
    Private Const conststrPunt As String = "Dot"
    Private Const conststrKomma As String = "Comma"
    Private Const conststrPuntKomma As String = "Semicolon"

    'Setting variables
    Private strNameProgram As String
    Private strVersionProgram As String
    Private strPathCYNORIOIndicatorFile As String
    Private strDecimalIndicatorFile As String
    Private strDelimiterIndicatorFile As String
    Private strNameResearcher As String
    Private strNameCompany As String
    Private strWeightSpeciesCover As String
    Private strMinimumNumberOfSpecies As String
    Private strDecimalInputDataFile As String
    Private strDelimiterInputDataFile As String
    Private strDecimalOutputDataFile As String
    Private strDelimiterOutputDataFile As String
    Private strSearchType As String
    Private blnLogfile As Boolean

    Private recTags As TagStructure

    ''' <summary>
    ''' Full INI path, set by Initieer and used only in the not-found message of LeesVeld;
    ''' SchrijfIniFile and LeesIniFile build the same path themselves.
    ''' </summary>
    Private strSettingPad As String

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Defaults are set at construction, so an instance holds usable values even if the INI file is
    ''' never read.
    ''' </summary>
    Public Sub New()

        Call Me.Initieer()

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Program name and version have no setter; they change only through Initieer or LeesIniFile,
    ''' and ControleerGelezenIni compares them with "ESTAR" and the running assembly version.
    ''' </summary>
    Public ReadOnly Property NameProgram() As String
        Get
            Return Me.strNameProgram
        End Get
    End Property

    Public ReadOnly Property VersionProgram() As String
        Get
            Return Me.strVersionProgram
        End Get
    End Property

    Public Property PathCYNORIOIndicatorFile() As String
        Get
            Return Me.strPathCYNORIOIndicatorFile
        End Get
        Set(ByVal value As String)
            Me.strPathCYNORIOIndicatorFile = value
        End Set
    End Property

    Public Property DecimalIndicatorFile() As String
        Get
            Return Me.strDecimalIndicatorFile
        End Get
        Set(ByVal value As String)
            Me.strDecimalIndicatorFile = value
        End Set
    End Property

    Public Property DelimiterIndicatorFile() As String
        Get
            Return Me.strDelimiterIndicatorFile
        End Get
        Set(ByVal value As String)
            Me.strDelimiterIndicatorFile = value
        End Set
    End Property

    Public Property DecimalInputDataFile() As String
        Get
            Return Me.strDecimalInputDataFile
        End Get
        Set(ByVal value As String)
            Me.strDecimalInputDataFile = value
        End Set
    End Property

    Public Property DelimiterInputDataFile() As String
        Get
            Return Me.strDelimiterInputDataFile
        End Get
        Set(ByVal value As String)
            Me.strDelimiterInputDataFile = value
        End Set
    End Property

    Public Property DecimalOutputDataFile() As String
        Get
            Return Me.strDecimalOutputDataFile
        End Get
        Set(ByVal value As String)
            Me.strDecimalOutputDataFile = value
        End Set
    End Property

    Public Property DelimiterOutputDataFile() As String
        Get
            Return Me.strDelimiterOutputDataFile
        End Get
        Set(ByVal value As String)
            Me.strDelimiterOutputDataFile = value
        End Set
    End Property

    Public Property NameResearcher() As String
        Get
            Return Me.strNameResearcher
        End Get
        Set(ByVal value As String)
            Me.strNameResearcher = value
        End Set
    End Property

    Public Property NameCompany() As String
        Get
            Return Me.strNameCompany
        End Get
        Set(ByVal value As String)
            Me.strNameCompany = value
        End Set
    End Property

    Public Property WeightSpeciesCover() As String
        Get
            Return Me.strWeightSpeciesCover
        End Get
        Set(ByVal value As String)
            Me.strWeightSpeciesCover = value
        End Set
    End Property

    Public Property MinimumNumberOfSpecies() As String
        Get
            Return Me.strMinimumNumberOfSpecies
        End Get
        Set(ByVal value As String)
            Me.strMinimumNumberOfSpecies = value
        End Set
    End Property

    Public Property SearchType() As String
        Get
            Return Me.strSearchType
        End Get
        Set(ByVal value As String)
            Me.strSearchType = value
        End Set
    End Property

    Public Property Logfile() As Boolean
        Get
            Return Me.blnLogfile
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                Me.blnLogfile = True
            Else
                Me.blnLogfile = False
            End If
        End Set
    End Property

#End Region

#Region "Publieke Methodes"

    ''' <summary>
    ''' Public, so it can also reset an existing instance: it rebuilds every header and puts every
    ''' setting back to its default. Defaults are Comma for decimals, Semicolon for delimiters,
    ''' weight 3, at least 10 species, search type "0" and no logfile, with the indicator file
    ''' expected as Estar.csv in the executable folder.
    ''' </summary>
    Public Sub Initieer()

        Me.strSettingPad = My.Application.Info.DirectoryPath & "\" & "ESTAR.ini"

        Me.recTags.NameProgram = "[Name Program]"
        Me.recTags.VersionProgram = "[Version Program]"
        Me.recTags.PathCYNORIOIndicatorFile = "[Path CYNORIO Indicator File]"
        Me.recTags.DecimalIndicatorFile = "[Decimal Indicator File]"
        Me.recTags.DelimiterIndicatorFile = "[Delimiter Indicator File]"
        Me.recTags.NameResearcher = "[Name Researcher]"
        Me.recTags.NameCompany = "[Name Company]"
        Me.recTags.WeightSpeciesCover = "[Weight Species Cover]"
        Me.recTags.MinimumNumberOfSpecies = "[Minimum Number Of Species]"
        Me.recTags.DecimalInputDataFile = "[Decimal Input Data File]"
        Me.recTags.DelimiterInputDataFile = "[Delimiter Input Data File]"
        Me.recTags.DecimalOutputDataFile = "[Decimal Output Data File]"
        Me.recTags.DelimiterOutputDataFile = "[Delimiter Output Data File]"
        Me.recTags.SearchType = "[Type of Search]"
        Me.recTags.Logfile = "[Logfile]"

        Me.strNameProgram = "ESTAR"
        ' Default version is the running assembly's version string, the same value
        ' ControleerGelezenIni requires after a read.
        Me.strVersionProgram = My.Application.Info.Version.ToString
        Me.strPathCYNORIOIndicatorFile = My.Application.Info.DirectoryPath & "\" & "Estar.csv"
        Me.strDecimalIndicatorFile = conststrKomma
        Me.strDelimiterIndicatorFile = conststrPuntKomma
        Me.strNameResearcher = "Unknown"
        Me.strNameCompany = "Unknown"
        Me.strWeightSpeciesCover = "3"
        Me.strMinimumNumberOfSpecies = "10"
        Me.strDecimalInputDataFile = conststrKomma
        Me.strDelimiterInputDataFile = conststrPuntKomma
        Me.strDelimiterOutputDataFile = conststrPuntKomma
        Me.strDecimalOutputDataFile = conststrKomma
        Me.strSearchType = "0"
        Me.blnLogfile = False

    End Sub

    ''' <summary>
    ''' Creates or overwrites ESTAR.ini with fourteen tag/value pairs in the order LeesIniFile reads
    ''' them; changing the order here without changing it there makes later tags unreachable for
    ''' LeesVeld. blnFout is only ever set to True, on any exception, so the caller must pass it in
    ''' as False.
    ''' </summary>
    Public Sub SchrijfIniFile(ByRef blnFout As Boolean)

        Try

            Using sw As StreamWriter = New StreamWriter(My.Application.Info.DirectoryPath & "\" & "ESTAR.ini")

                sw.WriteLine(Me.recTags.NameProgram)
                sw.WriteLine(Me.strNameProgram)
                sw.WriteLine(Me.recTags.VersionProgram)
                sw.WriteLine(Me.strVersionProgram)
                sw.WriteLine(Me.recTags.DecimalIndicatorFile)
                sw.WriteLine(Me.strDecimalIndicatorFile)
                sw.WriteLine(Me.recTags.DelimiterIndicatorFile)
                sw.WriteLine(Me.strDelimiterIndicatorFile)
                sw.WriteLine(Me.recTags.DecimalInputDataFile)
                sw.WriteLine(Me.strDecimalInputDataFile)
                sw.WriteLine(Me.recTags.DelimiterInputDataFile)
                sw.WriteLine(Me.strDelimiterInputDataFile)
                sw.WriteLine(Me.recTags.DecimalOutputDataFile)
                sw.WriteLine(Me.strDecimalOutputDataFile)
                sw.WriteLine(Me.recTags.DelimiterOutputDataFile)
                sw.WriteLine(Me.strDelimiterOutputDataFile)
                sw.WriteLine(Me.recTags.NameResearcher)
                sw.WriteLine(Me.strNameResearcher)
                sw.WriteLine(Me.recTags.NameCompany)
                sw.WriteLine(Me.strNameCompany)
                sw.WriteLine(Me.recTags.WeightSpeciesCover)
                sw.WriteLine(Me.strWeightSpeciesCover)
                sw.WriteLine(Me.recTags.MinimumNumberOfSpecies)
                sw.WriteLine(Me.strMinimumNumberOfSpecies)
                sw.WriteLine(Me.recTags.SearchType)
                sw.WriteLine(Me.strSearchType)
                sw.WriteLine(Me.recTags.Logfile)
                ' WriteLine on a Boolean writes its text form, True or False, which the Boolean
                ' conversion in LeesIniFile accepts back.
                sw.WriteLine(Me.blnLogfile)

                sw.Close()

            End Using

        Catch ex As Exception

            MsgBox("The file could not be written:", MsgBoxStyle.Critical, "Writing the Ini file")
            MsgBox(ex.Message)
            blnFout = True

        End Try

    End Sub

    ''' <summary>
    ''' Reads ESTAR.ini into the fields, then checks them. blnFout ends True when a tag is missing,
    ''' the file cannot be opened or read, or ControleerGelezenIni finds a fatal problem. blnSluit
    ''' is set True on a read exception or a fatal check and is left as passed in when a tag is
    ''' missing. After a missing tag, the fields read so far hold file values and the rest keep what
    ''' they held before.
    ''' </summary>
    Public Sub LeesIniFile(ByRef blnFout As Boolean, ByRef blnSluit As Boolean)

        Dim strFoutMeld As String = ""

        Try

            Using srInput As StreamReader = New StreamReader(My.Application.Info.DirectoryPath & "\" & "ESTAR.ini")

                With srInput

                    'reads input from each variable
                    Call Me.LeesVeld(srInput, Me.recTags.NameProgram, Me.strNameProgram, blnFout, strFoutMeld)
                    ' Each LeesVeld call resets blnFout, so the flag must be tested right after
                    ' its own call; the jump leaves the Using block, which still closes the
                    ' reader, and skips ControleerGelezenIni.
                    If blnFout = True Then GoTo SLUIT
                    Call Me.LeesVeld(srInput, Me.recTags.VersionProgram, Me.strVersionProgram, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT
                    Call Me.LeesVeld(srInput, Me.recTags.DecimalIndicatorFile, Me.strDecimalIndicatorFile, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT
                    Call Me.LeesVeld(srInput, Me.recTags.DelimiterIndicatorFile, Me.strDelimiterIndicatorFile, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT
                    Call Me.LeesVeld(srInput, Me.recTags.DecimalInputDataFile, Me.strDecimalInputDataFile, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT
                    Call Me.LeesVeld(srInput, Me.recTags.DelimiterInputDataFile, Me.strDelimiterInputDataFile, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT
                    Call Me.LeesVeld(srInput, Me.recTags.DecimalOutputDataFile, Me.strDecimalOutputDataFile, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT
                    Call Me.LeesVeld(srInput, Me.recTags.DelimiterOutputDataFile, Me.strDelimiterOutputDataFile, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT
                    Call Me.LeesVeld(srInput, Me.recTags.NameResearcher, Me.strNameResearcher, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT
                    Call Me.LeesVeld(srInput, Me.recTags.NameCompany, Me.strNameCompany, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT
                    Call Me.LeesVeld(srInput, Me.recTags.WeightSpeciesCover, Me.strWeightSpeciesCover, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT
                    Call Me.LeesVeld(srInput, Me.recTags.MinimumNumberOfSpecies, Me.strMinimumNumberOfSpecies, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT
                    Call Me.LeesVeld(srInput, Me.recTags.SearchType, Me.strSearchType, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT
                    ' blnLogfile is a Boolean passed to a String ByRef parameter, so VB passes its
                    ' text in and converts the read value back on return; a value that is not
                    ' True, False or a number throws there and lands in the Catch below.
                    Call Me.LeesVeld(srInput, Me.recTags.Logfile, Me.blnLogfile, blnFout, strFoutMeld)
                    If blnFout = True Then GoTo SLUIT

                End With

                srInput.Close()

            End Using

        Catch f As Exception

            ' Any exception makes the error fatal for the caller, including a tag on the last line
            ' with no value line after it.
            blnFout = True
            blnSluit = True

            MsgBox(f.Message)
            MsgBox("Please contact your supplier", MsgBoxStyle.Critical, "Reading the Ini file")

        End Try

        'Check the ini file to be sure
        If blnFout = False Then
            ' Runs only when every tag was read; it resets blnFout and blnSluit itself before
            ' checking.
            Call Me.ControleerGelezenIni(blnFout, blnSluit)
        End If

SLUIT:

        ' strFoutMeld is non-empty only when LeesVeld reported a missing tag; exception messages
        ' were already shown in the Catch.
        If blnFout = True And strFoutMeld <> "" Then
            MsgBox(strFoutMeld, MsgBoxStyle.Critical, "ESTAR")
        End If

    End Sub

    ''' <summary>
    ''' Reads forward from the reader's current position until a trimmed line equals strTag, then
    ''' takes the next line, trimmed, as the value. Because it never rewinds, tags must appear in
    ''' the file in the order they are requested: if "[Logfile]" comes before "[Type of Search]",
    ''' the search for the latter skips past it and the later search for "[Logfile]" reaches the end
    ''' of file and fails. On failure strNameVeld is left untouched and strFoutMeld names the tag
    ''' and file.
    ''' </summary>
    Private Sub LeesVeld(ByRef sr As StreamReader, ByVal strTag As String, ByRef strNameVeld As String, ByRef blnFout As Boolean, ByRef strFoutMeld As String)

        Dim blnTagGevonden As Boolean = False
        Dim strRecord As String

        ' Cleared on entry, so each call reports only its own outcome.
        blnFout = False
        strFoutMeld = ""

        'Search the tag
        Do Until sr.EndOfStream = True

            strRecord = sr.ReadLine
            strRecord = strRecord.Trim

            If strRecord = strTag Then
                blnTagGevonden = True
                GoTo SearchTag
            End If

        Loop

SearchTag:

        If blnTagGevonden = False Then

            blnFout = True
            strFoutMeld = strTag & " not found in " & Me.strSettingPad

        Else

            'Read the field
            strRecord = sr.ReadLine
            ' For a tag on the last line ReadLine returns Nothing and Trim throws; LeesIniFile's
            ' Catch handles that.
            strNameVeld = strRecord.Trim

        End If

    End Sub

    ''' <summary>
    ''' Checks freshly read settings in two tiers. A wrong program name, a version line that differs
    ''' from the running assembly's version, or a missing indicator file is fatal: both flags become
    ''' True, the message is shown with a request to contact the supplier, and the remaining checks
    ''' are skipped. An out-of-range weight, search type or species minimum is replaced by a default
    ''' with its own message box and is not treated as fatal.
    ''' </summary>
    Private Sub ControleerGelezenIni(ByRef blnFout As Boolean, ByRef blnSluit As Boolean)

        Dim blnIllegaleWaarde As Boolean

        'Initialisation
        blnFout = False
        blnIllegaleWaarde = False
        blnSluit = False

        Dim strFoutMeld As String = "Program name in the Ini file is wrong"

        If Me.strNameProgram <> "ESTAR" Then
            blnSluit = True
            blnFout = True
            GoTo Meldingen
        End If

        strFoutMeld = "The program version in the Ini file is wrong"

        If My.Application.Info.Version.ToString <> Me.strVersionProgram Then
            blnSluit = True
            blnFout = True
            GoTo Meldingen
        End If

        'Do the indicator file exist
        strFoutMeld = "The indicator file can't be found please contact your providor"

        ' Dir returns an empty string when nothing matches the path.
        If Dir(Me.strPathCYNORIOIndicatorFile) = "" Then
            blnSluit = True
            blnFout = True
            GoTo Meldingen
        End If

        'Weight species cover
        strFoutMeld = "Weight species cover has an illegal value in the Ini file, changed in the default value"
        blnIllegaleWaarde = False

        ' A number too large for Long, such as 1E30, passes IsNumeric but makes CLng throw; this
        ' method runs after LeesIniFile's Try, so that exception reaches LeesIniFile's caller.
        If IsNumeric(Me.strWeightSpeciesCover) = True Then

            ' CLng rounds, so "3.4" passes as 3 while "3.6" becomes 4 and is replaced by "3".
            If (CLng(Me.strWeightSpeciesCover) < 1) Or (CLng(Me.strWeightSpeciesCover) > 3) Then
                Me.strWeightSpeciesCover = "3"
                blnIllegaleWaarde = True
            End If

        Else
            Me.strWeightSpeciesCover = "3"
            blnIllegaleWaarde = True
        End If

        If blnIllegaleWaarde = True Then
            MsgBox(strFoutMeld)
            ' Clearing the text after showing it stops the message at Meldingen from showing it
            ' again.
            strFoutMeld = ""
            blnFout = True
        End If

        'Type of search
        strFoutMeld = "The search type has an illegal value in the Ini file, changed in the default value"
        blnIllegaleWaarde = False

        If IsNumeric(Me.strSearchType) = True Then

            ' Valid search types are 0 and 1; an invalid value becomes "1", while Initieer's
            ' default is "0".
            If (CLng(Me.strSearchType) < 0) Or (CLng(Me.strSearchType) > 1) Then
                Me.strSearchType = "1"
                blnIllegaleWaarde = True
            End If

        Else
            Me.strSearchType = "1"
            blnIllegaleWaarde = True
        End If

        If blnIllegaleWaarde = True Then
            MsgBox(strFoutMeld)
            strFoutMeld = ""
            blnFout = True
        End If

        'Minimum number of species
        strFoutMeld = "The minimum number of species has an illegal value in the Ini file, changed in the default value"
        blnIllegaleWaarde = False

        If IsNumeric(Me.strMinimumNumberOfSpecies) = True Then

            ' Only a lower bound applies; an invalid value becomes "1", not the Initieer default
            ' of 10.
            If CLng(Me.strMinimumNumberOfSpecies) < 1 Then
                Me.strMinimumNumberOfSpecies = "1"
                blnIllegaleWaarde = True
            End If

        Else
            Me.strMinimumNumberOfSpecies = "1"
            blnIllegaleWaarde = True
        End If

        If blnIllegaleWaarde = True Then
            MsgBox(strFoutMeld)
            strFoutMeld = ""
            blnFout = True
        End If

        'If no error => every thing is OK
        blnFout = False


Meldingen:

        ' Reached with blnFout True only through a fatal jump.
        If blnFout = True And strFoutMeld <> "" Then
            MsgBox(strFoutMeld)
            If blnSluit = True Then
                MsgBox("Please contact your supplier")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gives the delimiter names Comma and Semicolon. lngAantal is 2 but ReDim(2) creates indices 0
    ''' to 2, so only the first lngAantal entries are filled and the last element stays Nothing.
    ''' </summary>
    Public Sub LeverDelimiters(ByRef lngAantal As Long, ByRef arrstrOms() As String)

        lngAantal = 2
        ReDim arrstrOms(2)

        arrstrOms(0) = conststrKomma
        arrstrOms(1) = conststrPuntKomma

    End Sub

    ''' <summary>
    ''' Same shape as LeverDelimiters for the decimal names Dot and Comma; Comma is in both lists,
    ''' and Controleer rejects a file whose decimal and delimiter are both Comma.
    ''' </summary>
    Public Sub LeverDecimals(ByRef lngAantal As Long, ByRef arrstrOms() As String)

        lngAantal = 2
        ReDim arrstrOms(2)

        arrstrOms(0) = conststrPunt
        arrstrOms(1) = conststrKomma

    End Sub

    ''' <summary>
    ''' Semicolon gives ";" and Comma gives ","; any other name, such as Dot, gives an empty string.
    ''' </summary>
    Public Function LeverDelimiterCYNORIOIndicator() As String

        LeverDelimiterCYNORIOIndicator = ""

        If Me.DelimiterIndicatorFile = conststrPuntKomma Then
            LeverDelimiterCYNORIOIndicator = ";"

        ElseIf Me.DelimiterIndicatorFile = conststrKomma Then
            LeverDelimiterCYNORIOIndicator = ","
        End If

    End Function

    ''' <summary>
    ''' Dot gives "." and Comma gives ","; any other name gives an empty string.
    ''' </summary>
    Public Function LeverDecimaalCYNORIOIndicator() As String

        LeverDecimaalCYNORIOIndicator = ""

        If Me.DecimalIndicatorFile = conststrPunt Then
            LeverDecimaalCYNORIOIndicator = "."

        ElseIf Me.DecimalIndicatorFile = conststrKomma Then
            LeverDecimaalCYNORIOIndicator = ","
        End If

    End Function

    ''' <summary>
    ''' Same Semicolon/Comma mapping for the output file; Controleer requires its name to differ
    ''' from the output decimal name.
    ''' </summary>
    Public Function LeverDelimiterOutput() As String

        LeverDelimiterOutput = ""

        If Me.DelimiterOutputDataFile = conststrPuntKomma Then
            LeverDelimiterOutput = ";"

        ElseIf Me.DelimiterOutputDataFile = conststrKomma Then
            LeverDelimiterOutput = ","
        End If

    End Function

    ''' <summary>
    ''' Same mapping for the input file's delimiter.
    ''' </summary>
    Public Function LeverDelimiterInputData() As String

        LeverDelimiterInputData = ""

        If Me.DelimiterInputDataFile = conststrPuntKomma Then
            LeverDelimiterInputData = ";"

        ElseIf Me.DelimiterInputDataFile = conststrKomma Then
            LeverDelimiterInputData = ","
        End If

    End Function

    ''' <summary>
    ''' Same Dot/Comma mapping for the input file's decimal separator.
    ''' </summary>
    Public Function LeverDecimalInputData() As String

        LeverDecimalInputData = ""

        If Me.DecimalInputDataFile = conststrPunt Then
            LeverDecimalInputData = "."

        ElseIf Me.DecimalInputDataFile = conststrKomma Then
            LeverDecimalInputData = ","
        End If

    End Function

    Public Function LeverDecimalOutputData() As String

        LeverDecimalOutputData = ""

        If Me.DecimalOutputDataFile = conststrPunt Then
            LeverDecimalOutputData = "."

        ElseIf Me.DecimalOutputDataFile = conststrKomma Then
            LeverDecimalOutputData = ","
        End If

    End Function


    ''' <summary>
    ''' Three weighting choices whose IDs 1 to 3 match the range ControleerGelezenIni accepts for
    ''' WeightSpeciesCover; here lngAantal equals the array length.
    ''' </summary>
    Public Sub LeverWeightOpties(ByRef lngAantal As Long, ByRef arrstrOmschijvingen() As String, ByRef arrlngID() As Long)

        lngAantal = 3
        ReDim arrstrOmschijvingen(2)
        ReDim arrlngID(2)

        arrstrOmschijvingen(0) = "1 No weight (qualitative)"
        arrstrOmschijvingen(1) = "2 Proportiante to cover (quantitative)"
        arrstrOmschijvingen(2) = "3 According to Witte & Käfer (2004)"

        arrlngID(0) = 1
        arrlngID(1) = 2
        arrlngID(2) = 3

    End Sub

    ''' <summary>
    ''' Returns a note for the output when weight is "2" or "3", and a single space otherwise. The
    ''' test compares text, so a stored value such as "03" gets the space.
    ''' </summary>
    Public Function LeverWeightExtraUitvoerTekst() As String

        Dim strTekst As String = " "

        If (Me.WeightSpeciesCover = "2") Or (Me.WeightSpeciesCover = "3") Then
            strTekst = "No physical soil- and water variables computed (only feasible weighing cover option 1: no weight (qualitative))"
        End If

        LeverWeightExtraUitvoerTekst = strTekst

    End Function

    ''' <summary>
    ''' Copies the editable settings into objInstel through its property setters; program name,
    ''' version and INI path are not copied, so the target keeps those from its own constructor.
    ''' </summary>
    Public Sub KopieerNaar(ByRef objInstel As Instellingen)

        With objInstel

            .PathCYNORIOIndicatorFile = Me.strPathCYNORIOIndicatorFile
            .DecimalIndicatorFile = Me.strDecimalIndicatorFile
            .DelimiterIndicatorFile = Me.strDelimiterIndicatorFile
            .NameResearcher = Me.strNameResearcher
            .NameCompany = Me.strNameCompany
            .WeightSpeciesCover = Me.strWeightSpeciesCover
            .MinimumNumberOfSpecies = Me.strMinimumNumberOfSpecies
            .DelimiterInputDataFile = Me.strDelimiterInputDataFile
            .DecimalInputDataFile = Me.strDecimalInputDataFile
            .DecimalOutputDataFile = Me.strDecimalOutputDataFile
            .DelimiterOutputDataFile = Me.strDelimiterOutputDataFile
            .SearchType = Me.strSearchType
            .Logfile = Me.blnLogfile

        End With

    End Sub

    ''' <summary>
    ''' Stops at the first problem, shows its message and returns False, otherwise returns True.
    ''' Separators are compared by name, so Comma/Comma fails and Dot/Comma passes; the indicator
    ''' file's own separators are not checked here.
    ''' </summary>
    Public Function Controleer() As Boolean

        Dim strFoutMeld As String = ""

        'Path to Indicator file
        strFoutMeld = "No path for Indicator file"

        ' An empty path gets its own message before Dir is consulted.
        If Me.strPathCYNORIOIndicatorFile = "" Then
            GoTo FOUT
        End If

        strFoutMeld = "Indicator file not found"

        If Dir(Me.strPathCYNORIOIndicatorFile) = "" Then
            GoTo FOUT
        End If

        'Decimal and delimiter can't be the same for input and output file
        strFoutMeld = "Decimal and delimiter equal for the Input file"

        If Me.strDecimalInputDataFile = Me.strDelimiterInputDataFile Then
            GoTo FOUT
        End If

        strFoutMeld = "Decimal and delimiter equal for the Output file"
        If Me.strDecimalOutputDataFile = Me.strDelimiterOutputDataFile Then
            GoTo FOUT
        End If

        'Minimum number of species 
        strFoutMeld = "No minimum number of species"

        ' Checked first because CLng throws on "" and on any other text that is not a number.
        If Not IsNumeric(Me.strMinimumNumberOfSpecies) Then
            GoTo FOUT
        End If

        strFoutMeld = "Minimum number of species must at least be 1"

        If CLng(Me.strMinimumNumberOfSpecies) < 1 Then
            GoTo FOUT
        End If

        Controleer = True
        Exit Function

FOUT:

        Controleer = False
        MsgBox(strFoutMeld, MsgBoxStyle.Exclamation, "ESTAR")

    End Function

#End Region

End Class
