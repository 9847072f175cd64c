Imports System.Runtime.CompilerServices
Imports vFC.My.Resources
Module RandomExtensions
    <Extension()>
    Public Sub Shuffle(Of T)(rng As Random, array As T())
        Dim n As Integer = array.Length
        While n > 1
            ' Picks k from 0 to n-1, which includes the slot about to be filled, so an element may
            ' stay where it is.
            Dim k As Integer = rng.Next(n)
            ' After this, n is the last unshuffled index, and it is swapped with k.
            n -= 1
            Dim temp As T = array(n)
            array(n) = array(k)
            array(k) = temp
        End While
    End Sub
End Module
