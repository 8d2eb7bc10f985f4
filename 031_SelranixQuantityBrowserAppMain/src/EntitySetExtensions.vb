Imports System.Runtime.CompilerServices

Public Module EntitySetExtensions

   ''' <summary>
   ''' Retrieves the previous or next entity from the supplied collection, with respect of the selected entity, so that after its removal
   ''' the selected entity can be deleted.
   ''' </summary>
   ''' <remarks>It is typically used when an entity is deleted and an automatically choice of the new selected entity is desired</remarks>
   <Extension()> _
   Public Function GetNextOrPrevious(Of T As Class)(voCollection As IEnumerable(Of T), voEntity As T) As T
      ' Nothing is returned when the collection holds one item or fewer, since no neighbour is
      ' left to select.
      GetNextOrPrevious = Nothing
      If voCollection.Count > 1 Then
         Dim blnFound As Boolean = False
         Dim blnGetNext As Boolean = True

         ' Items are compared by reference. Until the entity is met, the result tracks the item
         ' just before it; the item right after it wins if one exists. If the entity is absent,
         ' the last item is returned.
         For Each loEntity As T In voCollection
            If blnFound = True Then
               Return loEntity
            End If
            If loEntity Is voEntity Then
               blnFound = True
               blnGetNext = False
            ElseIf blnGetNext = True Then
               GetNextOrPrevious = loEntity
            End If
         Next
      End If
   End Function

   <Extension()> _
   Public Function GetNextOrPrevious(Of T As Class)(voCollection As IEnumerable(Of T), voSelected As IEnumerable(Of T)) As T
      GetNextOrPrevious = Nothing
      ' The last selected item in collection order is the anchor; with no selected item in the
      ' collection, Nothing is returned.
      Dim loLast As T = voCollection.LastOrDefault(Function(y) voSelected.Contains(y))
      If Not loLast Is Nothing Then
         ' Other selected items are dropped, e.g. A,B,C,D,E with B,D selected leaves A,C,D,E
         ' and returns E; with B,E selected, D.
         Dim loTotal As IEnumerable(Of T) = voCollection.Except(voSelected.Except({loLast}))
         Dim blnFound As Boolean = False
         For Each loEntity As T In loTotal
            If blnFound = True Then
               Return loEntity
            End If
            If loEntity Is loLast Then
               blnFound = True
            Else
               GetNextOrPrevious = loEntity
            End If
         Next
      End If
   End Function


End Module
