Partial Public Class JetpackForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents GameLoopTimer As System.Windows.Forms.Timer
    Friend WithEvents GameOverTimer As System.Windows.Forms.Timer
    Friend WithEvents TitleScreenTimer As System.Windows.Forms.Timer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GameLoopTimer = New System.Windows.Forms.Timer(Me.components)
        Me.GameOverTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TitleScreenTimer = New System.Windows.Forms.Timer(Me.components)
        '
        'GameLoopTimer
        '
        Me.GameLoopTimer.Interval = 40
        '
        'GameOverTimer
        '
        Me.GameOverTimer.Interval = 40
        '
        'TitleScreenTimer
        '
        Me.TitleScreenTimer.Enabled = True
        Me.TitleScreenTimer.Interval = 120
        '
        'JetpackForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "JetpackForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen

    End Sub

End Class
