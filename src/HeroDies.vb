''' <summary>
''' Plays the hero's death frame by frame: the head splits into two halves flying up and outward
''' while the body drops. The caller keeps the three pieces between calls and starts with equal head
''' X values; the first call places them, later calls move them, and gameOver turns True once all
''' have left the screen.
''' </summary>
Public Class HeroDies

    Sub Animate(ByVal hero As Point, ByRef leftHead As Point, ByRef rightHead As Point, ByRef body As Point, ByVal heroFaceLeft As Boolean, ByRef gameOver As Boolean)

        '-----Animates the hero as it dies

        'Check if still starting animation
        If leftHead.X = rightHead.X Then

            'Sets starting positions
            If heroFaceLeft = False Then
                ' The head halves start 17 pixels apart and then diverge, so the equal-X start
                ' test is true only on the first call.
                leftHead.X = hero.X + 5
                leftHead.Y = hero.Y
                rightHead.X = hero.X + 22
                rightHead.Y = hero.Y
                body.X = hero.X + 5
                body.Y = hero.Y + 21
            Else
                leftHead.X = hero.X + 22
                leftHead.Y = hero.Y
                rightHead.X = hero.X + 5
                rightHead.Y = hero.Y
                body.X = hero.X + 5
                body.Y = hero.Y + 21
            End If

        Else

            'Moves head and body accordingly
            If heroFaceLeft = False Then
                leftHead.X -= 6
                leftHead.Y -= 6
                rightHead.X += 6
                rightHead.Y -= 6
                body.Y += 8
            Else
                leftHead.X += 6
                leftHead.Y -= 6
                rightHead.X -= 6
                rightHead.Y -= 6
                body.Y += 8
            End If

        End If

        'Checks if end game animation is done
        If heroFaceLeft = False Then
            ' Example: facing right from hero (500, 300), the heads pass y -21 after 54 moves, but
            ' the body, starting at y 321, needs 56 moves of 8 to reach 768, so gameOver is set on
            ' the 56th move.
            If leftHead.X <= -17 Or leftHead.Y <= -21 Then
                If rightHead.X >= 1024 Or rightHead.Y <= -21 Then
                    If body.Y >= 768 Then
                        'End animation
                        gameOver = True
                    End If
                End If
            End If
        Else
            If leftHead.X >= 1024 Or leftHead.Y <= -21 Then
                If rightHead.X <= -17 Or rightHead.Y <= -21 Then
                    If body.Y >= 768 Then
                        'End animation
                        gameOver = True
                    End If
                End If
            End If
        End If

    End Sub

End Class
