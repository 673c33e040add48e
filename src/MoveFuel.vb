''' <summary>
''' Steps a fuel container across the screen one pixel per call, using the caller's position,
''' direction and hidden flag, passed by reference, as its only state. Once the container passes the
''' far edge it is flagged hidden. The next call respawns it just outside a randomly chosen edge
''' with a matching direction, without moving it on that call.
''' </summary>
Public Class MoveFuel

    Sub Move(ByRef position As Point, ByRef direction As Char, ByRef hidden As Boolean)
        ' move fuel container around, change fuel on screen
        If hidden = True Then
            Dim newLocation As Random = New Random
            Dim result As Integer

            hidden = False
            ' Next(0, 3) returns 0, 1 or 2, so exactly one of the three respawn branches runs.
            result = newLocation.Next(0, 3)
            If result = 0 Then
                direction = "r"
                position.X = -20
                position.Y = newLocation.Next(0, 749)
            ElseIf result = 1 Then
                direction = "l"
                position.X = 1044
                position.Y = newLocation.Next(0, 749)
            ElseIf result = 2 Then
                direction = "d"
                position.Y = -20
                position.X = newLocation.Next(0, 1005)
            End If
        ElseIf direction = "r" Then
            If position.X < 1024 Then
                'move right
                position.X += 1
            Else
                'off screen, start over
                hidden = True
            End If
        ElseIf direction = "l" Then
            If position.X > -20 Then
                'move left
                position.X -= 1
            Else
                hidden = True
            End If
        ElseIf direction = "d" Then
            If position.Y < 788 Then
                'move down
                position.Y += 1
            Else
                hidden = True
            End If
        End If

    End Sub
End Class
