' Lets the user choose one of 35 codes (A1 to E7) in each of 30 combo boxes, copy a group selector
' into five boxes at once, and save or load the 30 choices as one comma-separated Shift_JIS line
' in the dataSR55 folder. Button1 runs mon1, which hands each box's code to kensaku. kensaku calls
' the matching method on the default instance of Form11, Form21, Form31, Form41 or Form51 and
' reads back that form's dai and kota. mon1 then stores these texts, skipping repeats, in the
' public arrays mondai and monkotas, and only after that are Form56 and Form57 closed and
' reopened. The form also holds two layout routines, gyou2 and gyou23, that draw a marked-up
' string with fractions, radicals, superscripts and ± signs onto the shared bitmaps behind g and
' g3, wrapping at a given line width.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Text
''' <summary>
''' The bitmaps and Graphics objects below are created once per form instance and reused by every
''' call to the drawing routines; nothing in those routines clears them, so each call draws over
''' whatever earlier calls left.
''' </summary>
Public Class Form55

    ''' <summary>
    ''' gc is bound to this bitmap when the form is constructed, so assigning a new Bitmap to canvas
    ''' later would leave gc still drawing on the old one.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)

    Public gc As Graphics = Graphics.FromImage(canvas)

    Public kotacan1 As New Bitmap(600, 600)

    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public g4can1 As New Bitmap(600, 50)

    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)

    ''' <summary>
    ''' Surface written by gyou2 through g, 1300 by 600 pixels; with a 40-pixel line pitch only
    ''' about fifteen lines fit, and GDI+ clips anything placed lower rather than raising an error.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' Surface written by gyou23 through g3, only 300 pixels wide; with su = 10 a line may grow to
    ''' just over 270 pixels from xx before wrapping, so xx plus that must stay under 300 or the
    ''' tail is clipped.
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
    ''' fnt, the 20-point face, is the body font for ordinary characters, radicals, fraction digits
    ''' and brackets; fntcc (22-point italic) is used for lowercase letters and fntt (12-point) for
    ''' the small 2 and 3 of superscripts.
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
    ''' pen1b draws every fraction bar, radical overline and arc in gyou2 and gyou23.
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
    ''' monkotas(j) receives the kota text that mon1 gets from kensaku for slot j, in slots 1 to 30,
    ''' paired by index with mondai(j).
    ''' </summary>
    Public monkota(100) As String
    Public monkotas(100) As String

    ''' <summary>
    ''' mon1 clears slots 1 to 30, fills them with the dai texts and compares each new text against
    ''' them to reject repeats.
    ''' </summary>
    Public mondai(120) As String
    Public monnum As Integer

    ''' <summary>
    ''' mon1 declares locals named dai and kota, so its assignments go to those locals and leave
    ''' these public fields unchanged.
    ''' </summary>
    Public dai, kota As String
    Public dai1, dai2 As String
    Public zan1, zan2 As String
    Public za(100) As String

    Public kota1, kota2 As String

    Public kota11, kota22 As String

    ''' <summary>
    ''' Counts the bytes stTarget takes in Shift_JIS; the layout routines compare this with the
    ''' character count to tell a one-byte character from a two-byte one, e.g. "a" gives 1 while a
    ''' full-width kana gives 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer

        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)

    End Function
    '/ 文字列右から切り出し
    ' ※ 「stTarget」を右から「iLength」文字分、文字列を切り出します。
    ' 　 「iLength」に０ 未満は指定できません。
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String

        ' The test reads as (iLength <= Length) = False, so a request longer than the string
        ' returns the whole string; otherwise the tail starts at Length - iLength, e.g. "abcde"
        ' with 2 gives Substring(3) = "de". A negative iLength passes the test and makes Substring
        ' throw.
        If iLength <= stTarget.Length = False Then Return stTarget

        Return stTarget.Substring(stTarget.Length - iLength)

    End Function
    '/ 文字列左から切り出し
    ' ※ 「stTarget」を先頭から「iLength」文字分、文字列を切り出します。
    ' 　 「iLength」に０ 未満は指定できません。
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String

        ' Same guard as sRight: a longer request returns stTarget unchanged, otherwise the first
        ' iLength characters come back, e.g. "abcde" with 2 gives "ab", and 0 gives an empty
        ' string.
        If iLength <= stTarget.Length = False Then Return stTarget

        Return stTarget.Substring(0, iLength)

    End Function
    ''' <summary>
    ''' Draws st on g from (xx, yy) as flowing text, one item per loop pass. hx is the pixel offset
    ''' inside the current line and w the line's width in half-width units. su is the line length in
    ''' full-width units and sets both a unit limit (2 × su) and a pixel limit (27 × su). Markers
    ''' switch layout: &amp; for a radical run, @ for a plain run, ¢ for a run with an arc, # for a
    ''' fraction, plus single-character codes for tall brackets, ± and superscripts.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim w As Integer
        Dim hx As Integer
        ' Each wrap moves yy down by this 40-pixel line pitch.
        Dim hy As Integer = 40
        Dim hx1, ps As Integer
        Dim a1, b1, a2, s1, sl, hd As Integer
        Dim s2, s3, s4 As String
        ' Scratch bitmap used to stretch a bracket glyph to double height; it exists only for this
        ' call and is disposed at the end.
        Dim img0 As New Bitmap(50, 100)
        Dim g0 As Graphics = Graphics.FromImage(img0)
        ' All glyphs are placed relative to yy + 12, leaving room above the line for numerators
        ' drawn at yy - 12 and for raised superscripts.
        yy = 12 + yy
        hx = 0
        w = 0
        ' The pass count is fixed from the starting length, and each pass removes the first
        ' character at the bottom of the loop. Markers that swallow several characters in one pass
        ' append spaces, so the string does not run empty before the passes end; Remove(0, 1) on
        ' an empty string would throw. The padding spaces are then drawn as ordinary 14-pixel
        ' blanks.
        For u = 1 To st.Length
            ' Characters comparing between "a" and "z" go in the italic face 4 pixels above the
            ' body y; m and w advance 22 pixels, others 15, and each counts one unit.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + hx, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    hx += 22
                Else
                    hx += 15
                End If
                w += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                ' Draws a small 3 at the line's top y without lifting it, unlike the Ó code
                ' further down, which draws the same glyph 12 pixels higher.
                g.DrawString("3", fntt, Brushes.Black, xx + hx + 3, yy)
                hx += 12
                w += 1
            ElseIf Strings.Left(st, 1) = "Í" Then '(
                ' For a bracket, img0 is cleared to white, the glyph is drawn at a small negative
                ' x, and the 50×100 image is drawn at 50×200, so the bracket is stretched to twice
                ' its height and starts 12 pixels above the text. Because the scratch image is
                ' opaque white, the whole 50×200 block it covers on g is painted white too.
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(img0, xx + hx + 5, yy - 12, 50, 200)
                hx += 11
                w += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then ')
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(img0, xx + hx + 3, yy - 12, 50, 200)
                ' Closing brackets advance 12 pixels (14 - 5 + 3), one more than the 11 used after
                ' an opening bracket.
                hx += 14 - 5 + 3
                w += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '{
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(img0, xx + hx + 5, yy - 12, 50, 200)
                hx += 11
                w += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '}
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(img0, xx + hx + 3, yy - 12, 50, 200)
                hx += 14 - 5 + 3
                w += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' A radical run is written &content&. The opening & is dropped and three spaces
                ' appended, ps finds the closing &, s2 takes the content, and the content is
                ' removed so the closing & sits first and is consumed by the Remove at the loop's
                ' end. s3 adds len(s2) + 2 spaces to cover the characters this single pass
                ' swallowed. Without a closing &, IndexOf gives -1 and Strings.Left throws on the
                ' negative length.
                st = st.Remove(0, 1) & "   "
                ps = st.IndexOf("&")
                s2 = Strings.Left(st, ps)
                s3 = ""
                For sp = 1 To s2.Length + 2
                    s3 = s3 & " "
                Next
                st = st.Remove(0, ps) & s3
                ' For "&3&": √ is drawn at hx + 3 and "3" at hx + 22, hx grows by 1×16 + 24 = 40
                ' and w by 2, and the overline runs from the new hx - 16 to the new hx at yy + 1,
                ' just above the text.
                g.DrawString("√", fnt, Brushes.Black, xx + hx + 3, yy)
                g.DrawString(s2, fnt, Brushes.Black, xx + hx + 3 + 19, yy)
                hx = hx + s2.Length * 16 + 24
                w = w + s2.Length + 1
                g.DrawLine(pen1b, xx + hx - s2.Length * 16, yy + 1, xx + hx, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                ' An @content@ run is drawn as one string in the body font and advances 16 pixels
                ' and one unit per character; its letters do not get the italic face that single
                ' lowercase letters get.
                st = st.Remove(0, 1) & "   "
                ps = st.IndexOf("@")
                s2 = Strings.Left(st, ps)
                s3 = ""
                For sp = 1 To s2.Length + 2
                    s3 = s3 & " "
                Next
                st = st.Remove(0, ps) & s3
                g.DrawString(s2, fnt, Brushes.Black, xx + hx + 3, yy)
                hx = hx + s2.Length * 16
                w = w + s2.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                ' A ¢content¢ run is parsed and advanced exactly like the @ run, then an arc is
                ' drawn over it.
                st = st.Remove(0, 1) & "   "
                ps = st.IndexOf("¢")
                s2 = Strings.Left(st, ps)
                s3 = ""
                For sp = 1 To s2.Length + 2
                    s3 = s3 & " "
                Next
                st = st.Remove(0, ps) & s3
                g.DrawString(s2, fnt, Brushes.Black, xx + hx + 3, yy)
                hx = hx + s2.Length * 16
                w = w + s2.Length
                ' The arc's 24×10 box starts 8 pixels left of the run's midpoint (new hx - len×8),
                ' and the angles 185 to 355 trace its upper half; e.g. for two characters the box
                ' starts at the new hx - 24.
                g.DrawArc(pen1b, xx + hx - s2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then '±
                ' ± is built from a + drawn 2 pixels up and a - drawn 8 pixels down at the same x,
                ' advancing 17 pixels and one unit.
                g.DrawString("+", fnt, Brushes.Black, xx + hx + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + hx + 3, yy + 8)
                hx += 17
                w += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                ' ^ gives a small 2 at the line's top y, advancing 12 pixels and one unit; Ò below
                ' draws the same glyph 12 pixels higher.
                g.DrawString("2", fntt, Brushes.Black, xx + hx + 3, yy)
                hx += 12
                w += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then 'up 2
                g.DrawString("2", fntt, Brushes.Black, xx + hx + 3, yy - 12)
                hx += 12
                w += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then 'up 3
                g.DrawString("3", fntt, Brushes.Black, xx + hx + 3, yy - 12)
                hx += 12
                w += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' A fraction is written #numerator/denominator#. After the # is dropped, s2 takes
                ' everything before the first /, the numerator and / are removed, s3 takes
                ' everything up to the closing #, and the denominator is removed so that # is
                ' consumed at the loop's end. Each step appends spaces, including a full-width
                ' one, so the string stays long enough for the fixed pass count.
                st = st.Remove(0, 1) & "  "
                ps = st.IndexOf("/")
                s2 = Strings.Left(st, ps)
                st = st.Remove(0, ps + 1) & "                   　  "
                ps = st.IndexOf("#")
                s3 = Strings.Left(st, ps)
                st = st.Remove(0, ps) & "                    　 "
                ' Every fraction form, including the inline ones, is preceded by 2 pixels of
                ' space.
                hx += 2
                ' A numerator of 0 draws just "0"; a denominator of 1 (next branch) draws the
                ' numerator inline at 15 pixels per character, so "#5/1#" renders as a plain 5.
                If s2 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + hx, yy)
                    hx += 15
                    w += 1
                ElseIf s3 = "1" Then
                    g.DrawString(s2, fnt, Brushes.Black, xx + hx, yy)
                    hx = hx + s2.Length * 15
                    w = w + s2.ToString.Length
                Else
                    ' When the numerator is shorter than the denominator, hd shifts each numerator
                    ' glyph right by 7 pixels per missing character, centring it over the wider
                    ' denominator; e.g. "#1/12#" gives hd = 7.
                    If s2.ToString.Length < s3.ToString.Length Then
                        hd = (s3.ToString.Length - s2.ToString.Length) * 7
                        'A1上付き数の場合
                        hx1 = xx + hx + 5
                        a1 = 0
                        b1 = 0
                        a2 = 0
                        s1 = 0
                        sl = 0
                        For j = 0 To s2.Length - 1
                            ' Numerator glyphs sit 12 pixels above the line; a √ there advances 17
                            ' pixels, a raised small 2 advances 10, and other characters advance
                            ' 14, with letters in italic.
                            If s2.Substring(j, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, hx1 + hd, yy - 12)
                                a1 = hx1 + 15 + 5
                                hx1 = hx1 + 15 + 2
                                a2 = 6
                                s1 = 2
                            ElseIf s2.Substring(j, 1) = "Æ" Then '±
                                g.DrawString("+", fnt, Brushes.Black, hx1 + hd, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, hx1 + hd, yy - 4)
                                hx1 = hx1 + 14
                            ElseIf s2.Substring(j, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, hx1 + hd + 4, yy - 12)
                                hx1 = hx1 + 10
                            ElseIf s2.Substring(j, 1) >= "a" And s2.Substring(j, 1) <= "z" Then
                                g.DrawString(s2.Substring(j, 1), fntcc, Brushes.Black, hx1 + hd, yy - 12 - 5 + 2)
                                hx1 = hx1 + 14
                            Else
                                g.DrawString(s2.Substring(j, 1), fnt, Brushes.Black, hx1 + hd, yy - 12)
                                hx1 = hx1 + 14
                            End If
                            If a2 = 6 Then
                                If s2.Substring(j, 1) = "+" Or s2.Substring(j, 1) = "-" Then
                                    sl = hx1 + 5 - 14
                                End If
                            End If
                        Next
                        ' Denominator characters sit 23 pixels below the numerator row, 15 pixels
                        ' apart, starting 5 pixels past the fraction's left edge.
                        For j = 0 To s3.Length - 1
                            If s3.Substring(j, 1) >= "a" And s3.Substring(j, 1) <= "z" Then
                                g.DrawString(s3.Substring(j, 1), fntcc, Brushes.Black, xx + hx + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                            Else
                                g.DrawString(s3.Substring(j, 1), fnt, Brushes.Black, xx + hx + 5 + 15 * j, 23 + yy - 12)
                            End If
                        Next
                        ' Bar length and advance follow the denominator: for "#1/12#", ps = 2×13 +
                        ' 5 = 31, the bar spans hx + 5 to hx + 44, hx grows by 43 and w by 3.
                        ps = s3.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + hx + 5, 25 + yy - 12, xx + hx + ps + 13, 25 + yy - 12)
                        hx += ps + 7 + 5
                        w = w + s3.ToString.Length + 1
                    Else
                        '分子のほうが長い時
                        hd = (s2.ToString.Length - s3.ToString.Length) * 7
                        'A2 上付き数の場合
                        hx1 = xx + hx + 5
                        a1 = 0
                        b1 = 0
                        a2 = 0
                        s1 = 0
                        sl = 0
                        ' When the numerator is at least as long, it starts at the fraction's left
                        ' edge, and hd instead shifts the denominator right by 7 pixels per extra
                        ' numerator character.
                        For j = 0 To s2.Length - 1
                            ' A √ sets a1 to where its overline begins, 5 pixels past the glyph;
                            ' a2 adds 6 pixels of fraction width and s1 adds a 2-pixel shift to
                            ' the denominator.
                            If s2.Substring(j, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, hx1, yy - 12)
                                a1 = hx1 + 15 + 5
                                hx1 = hx1 + 15 + 2
                                a2 = 6
                                s1 = 2
                            ElseIf s2.Substring(j, 1) = "Æ" Then '±
                                g.DrawString("+", fnt, Brushes.Black, hx1, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, hx1, yy - 4)
                                hx1 = hx1 + 14
                            ElseIf s2.Substring(j, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, hx1 + 4, yy - 12)
                                hx1 = hx1 + 10
                            ElseIf s2.Substring(j, 1) >= "a" And s2.Substring(j, 1) <= "z" Then
                                g.DrawString(s2.Substring(j, 1), fntcc, Brushes.Black, hx1, yy - 12 - 5 + 2)
                                hx1 = hx1 + 14
                            Else
                                g.DrawString(s2.Substring(j, 1), fnt, Brushes.Black, hx1, yy - 12)
                                hx1 = hx1 + 14
                            End If
                            If a2 = 6 Then
                                If s2.Substring(j, 1) = "+" Or s2.Substring(j, 1) = "-" Then
                                    ' After a √, each + or - sets sl to the x just before that
                                    ' sign, where the overline should stop so it covers only the
                                    ' radicand; a later sign overwrites it, so the last sign wins.
                                    sl = hx1 + 5 - 14
                                End If
                            End If
                        Next
                        ' For "√3+1" starting at X: a1 = X+20, the 3 moves hx1 to X+31, the +
                        ' moves it to X+45 and sets sl = X+36, and the 1 ends at X+59, so b1 =
                        ' X+64. Since b1 > sl > 0, the overline spans X+20 to X+36, over the 3
                        ' only. With no sign after the √, sl stays 0 and the line runs to b1.
                        If a2 = 6 Then 'A3 √があった場合
                            b1 = hx1 + 5
                            '一番右と左
                            If b1 > sl And sl > 0 Then
                                g.DrawLine(pen1b, a1, yy - 11, sl, yy - 11)
                            Else
                                g.DrawLine(pen1b, a1, yy - 11, b1, yy - 11)
                            End If
                        End If
                        ' Denominator glyphs start hd + s1 pixels further in, so they are centred
                        ' under the longer numerator and sit 2 more pixels right when a radical
                        ' widened it.
                        For j = 0 To s3.Length - 1

                            If s3.Substring(j, 1) >= "a" And s3.Substring(j, 1) <= "z" Then
                                g.DrawString(s3.Substring(j, 1), fntcc, Brushes.Black, xx + hx + 5 + hd + s1 + 15 * j, 23 + yy - 12 - 5 + 2)
                            Else
                                g.DrawString(s3.Substring(j, 1), fnt, Brushes.Black, xx + hx + 5 + hd + s1 + 15 * j, 23 + yy - 12)
                            End If
                        Next
                        ' The bar counts 14 pixels per numerator character plus a2; e.g. "#12/5#"
                        ' gives ps = 33, a bar from hx + 5 to hx + 40, hx growing by 40 (33 + 7 +
                        ' 5 + 0 - 5) and w by 3.
                        ps = s2.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + hx + 5, 25 + yy - 12, xx + hx + ps + 7 + a2, 25 + yy - 12)
                        hx = hx + ps + 7 + 5 + a2 - 5
                        w = w + s2.ToString.Length + 1
                    End If
                End If


            Else
                ' Any other character is drawn in the body font, and its advance depends on
                ' whether it takes one or two bytes in Shift_JIS.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + hx, yy)
                ' A one-byte character advances 14 pixels and counts one unit. A two-byte
                ' character advances 28 pixels and counts two units, except ° in that branch,
                ' which advances only 12 pixels but still counts two.
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    hx += 14
                    w += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        hx += 12
                    Else
                        hx += 28
                    End If
                    w += 2
                End If
            End If
            ' A line ends when it reaches 2 × su units or passes 27 × su pixels; with su = 20 that
            ' is after 40 half-width units or beyond 540 pixels, whichever comes first. The test
            ' runs after each item, so a wide fraction or radical can overshoot before the wrap.
            If w >= su * 2 Or hx > 27 * su Then
                ' If the next character is a full-width or half-width comma or full stop, it is
                ' drawn at the end of this line instead of starting the next. Removing the current
                ' character here plus the Remove at the loop's end consumes both in one pass, and
                ' the appended space keeps the pass count balanced.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + hx, yy)
                    st += " "
                    st = st.Remove(0, 1)
                End If
                hx1 = hx
                w = 0
                yy += hy
                ' Every wrapped line restarts at xx with w cleared, so all lines share the same
                ' left edge.
                hx = 0
            End If
            ' Consumes the character handled in this pass, or the closing marker that the
            ' multi-character cases left at the front.
            st = st.Remove(0, 1)
        Next
        ' Only the per-call scratch objects are released here; g and img are form fields and keep
        ' what was drawn.
        g0.Dispose()
        img0.Dispose()
    End Sub
    ''' <summary>
    ''' Follows the same layout rules as gyou2 line for line, but every glyph goes to g3 and the
    ''' 300-pixel-wide img3, so the two renderings only match while both routines keep identical
    ''' spacing and markup handling.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim w As Integer
        Dim hx As Integer
        Dim hy As Integer = 40
        Dim hx1, ps As Integer
        Dim a1, b1, a2, s1, sl, hd As Integer
        Dim s2, s3, s4 As String
        Dim img0 As New Bitmap(50, 100)
        Dim g0 As Graphics = Graphics.FromImage(img0)
        yy = 12 + yy
        hx = 0
        w = 0
        ' As in gyou2, the pass count is fixed from the starting length, and the marker branches
        ' pad st with spaces so that Remove(0, 1) still finds a character in the extra passes.
        For u = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + hx, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    hx += 22
                Else
                    hx += 15
                End If
                w += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + hx + 3, yy)
                hx += 12
                w += 1
            ElseIf Strings.Left(st, 1) = "Í" Then '(
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("(", fnt, Brushes.Black, -7, 0)
                ' The stretched bracket image is painted onto g3 with its white background,
                ' covering a 50×200 block of the narrow surface.
                g3.DrawImage(img0, xx + hx + 5, yy - 12, 50, 200)
                hx += 11
                w += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then ')
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(img0, xx + hx + 3, yy - 12, 50, 200)
                hx += 14 - 5 + 3
                w += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '{
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(img0, xx + hx + 5, yy - 12, 50, 200)
                hx += 11
                w += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '}
                g0.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g0.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(img0, xx + hx + 3, yy - 12, 50, 200)
                hx += 14 - 5 + 3
                w += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) & "   "
                ps = st.IndexOf("&")
                s2 = Strings.Left(st, ps)
                s3 = ""
                For sp = 1 To s2.Length + 2
                    s3 = s3 & " "
                Next
                ' Same radical layout as gyou2: "&2&" advances hx by 40 and w by 2, with the
                ' overline over the last 16 pixels.
                st = st.Remove(0, ps) & s3
                g3.DrawString("√", fnt, Brushes.Black, xx + hx + 3, yy)
                g3.DrawString(s2, fnt, Brushes.Black, xx + hx + 3 + 19, yy)
                hx = hx + s2.Length * 16 + 24
                w = w + s2.Length + 1
                g3.DrawLine(pen1b, xx + hx - s2.Length * 16, yy + 1, xx + hx, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                ps = st.IndexOf("@")
                s2 = Strings.Left(st, ps)
                s3 = ""
                For sp = 1 To s2.Length + 2
                    s3 = s3 & " "
                Next
                st = st.Remove(0, ps) & s3
                g3.DrawString(s2, fnt, Brushes.Black, xx + hx + 3, yy)
                hx = hx + s2.Length * 16
                w = w + s2.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                ps = st.IndexOf("¢")
                s2 = Strings.Left(st, ps)
                s3 = ""
                For sp = 1 To s2.Length + 2
                    s3 = s3 & " "
                Next
                st = st.Remove(0, ps) & s3
                g3.DrawString(s2, fnt, Brushes.Black, xx + hx + 3, yy)
                hx = hx + s2.Length * 16
                w = w + s2.Length
                g3.DrawArc(pen1b, xx + hx - s2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then '±
                g3.DrawString("+", fnt, Brushes.Black, xx + hx + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + hx + 3, yy + 8)
                hx += 17
                w += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + hx + 3, yy)
                hx += 12
                w += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then 'up 2
                g3.DrawString("2", fntt, Brushes.Black, xx + hx + 3, yy - 12)
                hx += 12
                w += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then 'up 3
                g3.DrawString("3", fntt, Brushes.Black, xx + hx + 3, yy - 12)
                hx += 12
                w += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & "  "
                ps = st.IndexOf("/")
                s2 = Strings.Left(st, ps)
                st = st.Remove(0, ps + 1) & "                   　  "
                ps = st.IndexOf("#")
                s3 = Strings.Left(st, ps)
                st = st.Remove(0, ps) & "                    　 "
                hx += 2
                If s2 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + hx, yy)
                    hx += 15
                    w += 1
                ElseIf s3 = "1" Then
                    g3.DrawString(s2, fnt, Brushes.Black, xx + hx, yy)
                    hx = hx + s2.Length * 15
                    w = w + s2.ToString.Length
                Else
                    If s2.ToString.Length < s3.ToString.Length Then
                        hd = (s3.ToString.Length - s2.ToString.Length) * 7
                        'A1上付き数の場合
                        hx1 = xx + hx + 5
                        a1 = 0
                        b1 = 0
                        a2 = 0
                        s1 = 0
                        sl = 0
                        For j = 0 To s2.Length - 1
                            If s2.Substring(j, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, hx1 + hd, yy - 12)
                                a1 = hx1 + 15 + 5
                                hx1 = hx1 + 15 + 2
                                a2 = 6
                                s1 = 2
                            ElseIf s2.Substring(j, 1) = "Æ" Then '±
                                g3.DrawString("+", fnt, Brushes.Black, hx1 + hd, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, hx1 + hd, yy - 4)
                                hx1 = hx1 + 14
                            ElseIf s2.Substring(j, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, hx1 + hd + 4, yy - 12)
                                hx1 = hx1 + 10
                            ElseIf s2.Substring(j, 1) >= "a" And s2.Substring(j, 1) <= "z" Then
                                g3.DrawString(s2.Substring(j, 1), fntcc, Brushes.Black, hx1 + hd, yy - 12 - 5 + 2)
                                hx1 = hx1 + 14
                            Else
                                g3.DrawString(s2.Substring(j, 1), fnt, Brushes.Black, hx1 + hd, yy - 12)
                                hx1 = hx1 + 14
                            End If
                            If a2 = 6 Then
                                If s2.Substring(j, 1) = "+" Or s2.Substring(j, 1) = "-" Then
                                    sl = hx1 + 5 - 14
                                End If
                            End If
                        Next
                        For j = 0 To s3.Length - 1
                            If s3.Substring(j, 1) >= "a" And s3.Substring(j, 1) <= "z" Then
                                g3.DrawString(s3.Substring(j, 1), fntcc, Brushes.Black, xx + hx + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(s3.Substring(j, 1), fnt, Brushes.Black, xx + hx + 5 + 15 * j, 23 + yy - 12)
                            End If
                        Next
                        ps = s3.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + hx + 5, 25 + yy - 12, xx + hx + ps + 13, 25 + yy - 12)
                        hx += ps + 7 + 5
                        w = w + s3.ToString.Length + 1
                    Else
                        '分子のほうが長い時
                        hd = (s2.ToString.Length - s3.ToString.Length) * 7
                        'A2 上付き数の場合
                        hx1 = xx + hx + 5
                        a1 = 0
                        b1 = 0
                        a2 = 0
                        s1 = 0
                        sl = 0
                        For j = 0 To s2.Length - 1
                            If s2.Substring(j, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, hx1, yy - 12)
                                a1 = hx1 + 15 + 5
                                hx1 = hx1 + 15 + 2
                                a2 = 6
                                s1 = 2
                            ElseIf s2.Substring(j, 1) = "Æ" Then '±
                                g3.DrawString("+", fnt, Brushes.Black, hx1, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, hx1, yy - 4)
                                hx1 = hx1 + 14
                            ElseIf s2.Substring(j, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, hx1 + 4, yy - 12)
                                hx1 = hx1 + 10
                            ElseIf s2.Substring(j, 1) >= "a" And s2.Substring(j, 1) <= "z" Then
                                g3.DrawString(s2.Substring(j, 1), fntcc, Brushes.Black, hx1, yy - 12 - 5 + 2)
                                hx1 = hx1 + 14
                            Else
                                g3.DrawString(s2.Substring(j, 1), fnt, Brushes.Black, hx1, yy - 12)
                                hx1 = hx1 + 14
                            End If
                            If a2 = 6 Then
                                If s2.Substring(j, 1) = "+" Or s2.Substring(j, 1) = "-" Then
                                    sl = hx1 + 5 - 14
                                End If
                            End If
                        Next
                        ' Here too the overline stops just before a + or - that follows the √;
                        ' otherwise it runs to 5 pixels past the last numerator glyph.
                        If a2 = 6 Then 'A3 √があった場合
                            b1 = hx1 + 5
                            '一番右と左
                            If b1 > sl And sl > 0 Then
                                g3.DrawLine(pen1b, a1, yy - 11, sl, yy - 11)
                            Else
                                g3.DrawLine(pen1b, a1, yy - 11, b1, yy - 11)
                            End If
                        End If
                        For j = 0 To s3.Length - 1
                            If s3.Substring(j, 1) >= "a" And s3.Substring(j, 1) <= "z" Then
                                g3.DrawString(s3.Substring(j, 1), fntcc, Brushes.Black, xx + hx + 5 + hd + s1 + 15 * j, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(s3.Substring(j, 1), fnt, Brushes.Black, xx + hx + 5 + hd + s1 + 15 * j, 23 + yy - 12)
                            End If
                        Next
                        ps = s2.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + hx + 5, 25 + yy - 12, xx + hx + ps + 7 + a2, 25 + yy - 12)
                        hx = hx + ps + 7 + 5 + a2 - 5
                        w = w + s2.ToString.Length + 1
                    End If
                End If


            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + hx, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    hx += 14
                    w += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        hx += 12
                    Else
                        hx += 28
                    End If
                    w += 2
                End If
            End If
            ' With su = 10, a line on this narrow surface ends after 20 units or beyond 270 pixels
            ' from xx.
            If w >= su * 2 Or hx > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + hx, yy)
                    st += " "
                    st = st.Remove(0, 1)
                End If
                hx1 = hx
                w = 0
                yy += hy
                hx = 0
            End If
            st = st.Remove(0, 1)
        Next
        g0.Dispose()
        img0.Dispose()
    End Sub
    ''' <summary>
    ''' For each of the 30 boxes in order, asks kensaku for a dai and kota text pair, rejects a dai
    ''' text already stored, and writes slot j of mondai and monkotas. Slot numbers equal box
    ''' numbers, because j advances once per box and the retry jump re-enters below that increment.
    ''' </summary>
    Sub mon1()
        Dim ii, j As Integer
        Dim dai, kota As String
        Dim kota1(2) As String
        Dim mondaikb As Boolean
        dai = ""
        ' Cases exist only for 1 to 30, so with a larger gs the extra slots would receive empty
        ' texts.
        Dim gs As Integer = 30
        ' Clearing first keeps texts left from an earlier run from triggering the duplicate check.
        For ii = 1 To gs
            mondai(ii) = ""
        Next
        j = 0
        For i = 1 To gs
            j += 1
1000:       kota = ""
            ' The retry label sits just above, so a rejected text resets dai, kota and the flag
            ' and runs the same Case again with i and j unchanged.
            dai = ""
            mondaikb = False
            Select Case i
                Case 1
                    dai = ComboBox1.Text
                    ' kensaku returns a three-element array holding the dai text in element 0 and
                    ' the kota text in element 1; an empty box or an unlisted code gives two empty
                    ' strings.
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 2
                    dai = ComboBox2.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 3
                    dai = ComboBox3.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 4
                    dai = ComboBox4.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 5
                    dai = ComboBox5.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 6
                    dai = ComboBox6.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 7
                    dai = ComboBox7.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 8
                    dai = ComboBox8.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 9
                    dai = ComboBox9.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 10
                    dai = ComboBox10.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 11
                    dai = ComboBox11.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 12
                    dai = ComboBox12.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 13
                    dai = ComboBox13.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 14
                    dai = ComboBox14.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 15
                    dai = ComboBox15.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 16
                    dai = ComboBox16.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 17
                    dai = ComboBox17.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 18
                    dai = ComboBox18.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 19
                    dai = ComboBox19.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 20
                    dai = ComboBox20.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 21
                    dai = ComboBox21.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 22
                    dai = ComboBox22.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 23
                    dai = ComboBox23.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 24
                    dai = ComboBox24.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 25
                    dai = ComboBox25.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 26
                    dai = ComboBox26.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 27
                    dai = ComboBox27.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 28
                    dai = ComboBox28.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 29
                    dai = ComboBox29.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
                Case 30
                    dai = ComboBox30.Text
                    kota1 = kensaku(dai)
                    dai = kota1(0)
                    kota = kota1(1)
            End Select
            ' The duplicate test covers slots 1 to 29, and an empty dai is never flagged, so empty
            ' or unknown boxes store empty strings without retrying; e.g. if box 3 returns the
            ' same text as slot 1, mondaikb turns True.
            For h1 = 1 To gs - 1 '重複チェック
                If dai <> "" And dai = mondai(h1) Then mondaikb = True
            Next
            ' On a repeat, control jumps back and kensaku is called again for the same box; the
            ' loop moves on only once the returned text differs from every one already stored.
            If mondaikb = True Then GoTo 1000
            ' Both texts are stored under the same index, so mondai(j) and monkotas(j) stay
            ' paired.
            mondai(j) = dai
            monkotas(j) = kota
        Next
    End Sub
    ''' <summary>
    ''' The letter of the code picks Form11, Form21, Form31, Form41 or Form51 under 平方根計算, and the
    ''' digit picks one of that form's seven squroot methods, called on its default instance. That
    ''' form's dai and kota are then read into m and k. Any other input, including an empty string,
    ''' matches no Case and returns empty texts.
    ''' </summary>
    Public Function kensaku(ByVal st As String) As String()
        Dim m As String
        ' d has indexes 0 to 2; only 0 and 1 are filled, and d(2) stays Nothing.
        Dim d(2) As String
        Dim n As String
        Dim k As String
        m = ""
        n = ""
        k = ""
        Select Case st
            Case "A1"
                平方根計算.Form11.squroot11()
                ' Order matters in every branch: the form's fields are read only after its method
                ' has run. Because strings are immutable, a later call that reassigns those fields
                ' does not alter the texts already placed in m and k.
                m = 平方根計算.Form11.dai : k = 平方根計算.Form11.kota
            Case "A2"
                平方根計算.Form11.squroot12()
                m = 平方根計算.Form11.dai : k = 平方根計算.Form11.kota
            Case "A3"
                平方根計算.Form11.squroot13()
                m = 平方根計算.Form11.dai : k = 平方根計算.Form11.kota
            Case "A4"
                平方根計算.Form11.squroot14()
                m = 平方根計算.Form11.dai : k = 平方根計算.Form11.kota
            Case "A5"
                平方根計算.Form11.squroot15()
                m = 平方根計算.Form11.dai : k = 平方根計算.Form11.kota
            Case "A6"
                平方根計算.Form11.squroot16()
                m = 平方根計算.Form11.dai : k = 平方根計算.Form11.kota
            Case "A7"
                平方根計算.Form11.squroot17()
                m = 平方根計算.Form11.dai : k = 平方根計算.Form11.kota
            Case "B1"
                平方根計算.Form21.squroot21()
                m = 平方根計算.Form21.dai : k = 平方根計算.Form21.kota
            Case "B2"
                平方根計算.Form21.squroot22()
                m = 平方根計算.Form21.dai : k = 平方根計算.Form21.kota
            Case "B3"
                平方根計算.Form21.squroot23()
                m = 平方根計算.Form21.dai : k = 平方根計算.Form21.kota
            Case "B4"
                平方根計算.Form21.squroot24()
                m = 平方根計算.Form21.dai : k = 平方根計算.Form21.kota
            Case "B5"
                平方根計算.Form21.squroot25()
                m = 平方根計算.Form21.dai : k = 平方根計算.Form21.kota
            Case "B6"
                平方根計算.Form21.squroot26()
                m = 平方根計算.Form21.dai : k = 平方根計算.Form21.kota
            Case "B7"
                平方根計算.Form21.squroot27()
                m = 平方根計算.Form21.dai : k = 平方根計算.Form21.kota
            Case "C1"
                平方根計算.Form31.squroot31()
                m = 平方根計算.Form31.dai : k = 平方根計算.Form31.kota
            Case "C2"
                平方根計算.Form31.squroot32()
                m = 平方根計算.Form31.dai : k = 平方根計算.Form31.kota
            Case "C3"
                平方根計算.Form31.squroot33()
                m = 平方根計算.Form31.dai : k = 平方根計算.Form31.kota
            Case "C4"
                平方根計算.Form31.squroot34()
                m = 平方根計算.Form31.dai : k = 平方根計算.Form31.kota
            Case "C5"
                平方根計算.Form31.squroot35()
                m = 平方根計算.Form31.dai : k = 平方根計算.Form31.kota

            Case "C6"
                平方根計算.Form31.squroot36()
                m = 平方根計算.Form31.dai : k = 平方根計算.Form31.kota
            Case "C7"
                平方根計算.Form31.squroot37()
                m = 平方根計算.Form31.dai : k = 平方根計算.Form31.kota
            Case "D1"
                平方根計算.Form41.squroot41()
                m = 平方根計算.Form41.dai : k = 平方根計算.Form41.kota
            Case "D2"
                平方根計算.Form41.squroot42()
                m = 平方根計算.Form41.dai : k = 平方根計算.Form41.kota
            Case "D3"
                平方根計算.Form41.squroot43()
                m = 平方根計算.Form41.dai : k = 平方根計算.Form41.kota
            Case "D4"
                平方根計算.Form41.squroot44()
                m = 平方根計算.Form41.dai : k = 平方根計算.Form41.kota
            Case "D5"
                平方根計算.Form41.squroot45()
                m = 平方根計算.Form41.dai : k = 平方根計算.Form41.kota
            Case "D6"
                平方根計算.Form41.squroot46()
                m = 平方根計算.Form41.dai : k = 平方根計算.Form41.kota
            Case "D7"
                平方根計算.Form41.squroot47()
                m = 平方根計算.Form41.dai : k = 平方根計算.Form41.kota
            Case "E1"
                平方根計算.Form51.squroot51()
                m = 平方根計算.Form51.dai : k = 平方根計算.Form51.kota
            Case "E2"
                平方根計算.Form51.squroot52()
                m = 平方根計算.Form51.dai : k = 平方根計算.Form51.kota
            Case "E3"
                平方根計算.Form51.squroot53()
                m = 平方根計算.Form51.dai : k = 平方根計算.Form51.kota
            Case "E4"
                平方根計算.Form51.squroot54()
                m = 平方根計算.Form51.dai : k = 平方根計算.Form51.kota
            Case "E5"
                平方根計算.Form51.squroot55()
                m = 平方根計算.Form51.dai : k = 平方根計算.Form51.kota
            Case "E6"
                平方根計算.Form51.squroot56()
                m = 平方根計算.Form51.dai : k = 平方根計算.Form51.kota
            Case "E7"
                平方根計算.Form51.squroot57()
                m = 平方根計算.Form51.dai : k = 平方根計算.Form51.kota
        End Select
        d(0) = m : d(1) = k


        Return d
    End Function
    ''' <summary>
    ''' mon1 runs first, so mondai and monkotas are filled before Form56 and Form57 come up. Each
    ''' form is closed before Show; with VB default instances, closing a shown form disposes it, so
    ''' the next access creates a fresh one.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Call mon1()
        平方根計算.Form56.Close()
        平方根計算.Form56.Show()
        平方根計算.Form57.Close()
        平方根計算.Form57.Show()
    End Sub
    ''' <summary>
    ''' Whenever this form closes, the two forms opened by Button1 are closed with it.
    ''' </summary>
    Private Sub Form15_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        平方根計算.Form56.Close()
        平方根計算.Form57.Close()

    End Sub


    ''' <summary>
    ''' Buttons 2 to 7 each copy one group selector into a block of five boxes: 31 fills 1 to 5, 32
    ''' fills 6 to 10, and so on up to 36 filling 26 to 30.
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
    ''' Saves the 30 box texts to the file named in ComboBox37 inside dataSR55, a folder resolved
    ''' against the current working directory.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim sw As IO.StreamWriter = Nothing
        Dim sPath As String
        Dim st As String
        'フォルダーの存在を確認し，存在しないことが分かった場合フォルダーを作成する
        sPath = System.IO.Path.GetFullPath(".\dataSR55\")
        ' The folder check comes before the name check, so the folder is created even when the
        ' save is then refused for a missing file name.
        If System.IO.Directory.Exists(sPath) = False Then
            MessageBox.Show("フォルダー" & "[" & sPath & "]" & "は存在しませんので，作成します。")

            System.IO.Directory.CreateDirectory(sPath)
        End If

        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
            Exit Sub
        End If

        Try

            ' Append is False, so an existing file of that name is overwritten; the text is
            ' written as Shift_JIS, the same encoding Button9 reads.
            sw = New IO.StreamWriter(sPath & ComboBox37.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))
            ' The output is one line with no line break: each text followed by a comma, e.g.
            ' "A1,A1,...,E7,", which is 30 fields and a trailing comma, so splitting it yields 31
            ' parts with the last empty. A text containing a comma would shift every later field
            ' on reload.
            sw.Write(ComboBox1.Text & ",")
            sw.Write(ComboBox2.Text & ",")
            sw.Write(ComboBox3.Text & ",")
            sw.Write(ComboBox4.Text & ",")
            sw.Write(ComboBox5.Text & ",")
            sw.Write(ComboBox6.Text & ",")
            sw.Write(ComboBox7.Text & ",")
            sw.Write(ComboBox8.Text & ",")
            sw.Write(ComboBox9.Text & ",")
            sw.Write(ComboBox10.Text & ",")
            sw.Write(ComboBox11.Text & ",")
            sw.Write(ComboBox12.Text & ",")
            sw.Write(ComboBox13.Text & ",")
            sw.Write(ComboBox14.Text & ",")
            sw.Write(ComboBox15.Text & ",")
            sw.Write(ComboBox16.Text & ",")
            sw.Write(ComboBox17.Text & ",")
            sw.Write(ComboBox18.Text & ",")
            sw.Write(ComboBox19.Text & ",")
            sw.Write(ComboBox20.Text & ",")
            sw.Write(ComboBox21.Text & ",")
            sw.Write(ComboBox22.Text & ",")
            sw.Write(ComboBox23.Text & ",")
            sw.Write(ComboBox24.Text & ",")
            sw.Write(ComboBox25.Text & ",")
            sw.Write(ComboBox26.Text & ",")
            sw.Write(ComboBox27.Text & ",")
            sw.Write(ComboBox28.Text & ",")
            sw.Write(ComboBox29.Text & ",")
            sw.Write(ComboBox30.Text & ",")
        Catch ex As Exception
            ' Any failure while opening or writing is reported with the exception's message under
            ' this caption, and the save ends there.
            MessageBox.Show(ex.Message, "保存できませんでした。")
        Finally
            ' Close runs whether or not writing failed and flushes buffered text; the Dispose that
            ' follows repeats what Close already did.
            If sw IsNot Nothing Then
                sw.Close()
                sw.Dispose()
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Loads a file saved by Button8 back into boxes 1 to 30. Unlike saving, it does not create the
    ''' folder, so a missing folder or file surfaces as an exception shown by the Catch.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim sw As IO.StreamReader = Nothing
        Dim sPath As String


        sPath = System.IO.Path.GetFullPath(".\dataSR55\")


        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
            Exit Sub
        End If

        sPath = sPath & ComboBox38.Text

        Try

            sw = New IO.StreamReader(sPath, System.Text.Encoding.GetEncoding("shift_jis"))

            ' Only the first line is read and split on commas. A file with fewer than 30 fields
            ' throws IndexOutOfRangeException partway through, after the earlier boxes have been
            ' set. An empty file makes ReadLine return Nothing, so Split throws. Both cases end in
            ' the Catch.
            Dim str = sw.ReadLine.Split(","c)

            ' Field k goes to box k+1, the same order Button8 writes; the empty 31st part from the
            ' trailing comma is ignored.
            ComboBox1.Text = str(0)
            ComboBox2.Text = str(1)
            ComboBox3.Text = str(2)
            ComboBox4.Text = str(3)
            ComboBox5.Text = str(4)
            ComboBox6.Text = str(5)
            ComboBox7.Text = str(6)
            ComboBox8.Text = str(7)
            ComboBox9.Text = str(8)
            ComboBox10.Text = str(9)
            ComboBox11.Text = str(10)
            ComboBox12.Text = str(11)
            ComboBox13.Text = str(12)
            ComboBox14.Text = str(13)
            ComboBox15.Text = str(14)
            ComboBox16.Text = str(15)
            ComboBox17.Text = str(16)
            ComboBox18.Text = str(17)
            ComboBox19.Text = str(18)
            ComboBox20.Text = str(19)
            ComboBox21.Text = str(20)
            ComboBox22.Text = str(21)
            ComboBox23.Text = str(22)
            ComboBox24.Text = str(23)
            ComboBox25.Text = str(24)
            ComboBox26.Text = str(25)
            ComboBox27.Text = str(26)
            ComboBox28.Text = str(27)
            ComboBox29.Text = str(28)
            ComboBox30.Text = str(29)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "呼込できませんでした。")
        Finally
            If sw IsNot Nothing Then
                sw.Close()
                sw.Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Every mouse-move event over ComboBox37 rebuilds the file lists of both name boxes from the
    ''' files directly in dataSR55, creating the folder if needed, so the lists include files saved
    ''' since the form opened.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sPath As System.IO.StreamReader = Nothing

        'フォルダーの存在を確認し，存在しないことが分かった場合フォルダーを作成する
        Dim dirInfoPath As String = System.IO.Path.GetFullPath(".\dataSR55\")
        If System.IO.Directory.Exists(dirInfoPath) = False Then
            MessageBox.Show("フォルダー" & "[" & dirInfoPath & "]" & "は存在しませんので，作成します。")

            System.IO.Directory.CreateDirectory(dirInfoPath)
        End If
        ' Both lists are cleared before refilling, so repeated mouse moves do not add duplicate
        ' names.
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()

        ' GetFiles returns full paths of files only, not subfolders; only the file-name part is
        ' listed, which Button8 and Button9 append back onto the folder path.
        Dim fs = System.IO.Directory.GetFiles(dirInfoPath)
        For Each f As String In fs

            ComboBox37.Items.Add(System.IO.Path.GetFileName(f))

        Next

        Dim filePaths = System.IO.Directory.GetFiles(dirInfoPath)
        For Each filePath As String In filePaths

            ComboBox38.Items.Add(System.IO.Path.GetFileName(filePath))

        Next

    End Sub

    ''' <summary>
    ''' Does the same refresh as ComboBox37's handler, so moving over either name box refreshes both
    ''' lists.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sPath As System.IO.StreamReader = Nothing
        'フォルダーの存在を確認し，存在しないことが分かった場合フォルダーを作成する
        Dim dirInfoPath As String = System.IO.Path.GetFullPath(".\dataSR55\")
        If System.IO.Directory.Exists(dirInfoPath) = False Then
            MessageBox.Show("フォルダー" & "[" & dirInfoPath & "]" & "は存在しませんので，作成します。")

            System.IO.Directory.CreateDirectory(dirInfoPath)
        End If
        ComboBox37.Items.Clear()
        ComboBox38.Items.Clear()

        Dim fs = System.IO.Directory.GetFiles(dirInfoPath)
        For Each f As String In fs

            ComboBox37.Items.Add(System.IO.Path.GetFileName(f))

        Next

        Dim filePaths = System.IO.Directory.GetFiles(dirInfoPath)
        For Each filePath As String In filePaths

            ComboBox38.Items.Add(System.IO.Path.GetFileName(filePath))

        Next
    End Sub

    ''' <summary>
    ''' Clearing before filling keeps each of the 36 lists at exactly the 35 codes below.
    ''' </summary>
    Private Sub Form55_Load(sender As Object, e As EventArgs) Handles MyBase.Load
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


        ' The list runs from E1 to E7 down to A1 to A7, which is the dropdown order; every entry
        ' has a matching Case in kensaku.
        Dim Arr As String() = New String() {"E1", "E2", "E3", "E4", "E5", "E6", "E7", "D1", "D2", "D3", "D4", "D5", "D6", "D7", "C1", "C2", "C3", "C4", "C5", "C6", "C7", "B1", "B2", "B3", "B4", "B5", "B6", "B7", "A1", "A2", "A3", "A4", "A5", "A6", "A7"}

        ComboBox1.Items.AddRange(Arr)
        ComboBox2.Items.AddRange(Arr)
        ComboBox3.Items.AddRange(Arr)
        ComboBox4.Items.AddRange(Arr)
        ComboBox5.Items.AddRange(Arr)
        ComboBox6.Items.AddRange(Arr)
        ComboBox7.Items.AddRange(Arr)
        ComboBox8.Items.AddRange(Arr)
        ComboBox9.Items.AddRange(Arr)
        ComboBox10.Items.AddRange(Arr)
        ComboBox11.Items.AddRange(Arr)
        ComboBox12.Items.AddRange(Arr)
        ComboBox13.Items.AddRange(Arr)
        ComboBox14.Items.AddRange(Arr)
        ComboBox15.Items.AddRange(Arr)
        ComboBox16.Items.AddRange(Arr)
        ComboBox17.Items.AddRange(Arr)
        ComboBox18.Items.AddRange(Arr)
        ComboBox19.Items.AddRange(Arr)
        ComboBox20.Items.AddRange(Arr)
        ComboBox21.Items.AddRange(Arr)
        ComboBox22.Items.AddRange(Arr)
        ComboBox23.Items.AddRange(Arr)
        ComboBox24.Items.AddRange(Arr)
        ComboBox25.Items.AddRange(Arr)
        ComboBox26.Items.AddRange(Arr)
        ComboBox27.Items.AddRange(Arr)
        ComboBox28.Items.AddRange(Arr)
        ComboBox29.Items.AddRange(Arr)
        ComboBox30.Items.AddRange(Arr)

        ' Boxes 31 to 36 are the group selectors that Buttons 2 to 7 copy into the blocks of five.
        ComboBox31.Items.AddRange(Arr)
        ComboBox32.Items.AddRange(Arr)
        ComboBox33.Items.AddRange(Arr)
        ComboBox34.Items.AddRange(Arr)
        ComboBox35.Items.AddRange(Arr)
        ComboBox36.Items.AddRange(Arr)
    End Sub
End Class
