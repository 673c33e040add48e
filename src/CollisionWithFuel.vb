''' <summary>
''' Decides whether the hero touches a fuel pickup, using fixed pixel offsets from the two positions
''' passed in. Check measures the distance from the fuel's centre, ten pixels in on each axis, to
''' five points on the hero, then tries three box-overlap tests, returning True at the first hit and
''' False only when all eight fail.
''' </summary>
Public Class CollisionWithFuel

    Function Check(ByVal hero As Point, ByVal fuel As Point)

        Dim distance As Double

        'Used to compare to distance results
        Dim compare As Double = 26

        'Calculate distance from top middle of fuel to hero, 2 laser rays
        distance = Math.Sqrt(((((fuel.X + 10) - (hero.X + 22)) ^ 2) + ((fuel.Y + 10) - (hero.Y + 18)) ^ 2))
        ' Example: hero at (0, 0) and fuel at (12, 8) put the fuel centre at (22, 18), distance 0,
        ' so this returns True; a distance of exactly 26 also counts.
        If distance <= compare Then
            Return True
        End If
        compare = 10
        'Calculate distances from feet to hero, 4 rays
        distance = Math.Sqrt(((((fuel.X + 10) - (hero.X + 6)) ^ 2) + ((fuel.Y + 10) - (hero.Y + 20)) ^ 2))
        If distance <= compare Then
            Return True
        End If
        distance = Math.Sqrt(((((fuel.X + 10) - (hero.X + 40)) ^ 2) + ((fuel.Y + 10) - (hero.Y + 20)) ^ 2))
        If distance <= compare Then
            Return True
        End If
        distance = Math.Sqrt(((((fuel.X + 10) - (hero.X + 40)) ^ 2) + ((fuel.Y + 10) - (hero.Y + 45)) ^ 2))
        If distance <= compare Then
            Return True
        End If
        distance = Math.Sqrt(((((fuel.X + 10) - (hero.X + 6)) ^ 2) + ((fuel.Y + 10) - (hero.Y + 45)) ^ 2))
        If distance <= compare Then
            Return True
        End If

        'Check if fuel collides with hero's body
        If hero.X + 40 > fuel.X And hero.X + 40 < fuel.X + 10 Then
            ' Reached only after every distance test failed: hero x+40 must lie strictly inside
            ' the fuel's left half, and the fuel centre row strictly between hero y+20 and y+45.
            If hero.Y + 20 < fuel.Y + 10 And hero.Y + 45 > fuel.Y + 10 Then
                Return True
            End If
        End If

        If hero.X + 6 < fuel.X + 20 And hero.X + 6 > fuel.X + 10 Then
            If hero.Y + 20 < fuel.Y + 10 And hero.Y + 45 > fuel.Y + 10 Then
                Return True
            End If
        End If

        ' Bottom-row test: hero y+44 strictly between fuel top and centre, with the fuel centre
        ' column strictly between hero x+5 and x+39.
        If hero.Y + 44 > fuel.Y And hero.Y + 44 < fuel.Y + 10 Then
            If hero.X + 5 < fuel.X + 10 And hero.X + 39 > fuel.X + 10 Then
                Return True
            End If
        End If

        'No collision
        Return False

    End Function

End Class
