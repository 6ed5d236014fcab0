' Keeps a typed list of I_Edificio records and can prune it in memory. Filter finds each item's
' property by reflection from each Where column name and drops the item when the value differs
' from the condition's value.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic
Imports System.Data
Imports System.Xml.Serialization

Namespace DAL

	''' <summary>
	''' Strongly-typed collection for the I_Edificio class.
	''' </summary>
    <Serializable()> _
	Public Class I_EdificioCollection
		Inherits ActiveList(Of I_Edificio, I_EdificioCollection)
        ''' <summary>
        ''' Filters in place and returns the same collection. Only Comparison.Equals conditions
        ''' remove items; items under any other comparison are kept.
        ''' </summary>
        Public Function Filter() As I_EdificioCollection
            ' Walks from the last index down, so removing an item does not shift the items still
            ' to be visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_Edificio = Me(i)

                    For Each w As Where In wheres

                        Dim remove As Boolean = False

                        Dim property_info As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)

                        If property_info.CanRead Then

                            Dim val As System.Object = property_info.GetValue(item, Nothing)

                            Select Case w.Comparison

                                Case Comparison.Equals
                                If Not (System.Object.[Equals](val, w.ParameterValue)) Then
                                    remove = True
                                End If
                                Exit Select

                            End Select

                        End If

                        ' An item is removed on its first failed condition, and Exit For skips its
                        ' remaining conditions.
                        If remove Then
                            Me.Remove(item)
                            Exit For
                        End If
                    Next
            Next
            Return Me
        End Function

	End Class

End Namespace
