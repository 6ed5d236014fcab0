' Holds a single integer field inside the DAL namespace, with no other members.
Namespace DAL
    Public Structure Views
        Dim x As Integer
    End Structure
End Namespace
