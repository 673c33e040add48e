Imports System.IO
Public Class FindTopScores

    Sub Find(ByRef names() As String, ByRef scores() As String, ByRef playerName As String, ByRef playerScore As Decimal, ByRef placement As Integer)

        Dim reader As StreamReader
        Dim writer As StreamWriter
        Dim counter As Integer

        ' Needs top_scores.dat in the working directory with ten names followed by ten scores, one
        ' per line.
        reader = File.OpenText("top_scores.dat")

        'Read all of the names
        For counter = 0 To 9
            names(counter) = reader.ReadLine
        Next

        'Read all of the scores
        For counter = 0 To 9
            scores(counter) = reader.ReadLine
        Next

        reader.Close()

        'Check if players score is greater than 10th place
        If playerScore > Val(scores(9)) Then
            scores(9) = playerScore
            names(9) = playerName
            placement = 9
        End If

        'Starts sorting from 9th place down to 1st place
        For counter = 8 To 0 Step -1
            ' The player's entry moves up one slot per pass while it beats the entry above; a tie
            ' stays below. Scores 50,40,30 with player 45 end at index 1.
            If playerScore > Val(scores(counter)) Then
                ' Set a lower rank to a higher rank
                scores(counter + 1) = scores(counter)
                names(counter + 1) = names(counter)
                scores(counter) = playerScore
                names(counter) = playerName
                placement = counter
            End If
        Next

        'Writes lists back into file
        writer = File.CreateText("top_scores.dat")
        For counter = 0 To 9
            writer.WriteLine(names(counter))
        Next

        For counter = 0 To 9
            writer.WriteLine(scores(counter))
        Next

        writer.Close()
        'Resets playerName and playerScore for the next game
        playerName = ""
        playerScore = 0

    End Sub

End Class
