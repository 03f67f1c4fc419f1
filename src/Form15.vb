''' <summary>
''' Builds worksheets of up to thirty generated problems. Each of thirty combo boxes holds a code
''' from A1 to A7. mon1 turns each code into a problem and its answer through kensaku, which calls a
''' generator on Form11, and stores them in the public arrays mondai and monkotas before Button1
''' reopens Form16 and Form17. Six group selectors copy one code into five slots at a time, and the
''' thirty codes can be saved to and loaded from a comma-separated file in the dataSR11 folder.
''' gyou2 and gyou23 render a marked-up string onto the bitmaps behind g and g3, wrapping lines and
''' laying out fractions, roots, powers and brackets from marker characters, and mondai and monkotas
''' hold results only after mon1 has run.
''' </summary>
Public Class Form15

    ''' <summary>
    ''' A 1300 by 1935 bitmap with its Graphics gc created alongside it; both are public fields, so
    ''' they can be reached through the form instance.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' kotacan1 (600 by 600) and g4can1 (600 by 50) are public bitmaps, each paired with a private
    ''' Graphics (gc1, g4c1) that is created when the fields are initialized.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600)
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)

    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)

    ''' <summary>
    ''' img is the 1300 by 600 surface that gyou2 draws on through g. Each line wrap moves 40 px
    ''' down, so text that runs past the bottom edge is clipped rather than raising an error.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' img3 is the 300 by 600 surface that gyou23 draws on through g3. At 300 px wide, callers need
    ''' a su small enough for a wrap to come before the text leaves the bitmap; for example, su = 10
    ''' allows up to 270 px past xx.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    Dim fntcm As New Font("Times New Roman", 23)

    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' fnt draws ordinary characters, brackets, roots and fraction parts in both renderers; fntcc
    ''' (italic) is used for a to z and fntt for the small exponent digits. Changing any of these
    ''' sizes also means changing the fixed pixel advances those methods add to su1.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)

    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    ''' <summary>
    ''' pen1b, 1 px black, draws every fraction bar, root overline and arc in gyou2 and gyou23.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New System.Drawing.Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random()

    ''' <summary>
    ''' Counts bytes in Shift_JIS, where half-width characters take one byte and full-width ones
    ''' take two. The renderers compare this count with the character count to tell the two apart;
    ''' for example, "A" gives 1 and "あ" gives 2. The Shift_JIS encoding must be available to
    ''' GetEncoding.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter than iLength;
    ''' for "abcde" and 2 it returns "de". A negative iLength passes the test and makes Substring
    ''' throw, and a null stTarget throws on .Length.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter; for "abcde"
    ''' and 2 it returns "ab". A negative iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' mon1 fills mondai and monkotas at indexes 1 to 30 with each problem's text and its answer;
    ''' mon1 never touches index 0.
    ''' </summary>
    Public monkota(100), monkotas(100), mondai(120) As String
    Public monnum As Integer
    Public dai As String
    ''' <summary>
    ''' These are public fields of this form. kensaku reads Form11's own dai and kota, and its local
    ''' variable kota hides this field inside that function.
    ''' </summary>
    Public kota, dai1, dai2, zan1, zan2 As String
    Public za(100) As String
    Public kota1 As String
    Public kota2 As String
    Public kota11 As String
    Public kota22 As String
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        '改行する画像を生成
        Dim offimg As New Bitmap(50, 100)
        Dim offg As Graphics = Graphics.FromImage(offimg)

        Dim ux As Integer
        ' Vertical advance, in pixels, applied at each line wrap.
        Dim uy As Integer = 40
        ' Shifting by 12 px means fraction tops and raised exponents, drawn at yy - 12, land
        ' exactly on the y the caller passed.
        yy = 12 + yy
        ' su1 is the x offset in pixels from xx on the current line; su2 is the line's width in
        ' half-width units, growing by 1 for a single-byte character and by 2 for a double-byte
        ' one.
        Dim su1 As Integer = 0
        Dim su2 As Integer = 0
        Dim ka, ka1, ka2, ka3, ka5 As Integer
        Dim h1, h2, ga As String
        Dim l, l1, l2 As Integer
        '一文字ずつ取り出す
        For k As Integer = 1 To st.Length     '入力されたstの長さ（文字数）に応じて繰り返し
            ' Lowercase letters are drawn in italic, 4 px higher than plain text. m and w advance
            ' 22 px and the other letters 15 px.
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then 'a-zの場合
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + su1, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then 'a-zの文字間隔の調整
                    su1 = su1 + 22
                Else
                    su1 = su1 + 15
                End If
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + su1 + 3, yy)
                su1 = su1 + 12
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then   '（ の場合
                offg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                offg.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(offimg, xx + su1 + 5, yy - 12, 50, 200)
                su1 = su1 + 11   '2字分スペース空ける
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then    '）の場合
                offg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                offg.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(offimg, xx + su1 + 3, yy - 12, 50, 200)
                su1 = su1 + (14 - 5) + 3  '2字分スペース空ける
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                offg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                offg.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(offimg, xx + su1 + 5, yy - 12, 50, 200)
                su1 = su1 + 11   '2字分スペース空ける(基本14）
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                offg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                offg.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(offimg, xx + su1 + 3, yy - 12, 50, 200)
                su1 = su1 + (14 - 5) + 3  '2字分スペース空ける
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then  '√記号(& 記号)の場合
                st = st.Remove(0, 1) + "   "
                ' With the opening marker removed, the content starts at index 0, so ka is both
                ' the closing marker's position and the content length.
                ka = st.IndexOf("&")
                h1 = Microsoft.VisualBasic.Left(st, ka)
                l = 0
                ga = ""
                Do While l <= h1.Length + 1
                    ga = ga + " "
                    l = l + 1
                Loop
                ' Drops the content but leaves the closing marker at the front; the Remove(0, 1)
                ' at the end of this iteration deletes it.
                st = st.Remove(0, ka) + ga
                g.DrawString("√", fnt, Brushes.Black, xx + su1 + 3, yy)
                g.DrawString(h1, fnt, Brushes.Black, xx + su1 + 3 + 19, yy)
                su1 = su1 + h1.Length * 16 + 24
                su2 = su2 + h1.Length + 1
                g.DrawLine(pen1b, xx + su1 - h1.Length * 16, yy + 1, xx + su1, yy + 1)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                ka = st.IndexOf("@")
                h1 = Microsoft.VisualBasic.Left(st, ka)
                l = 0
                ga = ""
                Do While l <= h1.Length + 1
                    ga = ga + " "
                    l = l + 1
                Loop
                st = st.Remove(0, ka) + ga
                g.DrawString(h1, fnt, Brushes.Black, xx + su1 + 3, yy)
                su1 = su1 + h1.Length * 16
                su2 = su2 + h1.Length
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                ka = st.IndexOf("¢")
                h1 = Microsoft.VisualBasic.Left(st, ka)
                l = 0
                ga = ""
                Do While l <= h1.Length + 1
                    ga = ga + " "
                    l = l + 1
                Loop
                st = st.Remove(0, ka) + ga
                g.DrawString(h1, fnt, Brushes.Black, xx + su1 + 3, yy)
                su1 = su1 + h1.Length * 16
                su2 = su2 + h1.Length
                g.DrawArc(pen1b, xx + su1 - h1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then  '±符号の場合
                g.DrawString("+", fnt, Brushes.Black, xx + su1 + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + su1 + 3, yy + 8)
                su1 = su1 + 17
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then   '2乗の場合
                g.DrawString("2", fntt, Brushes.Black, xx + su1 + 3, yy)
                su1 = su1 + 12
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then   '2乗の場合
                g.DrawString("2", fntt, Brushes.Black, xx + su1 + 3, yy - 12)
                su1 = su1 + 12
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then   '3乗の場合
                g.DrawString("3", fntt, Brushes.Black, xx + su1 + 3, yy - 12)
                su1 = su1 + 12
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then  '分数の場合
                st = st.Remove(0, 1) + "  "  'シャープ分を前に取り出して空白をつける
                ka = st.IndexOf("/")
                h1 = Microsoft.VisualBasic.Left(st, ka)
                st = st.Remove(0, ka + 1) + "                   　  " 'h1分を前に取り出す
                ka = st.IndexOf("#")
                h2 = Microsoft.VisualBasic.Left(st, ka)
                st = st.Remove(0, ka) + "                    　 " 'h2分を取り出す
                su1 = su1 + 2
                ' A top of "0" collapses the fraction to a plain 0, and a bottom of "1" prints the
                ' top inline at 15 px per character; neither case draws a bar.
                If h1 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + su1, yy)
                    su1 = su1 + 15
                    su2 = su2 + 1
                ElseIf h2 = "1" Then
                    g.DrawString(h1, fnt, Brushes.Black, xx + su1, yy)
                    su1 = su1 + h1.Length * 15
                    su2 = su2 + h1.ToString.Length       'h1分を印字
                ElseIf h1.ToString.Length < h2.ToString.Length Then   'h2の方が文字数が多い場合
                    ka = (h2.ToString.Length - h1.ToString.Length) * 7
                    ka1 = xx + su1 + 5    'ka:差分　ka1:h1スタートエリア
                    ka2 = 0
                    ka3 = 0
                    ka5 = 0
                    l1 = 0     'l1、l2:分母√記号の幅
                    l2 = 0
                    For j As Integer = 0 To h1.Length - 1
                        ' A root sign in the top advances ka1 by 17 instead of 14 and sets ka2 to
                        ' 6; l1 records where the text after the sign begins.
                        If h1.Substring(j, 1) = "√" Then     '分母に√がある場合、ガイドラインの設定
                            g.DrawString("√", fnt, Brushes.Black, ka1 + ka, yy - 12)
                            l1 = ka1 + 15 + 5
                            ka1 = ka1 + 15 + 2   '√の幅にしたい
                            ka2 = 6
                            l2 = 2
                        ElseIf h1.Substring(j, 1) = "Æ" Then '±の場合  ±を上下に記載
                            g.DrawString("+", fnt, Brushes.Black, ka1 + ka, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, ka1 + ka, yy - 4)
                            ka1 = ka1 + 14
                        ElseIf h1.Substring(j, 1) = "^" Then  'h1の値が２乗の場合 ２を作図し、^を取り去る
                            g.DrawString("2", fntt, Brushes.Black, ka1 + ka + 4, yy - 12)
                            ka1 = ka1 + 10
                        ElseIf h1.Substring(j, 1) >= "a" And h1.Substring(j, 1) <= "z" Then
                            g.DrawString(h1.Substring(j, 1), fntcc, Brushes.Black, ka1 + ka, yy - 12 - 5 + 2)
                            ka1 = ka1 + 14
                        Else
                            g.DrawString(h1.Substring(j, 1), fnt, Brushes.Black, ka1 + ka, yy - 12)
                            ka1 = ka1 + 14
                        End If
                        If ka2 = 6 Then
                            If h1.Substring(j, 1) = "+" Or h1.Substring(j, 1) = "-" Then
                                ka3 = ka1 + 5 - 14
                            End If
                        End If
                    Next
                    ' The bottom is drawn unshifted from xx + su1 + 5, at 15 px per character.
                    For j As Integer = 0 To h2.Length - 1      'h2の文字数分印字
                        If h2.Substring(j, 1) >= "a" And h2.Substring(j, 1) <= "z" Then
                            g.DrawString(h2.Substring(j, 1), fntcc, Brushes.Black, xx + su1 + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                        Else
                            g.DrawString(h2.Substring(j, 1), fnt, Brushes.Black, xx + su1 + 5 + 15 * j, 23 + yy - 12)
                        End If
                    Next
                    ka = h2.ToString.Length * 13 + 5
                    g.DrawLine(pen1b, xx + su1 + 5, 25 + yy - 12, xx + su1 + ka + 8 + 5, 25 + yy - 12)
                    su1 = su1 + ka + 7 + 5
                    ' The whole fraction counts toward the wrap limit as its longer part plus one
                    ' half-width unit.
                    su2 = su2 + h2.ToString.Length + 1
                Else     'h1の方が文字数が多い場合
                    ' When the top is at least as long, the bottom shifts right by 7 px per
                    ' character of difference, plus l2. Example: in #12/3#, "3" moves 7 px right.
                    ka = (h1.ToString.Length - h2.ToString.Length) * 7  'ka:差分
                    ka1 = xx + su1 + 5    'ka1:h1スタートエリア
                    ka2 = 0
                    ka3 = 0
                    ka5 = 0
                    l1 = 0     'l1、l2:分母√記号の幅
                    l2 = 0
                    For j As Integer = 0 To h1.Length - 1
                        ' Draws the root sign and sets l1 to 3 px past where the next character
                        ' will start, which is where the overline begins. ka2 = 6 lengthens the
                        ' bar, and l2 = 2 nudges the bottom right.
                        If h1.Substring(j, 1) = "√" Then    '分母に√がある場合、ガイドラインの設定
                            g.DrawString("√", fnt, Brushes.Black, ka1, yy - 12)
                            l1 = ka1 + 15 + 5
                            ka1 = ka1 + 15 + 2   '√の幅にしたい
                            ka2 = 6
                            l2 = 2
                        ElseIf h1.Substring(j, 1) = "Æ" Then 'h1の値が±の場合  ±を上下に記載
                            g.DrawString("+", fnt, Brushes.Black, ka1, yy - 14)
                            g.DrawString("-", fnt, Brushes.Black, ka1, yy - 4)
                            ka1 = ka1 + 14
                        ElseIf h1.Substring(j, 1) = "^" Then  'h1の値が２乗の場合 ２を作図し、^を取り去る
                            g.DrawString("2", fntt, Brushes.Black, ka1 + 4, yy - 12)
                            ka1 = ka1 + 10
                        ElseIf h1.Substring(j, 1) >= "a" And h1.Substring(j, 1) <= "z" Then
                            g.DrawString(h1.Substring(j, 1), fntcc, Brushes.Black, ka1, yy - 12 - 5 + 2)
                            ka1 = ka1 + 14
                        Else
                            g.DrawString(h1.Substring(j, 1), fnt, Brushes.Black, ka1, yy - 12)
                            ka1 = ka1 + 14
                        End If
                        ' After a root sign, each + or - records in ka3 the position 5 px past the
                        ' character before it. A later + or - overwrites this, so ka3 ends at the
                        ' last one.
                        If ka2 = 6 Then
                            If h1.Substring(j, 1) = "+" Or h1.Substring(j, 1) = "-" Then
                                ka3 = ka1 + 5 - 14
                            End If
                        End If
                    Next
                    ' Draws the root overline at yy - 11 from l1 to ka3 when a + or - followed the
                    ' sign, otherwise to 5 px past the end of the top. Example: in #√3+1/2#, with
                    ' a = xx + su1 + 5, l1 = a + 20, "3" sits at a + 17 and "+" at a + 31, so ka3
                    ' = a + 36 and the line covers only "3"; it would otherwise run to a + 64.
                    If ka2 = 6 Then
                        ka5 = ka1 + 5
                        If ka5 > ka3 And ka3 > 0 Then
                            g.DrawLine(pen1b, l1, yy - 11, ka3, yy - 11)
                        Else
                            g.DrawLine(pen1b, l1, yy - 11, ka5, yy - 11)
                        End If
                    End If
                    For j As Integer = 0 To h2.Length - 1    'h2の値を取り出し書き込み
                        If h2.Substring(j, 1) >= "a" And h2.Substring(j, 1) <= "z" Then      '頭文字がa～zの場合
                            g.DrawString(h2.Substring(j, 1), fntcc, Brushes.Black, xx + su1 + 5 + ka + l2 + 15 * j, 23 + yy - 12 - 5 + 2)
                        Else
                            g.DrawString(h2.Substring(j, 1), fnt, Brushes.Black, xx + su1 + 5 + ka + l2 + 15 * j, 23 + yy - 12)
                        End If
                    Next
                    ' The bar is h1.Length * 14 + 7 + ka2 px long, and su1 advances 5 px more than
                    ' that. For #12/3# the bar is 35 px and su1 advances by 40, plus the earlier
                    ' 2.
                    ka = h1.ToString.Length * 14 + 5
                    g.DrawLine(pen1b, xx + su1 + 5, 25 + yy - 12, xx + su1 + ka + 7 + ka2, 25 + yy - 12)
                    su1 = su1 + ka + 7 + 5 + ka2 - 5
                    su2 = su2 + h1.ToString.Length + 1
                End If
            Else
                ' Any other character is drawn as is. A single-byte one advances 14 px and one
                ' unit; a double-byte one advances 28 px and two units.
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + su1, yy)
                If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then '上記以外の記号等の場合
                    su1 = su1 + 14
                    su2 = su2 + 1
                Else
                    ' The degree sign is double-byte in Shift_JIS but narrow, so it advances only
                    ' 12 px while still counting as two units.
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        su1 = su1 + 12
                    Else
                        su1 = su1 + 14 * 2
                    End If
                    su2 = su2 + 1 * 2
                End If
            End If
            ' Example: with su = 10, a line breaks after 20 half-width units, such as ten
            ' full-width characters, or once su1 passes 270 px. The test runs only after each
            ' whole token, so a long @ run or fraction can end past that limit.
            If su2 >= su * 2 Or su1 > 27 * su Then   '行の幅を設定
                ' Mid(st, 2, 1) is the next character, because the current one is still at the
                ' front. A full stop or comma that would open the new line is drawn at the end of
                ' this line instead. Appending a space and removing one character, together with
                ' the Remove at the end of the iteration, drops both characters while keeping st
                ' long enough.
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then    '行の先頭に「。」が来る時は前の行の末尾に書く
                    g.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fnt, Brushes.Black, xx + su1, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                ux = su1
                su2 = 0
                yy = yy + uy
                ' su1 returns to 0, so every wrapped line starts again at xx.
                su1 = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' The scratch image and its Graphics are released once the whole string is drawn.
        offg.Dispose()
        offimg.Dispose()
    End Sub
    ''' <summary>
    ''' Follows the same markers, spacing and wrap test as gyou2 but draws onto img3 through g3. Any
    ''' spacing change made in one method has to be repeated in the other for their outputs to
    ''' match.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        '改行する画像を生成
        Dim offimg As New Bitmap(50, 100)
        Dim offg As Graphics = Graphics.FromImage(offimg)

        Dim ux As Integer
        Dim uy As Integer = 40
        yy = 12 + yy
        Dim su1 As Integer = 0
        Dim su2 As Integer = 0
        Dim ka, ka1, ka2, ka3, ka5 As Integer
        Dim h1, h2, ga As String
        Dim l, l1, l2 As Integer
        '一文字ずつ取り出す
        For k As Integer = 1 To st.Length     '入力されたstの長さ（文字数）に応じて繰り返し
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then 'a-zの場合
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + su1, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then 'a-zの文字間隔の調整
                    su1 = su1 + 22
                Else
                    su1 = su1 + 15
                End If
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + su1 + 3, yy)
                su1 = su1 + 12
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then   '（ の場合
                offg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                offg.DrawString("(", fnt, Brushes.Black, -7, 0)
                ' As in gyou2, the bracket is drawn once at normal size and pasted at double
                ' height.
                g3.DrawImage(offimg, xx + su1 + 5, yy - 12, 50, 200)
                su1 = su1 + 11   '2字分スペース空ける
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then    '）の場合
                offg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                offg.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(offimg, xx + su1 + 3, yy - 12, 50, 200)
                su1 = su1 + (14 - 5) + 3  '2字分スペース空ける
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then
                offg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                offg.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(offimg, xx + su1 + 5, yy - 12, 50, 200)
                su1 = su1 + 11   '2字分スペース空ける(基本14）
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then
                offg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                offg.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(offimg, xx + su1 + 3, yy - 12, 50, 200)
                su1 = su1 + (14 - 5) + 3  '2字分スペース空ける
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then  '√記号(& 記号)の場合
                ' Text between a pair of & goes under the root sign, and the closing marker is
                ' dropped by the Remove at the end of the iteration.
                st = st.Remove(0, 1) + "   "
                ka = st.IndexOf("&")
                h1 = Microsoft.VisualBasic.Left(st, ka)
                l = 0
                ga = ""
                Do While l <= h1.Length + 1
                    ga = ga + " "
                    l = l + 1
                Loop
                st = st.Remove(0, ka) + ga
                g3.DrawString("√", fnt, Brushes.Black, xx + su1 + 3, yy)
                g3.DrawString(h1, fnt, Brushes.Black, xx + su1 + 3 + 19, yy)
                su1 = su1 + h1.Length * 16 + 24
                su2 = su2 + h1.Length + 1
                g3.DrawLine(pen1b, xx + su1 - h1.Length * 16, yy + 1, xx + su1, yy + 1)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                ka = st.IndexOf("@")
                h1 = Microsoft.VisualBasic.Left(st, ka)
                l = 0
                ga = ""
                Do While l <= h1.Length + 1
                    ga = ga + " "
                    l = l + 1
                Loop
                st = st.Remove(0, ka) + ga
                g3.DrawString(h1, fnt, Brushes.Black, xx + su1 + 3, yy)
                su1 = su1 + h1.Length * 16
                su2 = su2 + h1.Length
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                ka = st.IndexOf("¢")
                h1 = Microsoft.VisualBasic.Left(st, ka)
                l = 0
                ga = ""
                Do While l <= h1.Length + 1
                    ga = ga + " "
                    l = l + 1
                Loop
                st = st.Remove(0, ka) + ga
                g3.DrawString(h1, fnt, Brushes.Black, xx + su1 + 3, yy)
                su1 = su1 + h1.Length * 16
                su2 = su2 + h1.Length
                g3.DrawArc(pen1b, xx + su1 - h1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then  '±符号の場合
                g3.DrawString("+", fnt, Brushes.Black, xx + su1 + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + su1 + 3, yy + 8)
                su1 = su1 + 17
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then   '2乗の場合
                g3.DrawString("2", fntt, Brushes.Black, xx + su1 + 3, yy)
                su1 = su1 + 12
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then   '2乗の場合
                g3.DrawString("2", fntt, Brushes.Black, xx + su1 + 3, yy - 12)
                su1 = su1 + 12
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then   '3乗の場合
                g3.DrawString("3", fntt, Brushes.Black, xx + su1 + 3, yy - 12)
                su1 = su1 + 12
                su2 = su2 + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then  '分数の場合
                ' Fractions take the #top/bottom# form; the top is drawn at yy - 12 and the bottom
                ' 23 px lower.
                st = st.Remove(0, 1) + "  "  'シャープ分を前に取り出して空白をつける
                ka = st.IndexOf("/")
                h1 = Microsoft.VisualBasic.Left(st, ka)
                st = st.Remove(0, ka + 1) + "                   　  " 'h1分を前に取り出す
                ka = st.IndexOf("#")
                h2 = Microsoft.VisualBasic.Left(st, ka)
                st = st.Remove(0, ka) + "                    　 " 'h2分を取り出す
                su1 = su1 + 2
                If h1 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + su1, yy)
                    su1 = su1 + 15
                    su2 = su2 + 1
                ElseIf h2 = "1" Then
                    g3.DrawString(h1, fnt, Brushes.Black, xx + su1, yy)
                    su1 = su1 + h1.Length * 15
                    su2 = su2 + h1.ToString.Length       'h1分を印字
                ElseIf h1.ToString.Length < h2.ToString.Length Then   'h2の方が文字数が多い場合
                    ka = (h2.ToString.Length - h1.ToString.Length) * 7
                    ka1 = xx + su1 + 5    'ka:差分　ka1:h1スタートエリア
                    ka2 = 0
                    ka3 = 0
                    ka5 = 0
                    l1 = 0     'l1、l2:分母√記号の幅
                    l2 = 0
                    For j As Integer = 0 To h1.Length - 1
                        If h1.Substring(j, 1) = "√" Then     '分母に√がある場合、ガイドラインの設定
                            g3.DrawString("√", fnt, Brushes.Black, ka1 + ka, yy - 12)
                            l1 = ka1 + 15 + 5
                            ka1 = ka1 + 15 + 2   '√の幅にしたい
                            ka2 = 6
                            l2 = 2
                        ElseIf h1.Substring(j, 1) = "Æ" Then '±の場合  ±を上下に記載
                            g3.DrawString("+", fnt, Brushes.Black, ka1 + ka, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, ka1 + ka, yy - 4)
                            ka1 = ka1 + 14
                        ElseIf h1.Substring(j, 1) = "^" Then  'h1の値が２乗の場合 ２を作図し、^を取り去る
                            g3.DrawString("2", fntt, Brushes.Black, ka1 + ka + 4, yy - 12)
                            ka1 = ka1 + 10
                        ElseIf h1.Substring(j, 1) >= "a" And h1.Substring(j, 1) <= "z" Then
                            g3.DrawString(h1.Substring(j, 1), fntcc, Brushes.Black, ka1 + ka, yy - 12 - 5 + 2)
                            ka1 = ka1 + 14
                        Else
                            g3.DrawString(h1.Substring(j, 1), fnt, Brushes.Black, ka1 + ka, yy - 12)
                            ka1 = ka1 + 14
                        End If
                        If ka2 = 6 Then
                            If h1.Substring(j, 1) = "+" Or h1.Substring(j, 1) = "-" Then
                                ka3 = ka1 + 5 - 14
                            End If
                        End If
                    Next
                    For j As Integer = 0 To h2.Length - 1      'h2の文字数分印字
                        If h2.Substring(j, 1) >= "a" And h2.Substring(j, 1) <= "z" Then
                            g3.DrawString(h2.Substring(j, 1), fntcc, Brushes.Black, xx + su1 + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(h2.Substring(j, 1), fnt, Brushes.Black, xx + su1 + 5 + 15 * j, 23 + yy - 12)
                        End If
                    Next
                    ka = h2.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + su1 + 5, 25 + yy - 12, xx + su1 + ka + 8 + 5, 25 + yy - 12)
                    su1 = su1 + ka + 7 + 5
                    su2 = su2 + h2.ToString.Length + 1
                Else     'h1の方が文字数が多い場合
                    ka = (h1.ToString.Length - h2.ToString.Length) * 7  'ka:差分
                    ka1 = xx + su1 + 5    'ka1:h1スタートエリア
                    ka2 = 0
                    ka3 = 0
                    ka5 = 0
                    l1 = 0     'l1、l2:分母√記号の幅
                    l2 = 0
                    For j As Integer = 0 To h1.Length - 1
                        If h1.Substring(j, 1) = "√" Then    '分母に√がある場合、ガイドラインの設定
                            g3.DrawString("√", fnt, Brushes.Black, ka1, yy - 12)
                            l1 = ka1 + 15 + 5
                            ka1 = ka1 + 15 + 2   '√の幅にしたい
                            ka2 = 6
                            l2 = 2
                        ElseIf h1.Substring(j, 1) = "Æ" Then 'h1の値が±の場合  ±を上下に記載
                            g3.DrawString("+", fnt, Brushes.Black, ka1, yy - 14)
                            g3.DrawString("-", fnt, Brushes.Black, ka1, yy - 4)
                            ka1 = ka1 + 14
                        ElseIf h1.Substring(j, 1) = "^" Then  'h1の値が２乗の場合 ２を作図し、^を取り去る
                            g3.DrawString("2", fntt, Brushes.Black, ka1 + 4, yy - 12)
                            ka1 = ka1 + 10
                        ElseIf h1.Substring(j, 1) >= "a" And h1.Substring(j, 1) <= "z" Then
                            g3.DrawString(h1.Substring(j, 1), fntcc, Brushes.Black, ka1, yy - 12 - 5 + 2)
                            ka1 = ka1 + 14
                        Else
                            g3.DrawString(h1.Substring(j, 1), fnt, Brushes.Black, ka1, yy - 12)
                            ka1 = ka1 + 14
                        End If
                        If ka2 = 6 Then
                            If h1.Substring(j, 1) = "+" Or h1.Substring(j, 1) = "-" Then
                                ka3 = ka1 + 5 - 14
                            End If
                        End If
                    Next
                    If ka2 = 6 Then
                        ka5 = ka1 + 5
                        If ka5 > ka3 And ka3 > 0 Then
                            g3.DrawLine(pen1b, l1, yy - 11, ka3, yy - 11)
                        Else
                            g3.DrawLine(pen1b, l1, yy - 11, ka5, yy - 11)
                        End If
                    End If
                    For j As Integer = 0 To h2.Length - 1    'h2の値を取り出し書き込み
                        If h2.Substring(j, 1) >= "a" And h2.Substring(j, 1) <= "z" Then      '頭文字がa～zの場合
                            g3.DrawString(h2.Substring(j, 1), fntcc, Brushes.Black, xx + su1 + 5 + ka + l2 + 15 * j, 23 + yy - 12 - 5 + 2)
                        Else
                            g3.DrawString(h2.Substring(j, 1), fnt, Brushes.Black, xx + su1 + 5 + ka + l2 + 15 * j, 23 + yy - 12)
                        End If
                    Next
                    ka = h1.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + su1 + 5, 25 + yy - 12, xx + su1 + ka + 7 + ka2, 25 + yy - 12)
                    su1 = su1 + ka + 7 + 5 + ka2 - 5
                    su2 = su2 + h1.ToString.Length + 1
                End If
            Else
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + su1, yy)
                If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then '上記以外の記号等の場合
                    su1 = su1 + 14
                    su2 = su2 + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        su1 = su1 + 12
                    Else
                        su1 = su1 + 14 * 2
                    End If
                    su2 = su2 + 1 * 2
                End If
            End If
            ' The same wrap limits apply here; on this 300 px bitmap, su = 10 keeps each line
            ' within about 270 px past xx.
            If su2 >= su * 2 Or su1 > 27 * su Then   '行の幅を設定
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then    '行の先頭に「。」が来る時は前の行の末尾に書く
                    g3.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fnt, Brushes.Black, xx + su1, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                ux = su1
                su2 = 0
                yy = yy + uy
                su1 = 0
            End If
            st = st.Remove(0, 1)
        Next
        offg.Dispose()
        offimg.Dispose()
    End Sub
    ''' <summary>
    ''' Slot k takes its code from ComboBox k, asks kensaku for a fresh problem, and stores the text
    ''' and the answer at index k of mondai and monkotas. The problem texts are cleared first, so
    ''' the duplicate test sees only problems made during this run. A blank or unknown code leaves
    ''' that slot's problem and answer empty.
    ''' </summary>
    Public Sub mon1()
        Dim uz1, uz2 As Integer
        Dim kensakuCode As String
        Dim idd1, idd2 As String
        Dim ff As Boolean
        Dim mon(2) As String
        kensakuCode = ""
        ' Fixed at 30 to match the thirty slot combo boxes.
        Dim monn As Integer = 30   '問題数
        For k As Integer = 1 To monn   '初期化
            mondai(k) = ""
        Next
        uz2 = 0
        For uz1 = 1 To monn    '問題数の繰り返し
            ' uz2 moves in step with uz1, so slot k is always stored at index k.
            uz2 = uz2 + 1
            Do
                idd2 = "" : idd1 = "" : ff = False
                ' Each pass of the Do loop calls kensaku, and so the generator, again, which lets
                ' a retry produce a different problem.
                Select Case uz1
                    Case 1
                        kensakuCode = ComboBox1.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 2
                        kensakuCode = ComboBox2.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 3
                        kensakuCode = ComboBox3.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 4
                        kensakuCode = ComboBox4.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 5
                        kensakuCode = ComboBox5.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 6
                        kensakuCode = ComboBox6.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 7
                        kensakuCode = ComboBox7.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 8
                        kensakuCode = ComboBox8.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 9
                        kensakuCode = ComboBox9.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 10
                        kensakuCode = ComboBox10.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 11
                        kensakuCode = ComboBox11.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 12
                        kensakuCode = ComboBox12.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 13
                        kensakuCode = ComboBox13.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 14
                        kensakuCode = ComboBox14.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 15
                        kensakuCode = ComboBox15.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 16
                        kensakuCode = ComboBox16.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 17
                        kensakuCode = ComboBox17.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 18
                        kensakuCode = ComboBox18.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 19
                        kensakuCode = ComboBox19.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 20
                        kensakuCode = ComboBox20.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 21
                        kensakuCode = ComboBox21.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 22
                        kensakuCode = ComboBox22.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 23
                        kensakuCode = ComboBox23.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 24
                        kensakuCode = ComboBox24.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 25
                        kensakuCode = ComboBox25.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 26
                        kensakuCode = ComboBox26.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 27
                        kensakuCode = ComboBox27.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 28
                        kensakuCode = ComboBox28.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 29
                        kensakuCode = ComboBox29.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                    Case 30
                        kensakuCode = ComboBox30.Text : mon = kensaku(kensakuCode) : idd1 = mon(0) : idd2 = mon(1)
                End Select
                ' A new problem is generated again until its text differs from every stored one.
                ' Slots not yet filled still hold the empty string from the reset above, so an
                ' empty problem, from a blank or unmatched code, is never treated as a
                ' duplicate. Only the problem text is compared, not
                ' the answer. A code must be able to give at least as many distinct problems as
                ' the slots that use it.
                For kk As Integer = 1 To monn - 1  '同じ問題があればループ
                    If idd1 <> "" And idd1 = mondai(kk) Then
                        ff = True
                    End If
                Next
            Loop While (ff = True)
            ' Stored only after the retry loop ends, so the slot being filled never takes part in
            ' its own duplicate test.
            mondai(uz2) = idd1
            monkotas(uz2) = idd2
        Next
    End Sub
    ''' <summary>
    ''' Maps a code from A1 to A7 to one Form11 generator method, then reads Form11.dai as the
    ''' problem text and Form11.kota as its answer right after the call. Any other code, including
    ''' an empty one, runs no generator and returns two empty strings. The array has three elements,
    ''' and index 2 is never set.
    ''' </summary>
    Public Function kensaku(ByVal st As String) As String()
        Dim mon(2) As String
        Dim cgo As String = ""
        Dim kota As String = ""
        Select Case st
            Case "A1"
                Form11.squroot11()
                cgo = Form11.dai : kota = Form11.kota
            Case "A2"
                Form11.squroot12()
                cgo = Form11.dai : kota = Form11.kota
            Case "A3"
                Form11.squroot13()
                cgo = Form11.dai : kota = Form11.kota
            Case "A4"
                Form11.squroot14()
                cgo = Form11.dai : kota = Form11.kota
            Case "A5"
                Form11.squroot15()
                cgo = Form11.dai : kota = Form11.kota
            Case "A6"
                Form11.squroot16()
                cgo = Form11.dai : kota = Form11.kota
            Case "A7"
                Form11.squroot17()
                cgo = Form11.dai : kota = Form11.kota
        End Select
        mon(0) = cgo
        mon(1) = kota
        Return mon
    End Function
    ''' <summary>
    ''' Fills the arrays first, then closes and reopens Form16 and Form17. For default form
    ''' instances, Close disposes a shown form, so the Show that follows creates a fresh instance
    ''' rather than only bringing the old one forward.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()
        Form16.Close()
        Form16.Show()
        Form17.Close()
        Form17.Show()
    End Sub

    ''' <summary>
    ''' Closing this form also closes Form16 and Form17.
    ''' </summary>
    Private Sub Form15_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form16.Close()
        Form17.Close()
    End Sub

    ''' <summary>
    ''' Copies the first group selector's code into slots 1 to 5; the next five buttons do the same
    ''' for slots 6 to 30 using ComboBox32 to ComboBox36.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click    '問題選択1
        ComboBox1.Text = ComboBox31.Text
        ComboBox2.Text = ComboBox31.Text
        ComboBox3.Text = ComboBox31.Text
        ComboBox4.Text = ComboBox31.Text
        ComboBox5.Text = ComboBox31.Text
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click    '問題選択2
        ComboBox6.Text = ComboBox32.Text
        ComboBox7.Text = ComboBox32.Text
        ComboBox8.Text = ComboBox32.Text
        ComboBox9.Text = ComboBox32.Text
        ComboBox10.Text = ComboBox32.Text
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click    '問題選択3
        ComboBox11.Text = ComboBox33.Text
        ComboBox12.Text = ComboBox33.Text
        ComboBox13.Text = ComboBox33.Text
        ComboBox14.Text = ComboBox33.Text
        ComboBox15.Text = ComboBox33.Text
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click    '問題選択4
        ComboBox16.Text = ComboBox34.Text
        ComboBox17.Text = ComboBox34.Text
        ComboBox18.Text = ComboBox34.Text
        ComboBox19.Text = ComboBox34.Text
        ComboBox20.Text = ComboBox34.Text
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click    '問題選択5
        ComboBox21.Text = ComboBox35.Text
        ComboBox22.Text = ComboBox35.Text
        ComboBox23.Text = ComboBox35.Text
        ComboBox24.Text = ComboBox35.Text
        ComboBox25.Text = ComboBox35.Text
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click    '問題選択6
        ComboBox26.Text = ComboBox36.Text
        ComboBox27.Text = ComboBox36.Text
        ComboBox28.Text = ComboBox36.Text
        ComboBox29.Text = ComboBox36.Text
        ComboBox30.Text = ComboBox36.Text
    End Sub

    ''' <summary>
    ''' Saves the thirty slot codes to dataSR11 under the current working directory as one Shift_JIS
    ''' line, replacing any file of that name. Each code is followed by a comma and no line break is
    ''' written, so A1 in every slot gives "A1,A1,...,A1," with a trailing comma.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim writer As System.IO.StreamWriter = Nothing

        ' GetFullPath resolves against the current directory, and the result ends with a
        ' backslash, so appending the file name gives a path inside the folder.
        Dim fullpath As String = System.IO.Path.GetFullPath(".\dataSR11\")
        Dim dirpath As String = fullpath

        If (Not System.IO.Directory.Exists(dirpath)) Then
            Dim ms As String = "フォルダー[" + dirpath + "]は存在しませんので，作成します。"
            MessageBox.Show(ms)
            System.IO.Directory.CreateDirectory(fullpath)
        End If
        ' The file name is checked only after the folder has been created.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
            Exit Sub
        End If
        Try
            '書き込むファイル
            writer = New System.IO.StreamWriter(fullpath + ComboBox37.Text, False,
          System.Text.Encoding.GetEncoding("shift_jis"))
            writer.Write(ComboBox1.Text + ",")
            writer.Write(ComboBox2.Text + ",")
            writer.Write(ComboBox3.Text + ",")
            writer.Write(ComboBox4.Text + ",")
            writer.Write(ComboBox5.Text + ",")
            writer.Write(ComboBox6.Text + ",")
            writer.Write(ComboBox7.Text + ",")
            writer.Write(ComboBox8.Text + ",")
            writer.Write(ComboBox9.Text + ",")
            writer.Write(ComboBox10.Text + ",")
            writer.Write(ComboBox11.Text + ",")
            writer.Write(ComboBox12.Text + ",")
            writer.Write(ComboBox13.Text + ",")
            writer.Write(ComboBox14.Text + ",")
            writer.Write(ComboBox15.Text + ",")
            writer.Write(ComboBox16.Text + ",")
            writer.Write(ComboBox17.Text + ",")
            writer.Write(ComboBox18.Text + ",")
            writer.Write(ComboBox19.Text + ",")
            writer.Write(ComboBox20.Text + ",")
            writer.Write(ComboBox21.Text + ",")
            writer.Write(ComboBox22.Text + ",")
            writer.Write(ComboBox23.Text + ",")
            writer.Write(ComboBox24.Text + ",")
            writer.Write(ComboBox25.Text + ",")
            writer.Write(ComboBox26.Text + ",")
            writer.Write(ComboBox27.Text + ",")
            writer.Write(ComboBox28.Text + ",")
            writer.Write(ComboBox29.Text + ",")
            writer.Write(ComboBox30.Text + ",")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "保存できませんでした。")
        Finally
            '後始末
            If Not (writer Is Nothing) Then
                writer.Close()
                writer.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first line of the chosen file and splits it on commas into slots 1 to 30 in order;
    ''' the trailing comma written by Button8 yields a 31st, empty field, which is ignored. Too few
    ''' fields throw IndexOutOfRangeException, and an empty file makes ReadLine return Nothing, so
    ''' Split throws. Both cases reach the Catch, and slots set before the failure keep their new
    ''' values.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim reader As System.IO.StreamReader = Nothing
        Dim fullpath As String = System.IO.Path.GetFullPath(".\dataSR11\")
        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
        Else
            fullpath = fullpath + ComboBox38.Text
            Try                        '読み込むファイル
                ' A missing folder or file throws here and is reported by the Catch below.
                reader = New System.IO.StreamReader(fullpath, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim datalist() = reader.ReadLine().Split(","c)
                ComboBox1.Text = datalist(0)
                ComboBox2.Text = datalist(1)
                ComboBox3.Text = datalist(2)
                ComboBox4.Text = datalist(3)
                ComboBox5.Text = datalist(4)
                ComboBox6.Text = datalist(5)
                ComboBox7.Text = datalist(6)
                ComboBox8.Text = datalist(7)
                ComboBox9.Text = datalist(8)
                ComboBox10.Text = datalist(9)
                ComboBox11.Text = datalist(10)
                ComboBox12.Text = datalist(11)
                ComboBox13.Text = datalist(12)
                ComboBox14.Text = datalist(13)
                ComboBox15.Text = datalist(14)
                ComboBox16.Text = datalist(15)
                ComboBox17.Text = datalist(16)
                ComboBox18.Text = datalist(17)
                ComboBox19.Text = datalist(18)
                ComboBox20.Text = datalist(19)
                ComboBox21.Text = datalist(20)
                ComboBox22.Text = datalist(21)
                ComboBox23.Text = datalist(22)
                ComboBox24.Text = datalist(23)
                ComboBox25.Text = datalist(24)
                ComboBox26.Text = datalist(25)
                ComboBox27.Text = datalist(26)
                ComboBox28.Text = datalist(27)
                ComboBox29.Text = datalist(28)
                ComboBox30.Text = datalist(29)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "呼込できませんでした。")
            Finally
                If Not (reader Is Nothing) Then
                    reader.Close()
                    reader.Dispose()               '後始末
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each mouse movement over the save box rebuilds both file-name lists from dataSR11, first
    ''' creating the folder, with a notice, if it is missing. Both boxes end up with the same names,
    ''' without directory paths.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim reader As System.IO.StreamReader = Nothing
        Dim fullpath As String = System.IO.Path.GetFullPath(".\dataSR11\")
        Dim dirpath As String = fullpath
        If (Not System.IO.Directory.Exists(dirpath)) Then
            Dim ms As String = "フォルダー[" + dirpath + "]は存在しませんので，作成します。"
            MessageBox.Show(ms)
            System.IO.Directory.CreateDirectory(fullpath)
        End If
        With ComboBox37
            .Items.Clear()
        End With

        With ComboBox38
            .Items.Clear()
        End With

        '指定されたパスのファイルのリストを取得する
        Dim fs As String() = IO.Directory.GetFiles(fullpath)
        For Each f As String In fs
            '各ファイル名をコンボボックスに追加
            ComboBox37.Items.Add(IO.Path.GetFileName(f))
        Next

        Dim ffs As String() = IO.Directory.GetFiles(fullpath)
        For Each ff As String In ffs
            '各ファイル名をコンボボックスに追加
            ComboBox38.Items.Add(IO.Path.GetFileName(ff))
        Next
    End Sub

    ''' <summary>
    ''' Does the same as the save box's handler, so whichever box the mouse crosses, both lists are
    ''' refreshed together.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim reader As System.IO.StreamReader = Nothing
        Dim fullpath As String = System.IO.Path.GetFullPath(".\dataSR11\")
        Dim dirpath As String = fullpath

        If (Not System.IO.Directory.Exists(dirpath)) Then
            Dim ms As String = "フォルダー[" + dirpath + "]は存在しませんので，作成します。"
            MessageBox.Show(ms)
            System.IO.Directory.CreateDirectory(fullpath)
        End If

        With ComboBox37
            .Items.Clear()
        End With

        With ComboBox38
            .Items.Clear()
        End With

        '指定されたパスのファイルのリストを取得する
        Dim ffs As String() = IO.Directory.GetFiles(fullpath)
        For Each ff As String In ffs        '各ファイル名をコンボボックスに追加
            ComboBox37.Items.Add(IO.Path.GetFileName(ff))
        Next

        Dim fs As String() = IO.Directory.GetFiles(fullpath)
        For Each f As String In fs        '各ファイル名をコンボボックスに追加
            ComboBox38.Items.Add(IO.Path.GetFileName(f))
        Next
    End Sub

    ''' <summary>
    ''' Clears the thirty slot boxes and the six group selectors and fills them with the codes A1 to
    ''' A7. The file-name boxes are filled only by their MouseMove handlers.
    ''' </summary>
    Private Sub Form15_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboBox1.Items.Clear()    'comboboxへの代入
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

        ' This list must stay in step with the Case labels in kensaku; a code listed here but
        ' missing there yields empty problems.
        Dim item As String() = {"A1", "A2", "A3", "A4", "A5", "A6", "A7"}
        ComboBox1.Items.AddRange(item)
        ComboBox2.Items.AddRange(item)
        ComboBox3.Items.AddRange(item)
        ComboBox4.Items.AddRange(item)
        ComboBox5.Items.AddRange(item)
        ComboBox6.Items.AddRange(item)
        ComboBox7.Items.AddRange(item)
        ComboBox8.Items.AddRange(item)
        ComboBox9.Items.AddRange(item)
        ComboBox10.Items.AddRange(item)
        ComboBox11.Items.AddRange(item)
        ComboBox12.Items.AddRange(item)
        ComboBox13.Items.AddRange(item)
        ComboBox14.Items.AddRange(item)
        ComboBox15.Items.AddRange(item)
        ComboBox16.Items.AddRange(item)
        ComboBox17.Items.AddRange(item)
        ComboBox18.Items.AddRange(item)
        ComboBox19.Items.AddRange(item)
        ComboBox20.Items.AddRange(item)
        ComboBox21.Items.AddRange(item)
        ComboBox22.Items.AddRange(item)
        ComboBox23.Items.AddRange(item)
        ComboBox24.Items.AddRange(item)
        ComboBox25.Items.AddRange(item)
        ComboBox26.Items.AddRange(item)
        ComboBox27.Items.AddRange(item)
        ComboBox28.Items.AddRange(item)
        ComboBox29.Items.AddRange(item)
        ComboBox30.Items.AddRange(item)
        ComboBox31.Items.AddRange(item)
        ComboBox32.Items.AddRange(item)
        ComboBox33.Items.AddRange(item)
        ComboBox34.Items.AddRange(item)
        ComboBox35.Items.AddRange(item)
        ComboBox36.Items.AddRange(item)
    End Sub

End Class
