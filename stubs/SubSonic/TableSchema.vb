' Stand-in for SubSonic: the table schema the generated classes declare, and the providers
' (DataService/DataProvider) that hold it and run SQL on the database through the core library
' stand-in's connection layer.
Imports System.Configuration
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MySqlConnector

Namespace SubSonic

    ''' <summary>
    ''' Only Table exists in this stub; SubSonic's TableType also has View.
    ''' </summary>
    Public Enum TableType
        Table
    End Enum

    Public Class TableSchema

        Public Class Table
            Friend ReadOnly Name As String
            Friend ReadOnly Provider As DataProvider
            Public Property Columns As TableColumnCollection
            Public Property SchemaName As String

            ''' <summary>
            ''' tblType is ignored in this stub, while SubSonic's Table keeps it as its TableType.
            ''' </summary>
            Public Sub New(tableName As String, tblType As TableType, provider As DataProvider)
                Name = tableName
                Me.Provider = provider
            End Sub

            Friend ReadOnly Property QualifiedName As String
                Get
                    Return "[" & SchemaName & "].[" & Name & "]"
                End Get
            End Property

            Friend ReadOnly Property PrimaryKey As TableColumn
                Get
                    Return Columns.Find(Function(c) c.IsPrimaryKey)
                End Get
            End Property

            Friend Function GetColumn(columnName As String) As TableColumn
                Return Columns.Find(Function(c) String.Equals(c.ColumnName, columnName, StringComparison.OrdinalIgnoreCase))
            End Function
        End Class

        Public Class TableColumnCollection
            Inherits List(Of TableColumn)
        End Class

        Public Class TableColumn
            Friend ReadOnly Parent As Table
            Public Property ColumnName As String
            Public Property DataType As DbType
            Public Property MaxLength As Integer
            Public Property AutoIncrement As Boolean
            Public Property IsNullable As Boolean
            Public Property IsPrimaryKey As Boolean
            Public Property IsForeignKey As Boolean
            Public Property IsReadOnly As Boolean
            Public Property DefaultSetting As String

            Public Sub New(table As Table)
                Parent = table
            End Sub

            ''' <summary>[schema].[table].[column], as callers paste it into their SQL.</summary>
            Public ReadOnly Property QualifiedName As String
                Get
                    Return Parent.QualifiedName & ".[" & ColumnName & "]"
                End Get
            End Property
        End Class

    End Class

    ''' <summary>The providers by name; each is made on first use.</summary>
    Public Class DataService
        Private Shared ReadOnly all As New Dictionary(Of String, DataProvider)(StringComparer.OrdinalIgnoreCase)

        Public Shared Function GetInstance(providerName As String) As DataProvider
            SyncLock all
                Dim p As DataProvider = Nothing
                If Not all.TryGetValue(providerName, p) Then
                    p = New DataProvider(providerName)
                    all.Add(providerName, p)
                End If
                Return p
            End SyncLock
        End Function

        Public Shared ReadOnly Property Providers(name As String) As DataProvider
            Get
                Return GetInstance(name)
            End Get
        End Property

        ''' <summary>The schema a generated class registered under that name, or Nothing.</summary>
        Public Shared Function GetSchema(tableName As String, providerName As String) As TableSchema.Table
            ' A table that no generated class registered with AddSchema gives Nothing in this
            ' stub, whereas SubSonic reads the missing schema from the database.
            Return GetInstance(providerName).GetSchema(tableName)
        End Function
    End Class

    ''' <summary>A provider: its schemas and the connection string of the same name in the program's config.</summary>
    Public Class DataProvider
        Private ReadOnly schemas As New Dictionary(Of String, TableSchema.Table)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Property DefaultConnectionString As String

        Friend Sub New(name As String)
            ' The connection string is looked up under the provider's own name and is Nothing when
            ' absent, whereas SubSonic finds each provider's connection string name in its own
            ' configuration section.
            DefaultConnectionString = ConfigurationManager.ConnectionStrings(name)?.ConnectionString
        End Sub

        Public Sub AddSchema(tableName As String, schema As TableSchema.Table)
            SyncLock schemas
                schemas(tableName) = schema
            End SyncLock
        End Sub

        Friend Function GetSchema(tableName As String) As TableSchema.Table
            SyncLock schemas
                Dim t As TableSchema.Table = Nothing
                schemas.TryGetValue(tableName, t)
                Return t
            End SyncLock
        End Function

        ''' <summary>The reader owns the connection and closes it when closed.</summary>
        Friend Function ExecuteReader(sql As String, params As List(Of IDataParameter)) As IDataReader
            Dim cn = SqlServerStandIn.Connect(DefaultConnectionString)
            Try
                Return SqlServerStandIn.Command(cn, sql, params).ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                cn.Dispose()
                Throw
            End Try
        End Function

        Friend Function ExecuteDataSet(sql As String, params As List(Of IDataParameter)) As DataSet
            Using cn = SqlServerStandIn.Connect(DefaultConnectionString), cmd = SqlServerStandIn.Command(cn, sql, params)
                Dim ds As New DataSet()
                Call New MySqlDataAdapter(cmd).Fill(ds)
                Return ds
            End Using
        End Function

        ''' <summary>Runs a statement; newId gets the identity an INSERT made.</summary>
        Friend Function Execute(sql As String, params As List(Of IDataParameter), Optional ByRef newId As Long = 0) As Integer
            Using cn = SqlServerStandIn.Connect(DefaultConnectionString), cmd = SqlServerStandIn.Command(cn, sql, params)
                Dim n = cmd.ExecuteNonQuery()
                newId = cmd.LastInsertedId
                Return n
            End Using
        End Function

        Friend Shared Function Param(name As String, value As Object) As IDataParameter
            Return New SqlParameter(name, If(value, DBNull.Value))
        End Function
    End Class

End Namespace
