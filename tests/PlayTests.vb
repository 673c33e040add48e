Imports System.IO

''' <summary>One test for each part of the game as a player meets it, driven through JetpackForm.</summary>
Public Class PlayTests

    <Fact>
    Sub StartShowsTheTitleAndEnterStartsTheGame()
        ' Start only shows the form, so the title timer is already running before any key. One
        ' manual tick of it is expected to set changeColors, and Enter must swap the title timer
        ' for the game loop timer.
        Using form As JetpackForm = Start()
            Assert.NotNull(GetField(form, "titleScreen"))
            Assert.NotNull(GetField(form, "explode"))
            Assert.True(Timer(form, "TitleScreenTimer").Enabled)
            ' Tick with "TitleScreenTimer" calls TitleScreenTimer_Tick directly, so the check
            ' never waits on a real timer firing.
            Tick(form, 1, "TitleScreenTimer")
            Assert.True(GetField(form, "changeColors"))
            Press(form, Keys.Enter)
            Assert.False(Timer(form, "TitleScreenTimer").Enabled)
            Assert.True(Timer(form, "GameLoopTimer").Enabled)
        End Using
    End Sub

    <Fact>
    Sub ArrowsThrustAndSpendFuelUntilItRunsOut()
        ' Play has already pressed Enter. The restart test expects the hero back at Point(490,
        ' 362), so an X past 490 after ten ticks shows thrust to the right.
        Using form As JetpackForm = Play()
            Press(form, Keys.Right)
            Tick(form, 10)
            Assert.True(GetField(form, "heroPosition").X > 490)
            Assert.False(GetField(form, "heroFaceLeft"))
            ' Ten ticks with Right held take fuel from the full 1000 to 970, which is 30 units for
            ' the ten ticks.
            Assert.Equal(970, GetField(form, "fuelAmount"))
            ' Left is pressed before Right is released, so both are held for a moment. After one
            ' tick, heroDirection must still start with "l" and the hero must face left.
            Press(form, Keys.Left)
            Release(form, Keys.Right)
            Tick(form)
            Assert.Equal("l"c, GetField(form, "heroDirection")(0))
            Assert.True(GetField(form, "heroFaceLeft"))

            ' heroSpeed is an X-then-Y Decimal pair. With no fuel and no speed, holding Up must
            ' leave X alone while Y grows, so the hero falls down the screen.
            SetField(form, "fuelAmount", 0)
            SetField(form, "heroSpeed", New Decimal() {0, 0})
            Press(form, Keys.Up)
            Dim before As Point = GetField(form, "heroPosition")
            Tick(form, 10)
            Dim after As Point = GetField(form, "heroPosition")
            Assert.Equal(before.X, after.X)
            Assert.True(after.Y > before.Y)
        End Using
    End Sub

    <Fact>
    Sub MeteorHitsCostHealthAndTheLastBreaksTheRobotApart()
        Using form As JetpackForm = Play()
            ' GetValue returns the form's own array, so writing rocks(0) moves its first meteor
            ' without a SetField call.
            Dim rocks() As Point = GetField(form, "rockPosition")
            Dim hero As Point = GetField(form, "heroPosition")
            ' The offset of -28 and -36 puts the meteor over the hero for the next tick. Health
            ' drops from the starting 3 to 2, and invulnerability is set to 60.
            rocks(0) = New Point(hero.X - 28, hero.Y - 36)
            Tick(form)
            Assert.Equal(2, GetField(form, "healthAmount"))
            Assert.Equal(60, GetField(form, "invulnerability"))
            ' The meteor still overlaps, but the invulnerability count keeps this second tick from
            ' costing health.
            Tick(form)
            Assert.Equal(2, GetField(form, "healthAmount"))
            Assert.False(GetField(form, "heroExploding"))

            ' With invulnerability cleared and one health left, the next overlap is fatal. The
            ' loop ticks until the death animation turns the game loop timer off, capped at 200 so
            ' a failure cannot hang, and expects 40 to 100 frames.
            SetField(form, "invulnerability", 0)
            SetField(form, "healthAmount", 1)
            Tick(form)
            Assert.True(GetField(form, "heroExploding"))
            Dim ticks As Integer = 0
            Do While Timer(form, "GameLoopTimer").Enabled AndAlso ticks < 200
                Tick(form)
                ticks += 1
            Loop
            Assert.InRange(ticks, 40, 100)
            Assert.True(Timer(form, "GameOverTimer").Enabled)
        End Using
    End Sub

    <Fact>
    Sub FuelCanisterRefillsUpToTheMaximumAndComesBack()
        Using form As JetpackForm = Play()
            For Each fuelBefore As Integer In {500, 900}
                Dim hero As Point = GetField(form, "heroPosition")
                ' The canister sits 12 right of and 8 below the hero, so the next tick collects
                ' it. Each pickup adds 285, capped at 1000: 500 becomes 785, and 900 would be
                ' 1185, so it is held at 1000.
                SetField(form, "fuelPosition", New Point(hero.X + 12, hero.Y + 8))
                SetField(form, "fuelAmount", fuelBefore)
                Tick(form)
                Assert.Equal(Math.Min(fuelBefore + 285, 1000), GetField(form, "fuelAmount"))
                Assert.True(GetField(form, "hideFuel"))
                ' hideFuel lasts one tick. On the next tick the canister must be at a spawn point:
                ' X -20, X 1044, or Y -20.
                Tick(form)
                Dim fuel As Point = GetField(form, "fuelPosition")
                Assert.False(GetField(form, "hideFuel"))
                Assert.True(fuel.X = -20 OrElse fuel.X = 1044 OrElse fuel.Y = -20)
            Next
        End Using
    End Sub

    <Fact>
    Sub BarsAndTimeAreDrawn()
        Using form As JetpackForm = Play(), canvas As New Bitmap(1024, 768)
            ' Each game loop tick adds 0.04 to timeElapsed, so 25 ticks give exactly 1. Decimal
            ' keeps the sum exact.
            Tick(form, 25)
            Assert.Equal(1D, GetField(form, "timeElapsed"))
            ' One health and half the fuel should draw short bars: red at x 20 but not x 50, and
            ' blue at x 55 but not x 70.
            SetField(form, "healthAmount", 1)
            SetField(form, "fuelAmount", 500)
            SetField(form, "timeElapsed", 65D)
            Paint(form, canvas)
            Assert.Equal(Color.Red.ToArgb(), canvas.GetPixel(20, 20).ToArgb())
            Assert.NotEqual(Color.Red.ToArgb(), canvas.GetPixel(50, 20).ToArgb())
            Assert.Equal(Color.Blue.ToArgb(), canvas.GetPixel(55, 45).ToArgb())
            Assert.NotEqual(Color.Blue.ToArgb(), canvas.GetPixel(70, 45).ToArgb())
            ' The time of 65 should appear in white near the top-right corner. More than 50 white
            ' pixels in that box counts as drawn text.
            Dim white As Integer = 0
            For x As Integer = 900 To 1020
                For y As Integer = 8 To 60
                    If canvas.GetPixel(x, y).ToArgb() = Color.White.ToArgb() Then white += 1
                Next
            Next
            Assert.True(white > 50)
        End Using
    End Sub

    ''' <summary>Ends the game by a fall and ticks the game-over timer through its first frame.</summary>
    Private Sub EndGame(form As JetpackForm, time As Decimal)
        ' Starting one tick short of the wanted time makes the single Tick land on it exactly. Y
        ' 800 is below the 768-pixel canvas, so the hero has fallen off and the game ends.
        SetField(form, "timeElapsed", time - 0.04D)
        SetField(form, "heroPosition", New Point(490, 800))
        Tick(form)
        Assert.True(Timer(form, "GameOverTimer").Enabled)
        Tick(form, 1, "GameOverTimer")
    End Sub

    <Fact>
    Sub RecordAsksForANameAndSavesItAtItsRank()
        ' The table lists names A to J and then times 100 down to 10, so 55 falls between 60 and
        ' 50.
        WriteScores(100, 90, 80, 70, 60, 50, 40, 30, 20, 10)
        Using form As JetpackForm = Play(), canvas As New Bitmap(1024, 768)
            EndGame(form, 55D)
            ' scorePlacement reads 9 as the game ends. After the name is saved it reads 5, the
            ' zero-based index of "Zed" after A to E.
            Assert.Equal(9, GetField(form, "scorePlacement"))
            ' The name prompt is open after 125 game-over ticks, and Enter with an empty name
            ' leaves it open.
            Tick(form, 125, "GameOverTimer")
            Assert.True(GetField(form, "enterName"))
            Press(form, Keys.Enter)
            Assert.True(GetField(form, "enterName"))
            ' ChrW(Keys.Back) is character 8, a backspace, so "Zedx" followed by it leaves "Zed".
            Type(form, "Zedx" & ChrW(Keys.Back))
            Assert.Equal("Zed", GetField(form, "playerName"))
            ' 3 + 20 = 23 characters are typed but 22 are kept. Then 19 backspaces bring the name
            ' back to "Zed".
            Type(form, StrDup(20, "W"c))
            Paint(form, canvas)
            Assert.Equal(22, GetField(form, "playerName").Length)
            Type(form, StrDup(19, ChrW(Keys.Back)))
            Press(form, Keys.Enter)
            Assert.False(GetField(form, "enterName"))
            Tick(form, 1, "GameOverTimer")
            Assert.True(GetField(form, "showTopScores"))
            Assert.Equal(5, GetField(form, "scorePlacement"))
            Dim lines() As String = File.ReadAllLines("top_scores.dat")
            Assert.Equal({"A", "B", "C", "D", "E", "Zed", "F", "G", "H", "I"}, lines.Take(10))
            Assert.Equal({55.0, 50.0, 40.0, 30.0, 20.0}, lines.Skip(15).Select(Function(line) Val(line)))
        End Using
    End Sub

    <Fact>
    Sub TieWithTheTenthGoesStraightToTheTable()
        ' A time equal to the tenth gives placement 10, which is off the table. The test then
        ' expects the table on the 75th game-over tick, no name prompt, and an unchanged file.
        WriteScores(100, 90, 80, 70, 60, 50, 40, 30, 20, 4.28)
        Dim before() As String = File.ReadAllLines("top_scores.dat")
        Using form As JetpackForm = Play()
            EndGame(form, 4.28D)
            Assert.Equal(10, GetField(form, "scorePlacement"))
            Tick(form, 74, "GameOverTimer")
            Assert.False(GetField(form, "showTopScores"))
            Tick(form, 1, "GameOverTimer")
            Assert.True(GetField(form, "showTopScores"))
            Assert.False(GetField(form, "enterName"))
            Assert.Equal(before, File.ReadAllLines("top_scores.dat"))
        End Using
    End Sub

    <Fact>
    Sub PlayAgainYesStartsOverAndNoCloses()
        WriteScores(100, 90, 80, 70, 60, 50, 40, 30, 20, 10)
        Using form As JetpackForm = Play()
            ' Low health and fuel are set so that the restart's values of 3 and 1000 show that a
            ' reset took place.
            SetField(form, "healthAmount", 1)
            SetField(form, "fuelAmount", 10)
            EndGame(form, 1D)
            Tick(form, 75, "GameOverTimer")
            ' After 75 game-over ticks, the first Enter opens the continue question and the second
            ' answers it with the default choice, yes.
            Press(form, Keys.Enter)
            Assert.True(GetField(form, "askIfContinue"))
            Press(form, Keys.Enter)
            Assert.Equal(3, GetField(form, "healthAmount"))
            Assert.Equal(1000, GetField(form, "fuelAmount"))
            Assert.Equal(0D, GetField(form, "timeElapsed"))
            Assert.Equal(New Point(490, 362), GetField(form, "heroPosition"))
            Assert.False(Timer(form, "GameOverTimer").Enabled)
            Tick(form)
            Assert.Equal(0.04D, GetField(form, "timeElapsed"))

            EndGame(form, 1D)
            Tick(form, 75, "GameOverTimer")
            Press(form, Keys.Enter)
            ' In the second round, Right moves the choice away from yes, so Enter closes the form
            ' instead of restarting.
            Press(form, Keys.Right)
            Press(form, Keys.Enter)
            Assert.True(form.IsDisposed)
        End Using
    End Sub

End Class
