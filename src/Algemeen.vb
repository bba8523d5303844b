''' <summary>
''' Holds the program name constant and one program-wide shared instance each of Instellingen,
''' Indicator, Curves and Paden.
''' </summary>
Module Algemeen
    Public Const conststrPrognaam As String = "ESTAR"

    Public objInstellingen As New Instellingen
    Public objIndicatoren As New Indicator
    Public objCurves As New Curves
    Public objPaden As New Paden

End Module
