' Stand-in for the core library's Shared namespace: the databases the parts name, and the apps.
Imports System.ComponentModel

Namespace MilaLia.Core.Shared

    ''' <summary>Each value names a connection string of the calling program's config.</summary>
    Public Enum BdItem
        <Description("Principal")> Main
        <Description("Inventário")> Inventario
        <Description("Esquema")> schema_prm
        <Description("Core")> Core
        <Description("CRE")> CRE
        <Description("CIBE")> Cibe
        <Description("Contabilidade")> Contabilidade
        <Description("Serviços Web")> Serwit
        <Description("Inventário Mais")> InvMais
    End Enum

    Public Enum AppItem
        CIBE = 1
    End Enum

End Namespace
