Namespace Dto
''' <summary>
''' A place and its responsible person, from a row of the joined I_Local and I_Responsavel.
''' A NULL text comes in as "".
''' </summary>
Public Class LocalEResponsavel

    Public Property DesignacaoLocal As String
    Public Property Pk_Local As Integer
    Public Property NomeResponsavel As String
    Public Property Fk_Responsavel As Integer

    Public Sub New(DesignacaoLocal As Object, PkLocal As Object, NomeResponsavel As Object, FkResponsavel As Object)
        Me.DesignacaoLocal = Convert.ToString(DesignacaoLocal)
        Pk_Local = CInt(PkLocal)
        Me.NomeResponsavel = Convert.ToString(NomeResponsavel)
        Fk_Responsavel = CInt(FkResponsavel)
    End Sub

End Class
End Namespace
