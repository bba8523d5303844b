Imports System.IO
Imports System.Reflection

''' <summary>
''' Answers the modal dialogs that the program shows while an action runs. A message box gets
''' the given answer and its text, read from Mono's message box form, is kept; any other modal
''' form goes to the given handler. The timer ticks inside the dialog's own modal loop.
''' </summary>
Friend Class Dialogen

    Private WithEvents tmrKijk As New Timer With {.Interval = 50}
    Private ReadOnly antwoord As DialogResult
    Private ReadOnly behandel As Action(Of Form)
    Private ReadOnly teksten As New List(Of String)

    Private Sub New(ByVal antwoord As DialogResult, ByVal behandel As Action(Of Form))
        Me.antwoord = antwoord
        Me.behandel = behandel
    End Sub

    Public Shared Function Tijdens(ByVal actie As Action, _
                                   Optional ByVal antwoord As DialogResult = DialogResult.OK, _
                                   Optional ByVal behandel As Action(Of Form) = Nothing) As List(Of String)
        Dim d As New Dialogen(antwoord, behandel)
        d.tmrKijk.Start()
        Try
            actie()
        Finally
            d.tmrKijk.Stop()
            d.tmrKijk.Dispose()
        End Try
        Return d.teksten
    End Function

    Private Sub tmrKijk_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrKijk.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                If f.DialogResult = DialogResult.None Then
                    teksten.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    f.DialogResult = antwoord
                End If
            ElseIf f.Modal AndAlso behandel IsNot Nothing Then
                behandel(f)
            End If
        Next
    End Sub

End Class

''' <summary>
''' Starts the program as Estar.exe does: fresh shared objects, then the main window, whose Load
''' reads ESTAR.ini, Curves.txt and Estar.csv beside the program. Data files a test changes are
''' put back afterwards.
''' </summary>
Friend Module Programma

    Public ReadOnly Map As String = Path.GetDirectoryName(GetType(frmMain).Assembly.Location)

    Public Function Start(Optional ByVal berichten As List(Of String) = Nothing) As frmMain
        Dim hoofd As New frmMain()
        objInstellingen = New Instellingen
        objIndicatoren = New Indicator
        objCurves = New Curves
        objPaden = New Paden
        Dim teksten = Dialogen.Tijdens(Sub() hoofd.Show())
        If berichten IsNot Nothing Then berichten.AddRange(teksten)
        Return hoofd
    End Function

    ''' <summary>Closes the main window, leaving any open screen without saving.</summary>
    Public Sub Sluit(ByVal hoofd As frmMain)
        If Not hoofd.IsDisposed Then Dialogen.Tijdens(Sub() hoofd.Close(), DialogResult.Yes)
        hoofd.Dispose()
    End Sub

    ''' <summary>Runs actie with the data file naam replaced by inhoud, then restores it.</summary>
    Public Sub MetBestand(ByVal naam As String, ByVal inhoud As String, ByVal actie As Action)
        Dim strPad = Path.Combine(Map, naam)
        Dim strOrigineel = File.ReadAllText(strPad)
        Try
            File.WriteAllText(strPad, inhoud)
            actie()
        Finally
            File.WriteAllText(strPad, strOrigineel)
        End Try
    End Sub

    Public Function Lees(ByVal naam As String) As String
        Return File.ReadAllText(Path.Combine(Map, naam))
    End Function

    ''' <summary>Writes lines to a new file in a fresh temporary folder and returns its path.</summary>
    Public Function TijdelijkBestand(ByVal naam As String, ByVal ParamArray regels() As String) As String
        Dim strMap = Path.Combine(Path.GetTempPath(), "estar-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strMap)
        Dim strPad = Path.Combine(strMap, naam)
        File.WriteAllLines(strPad, regels)
        Return strPad
    End Function

End Module
