' Lets the user set thirty combo boxes to codes A1 to F7. Button1 runs the routine each code
' selects on Form11, Form21, Form31, Form41, Form51 or Form61, copies that type's dai and kota
' texts into the public mondai and monkotas arrays, retries a slot whose dai text repeats an
' earlier one, and then reopens Form66 and Form67. Buttons 2 to 7 copy one selector into five
' slots, and Buttons 8 and 9 save and load the thirty codes as one comma-separated Shift_JIS line
' under dataSR66, while gyou2 and gyou23 render a marked-up string with line wrapping onto img and
' img3.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO

Public Class Form65
    ''' <summary>
    ''' Each bitmap here is paired with a Graphics made from it when the form is constructed.
    ''' Drawing through that Graphics changes the bitmap itself, and both objects last as long as
    ''' the form. canvas is 1300 by 1935 pixels and, like gc, is Public, so code outside this form
    ''' can reach it.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' kotacan1 (600 by 600) and g4can1 (600 by 50) follow the same pairing. Their Graphics objects
    ''' gc1 and g4c1 are private, so only the bitmaps are reachable from outside the form.
    ''' </summary>
    Public kotacan1 As New Bitmap(600, 600)
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' img is the surface gyou2 draws on through g. At 1300 by 600 it takes wide wrapped lines, and
    ''' anything drawn past its edges is clipped rather than raising an error.
    ''' </summary>
    Dim img As New Bitmap(1300, 600) '1対のもの
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3, reached through g3, is the surface gyou23 draws on. It is only 300 pixels wide, so
    ''' text stays fully visible only while xx plus the line width allowed by su, and the last
    ''' glyph, stays under 300.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' In the two layout routines, fnt draws ordinary characters, numerators, denominators and the
    ''' bracket tiles. fntcc, an italic face, draws the letters a to z, and fntt, at 12 points,
    ''' draws the small raised digits.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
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
    ''' pen1b, one pixel wide and black, draws every fraction bar, √ overline and arc in gyou2 and
    ''' gyou23.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random

    ''' <summary>
    ''' mon1 writes slots 1 to 30 of mondai and monkotas, one slot per combo box, and never writes
    ''' index 0. mondai is reset to empty over 1 to 30 at the start of each run, while monkotas is
    ''' simply overwritten slot by slot.
    ''' </summary>
    Public monkota(100) As String
    Public monkotas(100) As String
    Public mondai(120) As String
    ''' <summary>
    ''' mon1 declares a local monnum, so this field is left unchanged by it.
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' kensaku declares locals named dai and kota, so these fields are not written by it.
    ''' </summary>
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
    ''' <summary>
    ''' Returns the byte count of stTarget in Shift_JIS. gyou2 and gyou23 call it on single
    ''' characters and compare the result with the character count to tell one-byte (narrow) from
    ''' two-byte (wide) characters. For example, LenB("5") = 1 but LenB("あ") = 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength is larger than its
    ''' length. sRight("abcde", 2) gives "de", sRight("ab", 5) gives "ab", and 0 gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String

        '引数の説明
        'stTarget：対象文字列
        'iLength：指定する文字数

        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If

    End Function
    ''' <summary>
    ''' Works like sRight but from the front. sLeft("abcde", 2) gives "ab", an oversize length
    ''' returns the whole string, and 0 gives an empty string.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String

        '引数の説明
        'stTarget：対象文字列
        'iLength：指定する文字数

        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If

    End Function
    ''' <summary>
    ''' Draws st onto img through g, starting at (xx, yy), and moves down 40 pixels whenever the
    ''' current line holds about su wide characters. It reads st from the front, one character per
    ''' pass, and advances ma (x offset in pixels) and kk (line width in narrow units) by a
    ''' per-glyph amount. Marker characters select special drawing: a to z in italic, ~ ^ Ò Ó as
    ''' small digits, Í Ì Ú Ù as tall brackets, Æ as stacked plus and minus, &amp;…&amp; as √ with
    ''' an overline, @…@ as plain text, ¢…¢ with an arc, and #a/b# as a stacked fraction.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer,
    ByVal yy As Integer, st As String, ByVal su As Integer)
        ' ma is the pixel offset from xx on the current line, and kk is the width used on that
        ' line in narrow units, with wide characters counting 2. j holds marker positions, and
        ' str1 and str2 hold token text. mx1, mx2, mx3, tx, k, ox and f are positions and flags
        ' used only while laying out one fraction.
        Dim f As Integer
        Dim w As Integer, ma As Integer, rx As Integer, tx As Integer
        Dim j As Integer, k As Integer, l As Integer, kk As Integer
        Dim str1 As String, str2 As String, strs1 As String, strs2 As String
        Dim p As Integer, mx1 As Integer, mx2 As Integer
        Dim iw As Integer, mx3 As Integer, ox As Integer
        ' Scratch tile for the bracket markers. It is created on each call and disposed at the
        ' end. Each bracket repaints it white before drawing, so no earlier glyph carries over
        ' into it.
        Dim img1 As New Bitmap(50, 100)
        Dim g1 As Graphics = Graphics.FromImage(img1)
        ' Every wrap moves yy down by this 40-pixel step.
        rx = 40

        ' Shifts the text row 12 pixels down. A fraction's numerator, drawn at yy - 12, then sits
        ' at the row's top, and its denominator, drawn at yy + 11, sits 23 pixels below the
        ' numerator. yy is ByVal, so the caller's value is unchanged.
        yy = 12 + yy
        ma = 0 : kk = 0
        ' The bound st.Length is taken once, on entry, so the loop runs once per original
        ' character. Tokens such as &…& or #a/b# swallow several characters in one pass, so their
        ' branches append spaces to st. The spare passes then draw those spaces, and st never runs
        ' out before the Remove(0, 1) at the end of each pass. st is ByVal by default, so the
        ' caller's string is not consumed.
        For w = 1 To st.Length
            ' Letters a to z are drawn in italic, 4 pixels above the ordinary row. m and w advance
            ' 22 pixels and every other letter advances 15; each letter counts as one narrow unit
            ' in kk.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + ma, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then ma = ma + 22 Else ma = ma + 15
                kk = kk + 1
            Else
                ' ~ and ^ each draw a small digit (3 and 2) at the top of the row and advance 12
                ' pixels. Ò and Ó draw theirs 12 pixels higher, at the height of a fraction
                ' numerator.
                If Strings.Left(st, 1) = "~" Then
                    g.DrawString("3", fntt, Brushes.Black, xx + ma + 3, yy)
                    ma = ma + 12
                    kk = kk + 1
                Else
                    ' The four bracket markers draw (, ), { or } into the 50 by 100 tile and paste
                    ' it stretched to 50 by 200. This gives a glyph twice as tall that starts at
                    ' the numerator row (yy - 12) and so spans a fraction. The tile is opaque
                    ' white, so the 50 by 200 area it lands on is blanked, and glyphs drawn later
                    ' are painted on top of it. Opening brackets advance 11 pixels and closing
                    ' ones advance 12.
                    If Strings.Left(st, 1) = "Í" Then
                        g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        g1.DrawString("(", fnt, Brushes.Black, -7, 0)
                        g.DrawImage(img1, xx + ma + 5, yy - 12, 50, 200)
                        ma = ma + 11 : kk = kk + 1

                    Else
                        If Strings.Left(st, 1) = "Ì" Then
                            g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g1.DrawString(")", fnt, Brushes.Black, -4, 0)
                            g.DrawImage(img1, xx + ma + 3, yy - 12, 50, 200)
                            ma = ma + 14 - 5 + 3 : kk = kk + 1
                        Else
                            If Strings.Left(st, 1) = "Ú" Then
                                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g1.DrawString("{", fnt, Brushes.Black, -7, 0)
                                g.DrawImage(img1, xx + ma + 5, yy - 12, 50, 200)
                                ma = ma + 11 : kk = kk + 1
                            Else
                                If Strings.Left(st, 1) = "Ù" Then
                                    g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g1.DrawString("}", fnt, Brushes.Black, -4, 0)
                                    g.DrawImage(img1, xx + ma + 3, yy - 12, 50, 200)
                                    ma = ma + 14 - 5 + 3 : kk = kk + 1
                                Else
                                    ' &text& draws √ followed by the text with a line over it.
                                    ' Trace for "&12&x": dropping the opening & gives j = 2 and
                                    ' str1 = "12". Removing str1 leaves st starting at the closing
                                    ' &, which the end-of-pass Remove drops, so one pass covers
                                    ' five characters. If there is no closing marker, IndexOf
                                    ' returns -1 and Strings.Left raises an error.
                                    If Strings.Left(st, 1) = "&" Then
                                        st = st.Remove(0, 1) + "   "
                                        j = st.IndexOf("&")
                                        str1 = Strings.Left(st, j)  'str1が下線の部分で，strs1はそのあとの部分
                                        strs1 = ""
                                        ' Puts back str1.Length + 2 spaces for the text removed,
                                        ' so after the whole pass st is three characters longer
                                        ' than before, even though one pass was spent.
                                        For p = 1 To str1.Length + 2
                                            strs1 = strs1 + " "
                                        Next
                                        st = st.Remove(0, j) + strs1
                                        g.DrawString("√", fnt, Brushes.Black, xx + ma + 3, yy)
                                        g.DrawString(str1, fnt, Brushes.Black, xx + ma + 3 + 19, yy)
                                        ' Width is 16 pixels per character plus 24 for the √ and
                                        ' gaps. For str1 = "12" starting at ma = 0, the √ goes at
                                        ' xx + 3 and the digits at xx + 22. ma becomes 56, and the
                                        ' overline at yy + 1 runs from xx + 24 to xx + 56.
                                        ma = ma + str1.Length * 16 + 24
                                        kk = kk + str1.Length + 1
                                        g.DrawLine(pen1b, xx + ma - str1.Length * 16, yy + 1, xx + ma, yy + 1)
                                    Else
                                        ' @text@ draws the enclosed text unchanged. It charges a
                                        ' flat 16 pixels and one kk unit per character, even for
                                        ' wide characters, which would otherwise take 28 pixels
                                        ' and 2 units.
                                        If Strings.Left(st, 1) = "@" Then
                                            st = st.Remove(0, 1) + "   "
                                            j = st.IndexOf("@")
                                            str1 = Strings.Left(st, j)
                                            strs1 = ""
                                            For p = 1 To str1.Length + 2
                                                strs1 = strs1 + " "
                                            Next
                                            st = st.Remove(0, j) + strs1
                                            g.DrawString(str1, fnt, Brushes.Black, xx + ma + 3, yy)
                                            ma = ma + str1.Length * 16
                                            kk = kk + str1.Length
                                        Else
                                            ' ¢text¢ draws the text and then a 24 by 10 arc swept
                                            ' from 185 through 170 degrees. That sweep is the
                                            ' upper half of the ellipse, placed near the middle of
                                            ' the text. For "AB" from ma = 0, ma becomes 32 and
                                            ' the arc spans xx + 8 to xx + 32.
                                            If Strings.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) + "   "
                                                j = st.IndexOf("¢")
                                                str1 = Strings.Left(st, j)
                                                strs1 = ""
                                                For p = 1 To str1.Length + 2
                                                    strs1 = strs1 + " "
                                                Next
                                                st = st.Remove(0, j) + strs1
                                                g.DrawString(str1, fnt, Brushes.Black, xx + ma + 3, yy)
                                                ma = ma + str1.Length * 16
                                                kk = kk + str1.Length
                                                g.DrawArc(pen1b, xx + ma - str1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                            Else
                                                ' Æ stacks + over - at the same x to form one
                                                ' plus-minus glyph, 17 pixels wide.
                                                If Strings.Left(st, 1) = "Æ" Then
                                                    g.DrawString("+", fnt, Brushes.Black, xx + ma + 3, yy - 2)
                                                    g.DrawString("-", fnt, Brushes.Black, xx + ma + 3, yy + 8)
                                                    ma = ma + 17 : kk = kk + 1

                                                Else
                                                    If Strings.Left(st, 1) = "^" Then
                                                        g.DrawString("2", fntt, Brushes.Black, xx + ma + 3, yy)
                                                        ma = ma + 12 : kk = kk + 1
                                                    Else
                                                        If Strings.Left(st, 1) = "Ò" Then
                                                            g.DrawString("2", fntt, Brushes.Black, xx + ma + 3, yy - 12)
                                                            ma = ma + 12 : kk = kk + 1

                                                        Else
                                                            If Strings.Left(st, 1) = "Ó" Then
                                                                g.DrawString("3", fntt, Brushes.Black, xx + ma + 3, yy - 12)
                                                                ma = ma + 12 : kk = kk + 1
                                                            Else

                                                                ' #a/b# draws a stacked fraction. Trace for "#3/4#":
                                                                ' dropping # leaves "3/4#", and j = 1 gives str1 =
                                                                ' "3". Removing through the / leaves "4#", and j = 1
                                                                ' gives str2 = "4". The closing # is left first, and
                                                                ' the end-of-pass Remove drops it. A missing / or
                                                                ' closing # makes IndexOf return -1, and
                                                                ' Strings.Left then raises an error.
                                                                If Strings.Left(st, 1) = "#" Then

                                                                    st = st.Remove(0, 1) + "  "
                                                                    j = st.IndexOf("/")
                                                                    str1 = Strings.Left(st, j)

                                                                    ' About 22 padding characters (spaces plus one wide
                                                                    ' space) are added here and again two lines below.
                                                                    ' That is well beyond the characters the fraction
                                                                    ' consumes, so later passes never find st empty.
                                                                    st = st.Remove(0, j + 1) + "                   " + "　  "
                                                                    j = st.IndexOf("#")
                                                                    str2 = Strings.Left(st, j)
                                                                    st = st.Remove(0, j) + "                    " + "　 "
                                                                    ma = ma + 2
                                                                    ' A numerator of 0 draws just "0" whatever the
                                                                    ' denominator, so #0/5# shows 0. A denominator of
                                                                    ' exactly "1" draws the numerator inline. Otherwise
                                                                    ' the shorter of numerator and denominator is
                                                                    ' centred over or under the longer one, shifted 7
                                                                    ' pixels per character of length difference.
                                                                    If str1 = "0" Then
                                                                        g.DrawString("0", fnt, Brushes.Black, xx + ma, yy)
                                                                        ma = ma + 15
                                                                        kk = kk + 1
                                                                    Else
                                                                        If str2 = "1" Then
                                                                            ' #12/1# draws "12" inline; ma grows by 32, counting
                                                                            ' the 2 added above, and kk grows by 2.
                                                                            g.DrawString(str1, fnt, Brushes.Black, xx + ma, yy)
                                                                            ma = ma + str1.Length * 15
                                                                            kk = kk + str1.ToString.Length
                                                                        Else

                                                                            ' Numerator shorter than denominator: the numerator
                                                                            ' is shifted right by mx1, and the bar width comes
                                                                            ' from the denominator. For #1/12#, mx1 = 7 and the
                                                                            ' 1 is drawn at xx + ma + 12. The denominator digits
                                                                            ' go at xx + ma + 5 and xx + ma + 20, and the bar
                                                                            ' ends at xx + ma + 44 (iw = 31). ma grows by 43 and
                                                                            ' kk by 3.
                                                                            If str1.ToString.Length < str2.ToString.Length Then
                                                                                mx1 = (str2.ToString.Length - str1.ToString.Length) * 7
                                                                                mx2 = xx + ma + 5
                                                                                f = 0
                                                                                tx = 0
                                                                                mx3 = 0
                                                                                ox = 0
                                                                                k = 0
                                                                                For l = 0 To str1.Length - 1
                                                                                    If str1.Substring(l, 1) = "√" Then
                                                                                        g.DrawString("√", fnt, Brushes.Black, mx2 + mx1, yy - 12)
                                                                                        tx = mx2 + 15 + 5
                                                                                        mx2 = mx2 + 15 + 2
                                                                                        f = 6
                                                                                        ox = 2

                                                                                    Else
                                                                                        If str1.Substring(l, 1) = "Æ" Then
                                                                                            ' Æ inside a numerator is drawn 12 pixels higher
                                                                                            ' than the inline Æ, which puts it on the numerator
                                                                                            ' row.
                                                                                            g.DrawString("+", fnt, Brushes.Black, mx2 + mx1, yy - 14)
                                                                                            g.DrawString("-", fnt, Brushes.Black, mx2 + mx1, yy - 4)
                                                                                            mx2 = mx2 + 14

                                                                                        Else

                                                                                            If str1.Substring(l, 1) = "^" Then
                                                                                                g.DrawString("2", fntt, Brushes.Black, mx2 + mx1 + 4, yy - 12)

                                                                                                mx2 = mx2 + 10

                                                                                            Else

                                                                                                If str1.Substring(l, 1) >= "a" And str1.Substring(l, 1) <= "z" Then
                                                                                                    g.DrawString(str1.Substring(l, 1), fntcc, Brushes.Black, mx2 + mx1, yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    g.DrawString(str1.Substring(l, 1), fnt, Brushes.Black, mx2 + mx1, yy - 12)
                                                                                                End If

                                                                                                mx2 = mx2 + 14
                                                                                            End If
                                                                                        End If

                                                                                    End If
                                                                                    If f = 6 Then If str1.Substring(l, 1) = "+" Or str1.Substring(l, 1) = "-" Then k = mx2 + 5 - 14
                                                                                Next
                                                                                ' Denominator characters are placed every 15 pixels
                                                                                ' from xx + ma + 5, 23 pixels below the numerator
                                                                                ' row. Letters among them are drawn in italic,
                                                                                ' slightly raised.
                                                                                For l = 0 To str2.Length - 1
                                                                                    If str2.Substring(l, 1) >= "a" And str2.Substring(l, 1) <= "z" Then
                                                                                        g.DrawString(str2.Substring(l, 1), fntcc, Brushes.Black, xx + ma + 5 + 15 * l, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g.DrawString(str2.Substring(l, 1), fnt, Brushes.Black, xx + ma + 5 + 15 * l, 23 + yy - 12)
                                                                                    End If
                                                                                Next

                                                                                iw = str2.ToString.Length * 13 + 5
                                                                                g.DrawLine(pen1b, xx + ma + 5, 25 + yy - 12, xx + ma + iw + 13, 25 + yy - 12)
                                                                                ma = ma + iw + 7 + 5
                                                                                kk = kk + str2.ToString.Length + 1
                                                                            Else
                                                                                ' Numerator at least as long as the denominator: the
                                                                                ' numerator starts at xx + ma + 5 with no shift. The
                                                                                ' denominator is shifted right by mx1, plus ox after
                                                                                ' a √.
                                                                                mx1 = (str1.ToString.Length - str2.ToString.Length) * 7
                                                                                mx2 = xx + ma + 5
                                                                                ' f, tx, k and ox are reset for each fraction, so a
                                                                                ' √ in an earlier fraction does not widen or
                                                                                ' overline this one.
                                                                                f = 0
                                                                                tx = 0
                                                                                mx3 = 0
                                                                                ox = 0
                                                                                k = 0
                                                                                For l = 0 To str1.Length - 1
                                                                                    ' A √ in the numerator sets f = 6, which widens both
                                                                                    ' the bar and the advance by 6 and requests an
                                                                                    ' overline after the loop. ox = 2 nudges the
                                                                                    ' denominator right. tx, 20 pixels past the sign's
                                                                                    ' left edge, is where the overline starts.
                                                                                    If str1.Substring(l, 1) = "√" Then
                                                                                        g.DrawString("√", fnt, Brushes.Black, mx2, yy - 12)
                                                                                        tx = mx2 + 15 + 5
                                                                                        mx2 = mx2 + 15 + 2
                                                                                        f = 6
                                                                                        ox = 2

                                                                                    Else
                                                                                        If str1.Substring(l, 1) = "Æ" Then
                                                                                            g.DrawString("+", fnt, Brushes.Black, mx2, yy - 14)
                                                                                            g.DrawString("-", fnt, Brushes.Black, mx2, yy - 4)
                                                                                            mx2 = mx2 + 14

                                                                                        Else
                                                                                            ' ^ in a numerator draws a small 2 at the numerator
                                                                                            ' row and takes 10 pixels instead of 14.
                                                                                            If str1.Substring(l, 1) = "^" Then
                                                                                                g.DrawString("2", fntt, Brushes.Black, mx2 + 4, yy - 12)
                                                                                                mx2 = mx2 + 10
                                                                                            Else

                                                                                                If str1.Substring(l, 1) >= "a" And str1.Substring(l, 1) <= "z" Then
                                                                                                    g.DrawString(str1.Substring(l, 1), fntcc, Brushes.Black, mx2, yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    g.DrawString(str1.Substring(l, 1), fnt, Brushes.Black, mx2, yy - 12)
                                                                                                End If

                                                                                                mx2 = mx2 + 14
                                                                                            End If

                                                                                        End If
                                                                                        ' After a √, each + or - sets k to that sign's x
                                                                                        ' plus 5; mx2 has already moved 14 past the sign,
                                                                                        ' hence mx2 + 5 - 14. The last such sign wins, and
                                                                                        ' the overline then stops there instead of covering
                                                                                        ' the whole numerator.
                                                                                        If f = 6 Then If str1.Substring(l, 1) = "+" Or str1.Substring(l, 1) = "-" Then k = mx2 + 5 - 14
                                                                                    End If
                                                                                Next
                                                                                ' The overline runs at yy - 11 from tx to k if a +
                                                                                ' or - followed the √; otherwise it runs to 5 pixels
                                                                                ' past the numerator's end. For #√3+1/2# with X = xx
                                                                                ' + ma + 5: tx = X + 20, the + is drawn at X + 31 so
                                                                                ' k = X + 36, and mx3 = X + 64. The line therefore
                                                                                ' covers only the 3.
                                                                                If f = 6 Then
                                                                                    mx3 = mx2 + 5
                                                                                    If mx3 > k And k > 0 Then
                                                                                        g.DrawLine(pen1b, tx, yy - 11, k, yy - 11)
                                                                                    Else
                                                                                        g.DrawLine(pen1b, tx, yy - 11, mx3, yy - 11)
                                                                                    End If
                                                                                End If
                                                                                For l = 0 To str2.Length - 1
                                                                                    If str2.Substring(l, 1) >= "a" And str2.Substring(l, 1) <= "z" Then
                                                                                        g.DrawString(str2.Substring(l, 1), fntcc, Brushes.Black, xx + ma + 5 + mx1 + ox + 15 * l, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g.DrawString(str2.Substring(l, 1), fnt, Brushes.Black, xx + ma + 5 + mx1 + ox + 15 * l, 23 + yy - 12)
                                                                                    End If

                                                                                Next
                                                                                ' Bar width is 14 pixels per numerator character
                                                                                ' plus 5, extended by f. For #√3/2#, iw = 33, and
                                                                                ' the bar runs from xx + ma + 5 to xx + ma + 46. The
                                                                                ' 2 is drawn at xx + ma + 14 (mx1 = 7, ox = 2), ma
                                                                                ' grows by 46 and kk by 3.
                                                                                iw = str1.ToString.Length * 14 + 5
                                                                                g.DrawLine(pen1b, xx + ma + 5, 25 + yy - 12, xx + ma + iw + 7 + f, 25 + yy - 12)
                                                                                ma = ma + iw + 7 + 5 + f - 5
                                                                                kk = kk + str1.ToString.Length + 1
                                                                            End If

                                                                        End If

                                                                    End If

                                                                Else
                                                                    ' Any other character is drawn in fnt. One-byte
                                                                    ' characters in Shift_JIS advance 14 pixels and one
                                                                    ' kk unit, while two-byte ones advance 28 pixels and
                                                                    ' two units. Among two-byte characters, ° advances
                                                                    ' only 12 pixels but still counts two units.
                                                                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + ma, yy)
                                                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                        ma = ma + 14
                                                                        kk = kk + 1

                                                                    Else

                                                                        If Strings.Left(st, 1) = "°" Then
                                                                            ma = ma + 12

                                                                        Else
                                                                            ma = ma + 28

                                                                        End If
                                                                        kk = kk + 2
                                                                    End If
                                                                End If
                                                            End If

                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If
            ' Wrap test after each glyph: the line ends when kk reaches 2 * su or ma passes 27 *
            ' su pixels. With su = 20, twenty wide characters reach kk = 40 (ma = 560). Digits
            ' trip the pixel limit first, after 39 of them (ma = 546, kk = 39).
            If kk >= su * 2 Or ma > 27 * su Then
                ' If the character after the one just drawn is a full stop or comma (。，,｡), it is
                ' drawn at the end of this line instead of starting the next. Appending a space
                ' and dropping the current character leaves the mark first in st, so the Remove
                ' below consumes it. The string length still covers the remaining passes.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or
                 Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + ma, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                f = ma

                kk = 0
                ' yy steps down by rx, and ma and kk restart at zero, so the next line begins
                ' again at xx.
                yy = yy + rx
                ma = 0
            End If

            ' This is where each pass drops the character it handled.
            st = st.Remove(0, 1)
        Next
        ' Only the scratch tile is released here; img and g belong to the form and stay in use.
        g1.Dispose()
        img1.Dispose()
    End Sub
    ''' <summary>
    ''' Same layout as gyou2, glyph for glyph, but drawn through g3 onto the 300-pixel-wide img3.
    ''' Any change to the markup rules has to be repeated in gyou2 to keep the two routines alike.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer,
    ByVal yy As Integer, st As String, ByVal su As Integer)
        Dim f As Integer
        Dim w As Integer, ma As Integer, rx As Integer, tx As Integer
        Dim j As Integer, k As Integer, l As Integer, kk As Integer
        Dim str1 As String, str2 As String, strs1 As String, strs2 As String
        Dim p As Integer, mx1 As Integer, mx2 As Integer
        Dim iw As Integer, mx3 As Integer, ox As Integer
        Dim img1 As New Bitmap(50, 100)
        Dim g1 As Graphics = Graphics.FromImage(img1)
        rx = 40

        yy = 12 + yy
        ma = 0 : kk = 0
        For w = 1 To st.Length
            ' Widths match gyou2: "mw" advances 44 pixels and counts 2 kk units, while "ab"
            ' advances 30.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + ma, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then ma = ma + 22 Else ma = ma + 15
                kk = kk + 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + ma + 3, yy)
                    ma = ma + 12
                    kk = kk + 1
                Else
                    If Strings.Left(st, 1) = "Í" Then
                        g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        g1.DrawString("(", fnt, Brushes.Black, -7, 0)
                        g3.DrawImage(img1, xx + ma + 5, yy - 12, 50, 200)
                        ma = ma + 11 : kk = kk + 1

                    Else
                        If Strings.Left(st, 1) = "Ì" Then
                            g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g1.DrawString(")", fnt, Brushes.Black, -4, 0)
                            g3.DrawImage(img1, xx + ma + 3, yy - 12, 50, 200)
                            ma = ma + 14 - 5 + 3 : kk = kk + 1
                        Else
                            If Strings.Left(st, 1) = "Ú" Then
                                g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g1.DrawString("{", fnt, Brushes.Black, -7, 0)
                                g3.DrawImage(img1, xx + ma + 5, yy - 12, 50, 200)
                                ma = ma + 11 : kk = kk + 1
                            Else
                                If Strings.Left(st, 1) = "Ù" Then
                                    g1.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g1.DrawString("}", fnt, Brushes.Black, -4, 0)
                                    g3.DrawImage(img1, xx + ma + 3, yy - 12, 50, 200)
                                    ma = ma + 14 - 5 + 3 : kk = kk + 1
                                Else
                                    If Strings.Left(st, 1) = "&" Then
                                        st = st.Remove(0, 1) + "   "
                                        j = st.IndexOf("&")
                                        str1 = Strings.Left(st, j)  'str1が下線の部分で，strs1はそのあとの部分
                                        strs1 = ""
                                        For p = 1 To str1.Length + 2
                                            strs1 = strs1 + " "
                                        Next
                                        st = st.Remove(0, j) + strs1
                                        g3.DrawString("√", fnt, Brushes.Black, xx + ma + 3, yy)
                                        g3.DrawString(str1, fnt, Brushes.Black, xx + ma + 3 + 19, yy)
                                        ' For "&x&" from ma = 0: the √ goes at xx + 3 and the x at
                                        ' xx + 22. ma becomes 40, kk grows by 2, and the overline
                                        ' runs from xx + 24 to xx + 40.
                                        ma = ma + str1.Length * 16 + 24
                                        kk = kk + str1.Length + 1
                                        g3.DrawLine(pen1b, xx + ma - str1.Length * 16, yy + 1, xx + ma, yy + 1)
                                    Else
                                        If Strings.Left(st, 1) = "@" Then
                                            st = st.Remove(0, 1) + "   "
                                            j = st.IndexOf("@")
                                            str1 = Strings.Left(st, j)
                                            strs1 = ""
                                            For p = 1 To str1.Length + 2
                                                strs1 = strs1 + " "
                                            Next
                                            st = st.Remove(0, j) + strs1
                                            g3.DrawString(str1, fnt, Brushes.Black, xx + ma + 3, yy)
                                            ma = ma + str1.Length * 16
                                            kk = kk + str1.Length
                                        Else
                                            If Strings.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) + "   "
                                                j = st.IndexOf("¢")
                                                str1 = Strings.Left(st, j)
                                                strs1 = ""
                                                For p = 1 To str1.Length + 2
                                                    strs1 = strs1 + " "
                                                Next
                                                st = st.Remove(0, j) + strs1
                                                g3.DrawString(str1, fnt, Brushes.Black, xx + ma + 3, yy)
                                                ma = ma + str1.Length * 16
                                                kk = kk + str1.Length
                                                g3.DrawArc(pen1b, xx + ma - str1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                            Else
                                                If Strings.Left(st, 1) = "Æ" Then
                                                    g3.DrawString("+", fnt, Brushes.Black, xx + ma + 3, yy - 2)
                                                    g3.DrawString("-", fnt, Brushes.Black, xx + ma + 3, yy + 8)
                                                    ma = ma + 17 : kk = kk + 1

                                                Else
                                                    If Strings.Left(st, 1) = "^" Then
                                                        g3.DrawString("2", fntt, Brushes.Black, xx + ma + 3, yy)
                                                        ma = ma + 12 : kk = kk + 1
                                                    Else
                                                        If Strings.Left(st, 1) = "Ò" Then
                                                            g3.DrawString("2", fntt, Brushes.Black, xx + ma + 3, yy - 12)
                                                            ma = ma + 12 : kk = kk + 1

                                                        Else
                                                            If Strings.Left(st, 1) = "Ó" Then
                                                                g3.DrawString("3", fntt, Brushes.Black, xx + ma + 3, yy - 12)
                                                                ma = ma + 12 : kk = kk + 1
                                                            Else

                                                                If Strings.Left(st, 1) = "#" Then

                                                                    st = st.Remove(0, 1) + "  "
                                                                    j = st.IndexOf("/")
                                                                    str1 = Strings.Left(st, j)

                                                                    ' For "#12/3#y", str1 = "12" and then str2 = "3".
                                                                    ' The numerator is longer, so the second branch
                                                                    ' centres the 3 with mx1 = 7 under a bar from xx +
                                                                    ' ma + 5 to xx + ma + 40 (iw = 33). The y is drawn
                                                                    ' on the next pass.
                                                                    st = st.Remove(0, j + 1) + "                   " + "　  "
                                                                    j = st.IndexOf("#")
                                                                    str2 = Strings.Left(st, j)
                                                                    st = st.Remove(0, j) + "                    " + "　 "
                                                                    ma = ma + 2
                                                                    If str1 = "0" Then
                                                                        g3.DrawString("0", fnt, Brushes.Black, xx + ma, yy)
                                                                        ma = ma + 15
                                                                        kk = kk + 1
                                                                    Else
                                                                        If str2 = "1" Then
                                                                            g3.DrawString(str1, fnt, Brushes.Black, xx + ma, yy)
                                                                            ma = ma + str1.Length * 15
                                                                            kk = kk + str1.ToString.Length
                                                                        Else

                                                                            ' For #x/10#, mx1 = 7: the italic x goes 7 pixels
                                                                            ' right of xx + ma + 5 and above the bar. The 1 and
                                                                            ' 0 go at xx + ma + 5 and xx + ma + 20, the bar ends
                                                                            ' at xx + ma + 44, and ma grows by 43.
                                                                            If str1.ToString.Length < str2.ToString.Length Then
                                                                                mx1 = (str2.ToString.Length - str1.ToString.Length) * 7
                                                                                mx2 = xx + ma + 5
                                                                                f = 0
                                                                                tx = 0
                                                                                mx3 = 0
                                                                                ox = 0
                                                                                k = 0
                                                                                For l = 0 To str1.Length - 1
                                                                                    If str1.Substring(l, 1) = "√" Then
                                                                                        g3.DrawString("√", fnt, Brushes.Black, mx2 + mx1, yy - 12)
                                                                                        tx = mx2 + 15 + 5
                                                                                        mx2 = mx2 + 15 + 2
                                                                                        f = 6
                                                                                        ox = 2

                                                                                    Else
                                                                                        If str1.Substring(l, 1) = "Æ" Then
                                                                                            g3.DrawString("+", fnt, Brushes.Black, mx2 + mx1, yy - 14)
                                                                                            g3.DrawString("-", fnt, Brushes.Black, mx2 + mx1, yy - 4)
                                                                                            mx2 = mx2 + 14

                                                                                        Else

                                                                                            If str1.Substring(l, 1) = "^" Then
                                                                                                g3.DrawString("2", fntt, Brushes.Black, mx2 + mx1 + 4, yy - 12)

                                                                                                mx2 = mx2 + 10

                                                                                            Else

                                                                                                If str1.Substring(l, 1) >= "a" And str1.Substring(l, 1) <= "z" Then
                                                                                                    g3.DrawString(str1.Substring(l, 1), fntcc, Brushes.Black, mx2 + mx1, yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    g3.DrawString(str1.Substring(l, 1), fnt, Brushes.Black, mx2 + mx1, yy - 12)
                                                                                                End If

                                                                                                mx2 = mx2 + 14
                                                                                            End If
                                                                                        End If

                                                                                    End If
                                                                                    If f = 6 Then If str1.Substring(l, 1) = "+" Or str1.Substring(l, 1) = "-" Then k = mx2 + 5 - 14
                                                                                Next
                                                                                For l = 0 To str2.Length - 1
                                                                                    If str2.Substring(l, 1) >= "a" And str2.Substring(l, 1) <= "z" Then
                                                                                        g3.DrawString(str2.Substring(l, 1), fntcc, Brushes.Black, xx + ma + 5 + 15 * l, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g3.DrawString(str2.Substring(l, 1), fnt, Brushes.Black, xx + ma + 5 + 15 * l, 23 + yy - 12)
                                                                                    End If
                                                                                Next

                                                                                iw = str2.ToString.Length * 13 + 5
                                                                                g3.DrawLine(pen1b, xx + ma + 5, 25 + yy - 12, xx + ma + iw + 13, 25 + yy - 12)
                                                                                ma = ma + iw + 7 + 5
                                                                                kk = kk + str2.ToString.Length + 1
                                                                            Else
                                                                                mx1 = (str1.ToString.Length - str2.ToString.Length) * 7
                                                                                mx2 = xx + ma + 5
                                                                                f = 0
                                                                                tx = 0
                                                                                mx3 = 0
                                                                                ox = 0
                                                                                k = 0
                                                                                For l = 0 To str1.Length - 1
                                                                                    If str1.Substring(l, 1) = "√" Then
                                                                                        g3.DrawString("√", fnt, Brushes.Black, mx2, yy - 12)
                                                                                        tx = mx2 + 15 + 5
                                                                                        mx2 = mx2 + 15 + 2
                                                                                        f = 6
                                                                                        ox = 2

                                                                                    Else
                                                                                        If str1.Substring(l, 1) = "Æ" Then
                                                                                            g3.DrawString("+", fnt, Brushes.Black, mx2, yy - 14)
                                                                                            g3.DrawString("-", fnt, Brushes.Black, mx2, yy - 4)
                                                                                            mx2 = mx2 + 14

                                                                                        Else
                                                                                            If str1.Substring(l, 1) = "^" Then
                                                                                                g3.DrawString("2", fntt, Brushes.Black, mx2 + 4, yy - 12)
                                                                                                mx2 = mx2 + 10
                                                                                            Else

                                                                                                If str1.Substring(l, 1) >= "a" And str1.Substring(l, 1) <= "z" Then
                                                                                                    g3.DrawString(str1.Substring(l, 1), fntcc, Brushes.Black, mx2, yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    g3.DrawString(str1.Substring(l, 1), fnt, Brushes.Black, mx2, yy - 12)
                                                                                                End If

                                                                                                mx2 = mx2 + 14
                                                                                            End If

                                                                                        End If
                                                                                        If f = 6 Then If str1.Substring(l, 1) = "+" Or str1.Substring(l, 1) = "-" Then k = mx2 + 5 - 14
                                                                                    End If
                                                                                Next
                                                                                If f = 6 Then
                                                                                    mx3 = mx2 + 5
                                                                                    If mx3 > k And k > 0 Then
                                                                                        g3.DrawLine(pen1b, tx, yy - 11, k, yy - 11)
                                                                                    Else
                                                                                        g3.DrawLine(pen1b, tx, yy - 11, mx3, yy - 11)
                                                                                    End If
                                                                                End If
                                                                                For l = 0 To str2.Length - 1
                                                                                    If str2.Substring(l, 1) >= "a" And str2.Substring(l, 1) <= "z" Then
                                                                                        g3.DrawString(str2.Substring(l, 1), fntcc, Brushes.Black, xx + ma + 5 + mx1 + ox + 15 * l, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g3.DrawString(str2.Substring(l, 1), fnt, Brushes.Black, xx + ma + 5 + mx1 + ox + 15 * l, 23 + yy - 12)
                                                                                    End If
                                                                                Next
                                                                                iw = str1.ToString.Length * 14 + 5
                                                                                g3.DrawLine(pen1b, xx + ma + 5, 25 + yy - 12, xx + ma + iw + 7 + f, 25 + yy - 12)
                                                                                ma = ma + iw + 7 + 5 + f - 5
                                                                                kk = kk + str1.ToString.Length + 1
                                                                            End If

                                                                        End If

                                                                    End If

                                                                Else
                                                                    g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + ma, yy)
                                                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                        ma = ma + 14
                                                                        kk = kk + 1

                                                                    Else

                                                                        If Strings.Left(st, 1) = "°" Then
                                                                            ma = ma + 12

                                                                        Else
                                                                            ma = ma + 28

                                                                        End If
                                                                        kk = kk + 2
                                                                    End If
                                                                End If
                                                            End If

                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If
            ' On img3 with xx = 0 and su = 10, a line ends after ten wide characters (kk = 20, ma
            ' = 280) or twenty digits. This keeps the last glyph inside the 300-pixel width.
            If kk >= su * 2 Or ma > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or
                 Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + ma, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                f = ma

                kk = 0
                yy = yy + rx
                ma = 0
            End If

            st = st.Remove(0, 1)
        Next
        g1.Dispose()
        img1.Dispose()
    End Sub
    ''' <summary>
    ''' Fills mondai and monkotas from the thirty combo boxes. For slot k it passes ComboBoxk's text
    ''' to kensaku and takes element 0 as the dai text and element 1 as the kota text. It repeats
    ''' the call while a non-empty dai text equals one already stored. Blank or unknown codes give
    ''' two empty strings, which are stored as they are and never trigger a repeat.
    ''' </summary>
    Sub mon1()
        Dim j As Integer
        Dim monnum As Integer
        Dim st As String, s1 As String, s2 As String, s3 As String
        Dim loop1 As Boolean
        Dim sc(2) As String
        '数字をmondaiに代入する。
        st = ""
        ' j fixes the slot count at 30. mondai is cleared over that range first, so texts from an
        ' earlier run cannot count as repeats.
        j = 30
        For m = 1 To j
            mondai(m) = ""
        Next
        monnum = 0
        ' The local monnum counts up with k, so slot monnum is slot k.
        For k = 1 To j
            monnum = monnum + 1

            Do
                ' s2, s3 and the repeat flag are reset on each attempt, so a slot whose combo box
                ' is blank ends up with empty texts.
                s2 = "" : s3 = ""
                loop1 = False
                ' The cases differ only in which combo box is read: case k reads ComboBoxk.
                Select Case k
                    Case 1
                        st = ComboBox1.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 2
                        st = ComboBox2.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 3
                        st = ComboBox3.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 4
                        st = ComboBox4.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 5
                        st = ComboBox5.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 6
                        st = ComboBox6.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 7
                        st = ComboBox7.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 8
                        st = ComboBox8.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 9
                        st = ComboBox9.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 10
                        st = ComboBox10.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 11
                        st = ComboBox11.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 12
                        st = ComboBox12.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 13
                        st = ComboBox13.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 14
                        st = ComboBox14.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 15
                        st = ComboBox15.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 16
                        st = ComboBox16.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 17
                        st = ComboBox17.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 18
                        st = ComboBox18.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 19
                        st = ComboBox19.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 20
                        st = ComboBox20.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 21
                        st = ComboBox21.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 22
                        st = ComboBox22.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 23
                        st = ComboBox23.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 24
                        st = ComboBox24.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 25
                        st = ComboBox25.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 26
                        st = ComboBox26.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 27
                        st = ComboBox27.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 28
                        st = ComboBox28.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 29
                        st = ComboBox29.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)
                    Case 30
                        st = ComboBox30.Text
                        sc = kensaku(st)
                        s2 = sc(0)
                        s3 = sc(1)

                End Select
                'ここで既出のものをカット

                For n = 1 To j - 1
                    ' Compares against slots 1 to 29. The current and later slots still hold the
                    ' empty strings set at the start, so in effect only earlier slots count. The
                    ' loop ends only when kensaku yields a new dai text, so a code chosen in
                    ' several slots must be able to produce that many different texts.
                    If s2 <> "" AndAlso s2 = mondai(n) Then loop1 = True
                Next
            Loop While loop1 = True

            ' Written once the text is unique. Both arrays share the index, so mondai(i) and
            ' monkotas(i) always come from the same kensaku call.
            mondai(monnum) = s2
            monkotas(monnum) = s3

        Next

    End Sub

    ''' <summary>
    ''' Maps a code to a routine on Form11, Form21, Form31, Form41, Form51 or Form61 and returns
    ''' that type's dai and kota texts. The letter picks the type (A to F in that order) and the
    ''' digit picks the routine; for example, "C4" calls Form31.squroot34. The routine runs first
    ''' and the two fields are read straight after, so they hold whatever it left there. Any other
    ''' string, including an empty one, matches no case and yields two empty strings.
    ''' </summary>
    Function kensaku(ByVal st As String) As String()

        Dim dai As String
        Dim kota As String
        Dim sss(2) As String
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
            Case "D1"
                Form41.squroot41()
                dai = Form41.dai
                kota = Form41.kota
            Case "D2"
                Form41.squroot42()
                dai = Form41.dai
                kota = Form41.kota
            Case "D3"
                Form41.squroot43()
                dai = Form41.dai
                kota = Form41.kota
            Case "D4"
                Form41.squroot44()
                dai = Form41.dai
                kota = Form41.kota
            Case "D5"
                Form41.squroot45()
                dai = Form41.dai
                kota = Form41.kota
            Case "D6"
                Form41.squroot46()
                dai = Form41.dai
                kota = Form41.kota
            Case "D7"
                Form41.squroot47()
                dai = Form41.dai
                kota = Form41.kota
            Case "E1"
                Form51.squroot51()
                dai = Form51.dai
                kota = Form51.kota
            Case "E2"
                Form51.squroot52()
                dai = Form51.dai
                kota = Form51.kota
            Case "E3"
                Form51.squroot53()
                dai = Form51.dai
                kota = Form51.kota
            Case "E4"
                Form51.squroot54()
                dai = Form51.dai
                kota = Form51.kota
            Case "E5"
                Form51.squroot55()
                dai = Form51.dai
                kota = Form51.kota
            Case "E6"
                Form51.squroot56()
                dai = Form51.dai
                kota = Form51.kota
            Case "E7"
                Form51.squroot57()
                dai = Form51.dai
                kota = Form51.kota
            Case "F1"
                Form61.squroot61()
                dai = Form61.dai
                kota = Form61.kota
            Case "F2"
                Form61.squroot62()
                dai = Form61.dai
                kota = Form61.kota
            Case "F3"
                Form61.squroot63()
                dai = Form61.dai
                kota = Form61.kota
            Case "F4"
                Form61.squroot64()
                dai = Form61.dai
                kota = Form61.kota
            Case "F5"
                Form61.squroot65()
                dai = Form61.dai
                kota = Form61.kota
            Case "F6"
                Form61.squroot66()
                dai = Form61.dai
                kota = Form61.kota
            Case "F7"
                Form61.squroot67()
                dai = Form61.dai
                kota = Form61.kota
        End Select


        ' sss has three elements (indices 0 to 2). mon1 reads 0 and 1, and index 2 stays Nothing.
        sss(0) = dai
        sss(1) = kota
        Return sss

    End Function
    ''' <summary>
    ''' Rebuilds all thirty slots, then closes and shows Form66 and Form67. Through a default
    ''' instance, closing a form disposes it, so the following Show brings up a new instance loaded
    ''' after mon1 has refilled the arrays.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()
        Form66.Close()
        Form66.Show()
        Form67.Close()
        Form67.Show()
    End Sub

    ''' <summary>
    ''' Runs on this form's own Closed event (Handles Me.Closed) and closes Form66 and Form67 along
    ''' with it.
    ''' </summary>
    Private Sub Form15_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form66.Close()
        Form67.Close()
    End Sub

    ''' <summary>
    ''' Buttons 2 to 7 each copy one selector into a block of five slots: ComboBox31 to slots 1–5,
    ''' 32 to 6–10, 33 to 11–15, 34 to 16–20, 35 to 21–25 and 36 to 26–30.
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

    ''' <summary>
    ''' Saves the thirty codes to the file named in ComboBox37 under dataSR66. They are written as a
    ''' single Shift_JIS line with a comma after every value and no line break, for example
    ''' "F1,F1,F1,F1,F1,E2,…,A7,". An existing file of that name is overwritten.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim sw As StreamWriter = Nothing
        ' GetFullPath resolves the relative path against the process's current directory. The
        ' trailing separator lets the file name be appended directly.
        Dim folderName As String = System.IO.Path.GetFullPath(".\dataSR66\")
        Dim folder As String = folderName
        If Not System.IO.Directory.Exists(folder) Then
            ' The message box is modal, so the save waits until it is dismissed and only then
            ' creates the folder.
            MessageBox.Show("フォルダー[" + folder + "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(folderName)
        End If

        ' The folder check comes first, so a missing folder is created even when no file name is
        ' given.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
            Exit Sub
        End If

        Try
            ' False means overwrite rather than append. Shift_JIS matches the encoding Button9
            ' reads with.
            sw = New StreamWriter(folderName & ComboBox37.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))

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

        Catch ex As Exception
            ' Any failure in opening or writing, such as an invalid file name, is reported in a
            ' message box, and nothing more is done.
            MessageBox.Show(ex.Message, "保存できませんでした。")
        Finally
            ' sw stays Nothing if the constructor failed, so it is closed only when it was opened.
            If sw IsNot Nothing Then
                sw.Close()
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the file named in ComboBox38 and sets slots 1 to 30 from its first line. Unlike
    ''' saving, it does not create the folder, so a missing folder or file ends in the error message
    ''' below.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim sr As StreamReader = Nothing
        Dim folderName As String = System.IO.Path.GetFullPath(".\dataSR66\")
        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
            Exit Sub
        End If

        ' The chosen name is appended to the folder path, because ComboBox38 lists names without
        ' their folder.
        folderName = folderName + ComboBox38.Text

        Try
            sr = New StreamReader(folderName, System.Text.Encoding.GetEncoding("shift_jis"))
            ' A file written by Button8 splits into 31 fields, the last one empty because of the
            ' final comma. For an empty file, ReadLine returns Nothing, and the Split call then
            ' fails into the Catch.
            Dim arr As String() = sr.ReadLine.Split(","c)

            ' Fields are assigned in order. A line with fewer than 30 fields sets the leading
            ' slots before the index error and leaves the rest as they were.
            ComboBox1.Text = arr(0)
            ComboBox2.Text = arr(1)
            ComboBox3.Text = arr(2)
            ComboBox4.Text = arr(3)
            ComboBox5.Text = arr(4)
            ComboBox6.Text = arr(5)
            ComboBox7.Text = arr(6)
            ComboBox8.Text = arr(7)
            ComboBox9.Text = arr(8)
            ComboBox10.Text = arr(9)
            ComboBox11.Text = arr(10)
            ComboBox12.Text = arr(11)
            ComboBox13.Text = arr(12)
            ComboBox14.Text = arr(13)
            ComboBox15.Text = arr(14)
            ComboBox16.Text = arr(15)
            ComboBox17.Text = arr(16)
            ComboBox18.Text = arr(17)
            ComboBox19.Text = arr(18)
            ComboBox20.Text = arr(19)
            ComboBox21.Text = arr(20)
            ComboBox22.Text = arr(21)
            ComboBox23.Text = arr(22)
            ComboBox24.Text = arr(23)
            ComboBox25.Text = arr(24)
            ComboBox26.Text = arr(25)
            ComboBox27.Text = arr(26)
            ComboBox28.Text = arr(27)
            ComboBox29.Text = arr(28)
            ComboBox30.Text = arr(29)


        Catch ex As Exception

            ' Errors are reported rather than raised, so a bad file leaves the form usable.
            MessageBox.Show(ex.Message, "呼込できませんでした。")
        Finally

            If sr IsNot Nothing Then
                sr.Close()
                sr.Dispose()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Refills both file-name lists from dataSR66 whenever the mouse moves over ComboBox37,
    ''' creating the folder if needed. The lists therefore include files saved since the last move.
    ''' The event fires repeatedly, so the directory is read many times during one pass of the
    ''' pointer.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove

        Dim sr As StreamReader = Nothing
        Dim folderName As String = System.IO.Path.GetFullPath(".\dataSR66\")
        Dim folder As String = folderName
        ' If the folder is missing, the first mouse move shows a message box and creates it; later
        ' moves find it present.
        If Not System.IO.Directory.Exists(folder) Then
            MessageBox.Show("フォルダー[" + folder + "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(folderName)
        End If

        With ComboBox37
            ' Both lists are cleared before refilling, so a refresh does not duplicate names.
            .Items.Clear()
        End With
        With ComboBox38
            .Items.Clear()
        End With
        ' Only file names, not full paths, go into the lists, since Button8 and Button9 add the
        ' folder themselves.
        Dim fis As String() = Directory.GetFiles(folderName)
        Dim fi As String
        For Each fi In fis
            ComboBox37.Items.Add(Path.GetFileName(fi))
        Next fi

        ' The folder is listed a second time for ComboBox38, so both lists show the same names.
        Dim fs As String() = Directory.GetFiles(folderName)
        For Each f As String In fs
            ComboBox38.Items.Add(Path.GetFileName(f))
        Next

    End Sub

    ''' <summary>
    ''' Identical to the ComboBox37 handler, so moving over either box refreshes both lists.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove

        Dim sr As StreamReader = Nothing
        Dim folderName As String = System.IO.Path.GetFullPath(".\dataSR66\")
        Dim folder As String = folderName
        If Not System.IO.Directory.Exists(folder) Then
            MessageBox.Show("フォルダー[" + folder + "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(folderName)
        End If

        With ComboBox37
            .Items.Clear()
        End With
        With ComboBox38
            .Items.Clear()
        End With
        Dim fis As String() = Directory.GetFiles(folderName)
        Dim fi As String
        For Each fi In fis
            ComboBox37.Items.Add(Path.GetFileName(fi))
        Next fi

        Dim fs As String() = Directory.GetFiles(folderName)
        For Each f As String In fs
            ComboBox38.Items.Add(Path.GetFileName(f))
        Next

    End Sub

    ''' <summary>
    ''' Clears and fills the thirty slot boxes and the six selectors with the same 42 codes. The
    ''' file-name boxes 37 and 38 are filled only by the mouse-move handlers.
    ''' </summary>
    Private Sub Form65_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim cbox1 As String()

        ' Clearing first removes any items the boxes already hold, so each ends up with exactly
        ' the 42 codes.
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


        ' List order runs from F1 to F7 first down to A1 to A7 last; each code matches a Case in
        ' kensaku.
        cbox1 = {"F1", "F2", "F3", "F4", "F5", "F6", "F7",
                 "E1", "E2", "E3", "E4", "E5", "E6", "E7",
                 "D1", "D2", "D3", "D4", "D5", "D6", "D7",
                 "C1", "C2", "C3", "C4", "C5", "C6", "C7",
                 "B1", "B2", "B3", "B4", "B5", "B6", "B7",
                 "A1", "A2", "A3", "A4", "A5", "A6", "A7"}

        ' AddRange copies the array's entries into each box's own list, so later changes to one
        ' box's items do not affect the others.
        ComboBox1.Items.AddRange(cbox1)
        ComboBox2.Items.AddRange(cbox1)
        ComboBox3.Items.AddRange(cbox1)
        ComboBox4.Items.AddRange(cbox1)
        ComboBox5.Items.AddRange(cbox1)

        ComboBox6.Items.AddRange(cbox1)
        ComboBox7.Items.AddRange(cbox1)
        ComboBox8.Items.AddRange(cbox1)
        ComboBox9.Items.AddRange(cbox1)
        ComboBox10.Items.AddRange(cbox1)
        ComboBox11.Items.AddRange(cbox1)
        ComboBox12.Items.AddRange(cbox1)
        ComboBox13.Items.AddRange(cbox1)
        ComboBox14.Items.AddRange(cbox1)
        ComboBox15.Items.AddRange(cbox1)
        ComboBox16.Items.AddRange(cbox1)
        ComboBox17.Items.AddRange(cbox1)
        ComboBox18.Items.AddRange(cbox1)
        ComboBox19.Items.AddRange(cbox1)
        ComboBox20.Items.AddRange(cbox1)
        ComboBox21.Items.AddRange(cbox1)
        ComboBox22.Items.AddRange(cbox1)
        ComboBox23.Items.AddRange(cbox1)
        ComboBox24.Items.AddRange(cbox1)
        ComboBox25.Items.AddRange(cbox1)
        ComboBox26.Items.AddRange(cbox1)
        ComboBox27.Items.AddRange(cbox1)
        ComboBox28.Items.AddRange(cbox1)
        ComboBox29.Items.AddRange(cbox1)
        ComboBox30.Items.AddRange(cbox1)

        ' The selectors get the same codes, so any code picked from a selector's list and copied
        ' by Buttons 2 to 7 is one kensaku recognises.
        ComboBox31.Items.AddRange(cbox1)
        ComboBox32.Items.AddRange(cbox1)
        ComboBox33.Items.AddRange(cbox1)
        ComboBox34.Items.AddRange(cbox1)
        ComboBox35.Items.AddRange(cbox1)
        ComboBox36.Items.AddRange(cbox1)

    End Sub
End Class
