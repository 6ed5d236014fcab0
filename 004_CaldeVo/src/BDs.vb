' Holds SQL column type names and a switch for a database-level trigger that rolls back any DROP
' TABLE. Each DataType member carries its SQL text in a Description attribute, so callers can pass
' the enum instead of a literal. setTableAllowed(True) creates the trigger if it is missing and
' then disables it, which lets tables be dropped. setTableAllowed(False) enables it again.
' BDsUpdater exposes these two calls as PrepareUpdates and CloseUpdates.
Imports System.ComponentModel

Friend Class BDs

    ''' <summary>
    ''' The sys.triggers lookup, the create statement and the enable and disable statements all use
    ''' this one name, spliced into the DDL inside square brackets.
    ''' </summary>
    Private Shared _TrigName As String = "Trig_PDT"

    Public Enum DataType
        <System.ComponentModel.Description("INT")> INT
        <System.ComponentModel.Description("FLOAT")> FLOAT
        <System.ComponentModel.Description("BIT")> BIT
        <System.ComponentModel.Description("IMAGE")> IMAGE
        <System.ComponentModel.Description("TEXT")> TEXT
        <System.ComponentModel.Description("VARCHAR(MAX)")> VARCHAR_MAX
        <System.ComponentModel.Description("VARCHAR(10)")> VARCHAR_10
        <System.ComponentModel.Description("VARCHAR(50)")> VARCHAR_50
        <System.ComponentModel.Description("VARCHAR(255)")> VARCHAR_255
        <System.ComponentModel.Description("VARCHAR(8000)")> VARCHAR_8000
        <System.ComponentModel.Description("DATETIME")> DATETIME
    End Enum


    Public Shared Sub setTableAllowed(ByVal state As Boolean, ByVal BD As MilaLia.Core.Shared.BdItem)
        Dim SQL As String

        If state Then

            SQL = "SELECT OBJECT_ID FROM sys.triggers WHERE name = @nome"
            ' The trigger is created only when its name is absent, so repeated calls with True
            ' don't fail on an existing trigger.
            If MilaLia.Core.SQL.Q(BD, SQL, MilaLia.Core.SQL.Parameter("nome", BDs._TrigName)).Rows.Count = 0 Then
                SQL = "create trigger [" & BDs._TrigName & "] on database " & vbCrLf
                SQL &= "for drop_table " & vbCrLf
                SQL &= "as " & vbCrLf
                SQL &= vbTab & "RAISERROR ('Dropping of tables has been disabled on this server.', 16, 1); " & vbCrLf
                SQL &= vbTab & "rollback;"
                ' The DDL takes no parameters, so only the single EmptyParam placeholder is passed
                ' to X_NoTrans.
                MilaLia.Core.SQL.X_NoTrans(BD, SQL, 600, New System.Data.SqlClient.SqlParameter() {MilaLia.Core.SQL.EmptyParam})
            End If
            ''DISABLE
            SQL = "disable trigger [" & BDs._TrigName & "] on database "
            MilaLia.Core.SQL.X_NoTrans(BD, SQL, 600, New System.Data.SqlClient.SqlParameter() {MilaLia.Core.SQL.EmptyParam})
        Else
            ''ENABLE
            SQL = "enable trigger [" & BDs._TrigName & "] on database "
            MilaLia.Core.SQL.X_NoTrans(BD, SQL, 600, New System.Data.SqlClient.SqlParameter() {MilaLia.Core.SQL.EmptyParam})
        End If
    End Sub

End Class
