''' <summary>
''' Decides whether the hero hits a rock, following the fuel test with a larger shape whose centre
''' lies 50 pixels in on each axis and radii of 66 and then 50. Every path that returns True first
''' sets the ByRef invulnerability to 60, so the caller gets a fresh count on each hit; a False
''' result leaves the caller's value untouched.
''' </summary>
Public Class CollisionWithRock

    Function Check(ByVal hero As Point, ByVal rock As Point, ByRef invulnerability As Integer)

        Dim distance As Double

        'Used to compare to distance results
        Dim compare As Double = 66

        'Calculate distance from middle of rock to hero, 2 laser rays
        distance = Math.Sqrt(((((rock.X + 50) - (hero.X + 22)) ^ 2) + ((rock.Y + 50) - (hero.Y + 18)) ^ 2))
        ' Example: hero and rock both at (0, 0) give centre (50, 50) against hero point (22, 18),
        ' distance sqrt(28^2 + 32^2) ≈ 42.5, within 66, so this is a hit.
        If distance <= compare Then
            invulnerability = 60
            Return True
        End If
        compare = 50
        'Calculate distances from feet to hero, 4 rays
        distance = Math.Sqrt(((((rock.X + 50) - (hero.X + 6)) ^ 2) + ((rock.Y + 50) - (hero.Y + 20)) ^ 2))
        If distance <= compare Then
            invulnerability = 60
            Return True
        End If
        distance = Math.Sqrt(((((rock.X + 50) - (hero.X + 40)) ^ 2) + ((rock.Y + 50) - (hero.Y + 20)) ^ 2))
        If distance <= compare Then
            invulnerability = 60
            Return True
        End If
        distance = Math.Sqrt(((((rock.X + 50) - (hero.X + 40)) ^ 2) + ((rock.Y + 50) - (hero.Y + 45)) ^ 2))
        If distance <= compare Then
            invulnerability = 60
            Return True
        End If
        distance = Math.Sqrt(((((rock.X + 50) - (hero.X + 6)) ^ 2) + ((rock.Y + 50) - (hero.Y + 45)) ^ 2))
        If distance <= compare Then
            invulnerability = 60
            Return True
        End If

        'Check if rock collides with hero's body
        If hero.X + 40 > rock.X And hero.X + 40 < rock.X + 50 Then
            If hero.Y + 20 < rock.Y + 50 And hero.Y + 45 > rock.Y + 50 Then
                invulnerability = 60
                Return True
            End If
        End If

        ' Hero x+6 must lie strictly between the rock centre column and rock x+100, and the rock
        ' centre row strictly between hero y+20 and y+45.
        If hero.X + 6 < rock.X + 100 And hero.X + 6 > rock.X + 50 Then
            If hero.Y + 20 < rock.Y + 50 And hero.Y + 45 > rock.Y + 50 Then
                invulnerability = 60
                Return True
            End If
        End If

        If hero.Y + 44 > rock.Y And hero.Y + 44 < rock.Y + 50 Then
            If hero.X + 5 < rock.X + 50 And hero.X + 39 > rock.X + 50 Then
                invulnerability = 60
                Return True
            End If
        End If

        'No collision
        Return False

    End Function

End Class
