' Builds the Inventario schema for maintenance plans and incidents. It adds Fk_Utilizador to
' I_Responsavel and creates tables for plans, interventions, attachments, incidents, incident
' details, statuses and forwarding, plus three link tables. It also seeds I_Estado with four
' status codes. All tables share one name-to-type dictionary that is cleared between calls.
' ExisteRegisto and CriaRegisto insert each status only when its Sigla is absent, so the update
' can run again without duplicates.
Imports MilaLia.Core

Friend Class MaintenancePlanSchemaUpdate
    Inherits CIBEHelper
    Implements IUpdateBD


    Private LogVersao As String = "Atualizacao 2015.029"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.029"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2021, 5, 6, 16, 38, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("Fk_Utilizador", "I_Responsavel", "INT")

        Dim campos As Generic.Dictionary(Of String, String)
        campos = New Generic.Dictionary(Of String, String)

        campos.Add("DataInicio", "DATETIME")
        campos.Add("Periodicidade", "FLOAT")
        campos.Add("Titulo", "VARCHAR(255)")
        campos.Add("Descricao", "VARCHAR(255)")
        campos.Add("Finalizado", "BIT")
        CriaTabela("I_PlanoManutencao", campos)

        ' The Clear between tables is required because Descricao and Data recur across these
        ' tables. Adding either again to an uncleared dictionary would throw on the duplicate key.
        campos.Clear()

        campos.Add("Data", "DATETIME")
        campos.Add("Descricao", "VARCHAR(255)")
        campos.Add("FK_PlanoManutencao", "INT")
        campos.Add("Observacoes", "VARCHAR(2000)")
        CriaTabela("I_PlanoManutIntervencoes", campos)

        campos.Clear()

        campos.Add("FK_PlanoManutIntervencoes", "INT")
        campos.Add("Anexo", "IMAGE")
        campos.Add("NomeFicheiro", "VARCHAR(255)")
        CriaTabela("I_AnexoIntervencoes", campos)

        campos.Clear()

        campos.Add("Data", "DATETIME")
        campos.Add("FK_Inventario", "INT")
        campos.Add("Fk_Estado", "INT")
        campos.Add("Descricao", "VARCHAR(255)")
        campos.Add("CreatedByIdUtilizador", "INT")
        CriaTabela("I_Ocorrencia", campos)

        campos.Clear()

        campos.Add("FK_Ocorrencia", "INT")
        campos.Add("Emissor", "VARCHAR(255)")
        campos.Add("DataHora", "DATETIME")
        campos.Add("Assunto", "VARCHAR(255)")
        campos.Add("TextoNota", "TEXT")
        CriaTabela("I_DetalhesOcorrencia", campos)

        campos.Clear()

        campos.Add("Sigla", "VARCHAR(10)")
        campos.Add("Descricao", "VARCHAR(255)")
        ' I_Estado has to exist before the seeding checks below query it.
        CriaTabela("I_Estado", campos)

        campos.Clear()

        campos.Add("FK_Responsavel", "INT")
        campos.Add("FK_ResponsavelDestino", "INT")
        campos.Add("DataInicio", "DATETIME")
        campos.Add("DataFim", "DATETIME")
        CriaTabela("I_OcorrEncaminhamento", campos)

        ' Each code is checked separately, so a partly seeded table gets only the missing rows.
        ' For example, with RE already present, only R, NR and A are inserted. StateCodesUpdate,
        ' which has a later CreatedOn, later swaps R and RE and changes the NR description.
        If Not ExisteRegisto("RE") Then
            CriaRegisto("RE", "Resolvido")
        End If
        If Not ExisteRegisto("R") Then
            CriaRegisto("R", "Reencaminhado")
        End If
        If Not ExisteRegisto("NR") Then
            CriaRegisto("NR", "Não reencaminhado")
        End If
        If Not ExisteRegisto("A") Then
            CriaRegisto("A", "Aberto")
        End If

        campos.Clear()

        campos.Add("Fk_Ocorrencia", "INT")
        campos.Add("Fk_Gestor", "INT")
        CriaTabela("I_OcorrenciaGestor", campos)

        campos.Clear()

        ' Each of the last two tables pairs a plan or intervention key with an inventory key.
        campos.Add("Fk_PlanoManutencao", "INT")
        campos.Add("Fk_Inventario", "INT")
        CriaTabela("I_ManutencaoInventario", campos)

        campos.Clear()

        campos.Add("Fk_PlanoManutIntervencoes", "INT")
        campos.Add("Fk_Inventario", "INT")
        CriaTabela("I_IntervencoesInventario", campos)

    End Sub

    ''' <summary>
    ''' Returns True when at least one I_Estado row has this Sigla. TOP 1 keeps the query to a
    ''' single row.
    ''' </summary>
    Private Function ExisteRegisto(ByVal Sigla As String) As Boolean
        Return SQL.Q([Shared].BdItem.Inventario, "SELECT TOP 1 SIGLA FROM I_Estado WHERE SIGLA=@sigla", SQL.Parameter("sigla", Sigla)).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Inserts one status row with both audit dates from the server clock and LogVersao as both
    ''' CreatedBy and ModifiedBy.
    ''' </summary>
    Private Sub CriaRegisto(ByVal Sigla As String, ByVal Descricao As String)
        Dim SQL As String
        SQL = "INSERT INTO I_Estado (Sigla,Descricao,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) VALUES (@sigla,@descricao,GETDATE(),@ut,GETDATE(),@ut)"
        MilaLia.Core.SQL.X([Shared].BdItem.Inventario, SQL, MilaLia.Core.SQL.Parameter("sigla", Sigla), MilaLia.Core.SQL.Parameter("descricao", Descricao), MilaLia.Core.SQL.Parameter("ut", LogVersao))
    End Sub
End Class
