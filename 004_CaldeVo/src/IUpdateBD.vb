' Declares a database update with its creation time, target BdItem database and a Run taking
' pkEscola.
Imports MilaLia.Core.Shared

Public Interface IUpdateBD


    ReadOnly Property CreatedOn As DateTime
    ReadOnly Property Database As BdItem
    Sub Run(pkEscola As Integer)

End Interface
