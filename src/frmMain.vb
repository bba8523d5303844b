' Runs the main window, which reads the startup data and refuses to start if that fails. On load
' it restores its saved position and size, then calls Initieer to read the settings file, the
' curves and the indicators in that order. Each step runs only if the earlier ones did not set
' blnSluit, and if it ends up set the form closes at once. The Settings and Run menu items open
' their forms as MDI children, but ToonForm keeps them from being open together. When the window
' closes, its position and size are saved again.
Option Compare Text

Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnFout As Boolean = False
        Dim blnSluit As Boolean = False

        ' Reads the keys that frmMain_FormClosing writes; on first run the defaults give 200, 200,
        ' 800 by 600.
        Me.Left = CInt(GetSetting("EstarDotNet", "Settings", "MainLeft", "200"))
        Me.Top = CInt(GetSetting("EstarDotNet", "Settings", "MainTop", "200"))
        Me.Width = CInt(GetSetting("EstarDotNet", "Settings", "MainWidth", "800"))
        Me.Height = CInt(GetSetting("EstarDotNet", "Settings", "MainHeight", "600"))
        'Lees de benodigde gegevens
        Initieer(blnFout, blnSluit)
        ' Any startup step that sets blnSluit ends the application before the window is used.
        If blnSluit = True Then
            Me.Close()
            Exit Sub
        End If

    End Sub

    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click
        Dim frmSet As frmSettings  'a form for storing the settings

        ' ToonForm returns False when a child with that caption is open; Option Compare Text makes
        ' "Process data" and "Process Data" compare equal.
        If Not ToonForm("Process data") Then
            MsgBox("Close Process Data first please", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If ToonForm("Settings") Then
            frmSet = New frmSettings()
            frmSet.MdiParent = Me
            frmSet.Show()
        End If

    End Sub

    Private Sub RunToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunToolStripMenuItem.Click
        Dim frmRunform As frmRun 'a form for running Estar

        If Not ToonForm("Settings") Then
            MsgBox("Close Settings first please", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' A new Run form opens only if none is already open, so there is never more than one.
        If ToonForm("Process Data") Then
            frmRunform = New frmRun()
            frmRunform.MdiParent = Me
            frmRunform.Show()
        End If


    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox.ShowDialog()
    End Sub

    Private Sub ExitToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        Me.Close()
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'store the size and position of the main application
        ' A maximized or minimized window has no position of its own to store.
        If Me.WindowState = FormWindowState.Normal Then
            SaveSetting("EstarDotNet", "Settings", "MainLeft", CStr(Me.Left))
            SaveSetting("EstarDotNet", "Settings", "MainTop", CStr(Me.Top))
            SaveSetting("EstarDotNet", "Settings", "MainWidth", CStr(Me.Width))
            SaveSetting("EstarDotNet", "Settings", "MainHeight", CStr(Me.Height))
        End If

    End Sub

    Private Sub Initieer(ByRef blnFout As Boolean, ByRef blnSluit As Boolean)
        'Lees de wisselstudie data
        objInstellingen.LeesIniFile(blnFout, blnSluit)
        If blnSluit = False Then
            ' A curve read failure is written into blnSluit, which skips the indicators and closes
            ' the form; indicator errors go only to blnFout.
            objCurves.LeesCurveData(blnSluit)
        End If
        If blnSluit = False Then
            objIndicatoren.LeesCYNORIOIndicatoren(blnFout)

        End If
    End Sub

    Private Function ToonForm(ByVal strFormNaam As String) As Boolean

        'If form strFormNaam is open return false
        'if form strFormNaam is not open return true
        Dim formje As Form
        Dim blnOpen As Boolean = True
        ' Matches on the caption (Text), not the form's type, and stops at the first match.
        For Each formje In Me.MdiChildren
            If formje.Text = strFormNaam Then
                blnOpen = False
                Exit For
            End If
        Next
        Return blnOpen

    End Function

End Class
