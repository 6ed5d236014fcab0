' Applies a set of versioned changes to the inventory database. Each class implements IUpdateBD by
' reporting its target database, a version string and a creation timestamp, and exposes Run, which
' hands the school key to the inherited MotherRun. The work of each class sits in its ChildRun
' override: rewriting classification designations and codes, adding label configuration columns
' and filling them, copying the school's NIF from the core database, and inserting missing
' activity rows. The classes share no state with each other, and each keeps its own LogVersao
' text, where present, for the audit columns. None of the ChildRun bodies here read the school key
' they receive.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports MilaLia.Core.SQL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

''' <summary>
''' Corrects designations in I_ClassificacaoInventario and moves a few rows to new Bem codes, using
''' fixed UPDATE statements with no parameters.
''' </summary>
Friend Class InventoryClassificationFix2015003
    Inherits CIBEHelper
    Implements IUpdateBD


    ''' <summary>
    ''' Names the inventory database as the target; every statement in this class is also sent
    ''' explicitly to BdItem.Inventario, so the two agree.
    ''' </summary>
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property

    ''' <summary>
    ''' The label "2015.003" identifies this update; the other classes return their own labels of
    ''' the same form.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2015.003"
    End Function
    ''' <summary>
    ''' Constant creation timestamp required by IUpdateBD; it is the same on every read.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 5, 14, 10, 30, 0)
        End Get
    End Property

    ''' <summary>
    ''' Entry point required by IUpdateBD. It does no work itself and passes the school key to the
    ''' inherited MotherRun; no class here calls ChildRun directly, so the changes below run only if
    ''' the inherited code invokes it.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
    ''' <summary>
    ''' Holds this update's work; the school key is ignored and the classification fix runs
    ''' unconditionally.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        AtualizaClasssificacoesErradas()
    End Sub

    ''' <summary>
    ''' Runs fixed UPDATE statements one after another, each matching rows by exact Classe, Tipo and
    ''' Bem codes stored as strings and stamping ModifiedOn and ModifiedBy. A statement whose codes
    ''' match no row changes nothing. Rerunning rewrites the same designations and only refreshes
    ''' ModifiedOn. Nothing here catches exceptions, so a failing statement ends the method and the
    ''' ones after it do not run.
    ''' </summary>
    Public Sub AtualizaClasssificacoesErradas()
        Dim q As String
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Paquímetros', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='104' AND Tipo='02' AND Bem='07'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Rádioteodolitos', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='104' AND Tipo='05' AND Bem='20'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Tonómetro', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='105' AND Tipo='01' AND Bem='40'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Oboés', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='106' AND Tipo='04' AND Bem='41'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        ' Moves the row coded 107/03/08 to Bem '99' and rewrites Classificacao to match: '107' &
        ' '03' & '99' gives '1070399'. After the first run the WHERE no longer finds Bem '08', so
        ' a rerun does nothing.
        q = "UPDATE I_ClassificacaoInventario SET Bem='99',Classificacao='1070399', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='107' AND Tipo='03' AND Bem='08'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Plataformas', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='108' AND Tipo='01' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        ' Same move for 108/06/02: '108' & '06' & '99' gives '1080699'.
        q = "UPDATE I_ClassificacaoInventario SET Bem='99',Classificacao='1080699', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='108' AND Tipo='06' AND Bem='02'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Formação de folha de papel', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='110' AND Tipo='07' AND Bem='04'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Máquinas para fabrico de explosivos e outros produtos químicos', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='110' AND Tipo='10' AND Bem='04'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Máquinas para refinação de petróleo', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='110' AND Tipo='10' AND Bem='05'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Máquinas e aparelhos de uso especifico sujeitos a ambiente corrosivo', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='110' AND Tipo='10' AND Bem='06'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        ' Targets the row of Classe 110, Tipo 16 with an empty Bem, and the LIKE guard limits it
        ' to a designation starting with 'Máquinas'. The new text 'Máquinas-ferramentas:' still
        ' matches, so a rerun hits the same row.
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Máquinas-ferramentas:', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='110' AND Tipo='16' AND Bem='' AND Designacao LIKE 'Máquinas%'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Gruas e paus de carga', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='110' AND Tipo='20' AND Bem='06'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Corta-forragens', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='110' AND Tipo='21' AND Bem='07'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Máquinas alternativas a vapor', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='110' AND Tipo='24' AND Bem='01'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Motores para fins industriais e similares', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='110' AND Tipo='24' AND Bem='02'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Salva-vidas', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='112' AND Tipo='02' AND Bem='06'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Calçado', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='113' AND Tipo='04' AND Bem='01'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Vestuário', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='113' AND Tipo='04' AND Bem='02'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        ' Fills an empty Bem with '01' for Classe 113, Tipo 05 and sets a new seven-character
        ' Classificacao. Once Bem is '01', the WHERE Bem='' no longer matches, so this statement
        ' runs only once in effect.
        q = "UPDATE I_ClassificacaoInventario SET Bem='01',Classificacao='1030501', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='113' AND Tipo='05' AND Bem=''"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Aparelhos de verificação', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='115' AND Tipo='06' AND Bem='01'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Transportadora aérea com ou sem motor', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='116' AND Tipo='01' AND Bem='40'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        ' From here on, the statements set range labels on the Bem rows of Classe 201 to 204, one
        ' statement per Classe, Tipo and Bem combination. The labels are literal text, so the 'a'
        ' and 'até' variants are stored exactly as written.
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 1301 até 1600', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='201' AND Tipo='01' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 1601 até 1800', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='201' AND Tipo='01' AND Bem='04'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 1801 a 2000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='201' AND Tipo='01' AND Bem='05'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 a 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='201' AND Tipo='02' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 a 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='201' AND Tipo='03' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 a 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='201' AND Tipo='04' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='201' AND Tipo='06' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='201' AND Tipo='07' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Mais de 51 até 250', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='201' AND Tipo='08' AND Bem='02'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 251 a 750', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='201' AND Tipo='08' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='202' AND Tipo='01' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='202' AND Tipo='02' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='202' AND Tipo='03' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='202' AND Tipo='04' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='202' AND Tipo='05' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='202' AND Tipo='06' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='202' AND Tipo='07' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 1301 até 1600', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='203' AND Tipo='01' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 1601 até 1800', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='203' AND Tipo='01' AND Bem='04'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 1801 a 2000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='203' AND Tipo='01' AND Bem='05'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='203' AND Tipo='02' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='203' AND Tipo='03' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='203' AND Tipo='04' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='203' AND Tipo='05' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='203' AND Tipo='06' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='203' AND Tipo='07' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Mais de 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='203' AND Tipo='07' AND Bem='04'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='Sem cilindrada', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='203' AND Tipo='07' AND Bem='05'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 1301 até 1600', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='204' AND Tipo='01' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 1601 até 1800', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='204' AND Tipo='01' AND Bem='04'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 1801 a 2000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='204' AND Tipo='01' AND Bem='05'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='204' AND Tipo='02' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='204' AND Tipo='03' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='204' AND Tipo='04' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='204' AND Tipo='05' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='204' AND Tipo='06' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 2001 até 3000', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='204' AND Tipo='07' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
        q = "UPDATE I_ClassificacaoInventario SET Designacao='De 251 até 750', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='204' AND Tipo='08' AND Bem='03'"
        X(MilaLia.Core.Shared.BdItem.Inventario, q, EmptyParam)
    End Sub
End Class


''' <summary>
''' Adds TamanhoLetraPt to I_ConfigEtiquetas and sets it on every label configuration row.
''' </summary>
Friend Class LabelFontSizeUpdate2015028
    Inherits CIBEHelper
    Implements IUpdateBD


    ''' <summary>
    ''' Audit text written to ModifiedBy by this class's UPDATE.
    ''' </summary>
    Private LogVersao As String = "Atualizacao 2015.028"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.028"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2021, 5, 19, 18, 0, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The arguments are column name, table, SQL type and a fourth value left as Nothing here.
        ' The UPDATE below writes TamanhoLetraPt, so the column must exist once this call returns.
        CriaCampo("TamanhoLetraPt", "I_ConfigEtiquetas", "FLOAT", Nothing)

        ' Any exception from the UPDATE is caught and discarded, so the method returns normally
        ' even when no row was set.
        Try
            ' There is no WHERE clause, so every row gets 5.67, and each rerun resets any value
            ' changed since. ModifiedBy is built by concatenating LogVersao into a quoted literal,
            ' which works because that text contains no single quote.
            X(MilaLia.Core.Shared.BdItem.Inventario, "UPDATE I_ConfigEtiquetas SET TamanhoLetraPt=5.67, ModifiedOn=GETDATE(), ModifiedBy='" & LogVersao & "'", EmptyParam)
        Catch ex As Exception

        End Try

    End Sub
End Class

''' <summary>
''' Adds a NIF column to I_Configuracao and copies the school's NIF from d_escola in the core
''' database into it.
''' </summary>
Friend Class CompanyNifUpdate2015027
    Inherits CIBEHelper
    Implements IUpdateBD


    Private LogVersao As String = "Atualizacao 2015.027"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.027"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2020, 3, 24, 15, 25, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The column is added as VARCHAR(15), with Nothing as the fourth argument; the UPDATE
        ' below depends on it existing.
        CriaCampo("NIF", "I_Configuracao", "VARCHAR(15)", Nothing)

        ' Failures in the read or the write are swallowed by the empty Catch, so the method
        ' returns normally either way.
        Try
            Dim q = "select NIF from d_escola"
            ' Reads from BdItem.Core, not the inventory database this class reports, so the copy
            ' crosses databases.
            Dim dt = MilaLia.Core.SQL.Q(MilaLia.Core.Shared.BdItem.Core, q, EmptyParam)
            ' With no school row there is nothing to copy, and the column keeps whatever it
            ' already held.
            If (dt.Rows.Count = 0) Then
                Return
            End If

            ' Only the first row is used. The query has no ORDER BY, so if d_escola holds several
            ' rows, the database decides which NIF is taken. An empty string is passed as the
            ' default value to Try.
            Dim nif = dt.Rows(0).Try(Of String)("NIF", "")
            ' The NIF travels as the @nif parameter, and with no WHERE clause every I_Configuracao
            ' row receives the same value.
            X(MilaLia.Core.Shared.BdItem.Inventario, "UPDATE I_Configuracao SET NIF=@nif ", Parameter("nif", nif))
        Catch ex As Exception

        End Try

    End Sub
End Class

''' <summary>
''' Adds a MostrarLocal BIT column to I_ConfigEtiquetas, passing "1" as the fourth CriaCampo
''' argument.
''' </summary>
Friend Class LabelLocalVisibilityUpdate2015037
    Inherits CIBEHelper
    Implements IUpdateBD


    Private LogVersao As String = "Atualizacao 2015.037"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.037"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2025, 6, 24, 11, 50, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' No UPDATE follows, so existing rows get only what CriaCampo itself gives them.
        CriaCampo("MostrarLocal", "I_ConfigEtiquetas", "BIT", "1")
    End Sub
End Class

''' <summary>
''' Adds two label configuration columns: an IMAGE column for a logo and a FLOAT for horizontal
''' spacing.
''' </summary>
Friend Class LabelLogoSpacingUpdate2015036
    Inherits CIBEHelper
    Implements IUpdateBD


    Private LogVersao As String = "Atualizacao 2015.036"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.036"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2025, 5, 13, 11, 50, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Nothing is passed as the fourth argument for the image column, while the spacing column
        ' gets "0". The two calls are independent, so their order does not matter.
        CriaCampo("Logotipo", "I_ConfigEtiquetas", "IMAGE", Nothing)
        CriaCampo("EspacamentoHorizontal", "I_ConfigEtiquetas", "FLOAT", "0")
    End Sub
End Class

''' <summary>
''' Makes sure each of a fixed set of activity numbers has a row in I_Actividade, inserting only the
''' missing ones.
''' </summary>
Friend Class ActivityRecordsUpdate2015035
    Inherits CIBEHelper
    Implements IUpdateBD


    Private LogVersao As String = "Atualizacao 2015.035"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.035"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2025, 2, 25, 11, 25, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The fourteen activity numbers to guarantee. Adding one here is enough, since the loop
        ' below checks each number before inserting.
        Dim lstAtividades As New List(Of Integer)

        lstAtividades.Add(509)
        lstAtividades.Add(510)
        lstAtividades.Add(511)
        lstAtividades.Add(514)
        lstAtividades.Add(515)
        lstAtividades.Add(517)
        lstAtividades.Add(518)
        lstAtividades.Add(519)
        lstAtividades.Add(957)
        lstAtividades.Add(11767)
        lstAtividades.Add(13200)
        lstAtividades.Add(14292)
        lstAtividades.Add(15187)
        lstAtividades.Add(16024)

        ' Each number is handled on its own, so an existing row for one number does not stop the
        ' others from being inserted. LogVersao becomes CreatedBy and ModifiedBy.
        For Each atividade In lstAtividades
            CriarRegistoTabelaAtividade(atividade, LogVersao)
        Next

    End Sub
    ''' <summary>
    ''' Looks up the primary key for an activity number, returning 0 when no row has that Actividade
    ''' value.
    ''' </summary>
    Private Function GetPkNumAtividade(numAtividade As Integer) As Integer
        ' TOP 1 keeps duplicates from mattering: any match is enough to count the number as
        ' present.
        Dim query = "SELECT TOP 1 Pk_Actividades FROM I_Actividade WHERE Actividade=@ativ"
        Dim dtAct = Q(MilaLia.Core.Shared.BdItem.Inventario, query, Parameter("ativ", numAtividade))
        If (dtAct.Rows.Count = 0) Then
            Return 0
        End If

        ' Try gets 0 as its default, matching the not-found result above.
        Return dtAct.Rows(0).Try("Pk_Actividades", 0)
    End Function
    ''' <summary>
    ''' Inserts an activity row unless one already exists. For example, if a row with Actividade 509
    ''' exists, GetPkNumAtividade returns its key, the check below sees a value above 0 and nothing
    ''' is inserted. If none exists, it returns 0 and one row is inserted with CreatedBy and
    ''' ModifiedBy set to utilizadorLOG.
    ''' </summary>
    Private Sub CriarRegistoTabelaAtividade(numAtividade As Integer, utilizadorLOG As String)
        Dim pkAtividade = GetPkNumAtividade(numAtividade)
        ' Any key above 0 counts as present and a 0 from the lookup means absent, so this test
        ' relies on stored keys being positive.
        If (pkAtividade > 0) Then
            'Nada para fazer, já existe
            Return
        End If

        ' Only Actividade and the audit columns are given, so Pk_Actividades and any other columns
        ' get their values from the table definition.
        Dim qInsertAtividade = "INSERT INTO I_Actividade (Actividade, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (@ativ, GETDATE(), @ut, GETDATE(), @ut)"
        X(MilaLia.Core.Shared.BdItem.Inventario, qInsertAtividade, Parameter("ativ", numAtividade), Parameter("ut", utilizadorLOG))

    End Sub
End Class
