''' <summary>
''' Each picture box reopens another form from scratch, and all but one then call a numbered method
''' on it. Close followed by Show on the Visual Basic default instance discards any open copy and
''' shows a freshly created one.
''' </summary>
Public Class Form24
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Form21.Close()
        Form21.Show()
        ' Calling mon1 after Show makes it act on the new, visible instance.
        Form21.mon1()
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Form21.Close()
        Form21.Show()
        Form21.mon2()
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Form21.Close()
        Form21.Show()
        Form21.mon3()
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        Form21.Close()
        Form21.Show()
        Form21.mon4()
    End Sub

    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click
        Form21.Close()
        Form21.Show()
        Form21.mon5()
    End Sub

    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
        Form21.Close()
        Form21.Show()
        Form21.mon6()
    End Sub

    Private Sub PictureBox7_Click(sender As Object, e As EventArgs) Handles PictureBox7.Click
        ' Form25 is reopened the same way but gets no follow-up call.
        Form25.Close()
        Form25.Show()
    End Sub

    Private Sub PictureBox8_Click(sender As Object, e As EventArgs) Handles PictureBox8.Click
        Form21.Close()
        Form21.Show()
        ' This eighth box calls mon7, not mon8.
        Form21.mon7()
    End Sub
End Class
