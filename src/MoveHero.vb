Public Class MoveHero

    ''' <summary>
    ''' speed(0) is horizontal and speed(1) is vertical, with negative meaning left or up. With no
    ''' fuel, arrow keys do nothing and gravity applies.
    ''' </summary>
    Sub Move(ByRef position As Point, ByRef speed() As Decimal, ByVal direction() As Char, ByVal fuel As Integer)

        'change x or y velocity based on direction of arrow button pressed
        'left
        If direction(0) = "l" And fuel > 0 Then
            ' The limit is checked before adding, so -6.0 can still become -6.2.
            If speed(0) >= -6 Then
                speed(0) -= 0.2
            End If
        ElseIf direction(0) = "r" And fuel > 0 Then
            'right
            If speed(0) <= 6 Then
                speed(0) += 0.2
            End If
        End If

        'prevents you from sliding forever after you let go of right or left arrow button
        'left
        If speed(0) < 0 Then
            ' If this step would carry the hero past X = -5, he is clamped there and stopped.
            If position.X < -5 - speed(0) Then
                position.X = -5
                speed(0) = 0
            End If
            'right
        ElseIf speed(0) > 0 Then
            If position.X > 984 - speed(0) Then
                position.X = 984
                speed(0) = 0
            End If
        End If


        If direction(1) = "u" And fuel > 0 Then
            'up
            If speed(1) >= -6 Then
                speed(1) -= 0.2
            End If
        ElseIf direction(1) = "d" And fuel > 0 Then
            'down
            If speed(1) <= 7 Then
                speed(1) += 0.3
            End If

        Else
            'gravity
            If speed(1) <= 5 Then
                speed(1) += 0.1
            End If
        End If

        'so you dont shoot off the screen when going up
        If speed(1) < 0 Then
            ' This stops the hero at the top edge instead of passing above it.
            If position.Y < -speed(1) Then
                position.Y = 0
                speed(1) = 0
            End If
        End If


        'move the hero with changing increments (how fast he is traveling on screen)
        position.X += speed(0)
        position.Y += speed(1)

    End Sub

End Class
