''' <summary>
''' Acts as a launcher: each of six buttons reopens one form, and a seventh reopens six other forms
''' in turn. The launcher places itself at the screen's top-left corner when it loads.
''' </summary>
Public Class Form1
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Closing the default instance first disposes it, so the next reference creates a new one
        ' and the form reopens in its initial state rather than just being brought forward.
        Form11.Close()
        Form11.Show()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Form21.Close()
        Form21.Show()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Form31.Close()
        Form31.Show()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Form41.Close()
        Form41.Show()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Form51.Close()
        Form51.Show()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Form61.Close()
        Form61.Show()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Applies the same close-then-show reset to six forms in turn, from Form64 down to Form14.
        Form64.Close()
        Form64.Show()

        Form54.Close()
        Form54.Show()

        Form44.Close()
        Form44.Show()

        Form34.Close()
        Form34.Show()

        Form24.Close()
        Form24.Show()

        Form14.Close()
        Form14.Show()

    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Moves the window to the top-left corner of the screen before it is first displayed.
        Me.Left = 0
        Me.Top = 0
    End Sub
End Class
