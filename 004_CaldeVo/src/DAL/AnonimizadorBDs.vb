' Runs an irreversible anonymization stored procedure over one or more databases, and installs
' that procedure from SQL scripts embedded in the assembly. UpdateScripts loads the shared helper
' functions and a per-database script, then sends each GO-separated batch to the server. Run then
' executes the procedure and records the run in a marker table, which lets later runs skip that
' database unless forced. Both entry points carry on after a failure, combine the per-database
' results, and append readable messages to Erro, which each call clears first.
Imports System.Text
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL

Public Class AnonimizadorBDs

#Region " Constants "

    Private Const __TABLE_NAME__ As String = "_BDAnonimizada"
    Private Const __SP_NAME__ As String = "dbo.sp_RGPD_Anonimizador_irreversivel"

#End Region

#Region " Private attributes "

    ''' <summary>
    ''' Copy of the databases given to the constructor and never Nothing, so an empty input makes
    ''' Run and UpdateScripts return True without contacting any server.
    ''' </summary>
    Private _myBds As List(Of [Shared].BdItem)
    Private _Erro As String

#End Region

#Region " Properties "

    Public ReadOnly Property Erro() As String
        Get
            Return _Erro
        End Get
    End Property

#End Region

#Region " Constructors "

    Public Sub New(ByVal bd As [Shared].BdItem)
        Me.New(New [Shared].BdItem() {bd})
    End Sub

    Public Sub New(ByVal bds As IEnumerable(Of [Shared].BdItem))
        If bds IsNot Nothing Then
            Me._myBds = bds.ToList()
        Else
            Me._myBds = New List(Of [Shared].BdItem)()
        End If
    End Sub

#End Region

#Region " Public methods "

    Public Function Run(Optional ByVal forcar As Boolean = False) As Boolean

        Dim cumul = True
        Me._Erro = ""
        For Each bd In Me._myBds

            ' A database without a connection string counts as failed but does not stop the loop.
            If Not Me.TemAcesso(bd) Then
                cumul = False
                Me._Erro &= Me.DaErroFormatado(bd, "ConnectionString não inicializada")
                Continue For
            End If

            Try
                ' JaCorreu finds the marker table left by a successful earlier run, so by default
                ' each database is processed once; forcar runs the procedure again and adds
                ' another marker row.
                If forcar OrElse (Not Me.JaCorreu(bd)) Then
                    ' The call comes first so it still runs for every database after an earlier
                    ' one has failed.
                    cumul = Me.Anonimiza(bd) And cumul
                End If
            Catch ex As Exception
                cumul = False
                Me._Erro &= Me.DaErroFormatado(bd, ex.ToString())
            End Try

        Next

        Return cumul

    End Function

    Private Function Anonimiza(ByVal bd As [Shared].BdItem) As Boolean

        Try

            If Not (TemFuncaoAnonimizacao(bd)) Then
                Me._Erro &= Me.DaErroFormatado(bd, "Não têm um script de anonimização")
                Return False
            End If

            ' The procedure runs before the marker is written, so if it throws, no marker is left
            ' and the next Run tries again.
            SQL.X(bd, "EXEC dbo.sp_RGPD_Anonimizador_irreversivel", SQL.EmptyParam)
            Me.CriaTabela(bd)

        Catch ex As Exception
            Me._Erro &= Me.DaErroFormatado(bd, ex.ToString())
            Return False
        End Try

        Return True

    End Function

#End Region

#Region " Updates scripts to DB "

    Public Shared Function UpdateScript(ByVal update As IUpdateBD) As Tuple(Of Boolean, String)
        Return UpdateScript(update.Database)
    End Function

    Public Shared Function UpdateScript(ByVal bd As [Shared].BdItem) As Tuple(Of Boolean, String)
        Dim utility = New AnonimizadorBDs(bd)
        ' Arguments are evaluated left to right, so UpdateScripts runs before Erro is read and the
        ' tuple carries its messages.
        Return Tuple.Create(Of Boolean, String)(utility.UpdateScripts(), utility.Erro)
    End Function

    Public Function UpdateScripts() As Boolean

        Dim cumul = True
        Me._Erro = ""
        For Each bd In Me._myBds

            If Not Me.TemAcesso(bd) Then
                cumul = False
                Me._Erro &= Me.DaErroFormatado(bd, "ConnectionString não inicializada")
            Else
                cumul = Me.CriaActualizaSPs(bd) And cumul
            End If

        Next

        Return cumul

    End Function

    Private Function CriaActualizaSPs(ByVal bd As [Shared].BdItem) As Boolean

        Dim cumul = True
        Try
            Dim funcoes = EmbededResourceLoader.LoadEmbeddedText("anon_funcoes.sql", System.Text.Encoding.ASCII)
            cumul = Me.CriaFuncoesSQL(bd, funcoes)

            ' The per-database script is installed only after the helper functions went in. An
            ' empty helpers resource also ends here, because CriaFuncoesSQL returns False for
            ' blank code.
            If Not cumul Then
                Me._Erro &= Me.DaErroFormatado(bd, "Não foi possível criar as funções de auxílio à anonimização")
                Return cumul
            End If

            ' The resource name comes from the enum member name in lowercase. For example, a
            ' member Foo loads "anon_foo.sql", which becomes "CaldeVo.anon_foo.sql" after the
            ' loader adds its prefix.
            Dim spBd = EmbededResourceLoader.LoadEmbeddedText(("anon_" & System.Enum.GetName(GetType([Shared].BdItem), bd).ToLower()) & ".sql", System.Text.Encoding.ASCII)

            If String.IsNullOrWhiteSpace(spBd) Then
                Me._Erro &= Me.DaErroFormatado(bd, "Não têm um script de anonimização")
                Return False
            End If

            ' String.Format puts the procedure name into the script's {0} placeholder, so any
            ' literal braces in the script must be doubled.
            cumul = Me.CriaFuncoesSQL(bd, String.Format(spBd, __SP_NAME__))

        Catch ex As Exception
            Me._Erro &= Me.DaErroFormatado(bd, ex.ToString())
            Return False
        End Try

        Return cumul

    End Function

