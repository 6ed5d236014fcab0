' Brings an inventory database up to a recorded schema version for one school. FazActualizacoes
' creates the D_Versao tracking table and reads the highest version already stored for the school.
' If that version is below 2010012, it runs the schema or data step whose fixed timestamp equals
' the given date, then records that step's version string. Every step builds raw SQL text and runs
' it through ExecuteSQL and GetDataSet, each opening its own connection from the Inventario
' connection string. Most steps check INFORMATION_SCHEMA or row counts first, so repeating a step
' skips work already done. Failures caught in CriaTabela go to the Windows event log and to a
' shared error list, and that list is what FazActualizacoes returns.
Imports System.Data
Imports System.Data.SqlClient

Imports SubSonic
Imports InovarMais.DAL
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core

Namespace DAL

''' <summary>
''' Instances carry per-school state: fkEscola and the cached version number. One instance therefore
''' works for one school at a time, and switching school goes through FazActualizacoes. The error
''' list further down is Shared, so every instance writes to the same list.
''' </summary>
Public Class ActualizacoesService

    ''' <summary>
    ''' Field initializers run once per construction, so the connection string is read from
    ''' SubSonic's DataService provider named Inventario when the instance is created. Every query
    ''' and command in the class uses this value, whether it is passed to ExecuteSQL, GetDataSet or
    ''' UtilService.GetDataSet.
    ''' </summary>
    Private InventarioConnectionString As String = DataService.GetInstance("Inventario").DefaultConnectionString
    ''' <summary>
    ''' School id that scopes every D_Versao read and write. It starts at 0 and only
    ''' FazActualizacoes assigns it, so GravaVersao called before FazActualizacoes writes rows under
    ''' school 0.
    ''' </summary>
    Private fkEscola As Int32

    ''' <summary>
    ''' Fixed step timestamps. A caller's date must equal one of them exactly, to the tick, to
    ''' select a step.
    ''' </summary>
    Private _Datas As List(Of DateTime)
    ''' <summary>
    ''' Cached highest version for fkEscola as a seven-digit integer, such as 2010005. The value 0
    ''' means not read yet, so a school with no stored rows reads 0 again and is queried again on
    ''' every DaVersaoBD call.
    ''' </summary>
    Private _VersaoBaseDados As Int32

    ''' <summary>
    ''' Returns the list object itself, not a copy. Anything a caller adds, removes or reorders
    ''' changes which dates FazActualizacoes recognizes for each branch.
    ''' </summary>
    Public ReadOnly Property Datas() As List(Of DateTime)
        Get
            Return _Datas
        End Get
    End Property
    ''' <summary>
    ''' Holds whatever DaVersaoBD last cached. It stays 0 until FazActualizacoes has run, and
    ''' GravaVersao does not update it, so after a step it still shows the version read before that
    ''' step.
    ''' </summary>
    Public ReadOnly Property VersaoBaseDados() As Int32
        Get
            Return _VersaoBaseDados
        End Get
    End Property
    ''' <summary>
    ''' Lazy read of the school's version. D_Versao is queried only while the cache is 0, and the
    ''' query uses the fkEscola that FazActualizacoes set just before.
    ''' </summary>
    Private Function DaVersaoBD() As Int32
        If Me.VersaoBaseDados = 0 Then
            _VersaoBaseDados = DaVersaoBaseDados(fkEscola)
        End If
        Return _VersaoBaseDados
    End Function

    ''' <summary>
    ''' Branch i in FazActualizacoes tests _Datas(i), so what counts is each entry's position, not
    ''' its time. The entries are not in time order; entry 5 is earlier than entry 4, and entry 10
    ''' is earlier than entry 9. Sorting the list or inserting an entry in the middle would re-map
    ''' every later branch.
    ''' </summary>
    Public Sub New()
        _Datas = New List(Of DateTime)
        _Datas.Add(New DateTime(2010, 1, 1, 0, 0, 0))
        _Datas.Add(New DateTime(2010, 7, 22, 12, 14, 0))
        _Datas.Add(New DateTime(2010, 7, 26, 11, 3, 0))
        _Datas.Add(New DateTime(2010, 7, 29, 12, 14, 0))
        _Datas.Add(New DateTime(2010, 12, 30, 10, 52, 0))
        _Datas.Add(New DateTime(2010, 10, 25, 11, 32, 0))
        _Datas.Add(New DateTime(2012, 5, 25, 18, 0, 0))
        _Datas.Add(New DateTime(2012, 5, 30, 14, 0, 0))
        _Datas.Add(New DateTime(2013, 5, 28, 18, 30, 0))
        _Datas.Add(New DateTime(2013, 10, 31, 19, 0, 0))
        _Datas.Add(New DateTime(2013, 1, 25, 19, 0, 0))
        _Datas.Add(New DateTime(2013, 12, 2, 20, 0, 0))
    End Sub

    '•  Os minors começam em 001 até à 999
    '• Para acertar os minors são precisos 3 dígitos
    '• Ano+minor deverão ter 6 digitos
    Public Function FazActualizacoes(ByVal IDEscola As Int32, ByVal data As DateTime) As List(Of String)
        ' ListaErrosActualizacaoWeb is Shared, so this assignment replaces the list for every
        ' instance. A list returned by an earlier call stays a separate object and keeps its old
        ' messages.
        ListaErrosActualizacaoWeb = New List(Of String)

        ' GravaVersao and DaVersaoBD both read this school id, so it must be set before either
        ' runs. Another school's version is not kept.
        If IDEscola <> Me.fkEscola Then _VersaoBaseDados = 0
        Me.fkEscola = IDEscola
        ' D_Versao must exist before DaVersaoBD queries it. CriaTabela does nothing when the table
        ' already exists, and it only logs if creation fails.
        CriaTabela("D_Versao")
        ' Target version. Removing the dot from "2010.012" gives "2010012", so Versao is 2010012,
        ' the same encoding DaVersaoBaseDados uses for stored rows.
        Dim Versao As Int32 = CInt("2010.012".Replace(".", ""))
        ' Read after fkEscola is set. If the cache was cleared above because the school changed,
        ' this queries D_Versao again for the new school.
        Dim VB As Int32 = DaVersaoBD()
        ' Once a stored version reaches 2010012, the whole method does nothing and returns the
        ' empty error list. Below that, a matching step still runs even if its own version is
        ' already recorded, which is why each step checks before it changes anything.
        If Versao <= VB Then Return ListaErrosActualizacaoWeb
        ' Select Case True runs the first branch whose test is True and no other. DateTime.Equals
        ' compares ticks only, so Kind is ignored but seconds and fractions must match. When no
        ' entry matches, nothing runs and no version is written.
        Select Case True
            Case True = data.Equals(_Datas(0))
                ' The step runs before its version is recorded. Exceptions are caught only inside
                ' CriaTabela, so if any other statement in a step throws, GravaVersao is skipped
                ' and the exception leaves this method.
                Actualizacao_2010_01()
                GravaVersao("2010.001")
            Case True = data.Equals(_Datas(1))
                Actualizacao_2010_02()
                GravaVersao("2010.002")
            Case True = data.Equals(_Datas(2))
                Actualizacao_2010_03()
                GravaVersao("2010.003")
            Case True = data.Equals(_Datas(3))
                Actualizacao_2010_04()
                GravaVersao("2010.004")
            Case True = data.Equals(_Datas(4))
                Actualizacao_2010_05()
                GravaVersao("2010.005")
            Case True = data.Equals(_Datas(5))
                ' Branches with no step only record the version string. GravaVersao writes nothing
                ' when that string already exists for the school.
                GravaVersao("2010.006")
            Case True = data.Equals(_Datas(6))
                GravaVersao("2010.007")
            Case True = data.Equals(_Datas(7))
                GravaVersao("2010.008")
            Case True = data.Equals(_Datas(8))
                GravaVersao("2010.009")
            Case True = data.Equals(_Datas(9))
                ' Of the branches from index 5 onward, this is the only one that changes the
                ' schema; the others just record their version.
                Actualizacao_2010_10()
                GravaVersao("2010.010")
            Case True = data.Equals(_Datas(10))
                GravaVersao("2010.011")
            Case True = data.Equals(_Datas(11))
                ' The last branch writes "2010.012", which equals the target. From then on, the
                ' early return above stops every later call for this school.
                GravaVersao("2010.012")
        End Select

        ' Holds only the messages EscreveLogErro added during this call, which means CriaTabela
        ' failures. An empty list therefore does not show that the step changed anything.
        Return ListaErrosActualizacaoWeb

    End Function

    ''' <summary>
    ''' Left-pads to three characters based on the length of the decimal text. For example, 7 gives
    ''' "007" and 42 gives "042", while 123 and larger values, such as 1234, are returned unchanged.
    ''' </summary>
    Private Function ConstroiMinor(ByVal Valor As Int32) As String
        Select Case CStr(Valor).Length
            Case 1
                Return "00" & Valor
            Case 2
                Return "0" & Valor
            Case Else
                Return Valor.ToString
        End Select
    End Function

