' Stand-in for the core library's SQL helpers: Q reads a table, X executes, on the connection a
' BdItem names (the calling program's connectionStrings, one name per BdItem) or on a given
' connection string, through the SQL Server stand-in (SqlServerStandIn).
Imports System.Configuration
Imports System.Data.SqlClient
Imports MilaLia.Core.Shared

Namespace MilaLia.Core

    Public Class SQL

        ''' <summary>Passed where a call has no parameter; it is not sent to the database.</summary>
        Public Shared ReadOnly Property EmptyParam As SqlParameter = New SqlParameter()

        Public Shared Function Parameter(name As String, value As Object) As SqlParameter
            Return New SqlParameter(name, If(value, DBNull.Value))
        End Function

        Public Shared Function Parameter(Of T)(name As String, value As T) As SqlParameter
            Return Parameter(name, CObj(value))
        End Function

        Public Shared Function GetConnectionString(bd As BdItem) As String
            Dim cs = ConfigurationManager.ConnectionStrings(bd.ToString())
            Return If(cs Is Nothing, "", cs.ConnectionString)
        End Function

        Public Shared Function Q(bd As BdItem, sql As String, ParamArray params As SqlParameter()) As DataTable
            Return Q(GetConnectionString(bd), sql, params)
        End Function

        Public Shared Function Q(connectionString As String, sql As String, ParamArray params As SqlParameter()) As DataTable
            Using cn = SqlServerStandIn.Connect(connectionString), cmd = SqlServerStandIn.Command(cn, sql, params), rd = cmd.ExecuteReader()
                Dim dt As New DataTable()
                dt.Load(rd)
                Return dt
            End Using
        End Function

        Public Shared Function X(bd As BdItem, sql As String, ParamArray params As SqlParameter()) As Integer
            Return X(GetConnectionString(bd), sql, params)
        End Function

        ''' <summary>Runs the statement in a transaction: all of it or nothing.</summary>
        Public Shared Function X(connectionString As String, sql As String, ParamArray params As SqlParameter()) As Integer
            Using cn = SqlServerStandIn.Connect(connectionString), tr = cn.BeginTransaction()
                Dim n = SqlServerStandIn.Command(cn, sql, params, tr).ExecuteNonQuery()
                tr.Commit()
                Return n
            End Using
        End Function

        Public Shared Function X_NoTrans(bd As BdItem, sql As String, timeout As Integer, params As SqlParameter()) As Integer
            Using cn = SqlServerStandIn.Connect(GetConnectionString(bd)), cmd = SqlServerStandIn.Command(cn, sql, params)
                cmd.CommandTimeout = timeout
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

    End Class

End Namespace
