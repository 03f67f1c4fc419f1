Public Class Form64
    ''' <summary>
    ''' Close must come before Show. Closing the default Form61 disposes it, so the next reference
    ''' creates a new instance and the exercise starts fresh instead of keeping the old state.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Form61.Close()
        Form61.Show()
        Form61.mon1()
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Form61.Close()
        Form61.Show()
        Form61.mon2()
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Form61.Close()
        Form61.Show()
        Form61.mon3()
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        Form61.Close()
        Form61.Show()
        Form61.mon4()
    End Sub

    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click
        Form61.Close()
        Form61.Show()
        Form61.mon5()
    End Sub

    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
        Form61.Close()
        Form61.Show()
        Form61.mon6()
    End Sub

    ''' <summary>
    ''' This tile opens Form65 and loads no problem set.
    ''' </summary>
    Private Sub PictureBox7_Click(sender As Object, e As EventArgs) Handles PictureBox7.Click
        Form65.Close()
        Form65.Show()
    End Sub

    ''' <summary>
    ''' The eighth tile, not the seventh, loads set mon7.
    ''' </summary>
    Private Sub PictureBox8_Click(sender As Object, e As EventArgs) Handles PictureBox8.Click
        Form61.Close()
        Form61.Show()
        Form61.mon7()
    End Sub
End Class
