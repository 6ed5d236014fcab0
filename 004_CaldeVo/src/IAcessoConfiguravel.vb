''' <summary>
''' Gives a configurable item its MenusAcesso group and a descriptive name; each of the two groups
''' carries a display description.
''' </summary>
Public Interface IAcessoConfiguravel
    ReadOnly Property Grupo As MenusAcesso
    ReadOnly Property NomeDescritivo As String
End Interface


Public Enum MenusAcesso
    <ComponentModel.Description("Menu Cadastro")> Cadastro
    <ComponentModel.Description("Menu Diversos")> Diversos
End Enum
