Imports System.IO

''' <summary>The rules that flight, meteors, fuel, the death animation and the score table rest on.</summary>
Public Class RuleTests

    <Fact>
    Sub MoveHeroStopsAtEdgesLimitsSpeedAndFalls()
        ' Point is a structure, and position and speed change after each call, so Move takes them
        ' by reference. The character pair gives the horizontal then vertical key: "n" for none,
        ' "l"/"r", or "u"/"d".
        Dim hero As New MoveHero
        Dim position As New Point(0, 300)
        Dim speed() As Decimal = {-6D, 0D}
        ' From X 0 at speed -6, the hero stops at -5 and its horizontal speed is zeroed. From 982
        ' at speed 6, it stops at 984 rather than 988. From Y 3 at speed -6, it stops at 0.
        hero.Move(position, speed, {"n"c, "n"c}, 1000)
        Assert.Equal(-5, position.X)
        Assert.Equal(0D, speed(0))
        position = New Point(982, 300)
        speed = {6D, 0D}
        hero.Move(position, speed, {"n"c, "n"c}, 1000)
        Assert.Equal(984, position.X)
        position = New Point(100, 3)
        speed = {0D, -6D}
        hero.Move(position, speed, {"n"c, "u"c}, 1000)
        Assert.Equal(0, position.Y)
        Assert.Equal(0D, speed(1))

        ' The limit is checked before the step, so a speed past it stays as it is.
        speed = {6.2D, 7.1D}
        hero.Move(position, speed, {"r"c, "d"c}, 1000)
        Assert.Equal({6.2D, 7.1D}, speed)
        ' The same holds for negative speeds past the limit while Left and Up are held.
        speed = {-6.2D, -6.2D}
        hero.Move(position, speed, {"l"c, "u"c}, 1000)
        Assert.Equal({-6.2D, -6.2D}, speed)

        ' Gravity adds 0.1 up to just past 5; with no fuel the arrows do nothing.
        speed = {0D, 5D}
        hero.Move(position, speed, {"n"c, "n"c}, 1000)
        ' The first call raises 5 to 5.1. The second leaves it there, since 5.1 is already past 5.
        hero.Move(position, speed, {"n"c, "n"c}, 1000)
        Assert.Equal(5.1D, speed(1))
        speed = {0D, 0D}
        ' With zero fuel only gravity acts, so the speed becomes 0 then 0.1 despite Left and Up.
        hero.Move(position, speed, {"l"c, "u"c}, 0)
        Assert.Equal({0D, 0.1D}, speed)
    End Sub

    <Fact>
    Sub MoveRockFallsAndComesBackSpacedFromItsNeighbour()
        ' The array holds 11 rocks, index 0 to 10, and each Move drops one rock by 4, from 500 to
        ' 504.
        Dim rocks(10) As Point
        Dim rock As New MoveRock
        rocks(3) = New Point(200, 500)
        rock.Move(rocks, 3)
        Assert.Equal(504, rocks(3).Y)
        rocks(2) = New Point(400, 0)
        rocks(3).Y = 843
        ' Past the bottom at 843, the rock returns at Y -100 with its X at least 100 from the rock
        ' before it, index 2.
        rock.Move(rocks, 3)
        Assert.Equal(-100, rocks(3).Y)
        Assert.True(Math.Abs(rocks(3).X - 400) >= 100)
        rocks(10) = New Point(700, 0)
        rocks(0).Y = 843
        ' For rock 0, the rock before it wraps around to index 10.
        rock.Move(rocks, 0)
        Assert.True(Math.Abs(rocks(0).X - 700) >= 100)
    End Sub

    <Fact>
    Sub MoveFuelCrossesLeavesAndRespawnsAtAnEdge()
        Dim fuel As New MoveFuel
        Dim position As New Point(500, 300)
        Dim direction As Char = "r"c
        Dim hidden As Boolean = False
        ' The canister moves 1 pixel per call in its direction: right, left, or down.
        fuel.Move(position, direction, hidden)
        Assert.Equal(501, position.X)
        direction = "l"c
        fuel.Move(position, direction, hidden)
        Assert.Equal(500, position.X)
        direction = "d"c
        fuel.Move(position, direction, hidden)
        Assert.Equal(301, position.Y)

        ' At X 1024 moving right, the first call hides the canister. The second shows it again
        ' with a possibly new direction, and its spawn must match: -20 for right, 1044 for left,
        ' or Y -20 for down.
        position = New Point(1024, 300)
        direction = "r"c
        fuel.Move(position, direction, hidden)
        Assert.True(hidden)
        fuel.Move(position, direction, hidden)
        Assert.False(hidden)
        Select Case direction
            Case "r"c : Assert.Equal(-20, position.X)
            Case "l"c : Assert.Equal(1044, position.X)
            Case Else : Assert.Equal(-20, position.Y)
        End Select
    End Sub

    <Fact>
    Sub CollisionsHitAndMiss()
        Dim rock As New CollisionWithRock
        Dim fuel As New CollisionWithFuel
        ' A rock hit resets invulnerability to 60 and a miss leaves it at 17. Points 60 apart hit
        ' and 300 apart miss; for fuel, an offset of (20, 10) hits and (100, 100) misses.
        Dim invulnerability As Integer = 17
        Assert.True(rock.Check(New Point(60, 60), New Point(0, 0), invulnerability))
        Assert.Equal(60, invulnerability)
        invulnerability = 17
        Assert.False(rock.Check(New Point(300, 300), New Point(0, 0), invulnerability))
        Assert.Equal(17, invulnerability)
        Assert.True(fuel.Check(New Point(0, 0), New Point(20, 10)))
        Assert.False(fuel.Check(New Point(0, 0), New Point(100, 100)))
    End Sub

    <Fact>
    Sub HeroDiesSetsUpThenFliesApartUntilAllIsOut()
        Dim dies As New HeroDies
        ' Facing right from Y 400 the heads leave last; facing left from Y 0 the body does.
        For Each faceLeft As Boolean In {False, True}
            Dim hero As New Point(500, If(faceLeft, 0, 400))
            Dim leftHead, rightHead, body As New Point
            Dim over As Boolean = False
            ' The first call places the two heads at X 505 and 522, swapped by facing, and the
            ' body at (505, Y + 21). The second call moves each head 6 outward and 6 up, and the
            ' body 8 down.
            dies.Animate(hero, leftHead, rightHead, body, faceLeft, over)
            Assert.Equal(If(faceLeft, 522, 505), leftHead.X)
            Assert.Equal(If(faceLeft, 505, 522), rightHead.X)
            Assert.Equal(New Point(505, hero.Y + 21), body)
            dies.Animate(hero, leftHead, rightHead, body, faceLeft, over)
            Assert.Equal(New Point(If(faceLeft, 528, 499), hero.Y - 6), leftHead)
            Assert.Equal(New Point(If(faceLeft, 499, 528), hero.Y - 6), rightHead)
            Assert.Equal(hero.Y + 29, body.Y)
            Dim frames As Integer = 2
            Do Until over OrElse frames = 200
                dies.Animate(hero, leftHead, rightHead, body, faceLeft, over)
                frames += 1
            Loop
            Assert.Equal(If(faceLeft, 95, 72), frames)
        Next
    End Sub

    <Fact>
    Sub FindTopScoresPlacesATimeByRank()
        ' Find fills the ten names and times from the file, and placement 10 means off the table.
        ' 45 lies between 50 and 40, so it lands at index 6 and G moves to 7.
        Dim finder As New FindTopScores
        Dim names(9), scores(9) As String
        Dim placement As Integer = 10
        WriteScores(100, 90, 80, 70, 60, 50, 40, 30, 20, 10)
        finder.Find(names, scores, "Zed", 45D, placement)
        Assert.Equal(6, placement)
        Assert.Equal({"Zed", "G"}, names.Skip(6).Take(2))

        ' A tie stays below the entry it ties.
        finder.Find(names, scores, "Amy", 40D, placement)
        ' This placement of 8 shows the first Find saved "Zed". Without it, the tie with G's 40
        ' would give 7.
        Assert.Equal(8, placement)
        Assert.Equal({"G", "Amy"}, names.Skip(7).Take(2))

        ' A time below the tenth changes nothing.
        Dim before() As String = File.ReadAllLines("top_scores.dat")
        ' placement is reset to 10 before this call, so a result of 10 shows the time was not
        ' placed.
        placement = 10
        finder.Find(names, scores, "Low", 5D, placement)
        Assert.Equal(10, placement)
        Assert.Equal(before, File.ReadAllLines("top_scores.dat"))
    End Sub

End Class