#Region " Actualizações "

    ''' <summary>
    ''' Creates the base schema in the listed order. Creating I_Ano, I_Configuracao and
    ''' I_ClassificacaoInventario also seeds them, and seeding I_ClassificacaoInventario loads the
    ''' embedded resource rows.
    ''' </summary>
    Private Sub Actualizacao_2010_01()
        ' CriaTabela has no branch for "Versao", so this call only runs the existence check.
        CriaTabela("Versao")
        CriaTabela("I_Ano")
        CriaTabela("I_AnoLog")
        CriaTabela("I_Configuracao")
        CriaTabela("I_ClassificacaoInventario")
        ' The second call finds the table the first call created and returns at once. It creates
        ' the table only if the first attempt failed and was logged.
        CriaTabela("I_ClassificacaoInventario")
        CriaTabela("I_CodAbate")
        CriaTabela("I_CodAlteracao")
        CriaTabela("I_CodAquisicao")
        CriaTabela("I_Actividade")
        CriaTabela("I_Fornecedor")
        CriaTabela("I_Inventario")
        CriaTabela("I_Local")
        CriaTabela("I_Responsavel")
        CriaTabela("I_InventarioAbate")
        CriaTabela("I_InventarioAlteracao")
        CriaTabela("I_InventarioAquisicao")
        CriaTabela("I_TipoDespesaAquisicao")
    End Sub

    ' Alterações ao modelo de dados:
    '
    ' ----------------------------
    '  I_Documento (tabela nova)
    ' ----------------------------
    ' 
    Private Sub Actualizacao_2010_02()

        ' Cria tabela I_Documento
        If VerificaExisteTabela("I_Documento") = False Then
            ' I_Documento is created here rather than through CriaTabela, so the existence check
            ' just above is its only guard. An error from this batch is not caught and leaves
            ' FazActualizacoes.
            Dim sSQL As String = ""
            sSQL &= "CREATE TABLE [dbo].[I_Documento]("
            sSQL &= "[Pk_Documento] [int] IDENTITY(1,1) NOT NULL, "
            sSQL &= "[Fk_SubParteInventario] [int] NULL, "
            sSQL &= "[SubParteInventario] [nvarchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
            sSQL &= "[Documento] [image] NULL, "
            sSQL &= "[NomeDocumento] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
            sSQL &= "[CreatedOn] [datetime] NULL, "
            sSQL &= "[ModifiedOn] [datetime] NULL, "
            sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
            sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
            sSQL &= "CONSTRAINT [PK_I_Documento] PRIMARY KEY CLUSTERED "
            sSQL &= "("
            sSQL &= "[Pk_Documento] ASC"
            sSQL &= ") ON [PRIMARY]"
            ' TEXTIMAGE_ON names the filegroup that holds the large data of the image column
            ' Documento.
            sSQL &= ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"
            ExecuteSQL(InventarioConnectionString, sSQL)
        End If

        ' CriaTabela catches its own errors, so a failure here is logged and the step still ends
        ' normally, which means 2010.002 is recorded even then.
        CriaTabela("I_AmortizacaoInventario")

    End Sub

    ''' <summary>
    ''' Seeds five lookup tables. Each one is filled only when its SELECT returns no rows, so a
    ''' table with even one existing row is left as it is.
    ''' </summary>
    Private Sub Actualizacao_2010_03()
        ' --------------------------------------------
        ' Preenche tabela I_CodAbate
        ' --------------------------------------------
        Dim sSQL As String = "SELECT * FROM I_CodAbate"
        ' This step counts rows through UtilService.GetDataSet, while the other steps use this
        ' class's GetDataSet. Both receive the same connection string.
        If UtilService.GetDataSet(InventarioConnectionString, sSQL).Tables(0).Rows.Count = 0 Then
            ' IDENTITY_INSERT lets the batch set the keys 1 to 8 explicitly, matching Codigo 01 to
            ' 08, instead of taking values from the identity sequence. The setting applies per
            ' session, and ON, the inserts and OFF all go in one batch on one connection.
            sSQL = "SET IDENTITY_INSERT [dbo].[I_CodAbate] ON "
            sSQL &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            ' CreatedOn is today's date written as yyyyMMdd text, a form SQL Server reads the same
            ' way under any language setting. Now.Date drops the time of day, so the stored value
            ' is midnight.
            sSQL &= "VALUES (1, N'01', N'Alienação a título oneroso', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (2, N'02', N'Alienação a título gratuito', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (3, N'03', N'Furto/roubo', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (4, N'04', N'Destruição ou demolição', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (5, N'05', N'Transferência, troca ou permuta', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (6, N'06', N'Devoluções ou reversão', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (7, N'07', N'Sinistro e incêndio', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAbate] ([Pk_CodAbate], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (8, N'08', N'Outros', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= " SET IDENTITY_INSERT [dbo].[I_CodAbate] OFF"
            ' The row count and this batch use separate connections, so the emptiness check and
            ' the inserts are not one atomic operation.
            ExecuteSQL(InventarioConnectionString, sSQL)
        End If

        ' --------------------------------------------
        ' Preenche tabela I_CodAlteracao
        ' --------------------------------------------
        sSQL = "SELECT * FROM I_CodAlteracao"
        If UtilService.GetDataSet(InventarioConnectionString, sSQL).Tables(0).Rows.Count = 0 Then
            sSQL = "SET IDENTITY_INSERT [dbo].[I_CodAlteracao] ON "
            sSQL &= "INSERT INTO [dbo].[I_CodAlteracao] ([Pk_CodAlteracao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            ' The keys 1 to 4 line up with the two-letter codes AV, GR, DE and VE in this order.
            sSQL &= "VALUES (1, N'AV', N'Acréscimo de vida útil', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAlteracao] ([Pk_CodAlteracao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (2, N'GR', N'Acréscimo de valor com ou sem acréscimo de vida útil, por força de grandes reparações ou beneficiações', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAlteracao] ([Pk_CodAlteracao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (3, N'DE', N'Desvalorização excepcional por razões de obsolescência, deterioração, etc', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAlteracao] ([Pk_CodAlteracao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (4, N'VE', N'Valorização excepcional, por razões de mercado', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= " SET IDENTITY_INSERT [dbo].[I_CodAlteracao] OFF"
            ExecuteSQL(InventarioConnectionString, sSQL)
        End If

        ' --------------------------------------------
        ' Preenche tabela I_CodAquisicao
        ' --------------------------------------------
        sSQL = "SELECT * FROM I_CodAquisicao"
        ' Nine acquisition codes, with keys 1 to 9 matching Codigo 01 to 09.
        If UtilService.GetDataSet(InventarioConnectionString, sSQL).Tables(0).Rows.Count = 0 Then
            sSQL = "SET IDENTITY_INSERT [dbo].[I_CodAquisicao] ON "
            sSQL &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (1, N'01', N'Aquisição compra', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (2, N'02', N'Aquisição por cessão a título definitivo', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (3, N'03', N'Aquisição de transferênsia, troca ou permuta', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (4, N'04', N'Aquisição de expropriação', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (5, N'05', N'Aquisição por doações, herança, legados ou perdido a favor do Estado', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (6, N'06', N'Aquisição por dação em cumprimento', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (7, N'07', N'Locação', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (8, N'08', N'Aquisição por reversão', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_CodAquisicao] ([Pk_CodAquisicao], [Codigo], [Designacao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (9, N'09', N'Outros', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "SET IDENTITY_INSERT [dbo].[I_CodAquisicao] OFF"
            ExecuteSQL(InventarioConnectionString, sSQL)
        End If

        ' --------------------------------------------
        ' Preenche tabela I_Actividade
        ' --------------------------------------------
        sSQL = "SELECT * FROM I_Actividade"
        ' I_Actividade has no description column, so the seed stores the plain integers 191 to 199
        ' against the keys 1 to 9.
        If UtilService.GetDataSet(InventarioConnectionString, sSQL).Tables(0).Rows.Count = 0 Then
            sSQL = "SET IDENTITY_INSERT [dbo].[I_Actividade] ON "
            sSQL &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (1, 191, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (2, 192, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (3, 193, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (4, 194, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (5, 195, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (6, 196, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (7, 197, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (8, 198, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_Actividade] ([Pk_Actividades], [Actividade], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (9, 199, '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= " SET IDENTITY_INSERT [dbo].[I_Actividade] OFF"
            ExecuteSQL(InventarioConnectionString, sSQL)
        End If

        ' --------------------------------------------
        ' Preenche tabela I_TipoDespesaAquisicao
        ' --------------------------------------------
        sSQL = "SELECT * FROM I_TipoDespesaAquisicao"
        ' Four expense types with the keys 1 to 4. The table has only Descricao and audit columns.
        If UtilService.GetDataSet(InventarioConnectionString, sSQL).Tables(0).Rows.Count = 0 Then
            sSQL = "SET IDENTITY_INSERT [dbo].[I_TipoDespesaAquisicao] ON "
            sSQL &= "INSERT INTO [dbo].[I_TipoDespesaAquisicao] ([Pk_TipoDespesaAquisicao], [Descricao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (1, N'Custo Aquisição', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_TipoDespesaAquisicao] ([Pk_TipoDespesaAquisicao], [Descricao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (2, N'Custo Produção', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_TipoDespesaAquisicao] ([Pk_TipoDespesaAquisicao], [Descricao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (3, N'Justo Valor', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= "INSERT INTO [dbo].[I_TipoDespesaAquisicao] ([Pk_TipoDespesaAquisicao], [Descricao], [CreatedOn], [CreatedBy]) "
            sSQL &= "VALUES (4, N'Despesas Incluidas', '" & Now.Date.ToString("yyyyMMdd") & "', N'INOVAR-MIRETEC') "
            sSQL &= " SET IDENTITY_INSERT [dbo].[I_TipoDespesaAquisicao] OFF"
            ExecuteSQL(InventarioConnectionString, sSQL)
        End If

    End Sub


    ''' <summary>
    ''' Only Morada is tested. If it exists, the other three columns are taken as present too; if it
    ''' is missing, all four ADD statements run in one batch. A table created by the current
    ''' CriaTabela already has all four columns, so this step then does nothing.
    ''' </summary>
    Private Sub Actualizacao_2010_04()
        If VerificaExisteCampoTabela("I_Configuracao", "Morada") = False Then
            Dim sSQL As String = "ALTER TABLE I_Configuracao ADD Morada nvarchar(250) "
            sSQL &= "ALTER TABLE I_Configuracao ADD Telefone nvarchar(250) "
            sSQL &= "ALTER TABLE I_Configuracao ADD FAX nvarchar(250) "
            sSQL &= "ALTER TABLE I_Configuracao ADD EMail nvarchar(250)"
            ExecuteSQL(InventarioConnectionString, sSQL)
        End If
    End Sub

    ''' <summary>
    ''' Derives useful life in years from the yearly rate as Math.Round(100 / rate). For example, a
    ''' rate of 12.5 gives 8 and a rate of 20 gives 5. Math.Round rounds halves to even, so a rate
    ''' of 8 gives 12.5, which becomes 12, not 13.
    ''' </summary>
    Private Sub Actualizacao_2010_05()
        ' --------------------------------------------
        ' Preenche campo I_ClassificacaoInventario.VidaUtil
        ' --------------------------------------------
        Dim sSQL As String = "SELECT * FROM I_ClassificacaoInventario"
        ' Every row is read and all UPDATE statements are joined with semicolons into one batch.
        ' Rows whose rate reads as 0 are skipped, which also avoids dividing by zero.
        Dim dt As DataTable = GetDataSet(InventarioConnectionString, sSQL).Tables(0)
        sSQL = ""
        For Each dr As DataRow In dt.Rows
            Dim Pk_ClassificacaoInventario As Int32 = CInt(dr("Pk_ClassificacaoInventario"))
            ' The value comes through the Try extension from MilaLia.Core.Extensions.Data with 0.0
            ' as the default, and a result of 0 leaves the row out.
            Dim TaxaAmortizacao As Double = dr.Try("TaxaAmortizacao", 0.0)
            If TaxaAmortizacao <> 0 Then
                Dim VidaUtil As Double = 100 / TaxaAmortizacao
                ' Math.Round returns a whole-number Double, so its text has no decimal separator
                ' and the statement stays valid under any culture. The key is an Int32, so its
                ' text is digits only.
                sSQL &= "UPDATE I_ClassificacaoInventario SET VidaUtil = " & Math.Round(VidaUtil) & " WHERE Pk_ClassificacaoInventario = " & Pk_ClassificacaoInventario & "; "
            End If
        Next
        ' An empty batch is not sent, for example when the table has no rows or every rate is 0.
        If sSQL <> "" Then ExecuteSQL(InventarioConnectionString, sSQL)

        ' --------------------------------------------
        ' Preenche campo I_AmortizacaoInventario.VidaUtil
        ' --------------------------------------------
        sSQL = "SELECT * FROM I_AmortizacaoInventario"
        Dim dt2 As DataTable = GetDataSet(InventarioConnectionString, sSQL).Tables(0)
        sSQL = ""
        For Each dr As DataRow In dt2.Rows
            Dim Pk_AmortizacaoInventario As Int32 = CInt(dr("Pk_AmortizacaoInventario"))
            ' Taxa is read as text, with "" as the default, and converted by UtilService.CDouble.
            ' Here the target VidaUtil column is int, while in I_ClassificacaoInventario it is
            ' float.
            Dim Taxa As Double = UtilService.CDouble(dr.Try(Of String)("Taxa", ""))
            If Taxa <> 0 Then
                Dim VidaUtil As Double = 100 / Taxa
                ' Rounded before concatenation for the same reason as above: a 33.33 rate gives
                ' 3.0003, which becomes 3, and 3 is written with no decimal part.
                VidaUtil = Math.Round(VidaUtil)
                sSQL &= "UPDATE I_AmortizacaoInventario SET VidaUtil = " & VidaUtil & " WHERE Pk_AmortizacaoInventario = " & Pk_AmortizacaoInventario & "; "
            End If
        Next
        If sSQL <> "" Then ExecuteSQL(InventarioConnectionString, sSQL)

    End Sub

    ''' <summary>
    ''' Loads classification rows from an embedded text file and inserts them in one batch. Each
    ''' line has the fields Classe;Tipo;Bem;Designacao;TaxaAmortizacao. Blank Classe and Tipo fields
    ''' carry over from earlier lines to build Classificacao. The Classe, Tipo and Bem columns store
    ''' each line's own raw values.
    ''' </summary>
    Private Sub PreencheTabelaI_ClassificacaoInventario()

        ' The resource is split on CRLF only. Blank lines are skipped; every other line needs at
        ' least five ';'-separated fields, or partes(4) throws and no row from the file is
        ' inserted.
        Dim linhas() As String = EmbededResourceLoader.LoadEmbeddedText("I_ClassificacaoInventario.txt").Split(New String() {vbCrLf}, StringSplitOptions.None)

        ' Carried values: the last non-blank Classe and Tipo seen so far, used for lines that
        ' leave these fields empty.
        Dim Classe As String = ""
        Dim Tipo As String = ""

        Dim sSQL As String = ""
        For Each linha As String In linhas
            ' Lines that are empty or only whitespace, including a trailing empty piece after a
            ' final CRLF, add nothing.
            If linha.Trim.Length = 0 Then Continue For
            ' Extra fields after the fifth are ignored. Designacao must not contain ';' itself,
            ' because that would shift the rate into a different field.
            Dim partes() As String = linha.Split(";"c)
            Dim Classe_ As String = partes(0)
            Dim Tipo_ As String = partes(1)
            Dim Bem As String = partes(2)
            Dim Designacao As String = partes(3)
            Dim TaxaAmortizacao As String = partes(4)
            ' Always 0 at insert time. Actualizacao_2010_05 later computes VidaUtil from the rate.
            Dim VidaUtil As Integer = 0
            Dim Classificacao As String = ""
            ' A blank rate becomes 0 because the rate goes into the VALUES list unquoted, and an
            ' empty value there would break the statement.
            If TaxaAmortizacao = "" Then TaxaAmortizacao = "0"
            ' The If/Else on Tipo_ below always assigns Classificacao again, so the final code
            ' comes from that block. For example, "1;2;;A;10" gives Classe 1, Tipo 2 and
            ' Classificacao "12". A following line ";;3;B;10" keeps both carried values and gives
            ' "123".
            If Classe_ <> "" Then
                Classe = Classe_
                Classificacao = Classe_ & Tipo_ & Bem
            End If
            If Tipo_ <> "" Then
                Tipo = Tipo_
                Classificacao = Classe & Tipo
            Else
                Classificacao = Classe & Tipo & Bem
            End If

            sSQL &= "INSERT INTO I_ClassificacaoInventario (Classe, Tipo, Bem, Designacao, TaxaAmortizacao, VidaUtil, Classificacao, CreatedOn, CreatedBy) "
            ' Single quotes in text values are doubled. The rate goes in unquoted, with a comma
            ' turned into a dot, so "12,5" is written as 12.5. CreatedOn uses the same yyyyMMdd
            ' date text as the other seeds.
            sSQL &= "VALUES ('" & Replace(Classe_, "'", "''") & "', '" & Replace(Tipo_, "'", "''") & "', '" & Replace(Bem, "'", "''") & "', '" & Replace(Designacao, "'", "''") & "', " & TaxaAmortizacao.Replace(",", ".") & ", " & VidaUtil & ", '" & Replace(Classificacao, "'", "''") & "', '" & Now.Date.ToString("yyyyMMdd") & "', 'INOVAR-MIRETEC'); "
        Next
        ' The whole file goes in one batch without a transaction, so a statement that fails
        ' partway can leave earlier inserts in the table.
        ExecuteSQL(InventarioConnectionString, sSQL)

    End Sub

    ''' <summary>
    ''' Adds four lookup tables and five nullable columns on I_Inventario. Each column is checked
    ''' and added separately, so running this step again completes whatever an earlier, partial run
    ''' left undone.
    ''' </summary>
    Private Sub Actualizacao_2010_10()
        CriaTabela("I_Edificio")
        CriaTabela("I_Piso")
        CriaTabela("I_Sala")
        CriaTabela("I_Imagem")

        ' VerificaExisteCampoTabela returns True when its own query throws, so in that case the
        ' column is not added. A failing ALTER TABLE is not caught and leaves FazActualizacoes.
        If VerificaExisteCampoTabela("I_Inventario", "FK_Edificio") = False Then
            ExecuteSQL(InventarioConnectionString, "ALTER TABLE I_Inventario ADD FK_Edificio INT NULL")
        End If
        If VerificaExisteCampoTabela("I_Inventario", "FK_Piso") = False Then
            ExecuteSQL(InventarioConnectionString, "ALTER TABLE I_Inventario ADD FK_Piso INT NULL")
        End If
        If VerificaExisteCampoTabela("I_Inventario", "FK_Sala") = False Then
            ExecuteSQL(InventarioConnectionString, "ALTER TABLE I_Inventario ADD FK_Sala INT NULL")
        End If

        If VerificaExisteCampoTabela("I_Inventario", "NumFactura") = False Then
            ExecuteSQL(InventarioConnectionString, "ALTER TABLE I_Inventario ADD NumFactura VARCHAR(250) NULL")
        End If
        If VerificaExisteCampoTabela("I_Inventario", "FK_Imagem") = False Then
            ExecuteSQL(InventarioConnectionString, "ALTER TABLE I_Inventario ADD FK_Imagem INT NULL")
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Inserts the version string for fkEscola unless that exact string is already stored for the
    ''' school. Returns True only when a row was written. The duplicate check compares text, while
    ''' DaVersaoBaseDados compares the numbers, so "2010.1" and "2010.001" count as different rows.
    ''' </summary>
    Public Function GravaVersao(ByVal Versao As String) As Boolean
        ' Quotes in Versao are doubled. fkEscola is an Int32, so its text is digits only.
        Dim sSQL As String = "SELECT Versao FROM D_Versao WHERE Versao = '" & Replace(Versao, "'", "''") & "' AND FK_Escola = " & Me.fkEscola
        Dim dt As DataTable = GetDataSet(InventarioConnectionString, sSQL).Tables(0)
        ' When the version is already present for fkEscola, nothing is written and False is returned.
        If dt.Rows.Count > 0 Then Return False
        sSQL = "INSERT INTO D_Versao (FK_Escola, Versao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        ' DateTime.Now is turned into text using the current culture, and SQL Server parses it
        ' with style 105, day-month-year. Both timestamps therefore rely on the culture producing
        ' that order. CreatedBy and ModifiedBy are stored as empty strings.
        sSQL &= "VALUES (" & Me.fkEscola & ", '" & Replace(Versao, "'", "''") & "', CONVERT(DATETIME,'" & DateTime.Now() & "',105), '', CONVERT(DATETIME,'" & DateTime.Now() & "',105), '' )"
        ExecuteSQL(InventarioConnectionString, sSQL)
        Return True
    End Function

    ''' <summary>
    ''' Returns the school's highest version as an integer. Dots are removed before the cast, so
    ''' "2010.005" becomes 2010005 and the maximum is taken over numbers, not text. MAX without
    ''' GROUP BY always yields one row; it is NULL when the school has no rows, and the CASE turns
    ''' that into 0.
    ''' </summary>
    Public Function DaVersaoBaseDados(ByVal IDEscola As Int32) As Int32
        Dim sSQL As String = "SELECT CASE WHEN (MAX(Versao) IS NULL) THEN 0 ELSE MAX(CAST(REPLACE(Versao, '.', '') AS INT)) END AS Versao "
        sSQL &= "FROM D_Versao "
        sSQL &= "WHERE (FK_Escola = " & IDEscola & ") "
        ' A stored Versao that is not all digits once its dots are removed makes the CAST raise an
        ' error, and that exception leaves this method and FazActualizacoes.
        Dim ds As DataSet = GetDataSet(InventarioConnectionString, sSQL)
        If ds.Tables(0).Rows.Count = 0 Then Return 0
        ' The CASE ensures a number rather than DBNull reaches CInt, including for a school with
        ' no rows.
        Return CInt(ds.Tables(0).Rows(0).Item(0))
    End Function

#Region " Criação de tabela "

    ''' <summary>
    ''' Creates one known table if it is missing and, for some tables, writes initial data. Names
    ''' without a branch do nothing. Any exception here is caught and logged, including ones from
    ''' seeding or from PreencheTabelaI_ClassificacaoInventario. The table can then exist but be
    ''' empty, and later calls skip it because the existence check passes.
    ''' </summary>
    Public Sub CriaTabela(ByVal NomeTabela As String)
        Try
            ' An exception from the existence check itself is caught below too, so a failed check
            ' is logged and nothing is created.
            If VerificaExisteTabela(NomeTabela) = True Then Return

            Dim sSQL As String = ""
            ' Each branch runs its CREATE TABLE before any seed statement, because the seeds need
            ' the table to exist.
            Select Case NomeTabela
                Case "I_AmortizacaoInventario"
                    sSQL = "CREATE TABLE [dbo].[I_AmortizacaoInventario]("
                    sSQL &= "[Pk_AmortizacaoInventario] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Fk_Iventario] [int] NULL, "
                    sSQL &= "[Data] [datetime] NULL, "
                    sSQL &= "[Tipo] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Fk_CodAquisicao] [int] NULL, "
                    sSQL &= "[ValorBruto] [float] NULL, "
                    sSQL &= "[VidaUtil] [int] NULL, "
                    sSQL &= "[Taxa] [float] NULL, "
                    sSQL &= "[ValorAmortizacao] [float] NULL, "
                    sSQL &= "[ValorLiquido] [float] NULL, "
                    sSQL &= "CONSTRAINT [PK_AmortizacaoInventario] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_AmortizacaoInventario] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                ' One row per school and version string. FazActualizacoes creates this table
                ' before it reads versions, and GravaVersao adds the rows.
                Case "D_Versao"
                    sSQL = "CREATE TABLE [dbo].[D_Versao]("
                    sSQL &= "[PK_Versao] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[FK_Escola] [int] NULL, "
                    sSQL &= "[Versao] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_D_Versao] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[PK_Versao] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_Ano"
                    sSQL = "CREATE TABLE [dbo].[I_Ano]("
                    sSQL &= "[Pk_Ano] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Ano] [int] NULL, "
                    sSQL &= "[Fk_AnoLog] [nchar](10) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Bloqueado] [bit] NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_I_Ano] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_Ano] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                    sSQL = ""
                    ' One row per year from 2000 through the current year, inclusive, sent as one
                    ' batch. Only Ano is set, so Fk_AnoLog, Bloqueado and the audit columns stay
                    ' NULL.
                    For n As Int32 = 2000 To Now.Year
                        sSQL &= "INSERT INTO [dbo].[I_ANO] ([Ano]) VALUES (" & n & ") "
                    Next
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_AnoLog"
                    sSQL = "CREATE TABLE [dbo].[I_AnoLog]("
                    sSQL &= "[Pk_AnoLog] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Encerrado] [bit] NULL, "
                    sSQL &= "[Data] [datetime] NULL, "
                    sSQL &= "[Fk_Ano] [int] NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_AnoLog] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_AnoLog] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_Configuracao"
                    sSQL = "CREATE TABLE [dbo].[I_Configuracao]("
                    sSQL &= "[Pk_Configuaracao] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[NomeEscola] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[CodEscola] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Director] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[CoordenadorTecnico] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Indice100] [float] NULL, "
                    sSQL &= "[Fk_Ano] [int] NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedBy] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    ' The four contact columns are already part of the new table, so
                    ' Actualizacao_2010_04 finds Morada and adds nothing.
                    sSQL &= "[Morada] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Telefone] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[FAX] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[EMail] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_I_Configuracao] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_Configuaracao] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                    ' preenche I_Configuracao
                    sSQL = "SET IDENTITY_INSERT [dbo].[I_Configuracao] ON "
                    sSQL &= "INSERT INTO [dbo].[I_Configuracao] ([Pk_Configuaracao], [NomeEscola], [CodEscola], [Director], [CoordenadorTecnico], [Indice100], [Fk_Ano], [CreatedOn], [CreatedBy], [ModifiedOn], [ModifiedBy]) "
                    sSQL &= "VALUES (1, N'', N'', N'', N'', 0, 0, NULL, NULL, NULL, NULL) "
                    sSQL &= "SET IDENTITY_INSERT [dbo].[I_Configuracao] OFF"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_ClassificacaoInventario"
                    sSQL = "CREATE TABLE [dbo].[I_ClassificacaoInventario]("
                    sSQL &= "[Pk_ClassificacaoInventario] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Classe] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Tipo] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Bem] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Designacao] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[TaxaAmortizacao] [float] NULL, "
                    sSQL &= "[VidaUtil] [float] NULL, "
                    sSQL &= "[Classificacao] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_I_ClassificacaoInventario] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_ClassificacaoInventario] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                    ' Filling happens only when the table is first created. If it throws, the
                    ' empty table remains, the error is logged by the Catch, and later calls do
                    ' not fill it again.
                    PreencheTabelaI_ClassificacaoInventario()
                Case "I_CodAbate"
                    sSQL = "CREATE TABLE [dbo].[I_CodAbate]("
                    sSQL &= "[Pk_CodAbate] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Codigo] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Designacao] [varchar](200) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_CodAbate] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_CodAbate] ASC "
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_CodAlteracao"
                    sSQL = "CREATE TABLE [dbo].[I_CodAlteracao]("
                    sSQL &= "[Pk_CodAlteracao] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Codigo] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Designacao] [varchar](200) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_CodAlteracoes] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_CodAlteracao] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_CodAquisicao"
                    sSQL = "CREATE TABLE [dbo].[I_CodAquisicao]("
                    sSQL &= "[Pk_CodAquisicao] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Codigo] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Designacao] [varchar](200) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_CodAquisicao] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_CodAquisicao] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_Actividade"
                    sSQL = "CREATE TABLE [dbo].[I_Actividade]("
                    sSQL &= "[Pk_Actividades] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Actividade] [int] NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_I_Actividade] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_Actividades] ASC "
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_Fornecedor"
                    sSQL = "CREATE TABLE [dbo].[I_Fornecedor]("
                    sSQL &= "[Pk_Fornecedor] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Nome] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[NIF] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_Fornecedor] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_Fornecedor] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_Inventario"
                    sSQL = "CREATE TABLE [dbo].[I_Inventario]("
                    sSQL &= "[Pk_Inventario] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[NumInventario] [int] NULL, "
                    sSQL &= "[Fk_Fornecedor] [int] NULL, "
                    sSQL &= "[Designacao] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Fk_ClassificacaoInventario] [int] NULL, "
                    sSQL &= "[Fk_Local] [int] NULL, "
                    sSQL &= "[Data] [datetime] NULL, "
                    sSQL &= "[NumRequisicaoOficial] [varchar](50) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Fk_Actividade] [int] NULL, "
                    sSQL &= "[ClassificacaoEconomica] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ClassificacaoPatrimonial] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ClassificacaoFuncional] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[RefMarca] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Modelo] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Cor] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Comprimento] [float] NULL, "
                    sSQL &= "[Largura] [float] NULL, "
                    sSQL &= "[Altura] [float] NULL, "
                    sSQL &= "[Observacao] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_I_Inventario] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_Inventario] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_Local"
                    sSQL = "CREATE TABLE [dbo].[I_Local]("
                    sSQL &= "[Pk_Local] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Designacao] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[Fk_Responsavel] [int] NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_I_Local] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_Local] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_Responsavel"
                    sSQL = "CREATE TABLE [dbo].[I_Responsavel]("
                    sSQL &= "[Pk_Responsavel] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Nome] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[NIF] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_Responsavel] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_Responsavel] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_InventarioAbate"
                    sSQL = "CREATE TABLE [dbo].[I_InventarioAbate]("
                    sSQL &= "[Pk_InventarioAbate] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Fk_Inventario] [int] NULL, "
                    sSQL &= "[Fk_CodAbate] [int] NULL, "
                    sSQL &= "[Data] [datetime] NULL, "
                    sSQL &= "[Receita] [float] NULL, "
                    sSQL &= "[ClassificacaoReceita] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_I_InventarioAbate] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_InventarioAbate] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_InventarioAlteracao"
                    sSQL = "CREATE TABLE [dbo].[I_InventarioAlteracao]("
                    sSQL &= "[Pk_InventarioAlteracao] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Fk_Inventario] [int] NULL, "
                    sSQL &= "[Fk_CodAlteracao] [int] NULL, "
                    sSQL &= "[Data] [datetime] NULL, "
                    sSQL &= "[ValorAlteracao] [float] NULL, "
                    sSQL &= "[VidaUtil] [int] NULL, "
                    sSQL &= "[TaxaAmortisacao] [float] NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_I_InventarioAlteracao] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_InventarioAlteracao] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)

                ' Unlike the other I_ tables here, this one has no CreatedOn, ModifiedOn,
                ' CreatedBy or ModifiedBy columns.
                Case "I_InventarioAquisicao"
                    sSQL = "CREATE TABLE [dbo].[I_InventarioAquisicao]("
                    sSQL &= "[Pk_InventarioAquisicao] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Fk_Inventario] [int] NULL, "
                    sSQL &= "[Fk_CodAquisicao] [int] NULL, "
                    sSQL &= "[Fk_TipoDespesaAquisicao] [int] NULL, "
                    sSQL &= "[Valor] [float] NULL, "
                    sSQL &= "[ValorContrato] [float] NULL, "
                    sSQL &= "[NumeroRendas] [int] NULL, "
                    sSQL &= "[DataInicio] [datetime] NULL, "
                    sSQL &= "[DataTermo] [datetime] NULL, "
                    sSQL &= "[ValorRenda] [float] NULL, "
                    sSQL &= "[ValorResidual] [float] NULL, "
                    sSQL &= "[OpcaoCompra] [bit] NULL, "
                    sSQL &= "CONSTRAINT [PK_I_InventarioAquisicao] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_InventarioAquisicao] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)

                Case "I_TipoDespesaAquisicao"
                    sSQL = "CREATE TABLE [dbo].[I_TipoDespesaAquisicao]("
                    sSQL &= "[Pk_TipoDespesaAquisicao] [int] IDENTITY(1,1) NOT NULL, "
                    sSQL &= "[Descricao] [varchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[CreatedOn] [datetime] NULL, "
                    sSQL &= "[ModifiedOn] [datetime] NULL, "
                    sSQL &= "[CreatedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "[ModifiedBy] [nvarchar](250) COLLATE SQL_Latin1_General_CP1_CI_AS NULL, "
                    sSQL &= "CONSTRAINT [PK_TipoDespesaAquisicao] PRIMARY KEY CLUSTERED "
                    sSQL &= "("
                    sSQL &= "[Pk_TipoDespesaAquisicao] ASC"
                    sSQL &= ") ON [PRIMARY]"
                    sSQL &= ") ON [PRIMARY]"
                    ExecuteSQL(InventarioConnectionString, sSQL)

                Case "I_Edificio"
                    ' Short form: IDENTITY with no arguments starts at 1 and steps by 1, and
                    ' PRIMARY KEY gets a system-generated constraint name. Only NomeTabela from
                    ' this matched branch is put into the name, so the text is fixed.
                    sSQL = "CREATE TABLE [dbo].[" & NomeTabela & "] (PK_Edificio INT IDENTITY PRIMARY KEY, Descricao VARCHAR(255) NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_Piso"
                    sSQL = "CREATE TABLE [dbo].[" & NomeTabela & "] (PK_Piso INT IDENTITY PRIMARY KEY, Descricao VARCHAR(255) NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_Sala"
                    sSQL = "CREATE TABLE [dbo].[" & NomeTabela & "] (PK_Sala INT IDENTITY PRIMARY KEY, Descricao VARCHAR(255) NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"
                    ExecuteSQL(InventarioConnectionString, sSQL)
                Case "I_Imagem"
                    sSQL = "CREATE TABLE [dbo].[" & NomeTabela & "] (PK_Imagem INT IDENTITY PRIMARY KEY, Imagem Image NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"
                    ExecuteSQL(InventarioConnectionString, sSQL)
            End Select
        Catch ex As Exception
            ' The only catch in the chain of steps. The message goes to the event log and to the
            ' list that FazActualizacoes returns, and the caller continues with its next
            ' statement.
            EscreveLogErro("Criar Tabela '" & NomeTabela & "'", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Matches base tables by name in any schema, because TABLE_SCHEMA is not filtered; views with
    ''' that name are ignored. Unlike VerificaExisteCampoTabela, errors from this query propagate.
    ''' </summary>
    Public Function VerificaExisteTabela(ByVal nomeTabela As String) As Boolean
        Dim sSQL As String = "SELECT * "
        sSQL &= "FROM INFORMATION_SCHEMA.TABLES "
        ' The name is compared as given, with quotes doubled. Whether case matters depends on the
        ' database's collation.
        sSQL &= "WHERE TABLE_TYPE = 'BASE TABLE' AND TABLE_NAME = '" & Replace(nomeTabela, "'", "''") & "' "
        sSQL &= "ORDER BY TABLE_TYPE "
        Dim ds As DataSet = GetDataSet(InventarioConnectionString, sSQL)
        Return (ds.Tables(0).Rows.Count > 0)
    End Function

    ''' <summary>
    ''' Looks up the column in INFORMATION_SCHEMA.COLUMNS by table and column name, in any schema.
    ''' </summary>
    Public Function VerificaExisteCampoTabela(ByVal nomeTabela As String, ByVal Campo As String) As Boolean
        Dim sSQL As String = "SELECT * "
        sSQL &= "FROM INFORMATION_SCHEMA.COLUMNS "
        sSQL &= "WHERE (TABLE_NAME = '" & Replace(nomeTabela, "'", "''") & "') AND (COLUMN_NAME = '" & Replace(Campo, "'", "''") & "') "
        Try
            Dim ds As DataSet = GetDataSet(InventarioConnectionString, sSQL)
            Return (ds.Tables(0).Rows.Count > 0)
        Catch ex As Exception
            ' A failed query counts as the column existing, so callers skip their ALTER TABLE
            ' rather than run it blind.
            Return True
        End Try
    End Function

