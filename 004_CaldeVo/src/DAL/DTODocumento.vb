' Carries a document's raw bytes together with its name as one object; the constructor fills both
' fields, and the properties read or replace them later without checks.
Namespace DAL
    Public Class DTODocumento
        Property Documento() As Byte()
            Get
                Return _Documento
            End Get
            Set(value As Byte())
                _Documento = value
            End Set
        End Property
        Private _Documento As Byte()

        Property NomeDocumento() As String
            Get
                Return _NomeDocumento
            End Get
            Set(value As String)
                _NomeDocumento = value
            End Set
        End Property
        Private _NomeDocumento As String

        ''' <summary>
        ''' Keeps the given array reference as is, so later changes to the caller's array show
        ''' through Documento.
        ''' </summary>
        Public Sub New(Documento As Byte(), Nome As String)
            _Documento = Documento
            _NomeDocumento = Nome
        End Sub

    End Class
End Namespace
