' Builds a SubSonic StoredProcedure for sp_RGPD_Anonimizador_irreversivel on the "Inventario"
' provider without running it.
Imports SubSonic

Namespace DAL

Public Class SPs

	Public Shared Function sp_RGPD_Anonimizador_irreversivel() As StoredProcedure
        Return New StoredProcedure("sp_RGPD_Anonimizador_irreversivel", DataService.GetInstance("Inventario"), "")
	End Function

End Class

End Namespace
