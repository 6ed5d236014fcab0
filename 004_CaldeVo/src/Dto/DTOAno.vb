' Plain data holder for a year record: its key, the year number, a log reference kept as text and
' a blocked flag. The parameterless constructor leaves the defaults, and the other sets all four
' at once.
Imports MilaLia.Core

Namespace Dto
Public Class DTOAno

    Public Property Pk_Ano As Integer

    Private _Ano As Integer
    Public Property Ano As Integer
        Get
            Return _Ano
        End Get
        Set(value As Integer)
            _Ano = value
        End Set
    End Property


    Public Property Fk_AnoLog As String

    Private _Bloqueado As Boolean
    Public Property Bloqueado As Boolean
        Get
            Return _Bloqueado
        End Get
        Set(value As Boolean)
            _Bloqueado = value
        End Set
    End Property

    Public Sub New()

    End Sub

    Public Sub New(IdAno As Integer, Ano As Integer, FkAnoLog As String, Bloqueado As Boolean)
        Pk_Ano = IdAno
        Me.Ano = Ano
        Fk_AnoLog = FkAnoLog
        Me.Bloqueado = Bloqueado
    End Sub

End Class
End Namespace