#End Region

#Region " Private methods "

    Private Function TemAcesso(ByVal bd As [Shared].BdItem) As Boolean
        Return Not String.IsNullOrWhiteSpace(SQL.GetConnectionString(bd))
    End Function

    Private Function JaCorreu(ByVal bd As [Shared].BdItem) As Boolean

        Dim q = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE (TABLE_TYPE = 'BASE TABLE') AND (TABLE_NAME = '" & __TABLE_NAME__ & "')"
        Return SQL.Q(bd, q, SQL.EmptyParam).Rows.Count > 0

    End Function

    Public Shared Function TemFuncaoAnonimizacao(ByVal bd As [Shared].BdItem) As Boolean
        Dim q = "SELECT OBJECT_ID('" & __SP_NAME__ & "', 'P') AS ID"
        Dim dt = SQL.Q(bd, q, SQL.EmptyParam)
        ' OBJECT_ID returns one row holding the id of a procedure with that name; a positive id
        ' means the procedure is installed.
        Return (dt.Rows.Count > 0 AndAlso dt.FirstCell(Of Int32)(0) > 0)
    End Function

    Private Function CriaTabela(ByVal bd As [Shared].BdItem) As Boolean

        If Not Me.TemAcesso(bd) Then Return False

        Dim q As String
        If Not Me.JaCorreu(bd) Then
            Dim pk As String = ("PK" & __TABLE_NAME__)
            q = "CREATE TABLE [dbo].[" & __TABLE_NAME__ & "] (" & pk & " INT IDENTITY PRIMARY KEY, CreatedOn DATETIME NULL);"
            SQL.X(bd, q, SQL.EmptyParam)
        End If

        ' Each call adds a row stamped with the server time, so a database forced through Run
        ' several times keeps one row per run.
        q = "INSERT INTO [" & __TABLE_NAME__ & "](CreatedOn) VALUES(GETDATE());"
        SQL.X(bd, q, SQL.EmptyParam)
        Return True

    End Function

    Private Function CriaFuncoesSQL(ByVal bd As [Shared].BdItem, ByVal codigoFuncao As String) As Boolean

        If String.IsNullOrWhiteSpace(codigoFuncao) Then Return False

        ' GO is a client-side batch separator, not T-SQL, so the script is cut wherever a line
        ' holds exactly GO; for example, two CREATE statements separated by such a line become two
        ' executions.
        Dim statements = codigoFuncao.Split({Environment.NewLine & "GO" & Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        For Each sqlFunc In statements
            ' Wrapping each batch in EXEC, with its quotes doubled, runs it as its own batch,
            ' which CREATE FUNCTION and CREATE PROCEDURE require.
            SQL.X(bd, "EXEC('" & sqlFunc.Replace("'", "''") & "')", SQL.EmptyParam)
        Next
        Return True

    End Function

    Private Function DaErroFormatado(ByVal bd As [Shared].BdItem, ByVal erro As String) As String
        ' Produces "<database description> - <message>" followed by a newline, so the appended
        ' messages stay one per line.
        Return String.Join(" - ", {bd.GetDescription(), erro}) & Environment.NewLine
    End Function

#End Region

End Class

Friend Class EmbededResourceLoader

    Friend Shared Function LoadEmbeddedText(ByVal resourceName As String) As String
        Return LoadEmbeddedText(resourceName, System.Text.Encoding.UTF7)
    End Function

    Friend Shared Function LoadEmbeddedText(ByVal resourceName As String, ByVal resourceEncoding As System.Text.Encoding) As String

        ' The name is looked up with this prefix in the assembly that called this method; a
        ' missing resource yields an empty string rather than an exception.
        resourceName = "CaldeVo." & resourceName

        Using strm = System.Reflection.Assembly.GetCallingAssembly().GetManifestResourceStream(resourceName)
            If strm Is Nothing Then Return ""
            Using rd = New System.IO.StreamReader(strm, resourceEncoding)
                Return rd.ReadToEnd()
            End Using
        End Using

    End Function

End Class

End Namespace
