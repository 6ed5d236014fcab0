' Carries one submenu's permissions for one named profile: four independent flags plus the menu
' identity used to match saved entries. Three read-only properties derive visibility, full access
' and write access from those flags.
Namespace AcessoMenusAlunos
Public Class configuracaodeAcesso
    Public Sub New(idsubmenu As Integer, descsubmenu As String, fkmenupai As Integer, descmenupai As String, nomeperfil As String, pcriar As Boolean, peditar As Boolean, papagar As Boolean, soleitura As Boolean, codigosubmenu As String)
        Me.IdSubMenu = idsubmenu
        Me.DescSubMenu = descsubmenu
        Me.FkMenuPai = fkmenupai
        Me.DescMenuPai = descmenupai
        Me.NomePerfil = nomeperfil
        Me.PCriar = pcriar
        Me.PEditar = peditar
        Me.PApagar = papagar
        Me.SoLeitura = soleitura
        Me.CodigoMenuSub = codigosubmenu
    End Sub


    Public Property IdSubMenu As Integer
    Public Property DescSubMenu As String
    Public Property FkMenuPai As Integer
    Public Property DescMenuPai As String
    Public Property NomePerfil As String

    Public Property PCriar As Boolean
    Public Property PEditar As Boolean
    Public Property PApagar As Boolean
    Public Property SoLeitura As Boolean
    Public Property CodigoMenuSub As String


    ''' <summary>
    ''' Shown whenever any flag is set, including read-only alone.
    ''' </summary>
    Public ReadOnly Property Visivel() As Boolean
        Get
            Return Me.PCriar OrElse Me.PApagar OrElse Me.PEditar OrElse Me.SoLeitura
        End Get
    End Property
    ''' <summary>
    ''' Needs create, edit and delete together; SoLeitura plays no part.
    ''' </summary>
    Public ReadOnly Property AcessoTotal() As Boolean
        Get
            Return Me.PApagar AndAlso Me.PEditar AndAlso Me.PCriar
        End Get
    End Property
    ''' <summary>
    ''' True when create or edit is allowed; delete alone does not count.
    ''' </summary>
    Public ReadOnly Property Gravar() As Boolean
        Get
            Return Me.PEditar OrElse Me.PCriar
        End Get
    End Property

End Class
End Namespace
