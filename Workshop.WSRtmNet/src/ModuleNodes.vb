Class NodeState
   Public IndexNr As Integer
   Public Von As Integer
   Public Bis As Integer
   Public Valid As Boolean

End Class



Class DB_MNode
   Public Sign As String = "WS"
   Public Version As Short
   Public Root As Integer
   Public Free As Integer
   Public Eof As Integer
End Class

Class DB_INode
   Public NumKeys As Integer
   ''' <summary>
   ''' Upper bound BTREE_M gives 41 entries, 0 to 40. Each is created in New, so none is Nothing.
   ''' </summary>
   Public Keys(BTREE_M) As DB_IKey
   Public Rest1 As Long
   Public Rest2 As Long

   Public Sub New()
      Dim i As Integer

      For i = 0 To BTREE_M
         Keys(i) = New DB_IKey()
      Next i
   End Sub

   ''' <summary>
   ''' The fields add up to this size: NumKeys 4 + 41 keys of three Integers (492) + Rest1 8 +
   ''' Rest2 8 = 512 bytes.
   ''' </summary>
   Public Shared ReadOnly Property Length() As Integer
      Get
         Length = 512
      End Get
   End Property

   ''' <summary>
   ''' A copy with its own key array, where the index code needs a node as a value (split, merge,
   ''' node cache).
   ''' </summary>
   Public Function Copy() As DB_INode
      Dim N As DB_INode = DirectCast(MemberwiseClone(), DB_INode)
      N.Keys = DirectCast(Keys.Clone(), DB_IKey())
      Return N
   End Function
End Class

''' <summary>
''' A key is a value, as the index code copies keys by assignment (Keys(j) = Keys(j - 1)).
''' </summary>
Structure DB_IKey
   Public Block As Integer
   Public Count As Integer
   Public RecNo As Integer
End Structure
