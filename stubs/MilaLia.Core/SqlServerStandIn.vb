' Stand-in: the connection layer that takes SQL Server's place. Every statement the parts send
' (through SQL.Q/X, the SubSonic stand-in and the TDS listener) runs here on MariaDB in its
' SQL Server mode (stubs/mariadb), after the rewrites below. This is the ONE place where T-SQL forms
' that MariaDB rejects are turned into forms it takes; the given SQL stays as written.
'
' Rewrites, in the order they apply:
'  1. EXEC('text')                          -> text (quotes undoubled)
'  2. SET IDENTITY_INSERT t ON|OFF          -> nothing (MariaDB takes explicit identity values)
'  3. EXEC sp_rename 't', 'n'               -> RENAME TABLE t TO n
'     EXEC sp_rename 't.c', 'n', 'COLUMN'   -> ALTER TABLE t RENAME COLUMN c TO n
'  4. IF [NOT] EXISTS (query) statement     -> BEGIN NOT ATOMIC IF [NOT] EXISTS (query) THEN statement; END IF; END
'  5. SELECT [DISTINCT] TOP n ...           -> SELECT [DISTINCT] ... LIMIT n
'  6. IDENTITY / IDENTITY(s,i)              -> AUTO_INCREMENT (in CREATE/ALTER TABLE only)
'  7. column types (in CREATE/ALTER TABLE only): VARCHAR(MAX)/NVARCHAR(MAX)/NTEXT -> LONGTEXT, IMAGE/VARBINARY(MAX) -> LONGBLOB,
'     UNIQUEIDENTIFIER -> CHAR(36), MONEY -> DECIMAL(19,4), FLOAT -> DOUBLE (SQL Server's FLOAT has
'     8 bytes), BIT -> BOOLEAN (read back as Boolean)
'  8. ISNULL(a, b)                          -> IFNULL(a, b)
'  9. SCOPE_IDENTITY() / @@IDENTITY         -> LAST_INSERT_ID()
' 10. CONVERT(DATETIME, x, 103|105)         -> STR_TO_DATE(x read as dd-mm-yyyy [hh:mi:ss], any of / . - between)
' 11. a + 'b' + c (strings, columns, @vars) -> a || 'b' || c (concatenation; numeric + of two columns is not told apart)
' 12. statements of one batch with no ';' between them: ) INSERT|UPDATE|DELETE|ALTER|CREATE -> ); ...
' 13. EXEC proc [args]                      -> CALL proc(args)
' 14. in CREATE/ALTER TABLE, before 6 and 7: [col] [type] -> [col] type; COLLATE SQL_..., CLUSTERED,
'     [TEXTIMAGE_]ON [PRIMARY] -> dropped
' 15. CREATE FUNCTION f(@p type) RETURNS t AS BEGIN RETURN x END -> CREATE FUNCTION f(p type) RETURNS t RETURN x
' 16. CREATE PROCEDURE p AS BEGIN ... END  -> CREATE PROCEDURE p() BEGIN ... END
' Backslashes in strings are plain characters, as in SQL Server (NoBackslashEscapes here, NO_BACKSLASH_ESCAPES in my.cnf).
' GETDATE() and LEN() are functions of the stand-in database (stubs/mariadb/functions.sql).
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace MilaLia.Core

    Public Module SqlServerStandIn

        ''' <summary>Reads a connection string in SQL Server's form and opens it on MariaDB.</summary>
        Public Function Connect(connectionString As String) As MySqlConnection
            Dim cn As New MySqlConnection(ToMariaDb(connectionString))
            cn.Open()
            Return cn
        End Function

        Private Function ToMariaDb(connectionString As String) As String
            Dim src As New Data.Common.DbConnectionStringBuilder() With {.ConnectionString = connectionString}
            Dim dst As New MySqlConnectionStringBuilder() With {.AllowUserVariables = True, .ConvertZeroDateTime = True, .NoBackslashEscapes = True}
            For Each key As String In src.Keys
                Dim value = CStr(src(key))
                Select Case key.ToLowerInvariant()
                    Case "server", "data source"
                        dst.Server = value
                    Case "database", "initial catalog"
                        dst.Database = value
                    Case "user id"
                        dst.UserID = value
                    Case "password"
                        dst.Password = value
                End Select
            Next
            Return dst.ConnectionString
        End Function

        ''' <summary>A command on the connection with the SQL rewritten and the parameters carried over.</summary>
        Public Function Command(cn As MySqlConnection, sql As String, params As IEnumerable(Of IDataParameter), Optional tr As MySqlTransaction = Nothing) As MySqlCommand
            Dim cmd As New MySqlCommand(Rewrite(sql), cn, tr)
            If params IsNot Nothing Then
                For Each p In params
                    If p Is Nothing OrElse String.IsNullOrEmpty(p.ParameterName) Then Continue For
                    Dim name = If(p.ParameterName.StartsWith("@"), p.ParameterName, "@" & p.ParameterName)
                    If cmd.Parameters.Contains(name) Then Continue For
                    cmd.Parameters.AddWithValue(name, If(p.Value, DBNull.Value))
                Next
            End If
            Return cmd
        End Function

        Private Const Opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

        Public Function Rewrite(sql As String) As String
            If String.IsNullOrEmpty(sql) Then Return sql
            Dim s = sql
            ' 1
            Dim m = Regex.Match(s, "^\s*EXEC(UTE)?\s*\(\s*N?'(?<t>(?:[^']|'')*)'\s*\)\s*;?\s*$", Opt)
            If m.Success Then Return Rewrite(m.Groups("t").Value.Replace("''", "'"))
            ' 2
            s = Regex.Replace(s, "SET\s+IDENTITY_INSERT\s+[\w\.\[\]]+\s+(ON|OFF)\s*;?", "", Opt)
            ' 3
            s = Regex.Replace(s, "EXEC(UTE)?\s+sp_rename\s+N?'(?<t>[^'.]+)\.(?<c>[^']+)'\s*,\s*N?'(?<n>[^']+)'\s*,\s*N?'COLUMN'", "ALTER TABLE ${t} RENAME COLUMN ${c} TO ${n}", Opt)
            s = Regex.Replace(s, "EXEC(UTE)?\s+sp_rename\s+N?'(?<t>[^']+)'\s*,\s*N?'(?<n>[^']+)'", "RENAME TABLE ${t} TO ${n}", Opt)
            ' 4
            m = Regex.Match(s, "^\s*IF\s+(?<not>NOT\s+)?EXISTS\s*(?<q>\((?>[^()]+|\((?<d>)|\)(?<-d>))*(?(d)(?!))\))\s*(?<rest>.*)$", Opt)
            If m.Success Then
                Dim rest = Regex.Replace(m.Groups("rest").Value, "^\s*BEGIN\s+(.*)\bEND\s*;?\s*$", "$1", Opt).Trim().TrimEnd(";"c)
                Return "BEGIN NOT ATOMIC IF " & m.Groups("not").Value & "EXISTS " & Rewrite(m.Groups("q").Value) & " THEN " & Rewrite(rest) & "; END IF; END"
            End If
            ' 5
            m = Regex.Match(s, "^(?<head>\s*SELECT\s+(DISTINCT\s+)?)TOP\s*\(?\s*(?<n>\d+)\s*\)?\s+(?<rest>.*?)\s*;?\s*$", Opt)
            If m.Success Then s = m.Groups("head").Value & m.Groups("rest").Value & " LIMIT " & m.Groups("n").Value
            If Regex.IsMatch(s, "\b(CREATE|ALTER)\s+TABLE\b", Opt) Then s = DdlTypes(s)
            ' 8
            s = Regex.Replace(s, "\bISNULL\s*\(", "IFNULL(", Opt)
            ' 9
            s = Regex.Replace(s, "SCOPE_IDENTITY\s*\(\s*\)|@@IDENTITY\b", "LAST_INSERT_ID()", Opt)
            ' 10
            s = Regex.Replace(s, "\bCONVERT\s*\(\s*DATETIME\s*,\s*(?<e>'[^']*'|[^,()]+?)\s*,\s*10[35]\s*\)", "STR_TO_DATE(REPLACE(REPLACE(${e}, '/', '-'), '.', '-'), '%d-%m-%Y %H:%i:%s')", Opt)
            ' 11
            Const operand = "(?<o>'(?:[^']|'')*'|@\w+|(?:\[\w+\]|[a-z_]\w*)(?:\.(?:\[\w+\]|[a-z_]\w*))*(?!\s*\())"
            s = Regex.Replace(s, operand & "(?:\s*\+\s*" & operand & ")+|'(?:[^']|'')*'", Function(x) If(x.Groups("o").Captures.Count > 1, String.Join(" || ", x.Groups("o").Captures.Cast(Of Capture)), x.Value), Opt)
            ' 12
            s = Regex.Replace(s, "\)\s+(?=(INSERT|UPDATE|DELETE|ALTER|CREATE)\s)", "); ", Opt)
            ' 13
            s = Regex.Replace(s, "^\s*EXEC(UTE)?\s+(?<p>[\w\.\[\]]+)(?<a>\s+[^;]*?)?\s*;?\s*$", "CALL ${p}(${a})", Opt)
            ' 15
            If Regex.IsMatch(s, "\bCREATE\s+FUNCTION\b", Opt) Then
                s = Regex.Replace(s, "@(\w+)", "$1", Opt)
                s = Regex.Replace(s, "\bAS\s+BEGIN\s+(RETURN\b.*?);?\s*END\s*;?\s*$", "$1", Opt)
            End If
            ' 16
            s = Regex.Replace(s, "(\bCREATE\s+PROCEDURE\s+[\w\.\[\]]+)\s+AS\s+BEGIN\b", "$1() BEGIN", Opt)
            Return s
        End Function

        Private Function DdlTypes(s As String) As String
            ' 14
            s = Regex.Replace(s, "(?<=\]\s+)\[(\w+)\]", "$1", Opt)
            s = Regex.Replace(s, "\s+COLLATE\s+SQL_\w+|\b(NON)?CLUSTERED\b|\b(TEXTIMAGE_)?ON\s+\[PRIMARY\]", "", Opt)
            ' 6
            s = Regex.Replace(s, "\bIDENTITY(\s*\(\s*\d+\s*,\s*\d+\s*\))?(?=\s*(NOT\s+NULL|NULL|PRIMARY|,|\)|$))", "AUTO_INCREMENT", Opt)
            ' 7
            s = Regex.Replace(s, "\bN?VARCHAR\s*\(\s*MAX\s*\)|\bNTEXT\b", "LONGTEXT", Opt)
            s = Regex.Replace(s, "\bVARBINARY\s*\(\s*MAX\s*\)|\bIMAGE\b(?=\s*(NULL|NOT|,|\)|$))", "LONGBLOB", Opt)
            s = Regex.Replace(s, "\bUNIQUEIDENTIFIER\b", "CHAR(36)", Opt)
            s = Regex.Replace(s, "\bMONEY\b", "DECIMAL(19,4)", Opt)
            s = Regex.Replace(s, "\bFLOAT\b(?!\s*\()", "DOUBLE", Opt)
            s = Regex.Replace(s, "\bBIT\b", "BOOLEAN", Opt)
            Return s
        End Function

    End Module

End Namespace
