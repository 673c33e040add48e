' A Windows Forms arcade game in which the player flies a robot that dodges falling rocks and
' collects drifting fuel, with three timers acting as modes: TitleScreenTimer for the title
' screen, GameLoopTimer for play, and GameOverTimer for the game-over, high-score and play-again
' screens. Each timer tick changes form fields and then calls Invalidate, and OnPaint decides what
' to draw from which timer is enabled, so state and drawing stay in step one tick at a time. Key
' handlers set direction characters and flags, and Enter moves the game from one mode or sub-stage
' to the next. Movement, collisions, the death animation, the score table and restarting are
' handed to helper classes that receive the form's fields as arguments. JetpackForm_Load must run
' first, because it loads every bitmap and sets the starting positions that the first paint and
' tick use.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.IO

Partial Public Class JetpackForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'initialize variables
    Dim titleScreen, robot As Bitmap
    ''' <summary>
    ''' fire and tail each hold two animation frames, and switchFire (always 0 or 1) picks the frame
    ''' drawn on a tick, so both arrays need exactly two entries.
    ''' </summary>
    Dim fire(1) As Bitmap
    Dim rock As Bitmap
    Dim tail(1) As Bitmap
    Dim background, leftHead, rightHead, body, explode As Bitmap

    Dim heroPosition, fuelPosition, leftHeadPosition, rightHeadPosition, bodyPosition As Point
    ''' <summary>
    ''' Eleven rocks, indices 0 to 10; every rock loop in this form runs count from 0 until it
    ''' equals 11, so resizing this array means changing those loop ends too.
    ''' </summary>
    Dim rockPosition(10) As Point

    ''' <summary>
    ''' invulnerability counts game ticks: it drops by one per tick while above zero, rock hits are
    ''' only tested at zero, and the hero sprite blinks while it is positive.
    ''' </summary>
    Dim switchFire, rockAngle, invulnerability As Integer
    ''' <summary>
    ''' count is one form-level loop index shared by the tick handlers and OnPaint; each loop sets
    ''' it to 0 before starting, which keeps one loop's leftover value out of the next.
    ''' </summary>
    Dim healthAmount, fuelAmount, count, frameCounter, scorePlacement As Integer

    Dim heroSpeed(1) As Decimal
    Dim timeElapsed As Decimal

    ''' <summary>
    ''' heroDirection(0) is the horizontal input ('l', 'r' or 'n' for none) and heroDirection(1) the
    ''' vertical ('u', 'd' or 'n'); fuelDirection is the pickup's drift, set once in Load to 'r',
    ''' 'l' or 'd'.
    ''' </summary>
    Dim heroDirection(1), fuelDirection As Char

    Dim upPressed, downPressed, leftPressed, rightPressed, heroFaceLeft, hideFuel, heroExploding, gameOver As Boolean
    ''' <summary>
    ''' enterName, showTopScores and askIfContinue are game-over sub-stages; Enter clears the
    ''' current one, and askIfContinue is set when the score table is dismissed.
    ''' </summary>
    Dim enterName, showTopScores, changeColors, askIfContinue, noSelected As Boolean

    ''' <summary>
    ''' An empty playerName means no name has been given yet; runs that miss the table get a single
    ''' space instead, so checks for a non-empty name still pass for them.
    ''' </summary>
    Dim playerName As String = ""
    Dim topNames(9), topScores(9) As String

    'playsound stuff
    Private Declare Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" (ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As Integer) As Long

    ''' <summary>
    ''' Windows Forms needs the UI thread in a single-threaded apartment, which this attribute sets
    ''' for the entry point.
    ''' </summary>
    <System.STAThread()> _
    Public Shared Sub Main()
        Application.Run(New JetpackForm)
    End Sub

    Private Sub JetpackForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'key pressed stuff
        If GameLoopTimer.Enabled = True Then
            ' Arrow keys steer only while the game loop runs, so presses on the title or game-over
            ' screens leave the direction and the pressed flags unchanged.
            Select Case e.KeyCode
                Case Keys.Left
                    heroDirection(0) = "l"c
                    leftPressed = True
                Case Keys.Right
                    heroDirection(0) = "r"c
                    rightPressed = True
                Case Keys.Up
                    heroDirection(1) = "u"c
                    upPressed = True
                Case Keys.Down
                    heroDirection(1) = "d"c
                    downPressed = True
            End Select
        End If

        ' Enter takes only the first matching branch, so one press moves exactly one step: title
        ' to play, name entry to table (only once a name is typed), table to prompt, prompt to
        ' quit or replay.
        If e.KeyCode = Keys.Enter Then 'force on screen information to show up for length of time by pausing the program
            If TitleScreenTimer.Enabled = True Then
                TitleScreenTimer.Enabled = False
                GameLoopTimer.Enabled = True
            ElseIf enterName = True AndAlso playerName <> "" Then
                enterName = False
            ElseIf showTopScores = True Then
                showTopScores = False
                askIfContinue = True
            ElseIf askIfContinue = True Then
                askIfContinue = False
                If noSelected = True Then
                    Me.Close()
                Else
                    Dim startOver As New StartOver
                    ' Reset receives the play fields (positions, health, fuel, speed, time, input
                    ' flags), and swapping the two timers afterwards resumes play at once;
                    ' playerName and the score arrays are not passed.
                    startOver.Reset(heroPosition, rockPosition, fuelPosition, leftHeadPosition, rightHeadPosition, invulnerability, healthAmount, fuelAmount, heroSpeed, timeElapsed, heroDirection, fuelDirection, upPressed, downPressed, leftPressed, rightPressed, heroFaceLeft, heroExploding)
                    GameOverTimer.Enabled = False
                    GameLoopTimer.Enabled = True
                End If
            End If
        End If

        'yes/no thing
        If e.KeyCode = Keys.Left AndAlso askIfContinue = True Then
            noSelected = False
        End If
        If e.KeyCode = Keys.Right AndAlso askIfContinue = True Then
            noSelected = True
        End If
    End Sub

    ''' <summary>
    ''' Releasing a key falls back to the opposite key if it is still held: hold Left, then press
    ''' Right (direction 'r'), release Right and the direction returns to 'l' rather than 'n'.
    ''' </summary>
    Private Sub JetpackForm_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        'key unpressed stuff
        If GameLoopTimer.Enabled = True Then
            Select Case e.KeyCode
                Case Keys.Left
                    heroDirection(0) = "n"c
                    leftPressed = False
                    If rightPressed = True Then
                        heroDirection(0) = "r"c
                    End If
                Case Keys.Right
                    heroDirection(0) = "n"c
                    rightPressed = False
                    If leftPressed = True Then
                        heroDirection(0) = "l"c
                    End If
                Case Keys.Up
                    heroDirection(1) = "n"c
                    upPressed = False
                    If downPressed = True Then
                        heroDirection(1) = "d"c
                    End If
                Case Keys.Down
                    heroDirection(1) = "n"c
                    downPressed = False
                    If upPressed = True Then
                        heroDirection(1) = "u"c
                    End If
            End Select
        End If
    End Sub

    Private Sub JetpackForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        'get user name to put in to the top scores list
        If enterName = True Then
            ' Backspace, Tab and Return are kept out of the name and every other character is
            ' appended; the name's width is capped in OnPaint, not here.
            If e.KeyChar <> ChrW(Keys.Back) AndAlso e.KeyChar <> ChrW(Keys.Tab) AndAlso e.KeyChar <> ChrW(Keys.Return) Then
                playerName &= e.KeyChar
            ElseIf e.KeyChar = ChrW(Keys.Back) AndAlso playerName.Length > 0 Then
                playerName = playerName.Remove(playerName.Length - 1, 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flipping changeColors each tick makes the three title lines swap between purple and dark
    ''' magenta on every repaint.
    ''' </summary>
    Private Sub TitleScreenTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TitleScreenTimer.Tick
        'animation on title screen text
        If changeColors = False Then
            changeColors = True
        Else
            changeColors = False
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Order of a game tick: clock, flame frame, invulnerability, fuel cost, facing, movement or
    ''' death animation, falling-off check, rocks, fuel drift, rock hits, fuel pickup, then the
    ''' switch to game-over mode.
    ''' </summary>
    Private Sub GameLoopTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GameLoopTimer.Tick
        If heroExploding = False Then
            ' The clock adds 0.04 per tick and is shown as seconds, so 25 ticks add 1.0; it stops
            ' once the hero is exploding, so the score is the time survived up to the fatal hit.
            timeElapsed += 0.04 'as long as program is running this keeps track of time elapsed
        End If
        If switchFire = 0 Then 'animation for jet fuel flames
            switchFire = 1
        Else
            switchFire = 0
        End If
        If invulnerability > 0 Then 'decrement invulnerability time
            invulnerability -= 1
        End If
        ' Fuel costs 3 per tick for each axis being pushed: horizontal alone takes 1000 to 0 in
        ' about 334 ticks, and diagonal costs 6 a tick.
        If heroDirection(0) = "l"c OrElse heroDirection(0) = "r"c Then
            fuelAmount -= 3
        End If
        If heroDirection(1) = "u"c OrElse heroDirection(1) = "d"c Then
            fuelAmount -= 3
        End If

        ' Facing changes only while there is fuel and the hero is alive, so with an empty tank
        ' pressing Left or Right no longer turns the sprite.
        If fuelAmount > 0 AndAlso heroExploding = False Then 'fuel check, set facing direction
            If heroDirection(0) = "l"c Then
                heroFaceLeft = True
            ElseIf heroDirection(0) = "r"c Then
                heroFaceLeft = False
            End If
        End If
        ' A new mover is made each tick; HeroDies also gets gameOver so the death animation can
        ' end the run itself.
        If heroExploding = False Then 'update position given style of movement which is specified when new controler is instatiated depending on status of heroExploding
            Dim moveHero As New MoveHero
            moveHero.Move(heroPosition, heroSpeed, heroDirection, fuelAmount)
        Else
            Dim heroDies As New HeroDies
            heroDies.Animate(heroPosition, leftHeadPosition, rightHeadPosition, bodyPosition, heroFaceLeft, gameOver)
        End If

        ' 768 is the bottom of the 1024 by 768 play area drawn in OnPaint, so dropping below it
        ' ends the game even with health left.
        If heroPosition.Y >= 768 Then
            gameOver = True
        End If

        count = 0
        ' Each rock is moved by its own call with its index, so MoveRock sees the whole array but
        ' is told which entry to update.
        Do 'make all rocks fall
            Dim moveRock As New MoveRock
            moveRock.Move(rockPosition, count)
            count += 1
        Loop Until count = 11
        Dim moveFuel As New MoveFuel
        moveFuel.Move(fuelPosition, fuelDirection, hideFuel)

        count = 0
        ' The invulnerability test is repeated for each rock, so the value Check leaves in
        ' invulnerability decides whether later rocks in the same tick can still hit.
        Do 'check collideing of all rocks with hero, set hero off exploding if hp is 0, otherwise play collide sound
            If invulnerability = 0 AndAlso heroExploding = False Then
                Dim collisionWithRock As New CollisionWithRock
                If collisionWithRock.Check(heroPosition, rockPosition(count), invulnerability) = True Then
                    healthAmount -= 1
                    ' Starting from 3 health, the first two hits play the collide sound and the
                    ' third sets heroExploding; flag 1 is the asynchronous PlaySound mode, so the
                    ' tick is not held up while the sound plays.
                    If healthAmount <> 0 Then
                        PlaySound("collide.wav", 0, 1)
                    Else
                        heroExploding = True
                        PlaySound("explode.wav", 0, 1)
                    End If
                End If
            End If
            count += 1
        Loop Until count = 11
        If hideFuel = False AndAlso heroExploding = False Then 'check collision with fuel, hide fuel if picked up.
            Dim collisionWithFuel As New CollisionWithFuel
            If collisionWithFuel.Check(heroPosition, fuelPosition) = True Then
                hideFuel = True
                ' Each pickup adds 285 and is capped at 1000, e.g. 900 + 285 = 1185 becomes 1000;
                ' hideFuel keeps the pickup from being collected or drawn again.
                fuelAmount += 285
                PlaySound("fuel_beep.wav", 0, 1)
                If fuelAmount > 1000 Then
                    fuelAmount = 1000
                End If
            End If
        End If

        If gameOver = True Then 'set up to be in game over mode
            ' gameOver is cleared so the next game starts clean, and frameCounter is zeroed so the
            ' first GameOverTimer tick runs its one-time setup.
            gameOver = False
            frameCounter = 0
            GameLoopTimer.Enabled = False
            GameOverTimer.Enabled = True
        End If

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' frameCounter is the game-over timeline: frame 0 reads the score file, frames below 75 show
    ''' "Game Over", frames 75 to 124 show "New High Score!" for a qualifying run, and frame 125
    ''' starts name entry.
    ''' </summary>
    Private Sub GameOverTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GameOverTimer.Tick
        If frameCounter = 0 Then 'gui stuff handled with different variables
            PlaySound("game_over.wav", 0, 1)
            scorePlacement = 10
            ' The score file is opened only on frame 0 and must exist in the working directory;
            ' File.OpenText throws if it is missing.
            Dim sr As StreamReader = File.OpenText("top_scores.dat")
            count = 0
            Dim tenthScore As Double
            Do
                tenthScore = Val(sr.ReadLine)
                count += 1
            Loop Until count = 20
            sr.Close()

            ' Only the 20th line survives the read loop, and this run is measured against it,
            ' fraction and all, as FindTopScores measures it.
            ' Beating it marks the run as a table candidate (scorePlacement 9). Otherwise
            ' scorePlacement stays 10, which matches no row index 0 to 9, so no row is
            ' highlighted.
            If timeElapsed > tenthScore Then
                scorePlacement = 9
            Else
                playerName = " "
            End If
        End If
        ' A qualifying run with no name yet enters name mode at frame 125; the counter then stays
        ' at 125 until Enter clears enterName, because counting pauses during entry.
        If frameCounter = 125 AndAlso scorePlacement = 9 AndAlso playerName = "" Then
            enterName = True
            playerName = ""
        End If

        ' AndAlso binds tighter than OrElse, so this reads as (name finished and run qualifies) or
        ' (run misses the table and frame 75 is reached).
        If Not enterName AndAlso playerName <> "" AndAlso scorePlacement = 9 OrElse scorePlacement > 9 AndAlso frameCounter = 75 Then
            showTopScores = True
        End If

        If showTopScores = True Then ' hide top scores for a little while
            ' While the table shows, FindTopScores runs on every tick whenever playerName is
            ' non-empty, which includes the single-space placeholder of a run that missed the
            ' table.
            If playerName <> "" Then
                Dim findTopScores As New FindTopScores
                findTopScores.Find(topNames, topScores, playerName, timeElapsed, scorePlacement)
            End If
            ' Toggling changeColors each tick here is what makes the highlighted score row blink
            ' in OnPaint.
            If changeColors = True Then
                changeColors = False
            Else
                changeColors = True
            End If
        End If

        ' Counting pauses during name entry, which holds the name prompt on screen for as long as
        ' the player needs.
        If enterName = False Then
            frameCounter += 1
        End If

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The three timer checks are separate Ifs, so each screen's drawing depends only on its own
    ''' timer being enabled.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If TitleScreenTimer.Enabled = True Then 'draw on screen objects to screen
            ' The title image is stretched to 1024 by 768, the same area the game treats as the
            ' screen.
            e.Graphics.DrawImage(titleScreen, 0, 0, 1024, 768)
            If changeColors = False Then
                e.Graphics.DrawString("Little Robot Guy", New Font("Arial", 90, FontStyle.Bold), New SolidBrush(Color.Purple), 19, 30)
            Else
                e.Graphics.DrawString("Little Robot Guy", New Font("Arial", 90, FontStyle.Bold), New SolidBrush(Color.DarkMagenta), 19, 30)
            End If
            If changeColors = False Then
                e.Graphics.DrawString("by Dana Whitfield", New Font("Kabel Bk Bt", 25, FontStyle.Bold), New SolidBrush(Color.DarkMagenta), 300, 250)
            Else
                e.Graphics.DrawString("by Dana Whitfield", New Font("Kabel Bk Bt", 25, FontStyle.Bold), New SolidBrush(Color.Purple), 300, 250)
            End If
            If changeColors = False Then
                e.Graphics.DrawString("Press Enter", New Font("Arial", 20, FontStyle.Regular), New SolidBrush(Color.Purple), 430, 720)
            Else
                e.Graphics.DrawString("Press Enter", New Font("Arial", 20, FontStyle.Regular), New SolidBrush(Color.DarkMagenta), 430, 720)
            End If
        End If

        If GameLoopTimer.Enabled = True Then 'draw game screen (space, robot, rocks, fuel, higest score and timer
            ' Drawing order sets layering: background, rocks, rock tails, fuel, hero, flames, then
            ' the health, fuel and clock overlay on top.
            e.Graphics.DrawImage(background, 0, 0)
            count = 0
            Do 'rocks
                e.Graphics.DrawImage(rock, rockPosition(count))
                count += 1
            Loop Until count = 11
            count = 0
            Do
                ' Each tail is drawn 75 pixels above its rock and swaps frames with switchFire, in
                ' step with the jet flames.
                e.Graphics.DrawImage(tail(switchFire), rockPosition(count).X, rockPosition(count).Y - 75)
                count += 1
            Loop Until count = 11

            If hideFuel = False Then 'fuel
                If switchFire = 0 Then
                    ' The fuel is a 20 by 20 gradient circle whose colour pair alternates each
                    ' tick, yellow to goldenrod or red to maroon.
                    e.Graphics.FillEllipse(New LinearGradientBrush(New Rectangle(fuelPosition, New Size(20, 20)), Color.Yellow, Color.Goldenrod, 45), New Rectangle(fuelPosition, New Size(20, 20)))
                Else
                    e.Graphics.FillEllipse(New LinearGradientBrush(New Rectangle(fuelPosition, New Size(20, 20)), Color.Red, Color.Maroon, 45), New Rectangle(fuelPosition, New Size(20, 20)))
                End If
            End If

            If heroExploding = False Then
                ' While invulnerable the sprite is drawn only on even counts, e.g. 6, 4, 2 drawn
                ' and 5, 3, 1 skipped, so the hero blinks every other tick.
                If invulnerability = 0 OrElse invulnerability > 0 AndAlso invulnerability Mod 2 = 0 Then
                    ' Flipping a copy leaves the shared robot bitmap untouched; flipping robot
                    ' itself on every paint would keep reversing its facing. Each copy is disposed
                    ' after drawing.
                    Dim heroImage As New Bitmap(robot)
                    If heroFaceLeft = True Then
                        ' Rotate180FlipY mirrors the sprite left to right, and the 5 pixel shift
                        ' lines the mirrored image up with the unflipped one.
                        heroImage.RotateFlip(RotateFlipType.Rotate180FlipY)
                        e.Graphics.DrawImage(heroImage, heroPosition.X + 5, heroPosition.Y)
                    Else
                        e.Graphics.DrawImage(heroImage, heroPosition)
                    End If
                    heroImage.Dispose()
                End If
            Else
                Dim leftHeadImage As New Bitmap(leftHead)
                Dim rightHeadImage As New Bitmap(rightHead)
                Dim bodyImage As New Bitmap(body)

                If heroFaceLeft = True Then
                    leftHeadImage.RotateFlip(RotateFlipType.Rotate180FlipY)
                    rightHeadImage.RotateFlip(RotateFlipType.Rotate180FlipY)
                    bodyImage.RotateFlip(RotateFlipType.Rotate180FlipY)
                End If

                e.Graphics.DrawImage(leftHeadImage, leftHeadPosition)
                e.Graphics.DrawImage(rightHeadImage, rightHeadPosition)
                e.Graphics.DrawImage(bodyImage, bodyPosition)
                ' The explosion image appears only while the two head pieces, placed by HeroDies,
                ' are exactly 17 pixels apart horizontally.
                If Math.Abs(leftHeadPosition.X - rightHeadPosition.X) = 17 Then
                    e.Graphics.DrawImage(explode, heroPosition)
                End If
                leftHeadImage.Dispose()
                rightHeadImage.Dispose()
                bodyImage.Dispose()
            End If

            If fuelAmount > 0 AndAlso heroExploding = False Then
                Dim horFireImage As New Bitmap(fire(switchFire))
                ' The flame goes on the side opposite travel: moving left puts it at X + 45 behind
                ' the right edge, moving right at X - 20.
                If heroDirection(0) = "l"c Then
                    horFireImage.RotateFlip(RotateFlipType.Rotate180FlipY)
                    e.Graphics.DrawImage(horFireImage, heroPosition.X + 45, heroPosition.Y + 25)
                ElseIf heroDirection(0) = "r"c Then
                    e.Graphics.DrawImage(horFireImage, heroPosition.X - 20, heroPosition.Y + 25)
                End If
                horFireImage.Dispose()

                Dim verFireImage As New Bitmap(fire(switchFire))
                ' Moving up turns the flame 270 degrees and puts it under the robot at Y + 50;
                ' moving down turns it 90 degrees and puts it above at Y - 20.
                If heroDirection(1) = "u"c Then
                    verFireImage.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    e.Graphics.DrawImage(verFireImage, heroPosition.X + 18, heroPosition.Y + 50)
                ElseIf heroDirection(1) = "d"c Then
                    verFireImage.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    e.Graphics.DrawImage(verFireImage, heroPosition.X + 18, heroPosition.Y - 20)
                End If
                verFireImage.Dispose()
            End If

            e.Graphics.DrawRectangle(New Pen(Color.White, 1), New Rectangle(10, 10, 101, 18))
            ' The health bar fills healthAmount * 100 / 3 pixels of its frame: 3 gives 100, 2
            ' gives about 66.7, 1 gives about 33.3.
            e.Graphics.FillRectangle(New SolidBrush(Color.Red), New RectangleF(11, 11, healthAmount * 100 / 3, 17))
            ' A tick can push fuel below zero (3 minus 6 gives -3), so it is clamped here before
            ' the bar uses it; the fuel bar is fuelAmount / 10, so 1000 fills 100 pixels.
            If fuelAmount < 0 Then fuelAmount = 0
            e.Graphics.DrawRectangle(New Pen(Color.White, 1), New Rectangle(10, 36, 101, 18))
            e.Graphics.FillRectangle(New SolidBrush(Color.Blue), New RectangleF(11, 37, fuelAmount / 10, 17))

            ' Minutes are drawn further left as they gain digits (x 900, 876, 852), so the colon
            ' at 931 stays put; e.g. 125.4 gives 2.09 and draws "2".
            If timeElapsed / 60 < 10 Then
                e.Graphics.DrawString(Math.Floor(CDbl(timeElapsed / 60)), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.White), 900, 8)
            ElseIf timeElapsed / 60 >= 10 AndAlso timeElapsed / 60 < 100 Then
                e.Graphics.DrawString(Math.Floor(CDbl(timeElapsed / 60)), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.White), 876, 8)
            Else
                e.Graphics.DrawString(Math.Floor(CDbl(timeElapsed / 60)), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.White), 852, 8)
            End If
            e.Graphics.DrawString(":", New Font("Times New Roman", 30, FontStyle.Bold), New SolidBrush(Color.White), 931, 8)
            ' Seconds under 10 get a leading zero: 125.4 Mod 60 is 5.4, which floors to 5 and is
            ' drawn as "05", giving "2:05".
            If timeElapsed Mod 60 >= 10 Then
                e.Graphics.DrawString(Math.Floor(CDbl(timeElapsed Mod 60)), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.White), 950, 8)
            Else
                e.Graphics.DrawString("0" & Math.Floor(CDbl(timeElapsed Mod 60)), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.White), 950, 8)
            End If
        End If

        If GameOverTimer.Enabled = True Then 'game over stuff

            If frameCounter < 75 Then 'draw game over text
                e.Graphics.DrawString("Game Over", New Font("Kabel Bk BT", 120, FontStyle.Bold), New SolidBrush(Color.White), 104, 280)
            End If
            If frameCounter >= 75 AndAlso frameCounter < 125 AndAlso scorePlacement = 9 Then 'draw new high score
                e.Graphics.DrawString("New High Score!", New Font("Kabel Bk BT", 60, FontStyle.Bold), New SolidBrush(Color.White), 210, 326)
            End If
            ' The name box is 400 pixels wide at x 308, and the typed name is drawn inside it in a
            ' 50-point font.
            If enterName = True Then 'drawing enter text box
                e.Graphics.DrawString("Enter Your Name", New Font("Kabel Bk BT", 60, FontStyle.Bold), New SolidBrush(Color.White), 220, 220)
                e.Graphics.DrawRectangle(New Pen(Color.Gray, 10), New Rectangle(308, 370, 400, 90))
                Dim nameSize As SizeF = e.Graphics.MeasureString(playerName, New Font("Kabel Bk BT", 50, FontStyle.Bold))
                ' A name wider than the 400 pixel box loses its last character, one per paint, so
                ' typing past the box is undone on the next repaint.
                If nameSize.Width > 400 Then
                    playerName = playerName.Remove(playerName.Length - 1, 1)
                End If
                e.Graphics.DrawString(playerName, New Font("Kabel Bk BT", 50, FontStyle.Bold), New SolidBrush(Color.White), 315, 375)
            End If

            If showTopScores = True Then

                Dim topScoreY As Integer
                ' Rows start at y 230 and step 40 pixels, so the ten rows run from 230 to 590 in
                ' both the name and time columns.
                topScoreY = 230

                e.Graphics.DrawString("Top Scores", New Font("Kabel Bk BT", 60, FontStyle.Bold), New SolidBrush(Color.White), 300, 100)

                count = 0
                Do 'draw top ten high scores' names
                    ' The row at scorePlacement alternates white and gray with changeColors; a
                    ' scorePlacement of 10 matches no row, so every row stays gray.
                    If count <> scorePlacement Then
                        e.Graphics.DrawString(topNames(count), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 290, topScoreY)
                    Else
                        If changeColors = True Then

                            e.Graphics.DrawString(topNames(count), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.White), 290, topScoreY)

                        Else
                            e.Graphics.DrawString(topNames(count), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 290, topScoreY)
                        End If
                    End If
                    topScoreY += 40
                    count += 1
                Loop Until count = 10

                topScoreY = 230 'draw top ten high scores' times
                count = 0
                Do
                    If count <> scorePlacement Then
                        ' Unhighlighted rows show a time only when they hold a name, so empty
                        ' slots stay blank instead of parsing an empty score.
                        If topNames(count) <> "" Then
                            ' Stored scores are seconds and use the same layout as the in-game
                            ' clock: minutes shift left as they gain digits, and seconds under 10
                            ' get a leading zero.
                            If CDbl(topScores(count)) / 60 < 10 Then
                                e.Graphics.DrawString(Math.Floor(CDbl(topScores(count)) / 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 608, topScoreY)
                            ElseIf CDbl(topScores(count)) / 60 >= 10 AndAlso CDbl(topScores(count)) / 60 < 100 Then
                                e.Graphics.DrawString(Math.Floor(CDbl(topScores(count)) / 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 584, topScoreY)
                            Else
                                e.Graphics.DrawString(Math.Floor(CDbl(topScores(count)) / 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 560, topScoreY)
                            End If
                            e.Graphics.DrawString(":", New Font("Times New Roman", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 639, topScoreY)
                            If CDbl(topScores(count)) Mod 60 >= 10 Then
                                e.Graphics.DrawString(Math.Floor(CDbl(topScores(count)) Mod 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 658, topScoreY)
                            Else
                                e.Graphics.DrawString("0" & Math.Floor(CDbl(topScores(count)) Mod 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 658, topScoreY)
                            End If
                        End If
                    Else
                        If changeColors = True Then
                            If CDbl(topScores(count)) / 60 < 10 Then
                                e.Graphics.DrawString(Math.Floor(CDbl(topScores(count)) / 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.White), 608, topScoreY)
                            ElseIf CDbl(topScores(count)) / 60 >= 10 AndAlso CDbl(topScores(count)) / 60 < 100 Then
                                e.Graphics.DrawString(Math.Floor(CDbl(topScores(count)) / 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.White), 584, topScoreY)
                            Else
                                e.Graphics.DrawString(Math.Floor(CDbl(topScores(count)) / 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.White), 560, topScoreY)
                            End If
                            e.Graphics.DrawString(":", New Font("Times New Roman", 30, FontStyle.Bold), New SolidBrush(Color.White), 639, topScoreY)
                            If CDbl(topScores(count)) Mod 60 >= 10 Then
                                e.Graphics.DrawString(Math.Floor(CDbl(topScores(count)) Mod 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.White), 658, topScoreY)
                            Else
                                e.Graphics.DrawString("0" & Math.Floor(CDbl(topScores(count)) Mod 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.White), 658, topScoreY)
                            End If
                        Else
                            If CDbl(topScores(count)) / 60 < 10 Then
                                e.Graphics.DrawString(Math.Floor(CDbl(topScores(count)) / 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 608, topScoreY)
                            ElseIf CDbl(topScores(count)) / 60 >= 10 AndAlso CDbl(topScores(count)) / 60 < 100 Then
                                e.Graphics.DrawString(Math.Floor(CDbl(topScores(count)) / 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 584, topScoreY)
                            Else
                                e.Graphics.DrawString(Math.Floor(CDbl(topScores(count)) / 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 560, topScoreY)
                            End If
                            e.Graphics.DrawString(":", New Font("Times New Roman", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 639, topScoreY)
                            If CDbl(topScores(count)) Mod 60 >= 10 Then
                                e.Graphics.DrawString(Math.Floor(CDbl(topScores(count)) Mod 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 658, topScoreY)
                            Else
                                e.Graphics.DrawString("0" & Math.Floor(CDbl(topScores(count)) Mod 60), New Font("Kabel Bk BT", 30, FontStyle.Bold), New SolidBrush(Color.Gray), 658, topScoreY)
                            End If
                        End If
                    End If
                    topScoreY += 40
                    count += 1
                Loop Until count = 10

                e.Graphics.DrawString("Press Enter To Continue", New Font("Arial", 20, FontStyle.Regular), New SolidBrush(Color.White), 355, 720)
            End If

            If askIfContinue = True Then 'draw a yes/no popup if playing again
                ' The gray frame marks the current choice: around "Yes" at x 343 while noSelected
                ' is False, around "No" at x 526 otherwise.
                e.Graphics.DrawString("Play Again?", New Font("Kabel Bk BT", 60, FontStyle.Bold), New SolidBrush(Color.White), 315, 240)
                If noSelected = False Then
                    e.Graphics.DrawRectangle(New Pen(Color.Gray, 10), New Rectangle(343, 374, 149, 90))
                    e.Graphics.DrawString("Yes", New Font("Kabel Bk BT", 60, FontStyle.Bold), New SolidBrush(Color.White), 350, 370)
                    e.Graphics.DrawString("No", New Font("Kabel Bk BT", 60, FontStyle.Bold), New SolidBrush(Color.White), 530, 370)
                Else
                    e.Graphics.DrawRectangle(New Pen(Color.Gray, 10), New Rectangle(526, 374, 133, 90))
                    e.Graphics.DrawString("Yes", New Font("Kabel Bk BT", 60, FontStyle.Bold), New SolidBrush(Color.White), 350, 370)
                    e.Graphics.DrawString("No", New Font("Kabel Bk BT", 60, FontStyle.Bold), New SolidBrush(Color.White), 530, 370)
                End If
            End If
        End If
    End Sub

    Private Sub JetpackForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Every tick invalidates the whole form, and buffered painting done only in WM_PAINT keeps
        ' that full repaint from flickering.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

        Cursor.Hide()

        ' Images load by bare file name from the working directory; a missing file makes the
        ' Bitmap constructor throw during Load.
        titleScreen = New Bitmap("title_screen.bmp") 'init images
        robot = New Bitmap("robot.bmp")
        fire(0) = New Bitmap("fire1.bmp")
        fire(1) = New Bitmap("fire2.bmp")
        rock = New Bitmap("meteor.bmp")
        tail(0) = New Bitmap("tail1.bmp")
        tail(1) = New Bitmap("tail2.bmp")
        leftHead = New Bitmap("left_head.bmp")
        rightHead = New Bitmap("right_head.bmp")
        body = New Bitmap("body.bmp")
        background = New Bitmap("background.bmp")
        explode = New Bitmap("explode.bmp")

        ' White pixels become transparent so sprites can sit over the background; the background
        ' and title images are not keyed because they fill the screen.
        robot.MakeTransparent(Color.White) 'turn all the white in the pictures to transparent.
        fire(0).MakeTransparent(Color.White)
        fire(1).MakeTransparent(Color.White)
        rock.MakeTransparent(Color.White)
        tail(0).MakeTransparent(Color.White)
        tail(1).MakeTransparent(Color.White)
        leftHead.MakeTransparent(Color.White)
        rightHead.MakeTransparent(Color.White)
        body.MakeTransparent(Color.White)
        explode.MakeTransparent(Color.White)

        'make hero position
        heroPosition.X = 490
        ' The hero starts near the middle of the 1024 by 768 screen.
        heroPosition.Y = 362

        'make 11 rocks off screen above hero's starting position with proper spacing
        rockPosition(0).Y = -100
        ' Rocks start above the screen about 87 pixels apart vertically, so they arrive one after
        ' another instead of together.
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

        'randomize horizontal rock positions
        Dim cRandom As New Random 'make a random class
        count = 0
        Dim comparisonIndex As Integer
        Do
            ' Each rock is compared with the one before it, and rock 0 with rock 10, so
            ' neighbouring rocks differ in X by at least 100 pixels.
            If count <> 0 Then 'for all but the first rock
                comparisonIndex = count - 1 'used to compare to next rock
            Else
                comparisonIndex = 10 'used to compare first rock to last rock
            End If
            Do
                ' Next(0, 925) returns 0 to 924; rock 0 is placed while rock 10's X is still 0, so
                ' rock 0 always lands between 100 and 924.
                rockPosition(count).X = cRandom.Next(0, 925) 'get random x between 0 and 925
            Loop Until Math.Abs(rockPosition(count).X - rockPosition(comparisonIndex).X) >= 100 'if gap between rocks is at least 100 pixels then they dont overlap.  Exit the loop
            count += 1
        Loop Until count = 11
        ' Next(0, 3) returns 0, 1 or 2 with equal chance; each start is 20 pixels off screen (x
        ' -20, x 1044 or y -20), and the random range of the other axis stops 20 short of the edge
        ' to fit the 20 pixel pickup.
        Dim direction As Integer = cRandom.Next(0, 3)
        If direction = 0 Then 'direction changes are all different x values, and have a 1/3 chance of happening
            fuelDirection = "r"c
            fuelPosition.X = -20
            fuelPosition.Y = cRandom.Next(0, 749)
        ElseIf direction = 1 Then
            fuelDirection = "l"c
            fuelPosition.X = 1044
            fuelPosition.Y = cRandom.Next(0, 749)
        ElseIf direction = 2 Then
            fuelDirection = "d"c
            fuelPosition.Y = -20
            fuelPosition.X = cRandom.Next(0, 1005)
        End If


        ' Three health matches the bar's 100 / 3 pixels per point, and 1000 fuel matches both the
        ' pickup cap and the bar's divide by 10.
        healthAmount = 3
        fuelAmount = 1000

    End Sub

End Class
