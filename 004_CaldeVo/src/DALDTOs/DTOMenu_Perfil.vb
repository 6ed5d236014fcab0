' Carries one submenu row tied to a parent menu and a profile, with two access flags and a code,
' all set at once by the constructor and exposed through plain read-write properties.
' VisibilidadeSubControlo combines the two flags into one visibility answer, so callers do not
' need to read both flags.
Namespace DALDTOs
Public Class DTOMenu_Perfil
    Private _IdSubMenu As Int32
    Private _DescSubMenu As String
    Private _FkMenuPai As Int32
    Private _DescMenuPai As String
    Private _FkPerfil As Int32
    ''' <summary>
    ''' Together with _SoLeitura this flag decides VisibilidadeSubControlo, and either one alone is
    ''' enough.
    ''' </summary>
    Private _AcessoTotal As Boolean
    Private _SoLeitura As Boolean
    Private _CodigoMenuSub As String

    Public Property IdSubMenu() As Int32
        Get
            Return _IdSubMenu
        End Get
        Set(ByVal Value As Int32)
            _IdSubMenu = Value
        End Set
    End Property
    Public Property DescSubMenu() As String
        Get
            Return _DescSubMenu
        End Get
        Set(ByVal Value As String)
            _DescSubMenu = Value
        End Set
    End Property
    Public Property FkMenuPai() As Integer
        Get
            Return _FkMenuPai
        End Get
        Set(ByVal Value As Integer)
            _FkMenuPai = Value
        End Set
    End Property
    Public Property DescMenuPai() As String
        Get
            Return _DescMenuPai
        End Get
        Set(ByVal Value As String)
            _DescMenuPai = Value
        End Set
    End Property
    Public Property FkPerfil() As Integer
        Get
            Return _FkPerfil
        End Get
        Set(ByVal Value As Integer)
            _FkPerfil = Value
        End Set
    End Property
    Public Property AcessoTotal() As Boolean
        Get
            Return _AcessoTotal
        End Get
        Set(ByVal Value As Boolean)
            _AcessoTotal = Value
        End Set
    End Property
    Public Property SoLeitura() As Boolean
        Get
            Return _SoLeitura
        End Get
        Set(ByVal Value As Boolean)
            _SoLeitura = Value
        End Set
    End Property
    Public Property CodigoMenuSub() As String
        Get
            Return _CodigoMenuSub
        End Get
        Set(ByVal Value As String)
            _CodigoMenuSub = Value
        End Set
    End Property

    ''' <summary>
    ''' True when either flag is set: AcessoTotal False with SoLeitura True gives True, and only
    ''' both False gives False. It reads the fields, so values set through the properties are
    ''' reflected.
    ''' </summary>
    Public Function VisibilidadeSubControlo() As Boolean
        Return _AcessoTotal OrElse _SoLeitura
    End Function

    ''' <summary>
    ''' This is the only constructor, so the parameterless one no longer exists and every instance
    ''' must be built with all eight values in this positional order; the last argument,
    ''' codigosubmenu, goes into CodigoMenuSub.
    ''' </summary>
    Public Sub New(ByVal idsubmenu As Integer, ByVal descsubmenu As String, ByVal fkmenupai As Integer, ByVal descmenupai As String, ByVal fkperfil As Integer, ByVal acessototal As Boolean, ByVal soleitura As Boolean, ByVal codigosubmenu As String)
        _IdSubMenu = idsubmenu
        _DescSubMenu = descsubmenu
        _FkMenuPai = fkmenupai
        _DescMenuPai = descmenupai
        _FkPerfil = fkperfil
        _AcessoTotal = acessototal
        _SoLeitura = soleitura
        _CodigoMenuSub = codigosubmenu
    End Sub
End Class
End Namespace