#Region " Processamento Erros "

    ' lista de erros das actualizações feitas pelo serviço local
    Private Shared ListaErrosActualizacaoWeb As New List(Of String)

    ' constroi mensagem
    Private Sub EscreveLogErro(ByVal Tipo As String, ByVal Erro As String)
        ' The event-log text is a single line joined with " // ". Now is read separately for each
        ' of the two texts.
        Dim mensagemEventLog As String = CStr(Now) & " // " & Tipo & " // " & Erro
        ' The list text puts a blank line between the heading and the message. It is added even
        ' when WriteToEventLog fails, because that call's Boolean result is not checked.
        Dim mensagemLista As String = CStr(Now) & " » CIBE - " & Tipo & vbCrLf & vbCrLf & Erro

        ' mete mensagem no log do windows
        WriteToEventLog(mensagemEventLog, "CIBE")

        ' Adiciona mensagem à lista de erros actualizações do serviço local
        ListaErrosActualizacaoWeb.Add(mensagemLista)

    End Sub

    ''' <summary>
    ''' Returns False instead of throwing on any failure, for example when registering a new source
    ''' needs rights the process lacks. The entry is written with EventType, which defaults to
    ''' Error.
    ''' </summary>
    Public Function WriteToEventLog(ByVal Entry As String, _
                           Optional ByVal AppName As String = _
                                        "VB.NET Application", _
                           Optional ByVal EventType As EventLogEntryType = EventLogEntryType.Error, _
                           Optional ByVal LogName As String = "Application") As Boolean
        '*** Register as an application that can write to 
        '*** the event log (NOTE: Admin right required)
        Dim oLog As New EventLog

        '*** An EventLog instance is created and 
        '*** if it doesn't exist a new one is created
        Try
            ' Source registration binds the source to LogName. An already registered source keeps
            ' the log it was first bound to, so LogName matters only on first registration.
            If Not EventLog.SourceExists(AppName) Then
                EventLog.CreateEventSource(AppName, LogName)
            End If

            ' The source must be set before WriteEntry, which rejects an EventLog with no source.
            oLog.Source = AppName
            '*** Write an informational entry to the event log   
            oLog.WriteEntry(Entry, EventType)
            Return True
        Catch
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Runs the whole query text as one batch on a connection opened only for this call. No
    ''' transaction is used, so statements that finished before a failure stay applied. Errors
    ''' propagate to the caller.
    ''' </summary>
    Public Sub ExecuteSQL(ByVal connectionString As String, ByVal query As String)
        Dim con As New SqlConnection(connectionString)
        Dim cmd As New SqlCommand(query, con)
        ' Several steps send many statements in one string; ExecuteNonQuery runs them in order on
        ' this single connection, so session settings such as IDENTITY_INSERT last for the whole
        ' batch.
        con.Open()
        cmd.ExecuteNonQuery()
        con.Close()
    End Sub

    ' return the contents of the supplied database table
    Public Function GetDataSet(ByVal connectionString As String, ByVal query As String) As DataSet

        ' create the dataset
        Dim ds As New DataSet

        ' create the data adapter based on the supplied query
        Dim da As New SqlDataAdapter(query, connectionString)

        ' fill the dataset
        da.Fill(ds)

        ' and return it
        Return ds

    End Function
#End Region


End Class

End Namespace
