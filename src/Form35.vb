' Lets the user choose one of twenty-one problem codes (C1–C7, B1–B7, A1–A7) for each of thirty
' slots, and fill five slots at once from one of six group boxes. The thirty choices can be saved
' or loaded as one comma-separated Shift_JIS line in a dataSR33 folder. On Button1, mon1 passes
' each slot's code to kensaku, which runs a method on Form11, Form21 or Form31 and reads back that
' form's dai and kota. The resulting pairs go into mondai and monkotas, and then Form36 and Form37
' are closed and shown again. gyou2 and gyou23 lay out a marked-up string on the img and img3
' bitmaps, wrapping lines and drawing roots, stacked fractions, exponents, tall brackets and ±
' from markers in the text.
Imports System.IO                           'データ読み書き

Public Class Form35

    ''' <summary>
    ''' Public 1300×1935 bitmap. The gc Graphics below stays bound to it for the form's lifetime,
    ''' and both are public, so code outside this form can draw on it or read it.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)        'canvas being PrintPage_Aの画用紙
    Public gc As Graphics = Graphics.FromImage(canvas)

    Public kotacan1 As New Bitmap(600, 600)
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)

    Public g4can1 As New Bitmap(600, 50)        'canvas being PrintPage_Aの画用紙
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)


    ''' <summary>
    ''' img (1300×600) is the surface gyou2 draws on through g. gyou2 never clears it, so each call
    ''' draws over whatever is already there.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)        'canvas being PrintPage_Aの画用紙
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)        'canvas being PrintPage_Aの画用紙
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 (300×600) is the surface gyou23 draws on through g3. Like img, it is never cleared by
    ''' the drawing routine.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)        'canvas being PrintPage_Aの画用紙
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)        'canvas being PrintPage_Aの画用紙
    Dim g4 As Graphics = Graphics.FromImage(img4)


    Dim pic As New Bitmap(600, 600) ' 表示・編集・印刷する画像
    Dim pg As Graphics = Graphics.FromImage(pic) '描画先とするImageオブジェクトを指定する


    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' fnt is the main glyph font in gyou2/gyou23: digits, punctuation, two-byte characters, √, run
    ''' text and both parts of fractions. It is also drawn into the bracket scratch bitmap.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    ''' <summary>
    ''' fntcc is the italic Times face that gyou2/gyou23 use only for the lowercase letters a to z,
    ''' inline and inside fractions.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)

    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)

    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    ''' <summary>
    ''' fntt is the small 12-point face for the superscript-style "2" and "3" drawn for the ^, ~, Ò
    ''' and Ó markers.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    ''' <summary>
    ''' pen1b is the 1-px black pen used for the line over a root, the fraction bar and the arc over
    ''' ¢-marked text.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)     'CanvasPaint　外枠用ペン
    Dim pen2b As New Pen(Color.Black, 2)     'CanvasPaint　外枠用ペン
    Dim pen3b As New Pen(Color.Black, 3)     'CanvasPaint　外枠用ペン
    Dim pen4b As New Pen(Color.Black, 4)     'CanvasPaint　外枠用ペン
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)       'CanvasPaint　外枠用ペン

    Dim rnd As New Random
    Public monkota(100) As String
    ''' <summary>
    ''' monkotas holds, for slots 1 to 30, the second element of kensaku's result (the generator's
    ''' kota), filled by mon1.
    ''' </summary>
    Public monkotas(100) As String
    ''' <summary>
    ''' mondai holds, for slots 1 to 30, the first element of kensaku's result (the generator's
    ''' dai). mon1 also reads it to reject a text that an earlier slot already got.
    ''' </summary>
    Public mondai(120) As String
    Public monnum As Integer
    Public dai As String
    Public kota As String
    Public dai1 As String
    Public dai2 As String
    Public zan1 As String
    Public zan2 As String
    Public za(100) As String
    Public kota1 As String
    Public kota2 As String
    Public kota11 As String
    Public kota22 As String


    Public Shared Function LenB(ByVal stTarget As String) As Integer
        ' Counts the bytes the text would take in Shift_JIS. gyou2 compares this with the
        ' character count of a single character to tell a one-byte (half-width) glyph from a
        ' two-byte (full-width) one.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
        '文字列の長さを返す
        '(半角は１文字と数え、全角は２文字と数える  
        '例: LenB("123あいう") → 9 と返します
    End Function

    '**** 文字列の右から指定文字数の戻す関数を作成 ****
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Returns the whole string when iLength exceeds its length, so sRight("ab", 5) = "ab".
        ' Otherwise it takes Substring from Length - iLength, so sRight("abcde", 2) = "de". A
        ' negative iLength gives a start past the end, and Substring throws.
        If (iLength > stTarget.Length) Then
            sRight = stTarget
        Else
            sRight = stTarget.Substring(stTarget.Length - iLength)
        End If
    End Function
    '**** 文字列の左から指定文字数の戻す関数を作成 ****
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Returns the whole string when iLength exceeds its length; otherwise it returns the first
        ' iLength characters, e.g. sLeft("abcde", 2) = "ab". A negative iLength makes Substring
        ' throw.
        If (iLength > stTarget.Length) Then
            sLeft = stTarget
        Else
            sLeft = stTarget.Substring(0, iLength)
        End If
    End Function
    '****************************************

    'number2
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        ' gyou2 draws st on img through g, starting at (xx, yy), and moves down 40 px per line. su
        ' is the line width in full-width characters: a line ends once the weighted count cc
        ' reaches su*2 or the pixel advance ex passes 27*su. For su = 10 that is cc 20 or ex above
        ' 270. Half-width characters and single markers add 1 to cc and two-byte characters add 2.
        ' Paired markers (&…&, @…@, ¢…¢, #…/…#) must be closed, or IndexOf returns -1 and
        ' Left/Remove throw.
        Dim ex As Integer
        Dim cc As Integer
        Dim sa As Integer
        Dim start As Integer
        Dim ibm As Integer
        ' Scratch 50×100 bitmap used only by the bracket markers. Each bracket is rendered here
        ' first so it can be stretched vertically when copied to img.
        Dim img5 As New Bitmap(50, 100)          'IBMの処理で使用
        Dim gibm As Graphics = Graphics.FromImage(img5)   'IBMの処理で使用
        Dim hanni As Integer
        Dim ue As String
        Dim sita As String
        Dim uu As Integer
        Dim fk As String
        Dim fk22 As String
        Dim hono As String
        Dim gai1 As Integer
        Dim gai2 As Integer
        Dim gai3 As Integer
        Dim gai4 As Integer
        Dim kurai As Integer
        Dim def3 As Integer
        Dim defra As Integer
        Dim y2 As Integer
        Dim w1 As Integer
        Dim w2 As Integer
        Dim w3 As Integer
        Dim w4 As Integer
        Dim w5 As Integer
        Dim wk1 As Integer
        Dim wk2 As Integer
        Dim wk3 As Integer
        Dim wk4 As Integer
        Dim wk5 As Integer
        Dim wk6 As String


        ' hanni is added to yy at each wrap, so successive lines sit 40 px apart.
        hanni = 40                     '１行の幅
        ' Moves the working baseline down 12 px. Parts drawn at yy - 12 (numerators, raised
        ' exponents, bracket tops) then start at the caller's yy, and denominators fall below it.
        yy = 12 + yy
        ex = 0
        cc = 0
        ' The iteration count is fixed from st's length on entry, and each pass consumes the first
        ' character through the Remove at the bottom. Token branches eat several characters in one
        ' pass, so they append spaces to keep st from running empty before the count is used up,
        ' because Remove(0, 1) on an empty string throws. The spare passes then just draw those
        ' spaces.
        For start = 1 To st.Length Step 1
            ' Lowercase a to z is drawn in the italic face, 4 px above the line's text top (yy - 6
            ' + 2). It advances 15 px, or 22 px for the wide m and w, and adds 1 to cc.
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + ex, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    ex = ex + 22
                Else
                    ex = ex + 15
                End If
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + ex + 3, yy)
                ex = ex + 12
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                gibm.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gibm.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(img5, xx + ex + 5, yy - 12, 50, 200)
                ex = ex + 11
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                gibm.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gibm.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(img5, xx + ex + 3, yy - 12, 50, 200)
                ' Closing brackets advance 14 - 5 + 3 = 12 px, while opening ones advance 11 px.
                ex = ex + 14 - 5 + 3
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                gibm.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gibm.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(img5, xx + ex + 5, yy - 12, 50, 200)
                ex = ex + 11
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                gibm.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gibm.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(img5, xx + ex + 3, yy - 12, 50, 200)
                ex = ex + 14 - 5 + 3
                cc = cc + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then
                ' The opening & is dropped and three spaces are added. ibm is then the offset of
                ' the closing & within what remains, and fk is the text between.
                st = st.Remove(0, 1) + "   "
                ibm = st.IndexOf("&")
                fk = Microsoft.VisualBasic.Left(st, ibm)
                hono = ""
                For gai1 = 1 To fk.Length + 2
                    hono = hono + " "
                Next
                ' Removes fk but leaves the closing & at the front, so the Remove at the bottom of
                ' the loop discards it. The fk.Length + 2 spaces from hono, plus the 3 added
                ' above, cover the fk.Length + 1 extra characters this pass consumed.
                st = st.Remove(0, ibm) + hono
                g.DrawString("√", fnt, Brushes.Black, xx + ex + 3, yy)
                g.DrawString(fk, fnt, Brushes.Black, xx + ex + 3 + 19, yy)

                ex = ex + fk.Length * 16 + 24
                cc = cc + fk.Length + 1
                g.DrawLine(pen1b, xx + ex - fk.Length * 16, yy + 1, xx + ex, yy + 1)
                'ルートの部分に下線を引く------------------------------------------------------------------------

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                ibm = st.IndexOf("@")
                fk = Microsoft.VisualBasic.Left(st, ibm)
                hono = ""
                For gai1 = 1 To fk.Length + 2
                    hono = hono + " "
                Next
                st = st.Remove(0, ibm) + hono
                g.DrawString(fk, fnt, Brushes.Black, xx + ex + 3, yy)
                ex = ex + fk.Length * 16
                cc = cc + fk.Length

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                ibm = st.IndexOf("¢")
                fk = Microsoft.VisualBasic.Left(st, ibm)
                hono = ""
                For gai1 = 1 To fk.Length + 2
                    hono = hono + " "
                Next
                st = st.Remove(0, ibm) + hono
                g.DrawString(fk, fnt, Brushes.Black, xx + ex + 3, yy)
                ex = ex + fk.Length * 16
                cc = cc + fk.Length
                ' The arc box is 24×10, starting at 185° and sweeping 170°. GDI+ measures angles
                ' clockwise from the x axis, so this passes 270° and gives the upper half. With ex
                ' at 0 and fk "AB", ex becomes 32 and the box spans 8 to 32, centred at 20,
                ' roughly the middle of the run.
                g.DrawArc(pen1b, xx + ex - fk.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                g.DrawString("+", fnt, Brushes.Black, xx + ex + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + ex + 3, yy + 8)
                ex = ex + 17
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, xx + ex + 3, yy)
                ex = ex + 12
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                g.DrawString("2", fntt, Brushes.Black, xx + ex + 3, yy - 12)
                ex = ex + 12
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                g.DrawString("3", fntt, Brushes.Black, xx + ex + 3, yy - 12)
                ex = ex + 12
                cc = cc + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                uu = st.IndexOf("/")
                ue = Microsoft.VisualBasic.Left(st, uu)
                ' Drops "ue/" and pads with ASCII spaces and one full-width space. The padding is
                ' well beyond the characters this token consumes.
                st = st.Remove(0, uu + 1) + "                   " + "　" + "  "
                uu = st.IndexOf("#")
                sita = Microsoft.VisualBasic.Left(st, uu)
                ' Leaves the closing "#" at the front for the Remove at the bottom of the loop to
                ' discard.
                st = st.Remove(0, uu) + "                    " + "　" + " "
                ' Every fraction, including the "0" and "/1" shortcuts, starts 2 px right of the
                ' current position.
                ex = ex + 2
                ' A numerator of exactly "0" prints just "0". A denominator of exactly "1" prints
                ' the numerator inline at 15 px per character. Neither draws a bar.
                If ue = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + ex, yy)
                    ex = ex + 15
                    cc = cc + 1
                ElseIf sita = "1" Then
                    g.DrawString(ue, fnt, Brushes.Black, xx + ex, yy)
                    ex = ex + ue.Length * 15
                    cc = cc + ue.ToString.Length
                Else
                    ' When the numerator is shorter, it is shifted right by def3 = 7 px per extra
                    ' denominator character to centre it. For "#1/12#", def3 = 7, so "1" sits at
                    ' xx+ex+12 and "1","2" sit at xx+ex+5 and xx+ex+20.
                    If ue.ToString.Length < sita.ToString.Length Then
                        def3 = (sita.ToString.Length - ue.ToString.Length) * 7
                        y2 = xx + ex + 5
                        wk1 = 0
                        wk2 = 0
                        wk3 = 0
                        wk4 = 0
                        wk5 = 0
                        For w1 = 0 To ue.Length - 1 Step 1
                            ' A √ inside the numerator sets three values. wk2 is where the line
                            ' over the radicand starts, 5 px past the end of the √ advance. wk1 =
                            ' 6 marks a root and later lengthens the bar. wk4 = 2 nudges the
                            ' denominator right.
                            If ue.Substring(w1, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, y2 + def3, yy - 12)
                                wk2 = y2 + 15 + 5
                                y2 = y2 + 15 + 2
                                wk1 = 6
                                wk4 = 2
                            ElseIf ue.Substring(w1, 1) = "Æ" Then
                                g.DrawString("+", fnt, Brushes.Black, y2 + def3, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, y2 + def3, yy - 4)
                                y2 = y2 + 14
                            ElseIf ue.Substring(w1, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, y2 + def3 + 4, yy - 12)
                                y2 = y2 + 10
                            ElseIf ue.Substring(w1, 1) >= "a" And ue.Substring(w1, 1) <= "z" Then
                                g.DrawString(ue.Substring(w1, 1), fntcc, Brushes.Black, y2 + def3, yy - 12 - 5 + 2)
                                y2 = y2 + 14
                            Else
                                g.DrawString(ue.Substring(w1, 1), fnt, Brushes.Black, y2 + def3, yy - 12)
                                y2 = y2 + 14
                            End If
                            ' After a √, the x of each "+" or "-" is kept in wk5 as that
                            ' character's start plus 5, since y2 has already moved 14 past it. The
                            ' last such sign wins.
                            If wk1 = 6 Then
                                If ue.Substring(w1, 1) = "+" Or ue.Substring(w1, 1) = "-" Then
                                    wk5 = y2 + 5 - 14

                                End If
                            End If
                        Next
                        ' The denominator is drawn 23 px below the numerator at 15 px per
                        ' character, with lowercase letters again in the italic face.
                        For w1 = 0 To sita.Length - 1 Step 1
                            If sita.Substring(w1, 1) >= "a" And sita.Substring(w1, 1) <= "z" Then
                                g.DrawString(sita.Substring(w1, 1), fntcc, Brushes.Black, xx + ex + 5 + 15 * w1, 23 + yy - 12 - 5 + 2)
                            Else
                                g.DrawString(sita.Substring(w1, 1), fnt, Brushes.Black, xx + ex + 5 + 15 * w1, 23 + yy - 12)
                            End If
                        Next

                        ' The bar runs at yy + 13 from xx+ex+5 to xx+ex+gai2+13, and the position
                        ' then advances gai2 + 12. For "#1/12#", gai2 = 31, so the bar covers 5 to
                        ' 44, ex grows by 43 and cc by 3.
                        gai2 = sita.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + ex + 5, 25 + yy - 12, xx + ex + gai2 + 13, 25 + yy - 12)

                        ex = ex + gai2 + 7 + 5
                        cc = cc + sita.ToString.Length + 1
                    Else
                        def3 = (ue.ToString.Length - sita.ToString.Length) * 7
                        y2 = xx + ex + 5

                        wk1 = 0
                        wk2 = 0
                        wk3 = 0
                        wk4 = 0
                        wk5 = 0
                        For w1 = 0 To ue.Length - 1 Step 1
                            If ue.Substring(w1, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, y2, yy - 12)
                                wk2 = y2 + 15 + 5
                                y2 = y2 + 15 + 2
                                wk1 = 6
                                wk4 = 2
                            ElseIf ue.Substring(w1, 1) = "Æ" Then
                                g.DrawString("+", fnt, Brushes.Black, y2, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, y2, yy - 4)
                                y2 = y2 + 14
                            ElseIf ue.Substring(w1, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, y2 + 4, yy - 12)
                                y2 = y2 + 10
                            ElseIf ue.Substring(w1, 1) >= "a" And ue.Substring(w1, 1) <= "z" Then
                                g.DrawString(ue.Substring(w1, 1), fntcc, Brushes.Black, y2, yy - 12 - 5 + 2)
                                y2 = y2 + 14
                            Else
                                g.DrawString(ue.Substring(w1, 1), fnt, Brushes.Black, y2, yy - 12)
                                y2 = y2 + 14
                            End If
                            If wk1 = 6 Then
                                If ue.Substring(w1, 1) = "+" Or ue.Substring(w1, 1) = "-" Then
                                    wk5 = y2 + 5 - 14
                                End If
                            End If
                        Next
                        ' The line over the radicand sits at yy - 11, the top of the numerator. It
                        ' stops at wk5 when a sign followed the √; otherwise it runs to the
                        ' numerator's end (y2 + 5). For "#√3+1/2#" with X = xx+ex, it spans X+25
                        ' to X+41, over "3" only.
                        If wk1 = 6 Then
                            wk3 = y2 + 5
                            If wk3 > wk5 And wk5 > 0 Then
                                g.DrawLine(pen1b, wk2, yy - 11, wk5, yy - 11)
                            Else
                                g.DrawLine(pen1b, wk2, yy - 11, wk3, yy - 11)
                            End If
                        End If


                        For w1 = 0 To sita.Length - 1 Step 1
                            If sita.Substring(w1, 1) >= "a" And sita.Substring(w1, 1) <= "z" Then
                                g.DrawString(sita.Substring(w1, 1), fntcc, Brushes.Black, xx + ex + 5 + def3 + wk4 + 15 * w1, 23 + yy - 12 - 5 + 2)
                            Else
                                g.DrawString(sita.Substring(w1, 1), fnt, Brushes.Black, xx + ex + 5 + def3 + wk4 + 15 * w1, 23 + yy - 12)
                            End If
                        Next


                        ' Bar length comes from the numerator at 14 px per character, plus wk1 (6
                        ' with a root). For "#√3+1/2#", gai2 = 61, the bar spans X+5 to X+74 and
                        ' ex grows by 74. The denominator "2" lands at X+28 (def3 21 + wk4 2).
                        gai2 = ue.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + ex + 5, 25 + yy - 12, xx + ex + gai2 + 7 + wk1, 25 + yy - 12)

                        ex = ex + gai2 + 7 + 5 + wk1 - 5
                        cc = cc + ue.ToString.Length + 1

                        '---------------------------------
                    End If

                End If
            Else
                ' Any other character is drawn as-is in fnt on the text line.
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + ex, yy)
                ' Length equals LenB only for a one-byte Shift_JIS character, which advances 14 px
                ' and counts 1. Two-byte characters advance 28 px and count 2, except "°", which
                ' advances 12 px but still counts 2.
                If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                    ex = ex + 14
                    cc = cc + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        ex = ex + 12
                    Else
                        ex = ex + 28
                    End If
                    cc = cc + 2
                End If
            End If


            '------------------------------------------------------------------------------------------
            If cc >= su * 2 Or ex > 27 * su Then
                ' st still starts with the current character, so Mid(st, 2, 1) is the next one. A
                ' following full-width or half-width comma or period is drawn at the end of this
                ' line instead of opening the next. Appending a space and dropping the current
                ' character lets the bottom Remove discard the punctuation while keeping st long
                ' enough for the fixed count.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + ex, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                kurai = ex
                ' Starts a new line: the counters go back to zero and the baseline drops by hanni,
                ' while xx stays as the left margin.
                cc = 0
                yy = yy + hanni '1行当たりの高さ
                ex = 0
            End If

            ' Consumes the character or the closing token marker handled in this pass.
            st = st.Remove(0, 1)
        Next
        ' Releases the per-call bracket scratch bitmap and its Graphics.
        gibm.Dispose()
        img5.Dispose()
    End Sub
    '---------------------------------------------------------------------------------------

    'number23
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        ' gyou23 follows the same layout rules as gyou2, character for character, but draws on
        ' img3 through g3. A change to the marker handling or wrap rule in one is not reflected in
        ' the other.
        Dim ex As Integer
        Dim cc As Integer
        Dim sa As Integer
        Dim start As Integer
        Dim ibm As Integer
        Dim img5 As New Bitmap(50, 100)          'IBMの処理で使用
        Dim gibm As Graphics = Graphics.FromImage(img5)   'IBMの処理で使用
        Dim hanni As Integer
        Dim ue As String
        Dim sita As String
        Dim uu As Integer
        Dim fk As String
        Dim fk22 As String
        Dim hono As String
        Dim gai1 As Integer
        Dim gai2 As Integer
        Dim gai3 As Integer
        Dim gai4 As Integer
        Dim kurai As Integer
        Dim def3 As Integer
        Dim defra As Integer
        Dim y2 As Integer
        Dim w1 As Integer
        Dim w2 As Integer
        Dim w3 As Integer
        Dim w4 As Integer
        Dim w5 As Integer
        Dim wk1 As Integer
        Dim wk2 As Integer
        Dim wk3 As Integer
        Dim wk4 As Integer
        Dim wk5 As Integer
        Dim wk6 As String


        hanni = 40                     '１行の幅
        yy = 12 + yy
        ex = 0
        cc = 0
        ' As in gyou2, the pass count is fixed on entry, and token branches pad st so the bottom
        ' Remove never meets an empty string.
        For start = 1 To st.Length Step 1
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + ex, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    ex = ex + 22
                Else
                    ex = ex + 15
                End If
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + ex + 3, yy)
                ex = ex + 12
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then
                gibm.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gibm.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(img5, xx + ex + 5, yy - 12, 50, 200)
                ex = ex + 11
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then
                gibm.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gibm.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(img5, xx + ex + 3, yy - 12, 50, 200)
                ex = ex + 14 - 5 + 3
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                gibm.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gibm.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(img5, xx + ex + 5, yy - 12, 50, 200)
                ex = ex + 11
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                gibm.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gibm.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(img5, xx + ex + 3, yy - 12, 50, 200)
                ex = ex + 14 - 5 + 3
                cc = cc + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then
                ' Root token "&text&". For "&x&", ex grows by 16 + 24 = 40 and cc by 2.
                st = st.Remove(0, 1) + "   "
                ibm = st.IndexOf("&")
                fk = Microsoft.VisualBasic.Left(st, ibm)
                hono = ""
                For gai1 = 1 To fk.Length + 2
                    hono = hono + " "
                Next
                st = st.Remove(0, ibm) + hono
                g3.DrawString("√", fnt, Brushes.Black, xx + ex + 3, yy)
                g3.DrawString(fk, fnt, Brushes.Black, xx + ex + 3 + 19, yy)

                ex = ex + fk.Length * 16 + 24
                cc = cc + fk.Length + 1
                g3.DrawLine(pen1b, xx + ex - fk.Length * 16, yy + 1, xx + ex, yy + 1)
                'ルートの部分に下線を引く------------------------------------------------------------------------

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                ibm = st.IndexOf("@")
                fk = Microsoft.VisualBasic.Left(st, ibm)
                hono = ""
                For gai1 = 1 To fk.Length + 2
                    hono = hono + " "
                Next
                st = st.Remove(0, ibm) + hono
                g3.DrawString(fk, fnt, Brushes.Black, xx + ex + 3, yy)
                ex = ex + fk.Length * 16
                cc = cc + fk.Length

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                ibm = st.IndexOf("¢")
                fk = Microsoft.VisualBasic.Left(st, ibm)
                hono = ""
                For gai1 = 1 To fk.Length + 2
                    hono = hono + " "
                Next
                st = st.Remove(0, ibm) + hono
                g3.DrawString(fk, fnt, Brushes.Black, xx + ex + 3, yy)
                ex = ex + fk.Length * 16
                cc = cc + fk.Length
                g3.DrawArc(pen1b, xx + ex - fk.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + ex + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + ex + 3, yy + 8)
                ex = ex + 17
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + ex + 3, yy)
                ex = ex + 12
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + ex + 3, yy - 12)
                ex = ex + 12
                cc = cc + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + ex + 3, yy - 12)
                ex = ex + 12
                cc = cc + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then
                ' Fraction token "#ue/sita#", parsed and padded exactly as in gyou2.
                st = st.Remove(0, 1) + "  "
                uu = st.IndexOf("/")
                ue = Microsoft.VisualBasic.Left(st, uu)
                st = st.Remove(0, uu + 1) + "                   " + "　" + "  "
                uu = st.IndexOf("#")
                sita = Microsoft.VisualBasic.Left(st, uu)
                st = st.Remove(0, uu) + "                    " + "　" + " "
                ex = ex + 2
                If ue = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + ex, yy)
                    ex = ex + 15
                    cc = cc + 1
                ElseIf sita = "1" Then
                    g3.DrawString(ue, fnt, Brushes.Black, xx + ex, yy)
                    ex = ex + ue.Length * 15
                    cc = cc + ue.ToString.Length
                Else
                    If ue.ToString.Length < sita.ToString.Length Then
                        def3 = (sita.ToString.Length - ue.ToString.Length) * 7
                        y2 = xx + ex + 5
                        wk1 = 0
                        wk2 = 0
                        wk3 = 0
                        wk4 = 0
                        wk5 = 0
                        For w1 = 0 To ue.Length - 1 Step 1
                            If ue.Substring(w1, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, y2 + def3, yy - 12)
                                wk2 = y2 + 15 + 5
                                y2 = y2 + 15 + 2
                                wk1 = 6
                                wk4 = 2
                            ElseIf ue.Substring(w1, 1) = "Æ" Then
                                g3.DrawString("+", fnt, Brushes.Black, y2 + def3, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, y2 + def3, yy - 4)
                                y2 = y2 + 14
                            ElseIf ue.Substring(w1, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, y2 + def3 + 4, yy - 12)
                                y2 = y2 + 10
                            ElseIf ue.Substring(w1, 1) >= "a" And ue.Substring(w1, 1) <= "z" Then
                                g3.DrawString(ue.Substring(w1, 1), fntcc, Brushes.Black, y2 + def3, yy - 12 - 5 + 2)
                                y2 = y2 + 14
                            Else
                                g3.DrawString(ue.Substring(w1, 1), fnt, Brushes.Black, y2 + def3, yy - 12)
                                y2 = y2 + 14
                            End If
                            If wk1 = 6 Then
                                If ue.Substring(w1, 1) = "+" Or ue.Substring(w1, 1) = "-" Then
                                    wk5 = y2 + 5 - 14

                                End If
                            End If
                        Next
                        For w1 = 0 To sita.Length - 1 Step 1
                            If sita.Substring(w1, 1) >= "a" And sita.Substring(w1, 1) <= "z" Then
                                g3.DrawString(sita.Substring(w1, 1), fntcc, Brushes.Black, xx + ex + 5 + 15 * w1, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(sita.Substring(w1, 1), fnt, Brushes.Black, xx + ex + 5 + 15 * w1, 23 + yy - 12)
                            End If
                        Next

                        gai2 = sita.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + ex + 5, 25 + yy - 12, xx + ex + gai2 + 13, 25 + yy - 12)

                        ex = ex + gai2 + 7 + 5
                        cc = cc + sita.ToString.Length + 1
                    Else
                        def3 = (ue.ToString.Length - sita.ToString.Length) * 7
                        y2 = xx + ex + 5

                        wk1 = 0
                        wk2 = 0
                        wk3 = 0
                        wk4 = 0
                        wk5 = 0
                        For w1 = 0 To ue.Length - 1 Step 1
                            If ue.Substring(w1, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, y2, yy - 12)
                                wk2 = y2 + 15 + 5
                                y2 = y2 + 15 + 2
                                wk1 = 6
                                wk4 = 2
                            ElseIf ue.Substring(w1, 1) = "Æ" Then
                                g3.DrawString("+", fnt, Brushes.Black, y2, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, y2, yy - 4)
                                y2 = y2 + 14
                            ElseIf ue.Substring(w1, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, y2 + 4, yy - 12)
                                y2 = y2 + 10
                            ElseIf ue.Substring(w1, 1) >= "a" And ue.Substring(w1, 1) <= "z" Then
                                g3.DrawString(ue.Substring(w1, 1), fntcc, Brushes.Black, y2, yy - 12 - 5 + 2)
                                y2 = y2 + 14
                            Else
                                g3.DrawString(ue.Substring(w1, 1), fnt, Brushes.Black, y2, yy - 12)
                                y2 = y2 + 14
                            End If
                            If wk1 = 6 Then
                                If ue.Substring(w1, 1) = "+" Or ue.Substring(w1, 1) = "-" Then
                                    wk5 = y2 + 5 - 14
                                End If
                            End If
                        Next
                        ' The bar over the radicand ends at the last "+" or "-" after the √, if
                        ' any, or else at the numerator's end.
                        If wk1 = 6 Then
                            wk3 = y2 + 5
                            If wk3 > wk5 And wk5 > 0 Then
                                g3.DrawLine(pen1b, wk2, yy - 11, wk5, yy - 11)
                            Else
                                g3.DrawLine(pen1b, wk2, yy - 11, wk3, yy - 11)
                            End If
                        End If


                        For w1 = 0 To sita.Length - 1 Step 1
                            If sita.Substring(w1, 1) >= "a" And sita.Substring(w1, 1) <= "z" Then
                                g3.DrawString(sita.Substring(w1, 1), fntcc, Brushes.Black, xx + ex + 5 + def3 + wk4 + 15 * w1, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(sita.Substring(w1, 1), fnt, Brushes.Black, xx + ex + 5 + def3 + wk4 + 15 * w1, 23 + yy - 12)
                            End If
                        Next


                        gai2 = ue.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + ex + 5, 25 + yy - 12, xx + ex + gai2 + 7 + wk1, 25 + yy - 12)

                        ex = ex + gai2 + 7 + 5 + wk1 - 5
                        cc = cc + ue.ToString.Length + 1

                        '---------------------------------
                    End If

                End If
            Else
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + ex, yy)
                If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                    ex = ex + 14
                    cc = cc + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        ex = ex + 12
                    Else
                        ex = ex + 28
                    End If
                    cc = cc + 2
                End If
            End If


            '------------------------------------------------------------------------------------------
            If cc >= su * 2 Or ex > 27 * su Then
                ' Trailing comma or period handling at a wrap, identical to gyou2.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + ex, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                kurai = ex
                cc = 0
                yy = yy + hanni '1行当たりの高さ
                ex = 0
            End If

            st = st.Remove(0, 1)
        Next
        gibm.Dispose()
        img5.Dispose()
    End Sub
    '---------------------------------------------------------------------------------------

    Sub mon1()
        ' mon1 fills mondai(1..30) and monkotas(1..30) from the thirty slot combo boxes. It asks
        ' kensaku for each slot's code and retries a slot while its dai matches one already taken.
        Dim dre As String
        Dim dr As Integer
        Dim kotass As String
        Dim kpart(2) As String
        Dim su As Integer
        Dim ban As String
        Dim oks As Boolean

        dre = ""
        ' su is the slot count. mondai(1..30) is cleared first so that texts from a previous run
        ' cannot trigger the duplicate test below.
        su = 30
        For num1 = 1 To su
            mondai(num1) = ""
        Next

        ' dr is incremented in step with num1, so slot num1 is always stored at index num1.
        dr = 0
        For num1 = 1 To su Step 1
            dr = dr + 1
            ' The Do loop only ends once kensaku returns a dai that is empty or not held by an
            ' earlier slot. Each retry calls the generator again.
            Do
                ban = ""
                kotass = ""
                oks = False

                ' Slot number num1 reads ComboBox num1. An empty or unlisted code makes kensaku
                ' return two empty strings, which the test below accepts.
                Select Case num1
                    Case 1
                        dre = ComboBox1.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 2
                        dre = ComboBox2.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 3
                        dre = ComboBox3.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 4
                        dre = ComboBox4.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 5
                        dre = ComboBox5.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 6
                        dre = ComboBox6.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 7
                        dre = ComboBox7.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 8
                        dre = ComboBox8.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 9
                        dre = ComboBox9.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 10
                        dre = ComboBox10.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 11
                        dre = ComboBox11.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 12
                        dre = ComboBox12.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 13
                        dre = ComboBox13.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 14
                        dre = ComboBox14.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 15
                        dre = ComboBox15.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 16
                        dre = ComboBox16.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 17
                        dre = ComboBox17.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 18
                        dre = ComboBox18.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 19
                        dre = ComboBox19.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 20
                        dre = ComboBox20.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 21
                        dre = ComboBox21.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 22
                        dre = ComboBox22.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 23
                        dre = ComboBox23.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 24
                        dre = ComboBox24.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 25
                        dre = ComboBox25.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 26
                        dre = ComboBox26.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 27
                        dre = ComboBox27.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 28
                        dre = ComboBox28.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 29
                        dre = ComboBox29.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                    Case 30
                        dre = ComboBox30.Text
                        kpart = kensaku(dre)
                        kotass = kpart(0)
                        ban = kpart(1)
                End Select


                ' Compares against mondai(1..29). Slots at or after the current one were cleared
                ' at the top, and empty strings are excluded, so only earlier slots can match.
                For num2 = 1 To su - 1 Step 1
                    If kotass = mondai(num2) And kotass <> "" Then
                        oks = True
                    End If
                Next
            Loop Until oks = False
            ' Stores the accepted pair: the generator's dai in mondai and its kota in monkotas.
            mondai(dr) = kotass
            monkotas(dr) = ban


        Next

    End Sub

    ''' <summary>
    ''' Maps a code to one method on Form11 (A), Form21 (B) or Form31 (C) and reads that form's dai
    ''' and kota right after the call, so the call must come first. The local dai and kota shadow
    ''' this form's own fields, which stay untouched. ans(2) has indices 0 to 2, and only 0 and 1
    ''' are set. Any code not listed returns two empty strings.
    ''' </summary>
    Function kensaku(st As String) As String()
        Dim dai As String
        Dim kota As String
        Dim ans(2) As String

        dai = ""
        kota = ""
        Select Case st
            Case "A1"
                Form11.squroot11()
                dai = Form11.dai
                kota = Form11.kota
            Case "A2"
                Form11.squroot12()
                dai = Form11.dai
                kota = Form11.kota
            Case "A3"
                Form11.squroot13()
                dai = Form11.dai
                kota = Form11.kota
            Case "A4"
                Form11.squroot14()
                dai = Form11.dai
                kota = Form11.kota
            Case "A5"
                Form11.squroot15()
                dai = Form11.dai
                kota = Form11.kota
            Case "A6"
                Form11.squroot16()
                dai = Form11.dai
                kota = Form11.kota
            Case "A7"
                Form11.squroot17()
                dai = Form11.dai
                kota = Form11.kota
            Case "B1"
                Form21.squroot21()
                dai = Form21.dai
                kota = Form21.kota
            Case "B2"
                Form21.squroot22()
                dai = Form21.dai
                kota = Form21.kota
            Case "B3"
                Form21.squroot23()
                dai = Form21.dai
                kota = Form21.kota
            Case "B4"
                Form21.squroot24()
                dai = Form21.dai
                kota = Form21.kota
            Case "B5"
                Form21.squroot25()
                dai = Form21.dai
                kota = Form21.kota
            Case "B6"
                Form21.squroot26()
                dai = Form21.dai
                kota = Form21.kota
            Case "B7"
                Form21.squroot27()
                dai = Form21.dai
                kota = Form21.kota
            Case "C1"
                Form31.squroot31()
                dai = Form31.dai
                kota = Form31.kota
            Case "C2"
                Form31.squroot32()
                dai = Form31.dai
                kota = Form31.kota
            Case "C3"
                Form31.squroot33()
                dai = Form31.dai
                kota = Form31.kota
            Case "C4"
                Form31.squroot34()
                dai = Form31.dai
                kota = Form31.kota
            Case "C5"
                Form31.squroot35()
                dai = Form31.dai
                kota = Form31.kota
            Case "C6"
                Form31.squroot36()
                dai = Form31.dai
                kota = Form31.kota
            Case "C7"
                Form31.squroot37()
                dai = Form31.dai
                kota = Form31.kota
        End Select

        ans(0) = dai
        ans(1) = kota

        Return ans

    End Function

    ''' <summary>
    ''' Rebuilds the thirty slots and then replaces Form36 and Form37. Close followed by Show on
    ''' each default instance opens them again after the arrays are refilled.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()

        Form36.Close()
        Form36.Show()

        Form37.Close()
        Form37.Show()

    End Sub

    ''' <summary>
    ''' Closing this form also closes Form36 and Form37.
    ''' </summary>
    Private Sub Form15_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        Form36.Close()
        Form37.Close()
    End Sub

    ''' <summary>
    ''' Button2 to Button7 each copy one group box (ComboBox31 to ComboBox36) into five consecutive
    ''' slots: 1–5, 6–10, 11–15, 16–20, 21–25 and 26–30.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ComboBox1.Text = ComboBox31.Text
        ComboBox2.Text = ComboBox31.Text
        ComboBox3.Text = ComboBox31.Text
        ComboBox4.Text = ComboBox31.Text
        ComboBox5.Text = ComboBox31.Text
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ComboBox6.Text = ComboBox32.Text
        ComboBox7.Text = ComboBox32.Text
        ComboBox8.Text = ComboBox32.Text
        ComboBox9.Text = ComboBox32.Text
        ComboBox10.Text = ComboBox32.Text
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ComboBox11.Text = ComboBox33.Text
        ComboBox12.Text = ComboBox33.Text
        ComboBox13.Text = ComboBox33.Text
        ComboBox14.Text = ComboBox33.Text
        ComboBox15.Text = ComboBox33.Text
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ComboBox16.Text = ComboBox34.Text
        ComboBox17.Text = ComboBox34.Text
        ComboBox18.Text = ComboBox34.Text
        ComboBox19.Text = ComboBox34.Text
        ComboBox20.Text = ComboBox34.Text
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ComboBox21.Text = ComboBox35.Text
        ComboBox22.Text = ComboBox35.Text
        ComboBox23.Text = ComboBox35.Text
        ComboBox24.Text = ComboBox35.Text
        ComboBox25.Text = ComboBox35.Text
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ComboBox26.Text = ComboBox36.Text
        ComboBox27.Text = ComboBox36.Text
        ComboBox28.Text = ComboBox36.Text
        ComboBox29.Text = ComboBox36.Text
        ComboBox30.Text = ComboBox36.Text
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        '保存

        Dim sw As StreamWriter = Nothing


        ' GetFullPath resolves the relative folder against the process's current directory, not
        ' the executable's location. The folder is created if it does not exist.
        Dim defolder As String = System.IO.Path.GetFullPath(".\dataSR33\")
        Dim destFolder As String = defolder
        If System.IO.Directory.Exists(destFolder) = False Then
            MessageBox.Show("フォルダー[" & destFolder & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(defolder)

        End If

        ' The file name is the text of ComboBox37, joined directly to the folder path.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
        Else
            Try
                ' Opens with append False, so an existing file is overwritten. The thirty codes
                ' are written in slot order, each followed by a comma, with no line break, e.g.
                ' "C1,C1,…,A7,".
                sw = New StreamWriter(defolder & ComboBox37.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))
                sw.Write(ComboBox1.Text + ",")
                sw.Write(ComboBox2.Text + ",")
                sw.Write(ComboBox3.Text + ",")
                sw.Write(ComboBox4.Text + ",")
                sw.Write(ComboBox5.Text + ",")
                sw.Write(ComboBox6.Text + ",")
                sw.Write(ComboBox7.Text + ",")
                sw.Write(ComboBox8.Text + ",")
                sw.Write(ComboBox9.Text + ",")
                sw.Write(ComboBox10.Text + ",")
                sw.Write(ComboBox11.Text + ",")
                sw.Write(ComboBox12.Text + ",")
                sw.Write(ComboBox13.Text + ",")
                sw.Write(ComboBox14.Text + ",")
                sw.Write(ComboBox15.Text + ",")
                sw.Write(ComboBox16.Text + ",")
                sw.Write(ComboBox17.Text + ",")
                sw.Write(ComboBox18.Text + ",")
                sw.Write(ComboBox19.Text + ",")
                sw.Write(ComboBox20.Text + ",")
                sw.Write(ComboBox21.Text + ",")
                sw.Write(ComboBox22.Text + ",")
                sw.Write(ComboBox23.Text + ",")
                sw.Write(ComboBox24.Text + ",")
                sw.Write(ComboBox25.Text + ",")
                sw.Write(ComboBox26.Text + ",")
                sw.Write(ComboBox27.Text + ",")
                sw.Write(ComboBox28.Text + ",")
                sw.Write(ComboBox29.Text + ",")
                sw.Write(ComboBox30.Text + ",")
            Catch er As Exception
                MessageBox.Show(er.Message, "保存できませんでした。")
            Finally

                ' The Finally block closes the writer whether or not a write failed; if the
                ' constructor itself failed, sw is still Nothing.
                If sw IsNot Nothing Then
                    sw.Close()
                    sw.Dispose()
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Loads a file written by Button8 back into the thirty slot boxes.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        '読込
        Dim sr As StreamReader = Nothing
        Dim defolder As String = System.IO.Path.GetFullPath(".\dataSR33\")
        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
        Else
            defolder = defolder + ComboBox38.Text
            Try
                sr = New StreamReader(defolder, System.Text.Encoding.GetEncoding("shift_jis"))
                ' Only the first line is read. An empty file makes ReadLine return Nothing, and
                ' the Split below then throws into the Catch.
                Dim line As String = sr.ReadLine()                      'CSVファイルの読み込み
                ' Button8's format splits into 31 entries, the last one empty after the trailing
                ' comma, and indices 0 to 29 fill slots 1 to 30. A line with fewer fields throws
                ' IndexOutOfRange after the earlier boxes have already been set.
                Dim stCsv As String() = line.Split(","c)                '読み込んだ1行をカンマ毎に分けて配列に格納する
                ComboBox1.Text = stCsv(0)
                ComboBox2.Text = stCsv(1)
                ComboBox3.Text = stCsv(2)
                ComboBox4.Text = stCsv(3)
                ComboBox5.Text = stCsv(4)
                ComboBox6.Text = stCsv(5)
                ComboBox7.Text = stCsv(6)
                ComboBox8.Text = stCsv(7)
                ComboBox9.Text = stCsv(8)
                ComboBox10.Text = stCsv(9)
                ComboBox11.Text = stCsv(10)
                ComboBox12.Text = stCsv(11)
                ComboBox13.Text = stCsv(12)
                ComboBox14.Text = stCsv(13)
                ComboBox15.Text = stCsv(14)
                ComboBox16.Text = stCsv(15)
                ComboBox17.Text = stCsv(16)
                ComboBox18.Text = stCsv(17)
                ComboBox19.Text = stCsv(18)
                ComboBox20.Text = stCsv(19)
                ComboBox21.Text = stCsv(20)
                ComboBox22.Text = stCsv(21)
                ComboBox23.Text = stCsv(22)
                ComboBox24.Text = stCsv(23)
                ComboBox25.Text = stCsv(24)
                ComboBox26.Text = stCsv(25)
                ComboBox27.Text = stCsv(26)
                ComboBox28.Text = stCsv(27)
                ComboBox29.Text = stCsv(28)
                ComboBox30.Text = stCsv(29)

            Catch er As Exception
                MessageBox.Show(er.Message, "呼込できませんでした。")
            Finally
                If sr IsNot Nothing Then
                    sr.Close()
                    sr.Dispose()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Every mouse move over ComboBox37 rebuilds both the save list (ComboBox37) and the load list
    ''' (ComboBox38) with the bare names of all files in the data folder. Button8 and Button9 join
    ''' those names back to the same folder.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        'フォルダー内のファイルー一覧
        Dim StCsv As String                                             'Split関数での行
        Dim sr As StreamReader = Nothing                                'StramReaderの初期化
        Dim defolder As String = System.IO.Path.GetFullPath(".\dataSR33\")  'データーファイル格納場所を設定 
        Dim destFolder As String = defolder                             '""

        If System.IO.Directory.Exists(destFolder) = False Then          'データーファイル格納場所が存在しないとき
            MessageBox.Show("フォルダー[" & destFolder & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(defolder)
        End If
        ComboBox37.Items.Clear()                                    'コンポボックスの内容を一応クリアする
        ComboBox38.Items.Clear()                                    'コンポボックスの内容を一応クリアする

        ' The folder is listed twice, once per box, so both boxes end up with the same names in
        ' the same order.
        Dim arrFiles As String() = System.IO.Directory.GetFiles(defolder)
        For Each stFile As String In arrFiles
            ComboBox37.Items.Add(System.IO.Path.GetFileName(stFile))
        Next
        Dim files As String() = System.IO.Directory.GetFiles(defolder)
        For Each read_file As String In files
            ComboBox38.Items.Add(System.IO.Path.GetFileName(read_file))
        Next
    End Sub

    ''' <summary>
    ''' Same refresh as ComboBox37_MouseMove, triggered by moving over the load box.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        'フォルダー内のファイルー一覧
        Dim StCsv As String                                             'Split関数での行
        Dim sr As StreamReader = Nothing                                'StramReaderの初期化
        Dim defolder As String = System.IO.Path.GetFullPath(".\dataSR33\")  'データーファイル格納場所を設定 
        Dim destFolder As String = defolder                             '""

        If System.IO.Directory.Exists(destFolder) = False Then          'データーファイル格納場所が存在しないとき
            MessageBox.Show("フォルダー[" & destFolder & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(defolder)
        End If
        ComboBox37.Items.Clear()                                    'コンポボックスの内容を一応クリアする
        ComboBox38.Items.Clear()                                    'コンポボックスの内容を一応クリアする

        Dim arrFiles As String() = System.IO.Directory.GetFiles(defolder)
        For Each stFile As String In arrFiles
            ComboBox37.Items.Add(System.IO.Path.GetFileName(stFile))
        Next
        Dim files As String() = System.IO.Directory.GetFiles(defolder)
        For Each read_file As String In files
            ComboBox38.Items.Add(System.IO.Path.GetFileName(read_file))
        Next
    End Sub

    ''' <summary>
    ''' Clears and fills all thirty slot boxes and all six group boxes with the same twenty-one
    ''' codes. These are exactly the codes kensaku recognises, listed C, then B, then A.
    ''' </summary>
    Private Sub Form35_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox7.Items.Clear()
        ComboBox8.Items.Clear()
        ComboBox9.Items.Clear()
        ComboBox10.Items.Clear()
        ComboBox11.Items.Clear()
        ComboBox12.Items.Clear()
        ComboBox13.Items.Clear()
        ComboBox14.Items.Clear()
        ComboBox15.Items.Clear()
        ComboBox16.Items.Clear()
        ComboBox17.Items.Clear()
        ComboBox18.Items.Clear()
        ComboBox19.Items.Clear()
        ComboBox20.Items.Clear()
        ComboBox21.Items.Clear()
        ComboBox22.Items.Clear()
        ComboBox23.Items.Clear()
        ComboBox24.Items.Clear()
        ComboBox25.Items.Clear()
        ComboBox26.Items.Clear()
        ComboBox27.Items.Clear()
        ComboBox28.Items.Clear()
        ComboBox29.Items.Clear()
        ComboBox30.Items.Clear()
        ComboBox31.Items.Clear()
        ComboBox32.Items.Clear()
        ComboBox33.Items.Clear()
        ComboBox34.Items.Clear()
        ComboBox35.Items.Clear()
        ComboBox36.Items.Clear()

        Dim mon() As String = {"C1", "C2", "C3", "C4", "C5", "C6", "C7", "B1", "B2", "B3", "B4", "B5", "B6", "B7", "A1", "A2", "A3", "A4", "A5", "A6", "A7"}

        ComboBox1.Items.AddRange(mon)
        ComboBox2.Items.AddRange(mon)
        ComboBox3.Items.AddRange(mon)
        ComboBox4.Items.AddRange(mon)
        ComboBox5.Items.AddRange(mon)
        ComboBox6.Items.AddRange(mon)
        ComboBox7.Items.AddRange(mon)
        ComboBox8.Items.AddRange(mon)
        ComboBox9.Items.AddRange(mon)
        ComboBox10.Items.AddRange(mon)
        ComboBox11.Items.AddRange(mon)
        ComboBox12.Items.AddRange(mon)
        ComboBox13.Items.AddRange(mon)
        ComboBox14.Items.AddRange(mon)
        ComboBox15.Items.AddRange(mon)
        ComboBox16.Items.AddRange(mon)
        ComboBox17.Items.AddRange(mon)
        ComboBox18.Items.AddRange(mon)
        ComboBox19.Items.AddRange(mon)
        ComboBox20.Items.AddRange(mon)
        ComboBox21.Items.AddRange(mon)
        ComboBox22.Items.AddRange(mon)
        ComboBox23.Items.AddRange(mon)
        ComboBox24.Items.AddRange(mon)
        ComboBox25.Items.AddRange(mon)
        ComboBox26.Items.AddRange(mon)
        ComboBox27.Items.AddRange(mon)
        ComboBox28.Items.AddRange(mon)
        ComboBox29.Items.AddRange(mon)
        ComboBox30.Items.AddRange(mon)
        ComboBox31.Items.AddRange(mon)
        ComboBox32.Items.AddRange(mon)
        ComboBox33.Items.AddRange(mon)
        ComboBox34.Items.AddRange(mon)
        ComboBox35.Items.AddRange(mon)
        ComboBox36.Items.AddRange(mon)


    End Sub

End Class
