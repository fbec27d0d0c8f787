Option Strict Off
Option Explicit On
''' <summary>Answers about the experiment's item list, which is ordered by block.</summary>
Module Events
    ''' <summary>
    ''' Sets Anz to the number of items before the first item whose Block is FilterIndex or more:
    ''' the conditions of block 0 when FilterIndex is 1. Returns the error text, "" as nothing can fail.
    ''' </summary>
    Public Function OnFindBegin(ByVal FilterIndex As Integer, ByRef Anz As Integer) As String
        With FWintern.ItemList
            Anz = 0
            Do While Anz < .ItemCount AndAlso Val(.Item(Anz, "Block")) < FilterIndex
                Anz = Anz + 1
            Loop
        End With
        Return ""
    End Function
End Module
