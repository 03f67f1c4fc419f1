' Builds a printable worksheet picture: on load it copies problem strings from Form21, then draws
' a numbered heading and either 70 problems (monnum 0) or 30 problems (monnum 1 to 8) in two
' columns on a 1300×1935 bitmap, which PictureBox1 then shows. All text goes through gyou2, which
' walks a small markup one character at a time. Marker characters stand for exponents, tall
' brackets, roots, grouped runs and stacked fractions. gyou2 moves an x cursor by fixed pixel
' widths and wraps by column count or pixel width. gyou2 draws on the shared field g and uses the
' fonttype fields, so Load first chooses the fonts, then clears img, then draws, and only then
' hands img to PictureBox1. Button1 prints the shown picture onto one page, a click on the picture
' copies it to the clipboard, and gyou23 repeats the layout on the smaller g3 bitmap with fewer
' markers.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Drawing.Printing

Public Class Form22
    Dim memoryImage As Bitmap


    'イメージを作成する
    Public canvas As New Bitmap(1300, 1935)
    'Graphicsオブジェクトの作成
    Public gc As Graphics = System.Drawing.Graphics.FromImage(canvas)

    ''' <summary>
    ''' Page bitmap for the worksheet: Load clears it to white, gyou2 draws on it through g, and
    ''' then it becomes PictureBox1.Image, which is where printing and the clipboard copy take it
    ''' from.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' Drawing target of gyou23, only 300 by 600 pixels, so anything laid out beyond those bounds
    ''' is clipped.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    ''' <summary>
    ''' pen1b draws every fraction bar, root overline and arc in the renderers, and the column
    ''' divider.
    ''' </summary>
    Dim pen1b As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
    Dim pen2b As New System.Drawing.Pen(System.Drawing.Color.Black, 2)
    Dim pen3b As New System.Drawing.Pen(System.Drawing.Color.Black, 3)
    Dim pen4b As New System.Drawing.Pen(System.Drawing.Color.Black, 4)
    Dim hpen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
    Dim npen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
    Dim pen1r As New System.Drawing.Pen(System.Drawing.Color.Red, 1)
    Dim rnd As New System.Random()
    ''' <summary>
    ''' Load fills slots 1 to 100 of these from Form21; slot 0 stays Nothing, and mondai slots 101
    ''' to 120 are not filled here.
    ''' </summary>
    Public monkota(100), monkotas(100), mondai(120) As String
    Public monnum As Integer
    ''' <summary>
    ''' Set in Load from Form21.RadioButton1: fonttype1 is body text, fonttype2 the small exponent
    ''' digits, fonttype3 the italic letters. They must be set before gyou2 or gyou23 runs, since
    ''' DrawString throws on a Nothing font.
    ''' </summary>
    Private fonttype1 As System.Drawing.Font
    Private fonttype2 As System.Drawing.Font
    Private fonttype3 As System.Drawing.Font
    Public za(100) As String
    ''' <summary>
    ''' Shift_JIS byte count; the renderers compare it with the character count to tell a one-byte
    ''' (half-width) character, where both are 1, from a two-byte full-width one, e.g. "A" gives 1
    ''' but "あ" gives 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        'バイト数で長さを返す
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter: sRight("abcde",
    ''' 2) is "de", sRight("ab", 5) is "ab". A negative iLength makes Substring start past the end
    ''' and throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter; a negative
    ''' iLength passes a negative length to Substring, which throws.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' The print dialog and then the page setup dialog must both be confirmed; cancelling either
    ''' prints nothing. The margins are set before the setup dialog opens, so it starts at 150
    ''' hundredths of an inch (1.5 inches) on every side.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '印刷設定
        Dim pd As New PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        Dim pdi As New PrintDialog
        pdi.Document = pd
        Dim pdis As New PageSetupDialog
        pdis.Document = pd
        pdis.PageSettings.Margins.Top = 150
        pdis.PageSettings.Margins.Bottom = 150
        pdis.PageSettings.Margins.Right = 150
        pdis.PageSettings.Margins.Left = 150

        If pdi.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If pdis.ShowDialog() = Windows.Forms.DialogResult.OK Then

                '印刷
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stretches the picture to fill the margin rectangle, so its aspect ratio changes if the
    ''' page's differs; HasMorePages False limits output to this single page.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As PrintPageEventArgs)
        Dim pageX0Y0 As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(PictureBox1.Image, pageX0Y0)
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Lays out markup string st on g from (xx, yy). su is the line width in full-width characters:
    ''' jj counts half-width columns (a full-width character counts two), ix counts pixels, and a
    ''' line wraps when either limit is reached. The wrap and its worked numbers are traced further
    ''' down.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i As Integer
        Dim ix As Integer
        Dim iy As Integer
        Dim a1 As String
        Dim a2 As String
        Dim bai As Integer
        Dim bun2 As Integer
        Dim xxx1 As Integer
        Dim xxx2 As Integer
        Dim x1 As Integer
        Dim x2 As Integer
        Dim x3 As Integer
        Dim x4 As Integer
        Dim x5 As Integer
        ' Scratch tile for tall brackets and the tall root: a glyph is drawn here and then
        ' stretched onto g at double height so it spans a stacked fraction.
        Dim pic As New Bitmap(50, 100)
        Dim pic2 As Graphics = Graphics.FromImage(pic)
        Dim jj As Integer
        Dim ruto As Boolean = False
        Dim ruj As Boolean = False
        Dim leng As Integer
        Dim xxx3 As Integer
        Dim xx3 As Integer
        Dim sss As String

        ' Lines are 40 px apart. The 12 px shift exists because fraction numerators are drawn 12
        ' px above the line, so a numerator lands exactly on the caller's y.
        iy = 40
        yy = 12 + yy
        ix = 0
        jj = 0
        ' The loop runs a fixed number of passes taken from the original length and consumes one
        ' character per pass through the Remove at the bottom. Markers that eat several characters
        ' in one pass append spaces to st, so st never runs out before the passes do; the extra
        ' passes only draw blanks.
        bai = st.Length
        For j As Integer = 1 To bai
            ' Þ and Ý switch ruto, which only lowers later denominator characters by 4 px; they
            ' draw nothing and do not move the cursor or the column count.
            If Strings.Left(st, 1) = "Þ" Then
                ruto = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                ruto = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, j) < "{" Then
                ' Letters use italic fonttype3, 4 px lower than plain text, with a 22 px advance
                ' for the wide m and w and 15 px otherwise.
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + ix, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    ix = ix + 22
                Else
                    ix = ix + 15
                End If
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + ix + 3, yy)
                ix = ix + 12
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + ix + 3, yy)
                ix = ix + 12
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                pic2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                pic2.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(pic, xx + ix + 5, yy - 12, 50, 200)
                ix = ix + 11
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                pic2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                pic2.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(pic, xx + ix + 3, yy - 12, 50, 200)
                ix = ix + 14 - 5 + 3
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                pic2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                pic2.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(pic, xx + ix + 5, yy - 12, 50, 200)
                ix = ix + 11
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                pic2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                pic2.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(pic, xx + ix + 3, yy - 12, 50, 200)
                ix = ix + 14 - 5 + 3
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("&")
                a1 = Strings.Left(st, i)
                sss = ""
                ' Pads a1.Length + 2 spaces, one for each character this construct consumes beyond
                ' a normal pass, so the fixed pass count stays covered; the closing marker left at
                ' the front is removed at the loop bottom.
                For b1 As Integer = 1 To a1.Length + 2
                    sss = sss & " "
                Next
                st = st.Remove(0, i) & sss
                g.DrawString("√", fonttype1, Brushes.Black, xx + ix + 3, yy)
                g.DrawString(a1, fonttype1, Brushes.Black, xx + ix + 3 + 19, yy)
                ix = ix + a1.Length * 16 + 24
                jj = jj + a1.Length + 1
                g.DrawLine(pen1b, xx + ix - (a1.Length * 16), yy + 1, xx + ix, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("@")
                a1 = Strings.Left(st, i)
                sss = ""
                For b1 As Integer = 1 To a1.Length + 2
                    sss = sss & " "
                Next
                st = st.Remove(0, i) & sss
                g.DrawString(a1, fonttype1, Brushes.Black, xx + ix + 3, yy)
                ix = ix + a1.Length * 16
                jj = jj + a1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("¢")
                a1 = Strings.Left(st, i)
                sss = ""
                For b1 As Integer = 1 To a1.Length + 2
                    sss = sss & " "
                Next
                st = st.Remove(0, i) & sss
                g.DrawString(a1, fonttype1, Brushes.Black, xx + ix + 3, yy)
                ix = ix + a1.Length * 16
                jj = jj + a1.Length
                g.DrawArc(pen1b, xx + ix - (a1.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + ix + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + ix + 3, yy + 8)
                ix = ix + 17
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + ix + 3, yy)
                ix = ix + 12
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + ix + 3, yy - 12)
                ix = ix + 12
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + ix + 3, yy - 12)
                ix = ix + 12
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                pic2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                pic2.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(pic, xx + ix + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + ix + 17, yy - 12, 8, 12)
                ix = ix + 13
                jj = jj + 1
                ruj = True
                xxx3 = xx + ix + 3
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & "  "
                i = st.IndexOf("/")
                a1 = Strings.Left(st, i)
                ' These pads are longer than the characters consumed, so st stays long enough for
                ' every remaining pass; the closing # left in front is removed at the loop bottom.
                st = st.Remove(0, i + 1) & "                   　  "
                i = st.IndexOf("#")
                a2 = Strings.Left(st, i)
                st = st.Remove(0, i) & "                    　 "
                ix = ix + 2
                If a1 = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + ix, yy)
                    ix = ix + 15
                    jj = jj + 1
                ElseIf a2 = "1" Then
                    g.DrawString(a1, fonttype1, Brushes.Black, xx + ix, yy)
                    ix = ix + a1.Length * 15
                    jj = jj + a1.ToString.Length
                Else
                    ' If the numerator is shorter, it is centred by shifting it 7 px per missing
                    ' character, half the 14 px advance. For "#1/12#": bun2 = 7 and leng = 2*13+5
                    ' = 31. The bar runs from 5 to 44 px past the cursor, ix advances 43 and jj
                    ' grows by 3.
                    If a1.ToString.Length < a2.ToString.Length Then
                        bun2 = (a2.ToString.Length - a1.ToString.Length) * 7
                        xxx2 = xx + ix + 5
                        xxx1 = 0
                        x1 = 0
                        x3 = 0
                        x5 = 0
                        x2 = 0
                        For i = 0 To a1.Length - 1
                            ' For a root in the numerator, x3 is where its overline starts. x4
                            ' counts the characters from the first √ to the end, √ included; after
                            ' this loop it sets the overline length to 15*x4 - 7 px.
                            If a1.Substring(i, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xxx2 + bun2, yy - 12)
                                x1 = xxx2 + 15 + 5
                                xxx2 = xxx2 + 15 + 2
                                ' xxx1 = 6 marks that the numerator has a root; in the other
                                ' branch it widens the bar and the advance by 6 px, and x5 moves
                                ' the denominator 2 px right.
                                xxx1 = 6
                                x5 = 2
                                x3 = xxx2
                                x4 = a1.Length - a1.IndexOf("√")
                            ElseIf a1.Substring(i, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, xxx2 + bun2, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, xxx2 + bun2, yy - 4)
                                xxx2 = xxx2 + 14
                            ElseIf a1.Substring(i, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xxx2 + bun2 + 4, yy - 12)
                                xxx2 = xxx2 + 10
                            Else
                                If a1.Substring(i, 1) >= "a" And a1.Substring(i, 1) <= "z" Then
                                    g.DrawString(a1.Substring(i, 1), fonttype3, Brushes.Black, xxx2 + bun2, yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(a1.Substring(i, 1), fonttype1, Brushes.Black, xxx2 + bun2, yy - 12)
                                End If
                                xxx2 = xxx2 + 14
                            End If
                            ' After a root, each + or - sets x2 to 5 px into that sign; the other
                            ' branch stops the overline there, while this branch measures it with
                            ' x4.
                            If xxx1 = 6 Then
                                If a1.Substring(i, 1) = "+" Or a1.Substring(i, 1) = "-" Then
                                    x2 = xxx2 + 5 - 14
                                End If
                            End If
                        Next
                        ' A root anywhere in the numerator gets an overline in this branch.
                        If a1.IndexOf("√") >= 0 Then
                            g.DrawLine(pen1b, x3 + bun2, yy - 11, x3 + bun2 + (15 * x4) - 7, yy - 11)
                        End If
                        ' Denominator characters sit on a fixed 15 px grid whatever their width. ß
                        ' and á draw a root with a 10 px or 25 px overline and set ruto, which
                        ' lowers every later denominator character by 4 px for the rest of this
                        ' call.
                        For i = 0 To a2.Length - 1
                            If a2.Substring(i, 1) >= "a" And a2.Substring(i, 1) <= "z" Then
                                g.DrawString(a2.Substring(i, 1), fonttype3, Brushes.Black,
                                    xx + ix + 5 + (15 * i), 23 + yy - 12 - 5 + 2)
                            ElseIf a2.Substring(i, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black,
                                    xx + ix + 5 + (15 * i), 23 + yy - 12 + 2)
                            ElseIf a2.Substring(i, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + ix + 5 + (15 * i), 23 + yy - 8)
                                ruto = True
                                g.DrawLine(pen1b, xx + ix + 15 + (15 * (i + 1)), 25 + yy - 9,
                                       xx + ix + 15 + (15 * (i + 1)) + 10, 25 + yy - 9)
                            ElseIf a2.Substring(i, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + ix + 5 + (15 * i), 23 + yy - 8)
                                ruto = True
                                g.DrawLine(pen1b, xx + ix + 15 + (15 * (i + 1)), 25 + yy - 9,
                                       xx + ix + 15 + (15 * (i + 1)) + 25, 25 + yy - 9)
                            Else
                                If ruto = False Then
                                    g.DrawString(a2.Substring(i, 1), fonttype1, Brushes.Black, xx + ix + 5 + (15 * i), 23 + yy - 12)
                                    g.DrawString(a2.Substring(i, 1), fonttype1, Brushes.Black, xx + ix + 5 + (15 * i), 23 + yy - 12)
                                Else
                                    g.DrawString(a2.Substring(i, 1), fonttype1, Brushes.Black, xx + ix + 5 + (15 * i), 23 + yy - 8)
                                End If
                            End If
                        Next
                        leng = a2.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + ix + 5, 25 + yy - 12, xx + ix + leng + 13, 25 + yy - 12)
                        ix = ix + leng + 7 + 5
                        jj = jj + a2.ToString.Length + 1
                    Else
                        ' If the denominator is not longer, the numerator starts at the cursor and
                        ' the denominator is shifted by bun2 plus x5. For "#12/5#": bun2 = 7 and
                        ' leng = 2*14+5 = 33. The bar runs from 5 to 40 px and ix advances 40. A
                        ' root adds 6 px to both.
                        bun2 = (a1.ToString.Length - a2.ToString.Length) * 7
                        xxx2 = xx + ix + 5
                        xxx1 = 0
                        x1 = 0
                        x3 = 0
                        x5 = 0
                        x2 = 0
                        For i = 0 To a1.Length - 1
                            If a1.Substring(i, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xxx2, yy - 12)
                                x1 = xxx2 + 15 + 5
                                xxx2 = xxx2 + 15 + 2
                                xxx1 = 6
                                x5 = 2
                            ElseIf a1.Substring(i, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, xxx2, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, xxx2, yy - 4)
                                xxx2 = xxx2 + 14
                            ElseIf a1.Substring(i, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xxx2 + 4, yy - 12)
                                xxx2 = xxx2 + 10
                            Else
                                If a1.Substring(i, 1) >= "a" And a1.Substring(i, 1) <= "z" Then
                                    g.DrawString(a1.Substring(i, 1), fonttype3, Brushes.Black, xxx2, yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(a1.Substring(i, 1), fonttype1, Brushes.Black, xxx2, yy - 12)
                                End If
                                xxx2 = xxx2 + 14
                            End If
                            If xxx1 = 6 Then
                                If a1.Substring(i, 1) = "+" Or a1.Substring(i, 1) = "-" Then
                                    x2 = xxx2 + 5 - 14
                                End If
                            End If
                        Next
                        ' The numerator root's overline runs from just after the √ to x2 when a +
                        ' or - followed the root, else to 5 px past the numerator. For "√3+1" it
                        ' ends 5 px into the +, covering only the 3.
                        If xxx1 = 6 Then
                            x3 = xxx2 + 5
                            If x3 > x2 And x2 > 0 Then
                                g.DrawLine(pen1b, x1, yy - 11, x2, yy - 11)
                            Else
                                g.DrawLine(pen1b, x1, yy - 11, x3, yy - 11)
                            End If
                        End If
                        For i = 0 To a2.Length - 1
                            If a2.Substring(i, 1) >= "a" And a2.Substring(i, 1) <= "z" Then
                                g.DrawString(a2.Substring(i, 1), fonttype3, Brushes.Black, xx + ix + 5 + bun2 + x5 + (15 * i), 23 + yy - 12 - 5 + 2)
                            ElseIf a2.Substring(i, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + ix + 5 + bun2 + x5 + (15 * i), 23 + yy - 12 + 2)
                            ElseIf a2.Substring(i, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + ix + 5 + bun2 + x5 + (15 * i), 23 + yy - 8)
                                ruto = True
                                g.DrawLine(pen1b, xx + ix + 15 + bun2 + x5 + (15 * (i + 1)), 25 + yy - 9,
                                       xx + ix + 15 + bun2 + x5 + (15 * (i + 1)) + 10, 25 + yy - 9)
                            ElseIf a2.Substring(i, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + ix + 5 + bun2 + x5 + (15 * i), 23 + yy - 8)
                                ruto = True
                                g.DrawLine(pen1b, xx + ix + 15 + bun2 + x5 + (15 * (i + 1)), 25 + yy - 9,
                                       xx + ix + 15 + bun2 + x5 + (15 * (i + 1)) + 25, 25 + yy - 9)
                            Else
                                If ruto = False Then
                                    g.DrawString(a2.Substring(i, 1), fonttype1, Brushes.Black, xx + ix + 5 + bun2 + x5 + (15 * i), 23 + yy - 12)
                                Else
                                    g.DrawString(a2.Substring(i, 1), fonttype1, Brushes.Black, xx + ix + 5 + bun2 + x5 + (15 * i), 23 + yy - 8)
                                End If
                            End If
                        Next

                        leng = a1.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + ix + 5, 25 + yy - 12, xx + ix + leng + 7 + xxx1, 25 + yy - 12)
                        ix = ix + leng + 7 + 5 + xxx1 - 5
                        jj = jj + a1.ToString.Length + 1
                    End If
                End If
                ' Completes a pending tall root: it draws an overline from the recorded start to
                ' the end of this fraction, then clears the flag so that later fractions get none.
                If ruj Then
                    g.DrawLine(pen1b, xxx3, yy - 12, ix + xx, yy - 12)
                    ruj = False
                End If
            Else
                ' Any other character uses fonttype1. One Shift_JIS byte means half-width, with a
                ' 14 px advance and one column; otherwise it is full-width, with 28 px and two
                ' columns. The degree sign is the exception and advances only 12 px.
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + ix, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    ix = ix + 14
                    jj = jj + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        ix = ix + 12
                    Else
                        ix = ix + 28
                    End If
                    jj = jj + 2
                End If
            End If
            ' A line wraps when jj reaches su*2 columns or ix passes su*27 px. With su = 25 that
            ' is 50 columns or 675 px, so the 25th full-width character, ending at 700 px, closes
            ' the line. The current character is still first in st, so Mid(st, 2, 1) is the next
            ' one.
            If jj >= su * 2 Or ix > su * 27 Then
                ' Keeps a comma or full stop off the start of the next line by drawing it at the
                ' end of this one. The Remove here drops the current character and the bottom
                ' Remove drops the punctuation; the appended space keeps the pass count covered.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or
                        Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + ix, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                xx3 = ix
                jj = 0
                ' The next line starts 40 px lower, back at xx, with the column count reset.
                yy = yy + iy
                ix = 0
            End If
            st = st.Remove(0, 1)
        Next
        pic2.Dispose()
        pic.Dispose()
    End Sub


    ''' <summary>
    ''' Same layout, wrap and padding rules as gyou2 but drawing on g3. It has no Þ/Ý switch and no
    ''' ¶ tall root, and its fraction denominators treat ^, ß and á as plain characters.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i As Integer
        Dim ix As Integer
        Dim iy As Integer
        Dim a1 As String
        Dim a2 As String
        Dim bai As Integer
        Dim bun2 As Integer
        Dim xxx1 As Integer
        Dim xxx2 As Integer
        Dim x1 As Integer
        Dim x2 As Integer
        Dim x3 As Integer
        Dim x4 As Integer
        Dim x5 As Integer
        Dim pic As New Bitmap(50, 100)
        Dim pic2 As Graphics = Graphics.FromImage(pic)
        Dim jj As Integer
        Dim leng As Integer
        Dim xx3 As Integer
        Dim sss As String

        iy = 40
        yy = 12 + yy
        ix = 0
        jj = 0
        bai = st.Length
        For j As Integer = 1 To bai
            ' The letter test here is an explicit a to z range; letters get the italic font, 4 px
            ' lower, with wider m and w.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + ix, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    ix = ix + 22
                Else
                    ix = ix + 15
                End If
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + ix + 3, yy)
                ix = ix + 12
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + ix + 3, yy)
                ix = ix + 12
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                pic2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                pic2.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(pic, xx + ix + 5, yy - 12, 50, 200)
                ix = ix + 11
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                pic2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                pic2.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(pic, xx + ix + 3, yy - 12, 50, 200)
                ix = ix + 14 - 5 + 3
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                pic2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                pic2.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(pic, xx + ix + 5, yy - 12, 50, 200)
                ix = ix + 11
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                pic2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                pic2.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(pic, xx + ix + 3, yy - 12, 50, 200)
                ix = ix + 14 - 5 + 3
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' The &, @ and ¢ groups work as in gyou2: the contents are cut out, the closing
                ' marker goes at the loop bottom, and a1.Length + 2 spaces keep the pass count
                ' covered.
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("&")
                a1 = Strings.Left(st, i)
                sss = ""
                For b1 As Integer = 1 To a1.Length + 2
                    sss = sss & " "
                Next
                st = st.Remove(0, i) & sss
                g3.DrawString("√", fonttype1, Brushes.Black, xx + ix + 3, yy)
                g3.DrawString(a1, fonttype1, Brushes.Black, xx + ix + 3 + 19, yy)
                ix = ix + a1.Length * 16 + 24
                jj = jj + a1.Length + 1
                g3.DrawLine(pen1b, xx + ix - (a1.Length * 16), yy + 1, xx + ix, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("@")
                a1 = Strings.Left(st, i)
                sss = ""
                For b1 As Integer = 1 To a1.Length + 2
                    sss = sss & " "
                Next
                st = st.Remove(0, i) & sss
                g3.DrawString(a1, fonttype1, Brushes.Black, xx + ix + 3, yy)
                ix = ix + a1.Length * 16
                jj = jj + a1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("¢")
                a1 = Strings.Left(st, i)
                sss = ""
                For b1 As Integer = 1 To a1.Length + 2
                    sss = sss & " "
                Next
                st = st.Remove(0, i) & sss
                g3.DrawString(a1, fonttype1, Brushes.Black, xx + ix + 3, yy)
                ix = ix + a1.Length * 16
                jj = jj + a1.Length
                g3.DrawArc(pen1b, xx + ix - (a1.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + ix + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + ix + 3, yy + 8)
                ix = ix + 17
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + ix + 3, yy)
                ix = ix + 12
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + ix + 3, yy - 12)
                ix = ix + 12
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + ix + 3, yy - 12)
                ix = ix + 12
                jj = jj + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' Fraction parsing is the same as in gyou2 and needs both / and the closing #; "0"
                ' and a denominator of "1" collapse to a single value.
                st = st.Remove(0, 1) & "  "
                i = st.IndexOf("/")
                a1 = Strings.Left(st, i)
                st = st.Remove(0, i + 1) & "                   　  "
                i = st.IndexOf("#")
                a2 = Strings.Left(st, i)
                st = st.Remove(0, i) & "                    　 "
                ix = ix + 2
                If a1 = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + ix, yy)
                    ix = ix + 15
                    jj = jj + 1
                ElseIf a2 = "1" Then
                    g3.DrawString(a1, fonttype1, Brushes.Black, xx + ix, yy)
                    ix = ix + a1.Length * 15
                    jj = jj + a1.ToString.Length
                Else
                    If a1.ToString.Length < a2.ToString.Length Then
                        bun2 = (a2.ToString.Length - a1.ToString.Length) * 7
                        xxx2 = xx + ix + 5
                        xxx1 = 0
                        x1 = 0
                        x3 = 0
                        x5 = 0
                        x2 = 0
                        For i = 0 To a1.Length - 1
                            If a1.Substring(i, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, xxx2 + bun2, yy - 12)
                                x1 = xxx2 + 15 + 5
                                xxx2 = xxx2 + 15 + 2
                                xxx1 = 6
                                x5 = 2
                                x3 = xxx2
                                x4 = a1.Length - a1.IndexOf("√")
                            ElseIf a1.Substring(i, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, xxx2 + bun2, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, xxx2 + bun2, yy - 4)
                                xxx2 = xxx2 + 14
                            ElseIf a1.Substring(i, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, xxx2 + bun2 + 4, yy - 12)
                                xxx2 = xxx2 + 10
                            Else
                                If a1.Substring(i, 1) >= "a" And a1.Substring(i, 1) <= "z" Then
                                    g3.DrawString(a1.Substring(i, 1), fonttype3, Brushes.Black, xxx2 + bun2, yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(a1.Substring(i, 1), fonttype1, Brushes.Black, xxx2 + bun2, yy - 12)
                                End If
                                xxx2 = xxx2 + 14
                            End If
                            If xxx1 = 6 Then
                                If a1.Substring(i, 1) = "+" Or a1.Substring(i, 1) = "-" Then
                                    x2 = xxx2 + 5 - 14
                                End If
                            End If
                        Next
                        ' Same numerator overline as in gyou2: from after the √, 15 px per
                        ' character from the first √ onward, minus 7.
                        If a1.IndexOf("√") >= 0 Then
                            g3.DrawLine(pen1b, x3 + bun2, yy - 11, x3 + bun2 + (15 * x4) - 7, yy - 11)
                        End If
                        For i = 0 To a2.Length - 1
                            If a2.Substring(i, 1) >= "a" And a2.Substring(i, 1) <= "z" Then
                                g3.DrawString(a2.Substring(i, 1), fonttype3, Brushes.Black,
                                    xx + ix + 5 + (15 * i), 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(a2.Substring(i, 1), fonttype1, Brushes.Black,
                                    xx + ix + 5 + (15 * i), 23 + yy - 12)
                            End If
                        Next
                        leng = a2.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + ix + 5, 25 + yy - 12, xx + ix + leng + 13, 25 + yy - 12)
                        ix = ix + leng + 7 + 5
                        jj = jj + a2.ToString.Length + 1
                    Else
                        bun2 = (a1.ToString.Length - a2.ToString.Length) * 7
                        xxx2 = xx + ix + 5
                        xxx1 = 0
                        x1 = 0
                        x3 = 0
                        x5 = 0
                        x2 = 0
                        For i = 0 To a1.Length - 1
                            If a1.Substring(i, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, xxx2, yy - 12)
                                x1 = xxx2 + 15 + 5
                                xxx2 = xxx2 + 15 + 2
                                xxx1 = 6
                                x5 = 2
                            ElseIf a1.Substring(i, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, xxx2, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, xxx2, yy - 4)
                                xxx2 = xxx2 + 14
                            ElseIf a1.Substring(i, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, xxx2 + 4, yy - 12)
                                xxx2 = xxx2 + 10
                            Else
                                If a1.Substring(i, 1) >= "a" And a1.Substring(i, 1) <= "z" Then
                                    g3.DrawString(a1.Substring(i, 1), fonttype3, Brushes.Black, xxx2, yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(a1.Substring(i, 1), fonttype1, Brushes.Black, xxx2, yy - 12)
                                End If
                                xxx2 = xxx2 + 14
                            End If
                            If xxx1 = 6 Then
                                If a1.Substring(i, 1) = "+" Or a1.Substring(i, 1) = "-" Then
                                    x2 = xxx2 + 5 - 14
                                End If
                            End If
                        Next
                        If xxx1 = 6 Then
                            x3 = xxx2 + 5
                            If x3 > x2 And x2 > 0 Then
                                g3.DrawLine(pen1b, x1, yy - 11, x2, yy - 11)
                            Else
                                g3.DrawLine(pen1b, x1, yy - 11, x3, yy - 11)
                            End If
                        End If
                        ' Denominator characters use the fixed 15 px grid, shifted by bun2 and by
                        ' x5 when the numerator has a root.
                        For i = 0 To a2.Length - 1
                            If a2.Substring(i, 1) >= "a" And a2.Substring(i, 1) <= "z" Then
                                g3.DrawString(a2.Substring(i, 1), fonttype3, Brushes.Black, xx + ix + 5 + bun2 + x5 + (15 * i), 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(a2.Substring(i, 1), fonttype1, Brushes.Black, xx + ix + 5 + bun2 + x5 + (15 * i), 23 + yy - 12)
                            End If
                        Next
                        leng = a1.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + ix + 5, 25 + yy - 12, xx + ix + leng + 7 + xxx1, 25 + yy - 12)
                        ix = ix + leng + 7 + 5 + xxx1 - 5
                        jj = jj + a1.ToString.Length + 1
                    End If
                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + ix, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    ix = ix + 14
                    jj = jj + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        ix = ix + 12
                    Else
                        ix = ix + 28
                    End If
                    jj = jj + 2
                End If
            End If
            ' Same wrap test and punctuation carry-over as gyou2: su*2 columns or su*27 px.
            If jj >= su * 2 Or ix > su * 27 Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or
                        Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + ix, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                xx3 = ix
                jj = 0
                yy = yy + iy
                ix = 0
            End If
            st = st.Remove(0, 1)
        Next
        pic2.Dispose()
        pic.Dispose()
    End Sub

    ''' <summary>
    ''' Asks before copying. True in SetDataObject keeps the image on the clipboard after the
    ''' program exits, and nothing is copied when no image is shown.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            With PictureBox1
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' The order matters here: fonts are chosen, Form21's data is copied, img is cleared to white,
    ''' the heading and problems are drawn, and only then is img assigned to PictureBox1.
    ''' </summary>
    Private Sub Form22_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A checked RadioButton1 selects the bold body, bold small and bold italic fonts;
        ' otherwise the regular set is used.
        If Form21.RadioButton1.Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        Dim st, r As String
        ' Copies slots 1 to 100 from Form21's default instance, so Form21 must already hold the
        ' problems when this form loads.
        For i = 1 To 100
            monkota(i) = Form21.monkota(i)
            monkotas(i) = Form21.monkotas(i)
            za(i) = Form21.za(i)
        Next
        For i = 1 To 100
            mondai(i) = Form21.mondai(i)
        Next

        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        st = "　次の計算をしなさい。"
        r = ""
        monnum = Form21.monnum
        ' monnum 1 to 8 gives a full-width label from "１." to "８."; for 0 or any other value r
        ' stays empty and the heading is the instruction alone.
        Select Case monnum
            Case 1
                r = "１."
            Case 2
                r = "２."
            Case 3
                r = "３."
            Case 4
                r = "４."
            Case 5
                r = "５."
            Case 6
                r = "６."
            Case 7
                r = "７."
            Case 8
                r = "８."
        End Select

        ' With su = 30 the heading wraps only after 60 columns or 810 px; yy 0 becomes y 12 after
        ' gyou2's shift.
        gyou2(0, 0, r & st, 30)

        Select Case monnum
            ' 70 problems, 35 per column, 51 px apart: (1) at y 71, (35) at 1805, and (36) back at
            ' y 71 in the right column at x 686. Two-digit numbers start 14 px further left (36
            ' against 50), one half-width character, so the problem text lines up with
            ' single-digit rows.
            Case 0
                For i = 1 To 70
                    If i <= 35 Then
                        If i >= 10 Then
                            gyou2(36, 51 * i + 20, "(" & i.ToString & ") " & mondai(i), 25)
                        Else
                            gyou2(50, 51 * i + 20, "(" & i.ToString & ") " & mondai(i), 25)
                        End If
                    Else
                        gyou2(686, 51 * (i - 35) + 20, "(" & i.ToString & ") " & mondai(i), 25)
                    End If
                Next

            ' 30 problems, 15 per column, 121 px apart: (1) at y 81 and (15) at 1775. With su =
            ' 35, a line wraps only after 70 columns or 945 px.
            Case 1 To 8
                For i = 1 To 30
                    If i <= 15 Then
                        If i >= 10 Then
                            gyou2(36, 121 * i - 40, "(" & i.ToString & ") " & mondai(i), 35)
                        Else
                            gyou2(50, 121 * i - 40, "(" & i.ToString & ") " & mondai(i), 35)
                        End If
                    Else
                        gyou2(686, 121 * (i - 15) - 40, "(" & i.ToString & ") " & mondai(i), 35)
                    End If
                Next
        End Select
        ' The vertical divider at x 650 separates the left and right columns, from y 50 to 1910.
        g.DrawLine(pen1b, 650, 50, 650, 1910)
        PictureBox1.Image = img
    End Sub
End Class
