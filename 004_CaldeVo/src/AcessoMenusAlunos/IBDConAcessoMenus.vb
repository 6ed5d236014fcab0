Namespace AcessoMenusAlunos
    ''' <summary>
    ''' Defines the menu-access contract: a profile map is built for an application name, then
    ''' passed with default and saved access lists to return a list of access entries.
    ''' </summary>
    Public Interface IBDConAcessoMenus

        ''' <summary>
        ''' dcperfis is the integer-to-profile-name map that ConstroiDCPerfis builds.
        ''' </summary>
        Function GetUtilizadoresEAcessosMenus(dcperfis As Dictionary(Of Integer, String), acessosPorDefeito As List(Of configuracaodeAcesso), acessosGuardados As List(Of configuracaodeAcesso)) As List(Of configuracaodeAcesso)
        ''' <summary>
        ''' Returns an access list from a profile name and the default access entries.
        ''' </summary>
        Function AddNovoPerfilALista(nomeperfil As String, acessosPorDefeito As List(Of configuracaodeAcesso)) As List(Of configuracaodeAcesso)
        Function ConstroiDCPerfis(nomeApp As String) As Dictionary(Of Integer, String)

    End Interface

End Namespace
