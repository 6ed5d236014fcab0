' Public entry point that brings the requested databases up to date. Run first applies date-based
' legacy updates from DAL.ActualizacoesService. It then instantiates every concrete IUpdateBD type
' in the assembly, keeps those whose Database is in the requested list, and runs them oldest
' CreatedOn first. Finally it calls UpdateScripts on DAL.AnonimizadorBDs. Any failure stops the
' run, returns False and leaves a message in Erro. PrepareUpdates and CloseUpdates toggle the
' drop-table trigger and are separate calls.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions

Public Class BDsUpdater

    Private _Erro As String
    ReadOnly Property Erro As String
        Get
            Return _Erro
        End Get
    End Property
    Private _pkEscola As Integer
    Private _myBds() As [Shared].BdItem
    Public Sub New(pkEscola As Integer, bds() As [Shared].BdItem)
        _myBds = bds
        _pkEscola = pkEscola
    End Sub

    Public Function Run() As Boolean
        ' Erro is reset so that a successful run leaves it empty instead of holding a previous
        ' failure.
        _Erro = ""
        If Not RunOldUpdates() Then Return False

        Dim tOfType As Type = GetType(IUpdateBD)
        ' Every class in this assembly that implements IUpdateBD is picked up automatically, so
        ' adding an update means adding a class. Activator needs that class to have a
        ' parameterless constructor.
        Dim tList = (From x As Type In Reflection.Assembly.GetAssembly(tOfType).GetTypes
                                 Where tOfType.IsAssignableFrom(x) AndAlso Not x.IsInterface
                               Select x)

        Dim newUpdates As New List(Of IUpdateBD)
        
        For Each t In tList
            ' An instance is created only to read its Database. Updates for databases outside
            ' _myBds are dropped without running.
            Dim instance As IUpdateBD = Activator.CreateInstance(t)
            If _myBds.Contains(instance.Database) Then
                newUpdates.Add(instance)
            End If
        Next

        ' OrderBy is stable, so updates with equal CreatedOn values keep the order in which
        ' GetTypes returned them.
        For Each _upd In newUpdates.OrderBy(Function(x) x.CreatedOn)
            Try
                _upd.Run(_pkEscola)
            Catch ex As Exception
                ' The message joins the database description, the update's CreatedOn and the
                ' exception text with " - ". The remaining updates and the script refresh are
                ' skipped.
                _Erro = String.Join(" - ", Enums.GetDescription(_upd.Database), _upd.CreatedOn.To_ddmmyyyyhhmmss(), ex.Message)
                Return False
            End Try
        Next

        Dim anonimizadores As New DAL.AnonimizadorBDs(_myBds)
        anonimizadores.UpdateScripts()

        Return True
    End Function

    Private Function RunOldUpdates() As Boolean
        Dim erros As New List(Of String)

        Dim datas As New List(Of DateTime)

        Dim actualizacoes As DAL.ActualizacoesService = Nothing
        If _myBds.Contains([Shared].BdItem.Inventario) Then
            actualizacoes = New DAL.ActualizacoesService()
            datas.AddRange(actualizacoes.Datas)

            ' The check runs before any legacy update is applied. For example, 13 stored dates put
            ' the old-files message in Erro, and Run returns False.
            If datas.Count > 12 Then 'a versão não suporta mais esta quantidade de versões agora.
                Aux_VersaoAdicionadaNumFicheiroAntigo([Shared].BdItem.Inventario)
                Return False
            End If
        End If

        ' Distinct plus ascending order applies each date once, oldest first. When Inventario
        ' isn't requested, datas stays empty and the loop does nothing.
        For Each sDate In (From x In datas Distinct Order By x)
            If _myBds.Contains([Shared].BdItem.Inventario) Then
                ' Errors from every date are collected instead of stopping at the first one.
                erros.AddRange(actualizacoes.FazActualizacoes(_pkEscola, sDate))
            End If
        Next

        If erros.Count = 0 Then
            Return True
        Else
            ' With two errors A and B, Erro becomes " » A", then a blank line, then " » B".
            _Erro = " » " & String.Join(vbCrLf & vbCrLf & " » ", erros)
            Return False
        End If
    End Function

    Private Sub Aux_VersaoAdicionadaNumFicheiroAntigo(ByVal bd As [Shared].BdItem)
        _Erro = "Foram criadas versões nos ficheiros antigos: '" & Enums.GetDescription(bd) & "'"
    End Sub

    Public Sub PrepareUpdates(ByVal BD As [Shared].BdItem)
        BDs.setTableAllowed(True, BD)
    End Sub
    Public Sub CloseUpdates(ByVal BD As [Shared].BdItem)
        BDs.setTableAllowed(False, BD)
    End Sub

End Class
