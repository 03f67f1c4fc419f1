' Lets the user assign one of 28 codes (A1 to D7) to each of 30 slots. Button1 then turns every
' code into a dai/kota text pair by calling a method on Form11, Form21, Form31 or Form41, and
' opens Form46 and Form47. mon1 reads the slot combo boxes in order, calls kensaku once per slot
' and stores the pair in mondai and monkotas at that slot's index. It retries a slot while its
' first text repeats one already stored. Six group buttons copy a selector into five slots, and
' the slot codes can be saved to and loaded from a comma-separated Shift_JIS file under dataSR44.
' gyou2 and gyou23 are line-wrapping text renderers for an inline markup of stacked pairs, roots,
' brackets and small digits, drawing onto img and img3 through shared Graphics fields.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Public Class Form45

    ''' <summary>
    ''' Each bitmap in this block gets its Graphics from Graphics.FromImage when the form is
    ''' constructed, and that Graphics stays tied to that bitmap object, so assigning a new bitmap
    ''' to one of these fields would leave its Graphics drawing on the old one.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)

    Public kotacan1 As New Bitmap(600, 600)
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)

    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)

    ''' <summary>
    ''' Target of gyou2: every glyph, bracket image and rule gyou2 produces is drawn through g onto
    ''' this 1300 by 600 bitmap.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' Target of gyou23, only 300 px wide; gyou23 wraps by its su limits, not by this width, so
    ''' anything placed past x = 300 or below y = 600 falls outside the bitmap and is not kept.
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
    ''' Main face of both renderers, used for ordinary characters, the root sign, stretched brackets
    ''' and the digits of stacked pairs.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    ''' <summary>
    ''' Italic face used for every lowercase a to z in the renderers, both on the normal row and
    ''' inside stacked pairs.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    ''' <summary>
    ''' Small face for the digits that ~, ^, Ò and Ó stand for and for the 2 that ^ produces inside
    ''' a stacked pair.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    ''' <summary>
    ''' One-pixel pen for the root overbars, the rules of stacked pairs and the arc of the ¢ group.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)

    Dim rnd As New Random()

    ''' <summary>
    ''' Receives, at indices 1 to 30, the second string kensaku returns for each slot.
    ''' </summary>
    Public monkota(100) As String
    Public monkotas(100) As String
    ''' <summary>
    ''' Holds, at indices 1 to 30, the first string kensaku returned for each slot; mon1 clears and
    ''' refills these entries, and its duplicate check compares against them.
    ''' </summary>
    Public mondai(120) As String
    ''' <summary>
    ''' mon1 declares its own local monnum and a local integer za, so neither this field nor the za
    ''' array is touched by mon1.
    ''' </summary>
    Public monnum As Integer
    Public dai, kota, dai1, dai2, zan1, zan2 As String
    Public za(100) As String
    Public kota1, kota2, kota11, kota22 As String

    ''' <summary>
    ''' Counts the bytes the text takes in Shift_JIS; the renderers compare it with the character
    ''' count to separate one-byte, half-width characters from two-byte ones, for example "A" gives
    ''' 1 and "あ" gives 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    'sRight(""abcde"",3)→""cde""
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' A length longer than the string returns the whole string instead of throwing, so
        ' sRight("ab", 5) gives "ab"; a negative length passes this test and Substring then throws
        ' ArgumentOutOfRangeException.
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    'sLeft(""abcde"",3)→""abc""
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Same guard as sRight: sLeft("ab", 5) gives "ab", while a negative length reaches
        ' Substring and throws ArgumentOutOfRangeException.
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim pix, piy, spaceheight, shiftokuri, pn, shiftyoko, haba, shifth, shitayokohaba, zan1, haba2, zan2, shitatatehaba, u As Integer
        Dim ue, sita, aki As String
        ' Scratch image for brackets: each bracket is drawn here at 50 by 100 and then scaled into
        ' a 50 by 200 area on img, doubling its height so it reaches from a raised numerator row
        ' down past the normal row.
        Dim img222 As New Bitmap(50, 100)
        Dim g22 As Graphics = Graphics.FromImage(img222)

        ' Vertical step between wrapped lines; every line after the first moves with it.
        spaceheight = 40

        ' Moves the working row 12 px down so that pieces drawn at yy-12 (numerators, Ò, Ó,
        ' stretched brackets) land on the caller's y while ordinary text sits 12 px lower.
        yy = 12 + yy

        ' pix is the x offset inside the current line; piy counts width units, 1 for a half-width
        ' character and 2 for a full-width one, and together they decide when to wrap.
        pix = 0
        piy = 0

        ' The bound st.Length is read once when the loop starts; later changes to st do not change
        ' how many passes run.
        For i = 1 To st.Length
            ' Lowercase letters are drawn in the italic face 4 px above the row; m and w advance
            ' 22 px and the others 15 px, each counting as one unit.
            If Strings.Left(st, 1) >= "a"c And Strings.Left(st, 1) <= "z"c Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + pix, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    pix += 22
                Else
                    pix += 15
                End If
                piy += 1

            ElseIf Strings.Left(st, 1) = "~" Then
                ' ~ puts a small 3 on the row itself, while Ó puts the same digit 12 px higher.
                g.DrawString("3", fntt, Brushes.Black, xx + pix + 3, yy)
                pix += 12
                piy += 1

            ElseIf Strings.Left(st, 1) = "Í" Then
                ' The scratch image is filled white before each bracket so an earlier bracket does
                ' not show through; the bracket is drawn at a negative x to pull it against the
                ' left edge. The whole 50 by 200 block, white included, is copied to img and
                ' covers whatever was already drawn in that area.
                g22.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g22.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(img222, xx + pix + 5, yy - 12, 50, 200)
                pix += 11
                piy += 1

            ElseIf Strings.Left(st, 1) = "Ì" Then
                g22.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g22.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(img222, xx + pix + 3, yy - 12, 50, 200)
                ' 14 - 5 + 3 gives a 12 px advance, one more than the 11 px of the opening
                ' bracket.
                pix += 14 - 5 + 3
                piy += 1

            ElseIf Strings.Left(st, 1) = "Ú" Then
                ' Ú and Ù mirror Í and Ì but draw braces, with the same offsets and advances.
                g22.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g22.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(img222, xx + pix + 5, yy - 12, 50, 200)
                pix += 11
                piy += 1

            ElseIf Strings.Left(st, 1) = "Ù" Then
                g22.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g22.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(img222, xx + pix + 3, yy - 12, 50, 200)
                pix += 14 - 5 + 3
                piy += 1

            ElseIf Strings.Left(st, 1) = "&" Then
                ' &…& marks a root: the marker is dropped, three blanks are appended, and the text
                ' up to the next & becomes ue; without a closing &, IndexOf gives -1 and
                ' Strings.Left throws.
                st = st.Remove(0, 1) & "   "
                pn = st.IndexOf("&")
                ue = Strings.Left(st, pn)
                aki = ""
                ' The group's ue.Length + 2 characters are consumed in this one pass, so these
                ' blanks, together with the three above, stand in for the passes the loop still
                ' counts for them.
                For u = 1 To ue.Length + 2
                    aki = aki & " "
                Next
                ' Leaves the closing & at the front of st, where the removal at the end of this
                ' pass takes it off.
                st = st.Remove(0, pn) & aki
                g.DrawString("√", fnt, Brushes.Black, xx + pix + 3, yy)
                g.DrawString(ue, fnt, Brushes.Black, xx + pix + 3 + 19, yy)
                ' Advance is 16 px per character plus 24 for the root sign and gap. With ue =
                ' "12", pix grows by 56 and the overbar at yy+1 covers the last 32 px, the width
                ' reserved for the text.
                pix += ue.Length * 16 + 8 * 3
                piy += ue.Length + 1
                g.DrawLine(pen1b, xx + pix - ue.Length * 16, yy + 1, xx + pix, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                ' @…@ draws its text as one string at 16 px per character and one unit each, using
                ' the same extraction and padding as the root group.
                st = st.Remove(0, 1) & "   "
                pn = st.IndexOf("@")
                ue = Strings.Left(st, pn)
                aki = ""
                For u = 1 To ue.Length + 2
                    aki = aki & " "
                Next
                st = st.Remove(0, pn) & aki
                g.DrawString(ue, fnt, Brushes.Black, xx + pix + 3, yy)
                pix += ue.Length * 16
                piy += ue.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                pn = st.IndexOf("¢")
                ue = Strings.Left(st, pn)
                aki = ""
                For u = 1 To ue.Length + 2
                    aki = aki & " "
                Next
                st = st.Remove(0, pn) & aki
                g.DrawString(ue, fnt, Brushes.Black, xx + pix + 3, yy)
                pix += ue.Length * 16
                piy += ue.Length
                ' ¢…¢ adds an arc over its text: the upper half (185° sweeping 170°) of a 24 by 10
                ' ellipse whose centre lies 4 px right of the text's midpoint, pix - ue.Length*8.
                g.DrawArc(pen1b, xx + pix - ue.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' Æ stacks a plus 2 px above the row and a minus 8 px below it inside one 17 px
                ' cell.
                g.DrawString("+", fnt, Brushes.Black, xx + pix + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + pix + 3, yy + 8)
                pix += 17
                piy += 1

            ElseIf Strings.Left(st, 1) = "^" Then
                ' ^ puts a small 2 on the row; Ò and Ó below put a small 2 or 3 raised by 12 px.
                g.DrawString("2", fntt, Brushes.Black, xx + pix + 3, yy)
                pix += 12
                piy += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fntt, Brushes.Black, xx + pix + 3, yy - 12)
                pix += 12
                piy += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fntt, Brushes.Black, xx + pix + 3, yy - 12)
                pix += 12
                piy += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' #ue/sita# is a stacked pair: ue is the text before the slash, sita the text up
                ' to the closing #. Both the slash and the # must follow, or IndexOf gives -1 and
                ' Strings.Left throws.
                st = st.Remove(0, 1) & "  "
                pn = st.IndexOf("/")
                ue = Strings.Left(st, pn)
                ' Each of the two pads here appends a fixed run of 22 blanks, one of them
                ' full-width, so later passes still find characters after the group is consumed in
                ' this pass; the run does not depend on the group's length.
                st = st.Remove(0, pn + 1) & "                   　  "
                pn = st.IndexOf("#")
                sita = Strings.Left(st, pn)
                st = st.Remove(0, pn) & "                    　 "

                pix = pix + 2

                ' ue of "0" draws a single 0 with no rule and ignores sita.
                If ue = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + pix, yy)
                    pix += 15
                    piy += 1
                Else
                    ' sita of "1" draws ue inline at 15 px per character, with no rule and no
                    ' second row.
                    If sita = "1" Then
                        g.DrawString(ue, fnt, Brushes.Black, xx + pix, yy)
                        pix += ue.Length * 15
                        piy += ue.ToString().Length
                    Else
                        ' Numerator shorter than denominator: the numerator is moved right 7 px
                        ' per missing character, half of a 14 px cell, to centre it. With ue "1"
                        ' and sita "12", shiftyoko is 7, the rule runs from xx+pix+5 to xx+pix+44
                        ' and pix advances 43.
                        If ue.ToString().Length < sita.ToString().Length Then

                            shiftyoko = (sita.ToString().Length - ue.ToString().Length) * 7

                            ' shifth is the running x of the numerator glyphs; the root values
                            ' below start at zero for every stacked pair.
                            shifth = xx + pix + 5
                            shitayokohaba = 0
                            zan1 = 0
                            haba2 = 0
                            shitatatehaba = 0
                            zan2 = 0

                            For iii = 0 To ue.Length - 1
                                ' A √ in the numerator records zan1, 3 px past where the next
                                ' glyph starts, and sets shitayokohaba to 6 and shitatatehaba to
                                ' 2, the extra width and denominator offset used when the
                                ' numerator is the longer part.
                                If ue.Substring(iii, 1) = "√" Then
                                    g.DrawString("√", fnt, Brushes.Black, shifth + shiftyoko, yy - 12)
                                    zan1 = shifth + 15 + 5
                                    shifth = shifth + 15 + 2
                                    shitayokohaba = 6
                                    shitatatehaba = 2
                                ElseIf ue.Substring(iii, 1) = "Æ" Then
                                    g.DrawString("+", fnt, Brushes.Black, shifth + shiftyoko, yy - 14)
                                    g.DrawString("-", fnt, Brushes.Black, shifth + shiftyoko, yy - 4)
                                    shifth = shifth + 14
                                ElseIf ue.Substring(iii, 1) = "^" Then
                                    g.DrawString("2", fntt, Brushes.Black, shifth + shiftyoko + 4, yy - 12)
                                    shifth = shifth + 10
                                Else
                                    If ue.Substring(iii, 1) >= "a" And ue.Substring(iii, 1) <= "z" Then
                                        g.DrawString(ue.Substring(iii, 1), fntcc, Brushes.Black, shifth + shiftyoko, yy - 12 - 5 + 2)
                                    Else
                                        g.DrawString(ue.Substring(iii, 1), fnt, Brushes.Black, shifth + shiftyoko, yy - 12)
                                    End If
                                    shifth = shifth + 14
                                End If
                                ' Once a √ has been seen, each + or - moves zan2 to 5 px right of
                                ' that sign's left edge, so the last such sign decides where the
                                ' overbar ends.
                                If shitayokohaba = 6 Then
                                    If ue.Substring(iii, 1) = "+" Or ue.Substring(iii, 1) = "-" Then
                                        zan2 = shifth + 5 - 14
                                    End If
                                End If
                            Next

                            ' Denominator glyphs sit 23 px below the numerator row at a 15 px
                            ' pitch from the pair's left edge, without the centring shift.
                            For iii = 0 To sita.Length - 1
                                If sita.Substring(iii, 1) >= "a" And sita.Substring(iii, 1) <= "z" Then
                                    g.DrawString(sita.Substring(iii, 1), fntcc, Brushes.Black, xx + pix + 5 + 15 * iii, 23 + yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(sita.Substring(iii, 1), fnt, Brushes.Black, xx + pix + 5 + 15 * iii, 23 + yy - 12)
                                End If
                            Next
                            ' Rule width is 13 px per denominator character plus 5, drawn 8 px
                            ' longer still, at yy+13 between the two rows.
                            haba = sita.ToString().Length * 13 + 5
                            g.DrawLine(pen1b, xx + pix + 5, 25 + yy - 12, xx + pix + haba + 5 + 8, 25 + yy - 12)
                            pix = pix + haba + 7 + 5
                            ' The pair counts one unit more than its longer part toward the wrap
                            ' limit.
                            piy += sita.ToString().Length + 1

                        Else

                            ' Numerator at least as long as the denominator: the numerator starts
                            ' at the left edge and the denominator is shifted 7 px per character
                            ' of difference, plus 2 more when the numerator held a root.
                            shiftyoko = (ue.ToString().Length - sita.ToString().Length) * 7
                            shifth = xx + pix + 5
                            shitayokohaba = 0
                            zan1 = 0
                            haba2 = 0
                            shitatatehaba = 0
                            zan2 = 0

                            For iii = 0 To ue.Length - 1
                                If ue.Substring(iii, 1) = "√" Then
                                    g.DrawString("√", fnt, Brushes.Black, shifth, yy - 12)
                                    zan1 = shifth + 15 + 5
                                    shifth = shifth + 15 + 2
                                    shitayokohaba = 6
                                    shitatatehaba = 2
                                ElseIf ue.Substring(iii, 1) = "Æ" Then
                                    g.DrawString("+", fnt, Brushes.Black, shifth, yy - 14)
                                    g.DrawString("-", fnt, Brushes.Black, shifth, yy - 4)
                                    shifth = shifth + 14
                                ElseIf ue.Substring(iii, 1) = "^" Then
                                    g.DrawString("2", fntt, Brushes.Black, shifth + 4, yy - 12)
                                    shifth = shifth + 10
                                Else

                                    If ue.Substring(iii, 1) >= "a" And ue.Substring(iii, 1) <= "z" Then
                                        g.DrawString(ue.Substring(iii, 1), fntcc, Brushes.Black, shifth, yy - 12 - 5 + 2)
                                    Else
                                        g.DrawString(ue.Substring(iii, 1), fnt, Brushes.Black, shifth, yy - 12)
                                    End If
                                    shifth = shifth + 14
                                End If
                                If shitayokohaba = 6 Then
                                    If ue.Substring(iii, 1) = "+" Or ue.Substring(iii, 1) = "-" Then
                                        zan2 = shifth + 5 - 14
                                    End If
                                End If
                            Next
                            ' The overbar runs 1 px above the numerator row from zan1 to zan2 when
                            ' a sign followed the √, otherwise to 5 px past the numerator's end.
                            ' With ue "√3+1", sita "2" and X = xx+pix+5, the √ sits at X, zan1 is
                            ' X+20, the + at X+31 and zan2 X+36, so the bar covers only the 3.
                            If shitayokohaba = 6 Then
                                haba2 = shifth + 5
                                If haba2 > zan2 And zan2 > 0 Then
                                    g.DrawLine(pen1b, zan1, yy - 11, zan2, yy - 11)
                                Else
                                    g.DrawLine(pen1b, zan1, yy - 11, haba2, yy - 11)
                                End If
                            End If
                            For iii = 0 To sita.Length - 1
                                If sita.Substring(iii, 1) >= "a" And sita.Substring(iii, 1) <= "z" Then
                                    g.DrawString(sita.Substring(iii, 1), fntcc, Brushes.Black, xx + pix + 5 + shiftyoko + shitatatehaba + 15 * iii, 23 + yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(sita.Substring(iii, 1), fnt, Brushes.Black, xx + pix + 5 + shiftyoko + shitatatehaba + 15 * iii, 23 + yy - 12)
                                End If
                            Next

                            ' Rule width is 14 px per numerator character plus 5, lengthened by
                            ' the 6 px root allowance; for "√3+1" over "2" pix advances 61+7+5+6-5
                            ' = 74 and piy grows by 5.
                            haba = ue.ToString().Length * 14 + 5
                            g.DrawLine(pen1b, xx + pix + 5, 25 + yy - 12, xx + pix + haba + 7 + shitayokohaba, 25 + yy - 12)
                            pix = pix + haba + 7 + 5 + shitayokohaba - 5
                            piy += ue.ToString().Length + 1
                        End If
                    End If
                End If

            Else
                ' Any other character uses the main face: one Shift_JIS byte means half width, 14
                ' px and one unit; otherwise 28 px and two units, except that ° takes 12 px when
                ' it counts as two bytes.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + pix, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    pix += 14
                    piy += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        pix += 12
                    Else
                        pix += 28
                    End If
                    piy = piy + 2
                End If
            End If

            ' The wrap test runs after drawing, so a line can pass its limit by one item. With su
            ' = 20 the line breaks after 40 units or once pix exceeds 540 px.
            If piy >= su * 2 Or pix > 27 * su Then
                ' A period or comma that would open the next line is drawn at the end of this one
                ' instead; appending one blank and dropping the current character lets the removal
                ' below take off the punctuation while the pass count stays in step.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + pix, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                shiftokuri = pix
                piy = 0
                ' Next line starts 40 px lower at the left edge; xx itself never changes.
                yy = yy + spaceheight
                pix = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' Only the scratch bitmap and its Graphics are released here; g and img are form fields
        ' and stay in use for later calls.
        g22.Dispose()
        img222.Dispose()
    End Sub

    ''' <summary>
    ''' Same markup, metrics, padding and wrapping as gyou2, but every draw goes through g3 onto the
    ''' 300 px wide img3; a change to the rules in one renderer must be made in the other to keep
    ''' their output alike.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim pix, piy, spaceheight, shiftokuri, pn, shiftyoko, haba, shifth, shitayokohaba, zan1, haba2, zan2, shitatatehaba, u As Integer
        Dim ue, sita, aki As String
        Dim img222 As New Bitmap(50, 100)
        Dim g22 As Graphics = Graphics.FromImage(img222)

        spaceheight = 40

        ' As in gyou2, the row is moved 12 px down so raised pieces at yy-12 land on the caller's
        ' y.
        yy = 12 + yy

        pix = 0
        piy = 0

        For i = 1 To st.Length
            If Strings.Left(st, 1) >= "a"c And Strings.Left(st, 1) <= "z"c Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + pix, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    pix += 22
                Else
                    pix += 15
                End If
                piy += 1

            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + pix + 3, yy)
                pix += 12
                piy += 1

            ElseIf Strings.Left(st, 1) = "Í" Then
                g22.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g22.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(img222, xx + pix + 5, yy - 12, 50, 200)
                pix += 11
                piy += 1

            ElseIf Strings.Left(st, 1) = "Ì" Then
                g22.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g22.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(img222, xx + pix + 3, yy - 12, 50, 200)
                pix += 14 - 5 + 3
                piy += 1

            ElseIf Strings.Left(st, 1) = "Ú" Then
                g22.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g22.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(img222, xx + pix + 5, yy - 12, 50, 200)
                pix += 11
                piy += 1

            ElseIf Strings.Left(st, 1) = "Ù" Then
                g22.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g22.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(img222, xx + pix + 3, yy - 12, 50, 200)
                pix += 14 - 5 + 3
                piy += 1

            ElseIf Strings.Left(st, 1) = "&" Then
                ' Root group as in gyou2: a closing & is required, and the blanks appended keep st
                ' from running empty during the remaining fixed passes.
                st = st.Remove(0, 1) & "   "
                pn = st.IndexOf("&")
                ue = Strings.Left(st, pn)
                aki = ""
                For u = 1 To ue.Length + 2
                    aki = aki & " "
                Next
                st = st.Remove(0, pn) & aki
                g3.DrawString("√", fnt, Brushes.Black, xx + pix + 3, yy)
                g3.DrawString(ue, fnt, Brushes.Black, xx + pix + 3 + 19, yy)
                pix += ue.Length * 16 + 8 * 3
                piy += ue.Length + 1
                g3.DrawLine(pen1b, xx + pix - ue.Length * 16, yy + 1, xx + pix, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                pn = st.IndexOf("@")
                ue = Strings.Left(st, pn)
                aki = ""
                For u = 1 To ue.Length + 2
                    aki = aki & " "
                Next
                st = st.Remove(0, pn) & aki
                g3.DrawString(ue, fnt, Brushes.Black, xx + pix + 3, yy)
                pix += ue.Length * 16
                piy += ue.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                pn = st.IndexOf("¢")
                ue = Strings.Left(st, pn)
                aki = ""
                For u = 1 To ue.Length + 2
                    aki = aki & " "
                Next
                st = st.Remove(0, pn) & aki
                g3.DrawString(ue, fnt, Brushes.Black, xx + pix + 3, yy)
                pix += ue.Length * 16
                piy += ue.Length
                g3.DrawArc(pen1b, xx + pix - ue.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + pix + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + pix + 3, yy + 8)
                pix += 17
                piy += 1

            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + pix + 3, yy)
                pix += 12
                piy += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + pix + 3, yy - 12)
                pix += 12
                piy += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + pix + 3, yy - 12)
                pix += 12
                piy += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & "  "
                pn = st.IndexOf("/")
                ue = Strings.Left(st, pn)
                ' Fixed 22-blank pads, as in gyou2, keep characters available for later passes
                ' once the pair is consumed here.
                st = st.Remove(0, pn + 1) & "                   　  "
                pn = st.IndexOf("#")
                sita = Strings.Left(st, pn)
                st = st.Remove(0, pn) & "                    　 "

                pix = pix + 2

                If ue = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + pix, yy)
                    pix += 15
                    piy += 1
                Else
                    If sita = "1" Then
                        g3.DrawString(ue, fnt, Brushes.Black, xx + pix, yy)
                        pix += ue.Length * 15
                        piy += ue.ToString().Length
                    Else
                        If ue.ToString().Length < sita.ToString().Length Then

                            shiftyoko = (sita.ToString().Length - ue.ToString().Length) * 7

                            shifth = xx + pix + 5
                            shitayokohaba = 0
                            zan1 = 0
                            haba2 = 0
                            shitatatehaba = 0
                            zan2 = 0

                            For iii = 0 To ue.Length - 1
                                If ue.Substring(iii, 1) = "√" Then
                                    g3.DrawString("√", fnt, Brushes.Black, shifth + shiftyoko, yy - 12)
                                    zan1 = shifth + 15 + 5
                                    shifth = shifth + 15 + 2
                                    shitayokohaba = 6
                                    shitatatehaba = 2
                                ElseIf ue.Substring(iii, 1) = "Æ" Then
                                    g3.DrawString("+", fnt, Brushes.Black, shifth + shiftyoko, yy - 14)
                                    g3.DrawString("-", fnt, Brushes.Black, shifth + shiftyoko, yy - 4)
                                    shifth = shifth + 14
                                ElseIf ue.Substring(iii, 1) = "^" Then
                                    g3.DrawString("2", fntt, Brushes.Black, shifth + shiftyoko + 4, yy - 12)
                                    shifth = shifth + 10
                                Else
                                    If ue.Substring(iii, 1) >= "a" And ue.Substring(iii, 1) <= "z" Then
                                        g3.DrawString(ue.Substring(iii, 1), fntcc, Brushes.Black, shifth + shiftyoko, yy - 12 - 5 + 2)
                                    Else
                                        g3.DrawString(ue.Substring(iii, 1), fnt, Brushes.Black, shifth + shiftyoko, yy - 12)
                                    End If
                                    shifth = shifth + 14
                                End If
                                If shitayokohaba = 6 Then
                                    If ue.Substring(iii, 1) = "+" Or ue.Substring(iii, 1) = "-" Then
                                        zan2 = shifth + 5 - 14
                                    End If
                                End If
                            Next

                            For iii = 0 To sita.Length - 1
                                If sita.Substring(iii, 1) >= "a" And sita.Substring(iii, 1) <= "z" Then
                                    g3.DrawString(sita.Substring(iii, 1), fntcc, Brushes.Black, xx + pix + 5 + 15 * iii, 23 + yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(sita.Substring(iii, 1), fnt, Brushes.Black, xx + pix + 5 + 15 * iii, 23 + yy - 12)
                                End If
                            Next
                            haba = sita.ToString().Length * 13 + 5
                            g3.DrawLine(pen1b, xx + pix + 5, 25 + yy - 12, xx + pix + haba + 5 + 8, 25 + yy - 12)
                            pix = pix + haba + 7 + 5
                            piy += sita.ToString().Length + 1

                        Else

                            shiftyoko = (ue.ToString().Length - sita.ToString().Length) * 7
                            shifth = xx + pix + 5
                            shitayokohaba = 0
                            zan1 = 0
                            haba2 = 0
                            shitatatehaba = 0
                            zan2 = 0

                            For iii = 0 To ue.Length - 1
                                If ue.Substring(iii, 1) = "√" Then
                                    g3.DrawString("√", fnt, Brushes.Black, shifth, yy - 12)
                                    zan1 = shifth + 15 + 5
                                    shifth = shifth + 15 + 2
                                    shitayokohaba = 6
                                    shitatatehaba = 2
                                ElseIf ue.Substring(iii, 1) = "Æ" Then
                                    g3.DrawString("+", fnt, Brushes.Black, shifth, yy - 14)
                                    g3.DrawString("-", fnt, Brushes.Black, shifth, yy - 4)
                                    shifth = shifth + 14
                                ElseIf ue.Substring(iii, 1) = "^" Then
                                    g3.DrawString("2", fntt, Brushes.Black, shifth + 4, yy - 12)
                                    shifth = shifth + 10
                                Else

                                    If ue.Substring(iii, 1) >= "a" And ue.Substring(iii, 1) <= "z" Then
                                        g3.DrawString(ue.Substring(iii, 1), fntcc, Brushes.Black, shifth, yy - 12 - 5 + 2)
                                    Else
                                        g3.DrawString(ue.Substring(iii, 1), fnt, Brushes.Black, shifth, yy - 12)
                                    End If
                                    shifth = shifth + 14
                                End If
                                If shitayokohaba = 6 Then
                                    If ue.Substring(iii, 1) = "+" Or ue.Substring(iii, 1) = "-" Then
                                        zan2 = shifth + 5 - 14
                                    End If
                                End If
                            Next
                            If shitayokohaba = 6 Then
                                haba2 = shifth + 5
                                If haba2 > zan2 And zan2 > 0 Then
                                    g3.DrawLine(pen1b, zan1, yy - 11, zan2, yy - 11)
                                Else
                                    g3.DrawLine(pen1b, zan1, yy - 11, haba2, yy - 11)
                                End If
                            End If
                            For iii = 0 To sita.Length - 1
                                If sita.Substring(iii, 1) >= "a" And sita.Substring(iii, 1) <= "z" Then
                                    g3.DrawString(sita.Substring(iii, 1), fntcc, Brushes.Black, xx + pix + 5 + shiftyoko + shitatatehaba + 15 * iii, 23 + yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(sita.Substring(iii, 1), fnt, Brushes.Black, xx + pix + 5 + shiftyoko + shitatatehaba + 15 * iii, 23 + yy - 12)
                                End If
                            Next

                            haba = ue.ToString().Length * 14 + 5
                            g3.DrawLine(pen1b, xx + pix + 5, 25 + yy - 12, xx + pix + haba + 7 + shitayokohaba, 25 + yy - 12)
                            pix = pix + haba + 7 + 5 + shitayokohaba - 5
                            piy += ue.ToString().Length + 1
                        End If
                    End If
                End If

            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + pix, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    pix += 14
                    piy += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        pix += 12
                    Else
                        pix += 28
                    End If
                    piy = piy + 2
                End If
            End If

            ' Wrap rule identical to gyou2: su*2 units or 27*su px, with a trailing period or
            ' comma kept on the current line.
            If piy >= su * 2 Or pix > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + pix, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                shiftokuri = pix
                piy = 0
                yy = yy + spaceheight
                pix = 0
            End If
            st = st.Remove(0, 1)
        Next
        g22.Dispose()
        img222.Dispose()
    End Sub
    ''' <summary>
    ''' Fills mondai and monkotas at indices 1 to 30: for slot ii it reads the code in ComboBox ii,
    ''' runs kensaku and stores v(0) and v(1) at index ii.
    ''' </summary>
    Sub mon1()
        ' These locals shadow the fields monnum and za; the field monnum keeps its value and za
        ' here is just a counter that equals ii.
        Dim za, monnum As Integer
        Dim str, LI, LIa As String
        Dim chk As Boolean
        Dim v(2) As String

        str = ""
        monnum = 30

        ' Clears indices 1 to 30 so the duplicate check starts with no earlier matches; monkotas
        ' is overwritten slot by slot rather than cleared.
        For i = 1 To monnum
            mondai(i) = ""
        Next
        za = 0
        For ii = 1 To monnum
            za = za + 1
            Do
                ' chk is reset on every try; the Do loop ends only when the first string is empty
                ' or differs from every stored one, so a code whose results keep matching an
                ' earlier slot keeps being asked again.
                LIa = "" : LI = "" : chk = False

                ' Slot number ii selects ComboBox ii; an unknown or empty code makes kensaku
                ' return two empty strings, which leave the slot empty without a retry.
                Select Case ii
                    Case 1
                        str = ComboBox1.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 2
                        str = ComboBox2.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 3
                        str = ComboBox3.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 4
                        str = ComboBox4.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 5
                        str = ComboBox5.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 6
                        str = ComboBox6.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 7
                        str = ComboBox7.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 8
                        str = ComboBox8.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 9
                        str = ComboBox9.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 10
                        str = ComboBox10.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 11
                        str = ComboBox11.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 12
                        str = ComboBox12.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 13
                        str = ComboBox13.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 14
                        str = ComboBox14.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 15
                        str = ComboBox15.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 16
                        str = ComboBox16.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 17
                        str = ComboBox17.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 18
                        str = ComboBox18.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 19
                        str = ComboBox19.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 20
                        str = ComboBox20.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 21
                        str = ComboBox21.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 22
                        str = ComboBox22.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 23
                        str = ComboBox23.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 24
                        str = ComboBox24.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 25
                        str = ComboBox25.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 26
                        str = ComboBox26.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 27
                        str = ComboBox27.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 28
                        str = ComboBox28.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 29
                        str = ComboBox29.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                    Case 30
                        str = ComboBox30.Text
                        v = kensaku(str)
                        LI = v(0) : LIa = v(1)
                End Select

                ' The same code is asked for again while the text matches any of slots 1 to 29, so
                ' no two slots get the same problem. Slots not yet filled still hold "" from the
                ' reset, so an empty result is not compared.
                For i = 1 To monnum - 1
                    If LI <> "" And LI = mondai(i) Then chk = True
                Next
            Loop While chk = True
            ' za equals ii at this point, so each slot's results land at its own index.
            mondai(za) = LI
            monkotas(za) = LIa
        Next
    End Sub

    ''' <summary>
    ''' Runs the method selected by the code on the default instance of Form11 for A, Form21 for B,
    ''' Form31 for C or Form41 for D, then reads that form's dai and kota into v(0) and v(1). The
    ''' array has three elements and v(2) stays Nothing; any other code returns two empty strings.
    ''' </summary>
    Function kensaku(ByVal st As String) As String()
        Dim mo, m As String
        Dim v(2) As String
        mo = "" : m = ""
        Select Case st
            Case "A1"
                ' The call comes before the reads, so the values returned are whatever dai and
                ' kota hold once the method has run.
                Call My.Forms.Form11.squroot11()
                mo = My.Forms.Form11.dai : m = My.Forms.Form11.kota
            Case "A2"
                Call My.Forms.Form11.squroot12()
                mo = My.Forms.Form11.dai : m = My.Forms.Form11.kota
            Case "A3"
                Call My.Forms.Form11.squroot13()
                mo = My.Forms.Form11.dai : m = My.Forms.Form11.kota
            Case "A4"
                Call My.Forms.Form11.squroot14()
                mo = My.Forms.Form11.dai : m = My.Forms.Form11.kota
            Case "A5"
                Call My.Forms.Form11.squroot15()
                mo = My.Forms.Form11.dai : m = My.Forms.Form11.kota
            Case "A6"
                Call My.Forms.Form11.squroot16()
                mo = My.Forms.Form11.dai : m = My.Forms.Form11.kota
            Case "A7"
                Call My.Forms.Form11.squroot17()
                mo = My.Forms.Form11.dai : m = My.Forms.Form11.kota


            Case "B1"
                Call My.Forms.Form21.squroot21()
                mo = My.Forms.Form21.dai : m = My.Forms.Form21.kota
            Case "B2"
                Call My.Forms.Form21.squroot22()
                mo = My.Forms.Form21.dai : m = My.Forms.Form21.kota
            Case "B3"
                Call My.Forms.Form21.squroot23()
                mo = My.Forms.Form21.dai : m = My.Forms.Form21.kota
            Case "B4"
                Call My.Forms.Form21.squroot24()
                mo = My.Forms.Form21.dai : m = My.Forms.Form21.kota
            Case "B5"
                Call My.Forms.Form21.squroot25()
                mo = My.Forms.Form21.dai : m = My.Forms.Form21.kota
            Case "B6"
                Call My.Forms.Form21.squroot26()
                mo = My.Forms.Form21.dai : m = My.Forms.Form21.kota
            Case "B7"
                Call My.Forms.Form21.squroot27()
                mo = My.Forms.Form21.dai : m = My.Forms.Form21.kota

            Case "C1"
                Call My.Forms.Form31.squroot31()
                mo = My.Forms.Form31.dai : m = My.Forms.Form31.kota
            Case "C2"
                Call My.Forms.Form31.squroot32()
                mo = My.Forms.Form31.dai : m = My.Forms.Form31.kota
            Case "C3"
                Call My.Forms.Form31.squroot33()
                mo = My.Forms.Form31.dai : m = My.Forms.Form31.kota
            Case "C4"
                Call My.Forms.Form31.squroot34()
                mo = My.Forms.Form31.dai : m = My.Forms.Form31.kota
            Case "C5"
                Call My.Forms.Form31.squroot35()
                mo = My.Forms.Form31.dai : m = My.Forms.Form31.kota
            Case "C6"
                Call My.Forms.Form31.squroot36()
                mo = My.Forms.Form31.dai : m = My.Forms.Form31.kota
            Case "C7"
                Call My.Forms.Form31.squroot37()
                mo = My.Forms.Form31.dai : m = My.Forms.Form31.kota

            Case "D1"
                Call My.Forms.Form41.squroot41()
                mo = My.Forms.Form41.dai : m = My.Forms.Form41.kota
            Case "D2"
                Call My.Forms.Form41.squroot42()
                mo = My.Forms.Form41.dai : m = My.Forms.Form41.kota
            Case "D3"
                Call My.Forms.Form41.squroot43()
                mo = My.Forms.Form41.dai : m = My.Forms.Form41.kota
            Case "D4"
                Call My.Forms.Form41.squroot44()
                mo = My.Forms.Form41.dai : m = My.Forms.Form41.kota
            Case "D5"
                Call My.Forms.Form41.squroot45()
                mo = My.Forms.Form41.dai : m = My.Forms.Form41.kota
            Case "D6"
                Call My.Forms.Form41.squroot46()
                mo = My.Forms.Form41.dai : m = My.Forms.Form41.kota
            Case "D7"
                Call My.Forms.Form41.squroot47()
                mo = My.Forms.Form41.dai : m = My.Forms.Form41.kota


        End Select
        v(0) = mo
        v(1) = m

        kensaku = v

    End Function
    ''' <summary>
    ''' mon1 runs first so mondai and monkotas are filled before the forms open. Closing a default
    ''' form instance disposes it, so the next reference through My.Forms builds a new Form46 or
    ''' Form47 and Show displays that fresh instance.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        mon1()
        Form46.Close()
        Form46.Show()
        Form47.Close()
        Form47.Show()
    End Sub

    ''' <summary>
    ''' Handles this form's Closed event despite its name and closes Form46 and Form47 along with
    ''' it.
    ''' </summary>
    Private Sub Form15_Closed(sender As Object, e As System.EventArgs) Handles Me.Closed
        Form46.Close()
        Form47.Close()
    End Sub

    ''' <summary>
    ''' Copies selector ComboBox31 into slots 1 to 5; Button3 to Button7 do the same for ComboBox32
    ''' to ComboBox36 into slots 6–10, 11–15, 16–20, 21–25 and 26–30.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ComboBox1.Text = ComboBox31.Text
        ComboBox2.Text = ComboBox31.Text
        ComboBox3.Text = ComboBox31.Text
        ComboBox4.Text = ComboBox31.Text
        ComboBox5.Text = ComboBox31.Text

    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ComboBox6.Text = ComboBox32.Text
        ComboBox7.Text = ComboBox32.Text
        ComboBox8.Text = ComboBox32.Text
        ComboBox9.Text = ComboBox32.Text
        ComboBox10.Text = ComboBox32.Text
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        ComboBox11.Text = ComboBox33.Text
        ComboBox12.Text = ComboBox33.Text
        ComboBox13.Text = ComboBox33.Text
        ComboBox14.Text = ComboBox33.Text
        ComboBox15.Text = ComboBox33.Text
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        ComboBox16.Text = ComboBox34.Text
        ComboBox17.Text = ComboBox34.Text
        ComboBox18.Text = ComboBox34.Text
        ComboBox19.Text = ComboBox34.Text
        ComboBox20.Text = ComboBox34.Text
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        ComboBox21.Text = ComboBox35.Text
        ComboBox22.Text = ComboBox35.Text
        ComboBox23.Text = ComboBox35.Text
        ComboBox24.Text = ComboBox35.Text
        ComboBox25.Text = ComboBox35.Text
    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        ComboBox26.Text = ComboBox36.Text
        ComboBox27.Text = ComboBox36.Text
        ComboBox28.Text = ComboBox36.Text
        ComboBox29.Text = ComboBox36.Text
        ComboBox30.Text = ComboBox36.Text
    End Sub

    ''' <summary>
    ''' Saves the 30 slot texts in slot order, each followed by a comma, as one line with no line
    ''' break, in Shift_JIS, into dataSR44 under the file name typed in ComboBox37.
    ''' </summary>
    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        Dim sw As System.IO.StreamWriter = Nothing
        ' GetFullPath resolves the relative path against the process's current directory, so the
        ' folder used depends on where the program was started from.
        Dim ps As String = System.IO.Path.GetFullPath(".\dataSR44\")
        Dim dir As String = ps
        If Not System.IO.Directory.Exists(dir) Then
            MessageBox.Show("フォルダー[" & dir & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(ps)
        End If
        ' The folder is created before this check, so it exists even when the save stops for lack
        ' of a file name.
        If ComboBox37.Text = "" Then
            MessageBox.Show("ファイル名がありません。")
            Exit Sub
        End If
        Try
            ' False opens the file for overwrite, so an existing file of that name is replaced
            ' rather than extended.
            sw = New System.IO.StreamWriter(ps & ComboBox37.Text, False, System.Text.Encoding.GetEncoding("shift_jis"))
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
            ' Any exception while opening or writing, such as an invalid file name, ends the save
            ' with a message box; text already passed to Write is flushed when the Finally block
            ' closes the writer.
            MessageBox.Show(ex.Message, "保存できませんでした。")
        Finally
            If sw IsNot Nothing Then
                sw.Close()
                sw.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Loads a file written by Button8: reads the first line, splits it on commas and puts fields 0
    ''' to 29 back into slots 1 to 30; the trailing comma yields a 31st, empty field that is
    ''' ignored.
    ''' </summary>
    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        Dim sr As System.IO.StreamReader = Nothing
        Dim ps As String = System.IO.Path.GetFullPath(".\dataSR44\")
        If ComboBox38.Text = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
            Exit Sub
        End If
        ps = ps & ComboBox38.Text
        Try
            sr = New System.IO.StreamReader(ps, System.Text.Encoding.GetEncoding("shift_jis"))
            ' An empty file makes ReadLine return Nothing and Split throw; a line with fewer than
            ' 30 fields throws IndexOutOfRangeException after the earlier slots are already set.
            ' Both end in the Catch below, and a comma inside a saved slot text shifts every later
            ' field.
            Dim reData As String = sr.ReadLine()
            Dim sArray As String() = reData.Split(","c)
            ComboBox1.Text = sArray(0) : ComboBox2.Text = sArray(1)
            ComboBox3.Text = sArray(2) : ComboBox4.Text = sArray(3)
            ComboBox5.Text = sArray(4) : ComboBox6.Text = sArray(5)
            ComboBox7.Text = sArray(6) : ComboBox8.Text = sArray(7)
            ComboBox9.Text = sArray(8) : ComboBox10.Text = sArray(9)
            ComboBox11.Text = sArray(10) : ComboBox12.Text = sArray(11)
            ComboBox13.Text = sArray(12) : ComboBox14.Text = sArray(13)
            ComboBox15.Text = sArray(14) : ComboBox16.Text = sArray(15)
            ComboBox17.Text = sArray(16) : ComboBox18.Text = sArray(17)
            ComboBox19.Text = sArray(18) : ComboBox20.Text = sArray(19)
            ComboBox21.Text = sArray(20) : ComboBox22.Text = sArray(21)
            ComboBox23.Text = sArray(22) : ComboBox24.Text = sArray(23)
            ComboBox25.Text = sArray(24) : ComboBox26.Text = sArray(25)
            ComboBox27.Text = sArray(26) : ComboBox28.Text = sArray(27)
            ComboBox29.Text = sArray(28) : ComboBox30.Text = sArray(29)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "呼込できませんでした。")
        Finally
            If sr IsNot Nothing Then
                sr.Close()
                sr.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds both file lists from dataSR44 on every mouse move over ComboBox37, creating the
    ''' folder first if needed, so the lists include files saved since the last move.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ComboBox37.MouseMove
        Dim sr As System.IO.StreamReader = Nothing
        Dim ps As String = System.IO.Path.GetFullPath(".\dataSR44\")
        Dim dir As String = ps
        If Not System.IO.Directory.Exists(dir) Then
            MessageBox.Show("フォルダー[" & dir & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(ps)
        End If

        With ComboBox37
            .Items.Clear()
        End With

        With ComboBox38
            .Items.Clear()
        End With


        ' Only bare file names are listed; Button8 and Button9 rebuild the full path by putting
        ' the folder in front.
        For Each fileName As String In System.IO.Directory.GetFiles(ps)
            ComboBox37.Items.Add(System.IO.Path.GetFileName(fileName))
        Next

        For Each fileName As String In System.IO.Directory.GetFiles(ps)
            ComboBox38.Items.Add(System.IO.Path.GetFileName(fileName))
        Next
    End Sub

    ''' <summary>
    ''' Same refresh as ComboBox37_MouseMove, triggered by moving over the load list.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ComboBox38.MouseMove
        Dim sr As System.IO.StreamReader = Nothing
        Dim ps As String = System.IO.Path.GetFullPath(".\dataSR44\")
        Dim dir As String = ps
        If Not System.IO.Directory.Exists(dir) Then
            MessageBox.Show("フォルダー[" & dir & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(ps)
        End If

        With ComboBox37
            .Items.Clear()
        End With

        With ComboBox38
            .Items.Clear()
        End With


        For Each fileName As String In System.IO.Directory.GetFiles(ps)
            ComboBox37.Items.Add(System.IO.Path.GetFileName(fileName))
        Next

        For Each fileName As String In System.IO.Directory.GetFiles(ps)
            ComboBox38.Items.Add(System.IO.Path.GetFileName(fileName))
        Next
    End Sub

    ''' <summary>
    ''' Clears and fills all 36 slot and selector combo boxes with the same 28 codes, D1–D7 first
    ''' through A7 last, which are the codes kensaku recognises; ComboBox37 and ComboBox38 are
    ''' filled from the folder instead.
    ''' </summary>
    Private Sub Form45_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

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


        ' A code added here needs a matching Case in kensaku, or choosing it yields empty strings
        ' and an empty slot.
        Dim gettu() As String = New String() {"D1", "D2", "D3", "D4", "D5", "D6", "D7", "C1", "C2", "C3", "C4", "C5", "C6", "C7", "B1", "B2", "B3", "B4", "B5", "B6", "B7", "A1", "A2", "A3", "A4", "A5", "A6", "A7"}
        ComboBox1.Items.AddRange(gettu) : ComboBox2.Items.AddRange(gettu) : ComboBox3.Items.AddRange(gettu) : ComboBox4.Items.AddRange(gettu) : ComboBox5.Items.AddRange(gettu)
        ComboBox6.Items.AddRange(gettu) : ComboBox7.Items.AddRange(gettu) : ComboBox8.Items.AddRange(gettu) : ComboBox9.Items.AddRange(gettu) : ComboBox10.Items.AddRange(gettu)
        ComboBox11.Items.AddRange(gettu) : ComboBox12.Items.AddRange(gettu) : ComboBox13.Items.AddRange(gettu) : ComboBox14.Items.AddRange(gettu) : ComboBox15.Items.AddRange(gettu)
        ComboBox16.Items.AddRange(gettu) : ComboBox17.Items.AddRange(gettu) : ComboBox18.Items.AddRange(gettu) : ComboBox19.Items.AddRange(gettu) : ComboBox20.Items.AddRange(gettu)
        ComboBox21.Items.AddRange(gettu) : ComboBox22.Items.AddRange(gettu) : ComboBox23.Items.AddRange(gettu) : ComboBox24.Items.AddRange(gettu) : ComboBox25.Items.AddRange(gettu)
        ComboBox26.Items.AddRange(gettu) : ComboBox27.Items.AddRange(gettu) : ComboBox28.Items.AddRange(gettu) : ComboBox29.Items.AddRange(gettu) : ComboBox30.Items.AddRange(gettu)
        ComboBox31.Items.AddRange(gettu) : ComboBox32.Items.AddRange(gettu) : ComboBox33.Items.AddRange(gettu) : ComboBox34.Items.AddRange(gettu) : ComboBox35.Items.AddRange(gettu)
        ComboBox36.Items.AddRange(gettu)

    End Sub

End Class
