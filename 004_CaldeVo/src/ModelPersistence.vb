' Stores objects as JSON text in a key-value table on the BdItem.Serwit database, building each
' SQL statement by formatting escaped values into fixed templates. Each public entry point first
' calls CreateDataStore, which creates the table and, while it is empty, copies rows over from the
' older table. Saving checks whether the key exists and then updates or inserts. Loading first
' checks existence or a ModifiedOn cutoff, then reads the Model column and parses it back with
' ServiceStack.Text.
Imports MilaLia.Core
Imports MilaLia.Core.Shared
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ServiceStack.Text

Public Class ModelPersistence
    Private Const OldDataStoreName As String = "_ModelPressistence"
    Private Const DataStoreName As String = "_NewModelPersistence"
    Private Const PkField As String = "Pk_NewModelPersistence"

    Private Const updateQuery As String = "update {0} set Model = '{1}', ModifiedOn = getdate() where {2} = '{3}'"
    ''' <summary>
    ''' Values are positional: key, Model, CreatedOn and ModifiedOn, matching the column order in
    ''' the table that CreateDataStore creates.
    ''' </summary>
    Private Const insertQuery As String = "insert into {0} values('{1}', '{2}', getdate(), getdate())"
    Private Const existsQuery As String = "select 1 from {0} where {1} = '{2}'"
    Private Const fresherThanQuery As String = "select 1 from {0} where {1} = '{2}' and ModifiedOn > '{3}'"
    Private Const loadQuery As String = "select Model from {0} where {1} = '{2}'"

    ''' <summary>
    ''' Set only after the create and copy steps finish, so if a SQL call throws it stays False and
    ''' the next call runs them again.
    ''' </summary>
    Private Shared DataStoreCreated As Boolean = False

    Private Shared Sub CreateDataStore()
        If DataStoreCreated Then Exit Sub
        SQL.X(BdItem.Serwit, "if not exists (select table_name from information_schema.tables where table_name = '{0}')create table dbo.{0} (Pk_NewModelPersistence varchar(100) primary key, Model text, CreatedOn datetime, ModifiedOn datetime)".FormatWith(DataStoreName), SQL.EmptyParam)
        ' Copies from the old table only while the new one has no rows, so rows already saved are
        ' never duplicated or overwritten.
        If (SQL.Q(BdItem.Serwit, "select count(*) from _NewModelPersistence", SQL.EmptyParam).FirstCell(Of Integer)(0) <= 0) Then
            SQL.X(BdItem.Serwit, "if exists (select table_name from information_schema.tables where table_name = '{0}')insert into {1} (Pk_NewModelPersistence, Model, CreatedOn, ModifiedOn) select Pk_ModelPressistence, Model, getdate(), getdate() from {0}".FormatWith(OldDataStoreName, DataStoreName), SQL.EmptyParam)
        End If
        DataStoreCreated = True
    End Sub

    Public Shared Sub SerializeModel(Of T)(ByVal m As T, ByVal key As String)
        CreateDataStore()
        Dim json As String = m.ToJson()
        Save(key, json)
    End Sub

    Public Shared Function DeSerializeModel(Of T)(ByVal key As String) As T
        CreateDataStore()
        ' A missing key returns Nothing, which for a value type T becomes its default value rather
        ' than null.
        If Not Exists(key) Then Return Nothing
        Dim json As String = Load(key)
        Return json.FromJson(Of T)()
    End Function

    Public Shared Function DeSerializeModel(Of T)(ByVal key As String, ByVal fresherThan As Date) As T
        CreateDataStore()
        ' A missing key also returns Nothing, because the freshness query then finds no row.
        If Not IsFresherThan(key, fresherThan) Then Return Nothing
        Dim json As String = Load(key)
        Return json.FromJson(Of T)()
    End Function

    Private Shared Sub Save(ByVal key As String, ByVal value As String)
        CreateDataStore()
        ' Inserting an existing key would break the primary key, so the existence check decides
        ' between update and insert.
        If Exists(key) Then
            Update(key, value)
        Else
            Insert(key, value)
        End If
    End Sub

    Private Shared Sub Update(ByVal key As String, ByVal value As String)
        SQL.X(BdItem.Serwit, updateQuery.FormatWith(DataStoreName, value.EscapeToSql, PkField, key.EscapeToSql), SQL.EmptyParam)
    End Sub

    Private Shared Sub Insert(ByVal key As String, ByVal value As String)
        SQL.X(BdItem.Serwit, insertQuery.FormatWith(DataStoreName, key.EscapeToSql, value.EscapeToSql), SQL.EmptyParam)
    End Sub

    Private Shared Function Exists(ByVal key As String) As Boolean
        Dim t As System.Data.DataTable = SQL.Q(BdItem.Serwit, existsQuery.FormatWith(DataStoreName, PkField, key.EscapeToSql), SQL.EmptyParam)
        Return t.FirstCell(Of Integer)(0) > 0
    End Function

    ''' <summary>
    ''' True only when the row's ModifiedOn is strictly later than the given date, as formatted by
    ''' To_yyyymmdd_ZeroPadded.
    ''' </summary>
    Private Shared Function IsFresherThan(ByVal key As String, ByVal validity As Date) As Boolean
        Dim t As System.Data.DataTable = SQL.Q(BdItem.Serwit, fresherThanQuery.FormatWith(DataStoreName, PkField, key.EscapeToSql, validity.To_yyyymmdd_ZeroPadded), SQL.EmptyParam)
        Return t.FirstCell(Of Integer)(0) > 0
    End Function

    Private Shared Function Load(ByVal key As String) As String
        ' The key is the primary key, so at most one row matches and its Model text is returned.
        Dim t As System.Data.DataTable = SQL.Q(BdItem.Serwit, loadQuery.FormatWith(DataStoreName, PkField, key.EscapeToSql), SQL.EmptyParam)
        Return t.FirstCell(Of String)("")
    End Function
End Class
