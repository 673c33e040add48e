''' <summary>
''' Puts the game state the caller passes by reference back to its starting values, so a new round
''' always begins from the same layout. Rocks are stacked above the top edge at staggered heights
''' and given random columns. The fuel container is placed just outside a random edge, the same way
''' MoveFuel respawns it when it leaves the screen.
''' </summary>
Public Class StartOver

    Sub Reset(ByRef heroPosition As Point, ByRef rockPosition() As Point, ByRef fuelPosition As Point, ByRef leftHeadPosition As Point, ByRef rightHeadPosition As Point, ByRef invulnerability As Integer, ByRef healthAmount As Integer, ByRef fuelAmount As Integer, ByRef heroSpeed() As Decimal, ByRef timeElapsed As Decimal, ByRef heroDirection() As Char, ByRef fuelDirection As Char, ByRef upPressed As Boolean, ByRef downPressed As Boolean, ByRef leftPressed As Boolean, ByRef rightPressed As Boolean, ByRef heroFaceLeft As Boolean, ByRef heroExploding As Boolean)
        'Sub used to reset the game
        Dim directionDecider, comparisonIndex, index As Integer

        'find random start location for fuel, set new fuel direction
        Dim fuelFinder As New Random

        heroPosition.X = 490
        heroPosition.Y = 362

        ' Each rock starts above the top edge, about 87 pixels higher than the one before, so the
        ' rocks fall into view one after another.
        rockPosition(0).Y = -100
        rockPosition(1).Y = -187
        rockPosition(2).Y = -274
        rockPosition(3).Y = -360
        rockPosition(4).Y = -447
        rockPosition(5).Y = -534
        rockPosition(6).Y = -621
        rockPosition(7).Y = -708
        rockPosition(8).Y = -794
        rockPosition(9).Y = -881
        rockPosition(10).Y = -968

        'find new location for rock
        For index = 0 To 10
            If index <> 0 Then
                comparisonIndex = index - 1
            Else
                ' Rock 0 is compared with rock 10, whose X still holds its value from before the
                ' reset because rock 10 is assigned last.
                comparisonIndex = 10
            End If
            ' Picks the column again until it is at least 100 pixels from the compared rock, so
            ' neighbouring rocks do not overlap horizontally.
            Do
                rockPosition(index).X = fuelFinder.Next(0, 925)
            Loop Until Math.Abs(rockPosition(index).X - (rockPosition(comparisonIndex).X)) >= 100
        Next

        directionDecider = fuelFinder.Next(0, 3)

        'reset the fuel location
        If directionDecider = 0 Then
            fuelDirection = "r"
            fuelPosition.X = -20
            fuelPosition.Y = fuelFinder.Next(0, 749)
        ElseIf directionDecider = 1 Then
            fuelDirection = "l"
            fuelPosition.X = 1044
            fuelPosition.Y = fuelFinder.Next(0, 749)
        ElseIf directionDecider = 2 Then
            fuelDirection = "d"
            fuelPosition.Y = -20
            fuelPosition.X = fuelFinder.Next(0, 1005)
        End If

        healthAmount = 3

        'reset the fuel
        fuelAmount = 1000

        leftHeadPosition.X = 0

        rightHeadPosition.X = 0

        'fly normal
        heroDirection(0) = "n"
        heroDirection(1) = "n"

        'reset gravity
        heroSpeed(0) = 0
        heroSpeed(1) = 0

        invulnerability = 0

        'reset time
        timeElapsed = 0

        'reset buttons pressed
        upPressed = False
        downPressed = False
        leftPressed = False
        rightPressed = False

        heroFaceLeft = False

        heroExploding = False


    End Sub
End Class
