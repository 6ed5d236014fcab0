' Updates the Inventario database in several steps. It adds five short text columns to
' I_Configuracao and creates two log tables, one for conferences and one for the errors found
' during them. It repairs classification codes in class 105 by primary-key range. It then makes
' sure I_Ano holds a row for every year from 2000 up to the current year (at least 2015), leaves
' only that year unlocked, and points configuration row 1 at it.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class DatabaseUpdate2015005
    Inherits CIBEHelper
    Implements IUpdateBD


    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.005"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2015, 6, 17, 9, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Each new column receives the SQL empty-string literal as its fourth argument.
        CriaCampo("CO1", "I_Configuracao", "VARCHAR(2)", "''")
        CriaCampo("CO2", "I_Configuracao", "VARCHAR(1)", "''")
        CriaCampo("CO3", "I_Configuracao", "VARCHAR(2)", "''")
        CriaCampo("CO4", "I_Configuracao", "VARCHAR(2)", "''")
        CriaCampo("CO5", "I_Configuracao", "VARCHAR(2)", "''")


        ' Dictionary.Add throws on a repeated key, so every column name may appear only once per
        ' table.
        Dim campos As New Dictionary(Of String, String)
        campos.Add("AnoCivil", "INT")
        campos.Add("FK_Entidade", "INT")
        campos.Add("FK_Edificio", "INT")
        campos.Add("FK_Piso", "INT")
        campos.Add("FK_Sala", "INT")
        campos.Add("Local", "VARCHAR(2000)")
        campos.Add("Verificacoes", "TEXT")
        campos.Add("Trancado", "BIT")

        CIBEHelper.CriaTabela("I_ConferenciasLog", campos, "")

        ' A fresh dictionary is needed here, because adding these names to the old one would throw
        ' on the shared keys such as AnoCivil.
        campos = New Dictionary(Of String, String)
        campos.Add("AnoCivil", "INT")
        campos.Add("FK_Entidade", "INT")
        campos.Add("FK_Edificio", "INT")
        campos.Add("FK_Piso", "INT")
        campos.Add("FK_Sala", "INT")
        campos.Add("FK_ConferenciaLog", "INT")
        campos.Add("NumInventario", "INT")
        campos.Add("ErrosObs", "TEXT")
        campos.Add("NomeBem", "VARCHAR(500)")
        campos.Add("FK_Inventario", "INT")

        CIBEHelper.CriaTabela("I_ErrosConferenciasLog", campos, "")

        Dim query = "UPDATE " & DAL.Tables.I_Ano & " SET " & DAL.I_Ano.Columns.Bloqueado & "=1"
        SQL.X(MilaLia.Core.Shared.BdItem.Inventario, query, SQL.EmptyParam)

        ' If no I_Ano row exists yet for the current year, nothing is unlocked here. VerificaAnos
        ' repeats the lock and unlock after inserting the missing years.
        query = "UPDATE " & DAL.Tables.I_Ano & " SET " & DAL.I_Ano.Columns.Bloqueado & "=0 WHERE " & DAL.I_Ano.Columns.Ano & "=" & Date.Now.Year
        SQL.X(MilaLia.Core.Shared.BdItem.Inventario, query, SQL.EmptyParam)


        CorrigeClassificacoes()
        VerificaAnos()
    End Sub

    Public Sub VerificaAnos()
        Dim query = "SELECT * FROM I_Ano"
        Dim dados = SQL.Q(MilaLia.Core.Shared.BdItem.Inventario, query, SQL.EmptyParam)
        ' Used only as a set of the years already present. Rows without a readable Ano count as
        ' year 0.
        Dim dicAnos As New Dictionary(Of Integer, Integer)

        For Each dr As DataRow In dados.Rows
            Dim ano = DataRows.Try(dr, "Ano", 0)

            If Not dicAnos.ContainsKey(ano) Then dicAnos.Add(ano, ano)
        Next
        Dim maxAno = Date.Now.Year
        ' Sets a floor of 2015, so a clock reading 2014 still gives maxAno 2015.
        If maxAno < 2015 Then maxAno = 2015
        ' For example, if the table holds 2010–2014 and the year is 2016, this inserts 2000–2009,
        ' 2015 and 2016, all locked.
        For n = 2000 To maxAno
            If Not dicAnos.ContainsKey(n) Then
                SQL.X(MilaLia.Core.Shared.BdItem.Inventario, "INSERT INTO I_Ano (Ano,Bloqueado,CreatedBy,CreatedOn,ModifiedOn,ModifiedBy) VALUES(" & n & ",1,'Atualização Inovar',GETDATE(),GETDATE(),'Atualização Inovar')", SQL.EmptyParam)
            End If
        Next

        SQL.X(MilaLia.Core.Shared.BdItem.Inventario, "UPDATE I_Ano SET Bloqueado=1", SQL.EmptyParam)
        SQL.X(MilaLia.Core.Shared.BdItem.Inventario, "UPDATE I_Ano SET Bloqueado=0 WHERE Ano=" & maxAno, SQL.EmptyParam)

        ' If the unlocked year has no row, the configuration is left unchanged.
        query = "SELECT Pk_Ano FROM I_Ano WHERE Ano=" & maxAno
        dados = SQL.Q(MilaLia.Core.Shared.BdItem.Inventario, query, SQL.EmptyParam)
        If dados.Rows.Count > 0 Then
            Dim pkAno = DataRows.Try(dados.Rows(0), "Pk_Ano", 0)
            SQL.X(MilaLia.Core.Shared.BdItem.Inventario, "UPDATE I_Configuracao SET Fk_Ano=" & pkAno & " WHERE Pk_Configuaracao=1", SQL.EmptyParam)
        End If

    End Sub

    Public Sub CorrigeClassificacoes()
        ' Fixes entries in class 105 that are identified by fixed primary keys. Key 380 becomes a
        ' type-level entry with an empty Bem.
        Dim query = "UPDATE I_ClassificacaoInventario SET Bem='',Classificacao='10502' WHERE Pk_ClassificacaoInventario=380 AND classe='105' AND tipo='02'"
        SQL.X(MilaLia.Core.Shared.BdItem.Inventario, query, SQL.EmptyParam)

        ' Classificacao is rebuilt in the same statement. For example, key 390 with Bem '07' gets
        ' '1050307'.
        query = "UPDATE I_ClassificacaoInventario SET Tipo='03',Classificacao=Classe+'03'+Bem WHERE Pk_ClassificacaoInventario>=388 AND Pk_ClassificacaoInventario<=408 AND classe='105'"
        SQL.X(MilaLia.Core.Shared.BdItem.Inventario, query, SQL.EmptyParam)

        query = "UPDATE I_ClassificacaoInventario SET Tipo='04',Classificacao=Classe+'04'+Bem WHERE Pk_ClassificacaoInventario>=409 AND Pk_ClassificacaoInventario<=424 AND classe='105'"
        SQL.X(MilaLia.Core.Shared.BdItem.Inventario, query, SQL.EmptyParam)

        query = "UPDATE I_ClassificacaoInventario SET Tipo='05',Classificacao=Classe+'05'+Bem WHERE Pk_ClassificacaoInventario>=425 AND Pk_ClassificacaoInventario<=434 AND classe='105'"
        SQL.X(MilaLia.Core.Shared.BdItem.Inventario, query, SQL.EmptyParam)
    End Sub



End Class
