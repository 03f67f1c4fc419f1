' Builds a printable worksheet of 30 problems and answers that are copied from Form35 when the
' form loads. The problems are marked-up strings, and gyou2 lays them out glyph by glyph onto the
' large bitmap img, turning marker characters into fractions, radicals, exponents, stretched
' brackets and line wraps. Load must choose the three fonttype fonts before any layout call,
' because every draw call reads them. After layout, img is shrunk into canvas for PictureBox1.
' Printing stretches the full-resolution img into the page margins, and clicking the picture
' copies the reduced canvas to the clipboard.
Imports System.Drawing.Printing
Public Class Form37
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' The on-screen copy of the page. Load draws img into it scaled to 610x908, which is about
    ''' 0.469 on both axes, so the 1300x1935 aspect ratio is kept to within rounding. PictureBox1
    ''' then holds this very bitmap.
    ''' </summary>
    Public canvas As New Bitmap(610, 908)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' The full-resolution page. gyou2 draws everything through g, and pd_PrintPage prints this
    ''' bitmap, not canvas.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' gyou23 draws into this 300x600 bitmap through g3; gyou23 uses the same layout rules as gyou2
    ''' but writes to this smaller target.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Dim fntcm As New Font("Times New Roman", 23)

    ''' <summary>
    ''' Load copies one of two font trios into fonttype1, fonttype2 and fonttype3: the bold trio
    ''' fntb/fnttb/fntccb or the regular trio fnt/fntt/fntcc.
    ''' </summary>
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random
    ''' <summary>
    ''' Load fills indices 1 to 100 of these arrays from the same-named arrays on Form35; the layout
    ''' reads only indices 1 to 30.
    ''' </summary>
    Public monkota(100) As String
    Public monkotas(100) As String
    Public mondai(121) As String
    ''' <summary>
    ''' Load compares this to 10 to choose the layout. Any other value, including the default 0,
    ''' gives the two-row layout with each answer below its problem.
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' fonttype1 is the main glyph font, fonttype2 the small font for exponents, and fonttype3 the
    ''' italic font for the letters a to z. All three stay Nothing until Load assigns them.
    ''' </summary>
    Private fonttype1 As Drawing.Font
    Private fonttype2 As Drawing.Font
    Private fonttype3 As Drawing.Font
    Public za(100) As String
    ''' <summary>
    ''' Counts bytes under Shift_JIS, so a half-width character gives 1 and a full-width character
    ''' gives 2. gyou2 and gyou23 use this to pick the advance width. A character Shift_JIS cannot
    ''' encode becomes a one-byte replacement under the default fallback, so it is treated as
    ''' half-width. GetEncoding throws if the runtime has no Shift_JIS encoding.
    ''' </summary>
    Public Shared Function LenB(stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength is longer; for
    ''' example, sRight("abcde", 2) gives "de" and sRight("ab", 5) gives "ab". A negative iLength
    ''' passes the test, so Substring gets a start index beyond the end and throws.
    ''' </summary>
    Public Shared Function sRight(stTarget As String, iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        End If
        Return stTarget
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength is longer; for
    ''' example, sLeft("abcde", 2) gives "ab". A negative iLength passes the test, and Substring
    ''' then throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sLeft(stTarget As String, iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        End If
        Return stTarget
    End Function
   

    ''' <summary>
    ''' Each click builds a new PrintDocument wired to pd_PrintPage and shows two dialogs in turn.
    ''' The print dialog comes first, then page setup, and the job prints only when both return OK.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pd As New PrintDocument()
        AddHandler pd.PrintPage, New PrintPageEventHandler(AddressOf pd_PrintPage)

        Dim printDlg As New PrintDialog()
        printDlg.Document = pd
        Dim pageDlg As New PageSetupDialog()
        pageDlg.Document = pd
        ' PageSettings margins are in hundredths of an inch, so 150 sets 1.5-inch margins. They
        ' are set before the dialog opens, so page setup shows them as the starting values.
        pageDlg.PageSettings.Margins.Top = 150
        pageDlg.PageSettings.Margins.Bottom = 150
        pageDlg.PageSettings.Margins.Right = 150
        pageDlg.PageSettings.Margins.Left = 150

        ' Cancelling either dialog leaves pd unprinted; the nested order means page setup is
        ' offered only after a printer is chosen.
        If printDlg.ShowDialog() = DialogResult.OK Then
            If pageDlg.ShowDialog() = DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stretches img to fill MarginBounds, so the printed aspect ratio follows the margin rectangle
    ''' rather than 1300:1935. HasMorePages = False keeps every job to one page.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As PrintPageEventArgs)
        Dim r As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(img, r)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Lays out the marked-up text st on img, starting at (xx, yy). The line wraps when the width
    ''' count gyy reaches 2*su (1 per half-width character, 2 per full-width) or the pixel offset gx
    ''' passes 27*su. Each pass of the loop handles the first character of st and then removes it.
    ''' Multi-character constructs consume their whole body in one pass and pad st with spaces, so
    ''' the loop bound fixed at entry never runs past the end of st.
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, st As String, ByVal su As Integer)
        Dim gx As Integer, gyy As Integer, mojisu As Integer, mojix As Integer, na as Integer, na2 as Integer, saigo As Integer, marugo as Integer, marusu as Integer, hikusu As Integer, i As Integer, movex As Integer
        Dim sqpos1 As Integer, sqpos2 As Integer, sqpos4 As Integer, sqmovex As Integer
        Dim mozi1 As String, mozi2 As String, hituyou As Boolean, zz As String, sp As String, st1 As String, st2 As String
        ' Scratch surface for glyphs that are drawn stretched. It is filled white before each use
        ' and drawn opaquely, so its whole destination rectangle is painted over on img. It is
        ' disposed at the end of each call.
        Dim imag As New Bitmap(50, 100)
        Dim gx2 As Graphics = Graphics.FromImage(imag)
        Dim sqr As Boolean = False
        Dim setsumei As Boolean
        Dim sq As Integer, sq2 As Integer
        ' Left x of the long overline that a ¶ radical gets once the following fraction is
        ' finished.
        Dim X As Integer = 0
        ' Vertical distance between wrapped lines, in pixels.
        marusu = 40
        ' All offsets below are relative to this shifted baseline: numerators draw at yy-12, which
        ' is the caller's y, denominators at yy+11, and fraction bars at yy+13.
        yy = 12 + yy
        gx = 0
        gyy = 0

        ' st.Length is read once here, so later changes to st do not change the number of passes;
        ' the padding that the constructs add is what keeps Strings.Left and Remove working until
        ' the last pass.
        For na = 1 To st.Length
            ' Þ and Ý only toggle sqr and draw nothing or advance anything. While sqr is True, the
            ' plain characters of a fraction's denominator draw 4 px lower (yy+15 instead of
            ' yy+11).
            If Strings.Left(st, 1) = "Þ" Then   '√記号
                sqr = True
            ElseIf Strings.Left(st, 1) = "Ý" Then   'ルート記号終了
                sqr = False
             ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, na) < "{" Then '1文字目だけの処理（全角文字用）
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + gx, yy - 6+2)        '文字出力
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    gx = gx + 22
                Else
                    gx = gx + 15
                End If
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + gx + 3, yy)        '立方（小さい３)
                gx = gx + 12
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + gx + 3, yy)        '4乗（小さい4)
                gx = gx + 12
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gx2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gx2.DrawString("(", fonttype1, Brushes.Black, -7, 0)        '文字出力
                g.DrawImage(imag, xx + gx + 5, yy - 12, 50, 200)
                gx = gx + 11
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gx2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gx2.DrawString(")", fonttype1, Brushes.Black, -4, 0)        '文字出力
                g.DrawImage(imag, xx + gx + 3, yy - 12, 50, 200)
                gx = gx + 14 - 5 + 3
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gx2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gx2.DrawString("{", fonttype1, Brushes.Black, -7, 0)        '文字出力
                g.DrawImage(imag, xx + gx + 5, yy - 12, 50, 200)
                gx = gx + 11
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gx2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gx2.DrawString("}", fonttype1, Brushes.Black, -4, 0)        '文字出力
                g.DrawImage(imag, xx + gx + 3, yy - 12, 50, 200)
                gx = gx + 14 - 5 + 3
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "&" Then   '√記号
                st = st.Remove(0, 1) + "   "
                mojisu = st.IndexOf("&")
                mozi1 = Strings.Left(st, mojisu)
                sp = ""
                ' Pads with one space per body character plus two. The body and both markers are
                ' used up in this single pass, and the spaces take up the passes that remain for
                ' them, drawn as blanks.
                For na2 = 1 To mozi1.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, mojisu) + sp
                ' The overline runs from mozi1.Length*16 px left of the new gx up to it. For a
                ' 2-character body that is old gx+24 to old gx+56, just over the digits, which
                ' start at old gx+22.
                g.DrawString("√", fonttype1, Brushes.Black, xx + gx + 3, yy)        '文字出力
                g.DrawString(mozi1, fonttype1, Brushes.Black, xx + gx + 3 + 19, yy)        '文字出力
                gx = gx + mozi1.Length * 16 + 24
                gyy = gyy + mozi1.Length + 1
                g.DrawLine(pen1b, xx + gx - mozi1.Length * 16, yy + 1, xx + gx, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                mojisu = st.IndexOf("@")
                mozi1 = Strings.Left(st, mojisu)
                sp = ""
                For na2 = 1 To mozi1.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, mojisu) + sp
                g.DrawString(mozi1, fonttype1, Brushes.Black, xx + gx + 3, yy)        '文字出力
                gx = gx + mozi1.Length * 16
                gyy = gyy + mozi1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then   '(√)
                st = st.Remove(0, 1) + "   "
                mojisu = st.IndexOf("¢")
                mozi1 = Strings.Left(st, mojisu)
                sp = ""
                For na2 = 1 To mozi1.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, mojisu) + sp
                g.DrawString(mozi1, fonttype1, Brushes.Black, xx + gx + 3, yy)        '文字出力
                gx = gx + mozi1.Length * 16
                gyy = gyy + mozi1.Length
                g.DrawArc(pen1b, xx + gx - mozi1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then   '複合√記号(+-)
                g.DrawString("+", fonttype1, Brushes.Black, xx + gx + 3, yy - 2)        '文字出力
                g.DrawString("-", fonttype1, Brushes.Black, xx + gx + 3, yy + 8)        '文字出力
                gx = gx + 17
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "^" Then   '2乗(全)
                g.DrawString("2", fonttype2, Brushes.Black, xx + gx + 3, yy)        '2乗（小さい2)
                gx = gx + 12
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then   '2乗(小)
                g.DrawString("2", fonttype2, Brushes.Black, xx + gx + 3, yy - 12)        '2乗（小さい2)
                gx = gx + 12
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then   '3乗(小)
                g.DrawString("3", fonttype2, Brushes.Black, xx + gx + 3, yy - 12)        '3乗（小さい3)
                gx = gx + 12
                gyy = gyy + 1

            ElseIf Strings.Left(st, 1) = "¶" Then 'ルートの境界線
                gx2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gx2.DrawString("√", fonttype1, Brushes.Black, -7, 0)        '文字出力
                g.DrawImage(imag, xx + gx + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + gx + 17, yy - 12, 8, 12)
                gx = gx + 13
                gyy = gyy + 1
                hituyou = True
                X = xx + gx + 3
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                mojisu = st.IndexOf("/")
                mozi1 = Strings.Left(st, mojisu)
                st = st.Remove(0, mojisu + 1) + "                   　  "
                mojisu = st.IndexOf("#")
                mozi2 = Strings.Left(st, mojisu)
                st = st.Remove(0, mojisu) + "                    　 "
                gx = gx + 2
                ' A numerator of "0" is drawn as a lone 0 and the fraction is dropped; a
                ' denominator of "1" prints the numerator inline with no bar.
                If mozi1 = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + gx, yy)        '文字出力
                    gx = gx + 15
                    gyy = gyy + 1
                ElseIf mozi2 = "1" Then
                    g.DrawString(mozi1, fonttype1, Brushes.Black, xx + gx, yy)        '文字出力
                    gx = gx + mozi1.Length * 15
                    gyy = gyy + mozi1.ToString.Length
                ElseIf mozi1.ToString.Length < mozi2.ToString.Length Then
                    na2 = 0
                    movex = (mozi2.ToString.Length - mozi1.ToString.Length) * 7
                    sqmovex = xx + gx + 5
                    sqpos1 = 0
                    sqpos2 = 0
                    marugo = 0
                    sqpos4 = 0
                    For i = 0 To mozi1.Length - 1
                        If mozi1.Substring(i, 1) = "√" Then
                            g.DrawString("√", fonttype1, Brushes.Black, sqmovex + movex, yy - 12)        '文字出力
                            sqpos2 = sqmovex + 15 + 5
                            sqmovex = sqmovex + 15 + 2
                            na2 = 6
                            sqpos4 = 2
                            sq = sqmovex
                            sq2 = mozi1.Length - mozi1.IndexOf("√")
                        ElseIf mozi1.Substring(i, 1) = "Æ" Then
                            g.DrawString("+", fonttype1, Brushes.Black, sqmovex + movex, yy - 14)        '文字出力
                            g.DrawString("-", fonttype1, Brushes.Black, sqmovex + movex, yy - 4)        '文字出力
                            sqmovex = sqmovex + 14
                        ElseIf mozi1.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, sqmovex + movex + 4, yy - 12)        '2乗（小さい2)
                            sqmovex = sqmovex + 10
                        ElseIf mozi1.Substring(i, 1) >= "a" And mozi1.Substring(i, 1) <= "z" Then '1文字目だけの処理（全角文字用）
                            g.DrawString(mozi1.Substring(i, 1), fonttype3, Brushes.Black, sqmovex + movex, yy - 12-5+2)        '文字出力
                            sqmovex = sqmovex + 14
                        Else
                            g.DrawString(mozi1.Substring(i, 1), fonttype1, Brushes.Black, sqmovex + movex, yy - 12)        '文字出力
                            sqmovex = sqmovex + 14
                        End If
                        If na2 = 6 Then
                            If mozi1.Substring(i, 1) = "+" Or mozi1.Substring(i, 1) = "-" Then
                                marugo = sqmovex + 5 - 14
                            End If
                        End If
                    Next
                    If mozi1.IndexOf("√") >= 0 Then
                        g.DrawLine(pen1b, sq + movex, yy - 11, sq + movex + 15 * sq2 - 7, yy - 11)
                    End If
                    For i = 0 To mozi2.Length - 1
                        If mozi2.Substring(i, 1) >= "a" And mozi2.Substring(i, 1) <= "z" Then '1文字目だけの処理（全角文字用）
                            g.DrawString(mozi2.Substring(i, 1), fonttype3, Brushes.Black, xx + gx + 5 + 15 * i, 23 + yy - 12-5+2)        '文字出力
                        ElseIf mozi2.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, xx + gx + 5 + 15 * i, 23 + yy - 12+2)        '文字出力
                        ElseIf mozi2.Substring(i, 1) = "ß" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + gx + 5 + 15 * i, 23 + yy - 8)        '文字出力
                            sqr = True
                            g.DrawLine(pen1b, xx + gx + 15 + 15 * (i + 1), 25 + yy - 9, xx + gx + 15 + 15 * (i + 1) + 10, 25 + yy - 9)
                        ElseIf mozi2.Substring(i, 1) = "á" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + gx + 5 + 15 * i, 23 + yy - 8)        '文字出力
                            sqr = True
                            g.DrawLine(pen1b, xx + gx + 15 + 15 * (i + 1), 25 + yy - 9, xx + gx + 15 + 15 * (i + 1) + 25, 25 + yy - 9)
                        Else
                            If sqr = False Then
                                g.DrawString(mozi2.Substring(i, 1), fonttype1, Brushes.Black, xx + gx + 5 + 15 * i, 23 + yy - 12)      '文字出力
                                g.DrawString(mozi2.Substring(i, 1), fonttype1, Brushes.Black, xx + gx + 5 + 15 * i, 23 + yy - 12)      '文字出力
                            Else
                                g.DrawString(mozi2.Substring(i, 1), fonttype1, Brushes.Black, xx + gx + 5 + 15 * i, 23 + yy - 8)      '文字出力
                            End If
                        End If
                    Next
                    ' The bar length comes from the denominator, 13 px per character plus 5. gyy
                    ' counts the fraction as its denominator's width plus 1.
                    hikusu = mozi2.ToString.Length * 13 + 5
                    g.DrawLine(pen1b, xx + gx + 5, 25 + yy - 12, xx + gx + hikusu + 13, 25 + yy - 12)    '区切り線
                    gx = gx + hikusu + 7 + 5
                    gyy = gyy + mozi2.ToString.Length + 1
                Else   '分子のほうが長い場合---------------------------------------------------------------------------------------------
                    na2 = 0
                    movex = (mozi1.ToString.Length - mozi2.ToString.Length) * 7 'シフト量
                    sqmovex = xx + gx + 5
                    sqpos1 = 0
                    sqpos2 = 0
                    marugo = 0
                    sqpos4 = 0
                    For i = 0 To mozi1.Length - 1
                        If mozi1.Substring(i, 1) = "√" Then
                            g.DrawString("√", fonttype1, Brushes.Black, sqmovex, yy - 12)        '文字出力
                            sqpos2 = sqmovex + 15 + 5
                            sqmovex = sqmovex + 15 + 2
                            ' na2 = 6 marks that the numerator holds a √. It also widens the bar
                            ' and the advance by 6 px, and it turns on the tracking of + and -
                            ' below.
                            na2 = 6
                            sqpos4 = 2
                        ElseIf mozi1.Substring(i, 1) = "Æ" Then
                            g.DrawString("+", fonttype1, Brushes.Black, sqmovex, yy - 14)        '文字出力
                            g.DrawString("-", fonttype1, Brushes.Black, sqmovex, yy - 4)        '文字出力
                            sqmovex = sqmovex + 14
                        ElseIf mozi1.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, sqmovex + 4, yy - 12)        '2乗（小さい2)
                            sqmovex = sqmovex + 10
                        ElseIf mozi1.Substring(i, 1) >= "a" And mozi1.Substring(i, 1) <= "z" Then '1文字目だけの処理（全角文字用）
                            g.DrawString(mozi1.Substring(i, 1), fonttype3, Brushes.Black, sqmovex, yy - 12 - 5 + 2)        '文字出力
                            sqmovex = sqmovex + 14
                        Else
                            g.DrawString(mozi1.Substring(i, 1), fonttype1, Brushes.Black, sqmovex, yy - 12)        '文字出力
                            sqmovex = sqmovex + 14
                        End If
                        ' After a √, marugo records the x where the last + or - was drawn, which
                        ' is where the radical's overline stops.
                        If na2 = 6 Then
                            If mozi1.Substring(i, 1) = "+" Or mozi1.Substring(i, 1) = "-" Then
                                marugo = sqmovex + 5 - 14
                            End If
                        End If
                    Next
                    ' The overline starts at sqpos2 (√ x + 20). It ends at marugo if a sign
                    ' followed the √, otherwise at the end of the numerator. For "√2+1" at x = s:
                    ' sqpos2 = s+20, "2" ends at s+31, the "+" gives marugo = s+36, and the final
                    ' "1" makes sqpos1 = s+64, so the line runs from s+20 to s+36 and covers only
                    ' the 2.
                    If na2 = 6 Then
                        sqpos1 = sqmovex + 5
                        If sqpos1 > marugo And marugo > 0 Then 'マイナスがある場合---------
                            g.DrawLine(pen1b, sqpos2, yy - 11, marugo, yy - 11)    '区切り線
                        Else   'プラスのみ----------------------------------
                            g.DrawLine(pen1b, sqpos2, yy - 11, sqpos1, yy - 11)    '区切り線
                        End If
                    End If
                    For i = 0 To mozi2.Length - 1
                        If mozi2.Substring(i, 1) >= "a" And mozi2.Substring(i, 1) <= "z" Then '1文字目だけの処理（全角文字用）
                            g.DrawString(mozi2.Substring(i, 1), fonttype3, Brushes.Black, xx + gx + 5 + movex + sqpos4 + 15 * i, 23 + yy - 12-5+2)        '文字出力
                        ElseIf mozi2.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, xx + gx + 5 + movex + sqpos4 + 15 * i, 23 + yy - 12+2)        '文字出力
                        ElseIf mozi2.Substring(i, 1) = "ß" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + gx + 5 + movex + sqpos4 + 15 * i, 23 + yy - 8)        '文字出力
                            sqr = True
                            g.DrawLine(pen1b, xx + gx + 15 + movex + sqpos4 + 15 * (i + 1), 25 + yy - 9, xx + gx + 15 + movex + sqpos4 + 15 * (i + 1) + 10, 25 + yy - 9)
                        ElseIf mozi2.Substring(i, 1) = "á" Then
                            g.DrawString("√", fonttype1, Brushes.Black, xx + gx + 5 + movex + sqpos4 + 15 * i, 23 + yy - 8)        '文字出力
                            sqr = True
                            g.DrawLine(pen1b, xx + gx + 15 + movex + sqpos4 + 15 * (i + 1), 25 + yy - 9, xx + gx + 15 + movex + sqpos4 + 15 * (i + 1) + 25, 25 + yy - 9)
                        Else
                            If sqr = False Then
                                g.DrawString(mozi2.Substring(i, 1), fonttype1, Brushes.Black, xx + gx + 5 + movex + sqpos4 + 15 * i, 23 + yy - 12)      '文字出力
                            Else
                                g.DrawString(mozi2.Substring(i, 1), fonttype1, Brushes.Black, xx + gx + 5 + movex + sqpos4 + 15 * i, 23 + yy - 8)      '文字出力
                            End If
                        End If
                    Next
                    ' Here the bar length comes from the numerator, 14 px per character plus 5,
                    ' and gyy counts the numerator's width plus 1.
                    hikusu = mozi1.ToString.Length * 14 + 5
                    g.DrawLine(pen1b, xx + gx + 5, 25 + yy - 12, xx + gx + hikusu + 7 + na2, 25 + yy - 12)    '区切り線
                    gx = gx + hikusu + 7 + 5 + na2 - 5
                    gyy = gyy + mozi1.ToString.Length + 1
                End If
                ' Finishes a preceding ¶: draws the overline from X to the fraction's right edge
                ' at the caller's y and clears the flag, so it applies to one fraction only.
                If hituyou = True Then
                    g.DrawLine(pen1b, X, yy - 12, gx + xx, yy - 12)       '区切り線
                    hituyou = False
                End If
            Else   '1文字目だけの処理
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + gx, yy)        '文字出力
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    gx = gx + 14
                    gyy = gyy + 1
                Else '全角文字
                    If Strings.Left(st, 1) = "°" Then
                        gx = gx + 12
                    Else
                        gx = gx + 28
                    End If
                    gyy = gyy + 2
                End If
            End If
            If gyy >= (su * 2) Or gx > 27 * su Then  '改行
                ' If the next character is 。, ，, , or ｡, it is drawn at the end of this line so
                ' the new line never starts with it. Adding a space and removing the first
                ' character leaves that punctuation in front, and the Remove at the end of the
                ' pass then drops it while the length of st stays the same.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + gx, yy)        '文字出力
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                saigo = gx
                gyy = 0
                yy = yy + marusu
                gx = 0
            End If
            ' Every pass ends by dropping exactly one character. The padding added by the
            ' construct branches keeps st long enough for this.
            st = st.Remove(0, 1)
        Next
        ' The scratch graphics and bitmap are created per call, so they are released here at the
        ' end of every call.
        gx2.Dispose()
        imag.Dispose()

    End Sub
    ''' <summary>
    ''' Uses the same layout rules and marker syntax as gyou2 but draws on g3 (img3). It has no Þ, Ý
    ''' or ¶ markers and no overline flag. In fractions, the denominator handles only the letters a
    ''' to z and plain characters, so ^, ß and á there are drawn as ordinary glyphs and every
    ''' denominator sits at the normal height.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, ByVal su As Integer)
        Dim gx As Integer, gyy As Integer, mojisu As Integer, mojix As Integer, na As Integer, na2 As Integer, saigo As Integer, marugo As Integer, marusu As Integer, hikusu As Integer, i As Integer, movex As Integer
        Dim sqpos1 As Integer, sqpos2 As Integer, sqpos4 As Integer, sqmovex As Integer
        Dim mozi1 As String, mozi2 As String, zz As String, sp As String, st1 As String, st2 As String
        Dim imag As New Bitmap(50, 100)
        Dim gx2 As Graphics = Graphics.FromImage(imag)
        Dim setsumei As Boolean
        Dim sq As Integer, sq2 As Integer
        marusu = 40
        yy = 12 + yy

        gx = 0
        gyy = 0

        ' The first character of st is handled and removed on each pass, as in gyou2. The loop
        ' bound is fixed at entry, and padded spaces fill the passes left by consumed constructs.
        For na = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then '1文字目だけの処理（全角文字用）
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + gx, yy - 6+2)        '文字出力
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    gx = gx + 22
                Else
                    gx = gx + 15
                End If
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + gx + 3, yy)        '立方（小さい３)
                gx = gx + 12
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + gx + 3, yy)        '4乗（小さい4)
                gx = gx + 12
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gx2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gx2.DrawString("(", fonttype1, Brushes.Black, -7, 0)        '文字出力
                g3.DrawImage(imag, xx + gx + 5, yy - 12, 50, 200)
                gx = gx + 11
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gx2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gx2.DrawString(")", fonttype1, Brushes.Black, -4, 0)        '文字出力
                g3.DrawImage(imag, xx + gx + 3, yy - 12, 50, 200)
                gx = gx + 14 - 5 + 3
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gx2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gx2.DrawString("{", fonttype1, Brushes.Black, -7, 0)        '文字出力
                g3.DrawImage(imag, xx + gx + 5, yy - 12, 50, 200)
                gx = gx + 11
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gx2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gx2.DrawString("}", fonttype1, Brushes.Black, -4, 0)        '文字出力
                g3.DrawImage(imag, xx + gx + 3, yy - 12, 50, 200)
                gx = gx + 14 - 5 + 3
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "&" Then   '√記号
                st = st.Remove(0, 1) + "   "
                mojisu = st.IndexOf("&")
                mozi1 = Strings.Left(st, mojisu)
                sp = ""
                For na2 = 1 To mozi1.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, mojisu) + sp
                g3.DrawString("√", fonttype1, Brushes.Black, xx + gx + 3, yy)        '文字出力
                g3.DrawString(mozi1, fonttype1, Brushes.Black, xx + gx + 3 + 19, yy)        '文字出力
                gx = gx + mozi1.Length * 16 + 24
                gyy = gyy + mozi1.Length + 1
                g3.DrawLine(pen1b, xx + gx - mozi1.Length * 16, yy + 1, xx + gx, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                mojisu = st.IndexOf("@")
                mozi1 = Strings.Left(st, mojisu)
                sp = ""
                For na2 = 1 To mozi1.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, mojisu) + sp
                g3.DrawString(mozi1, fonttype1, Brushes.Black, xx + gx + 3, yy)        '文字出力
                gx = gx + mozi1.Length * 16
                gyy = gyy + mozi1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then   '(√)
                st = st.Remove(0, 1) + "   "
                mojisu = st.IndexOf("¢")
                mozi1 = Strings.Left(st, mojisu)
                sp = ""
                For na2 = 1 To mozi1.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, mojisu) + sp
                g3.DrawString(mozi1, fonttype1, Brushes.Black, xx + gx + 3, yy)        '文字出力
                gx = gx + mozi1.Length * 16
                gyy = gyy + mozi1.Length
                g3.DrawArc(pen1b, xx + gx - mozi1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then   '複合√記号(+-)
                g3.DrawString("+", fonttype1, Brushes.Black, xx + gx + 3, yy - 2)        '文字出力
                g3.DrawString("-", fonttype1, Brushes.Black, xx + gx + 3, yy + 8)        '文字出力
                gx = gx + 17
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "^" Then   '2乗(全)
                g3.DrawString("2", fonttype2, Brushes.Black, xx + gx + 3, yy)        '2乗（小さい2)
                gx = gx + 12
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then   '2乗(小)
                g3.DrawString("2", fonttype2, Brushes.Black, xx + gx + 3, yy - 12)        '2乗（小さい2)
                gx = gx + 12
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then   '3乗(小)
                g3.DrawString("3", fonttype2, Brushes.Black, xx + gx + 3, yy - 12)        '3乗（小さい3)
                gx = gx + 12
                gyy = gyy + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                mojisu = st.IndexOf("/")
                mozi1 = Strings.Left(st, mojisu)
                st = st.Remove(0, mojisu + 1) + "                   　  "
                mojisu = st.IndexOf("#")
                mozi2 = Strings.Left(st, mojisu)
                st = st.Remove(0, mojisu) + "                    　 "
                gx = gx + 2
                If mozi1 = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + gx, yy)        '文字出力
                    gx = gx + 15
                    gyy = gyy + 1
                ElseIf mozi2 = "1" Then
                    g3.DrawString(mozi1, fonttype1, Brushes.Black, xx + gx, yy)        '文字出力
                    gx = gx + mozi1.Length * 15
                    gyy = gyy + mozi1.ToString.Length
                ElseIf mozi1.ToString.Length < mozi2.ToString.Length Then
                    na2 = 0
                    movex = (mozi2.ToString.Length - mozi1.ToString.Length) * 7
                    sqmovex = xx + gx + 5
                    sqpos1 = 0
                    sqpos2 = 0
                    marugo = 0
                    sqpos4 = 0
                    For i = 0 To mozi1.Length - 1
                        If mozi1.Substring(i, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, sqmovex + movex, yy - 12)        '文字出力
                            sqpos2 = sqmovex + 15 + 5
                            sqmovex = sqmovex + 15 + 2
                            na2 = 6
                            sqpos4 = 2
                            sq = sqmovex
                            sq2 = mozi1.Length - mozi1.IndexOf("√")
                        ElseIf mozi1.Substring(i, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, sqmovex + movex, yy - 14)        '文字出力
                            g3.DrawString("-", fonttype1, Brushes.Black, sqmovex + movex, yy - 4)        '文字出力
                            sqmovex = sqmovex + 14
                        ElseIf mozi1.Substring(i, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, sqmovex + movex + 4, yy - 12)        '2乗（小さい2)
                            sqmovex = sqmovex + 10
                        ElseIf mozi1.Substring(i, 1) >= "a" And mozi1.Substring(i, 1) <= "z" Then '1文字目だけの処理（全角文字用）
                            g3.DrawString(mozi1.Substring(i, 1), fonttype3, Brushes.Black, sqmovex + movex, yy - 12-5+2)        '文字出力
                            sqmovex = sqmovex + 14
                        Else
                            g3.DrawString(mozi1.Substring(i, 1), fonttype1, Brushes.Black, sqmovex + movex, yy - 12)        '文字出力
                            sqmovex = sqmovex + 14
                        End If
                        If na2 = 6 Then
                            If mozi1.Substring(i, 1) = "+" Or mozi1.Substring(i, 1) = "-" Then
                                marugo = sqmovex + 5 - 14
                            End If
                        End If
                    Next
                    ' The numerator radical's overline starts just after √ and runs 15 px per
                    ' character from √ to the end, less 7.
                    If mozi1.IndexOf("√") >= 0 Then
                        g3.DrawLine(pen1b, sq + movex, yy - 11, sq + movex + 15 * sq2 - 7, yy - 11)
                    End If
                    For i = 0 To mozi2.Length - 1
                        If mozi2.Substring(i, 1) >= "a" And mozi2.Substring(i, 1) <= "z" Then '1文字目だけの処理（全角文字用）
                            g3.DrawString(mozi2.Substring(i, 1), fonttype3, Brushes.Black, xx + gx + 5 + 15 * i, 23 + yy - 12-5+2)        '文字出力
                        Else
                            g3.DrawString(mozi2.Substring(i, 1), fonttype1, Brushes.Black, xx + gx + 5 + 15 * i, 23 + yy - 12)      '文字出力
                        End If
                    Next
                    hikusu = mozi2.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + gx + 5, 25 + yy - 12, xx + gx + hikusu + 13, 25 + yy - 12)    '区切り線
                    gx = gx + hikusu + 7 + 5
                    gyy = gyy + mozi2.ToString.Length + 1
                Else   '分子のほうが長い場合---------------------------------------------------------------------------------------------
                    na2 = 0
                    movex = (mozi1.ToString.Length - mozi2.ToString.Length) * 7 'シフト量
                    sqmovex = xx + gx + 5
                    sqpos1 = 0
                    sqpos2 = 0
                    marugo = 0
                    sqpos4 = 0
                    For i = 0 To mozi1.Length - 1
                        If mozi1.Substring(i, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, sqmovex, yy - 12)        '文字出力
                            sqpos2 = sqmovex + 15 + 5
                            sqmovex = sqmovex + 15 + 2
                            na2 = 6
                            sqpos4 = 2
                        ElseIf mozi1.Substring(i, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, sqmovex, yy - 14)        '文字出力
                            g3.DrawString("-", fonttype1, Brushes.Black, sqmovex, yy - 4)        '文字出力
                            sqmovex = sqmovex + 14
                        ElseIf mozi1.Substring(i, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, sqmovex + 4, yy - 12)        '2乗（小さい2)
                            sqmovex = sqmovex + 10
                        ElseIf mozi1.Substring(i, 1) >= "a" And mozi1.Substring(i, 1) <= "z" Then '1文字目だけの処理（全角文字用）
                            g3.DrawString(mozi1.Substring(i, 1), fonttype3, Brushes.Black, sqmovex, yy - 12 - 5+2)        '文字出力
                            sqmovex = sqmovex + 14
                        Else
                            g3.DrawString(mozi1.Substring(i, 1), fonttype1, Brushes.Black, sqmovex, yy - 12)        '文字出力
                            sqmovex = sqmovex + 14
                        End If
                        If na2 = 6 Then
                            If mozi1.Substring(i, 1) = "+" Or mozi1.Substring(i, 1) = "-" Then
                                marugo = sqmovex + 5 - 14
                            End If
                        End If
                    Next
                    If na2 = 6 Then
                        sqpos1 = sqmovex + 5
                        If sqpos1 > marugo And marugo > 0 Then 'マイナスがある場合---------
                            g3.DrawLine(pen1b, sqpos2, yy - 11, marugo, yy - 11)    '区切り線
                        Else   'プラスのみ----------------------------------
                            g3.DrawLine(pen1b, sqpos2, yy - 11, sqpos1, yy - 11)    '区切り線
                        End If
                    End If
                    For i = 0 To mozi2.Length - 1
                        If mozi2.Substring(i, 1) >= "a" And mozi2.Substring(i, 1) <= "z" Then '1文字目だけの処理（全角文字用）
                            g3.DrawString(mozi2.Substring(i, 1), fonttype3, Brushes.Black, xx + gx + 5 + movex + sqpos4 + 15 * i, 23 + yy - 12-5+2)        '文字出力
                        Else
                            g3.DrawString(mozi2.Substring(i, 1), fonttype1, Brushes.Black, xx + gx + 5 + movex + sqpos4 + 15 * i, 23 + yy - 12)      '文字出力
                        End If
                    Next
                    hikusu = mozi1.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + gx + 5, 25 + yy - 12, xx + gx + hikusu + 7 + na2, 25 + yy - 12)    '区切り線
                    gx = gx + hikusu + 7 + 5 + na2 - 5
                    gyy = gyy + mozi1.ToString.Length + 1
                End If
            Else   '1文字目だけの処理
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + gx, yy)        '文字出力
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    gx = gx + 14
                    gyy = gyy + 1
                Else '全角文字
                    If Strings.Left(st, 1) = "°" Then
                        gx = gx + 12
                    Else
                        gx = gx + 28
                    End If
                    gyy = gyy + 2
                End If
            End If
            ' Wraps under the same budget as gyou2, 2*su width units or 27*su px, and moves
            ' trailing punctuation back onto the line.
            If gyy >= (su * 2) Or gx > 27 * su Then  '改行
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + gx, yy)        '文字出力
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                saigo = gx
                gyy = 0
                yy = yy + marusu
                gx = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' Releases the per-call scratch bitmap and its graphics.
        gx2.Dispose()
        imag.Dispose()

    End Sub
    ''' <summary>
    ''' After a Yes/No prompt, puts PictureBox1.Image, which is the reduced 610x908 canvas, on the
    ''' clipboard.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim r As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If r = DialogResult.Yes Then
            With PictureBox1
                If .Image IsNot Nothing Then
                    ' The second argument True keeps the data on the clipboard after the
                    ' application exits.
                    Clipboard.SetDataObject(.Image, True) 'PictureBoxの内容をコピー
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Order matters here: the fonts are chosen first, then the problem data is copied, img is
    ''' cleared, the page is laid out, and finally it is scaled into canvas.
    ''' </summary>
    Private Sub Form37_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Bold trio when Form35's first radio button is checked, otherwise regular; every later
        ' gyou2 call draws with whichever set this picks.
        If Form35.RadioButton1.Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If


        Dim CHR As String
        Dim st As String, ocha As String
        ' Copies indices 1 to 100 from Form35, leaving index 0 of each array untouched.
        For i = 1 To 100
            monkota(i) = Form35.monkota(i)
            monkotas(i) = Form35.monkotas(i)
            mondai(i) = Form35.mondai(i)
            za(i) = Form35.za(i)
        Next
        ' Paints the whole page white first, so the printed page and the scaled canvas get a white
        ' background under the text.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        ocha = "　次の計算をしなさい。"
        CHR = "問"
        ' The header line at the page origin with su = 20: 40 width units or 540 px before it
        ' wraps.
        gyou2(0, 0, CHR + ocha, 20)
        ' Two-row layout: problems 1–15 go in the left column and 16–30 in the right column at x =
        ' 686. Rows are 121 px apart (y = 121*i - 40, so problem 1 is at 81 and problem 15 at
        ' 1775), and each answer row sits 50 px lower, after four spaces and "=".
        If monnum <> 10 Then
        For i = 1 To 30
            If i <= 15 Then
                If i > 9 Then
                    ' Two-digit labels start 14 px further left, one half-width advance, so "(10)
                    ' " ends where "(9) " does and the problem text lines up in the left column.
                    gyou2(36, 121 * i - 40, "(" + i.ToString() + ") " + mondai(i), 35)
                    ' The four leading spaces advance 4*14 = 56 px, so the = sits to the right of
                    ' the label column.
                    gyou2(36, 121 * i - 40 + 50, "    =" + monkotas(i), 35)
                Else
                    gyou2(50, 121 * i - 40, "(" + i.ToString() + ") " + mondai(i), 35)
                    gyou2(50, 121 * i - 40 + 50, "    =" + monkotas(i), 35)

                End If
            Else
                gyou2(686, 121 * (i - 15) - 40, "(" + i.ToString() + ") " + mondai(i), 35)
                gyou2(686, 121 * (i - 15) - 40 + 50, "    =" + monkotas(i), 35)
            End If
        Next
        End If
        ' When monnum is 10, every problem is drawn with its answer on the same line instead of
        ' the two-line layout above.
        If monnum = 10 Then
            For i = 1 To 30
                If i <= 15 Then
                    If i > 9 Then
                        gyou2(36, 121 * i - 40, "(" + i.ToString() + ") " + mondai(i) + " =" + monkotas(i), 35)
                    Else
                        gyou2(50, 121 * i - 40, "(" + i.ToString() + ") " + mondai(i) + " =" + monkotas(i), 35)
                    End If
                Else
                    gyou2(686, 121 * (i - 15) - 40, "(" + i.ToString() + ") " + mondai(i) + " =" + monkotas(i), 35)
                End If
            Next
        End If
        ' A vertical rule at x = 650 between the two columns, running from y = 50 to y = 1910.
        g.DrawLine(pen1b, 650, 50, 650, 1910)
        ' Shrinks the finished 1300x1935 page into the 610x908 canvas; anything drawn on img after
        ' this would not reach the screen.
        gc.DrawImage(img, 0, 0, 610, 908)

        ' The picture box shows canvas itself, so the clipboard copy in PictureBox1_MouseClick is
        ' this reduced image rather than the full-resolution img used for printing.
        PictureBox1.Image = canvas

    End Sub

End Class
