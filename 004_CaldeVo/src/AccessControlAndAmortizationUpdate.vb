' Schema update for the Inventario database that creates three tables: an access log, an
' amortization table and a per-account useful-life table. BDsUpdater finds the class by reflection
' through IUpdateBD and runs it in CreatedOn order. Run passes control to the inherited MotherRun,
' and the table work sits in the ChildRun override. One dictionary of column name to SQL type is
' reused for all three tables and cleared between them.
Imports MilaLia.Core

Friend Class AccessControlAndAmortizationUpdate
	Inherits CIBEHelper
    Implements IUpdateBD

    Private LogVersao As String = "Atualizacao 2015.025"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.025"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' BDsUpdater sorts every discovered update by this value, so it alone fixes when this
            ' update runs relative to the others.
            Return New Date(2019, 8, 19, 17, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim campos As Generic.Dictionary(Of String, String)
        campos = New Generic.Dictionary(Of String, String)

        campos.Add("FK_Utilizador", "INT")
        campos.Add("TipoUtilizador", "VARCHAR(255)")
        campos.Add("EnderecoIP", "VARCHAR(255)")
        campos.Add("DataEntrada", "DATETIME")
        campos.Add("DataSaida", "DATETIME")

        CriaTabela("I_ControloAcessos", campos)

        ' Without this Clear, the access-log columns would also go into the amortization table.
        campos.Clear()

        campos.Add("FkInventario", "INT")
        campos.Add("Data", "DATETIME")
        campos.Add("DescricaoTipo", "VARCHAR(100)")
        campos.Add("TipoLinha", "VARCHAR(100)")
        campos.Add("Codigo", "VARCHAR(10)")
        campos.Add("DescricaoCodigo", "VARCHAR(10)")
        campos.Add("ValorBruto", "FLOAT")
        campos.Add("VidaUtil", "FLOAT")
        campos.Add("Taxa", "FLOAT")
        campos.Add("ValorAmortizacao", "FLOAT")
        campos.Add("ValorLiquido", "FLOAT")
        campos.Add("Fk_CodAquisicao", "INT")
        campos.Add("Mensal", "BIT")
        campos.Add("ValorVariacao", "FLOAT")
        campos.Add("AlteracaoManual", "BIT")

        ' CriaTabelaTipo takes an extra type argument, here BIGINT, unlike the CriaTabela calls
        ' used for the other two tables.
        CriaTabelaTipo("I_Amortizacao", campos, "BIGINT")

        ' This Clear is also required because VidaUtil appears in both the amortization and the
        ' useful-life column sets. Adding it again to an uncleared dictionary would throw on the
        ' duplicate key.
        campos.Clear()

        campos.Add("Conta", "VARCHAR(50)")
        campos.Add("AnoEconomico", "INT")
        campos.Add("VidaUtil", "FLOAT")

        CriaTabela("I_ContaVidaUtil", campos)

    End Sub
End Class
