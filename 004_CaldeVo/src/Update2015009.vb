' Makes sure I_Activity holds an activity with code '190', inserting it with both timestamps from
' GETDATE() and one fixed label as creator and modifier.
Imports MilaLia.Core
Imports MilaLia.Core.SQL

Friend Class Update2015009
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As [Shared].BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.009"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 10, 14, 9, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sql As String = "SELECT Actividade FROM I_Actividade WHERE Actividade='190'"
        Dim dt As DataTable = Q([Shared].BdItem.Inventario, sql, EmptyParam)
        ' The SELECT guard makes the step repeatable: on a later run the row is found and no
        ' duplicate is inserted.
        If dt.Rows.Count = 0 Then
            sql = "INSERT INTO I_Actividade (Actividade,CreatedOn,ModifiedOn,CreatedBy,ModifiedBy) "
            sql &= "VALUES('190',GETDATE(),GETDATE(),'Atualização Inovar','Atualização Inovar') "

            X([Shared].BdItem.Inventario, sql, EmptyParam)
        End If
    End Sub

End Class
