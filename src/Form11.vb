''' <summary>
''' Generates square-root multiplication drills at random and renders both the problems and their
''' answers as bitmaps shown in picture boxes. Each problem button runs one mon routine. That
''' routine calls a squroot generator repeatedly through the shared dai and kota fields, keeps
''' thirty distinct problems in mondai with their answers in monkotas, and draws the first five onto
''' img with gyou2. The answer button draws the stored answers onto img3 with gyou23, so it shows
''' whichever set the last mon routine built. Both layout routines read a compact markup in which
''' marker characters stand for roots, fractions, exponents and tall brackets, and monnum remembers
''' the last set so the regenerate button can rebuild it.
''' </summary>
Public Class Form11
    Public canvas As New Bitmap(1300, 1935), gc As Graphics = Graphics.FromImage(canvas)
    Public kotacan1 As New Bitmap(600, 600)
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' img is the problem sheet: gyou2 draws on it through g and PictureBox1 displays it. Each mon
    ''' routine whitens only its left 600×600 area before redrawing, so anything drawn to the right
    ''' of x = 600 would stay across regenerations.
    ''' </summary>
    Dim img As New Bitmap(1300, 600), g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600), g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 is the answer strip that gyou23 draws on through g3 and PictureBox3 displays. The mon
    ''' routines blank it so answers from an earlier set never sit next to new problems, and Button7
    ''' fills it again.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600), g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600), g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600), pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' In the layout routines fnt is the body font for digits, symbols and Japanese text, fntcc
    ''' (italic) draws lowercase Latin letters, and fntt, the smallest, draws exponents and
    ''' superscript digits.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23), fnts As New Font("ＭＳ Ｐ明朝", 16), fnt As New Font("ＭＳ 明朝", 20), fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic), fntc As New Font("Times New Roman", 26), fntcc As New Font("Times New Roman", 22, FontStyle.Italic), fntg As New Font("ＭＳ 明朝", 16), fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic), fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20), fntt As New Font("ＭＳ Ｐゴシック", 12), fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b draws every root overline, fraction bar and arc that the two layout routines produce.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1), pen2b As New Pen(Color.Black, 2), pen3b As New Pen(Color.Black, 3), pen4b As New Pen(Color.Black, 4), hpen As New Pen(Color.Black, 1), npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    ''' <summary>
    ''' A single Random instance is shared by every generator, so the many calls made in quick
    ''' succession by the duplicate-rejection loops keep advancing one sequence instead of
    ''' reseeding.
    ''' </summary>
    Dim rnd As New Random()
    ''' <summary>
    ''' Each mon routine fills mondai(1..30) with problem markup and monkotas(1..30) with the
    ''' matching answers, index for index. dai and kota act as the return values of the squroot
    ''' generators, which overwrite both on every call. monnum stays 0 until a mon routine has run,
    ''' and Button8 relies on that.
    ''' </summary>
    Public monkota(100), monkotas(100), mondai(120) As String, monnum As Integer, dai, kota, dai1, dai2, zan1, zan2 As String, za(100) As String, kota1, kota2, kota11, kota22 As String

    ''' <summary>
    ''' Counts the bytes the string would take in Shift_JIS. The layout routines compare this with
    ''' the character count to tell half-width from full-width characters: "5" gives 1 byte for 1
    ''' character and advances 14 px, while a kanji gives 2 bytes and advances 28 px.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS") _
        .GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Works like Right for any iLength from 0 up: sRight("12345", 2) gives "45", 0 gives "", and
    ''' any length past the end returns the whole string. A negative iLength puts the start index
    ''' past the end, so Substring throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, _
        ByVal iLength As Integer _
        ) As String

        '指定された文字数がstTargetの文字数を上
        '回っている場合、stTargetをそのまま返す
        If iLength > stTarget.Length Then
            Return stTarget
        Else
            '文字列の右からiLength文字分取り出し、
            ' 戻り値とする
            Return stTarget.Substring(stTarget.Length - _
                iLength)
        End If

    End Function

    ''' <summary>
    ''' Works like Left: sLeft("12345", 2) gives "12", 0 gives "", and any length past the end
    ''' returns the whole string. A negative iLength reaches Substring and throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, _
        ByVal iLength As Integer _
        ) As String

        '指定された文字数がstTargetの文字数を上
        '回っている場合、stTargetをそのまま返す
        If iLength > stTarget.Length Then
            Return stTarget
        Else
            '文字列の左からiLength文字分取り出し、
            ' 戻り値とする
            Return stTarget.Substring(0, _
                iLength)
        End If

    End Function
    ''' <summary>
    ''' Renders one marked-up string onto img through g from (xx, yy), wrapping onto rows 40 px
    ''' apart. The pen offset o grows by a fixed pixel step for each glyph kind, and k counts width
    ''' units: half-width characters count 1 and full-width ones 2, so su is the line width in
    ''' full-width characters. Marker characters introduce structured pieces: &amp; and @ and ¢
    ''' enclose root, plain and arc-topped groups, # … / … # frames a fraction, and single markers
    ''' draw exponents, ± and stretched brackets. Nothing is measured first; every glyph is drawn at
    ''' once.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim ppp, oox, oo, o, k As Integer, bunshi As String, aa As String, tk As Integer, tkk As Integer, pb As Integer, j As Integer, h As Integer, bunbo As String, c As String
        Dim k1 As Integer, k2 As Integer, k3 As Integer, k4 As Integer, k5 As Integer, pp As Integer, kk As Integer, kkk As Integer, imgk As New Bitmap(50, 100), gk As Graphics = Graphics.FromImage(imgk)
        Dim fk As Boolean = False, fl As Boolean = False, zzx As Integer, zz As Integer, zzy As Integer
        h = 40
        ' Moving yy down 12 px means fraction numerators, drawn at yy - 12, land exactly on the
        ' caller's y, and ordinary text sits 12 px lower.
        yy = 12 + yy
        o = 0
        k = 0  '行内文字数
        ' The loop runs once per character of the original string. Each pass inspects only the
        ' first character of st, and the Remove at the bottom of the loop drops it. Groups that
        ' consume several characters at once append spaces, so st never runs out before the count
        ' does; the leftover passes just draw blanks.
        For moji = 1 To st.Length
            ' These two markers only switch fk, which lowers plain denominator digits by 4 px.
            ' They draw nothing and add no width or count.
            If Strings.Left(st, 1) = "Þ" Then
                fk = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                fk = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, moji) < "{" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + o, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    o = o + 22 '全角幅
                Else
                    o = o + 15 '半角幅
                End If
                k = k + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                ' These markers draw a small 3 or 4 at the body's own y, not raised, and advance
                ' 12 px like the ^ squared marker.
                g.DrawString("3", fntt, Brushes.Black, xx + o + 3, yy)
                o = o + 12
                k = k + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fntt, Brushes.Black, xx + o + 3, yy)
                o = o + 12
                k = k + 1
            ElseIf Strings.Left(st, 1) = "Í" Then '『
                ' Tall brackets are drawn into the 50×100 scratch bitmap and copied at 50×200,
                ' which doubles their height. The scratch image is whitened first because it is
                ' reused for every bracket. Its opaque white background also paints over the
                ' 50×200 area to the right of and below the pen.
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imgk, xx + o + 5, yy - 12, 50, 200)
                o = o + 11
                k = k + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then '』
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imgk, xx + o + 3, yy - 12, 50, 200)
                o = o + 14 - 5 + 3
                k = k + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '{
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imgk, xx + o + 5, yy - 12, 50, 200)
                o = o + 11
                k = k + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '}
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imgk, xx + o + 3, yy - 12, 50, 200)
                o = o + 14 - 5 + 3
                k = k + 1
            ElseIf Strings.Left(st, 1) = "&" Then '√ 開
                ' Root group, traced for "&6&×…": dropping the opening & leaves "6&×…", the
                ' closing & is at j = 1, and aa = "6". Removing j characters leaves st starting at
                ' the closing &, which the Remove at the loop end consumes. √ is drawn, then "6"
                ' 19 px to its right, and o advances 1×16 + 24 = 40 px.
                st = st.Remove(0, 1) + "   "
                j = st.IndexOf("&") '閉じの位置を探す()
                aa = Strings.Left(st, j) 'ルート内の文字
                c = ""
                ' The contents were cut out of st but the loop count was not lowered. These
                ' aa.Length + 2 spaces, plus the three added above, keep st long enough for the
                ' remaining passes to remove a character each.
                For i = 1 To aa.Length + 2
                    c = c + " "
                Next
                st = st.Remove(0, j) + c
                g.DrawString("√", fnt, Brushes.Black, xx + o + 3, yy)    'ルート記号を描く
                g.DrawString(aa, fnt, Brushes.Black, xx + o + 3 + 19, yy)    'ルートの中を描く
                o = o + aa.Length * 16 + 24  '半角幅
                k = k + aa.Length + 1
                ' The overline starts aa.Length × 16 px back from the new pen position, so it
                ' spans only the contents and not the √ glyph. For "6" it runs from xx + o - 16 to
                ' xx + o, 1 px below yy.
                g.DrawLine(pen1b, xx + o - aa.Length * 16, yy + 1, xx + o, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then '　開
                ' An @ group is drawn as one plain string at 16 px per character. The characters
                ' inside skip the per-character rules, so letters are not italicised and markers
                ' are not read.
                st = st.Remove(0, 1) + "   "
                j = st.IndexOf("@") '閉じの位置を探す()
                aa = Strings.Left(st, j) '中の文字
                c = ""
                For i = 1 To aa.Length + 2
                    c = c + " "
                Next
                st = st.Remove(0, j) + c
                g.DrawString(aa, fnt, Brushes.Black, xx + o + 3, yy)    '中を描く
                o = o + aa.Length * 16  '半角幅
                k = k + aa.Length
            ElseIf Strings.Left(st, 1) = "¢" Then '⌒ 開
                st = st.Remove(0, 1) + "   "
                j = st.IndexOf("¢") '閉じの位置を探す()
                aa = Strings.Left(st, j) '中の文字
                c = ""
                For i = 1 To aa.Length + 2
                    c = c + " "
                Next
                st = st.Remove(0, j) + c
                g.DrawString(aa, fnt, Brushes.Black, xx + o + 3, yy)    '中を描く
                o = o + aa.Length * 16  '半角幅
                k = k + aa.Length
                ' The arc is placed from the middle of the contents, o minus half of aa.Length ×
                ' 16. Angles 185° to 355° sweep across the top of the 24×10 ellipse, giving a ⌒
                ' over the group.
                g.DrawArc(pen1b, xx + o - aa.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then '±
                ' ± is built from a + and a - drawn 10 px apart in the same column, and the pair
                ' advances 17 px.
                g.DrawString("+", fnt, Brushes.Black, xx + o + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + o + 3, yy + 8)
                o = o + 17
                k = k + 1
            ElseIf Strings.Left(st, 1) = "^" Then ' 右上に2
                ' ^ draws a small 2 level with the body text. Ò and Ó draw 2 or 3 raised 12 px as
                ' a true superscript. Each advances 12 px.
                g.DrawString("2", fntt, Brushes.Black, xx + o + 3, yy)
                o = o + 12
                k = k + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then ' 右上加工した2
                g.DrawString("2", fntt, Brushes.Black, xx + o + 3, yy - 12)
                o = o + 12
                k = k + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then ' 右上3
                g.DrawString("3", fntt, Brushes.Black, xx + o + 3, yy - 12)
                o = o + 12
                k = k + 1
            ElseIf Strings.Left(st, 1) = "¶" Then ' 右上√
                ' A stretched √ is copied from the scratch bitmap, and the white rectangle then
                ' masks a slice of it. fl and zzy record where an overline should begin; it is
                ' drawn after the next plain character or fraction.
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("√", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imgk, xx + o + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + o + 17, yy - 12, 8, 12)
                o = o + 13
                k = k + 1
                fl = True
                zzy = xx + o + 3
            Else
                ' Fraction, traced for "#3/4#": after the # is dropped, "/" is at 1, so bunshi =
                ' "3". Removing "3/" leaves "4#…", the closing # is at 1, so bunbo = "4", and st
                ' is left starting at the closing #, which the loop-end Remove consumes.
                If Strings.Left(st, 1) = "#" Then '分数 開
                    st = st.Remove(0, 1) + "  "
                    j = st.IndexOf("/") '閉じの位置を探す()
                    bunshi = Strings.Left(st, j) '上の数字
                    ' The runs of padding (half-width spaces plus one full-width space) replace
                    ' the cut-out numerator and denominator so later passes still find characters
                    ' to remove.
                    st = st.Remove(0, j + 1) + "                   　  "
                    j = st.IndexOf("#") '閉じの位置を探す()
                    bunbo = Strings.Left(st, j) '下の数字
                    st = st.Remove(0, j) + "                    　 "
                    o = o + 2
                    ' A numerator of exactly "0" is drawn as a single 0, and a denominator of
                    ' exactly "1" puts the numerator inline. Only the remaining cases are stacked.
                    If bunshi = "0" Then
                        g.DrawString("0", fnt, Brushes.Black, xx + o, yy)
                        o = o + 15
                        k = k + 1
                    ElseIf bunbo = "1" Then
                        g.DrawString(bunshi, fnt, Brushes.Black, xx + o, yy)
                        o = o + bunshi.Length * 15
                        k = k + bunshi.ToString.Length
                    ElseIf bunshi.ToString.Length < bunbo.ToString.Length Then
                        oox = (bunbo.ToString.Length - bunshi.ToString.Length) * 7
                        pb = xx + o + 5
                        ppp = 0
                        tk = 0
                        tkk = 0
                        kkk = 0
                        kk = 0
                        For k5 = 0 To bunshi.Length - 1
                            ' A √ inside the numerator moves the pen 17 px, and tk is where its
                            ' overline should start. ppp = 6 marks that a root was seen. zz is the
                            ' number of characters from the √ to the end of the numerator, which
                            ' sizes the overline drawn after the loop.
                            If bunshi.Substring(k5, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, pb + oox, yy - 12)
                                tk = pb + 15 + 5
                                pb = pb + 15 + 2
                                ppp = 6
                                tkk = 2
                                zzx = pb
                                zz = bunshi.Length - bunshi.IndexOf("√")
                            ElseIf bunshi.Substring(k5, 1) = "Æ" Then '±
                                g.DrawString("+", fnt, Brushes.Black, pb + oox, yy - 14) ' +
                                g.DrawString("-", fnt, Brushes.Black, pb + oox, yy - 4) ' -
                                pb = pb + 14
                            ElseIf bunshi.Substring(k5, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, pb + oox + 4, yy - 12)
                                pb = pb + 10
                            ElseIf bunshi.Substring(k5, 1) >= "a" And bunshi.Substring(k5, 1) <= "z" Then
                                g.DrawString(bunshi.Substring(k5, 1), fntcc, Brushes.Black, pb + oox, yy - 12 - 5 + 2)
                                pb = pb + 14
                            Else
                                g.DrawString(bunshi.Substring(k5, 1), fnt, Brushes.Black, pb + oox, yy - 12)
                                pb = pb + 14
                            End If
                            ' After a root, each + or - sets kk to 5 px past the sign's left edge.
                            ' Only the last sign is kept, and the overline can end there so it
                            ' covers the radicand but not the term after it.
                            If ppp = 6 Then
                                If bunshi.Substring(k5, 1) = "+" Or bunshi.Substring(k5, 1) = "-" Then
                                    kk = pb + 5 - 14
                                End If
                            End If
                        Next
                        ' The overline over a root in a short numerator is 15 px per character
                        ' from the √ onward, minus 7, starting just after the √ glyph.
                        If bunshi.IndexOf("√") >= 0 Then
                            g.DrawLine(pen1b, zzx + oox, yy - 11, zzx + oox + 15 * zz - 7, yy - 11)
                        End If
                        ' Denominator characters step 15 px apart on a row 23 px below the
                        ' numerator, with letters in italic and ^ as a small 2.
                        For k5 = 0 To bunbo.Length - 1
                            If bunbo.Substring(k5, 1) >= "a" And bunbo.Substring(k5, 1) <= "z" Then
                                g.DrawString(bunbo.Substring(k5, 1), fntcc, Brushes.Black, xx + o + 5 + 15 * k5, 23 + yy - 12 - 5 + 2)
                            ElseIf bunbo.Substring(k5, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, xx + o + 5 + 15 * k5, 23 + yy - 12 + 2)
                            ElseIf bunbo.Substring(k5, 1) = "ß" Then '右上加工した√
                                g.DrawString("√", fnt, Brushes.Black, xx + o + 5 + 15 * k5, 23 + yy - 8)
                                fk = True
                                g.DrawLine(pen1b, xx + o + 15 + 15 * (k5 + 1), 25 + yy - 9, xx + o + 15 + 15 * (k5 + 1) + 10, 25 + yy - 9)
                            ElseIf bunbo.Substring(k5, 1) = "á" Then '右上加工した√
                                g.DrawString("√", fnt, Brushes.Black, xx + o + 5 + 15 * k5, 23 + yy - 8)
                                fk = True
                                g.DrawLine(pen1b, xx + o + 15 + 15 * (k5 + 1), 25 + yy - 9, xx + o + 15 + 15 * (k5 + 1) + 25, 25 + yy - 9)
                            Else
                                If fk = False Then
                                    g.DrawString(bunbo.Substring(k5, 1), fnt, Brushes.Black, xx + o + 5 + 15 * k5, 23 + yy - 12)
                                    g.DrawString(bunbo.Substring(k5, 1), fnt, Brushes.Black, xx + o + 5 + 15 * k5, 23 + yy - 12)
                                Else
                                    g.DrawString(bunbo.Substring(k5, 1), fnt, Brushes.Black, xx + o + 5 + 15 * k5, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' The bar width follows the longer denominator. For "1/12", pp = 2 × 13 +
                        ' 5 = 31, so the bar runs from xx + o + 5 to xx + o + 44 at yy + 13, and o
                        ' advances 43 px.
                        pp = bunbo.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + o + 5, 25 + yy - 12, xx + o + pp + 13, 25 + yy - 12)
                        o = o + pp + 7 + 5
                        k = k + bunbo.ToString.Length + 1
                    Else
                        ' When the numerator is at least as long, the denominator is shifted
                        ' instead, 7 px per missing character. It moves another 2 px (tkk) when
                        ' the numerator holds a root.
                        oox = (bunshi.ToString.Length - bunbo.ToString.Length) * 7
                        pb = xx + o + 5
                        ppp = 0
                        tk = 0
                        tkk = 0
                        kkk = 0
                        kk = 0
                        For k5 = 0 To bunshi.Length - 1
                            If bunshi.Substring(k5, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, pb, yy - 12)
                                tk = pb + 15 + 5
                                pb = pb + 15 + 2
                                ppp = 6
                                tkk = 2
                            ElseIf bunshi.Substring(k5, 1) = "Æ" Then '±
                                g.DrawString("+", fnt, Brushes.Black, pb, yy - 14) ' +
                                g.DrawString("-", fnt, Brushes.Black, pb, yy - 4) ' -
                                pb = pb + 14
                            ElseIf bunshi.Substring(k5, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, pb + 4, yy - 12)
                                pb = pb + 10
                            ElseIf bunshi.Substring(k5, 1) >= "a" And bunshi.Substring(k5, 1) <= "z" Then
                                g.DrawString(bunshi.Substring(k5, 1), fntcc, Brushes.Black, pb, yy - 12 - 5 + 2)
                                pb = pb + 14
                            Else
                                g.DrawString(bunshi.Substring(k5, 1), fnt, Brushes.Black, pb, yy - 12)
                                pb = pb + 14
                            End If
                            If ppp = 6 Then
                                If bunshi.Substring(k5, 1) = "+" Or bunshi.Substring(k5, 1) = "-" Then
                                    kk = pb + 5 - 14
                                End If
                            End If
                        Next
                        ' The root overline runs from tk either to the last sign after the root
                        ' or, when no such sign was seen (kk = 0), to 5 px past the end of the
                        ' numerator.
                        If ppp = 6 Then
                            kkk = pb + 5
                            If kkk > kk And kk > 0 Then
                                g.DrawLine(pen1b, tk, yy - 11, kk, yy - 11)
                            Else
                                g.DrawLine(pen1b, tk, yy - 11, kkk, yy - 11)
                            End If
                        End If
                        For k5 = 0 To bunbo.Length - 1
                            If bunbo.Substring(k5, 1) >= "a" And bunbo.Substring(k5, 1) <= "z" Then
                                g.DrawString(bunbo.Substring(k5, 1), fntcc, Brushes.Black, xx + o + 5 + oox + tkk + 15 * k5, 23 + yy - 12 - 5 + 2)
                            ElseIf bunbo.Substring(k5, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, xx + o + 5 + oox + tkk + 15 * k5, 23 + yy - 12 + 2)
                            ElseIf bunbo.Substring(k5, 1) = "ß" Then '右上加工した√
                                g.DrawString("√", fnt, Brushes.Black, xx + o + 5 + oox + tkk + 15 * k5, 23 + yy - 8)
                                fk = True
                                g.DrawLine(pen1b, xx + o + 15 + oox + tkk + 15 * (k5 + 1), 25 + yy - 9, xx + o + 15 + oox + tkk + 15 * (k5 + 1) + 10, 25 + yy - 9)
                            ElseIf bunbo.Substring(k5, 1) = "á" Then '右上加工した√
                                g.DrawString("√", fnt, Brushes.Black, xx + o + 5 + oox + tkk + 15 * k5, 23 + yy - 8)
                                fk = True
                                g.DrawLine(pen1b, xx + o + 15 + oox + tkk + 15 * (k5 + 1), 25 + yy - 9, xx + o + 15 + oox + tkk + 15 * (k5 + 1) + 25, 25 + yy - 9)
                            Else
                                If fk = False Then
                                    g.DrawString(bunbo.Substring(k5, 1), fnt, Brushes.Black, xx + o + 5 + oox + tkk + 15 * k5, 23 + yy - 12)
                                Else
                                    g.DrawString(bunbo.Substring(k5, 1), fnt, Brushes.Black, xx + o + 5 + oox + tkk + 15 * k5, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' The bar width follows the numerator, plus 6 px when it holds a root. For
                        ' "12/5", pp = 2 × 14 + 5 = 33, the bar runs from xx + o + 5 to xx + o +
                        ' 40, and o advances 33 + 7 + 5 - 5 = 40 px.
                        pp = bunshi.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + o + 5, 25 + yy - 12, xx + o + pp + 7 + ppp, 25 + yy - 12)
                        o = o + pp + 7 + 5 + ppp - 5
                        k = k + bunshi.ToString.Length + 1
                    End If
                Else
                    ' An ordinary character's width comes from its Shift_JIS byte length.
                    ' Single-byte characters advance 14 px and count 1; double-byte ones advance
                    ' 28 px and count 2.
                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + o, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        o = o + 14
                        k = k + 1
                    Else
                        ' ° is double-byte in Shift_JIS but narrow, so it takes 12 px while still
                        ' counting as 2 width units.
                        If Strings.Left(st, 1) = "°" Then
                            o = o + 12
                        Else
                            o = o + 28 '全角幅
                        End If
                        k = k + 2
                    End If
                End If
                ' An overline opened by the raised-root marker is closed here, running from zzy to
                ' the pen position after the character or fraction just drawn. Other branches do
                ' not close it.
                If fl = True Then
                    g.DrawLine(pen1b, zzy, yy - 12, o + xx, yy - 12)
                    fl = False
                End If
            End If
            ' A line wraps when it reaches su × 2 width units or passes 27 × su px. With su = 20
            ' that is 40 units or 540 px, and with su = 15 it is 30 units or 405 px.
            If k >= su * 2 Or o > 27 * su Then
                ' If the next character is a period or comma, it is drawn at the end of the
                ' current line and skipped, so a new line never starts with punctuation. The
                ' appended space keeps the string length in step with the extra character
                ' consumed.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + o, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                oo = o
                k = 0
                yy = yy + h
                o = 0
            End If
            ' Drops the character just handled; for a group this is its closing marker.
            st = st.Remove(0, 1)
        Next
        ' The scratch bitmap and its Graphics are created on every call, so they are released
        ' here.
        gk.Dispose()
        imgk.Dispose()
    End Sub
    ''' <summary>
    ''' Lays out a marked-up string the same way as gyou2, with the same widths, wrap rule and row
    ''' height, but draws onto img3 through g3 for the answer strip. It has no handling for the fk
    ''' toggles, the raised √ marker or the ß/á denominator roots. Those characters fall through to
    ''' plain drawing, and denominator digits are never lowered.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim ppp, oox, oo, o, k As Integer, bunshi As String, aa As String, tk As Integer, tkk As Integer, pb As Integer, j As Integer, h As Integer, bunbo As String, c As String
        Dim k1 As Integer, k2 As Integer, k3 As Integer, k4 As Integer, k5 As Integer, pp As Integer, kk As Integer, kkk As Integer, imgk As New Bitmap(50, 100), gk As Graphics = Graphics.FromImage(imgk)
        Dim zzx As Integer, zz As Integer
        h = 40
        yy = 12 + yy
        o = 0
        k = 0  '行内文字数
        For moji = 1 To st.Length
            ' The widths match gyou2 so that answers and problems written in the same markup take
            ' the same space.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, moji) < "{" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + o, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    o = o + 22
                Else
                    o = o + 15
                End If
                k = k + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + o + 3, yy)
                o = o + 12
                k = k + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fntt, Brushes.Black, xx + o + 3, yy)
                o = o + 12
                k = k + 1
            ElseIf Strings.Left(st, 1) = "Í" Then '『
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(imgk, xx + o + 5, yy - 12, 50, 200)
                o = o + 11
                k = k + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then '』
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(imgk, xx + o + 3, yy - 12, 50, 200)
                o = o + 14 - 5 + 3
                k = k + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '{
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(imgk, xx + o + 5, yy - 12, 50, 200)
                o = o + 11
                k = k + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '}
                gk.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gk.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(imgk, xx + o + 3, yy - 12, 50, 200)
                o = o + 14 - 5 + 3
                k = k + 1
            ElseIf Strings.Left(st, 1) = "&" Then '√ 開
                ' Same root-group handling as in gyou2: the contents are cut out, padded back with
                ' spaces, drawn after the √, and overlined by their own width.
                st = st.Remove(0, 1) + "   "
                j = st.IndexOf("&") '閉じの位置を探す()
                aa = Strings.Left(st, j) 'ルート内の文字
                c = ""
                For i = 1 To aa.Length + 2
                    c = c + " "
                Next
                st = st.Remove(0, j) + c
                g3.DrawString("√", fnt, Brushes.Black, xx + o + 3, yy)    'ルート記号を描く
                g3.DrawString(aa, fnt, Brushes.Black, xx + o + 3 + 19, yy)    'ルートの中を描く
                o = o + aa.Length * 16 + 24  '半角幅
                k = k + aa.Length + 1
                g3.DrawLine(pen1b, xx + o - aa.Length * 16, yy + 1, xx + o, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then '　開
                st = st.Remove(0, 1) + "   "
                j = st.IndexOf("@") '閉じの位置を探す()
                aa = Strings.Left(st, j) '中の文字
                c = ""
                For i = 1 To aa.Length + 2
                    c = c + " "
                Next
                st = st.Remove(0, j) + c
                g3.DrawString(aa, fnt, Brushes.Black, xx + o + 3, yy)    '中を描く
                o = o + aa.Length * 16  '半角幅
                k = k + aa.Length
            ElseIf Strings.Left(st, 1) = "¢" Then '⌒ 開
                st = st.Remove(0, 1) + "   "
                j = st.IndexOf("¢") '閉じの位置を探す()
                aa = Strings.Left(st, j) '中の文字
                c = ""
                For i = 1 To aa.Length + 2
                    c = c + " "
                Next
                st = st.Remove(0, j) + c
                g3.DrawString(aa, fnt, Brushes.Black, xx + o + 3, yy)    '中を描く
                o = o + aa.Length * 16  '半角幅
                k = k + aa.Length
                g3.DrawArc(pen1b, xx + o - aa.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then '±
                g3.DrawString("+", fnt, Brushes.Black, xx + o + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + o + 3, yy + 8)
                o = o + 17
                k = k + 1
            ElseIf Strings.Left(st, 1) = "^" Then ' 右上に2
                g3.DrawString("2", fntt, Brushes.Black, xx + o + 3, yy)
                o = o + 12
                k = k + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then ' 右上加工した2
                g3.DrawString("2", fntt, Brushes.Black, xx + o + 3, yy - 12)
                o = o + 12
                k = k + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then ' 右上3
                g3.DrawString("3", fntt, Brushes.Black, xx + o + 3, yy - 12)
                o = o + 12
                k = k + 1
            ElseIf Strings.Left(st, 1) = "#" Then '分数 開
                ' Fraction parsing matches gyou2, with longer runs of padding after the numerator
                ' and denominator are removed.
                st = st.Remove(0, 1) + "  "
                j = st.IndexOf("/") '閉じの位置を探す()
                bunshi = Strings.Left(st, j) '上の数字
                st = st.Remove(0, j + 1) + "                                       　  "
                j = st.IndexOf("#") '閉じの位置を探す()
                bunbo = Strings.Left(st, j) '下の数字
                st = st.Remove(0, j) + "                                    　 "
                o = o + 2
                If bunshi = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + o, yy)
                    o = o + 15
                    k = k + 1
                ElseIf bunbo = "1" Then
                    g3.DrawString(bunshi, fnt, Brushes.Black, xx + o, yy)
                    o = o + bunshi.Length * 15
                    k = k + bunshi.ToString.Length
                ElseIf bunshi.ToString.Length < bunbo.ToString.Length Then
                    oox = (bunbo.ToString.Length - bunshi.ToString.Length) * 7
                    pb = xx + o + 5
                    ppp = 0
                    tk = 0
                    tkk = 0
                    kkk = 0
                    kk = 0
                    For k5 = 0 To bunshi.Length - 1
                        If bunshi.Substring(k5, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, pb + oox, yy - 12)
                            tk = pb + 15 + 5
                            pb = pb + 15 + 2
                            ppp = 6
                            tkk = 2
                            zzx = pb
                            zz = bunshi.Length - bunshi.IndexOf("√")
                        ElseIf bunshi.Substring(k5, 1) = "Æ" Then '±
                            g3.DrawString("+", fnt, Brushes.Black, pb + oox, yy - 14) ' +
                            g3.DrawString("-", fnt, Brushes.Black, pb + oox, yy - 4) ' -
                            pb = pb + 14
                        ElseIf bunshi.Substring(k5, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, pb + oox + 4, yy - 12 + 2)
                            pb = pb + 10
                        ElseIf bunshi.Substring(k5, 1) >= "a" And bunshi.Substring(k5, 1) <= "z" Then
                            g3.DrawString(bunshi.Substring(k5, 1), fntcc, Brushes.Black, pb + oox, yy - 12 - 5 + 2)
                            pb = pb + 14
                        Else
                            g3.DrawString(bunshi.Substring(k5, 1), fnt, Brushes.Black, pb + oox, yy - 12)
                            pb = pb + 14
                        End If
                        If ppp = 6 Then
                            If bunshi.Substring(k5, 1) = "+" Or bunshi.Substring(k5, 1) = "-" Then
                                kk = pb + 5 - 14
                            End If
                        End If
                    Next
                    If bunshi.IndexOf("√") >= 0 Then
                        g3.DrawLine(pen1b, zzx + oox, yy - 11, zzx + oox + 15 * zz - 7, yy - 11)
                    End If
                    For k5 = 0 To bunbo.Length - 1
                        If bunbo.Substring(k5, 1) >= "a" And bunbo.Substring(k5, 1) <= "z" Then
                            g3.DrawString(bunbo.Substring(k5, 1), fntcc, Brushes.Black, xx + o + 5 + 15 * k5, 23 + yy - 12 - 5 + 2)
                        ElseIf bunbo.Substring(k5, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx + o + 5 + 15 * k5, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(bunbo.Substring(k5, 1), fnt, Brushes.Black, xx + o + 5 + 15 * k5, 23 + yy - 12)
                        End If
                    Next
                    pp = bunbo.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + o + 5, 25 + yy - 12, xx + o + pp + 13, 25 + yy - 12)
                    o = o + pp + 7 + 5
                    k = k + bunbo.ToString.Length + 1
                Else
                    oox = (bunshi.ToString.Length - bunbo.ToString.Length) * 7
                    pb = xx + o + 5
                    ppp = 0
                    tk = 0
                    tkk = 0
                    kkk = 0
                    kk = 0
                    For k5 = 0 To bunshi.Length - 1
                        If bunshi.Substring(k5, 1) = "√" Then
                            g3.DrawString("√", fnt, Brushes.Black, pb, yy - 12)
                            tk = pb + 15 + 5
                            pb = pb + 15 + 2
                            ppp = 6
                            tkk = 2
                        ElseIf bunshi.Substring(k5, 1) = "Æ" Then '±
                            g3.DrawString("+", fnt, Brushes.Black, pb, yy - 14) ' +
                            g3.DrawString("-", fnt, Brushes.Black, pb, yy - 4) ' -
                            pb = pb + 14
                        ElseIf bunshi.Substring(k5, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, pb + 4, yy - 12)
                            pb = pb + 10
                        ElseIf bunshi.Substring(k5, 1) >= "a" And bunshi.Substring(k5, 1) <= "z" Then
                            g3.DrawString(bunshi.Substring(k5, 1), fntcc, Brushes.Black, pb, yy - 12 - 5 + 2)
                            pb = pb + 14
                        Else
                            g3.DrawString(bunshi.Substring(k5, 1), fnt, Brushes.Black, pb, yy - 12)
                            pb = pb + 14
                        End If
                        If ppp = 6 Then
                            If bunshi.Substring(k5, 1) = "+" Or bunshi.Substring(k5, 1) = "-" Then
                                kk = pb + 5 - 14
                            End If
                        End If
                    Next
                    If ppp = 6 Then
                        kkk = pb + 5
                        If kkk > kk And kk > 0 Then
                            g3.DrawLine(pen1b, tk, yy - 11, kk, yy - 11)
                        Else
                            g3.DrawLine(pen1b, tk, yy - 11, kkk, yy - 11)
                        End If
                    End If
                    For k5 = 0 To bunbo.Length - 1
                        If bunbo.Substring(k5, 1) >= "a" And bunbo.Substring(k5, 1) <= "z" Then
                            g3.DrawString(bunbo.Substring(k5, 1), fntcc, Brushes.Black, xx + o + 5 + oox + tkk + 15 * k5, 23 + yy - 12 - 5 + 2)
                        ElseIf bunbo.Substring(k5, 1) = "^" Then
                            g3.DrawString("2", fntt, Brushes.Black, xx + o + 5 + oox + tkk + 15 * k5, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(bunbo.Substring(k5, 1), fnt, Brushes.Black, xx + o + 5 + oox + tkk + 15 * k5, 23 + yy - 12)
                        End If
                    Next
                    pp = bunshi.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + o + 5, 25 + yy - 12, xx + o + pp + 7 + ppp, 25 + yy - 12)
                    o = o + pp + 7 + 5 + ppp - 5
                    k = k + bunshi.ToString.Length + 1
                End If
                '分数　閉じ
            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + o, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    o = o + 14
                    k = k + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        o = o + 12
                    Else
                        o = o + 28
                    End If
                    k = k + 2
                End If
            End If
            ' Same wrap rule as gyou2: 2 × su width units or 27 × su px, with a trailing period or
            ' comma kept on the line it belongs to.
            If k >= su * 2 Or o > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + o, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                oo = o
                k = 0
                yy = yy + h
                o = 0
            End If
            st = st.Remove(0, 1)
        Next
        gk.Dispose()
        imgk.Dispose()
    End Sub
    ''' <summary>
    ''' Builds √a × √b with a ≠ b from L; the answer is √(ab) simplified.
    ''' Example: &amp;6&amp;×&amp;10&amp; gives 2&amp;15&amp;.
    ''' </summary>
    Sub squroot11()
        Dim su1, su2, su4, hanbun As Integer
        dai = ""
        kota = ""
        ' Both factors are drawn again until they differ, so a problem never squares a single
        ' root.
        Do
            ' The ten candidates are all square-free, so each factor is already in simplest root
            ' form.
            Select Case rnd.Next(0, 10)
                Case 0
                    su1 = 2
                Case 1
                    su1 = 3
                Case 2
                    su1 = 5
                Case 3
                    su1 = 6
                Case 4
                    su1 = 7
                Case 5
                    su1 = 10
                Case 6
                    su1 = 11
                Case 7
                    su1 = 13
                Case 8
                    su1 = 14
                Case 9
                    su1 = 15
            End Select
            Select Case rnd.Next(0, 10)
                Case 0
                    su2 = 2
                Case 1
                    su2 = 3
                Case 2
                    su2 = 5
                Case 3
                    su2 = 6
                Case 4
                    su2 = 7
                Case 5
                    su2 = 10
                Case 6
                    su2 = 11
                Case 7
                    su2 = 13
                Case 8
                    su2 = 14
                Case 9
                    su2 = 15
            End Select
        Loop Until su1 <> su2
        dai = "&" + su1.ToString + "&×&" + su2.ToString + "&"
        ' The largest square factor of ab is pulled out of the root.
        su4 = su1 * su2
        hanbun = 1
        ' k2 rises from 1 to 100, so hanbun ends as the largest k2 whose square divides the
        ' product. For 14 × 15 = 210 only k2 = 1 divides, giving "&210&"; for 6 × 10 = 60, k2 = 2
        ' is the largest.
        For k2 = 1 To 100
            If su4 Mod (k2 * k2) = 0 Then
                hanbun = k2
            End If
        Next
        ' Both divisions are exact because hanbun² divides su4, so the implicit conversion back to
        ' Integer loses nothing: 60 / 2 / 2 = 15.
        su4 = su4 / hanbun / hanbun
        If hanbun = 1 Then
            kota = "&" + su4.ToString + "&"
        Else
            kota = hanbun.ToString + "&" + su4.ToString + "&"
        End If
    End Sub
    ''' <summary>
    ''' Builds √a × √(ak²) (either order) with a from {2,3,5,6,7,10,11} and k in 2..4; the answer
    ''' is the integer ka. Example: &amp;3&amp;×&amp;12&amp; gives 6.
    ''' </summary>
    Sub squroot12()
        Dim su1, su2, su3 As Integer
        dai = ""
        kota = ""
        Select Case rnd.Next(0, 7)
            Case 0
                su1 = 2
            Case 1
                su1 = 3
            Case 2
                su1 = 5
            Case 3
                su1 = 6
            Case 4
                su1 = 7
            Case 5
                su1 = 10
            Case 6
                su1 = 11
        End Select
        ' Random.Next excludes its upper bound, so k is 2, 3 or 4. With a = 5 and k = 3 the second
        ' factor is 45, and the answer is 15.
        su2 = rnd.Next(2, 5)
        su3 = su1 * su2 * su2
        ' A coin toss decides which factor is written first; the answer is the same either way.
        If rnd.Next(0, 2) < 1 Then
            dai = "&" + su1.ToString + "&×&" + su3.ToString + "&"
        Else
            dai = "&" + su3.ToString + "&×&" + su1.ToString + "&"
        End If
        ' √(a × ak²) = ak.
        kota = (su1 * su2).ToString
    End Sub
    ''' <summary>
    ''' Builds k√a × √b with k in 2..5 and a ≠ b from {2,3,5,6,7,10}; the answer is k√(ab)
    ''' simplified. Example: 2&amp;6&amp;×&amp;3&amp; gives 6&amp;2&amp;.
    ''' </summary>
    Sub squroot13()
        Dim su1, su2, su3, su4, hanbun As Integer
        dai = ""
        kota = ""
        ' The coefficient k is drawn from 2..5, before the loop, so redrawing the roots never
        ' changes it.
        su3 = rnd.Next(2, 6)
        Do
            Select Case rnd.Next(0, 6)
                Case 0
                    su1 = 2
                Case 1
                    su1 = 3
                Case 2
                    su1 = 5
                Case 3
                    su1 = 6
                Case 4
                    su1 = 7
                Case 5
                    su1 = 10
            End Select
            Select Case rnd.Next(0, 6)
                Case 0
                    su2 = 2
                Case 1
                    su2 = 3
                Case 2
                    su2 = 5
                Case 3
                    su2 = 6
                Case 4
                    su2 = 7
                Case 5
                    su2 = 10
            End Select
        Loop Until su1 <> su2
        dai = su3.ToString + "&" + su1.ToString + "&×&" + su2.ToString + "&"
        ' The two radicands are distinct and square-free, so their product is never a perfect
        ' square and a root always stays in the answer. For 3&10&×&6&, 60 = 4 × 15 gives "6&15&".
        su4 = su1 * su2
        hanbun = 1
        For k2 = 1 To 100
            If su4 Mod (k2 * k2) = 0 Then
                hanbun = k2
            End If
        Next
        su4 = su4 / hanbun / hanbun
        ' The coefficient is at least 2, so it is always written.
        kota = (su3 * hanbun).ToString + "&" + su4.ToString + "&"
    End Sub
    ''' <summary>
    ''' Builds a√b × c√d with a, c in 2..5 and b ≠ d from {2,3,5,6,7,10}; the answer is ac√(bd)
    ''' simplified. Example: 2&amp;3&amp;×3&amp;6&amp; gives 18&amp;2&amp;.
    ''' </summary>
    Sub squroot14()
        Dim su1, su2, su3, su4, su5, hanbun As Integer
        dai = ""
        kota = ""
        ' Both coefficients are drawn from 2..5 and may be equal; only the radicands must differ.
        su3 = rnd.Next(2, 6)
        su4 = rnd.Next(2, 6)
        Do
            Select Case rnd.Next(0, 6)
                Case 0
                    su1 = 2
                Case 1
                    su1 = 3
                Case 2
                    su1 = 5
                Case 3
                    su1 = 6
                Case 4
                    su1 = 7
                Case 5
                    su1 = 10
            End Select
            Select Case rnd.Next(0, 6)
                Case 0
                    su2 = 2
                Case 1
                    su2 = 3
                Case 2
                    su2 = 5
                Case 3
                    su2 = 6
                Case 4
                    su2 = 7
                Case 5
                    su2 = 10
            End Select
        Loop Until su1 <> su2
        dai = su3.ToString + "&" + su1.ToString + "&×" + su4.ToString + "&" + su2.ToString + "&"
        su5 = su1 * su2
        hanbun = 1
        For k2 = 1 To 100
            If su5 Mod (k2 * k2) = 0 Then
                hanbun = k2
            End If
        Next
        su5 = su5 / hanbun / hanbun
        ' The coefficients multiply with the factor pulled out of the root. For 5&7&×2&10&, 70 is
        ' square-free, so the answer is "10&70&".
        kota = (su3 * su4 * hanbun).ToString + "&" + su5.ToString + "&"
    End Sub
    ''' <summary>
    ''' Builds √a × √b × √c with a, b, c distinct from {2,3,5,6,7,10}; the answer is √(abc)
    ''' simplified, an integer when abc is a square. Example: &amp;2&amp;×&amp;5&amp;×&amp;6&amp;
    ''' gives 2&amp;15&amp;; &amp;2&amp;×&amp;3&amp;×&amp;6&amp; gives 6.
    ''' </summary>
    Sub squroot15()
        Dim su1, su2, su3, su4, hanbun As Integer
        dai = ""
        kota = ""
        Do
            Select Case rnd.Next(0, 6)
                Case 0
                    su1 = 2
                Case 1
                    su1 = 3
                Case 2
                    su1 = 5
                Case 3
                    su1 = 6
                Case 4
                    su1 = 7
                Case 5
                    su1 = 10
            End Select
            Select Case rnd.Next(0, 6)
                Case 0
                    su2 = 2
                Case 1
                    su2 = 3
                Case 2
                    su2 = 5
                Case 3
                    su2 = 6
                Case 4
                    su2 = 7
                Case 5
                    su2 = 10
            End Select
            Select Case rnd.Next(0, 6)
                Case 0
                    su3 = 2
                Case 1
                    su3 = 3
                Case 2
                    su3 = 5
                Case 3
                    su3 = 6
                Case 4
                    su3 = 7
                Case 5
                    su3 = 10
            End Select
        Loop Until su1 <> su2 And su2 <> su3 And su1 <> su3
        dai = "&" + su1.ToString + "&×&" + su2.ToString + "&×&" + su3.ToString + "&"
        su4 = su1 * su2 * su3
        hanbun = 1
        For k2 = 1 To 100
            If su4 Mod (k2 * k2) = 0 Then
                hanbun = k2
            End If
        Next
        ' After simplification, 3 × 5 × 10 = 150 = 25 × 6 gives hanbun 5 and su4 6, so the answer
        ' is "5&6&".
        su4 = su4 / hanbun / hanbun
        ' 2·3·6 and 2·5·10 are squares, so the root disappears.
        If su4 = 1 Then
            kota = hanbun.ToString
        Else
            If hanbun = 1 Then
                kota = "&" + su4.ToString + "&"
            Else
                kota = hanbun.ToString + "&" + su4.ToString + "&"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds -√a × √b, √a × (-√b) or -√a × (-√b) with a ≠ b from L; the answer is ±√(ab)
    ''' simplified. Example: &amp;6&amp;×(-&amp;3&amp;) gives -3&amp;2&amp;.
    ''' </summary>
    Sub squroot16()
        Dim sign1, su1, su2, su4, hanbun, si As Integer
        dai = ""
        kota = ""
        Do
            Select Case rnd.Next(0, 10)
                Case 0
                    su1 = 2
                Case 1
                    su1 = 3
                Case 2
                    su1 = 5
                Case 3
                    su1 = 6
                Case 4
                    su1 = 7
                Case 5
                    su1 = 10
                Case 6
                    su1 = 11
                Case 7
                    su1 = 13
                Case 8
                    su1 = 14
                Case 9
                    su1 = 15
            End Select
            Select Case rnd.Next(0, 10)
                Case 0
                    su2 = 2
                Case 1
                    su2 = 3
                Case 2
                    su2 = 5
                Case 3
                    su2 = 6
                Case 4
                    su2 = 7
                Case 5
                    su2 = 10
                Case 6
                    su2 = 11
                Case 7
                    su2 = 13
                Case 8
                    su2 = 14
                Case 9
                    su2 = 15
            End Select
        Loop Until su1 <> su2
        ' One minus sign makes the product negative, two make it positive.
        Select Case rnd.Next(0, 3)
            ' Cases 0 and 1 put a single minus sign on one factor, case 2 on both; the markup for
            ' a negative second factor wraps it in parentheses.
            Case 0
                sign1 = -1
                dai = "-&" + su1.ToString + "&×&" + su2.ToString + "&"
            Case 1
                sign1 = -1
                dai = "&" + su1.ToString + "&×(-&" + su2.ToString + "&)"
            Case 2
                sign1 = 1
                dai = "-&" + su1.ToString + "&×(-&" + su2.ToString + "&)"
        End Select
        su4 = su1 * su2
        hanbun = 1
        For k2 = 1 To 100
            If su4 Mod (k2 * k2) = 0 Then
                hanbun = k2
            End If
        Next
        su4 = su4 / hanbun / hanbun
        ' si carries both the sign and the pulled-out factor. For -&6&×&10&, sign1 = -1 and hanbun
        ' = 2 give si = -2 and "-2&15&".
        si = sign1 * hanbun
        ' The ±1 cases write no coefficient digit, so the answer reads "-&…&" or "&…&" rather than
        ' "-1&…&". The order of the Case clauses does not matter because the ranges do not
        ' overlap.
        Select Case si
            Case < -1
                kota = si.ToString + "&" + su4.ToString + "&"
            Case -1
                kota = "-&" + su4.ToString + "&"
            Case 0
                kota = "0"
            Case 1
                kota = "&" + su4.ToString + "&"
            Case > 1
                kota = si.ToString + "&" + su4.ToString + "&"
        End Select
    End Sub
    ''' <summary>
    ''' Builds (k√a)² or (-k√a)² with k in 1..5 (k = 1 not written) and a from L; the answer is
    ''' k²a. Example: (-2&amp;3&amp;)^ gives 12.
    ''' </summary>
    Sub squroot17()
        Dim su1, su2 As Integer
        Dim hikustr As String
        hikustr = ""
        dai = ""
        kota = ""
        ' k is drawn from 1..5. With k = 3 and a = 7, (3&7&)^ gives 9 × 7 = 63.
        su2 = rnd.Next(1, 6)
        Select Case rnd.Next(0, 10)
            Case 0
                su1 = 2
            Case 1
                su1 = 3
            Case 2
                su1 = 5
            Case 3
                su1 = 6
            Case 4
                su1 = 7
            Case 5
                su1 = 10
            Case 6
                su1 = 11
            Case 7
                su1 = 13
            Case 8
                su1 = 14
            Case 9
                su1 = 15
        End Select
        If rnd.Next(0, 2) < 1 Then
            hikustr = "-"
        Else
            hikustr = ""
        End If
        ' A coefficient of 1 is left out of the markup, so the problem shows (√a)² or (-√a)².
        If su2 = 1 Then
            dai = "(" + hikustr + "&" + su1.ToString + "&)^"
        Else
            dai = "(" + hikustr + su2.ToString + "&" + su1.ToString + "&)^"
        End If
        ' The square removes the sign: (±k√a)² = k²a.
        kota = (su2 * su2 * su1).ToString
    End Sub
    ''' <summary>
    ''' Builds set 1 from squroot11 and records monnum = 1 for Button8. Thirty distinct problems and
    ''' answers are stored, and the first five are drawn under a numbered heading.
    ''' </summary>
    Sub mon1()
        monnum = 1
        ' Blanks both the problem area and the answer strip, and redisplays the empty answers so
        ' stale answers disappear with the old problems.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim koko As Boolean
        Dim daistr, kotastr As String
        Dim numnum, g0, g1, g2 As Integer
        g0 = 30
        ' Emptying mondai first lets the duplicate check below compare only against problems from
        ' this run.
        For k1 = 1 To g0
            mondai(k1) = ""
        Next
        numnum = 0
        For k1 = 1 To g0
            numnum = numnum + 1
            ' A candidate is rejected if its markup matches any of mondai(1..29). Slots not yet
            ' filled hold "", so only earlier picks can match. The generator must be able to
            ' produce at least 30 distinct strings for this to finish; squroot11 has 10 × 9 = 90.
            Do
                daistr = ""
                kotastr = ""
                koko = False
                squroot11()
                daistr = dai
                kotastr = kota
                For k2 = 1 To g0 - 1
                    If daistr = mondai(k2) Then
                        koko = True
                    End If
                Next
            Loop Until koko = False
            mondai(numnum) = daistr
            monkotas(numnum) = kotastr
        Next
        ' Only problems 1 to 5 are drawn, one per row at y = 60, 160, …, 460. The other stored
        ' problems are used only through monkotas.
        For k4 = 1 To 5
            ' Labels from (10) on are two digits wide, so they start at x = 36 instead of 50 to
            ' keep the problem text aligned.
            If k4 <= 9 Then
                gyou2(50, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 20)
            Else
                gyou2(36, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 20)
            End If
        Next
        Dim mondaistr As String
        mondaistr = "　次の計算をしなさい。"
        ' The heading is drawn last at y = 0, above the first problem row, with a 20-character
        ' line width.
        gyou2(0, 0, "１." + mondaistr, 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same steps as mon1, using squroot12 as set 2. Its 7 radicands × 3 multipliers × 2 orders
    ''' give 42 distinct problems, enough for thirty unique ones.
    ''' </summary>
    Sub mon2()
        monnum = 2
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim koko As Boolean
        Dim daistr, kotastr As String
        Dim numnum, g0, g1, g2 As Integer
        g0 = 30
        For k1 = 1 To g0
            mondai(k1) = ""
        Next
        numnum = 0
        For k1 = 1 To g0
            numnum = numnum + 1
            Do
                daistr = ""
                kotastr = ""
                koko = False
                squroot12()
                daistr = dai
                kotastr = kota
                For k2 = 1 To g0 - 1
                    If daistr = mondai(k2) Then
                        koko = True
                    End If
                Next
            Loop Until koko = False
            mondai(numnum) = daistr
            monkotas(numnum) = kotastr
        Next
        For k4 = 1 To 5
            If k4 <= 9 Then
                gyou2(50, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 20)
            Else
                gyou2(36, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 20)
            End If
        Next
        Dim mondaistr As String
        mondaistr = "　次の計算をしなさい。"
        ' This heading uses a 25-character line width where the other sets use 20.
        gyou2(0, 0, "２." + mondaistr, 25)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same steps as mon1, using squroot13 as set 3. Problems are laid out with su = 15, so they
    ''' wrap at 30 width units or 405 px; 4 coefficients × 30 ordered radicand pairs give 120
    ''' distinct problems.
    ''' </summary>
    Sub mon3()
        monnum = 3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim koko As Boolean
        Dim daistr, kotastr As String
        Dim numnum, g0, g1, g2 As Integer
        g0 = 30
        For k1 = 1 To g0
            mondai(k1) = ""
        Next
        numnum = 0
        For k1 = 1 To g0
            numnum = numnum + 1
            Do
                daistr = ""
                kotastr = ""
                koko = False
                squroot13()
                daistr = dai
                kotastr = kota
                For k2 = 1 To g0 - 1
                    If daistr = mondai(k2) Then
                        koko = True
                    End If
                Next
            Loop Until koko = False
            mondai(numnum) = daistr
            monkotas(numnum) = kotastr
        Next
        For k4 = 1 To 5
            If k4 <= 9 Then
                gyou2(50, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 15)
            Else
                gyou2(36, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 15)
            End If
        Next
        Dim mondaistr As String
        mondaistr = "　次の計算をしなさい。"
        gyou2(0, 0, "３." + mondaistr, 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same steps as mon1, using squroot14 as set 4, with 4 × 4 × 30 = 480 possible problems and a
    ''' 15-character problem width.
    ''' </summary>
    Sub mon4()
        monnum = 4
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim koko As Boolean
        Dim daistr, kotastr As String
        Dim numnum, g0, g1, g2 As Integer
        g0 = 30
        For k1 = 1 To g0
            mondai(k1) = ""
        Next
        numnum = 0
        For k1 = 1 To g0
            numnum = numnum + 1
            Do
                daistr = ""
                kotastr = ""
                koko = False
                squroot14()
                daistr = dai
                kotastr = kota
                For k2 = 1 To g0 - 1
                    If daistr = mondai(k2) Then
                        koko = True
                    End If
                Next
            Loop Until koko = False
            mondai(numnum) = daistr
            monkotas(numnum) = kotastr
        Next
        For k4 = 1 To 5
            If k4 <= 9 Then
                gyou2(50, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 15)
            Else
                gyou2(36, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 15)
            End If
        Next
        Dim mondaistr As String
        mondaistr = "　次の計算をしなさい。"
        gyou2(0, 0, "４." + mondaistr, 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same steps as mon1, using squroot15 as set 5. Its 6 × 5 × 4 = 120 ordered triples are enough
    ''' for thirty unique problems.
    ''' </summary>
    Sub mon5()
        monnum = 5
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim koko As Boolean
        Dim daistr, kotastr As String
        Dim numnum, g0, g1, g2 As Integer
        g0 = 30
        For k1 = 1 To g0
            mondai(k1) = ""
        Next
        numnum = 0
        For k1 = 1 To g0
            numnum = numnum + 1
            Do
                daistr = ""
                kotastr = ""
                koko = False
                squroot15()
                daistr = dai
                kotastr = kota
                For k2 = 1 To g0 - 1
                    If daistr = mondai(k2) Then
                        koko = True
                    End If
                Next
            Loop Until koko = False
            mondai(numnum) = daistr
            monkotas(numnum) = kotastr
        Next
        For k4 = 1 To 5
            If k4 <= 9 Then
                gyou2(50, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 15)
            Else
                gyou2(36, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 15)
            End If
        Next
        Dim mondaistr As String
        mondaistr = "　次の計算をしなさい。"
        gyou2(0, 0, "５." + mondaistr, 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same steps as mon1, using squroot16 as set 6. The 90 ordered radicand pairs times 3 sign
    ''' patterns give 270 possible problems.
    ''' </summary>
    Sub mon6()
        monnum = 6
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim koko As Boolean
        Dim daistr, kotastr As String
        Dim numnum, g0, g1, g2 As Integer
        g0 = 30
        For k1 = 1 To g0
            mondai(k1) = ""
        Next
        numnum = 0
        For k1 = 1 To g0
            numnum = numnum + 1
            Do
                daistr = ""
                kotastr = ""
                koko = False
                squroot16()
                daistr = dai
                kotastr = kota
                For k2 = 1 To g0 - 1
                    If daistr = mondai(k2) Then
                        koko = True
                    End If
                Next
            Loop Until koko = False
            mondai(numnum) = daistr
            monkotas(numnum) = kotastr
        Next
        For k4 = 1 To 5
            If k4 <= 9 Then
                gyou2(50, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 15)
            Else
                gyou2(36, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 15)
            End If
        Next
        Dim mondaistr As String
        mondaistr = "　次の計算をしなさい。"
        gyou2(0, 0, "６." + mondaistr, 20)
        PictureBox1.Image = img
    End Sub
    ''' <summary>
    ''' Same steps as mon1, using squroot17 as set 7. Its 5 coefficients × 10 radicands × 2 signs
    ''' give 100 possible problems.
    ''' </summary>
    Sub mon7()
        monnum = 7
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g3.FillRectangle(Brushes.White, 0, 0, 300, 600)
        PictureBox3.Image = img3
        Dim koko As Boolean
        Dim daistr, kotastr As String
        Dim numnum, g0, g1, g2 As Integer
        g0 = 30
        For k1 = 1 To g0
            mondai(k1) = ""
        Next
        numnum = 0
        For k1 = 1 To g0
            numnum = numnum + 1
            Do
                daistr = ""
                kotastr = ""
                koko = False
                squroot17()
                daistr = dai
                kotastr = kota
                For k2 = 1 To g0 - 1
                    If daistr = mondai(k2) Then
                        koko = True
                    End If
                Next
            Loop Until koko = False
            mondai(numnum) = daistr
            monkotas(numnum) = kotastr
        Next
        For k4 = 1 To 5
            If k4 <= 9 Then
                gyou2(50, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 15)
            Else
                gyou2(36, 100 * k4 - 40, "(" + k4.ToString + ") " + mondai(k4), 15)
            End If
        Next
        Dim mondaistr As String
        mondaistr = "　次の計算をしなさい。"
        gyou2(0, 0, "７." + mondaistr, 20)
        PictureBox1.Image = img
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Each problem button simply builds and draws its set; the answers stay hidden until
        ' Button7 is pressed.
        mon1()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon4()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon6()
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        ' Set 7 is bound to Button11; Button7 is the answer button.
        mon7()
    End Sub

    ''' <summary>
    ''' Draws a new set of the current type, then reopens the print windows Form12 and Form13.
    ''' Closing each one first replaces any window already open with a newly shown one.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' monnum is 0 only until some mon routine has run, so there is no set to rebuild yet.
        If monnum = 0 Then
            MessageBox.Show("問題が選ばれていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Select monnum
                Case 1
                    mon1()
                Case 2
                    mon2()
                Case 3
                    mon3()
                Case 4
                    mon4()
                Case 5
                    mon5()
                Case 6
                    mon6()
                Case 7
                    mon7()
            End Select
            ' These are the default form instances. Closing disposes each one, so the following
            ' Show opens a fresh instance.
            Form12.Close()
            Form12.Show()
            Form13.Close()
            Form13.Show()
        End If
    End Sub

    ''' <summary>
    ''' Draws the stored answers for the current set onto the answer strip. Only the first five
    ''' answers are drawn, matching the five problems shown.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Only the left 230 px of the 300-px strip are whitened before redrawing.
        g3.FillRectangle(Brushes.White, 0, 0, 230, 600)
        Dim zzz As String = ""
        Select Case monnum
            Case 0
                ' These labels start at x = 5 for one digit and x = -9 for two digits, so the
                ' answer text after them lines up.
                gyou23(5, 60, "(1) " + monkotas(1), 15)
                gyou23(5, 160, "(6) " + monkotas(6), 15)
                gyou23(-9, 260, "(11) " + monkotas(11), 15)
                gyou23(-9, 360, "(16) " + monkotas(16), 15)
                gyou23(-9, 460, "(21) " + monkotas(21), 15)
            ' Each answer is drawn at y = 100 × ii - 40, the same y as problem ii on img, with its
            ' label on the row 40 px above.
            Case 1 To 8
                For ii = 1 To 5
                    If ii <= 9 Then
                        gyou23(0, 100 * ii - 80, "(" + ii.ToString + ") ", 15)
                        gyou23(0, 100 * ii - 40, monkotas(ii), 15)
                    Else
                        gyou23(-14, 100 * ii - 80, "(" + ii.ToString + ") ", 15)
                        gyou23(0, 100 * ii - 40, monkotas(ii), 15)
                    End If
                Next
            ' Two answers share each row here: entries 1..5 under labels (1) to (5), and entries
            ' 31..35 under labels (6) to (10).
            Case 9
                For ii = 1 To 5
                    If ii <= 9 Then
                        gyou23(0, 100 * ii - 80, "(" + ii.ToString + ")" + monkotas(ii), 15)
                        gyou23(0, 100 * ii - 40, "(" + (ii + 5).ToString + ")" + monkotas(ii + 30), 15)
                    Else
                        gyou23(-14, 100 * ii - 80, "(" + ii.ToString + ")" + monkotas(ii), 15)
                        gyou23(-14, 100 * ii - 40, "(" + (ii + 5).ToString + ")" + monkotas(ii + 30), 15)
                    End If
                Next
        End Select
        PictureBox3.Image = img3
    End Sub

    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim answer As DialogResult,
            pb As PictureBox
        ' Asks before copying the problem sheet to the clipboard; declining leaves the clipboard
        ' untouched.
        answer = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If answer = DialogResult.Yes Then
            pb = PictureBox1
            If Not pb.Image Is Nothing Then
                ' Passing True asks the clipboard to keep the image after the application exits.
                Clipboard.SetDataObject(pb.Image, True)
            End If
            pb = Nothing
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub
    Private Sub PictureBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick
        Dim answer As DialogResult,
    pb As PictureBox
        ' Same as the problem-sheet handler, but copies the answer strip.
        answer = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If answer = DialogResult.Yes Then
            pb = PictureBox3
            If Not pb.Image Is Nothing Then
                Clipboard.SetDataObject(pb.Image, True)
            End If
            pb = Nothing
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    Private Sub Form11_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Closing this form also closes the two print windows, so they do not stay open without
        ' it.
        Form12.Close()
        Form13.Close()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Close followed by Show discards any open Form14 and shows a freshly created one;
        ' Button10 does the same for Form15.
        Form14.Close()
        Form14.Show()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Form15.Close()
        Form15.Show()
    End Sub
End Class
