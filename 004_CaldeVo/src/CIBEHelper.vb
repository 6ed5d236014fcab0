' Base for versioned schema upgrade steps on SQL Server. A subclass supplies Version() and the
' work in ChildRun. MotherRun runs that work only when D_Versao has no row for that school and
' version, and records one afterwards. The shared helpers build DDL text for creating, renaming,
' resizing and retiring tables and columns. Each helper first checks INFORMATION_SCHEMA or
' sysobjects, so repeating a step mostly changes nothing. Every statement is passed to SQL.X or
' SQL.Q with schema_prm and SQL.EmptyParam, with names and values written straight into the text.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.[Shared].BdItem
Imports System.Runtime.CompilerServices

Friend MustInherit Class CIBEHelper
    ''' <summary>
    ''' Shared by all instances. MotherRun sets it, and GravaVersao and VerificaVersaoJaExiste read
    ''' it, so the version checks use the school from the latest MotherRun call.
    ''' </summary>
    Private Shared _pkEscola As Integer

    Public MustOverride Sub ChildRun(pkEscola As Integer)
    Public MustOverride Function Version() As String

    ''' <summary>
    ''' Order matters. The school is stored before the version check reads it. The version is
    ''' written only after ChildRun returns, so a ChildRun that throws leaves no record and the step
    ''' runs again next time.
    ''' </summary>
    Public Sub MotherRun(pkEscola As Integer)
        _pkEscola = pkEscola

        If Not VerificaVersaoJaExiste(Version()) Then
            ChildRun(pkEscola)

            GravaVersao(Version())
        End If
    End Sub

    Public Function By() As String
        Return "GESTOR+XP CIBE {0}".FormatWith(Version())
    End Function

    Public Shared Function CriaTabela(tabela As String, schema As Dictionary(Of String, BDs.DataType), Optional identityName As String = "") As Boolean
        Dim strSchema = schema.ToDictionary(Function(k) k.Key, Function(v) v.Value.GetDescription)

        Return CriaTabela(tabela, strSchema, identityName)
    End Function

    ''' <summary>
    ''' Returns False without changes when the table already exists. Otherwise it creates the table
    ''' with an INT identity primary key, the given columns in dictionary order and six nullable
    ''' audit columns, then returns True.
    ''' </summary>
    Public Shared Function CriaTabela(tabela As String, schema As Dictionary(Of String, String), Optional identityName As String = "") As Boolean
        If VerificaExisteTabela(tabela) Then Return False

        Dim PK_Name = identityName
        ' Without an explicit name, the key is named after the table minus its first
        ' underscore-delimited prefix. "T_Aluno" gives prefix "T_" and key "PK_Aluno". A name
        ' without underscores, such as "Aluno", stays whole and also gives "PK_Aluno".
        If PK_Name = "" Then
            Dim Prefixo = Split(tabela, "_")(0) & "_"
            PK_Name = "PK_" & Replace(tabela, Prefixo, "")
        End If

        Dim query = "CREATE TABLE [dbo].[" & tabela & "] (" & PK_Name & " INT IDENTITY PRIMARY KEY"

        For Each kvp In schema
            query &= ", " & kvp.Key & " " & kvp.Value
        Next

        query &= ", CreatedOn DATETIME NULL, CreatedBy VARCHAR(250) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(250) NULL, DeletedOn DATETIME NULL, DeletedBy VARCHAR(250) NULL)"
        SQL.X(schema_prm, query, SQL.EmptyParam)

        Return True
    End Function


    ''' <summary>
    ''' Same as CriaTabela except the key column type comes from TipoPrimaryKey, which must be a
    ''' type SQL Server accepts with IDENTITY, such as BIGINT.
    ''' </summary>
    Public Shared Function CriaTabelaTipo(tabela As String, schema As Dictionary(Of String, String), TipoPrimaryKey As String, Optional identityName As String = "") As Boolean
        If VerificaExisteTabela(tabela) Then Return False

        Dim PK_Name = identityName
        If PK_Name = "" Then
            Dim Prefixo = Split(tabela, "_")(0) & "_"
            PK_Name = "PK_" & Replace(tabela, Prefixo, "")
        End If

        Dim query = "CREATE TABLE [dbo].[" & tabela & "] (" & PK_Name & " " & TipoPrimaryKey & " IDENTITY PRIMARY KEY"

        For Each kvp In schema
            query &= ", " & kvp.Key & " " & kvp.Value
        Next

        query &= ", CreatedOn DATETIME NULL, CreatedBy VARCHAR(250) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(250) NULL, DeletedOn DATETIME NULL, DeletedBy VARCHAR(250) NULL)"
        SQL.X(schema_prm, query, SQL.EmptyParam)

        Return True
    End Function

    ''' <summary>
    ''' Matches base tables by name in any schema, so a view with the same name does not count.
    ''' </summary>
    Public Shared Function VerificaExisteTabela(table As String) As Boolean
        Dim query As String = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE (TABLE_TYPE = 'BASE TABLE') AND (TABLE_NAME = '" & table & "')"
        Return SQL.Q(schema_prm, query, SQL.EmptyParam).Rows.Count > 0
    End Function

    Public Sub AlteraNomeTabela(tabela As String, novoNome As String)
        If Not VerificaExisteTabela(tabela) Then Return
        If VerificaExisteTabela(novoNome) Then Return

        SQL.X(schema_prm, "EXEC sp_rename '" & tabela & "', '" & novoNome & "'", SQL.EmptyParam)
    End Sub

    ''' <summary>
    ''' Retires a table by renaming it instead of dropping it, so its data stays. "X" becomes
    ''' "X_unused", or "X_unused_", "X_unused__" and so on while those names are taken.
    ''' </summary>
    Public Sub EliminaTabela(tabela As String)
        If Not VerificaExisteTabela(tabela) Then Return

        Dim tabelaUnused As String = tabela & "_unused"
        While VerificaExisteTabela(tabelaUnused)
            tabelaUnused &= "_"
        End While

        AlteraNomeTabela(tabela, tabelaUnused)
    End Sub

    Private Shared Sub GravaVersao(versao As String)
        If VerificaVersaoJaExiste(versao) Then Return

        SQL.X(schema_prm, "INSERT INTO D_Versao (FK_Escola, Versao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & _pkEscola & ", '" & versao & "', GETDATE(), 'GESTOR+XP', GETDATE(), 'GESTOR+XP')", SQL.EmptyParam)
    End Sub

    ''' <summary>
    ''' Counts D_Versao rows for the stored school and the given version. A count above zero means
    ''' the step already ran.
    ''' </summary>
    Public Shared Function VerificaVersaoJaExiste(version As String) As Boolean
        Using dt = SQL.Q(schema_prm, "SELECT COUNT(Versao) FROM D_Versao WHERE FK_Escola = " & _pkEscola & " AND Versao = '" & version & "'", SQL.EmptyParam)
            Return dt.FirstCell(Of Int32)(0) > 0
        End Using
    End Function

    Public Sub AlteraNomeCampoNaTabela(tabela As String, campoAntigo As String, campoNovo As String)
        If Not VerificaExisteCampoTabela(tabela, campoAntigo) Then Return
        If VerificaExisteCampoTabela(tabela, campoNovo) Then Return

        SQL.X(schema_prm, "EXEC sp_rename '" & tabela & "." & campoAntigo & "', '" & campoNovo & "', 'COLUMN'", SQL.EmptyParam)
    End Sub

    Public Function VerificaExisteCampoTabela(nomeTabela As String, campo As String) As Boolean
        If Not VerificaExisteTabela(nomeTabela) Then Return False

        Dim query As String = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE (TABLE_NAME = '" & nomeTabela & "') AND (COLUMN_NAME = '" & campo & "')"
        Using dt = SQL.Q(schema_prm, query, SQL.EmptyParam)
            Return dt.Rows.Count > 0
        End Using
    End Function

    Public Function CriaCampo(campo As String, tabela As String, tipo As BDs.DataType, Optional defaultValue As Object = Nothing) As Boolean
        Return CriaCampo(campo, tabela, tipo.GetDescription, defaultValue)
    End Function

    Public Function CriaCampo(campo As String, tabela As String, tipo As String, Optional defaultValue As Object = Nothing) As Boolean
        If Not VerificaExisteTabela(tabela) Then Return False
        If VerificaExisteCampoTabela(tabela, campo) Then Return False

        SQL.X(schema_prm, "ALTER TABLE " & tabela & " ADD " & campo & " " & tipo, SQL.EmptyParam)

        ' When a default is given, rows left NULL by the new column are filled with it. The value
        ' goes into the text as written, so a string needs its own quotes, e.g. "'N'".
        If defaultValue Is Nothing Then Return True

        Const sqlNulls As String = "UPDATE {0} SET {1} = {2} WHERE {1} IS NULL"
        SQL.X(schema_prm, sqlNulls.FormatWith(tabela, campo, defaultValue), SQL.EmptyParam)

        Return True
    End Function

    Public Sub AlterarTamanhoCampoNaTabela(nomeTabela As String, nomeCampo As String, tamanho As String)
        If Not VerificaExisteCampoTabela(nomeTabela, nomeCampo) Then Return
        ' DaTipoColuna returns upper case such as "VARCHAR(50)", so passing "varchar(50)" for a
        ' column that already matches skips the ALTER.
        If DaTipoColuna(nomeTabela, nomeCampo) = tamanho.ToUpper Then Return

        Dim query As String = "ALTER TABLE " & nomeTabela & " ALTER COLUMN " & nomeCampo & " " & tamanho
        SQL.X(schema_prm, query, SQL.EmptyParam)
    End Sub

    ''' <summary>
    ''' Returns "" for a missing table or column. Otherwise it returns the upper-cased data type,
    ''' with the character length in brackets when the column has one, e.g. "NVARCHAR(100)" or
    ''' "INT".
    ''' </summary>
    Public Function DaTipoColuna(tabela As String, coluna As String) As String
        If Not VerificaExisteCampoTabela(tabela, coluna) Then Return ""

        Dim query As String = "SELECT data_type 'Tipo', character_maximum_length 'Maximum Length' FROM information_schema.columns WHERE table_name = '" & tabela & "' AND column_name = '" & coluna & "'"
        Using dt = SQL.Q(schema_prm, query, SQL.EmptyParam)
            If dt.Rows.Count = 0 Then Return ""

            Dim dr = dt.Rows(0)

            Dim tipo As String = dr.Try("Tipo")
            If dr("Maximum Length") IsNot DBNull.Value Then tipo &= "(" & dr.Try("Maximum Length") & ")"

            Return tipo.ToUpper
        End Using
    End Function

    Public Sub EliminaCampo(campo As String, tabela As String)
        If Not VerificaExisteCampoTabela(tabela, campo) Then Return

        Dim query As String = "ALTER TABLE " & tabela & " DROP COLUMN " & campo
        SQL.X(schema_prm, query, SQL.EmptyParam)
    End Sub

    ''' <summary>
    ''' Reseeds the identity only if no row has campo at or above seed, so the counter never moves
    ''' under existing values. With a highest value of 120, a seed of 100 is ignored and a seed of
    ''' 500 is applied.
    ''' </summary>
    Public Sub AlteraSeedTabela(tabela As String, campo As String, seed As Integer)
        Using dt = SQL.Q(schema_prm, "SELECT " & campo & " FROM " & tabela & " WHERE " & campo & " >= " & seed, SQL.EmptyParam)
            If dt.Rows.Count > 0 Then Return
        End Using

        SQL.X(schema_prm, "dbcc checkident(" & tabela & ", reseed, " & seed & ")", SQL.EmptyParam)
    End Sub

    Public Sub RemoveConstrainDoCampo(tabela As String, primeiras5LetrasDoCampo As String)
        Dim query As String = "declare @name sysname, @sql nvarchar(1000)"
        query &= " select @name = O.name"
        query &= " from sysobjects AS O"
        query &= " left join sysobjects AS T"
        query &= " on O.parent_obj = T.id"
        query &= " where isnull(objectproperty(O.id,'IsMSShipped'),1) = 0"
        query &= " and O.name not like '%dtproper%'"
        query &= " and O.name not like 'dt[_]%'"
        query &= " and T.name = '" & tabela & "'"
        query &= " and O.name like 'DF_%'"
        query &= " and O.name like '%_" & primeiras5LetrasDoCampo & "%'"
        query &= " if not @name is null"
        query &= " begin"
        query &= " select @sql = 'ALTER TABLE [" & tabela & "] DROP CONSTRAINT [' + @name + ']'"
        query &= " execute sp_executesql @sql"
        query &= " End"

        SQL.X(schema_prm, query, SQL.EmptyParam)
    End Sub

    ''' <summary>
    ''' Builds an IN list that always starts with valuesToInclude, so it is never empty. Values 3
    ''' and 5 give "(-1, 3, 5)", and no values give "(-1)".
    ''' </summary>
    Public Function BuildIN(values As IEnumerable(Of Integer), Optional valuesToInclude As String = "-1") As String
        Dim list = String.Join(", ", values)
        If list <> "" Then list = ", " & list

        Return "(" & valuesToInclude & list & ")"
    End Function

    ''' <summary>
    ''' Moves the object to the dbo owner. Nothing happens when GetSchema returns "", and any error
    ''' from the change is ignored.
    ''' </summary>
    Public Sub AlterarSchema(table As String)
        Dim dono = GetSchema(table)
        If dono = "" Then Return

        Try
            SQL.X(schema_prm, "EXEC sp_changeobjectowner '" & dono & "." & table & "', 'dbo'", SQL.EmptyParam)
        Catch
        End Try
    End Sub

    Public Function GetSchema(table As String) As String
        Using dt = SQL.Q(schema_prm, "Select User_Name(uid) sschema from sysObjects where Object_Name(id) = '" & table & "'", SQL.EmptyParam)
            Return dt.FirstCell("")
        End Using
    End Function
End Class
