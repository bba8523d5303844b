Imports System.IO
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Reflection

Partial Public NotInheritable Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim applicationTitle As String
        Dim strBeschrijving As String

        ' The description is built by appending to one string; each pair of vbCrLf leaves a blank
        ' line between blocks in the multi-line text box.
        strBeschrijving = "Information about operation and content: read the document ESTAR01.PDF" & vbCrLf & vbCrLf
        strBeschrijving &= vbCrLf
        strBeschrijving &= "ESTAR  was developed by A. Example and B.C. Sample, " & vbCrLf
        strBeschrijving &= "Example Institute, P.O. Box 1000, 1000 AA Sampletown, The Netherlands" & vbCrLf & vbCrLf
        strBeschrijving &= "Contact: E info@institute.example, tel. +31(0)300000000"
        ' An empty assembly title falls back to the assembly name with any extension stripped, so
        ' the caption never reads just "About ".
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", applicationTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelVersion.Text = "Version 1.0"
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = strBeschrijving
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
