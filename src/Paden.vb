''' <summary>
''' Holds an input path and an output path as text behind plain read/write properties; both start
''' empty and nothing here checks their contents.
''' </summary>
Public Class Paden

#Region "Declarations"

    Private strInvoerPad As String
    Private strUitvoerPad As String

#End Region

#Region "Constructor"

    Public Sub New()

        Call Me.Initieer()

    End Sub

#End Region

#Region "Properties"

    Public Property InvoerPad() As String
        Get
            Return Me.strInvoerPad
        End Get
        Set(ByVal value As String)
            Me.strInvoerPad = value
        End Set
    End Property

    Public Property UitvoerPad() As String
        Get
            Return Me.strUitvoerPad
        End Get
        Set(ByVal value As String)
            Me.strUitvoerPad = value
        End Set
    End Property

#End Region

#Region "Private Methodes"

    ''' <summary>
    ''' Called from the constructor, so both paths start as empty strings rather than Nothing.
    ''' </summary>
    Private Sub Initieer()

        Me.strInvoerPad = ""
        Me.strUitvoerPad = ""

    End Sub

#End Region

End Class
