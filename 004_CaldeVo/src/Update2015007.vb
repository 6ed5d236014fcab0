' Extends the Inventario schema, then rewrites old account codes. ChildRun adds two VARCHAR(500)
' columns to I_Inventario. It then declares I_CentroCustos with five name/code level pairs plus
' school, cost type, year, value and percentage columns. Finally it calls AlteraContas, which
' replaces ClassificacaoPatrimonial values that begin with old dotted codes by new numbered
' account texts.
Imports MilaLia.Core
Imports MilaLia.Core.SQL

Friend Class Update2015007
    Inherits CIBEHelper
    Implements IUpdateBD


    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.007"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 9, 2, 18, 15, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    ''' <summary>
    ''' Each UPDATE matches by prefix, so a value such as '423.11 anything' becomes the whole new
    ''' text. In SQL Server LIKE the dot is a literal character. The new values no longer start with
    ''' the dotted prefixes, so a second run changes nothing.
    ''' </summary>
    Public Sub AlteraContas()
        Dim sql As String

        sql = "UPDATE I_Inventario SET ClassificacaoPatrimonial = '4291 Outras imobilizações corpóreas - livros' WHERE ClassificacaoPatrimonial like '423.12%'"
        X([Shared].BdItem.Inventario, sql, EmptyParam)

        sql = "UPDATE I_Inventario SET ClassificacaoPatrimonial = '4231 Equipamento e material de ensino' WHERE ClassificacaoPatrimonial like '423.11%'"
        X([Shared].BdItem.Inventario, sql, EmptyParam)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The arguments are field, table, SQL type and default expression; here the default is an
        ' empty string literal.
        CriaCampo("OutrosElementos", "I_Inventario", "VARCHAR(500)", "''")
        CriaCampo("NotasAdicionais", "I_Inventario", "VARCHAR(500)", "''")

        Dim flds As New Dictionary(Of String, String)
        flds.Add("Nivel1", "VARCHAR(255) DEFAULT ''")
        flds.Add("CodNivel1", "VARCHAR(50) DEFAULT ''")
        flds.Add("Nivel2", "VARCHAR(255) DEFAULT ''")
        flds.Add("CodNivel2", "VARCHAR(50) DEFAULT ''")
        flds.Add("NivelEnsino", "INT DEFAULT 0")
        flds.Add("Nivel3", "VARCHAR(255) DEFAULT ''")
        flds.Add("CodNivel3", "VARCHAR(50) DEFAULT ''")
        flds.Add("IdEscola", "INT DEFAULT 0")
        flds.Add("Nivel4", "VARCHAR(255) DEFAULT ''")
        flds.Add("CodNivel4", "VARCHAR(50) DEFAULT ''")
        flds.Add("Nivel5", "VARCHAR(255) DEFAULT ''")
        flds.Add("CodNivel5", "VARCHAR(50) DEFAULT ''")
        flds.Add("TipoCusto", "VARCHAR(6) DEFAULT ''")
        flds.Add("TipoEnsino", "VARCHAR(255) DEFAULT ''")
        flds.Add("CodigoEscola", "VARCHAR(255) DEFAULT ''")
        flds.Add("FK_Inventario", "INT DEFAULT 0")
        flds.Add("Ano", "INT DEFAULT 0")
        flds.Add("Valor", "FLOAT DEFAULT 0")
        flds.Add("Percentagem", "FLOAT DEFAULT 0")
        CriaTabela("I_CentroCustos", flds, "")


        AlteraContas()


    End Sub
End Class
