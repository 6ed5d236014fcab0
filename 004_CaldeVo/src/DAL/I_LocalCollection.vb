Imports SubSonic

Namespace DAL

''' <summary>
''' Strongly-typed collection for the I_Local class.
''' </summary>
<System.Serializable()>
Public Class I_LocalCollection
    Inherits ActiveList(Of I_Local, I_LocalCollection)

#Region "Custom Collection Operations"

    ''' <summary>
    ''' This function will apply the concept of search where clauses against the entire contect of the collection.
    ''' It's a "one push" way of doing filters.
    ''' </summary>
    ''' <returns></returns>
    Public Function Filter() As I_LocalCollection

        'alright. Loop through the list and, if it doesn't fit the where
        'clause, nix it

        For x As Int32 = Count - 1 To 0 Step -1
            ' The loop walks backwards, so removing an item does not shift the indexes still to be
            ' visited.
            Dim rec As I_Local = Me(x)
            For Each w As Where In wheres
                'check the where
                '################NOTE#################
                'most of this just inside here down to the property reads should 
                'probably be pushed out to the data class. It is just here for instructional
                'purposes though.
                Dim shouldRemove As Boolean = False
                ' The where clause's column name must match a property name of I_Local.
                Dim prop As System.Reflection.PropertyInfo = rec.[GetType]().GetProperty(w.ColumnName)
                If prop.CanRead Then

                    Dim propVal As Object = prop.GetValue(rec, Nothing)

                    Select Case w.Comparison
                        ' Comparisons other than Equals never remove a record.
                        Case Comparison.Equals
                            ' Here shouldRemove marks a record to drop: it is set when the value
                            ' differs, so only equal records are kept.
                            If Not Object.Equals(propVal, w.ParameterValue) Then
                                shouldRemove = True
                            End If

                    End Select
                End If

                If shouldRemove Then
                    Remove(rec)
                    ' One failing clause is enough, so the remaining clauses are skipped.
                    Exit For
                End If

            Next

        Next
        Return Me
    End Function

#End Region

End Class

End Namespace
