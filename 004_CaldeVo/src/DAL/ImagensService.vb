' Creates an I_Imagem object from a numeric image identifier on request.
Namespace DAL
Public Class ImagensService

    Public Function GetObjImagem(idImagem As Int32) As I_Imagem
        Return New I_Imagem(idImagem)
    End Function

End Class
End Namespace
