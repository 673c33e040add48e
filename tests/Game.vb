Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives JetpackForm as its Sub Main makes it: the form is shown, its key events are raised and
''' its timers' Tick handlers are called by hand; its fields are read and set by reflection.
''' </summary>
Module Game
    Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Function Start() As JetpackForm
        Dim form As New JetpackForm
        form.Show()
        Return form
    End Function

    ''' <summary>Starts a form and presses Enter on its title screen.</summary>
    Function Play() As JetpackForm
        Dim form As JetpackForm = Start()
        Press(form, Keys.Enter)
        Return form
    End Function

    Function GetField(form As JetpackForm, name As String) As Object
        Return GetType(JetpackForm).GetField(name, Members).GetValue(form)
    End Function

    Sub SetField(form As JetpackForm, name As String, value As Object)
        GetType(JetpackForm).GetField(name, Members).SetValue(form, value)
    End Sub

    Function Timer(form As JetpackForm, name As String) As Timer
        Return GetType(JetpackForm).GetProperty(name, Members).GetValue(form)
    End Function

    Private Sub Raise(form As JetpackForm, method As String, args As EventArgs)
        GetType(Control).GetMethod(method, Members).Invoke(form, {args})
    End Sub

    Sub Press(form As JetpackForm, key As Keys)
        Raise(form, "OnKeyDown", New KeyEventArgs(key))
    End Sub

    Sub Release(form As JetpackForm, key As Keys)
        Raise(form, "OnKeyUp", New KeyEventArgs(key))
    End Sub

    Sub Type(form As JetpackForm, text As String)
        For Each character As Char In text
            Raise(form, "OnKeyPress", New KeyPressEventArgs(character))
        Next
    End Sub

    Sub Paint(form As JetpackForm, canvas As Bitmap)
        Using graphics As Graphics = Graphics.FromImage(canvas)
            Raise(form, "OnPaint", New PaintEventArgs(graphics, New Rectangle(0, 0, 1024, 768)))
        End Using
    End Sub

    ''' <summary>Calls the named timer's Tick handler the given number of times.</summary>
    Sub Tick(form As JetpackForm, Optional times As Integer = 1, Optional timerName As String = "GameLoopTimer")
        Dim handler As MethodInfo = GetType(JetpackForm).GetMethod(timerName & "_Tick", Members)
        For i As Integer = 1 To times
            handler.Invoke(form, {form, EventArgs.Empty})
        Next
    End Sub

    Sub WriteScores(ParamArray scores() As Double)
        Dim lines As New List(Of String)
        For i As Integer = 0 To 9
            lines.Add(ChrW(AscW("A") + i))
        Next
        For Each score As Double In scores
            lines.Add(score.ToString(Globalization.CultureInfo.InvariantCulture))
        Next
        File.WriteAllLines("top_scores.dat", lines)
    End Sub
End Module
