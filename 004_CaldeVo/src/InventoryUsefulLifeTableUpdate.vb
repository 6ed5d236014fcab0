Imports MilaLia.Core

''' <summary>
''' Schema step for the Inventario database that creates the I_InventarioVidaUtil table. Run hands
''' pkEscola to the base MotherRun, and ChildRun builds the column list.
''' </summary>
Friend Class InventoryUsefulLifeTableUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    Private LogVersao As String = "Atualizacao 2015.026"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.026"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 11, 5, 14, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
    ''' <summary>
    ''' pkEscola is not read. The only work is building the column map and making one CriaTabela
    ''' call.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Maps each column name to its SQL type for CriaTabela. Dictionary.Add throws on a
        ' repeated key, so each column name can appear only once.
        Dim campos As Generic.Dictionary(Of String, String)
        campos = New Generic.Dictionary(Of String, String)

        campos.Add("FkInventario", "INT")
        campos.Add("VidaUtil", "FLOAT")

        ' FkInventario and VidaUtil use the same types as the columns of those names in
        ' I_Amortizacao and I_ContaVidaUtil from 2015.025.
        CriaTabela("I_InventarioVidaUtil", campos)

    End Sub
    
End Class
