Public Class MoveRock

    ''' <summary>
    ''' The position array must hold rocks 0 to 10, because rock 0 is spaced against rock 10.
    ''' </summary>
    Sub Move(ByRef position() As Point, ByVal index As Integer)

        'if a rock gets too low just reset it position and choose a new random location for it
        If position(index).Y >= 843 Then
            Dim rockReset As Random = New Random
            Dim comparisonIndex As Integer

            position(index).Y = -100
            If index <> 0 Then
                comparisonIndex = index - 1
            Else
                comparisonIndex = 10
            End If

            Do
                position(index).X = rockReset.Next(0, 925)
            Loop Until Math.Abs(position(index).X - (position(comparisonIndex).X)) >= 100
        Else
            position(index).Y += 4
        End If
    End Sub
End Class
