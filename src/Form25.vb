' Lets the user pick a code for each of 30 slots, turn each code into a pair of strings, and save
' or reload the slot choices. Button1 runs mon1. mon1 sends each slot's code through kensaku to a
' method on Form11 or Form21, reads back that form's dai and kota, and retries a slot while its
' dai repeats an earlier one. It leaves the results in the public arrays mondai and monkotas, then
' reopens Form26 and Form27. Group buttons copy one code into five slots, and the 30 codes are
' stored as one comma-separated Shift_JIS line in the dataSR22 folder. gyou2 and gyou23 lay out a
' marked-up string character by character, with line wrapping, onto the bitmaps img and img3.
Imports System.IO
Public Class Form25
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    Public kotacan1 As New Bitmap(600, 600)
    Dim gc1 As Graphics = Graphics.FromImage(kotacan1)
    Public g4can1 As New Bitmap(600, 50)
    Dim g4c1 As Graphics = Graphics.FromImage(g4can1)
    ''' <summary>
    ''' 1300×600 surface that gyou2 draws every glyph, bar and arc on through g; gyou2 only adds to
    ''' it and never clears it.
    ''' </summary>
    Dim img As New Bitmap(1300, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' 300×600 surface for gyou23, drawn through g3; like img, it is only added to, never cleared,
    ''' by the layout code.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' Font roles in gyou2 and gyou23: fnt is the body and fraction font, fntcc the italic face for
    ''' lowercase letters, and fntt the small face for the 2 and 3 marks.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, System.Drawing.FontStyle.Bold)
    Dim fnti As New Font("ＭＳ 明朝", 20, System.Drawing.FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, System.Drawing.FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, System.Drawing.FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, System.Drawing.FontStyle.Italic)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, System.Drawing.FontStyle.Italic)
    ''' <summary>
    ''' pen1b draws the fraction bars, radical overlines and arcs in the layout routines.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As Pen = New Pen(Color.Black, 1)
    Dim npen As Pen = New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random()
    ''' <summary>
    ''' mon1 fills mondai(1..30) with the dai strings and monkotas(1..30) with the matching kota
    ''' strings; slot 0 and slots above 30 are not touched there.
    ''' </summary>
    Public monkota(100), monkotas(100), mondai(120) As String
    Public monnum As Integer
    ''' <summary>
    ''' mon1 and kensaku declare locals named monnum, dai and kota, so they neither read nor set
    ''' these fields.
    ''' </summary>
    Public dai, kota, dai1, dai2, zan1, zan2 As String
    Public za(100) As String
    Public kota1, kota2, kota11, kota22 As String
    ''' <summary>
    ''' Returns the Shift_JIS byte count. The layout code compares it with the character count to
    ''' tell a one-byte half-width character from a two-byte full-width one.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length:
    ''' sRight("abcd", 2) gives "cd" and sRight("ab", 5) gives "ab". A negative iLength passes the
    ''' test and makes Substring throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            sRight = stTarget
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, clamped the same way: sLeft("abcd", 2) gives "ab". A
    ''' negative iLength reaches Substring and throws.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)
        Else
            sLeft = stTarget
        End If
    End Function
    ''' <summary>
    ''' Draws st onto img from left edge xx and top yy, one character at a time. kt holds the pen
    ''' offset and mozi counts half-width cells, so a line wraps after su full-width characters'
    ''' worth. Markers switch to special drawing: italic lowercase letters, brackets stretched to
    ''' twice their height, runs between paired &amp;, @ or ¢, a stacked ±, small 2 and 3, and
    ''' #numerator/denominator# fractions.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        'xx左端，文字数，全体２文字分
        Dim kt, mozi, ten, hendo As Integer
        Dim kkanben, kdai, xx1, ruto, xx2, xx3, xx4, xx5 As Integer
        Dim bunsu, bunbo, ysu1, ysu2, zst, rst As String
        ' Scratch 50×100 bitmap for the bracket glyphs; each is drawn here and then pasted
        ' stretched to 50×200, which doubles its height.
        Dim imgd As New Bitmap(50, 100)
        Dim gd As Graphics = Graphics.FromImage(imgd)
        ' hendo is the line pitch: each wrap moves yy down 40 px.
        hendo = 40
        ' The 12 px shift lets the fraction code draw its numerator at yy-12, which lands exactly
        ' on the caller's top edge.
        yy = 12 + yy
        kt = 0
        mozi = 0
        ' The bound is evaluated once, so the loop runs exactly the original length of st, and
        ' each pass removes one character at the bottom. Marker branches consume several
        ' characters in one pass and pad st with spaces, so st never runs out before the count
        ' does. The spare passes draw those spaces as blank half-width cells. Example: "&5&x"
        ' takes 4 passes: √5, then x, then two blanks.
        For cnt As Integer = 1 To st.Length
            ' A lowercase letter is drawn in italic 4 px above body text; m and w advance 22 px,
            ' the others 15, and each counts as one half-width cell.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + kt, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    kt = kt + 22
                Else
                    kt = kt + 15
                End If
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "~" Then 'ルート3
                g.DrawString("3", fntt, Brushes.Black, xx + kt + 3, yy)
                kt = kt + 12
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gd.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gd.DrawString("(", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imgd, xx + kt + 5, yy - 12, 50, 200)
                kt = kt + 11
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gd.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gd.DrawString(")", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imgd, xx + kt + 3, yy - 12, 50, 200)
                kt = kt + 14 - 5 + 3
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gd.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gd.DrawString("{", fnt, Brushes.Black, -7, 0)
                g.DrawImage(imgd, xx + kt + 5, yy - 12, 50, 200)
                kt = kt + 11
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gd.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gd.DrawString("}", fnt, Brushes.Black, -4, 0)
                g.DrawImage(imgd, xx + kt + 3, yy - 12, 50, 200)
                kt = kt + 14 - 5 + 3
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                ten = st.IndexOf("&")
                zst = Strings.Left(st, ten)
                rst = ""
                For j = 1 To zst.Length + 2
                    rst += " "
                Next
                st = st.Remove(0, ten) + rst
                g.DrawString("√", fnt, Brushes.Black, xx + kt + 3, yy)
                g.DrawString(zst, fnt, Brushes.Black, xx + kt + 3 + 19, yy)
                ' Example radicand "3": √ at +3 and "3" at +22, kt grows by 1*16+24 = 40 and mozi
                ' by 2. The overline runs at yy+1 from the old kt+24 to the new kt.
                kt = kt + zst.Length * 16 + 24
                mozi = mozi + zst.Length + 1
                g.DrawLine(pen1b, xx + kt - zst.Length * 16, yy + 1, xx + kt, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                ten = st.IndexOf("@")
                zst = Strings.Left(st, ten)
                rst = ""
                For j = 1 To zst.Length + 2
                    rst += " "
                Next
                st = st.Remove(0, ten) + rst
                g.DrawString(zst, fnt, Brushes.Black, xx + kt + 3, yy)
                kt = kt + zst.Length * 16
                mozi = mozi + zst.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                ten = st.IndexOf("¢")
                zst = Strings.Left(st, ten)
                rst = ""
                For j = 1 To zst.Length + 2
                    rst += " "
                Next
                st = st.Remove(0, ten) + rst
                g.DrawString(zst, fnt, Brushes.Black, xx + kt + 3, yy)
                kt = kt + zst.Length * 16
                mozi = mozi + zst.Length
                ' The arc's left edge is the run's midpoint minus 8: for "AB" the run spans 32 px,
                ' so the arc starts 24 px back from the new kt.
                g.DrawArc(pen1b, xx + kt - zst.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fnt, Brushes.Black, xx + kt + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + kt + 3, yy + 8)
                kt = kt + 17
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "^" Then 'ルート2
                g.DrawString("2", fntt, Brushes.Black, xx + kt + 3, yy)
                kt = kt + 12
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fntt, Brushes.Black, xx + kt + 3, yy - 12)
                kt = kt + 12
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fntt, Brushes.Black, xx + kt + 3, yy - 12)
                kt = kt + 12
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                ten = st.IndexOf("/")
                bunsu = Strings.Left(st, ten)
                st = st.Remove(0, ten + 1) + "                   　  "
                ten = st.IndexOf("#")
                bunbo = Strings.Left(st, ten)
                st = st.Remove(0, ten) + "                    　 "
                ' A 2 px gap comes before every fraction.
                kt = kt + 2
                ' A numerator of "0" collapses the fraction to a single 0, 15 px wide.
                If bunsu = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + kt, yy)
                    kt = kt + 15
                    mozi = mozi + 1
                ElseIf bunbo = "1" Then
                    g.DrawString(bunsu, fnt, Brushes.Black, xx + kt, yy)
                    kt = kt + bunsu.Length * 15
                    mozi = mozi + bunsu.ToString.Length
                Else
                    ' Shorter numerator: it is shifted right by 7 px per missing character, half
                    ' of a 14 px cell, so it sits centred over the denominator. It is drawn 12 px
                    ' above the line's text and the denominator 11 px below, with the bar between
                    ' them at yy+13.
                    If bunsu.ToString.Length < bunbo.ToString.Length Then
                        kkanben = (bunbo.ToString.Length - bunsu.ToString.Length) * 7
                        xx1 = xx + kt + 5
                        ruto = 0
                        xx2 = 0
                        xx3 = 0
                        xx5 = 0
                        xx4 = 0
                        ' In the numerator, √ takes 17 px, Æ becomes a stacked ± 14 px wide, ^ a
                        ' small 2 10 px wide, letters are italic, and all others take 14 px.
                        For i = 0 To bunsu.Length - 1
                            If bunsu.Substring(i, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, xx1 + kkanben, yy - 12)
                                xx2 = xx1 + 15 + 5
                                xx1 = xx1 + 15 + 2
                                ruto = 6
                                xx5 = 2
                            ElseIf bunsu.Substring(i, 1) = "Æ" Then
                                g.DrawString("+", fnt, Brushes.Black, xx1 + kkanben, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, xx1 + kkanben, yy - 4)
                                xx1 = xx1 + 14
                            ElseIf bunsu.Substring(i, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, xx1 + kkanben + 4, yy - 12)
                                xx1 = xx1 + 10
                            ElseIf bunsu.Substring(i, 1) >= "a" And bunsu.Substring(i, 1) <= "z" Then
                                g.DrawString(bunsu.Substring(i, 1), fntcc, Brushes.Black, xx1 + kkanben, yy - 12 - 5 + 2)
                                xx1 = xx1 + 14
                            Else
                                g.DrawString(bunsu.Substring(i, 1), fnt, Brushes.Black, xx1 + kkanben, yy - 12)
                                xx1 = xx1 + 14
                            End If
                            If ruto = 6 Then
                                If bunsu.Substring(i, 1) = "+" Or bunsu.Substring(i, 1) = "-" Then
                                    xx4 = xx1 + 5 - 14
                                End If
                            End If
                        Next
                        ' Denominator characters sit 15 px apart starting at kt+5, 23 px below the
                        ' numerator; letters use the italic face raised 3 px.
                        For i = 0 To bunbo.Length - 1
                            If bunbo.Substring(i, 1) >= "a" And bunbo.Substring(i, 1) <= "z" Then
                                g.DrawString(bunbo.Substring(i, 1), fntcc, Brushes.Black, xx + kt + 5 + 15 * i, 23 + yy - 12 - 5 + 2)
                            Else
                                g.DrawString(bunbo.Substring(i, 1), fnt, Brushes.Black, xx + kt + 5 + 15 * i, 23 + yy - 12)
                            End If
                        Next
                        ' Example bunsu "1" over bunbo "12": kkanben = 7 and kdai = 2*13+5 = 31.
                        ' The bar runs from kt+5 to kt+44, kt grows by 43 and mozi by 3.
                        kdai = bunbo.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + kt + 5, 25 + yy - 12, xx + kt + kdai + 13, 25 + yy - 12)
                        kt = kt + kdai + 7 + 5
                        mozi = mozi + bunbo.ToString.Length + 1
                    Else
                        kkanben = (bunsu.ToString.Length - bunbo.ToString.Length) * 7
                        xx1 = xx + kt + 5
                        ruto = 0
                        xx2 = 0
                        xx3 = 0
                        xx5 = 0
                        xx4 = 0
                        For i = 0 To bunsu.Length - 1
                            ' ruto = 6 marks a √: it widens both the bar and the advance by 6 px
                            ' and enables the overline below. xx2 is where the overline starts, 3
                            ' px past the end of the √ cell.
                            If bunsu.Substring(i, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, xx1, yy - 12)
                                xx2 = xx1 + 15 + 5
                                xx1 = xx1 + 15 + 2
                                ruto = 6
                                xx5 = 2
                            ElseIf bunsu.Substring(i, 1) = "Æ" Then
                                g.DrawString("+", fnt, Brushes.Black, xx1, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, xx1, yy - 4)
                                xx1 = xx1 + 14
                            ElseIf bunsu.Substring(i, 1) = "^" Then
                                g.DrawString("2", fntt, Brushes.Black, xx1 + 4, yy - 12)
                                xx1 = xx1 + 10
                            ElseIf bunsu.Substring(i, 1) >= "a" And bunsu.Substring(i, 1) <= "z" Then
                                g.DrawString(bunsu.Substring(i, 1), fntcc, Brushes.Black, xx1, yy - 12 - 5 + 2)
                                xx1 = xx1 + 14
                            Else
                                g.DrawString(bunsu.Substring(i, 1), fnt, Brushes.Black, xx1, yy - 12)
                                xx1 = xx1 + 14
                            End If

                            ' Once a √ has been seen, each later + or - sets xx4 to that sign's x
                            ' plus 5, so the overline stops at the last such sign instead of
                            ' covering the whole numerator.
                            If ruto = 6 Then
                                If bunsu.Substring(i, 1) = "+" Or bunsu.Substring(i, 1) = "-" Then
                                    xx4 = xx1 + 5 - 14
                                End If
                            End If
                        Next
                        ' xx3 is the numerator's right end plus 5. Example "√3+1" from start S:
                        ' xx2 = S+20, '+' sits at S+31 so xx4 = S+36, and xx3 = S+64, so only √3
                        ' is overlined. The xx4 > 0 test is needed because 0 means no sign was
                        ' found.
                        If ruto = 6 Then
                            xx3 = xx1 + 5
                            If xx3 > xx4 And xx4 > 0 Then
                                g.DrawLine(pen1b, xx2, yy - 11, xx4, yy - 11)
                            Else
                                g.DrawLine(pen1b, xx2, yy - 11, xx3, yy - 11)
                            End If
                        End If
                        For i = 0 To bunbo.Length - 1
                            If bunbo.Substring(i, 1) >= "a" And bunbo.Substring(i, 1) <= "z" Then
                                g.DrawString(bunbo.Substring(i, 1), fntcc, Brushes.Black, xx + kt + 5 + kkanben + xx5 + 15 * i, 23 + yy - 12 - 5 + 2)
                            Else
                                g.DrawString(bunbo.Substring(i, 1), fnt, Brushes.Black, xx + kt + 5 + kkanben + xx5 + 15 * i, 23 + yy - 12)
                            End If
                        Next
                        ' Example "√3+1" over "2": kdai = 4*14+5 = 61, and the bar runs from kt+5
                        ' to kt+74 (61+7+6). kt grows by 74 and mozi by 5, and the denominator is
                        ' shifted 3*7+2 = 23 px.
                        kdai = bunsu.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + kt + 5, 25 + yy - 12, xx + kt + kdai + 7 + ruto, 25 + yy - 12)
                        kt = kt + kdai + 7 + 5 + ruto - 5
                        mozi = mozi + bunsu.ToString.Length + 1
                    End If
                End If
            Else
                ' Any other character uses the body font, and its Shift_JIS byte count sets the
                ' width. One byte gives 14 px and one cell; two bytes give 28 px and two cells,
                ' except ° which advances only 12.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + kt, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    kt = kt + 14
                    mozi = mozi + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        kt = kt + 12
                    Else
                        kt = kt + 28
                    End If
                    mozi = mozi + 2
                End If
            End If
            ' Wraps when the line holds su*2 half-width cells or its width passes 27 px per
            ' full-width character; with su = 20 that is 40 cells or more than 540 px. Mid(st, 2,
            ' 1) is the next character. If it is 。，, or ｡ it is drawn hanging at this line's end,
            ' and st gains a space and loses one character, so the loop's bottom removes that mark
            ' instead of starting the next line with it.
            If mozi >= su * 2 Or kt > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + kt, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                ten = kt
                mozi = 0
                yy = yy + hendo
                kt = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' Releases the scratch bracket image; g and img belong to the form and stay open.
        gd.Dispose()
        imgd.Dispose()
    End Sub
    ''' <summary>
    ''' Same layout as gyou2, character for character, but drawn through g3 onto the 300-wide img3;
    ''' a change to the marker rules has to be made in both methods to keep them in step.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        'xx左端，文字数，全体２文字分
        Dim kt, mozi, ten, hendo As Integer
        Dim kkanben, kdai, xx1, ruto, xx2, xx3, xx4, xx5 As Integer
        Dim bunsu, bunbo, ysu1, ysu2, zst, rst As String
        Dim imgd As New Bitmap(50, 100)
        Dim gd As Graphics = Graphics.FromImage(imgd)
        hendo = 40
        yy = 12 + yy
        kt = 0
        mozi = 0
        ' Same fixed pass count and space padding as gyou2: marker branches consume several
        ' characters in one pass and append spaces that later passes draw as blanks.
        For cnt As Integer = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + kt, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    kt = kt + 22
                Else
                    kt = kt + 15
                End If
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "~" Then 'ルート3
                g3.DrawString("3", fntt, Brushes.Black, xx + kt + 3, yy)
                kt = kt + 12
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gd.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gd.DrawString("(", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(imgd, xx + kt + 5, yy - 12, 50, 200)
                kt = kt + 11
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gd.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gd.DrawString(")", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(imgd, xx + kt + 3, yy - 12, 50, 200)
                kt = kt + 14 - 5 + 3
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gd.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gd.DrawString("{", fnt, Brushes.Black, -7, 0)
                g3.DrawImage(imgd, xx + kt + 5, yy - 12, 50, 200)
                kt = kt + 11
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gd.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gd.DrawString("}", fnt, Brushes.Black, -4, 0)
                g3.DrawImage(imgd, xx + kt + 3, yy - 12, 50, 200)
                kt = kt + 14 - 5 + 3
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                ten = st.IndexOf("&")
                zst = Strings.Left(st, ten)
                rst = ""
                For j = 1 To zst.Length + 2
                    rst += " "
                Next
                st = st.Remove(0, ten) + rst
                g3.DrawString("√", fnt, Brushes.Black, xx + kt + 3, yy)
                g3.DrawString(zst, fnt, Brushes.Black, xx + kt + 3 + 19, yy)
                kt = kt + zst.Length * 16 + 24
                mozi = mozi + zst.Length + 1
                g3.DrawLine(pen1b, xx + kt - zst.Length * 16, yy + 1, xx + kt, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                ten = st.IndexOf("@")
                zst = Strings.Left(st, ten)
                rst = ""
                For j = 1 To zst.Length + 2
                    rst += " "
                Next
                st = st.Remove(0, ten) + rst
                g3.DrawString(zst, fnt, Brushes.Black, xx + kt + 3, yy)
                kt = kt + zst.Length * 16
                mozi = mozi + zst.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                ten = st.IndexOf("¢")
                zst = Strings.Left(st, ten)
                rst = ""
                For j = 1 To zst.Length + 2
                    rst += " "
                Next
                st = st.Remove(0, ten) + rst
                g3.DrawString(zst, fnt, Brushes.Black, xx + kt + 3, yy)
                kt = kt + zst.Length * 16
                mozi = mozi + zst.Length
                g3.DrawArc(pen1b, xx + kt - zst.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + kt + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + kt + 3, yy + 8)
                kt = kt + 17
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "^" Then 'ルート2
                g3.DrawString("2", fntt, Brushes.Black, xx + kt + 3, yy)
                kt = kt + 12
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + kt + 3, yy - 12)
                kt = kt + 12
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + kt + 3, yy - 12)
                kt = kt + 12
                mozi = mozi + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                ten = st.IndexOf("/")
                bunsu = Strings.Left(st, ten)
                st = st.Remove(0, ten + 1) + "                   　  "
                ten = st.IndexOf("#")
                bunbo = Strings.Left(st, ten)
                st = st.Remove(0, ten) + "                    　 "
                kt = kt + 2
                If bunsu = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + kt, yy)
                    kt = kt + 15
                    mozi = mozi + 1
                ElseIf bunbo = "1" Then
                    g3.DrawString(bunsu, fnt, Brushes.Black, xx + kt, yy)
                    kt = kt + bunsu.Length * 15
                    mozi = mozi + bunsu.ToString.Length
                Else
                    If bunsu.ToString.Length < bunbo.ToString.Length Then
                        kkanben = (bunbo.ToString.Length - bunsu.ToString.Length) * 7
                        xx1 = xx + kt + 5
                        ruto = 0
                        xx2 = 0
                        xx3 = 0
                        xx5 = 0
                        xx4 = 0
                        For i = 0 To bunsu.Length - 1
                            If bunsu.Substring(i, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, xx1 + kkanben, yy - 12)
                                xx2 = xx1 + 15 + 5
                                xx1 = xx1 + 15 + 2
                                ruto = 6
                                xx5 = 2
                            ElseIf bunsu.Substring(i, 1) = "Æ" Then
                                g3.DrawString("+", fnt, Brushes.Black, xx1 + kkanben, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, xx1 + kkanben, yy - 4)
                                xx1 = xx1 + 14
                            ElseIf bunsu.Substring(i, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, xx1 + kkanben + 4, yy - 12)
                                xx1 = xx1 + 10
                            ElseIf bunsu.Substring(i, 1) >= "a" And bunsu.Substring(i, 1) <= "z" Then
                                g3.DrawString(bunsu.Substring(i, 1), fntcc, Brushes.Black, xx1 + kkanben, yy - 12 - 5 + 2)
                                xx1 = xx1 + 14
                            Else
                                g3.DrawString(bunsu.Substring(i, 1), fnt, Brushes.Black, xx1 + kkanben, yy - 12)
                                xx1 = xx1 + 14
                            End If
                            If ruto = 6 Then
                                If bunsu.Substring(i, 1) = "+" Or bunsu.Substring(i, 1) = "-" Then
                                    xx4 = xx1 + 5 - 14
                                End If
                            End If
                        Next
                        For i = 0 To bunbo.Length - 1
                            If bunbo.Substring(i, 1) >= "a" And bunbo.Substring(i, 1) <= "z" Then
                                g3.DrawString(bunbo.Substring(i, 1), fntcc, Brushes.Black, xx + kt + 5 + 15 * i, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(bunbo.Substring(i, 1), fnt, Brushes.Black, xx + kt + 5 + 15 * i, 23 + yy - 12)
                            End If
                        Next
                        kdai = bunbo.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + kt + 5, 25 + yy - 12, xx + kt + kdai + 13, 25 + yy - 12)
                        kt = kt + kdai + 7 + 5
                        mozi = mozi + bunbo.ToString.Length + 1
                    Else
                        kkanben = (bunsu.ToString.Length - bunbo.ToString.Length) * 7
                        xx1 = xx + kt + 5
                        ruto = 0
                        xx2 = 0
                        xx3 = 0
                        xx5 = 0
                        xx4 = 0
                        For i = 0 To bunsu.Length - 1
                            If bunsu.Substring(i, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, xx1, yy - 12)
                                xx2 = xx1 + 15 + 5
                                xx1 = xx1 + 15 + 2
                                ruto = 6
                                xx5 = 2
                            ElseIf bunsu.Substring(i, 1) = "Æ" Then
                                g3.DrawString("+", fnt, Brushes.Black, xx1, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, xx1, yy - 4)
                                xx1 = xx1 + 14
                            ElseIf bunsu.Substring(i, 1) = "^" Then
                                g3.DrawString("2", fntt, Brushes.Black, xx1 + 4, yy - 12)
                                xx1 = xx1 + 10
                            ElseIf bunsu.Substring(i, 1) >= "a" And bunsu.Substring(i, 1) <= "z" Then
                                g3.DrawString(bunsu.Substring(i, 1), fntcc, Brushes.Black, xx1, yy - 12 - 5 + 2)
                                xx1 = xx1 + 14
                            Else
                                g3.DrawString(bunsu.Substring(i, 1), fnt, Brushes.Black, xx1, yy - 12)
                                xx1 = xx1 + 14
                            End If

                            If ruto = 6 Then
                                If bunsu.Substring(i, 1) = "+" Or bunsu.Substring(i, 1) = "-" Then
                                    xx4 = xx1 + 5 - 14
                                End If
                            End If
                        Next
                        If ruto = 6 Then
                            xx3 = xx1 + 5
                            If xx3 > xx4 And xx4 > 0 Then
                                g3.DrawLine(pen1b, xx2, yy - 11, xx4, yy - 11)
                            Else
                                g3.DrawLine(pen1b, xx2, yy - 11, xx3, yy - 11)
                            End If
                        End If
                        For i = 0 To bunbo.Length - 1
                            If bunbo.Substring(i, 1) >= "a" And bunbo.Substring(i, 1) <= "z" Then
                                g3.DrawString(bunbo.Substring(i, 1), fntcc, Brushes.Black, xx + kt + 5 + kkanben + xx5 + 15 * i, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(bunbo.Substring(i, 1), fnt, Brushes.Black, xx + kt + 5 + kkanben + xx5 + 15 * i, 23 + yy - 12)
                            End If
                        Next
                        kdai = bunsu.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + kt + 5, 25 + yy - 12, xx + kt + kdai + 7 + ruto, 25 + yy - 12)
                        kt = kt + kdai + 7 + 5 + ruto - 5
                        mozi = mozi + bunsu.ToString.Length + 1
                    End If
                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + kt, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    kt = kt + 14
                    mozi = mozi + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        kt = kt + 12
                    Else
                        kt = kt + 28
                    End If
                    mozi = mozi + 2
                End If
            End If
            ' Wrap test and hanging punctuation as in gyou2; with su = 10 a line wraps after 270
            ' px, inside img3's 300 px width.
            If mozi >= su * 2 Or kt > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + kt, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                ten = kt
                mozi = 0
                yy = yy + hendo
                kt = 0
            End If
            st = st.Remove(0, 1)
        Next
        gd.Dispose()
        imgd.Dispose()
    End Sub

    ''' <summary>
    ''' For slots 1 to 30, reads the slot's code, asks kensaku for the matching dai and kota, and
    ''' stores them at the same index in mondai and monkotas. A non-empty dai already in mondai
    ''' sends control back to label 2, which calls the generator again for the same slot. The loop
    ''' ends only once each slot's generator returns a dai not yet stored.
    ''' </summary>
    Sub mon1()
        Dim mo, kotabango, monnum As Integer
        Dim motxt, kotabun, dai As String
        Dim mojo As Boolean
        Dim mon(2) As String
        motxt = ""
        ' The local monnum fixes the slot count at 30, matching ComboBox1 to ComboBox30.
        monnum = 30
        ' Clearing first means the duplicate check sees only texts produced in this run.
        For mo = 1 To monnum
            mondai(mo) = ""
        Next
        kotabango = 0
        For mo = 1 To monnum
            ' kotabango is incremented before label 2, so a retry keeps the same index, and
            ' kotabango always equals mo when results are stored.
            kotabango = kotabango + 1
2:
            kotabun = ""
            dai = ""
            mojo = False
            ' Each case reads one slot's combo; a slot with an empty or unknown code gets two
            ' empty strings from kensaku.
            Select Case mo
                Case 1
                    motxt = ComboBox1.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 2
                    motxt = ComboBox2.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 3
                    motxt = ComboBox3.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 4
                    motxt = ComboBox4.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 5
                    motxt = ComboBox5.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 6
                    motxt = ComboBox6.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 7
                    motxt = ComboBox7.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 8
                    motxt = ComboBox8.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 9
                    motxt = ComboBox9.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 10
                    motxt = ComboBox10.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 11
                    motxt = ComboBox11.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 12
                    motxt = ComboBox12.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 13
                    motxt = ComboBox13.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 14
                    motxt = ComboBox14.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 15
                    motxt = ComboBox15.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 16
                    motxt = ComboBox16.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 17
                    motxt = ComboBox17.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 18
                    motxt = ComboBox18.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 19
                    motxt = ComboBox19.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 20
                    motxt = ComboBox20.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 21
                    motxt = ComboBox21.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 22
                    motxt = ComboBox22.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 23
                    motxt = ComboBox23.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 24
                    motxt = ComboBox24.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 25
                    motxt = ComboBox25.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 26
                    motxt = ComboBox26.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 27
                    motxt = ComboBox27.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 28
                    motxt = ComboBox28.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 29
                    motxt = ComboBox29.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
                Case 30
                    motxt = ComboBox30.Text
                    mon = kensaku(motxt)
                    dai = mon(0)
                    kotabun = mon(1)
            End Select
            ' Checks slots 1 to 29. Slot 30 is filled last, so this covers every slot that can
            ' already hold a text. An empty dai never counts as a duplicate, so several unset
            ' slots may all stay empty.
            For mojoc = 1 To monnum - 1
                If dai <> "" And dai = mondai(mojoc) Then
                    mojo = True
                End If
            Next
            ' GoTo re-enters the loop body below the counter increment, so the same slot is
            ' generated again.
            If mojo = True Then GoTo 2
            ' Results are stored only after the duplicate check passes.
            mondai(kotabango) = dai
            monkotas(kotabango) = kotabun
        Next
    End Sub
    ''' <summary>
    ''' Maps codes A1–A7 to Form11's methods and B1–B7 to Form21's, then reads that form's dai and
    ''' kota right after the call, so each method must leave its result in those members. Returns an
    ''' array with dai at index 0 and kota at index 1. Any other code, including an empty one,
    ''' returns two empty strings.
    ''' </summary>
    Public Function kensaku(ByVal st As String) As String()

        Dim mon(2), mota, kota As String
        mota = "" : kota = ""
        Select Case st
            Case "A1" : Form11.squroot11() : mota = Form11.dai : kota = Form11.kota
            Case "A2" : Form11.squroot12() : mota = Form11.dai : kota = Form11.kota
            Case "A3" : Form11.squroot13() : mota = Form11.dai : kota = Form11.kota
            Case "A4" : Form11.squroot14() : mota = Form11.dai : kota = Form11.kota
            Case "A5" : Form11.squroot15() : mota = Form11.dai : kota = Form11.kota
            Case "A6" : Form11.squroot16() : mota = Form11.dai : kota = Form11.kota
            Case "A7" : Form11.squroot17() : mota = Form11.dai : kota = Form11.kota
            Case "B1" : Form21.squroot21() : mota = Form21.dai : kota = Form21.kota
            Case "B2" : Form21.squroot22() : mota = Form21.dai : kota = Form21.kota
            Case "B3" : Form21.squroot23() : mota = Form21.dai : kota = Form21.kota
            Case "B4" : Form21.squroot24() : mota = Form21.dai : kota = Form21.kota
            Case "B5" : Form21.squroot25() : mota = Form21.dai : kota = Form21.kota
            Case "B6" : Form21.squroot26() : mota = Form21.dai : kota = Form21.kota
            Case "B7" : Form21.squroot27() : mota = Form21.dai : kota = Form21.kota
        End Select
        mon(0) = mota
        mon(1) = kota
        kensaku = mon
    End Function


    ''' <summary>
    ''' Fills mondai and monkotas first, then closes and reopens Form26 and Form27. Closing a
    ''' default instance makes the next Show build a fresh one, so their load code runs after the
    ''' new data is in place.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        mon1()
        Form26.Close() : Form26.Show()
        Form27.Close() : Form27.Show()
    End Sub

    ''' <summary>
    ''' Named Form15_Closed but handles this form's Closed event; it closes both companion forms
    ''' along with it.
    ''' </summary>
    Private Sub Form15_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Form26.Close()
        Form27.Close()
    End Sub
    ''' <summary>
    ''' Group buttons 2 to 7 each copy one selector into five consecutive slots: ComboBox31 fills
    ''' slots 1–5, ComboBox32 fills 6–10, and so on up to ComboBox36, which fills 26–30.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        ComboBox1.Text = ComboBox31.Text
        ComboBox2.Text = ComboBox31.Text
        ComboBox3.Text = ComboBox31.Text
        ComboBox4.Text = ComboBox31.Text
        ComboBox5.Text = ComboBox31.Text
    End Sub
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        ComboBox6.Text = ComboBox32.Text
        ComboBox7.Text = ComboBox32.Text
        ComboBox8.Text = ComboBox32.Text
        ComboBox9.Text = ComboBox32.Text
        ComboBox10.Text = ComboBox32.Text
    End Sub
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        ComboBox11.Text = ComboBox33.Text
        ComboBox12.Text = ComboBox33.Text
        ComboBox13.Text = ComboBox33.Text
        ComboBox14.Text = ComboBox33.Text
        ComboBox15.Text = ComboBox33.Text
    End Sub
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button5.Click
        ComboBox16.Text = ComboBox34.Text
        ComboBox17.Text = ComboBox34.Text
        ComboBox18.Text = ComboBox34.Text
        ComboBox19.Text = ComboBox34.Text
        ComboBox20.Text = ComboBox34.Text
    End Sub
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button6.Click
        ComboBox21.Text = ComboBox35.Text
        ComboBox22.Text = ComboBox35.Text
        ComboBox23.Text = ComboBox35.Text
        ComboBox24.Text = ComboBox35.Text
        ComboBox25.Text = ComboBox35.Text
    End Sub
    Private Sub Button7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button7.Click
        ComboBox26.Text = ComboBox36.Text
        ComboBox27.Text = ComboBox36.Text
        ComboBox28.Text = ComboBox36.Text
        ComboBox29.Text = ComboBox36.Text
        ComboBox30.Text = ComboBox36.Text
    End Sub
    ''' <summary>
    ''' Saves the 30 slot codes as one line, each followed by a comma, to the file named in
    ''' ComboBox37 inside dataSR22. Slots holding A1, B2, … produce "A1,B2,…," with 30 commas. The
    ''' file is overwritten and written in Shift_JIS, matching the encoding Button9 reads.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button8.Click
        ' GetFullPath resolves the relative folder against the current working directory, which
        ' can differ from the program's own folder.
        Dim savefolder As String = System.IO.Path.GetFullPath(".\dataSR22\")
        Dim sfd As String = savefolder
        Dim fn, lb As String
        Dim sw As System.IO.StreamWriter = Nothing
        ' Creates the folder on the first save, after telling the user.
        If Not System.IO.Directory.Exists(sfd) Then
            MessageBox.Show("フォルダー[" & sfd & "]は存在しませんので，作成します。")
            System.IO.Directory.CreateDirectory(savefolder)
        End If
        fn = ComboBox37.Text
        lb = "" : lb = ComboBox1.Text & "," : lb = lb & ComboBox2.Text & ","
        lb = lb & ComboBox3.Text & "," : lb = lb & ComboBox4.Text & ","
        lb = lb & ComboBox5.Text & "," : lb = lb & ComboBox6.Text & ","
        lb = lb & ComboBox7.Text & "," : lb = lb & ComboBox8.Text & ","
        lb = lb & ComboBox9.Text & "," : lb = lb & ComboBox10.Text & ","
        lb = lb & ComboBox11.Text & "," : lb = lb & ComboBox12.Text & ","
        lb = lb & ComboBox13.Text & "," : lb = lb & ComboBox14.Text & ","
        lb = lb & ComboBox15.Text & "," : lb = lb & ComboBox16.Text & ","
        lb = lb & ComboBox17.Text & "," : lb = lb & ComboBox18.Text & ","
        lb = lb & ComboBox19.Text & "," : lb = lb & ComboBox20.Text & ","
        lb = lb & ComboBox21.Text & "," : lb = lb & ComboBox22.Text & ","
        lb = lb & ComboBox23.Text & "," : lb = lb & ComboBox24.Text & ","
        lb = lb & ComboBox25.Text & "," : lb = lb & ComboBox26.Text & ","
        lb = lb & ComboBox27.Text & "," : lb = lb & ComboBox28.Text & ","
        lb = lb & ComboBox29.Text & "," : lb = lb & ComboBox30.Text & ","
        ' The empty-name check comes after the line is built, so nothing is written and no file is
        ' created when ComboBox37 is blank.
        If fn = "" Then
            MessageBox.Show("ファイル名がありません。")
            Exit Sub
        End If
        Try
            ' False means overwrite rather than append. A failure is shown in a message box, and
            ' Finally closes the writer only if it was opened.
            sw = New System.IO.StreamWriter(savefolder & fn, False, System.Text.Encoding.GetEncoding("shift_jis"))
            sw.Write(lb)
        Catch ex As Exception
            'ファイルオープン失敗
            MessageBox.Show(ex.Message, "保存できませんでした。")
        Finally
            If sw IsNot Nothing Then
                sw.Close()
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads a line saved by Button8 back into the 30 slots. The trailing comma makes Split return
    ''' 31 parts, of which only 0–29 are used. A line with fewer than 30 parts throws
    ''' IndexOutOfRangeException partway, leaving the earlier slots already changed. An empty file
    ''' makes ReadLine return Nothing and Split throw; both failures are caught and shown in a
    ''' message box.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button9.Click
        Dim savefolder As String = System.IO.Path.GetFullPath(".\dataSR22\")
        Dim readfile As String
        Dim sr As System.IO.StreamReader = Nothing
        readfile = ComboBox38.Text
        If readfile = "" Then
            MessageBox.Show("ファイル名が選択されていません。")
        Else
            ' savefolder is reused to hold the full file path.
            savefolder = savefolder & readfile
            Try
                sr = New System.IO.StreamReader(savefolder, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim sbaf As String = sr.ReadLine()
                Dim sd As String() = sbaf.Split(","c)
                ComboBox1.Text = sd(0)
                ComboBox2.Text = sd(1)
                ComboBox3.Text = sd(2)
                ComboBox4.Text = sd(3)
                ComboBox5.Text = sd(4)
                ComboBox6.Text = sd(5)
                ComboBox7.Text = sd(6)
                ComboBox8.Text = sd(7)
                ComboBox9.Text = sd(8)
                ComboBox10.Text = sd(9)
                ComboBox11.Text = sd(10)
                ComboBox12.Text = sd(11)
                ComboBox13.Text = sd(12)
                ComboBox14.Text = sd(13)
                ComboBox15.Text = sd(14)
                ComboBox16.Text = sd(15)
                ComboBox17.Text = sd(16)
                ComboBox18.Text = sd(17)
                ComboBox19.Text = sd(18)
                ComboBox20.Text = sd(19)
                ComboBox21.Text = sd(20)
                ComboBox22.Text = sd(21)
                ComboBox23.Text = sd(22)
                ComboBox24.Text = sd(23)
                ComboBox25.Text = sd(24)
                ComboBox26.Text = sd(25)
                ComboBox27.Text = sd(26)
                ComboBox28.Text = sd(27)
                ComboBox29.Text = sd(28)
                ComboBox30.Text = sd(29)
            Catch ex As Exception
                'ファイルオープン失敗
                MessageBox.Show(ex.Message, "呼込できませんでした。")
            Finally
                If sr IsNot Nothing Then
                    sr.Close()
                    sr.Dispose()
                End If
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Each mouse movement over either file combo rebuilds both lists from the files now in
    ''' dataSR22, creating the folder first if needed. Files saved during the session therefore
    ''' appear without a restart.
    ''' </summary>
    Private Sub ComboBox37_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox37.MouseMove
        Dim savefolder As String = System.IO.Path.GetFullPath(".\dataSR22\")
        Dim sfd As String = savefolder
        Dim sr As System.IO.StreamReader = Nothing
        If Not System.IO.Directory.Exists(sfd) Then
            'フォルダーが存在しないとき，作成する
            MessageBox.Show("フォルダー[" & sfd & "]は存在しませんので，作成します。")
            'フォルダーを作成する
            System.IO.Directory.CreateDirectory(savefolder)
        End If
        ' Both lists are cleared before refilling, so no entry is listed twice.
        ComboBox37.Items.Clear() : ComboBox38.Items.Clear()
        Dim processDirectory As String = savefolder
        ' GetFiles returns full paths of files only, and GetFileName cuts them to bare names, the
        ' form Button8 and Button9 join onto the folder.
        Dim filePathArray As String() = Directory.GetFiles(processDirectory)
        For Each filePath As String In filePathArray
            ComboBox37.Items.Add(System.IO.Path.GetFileName(filePath))
        Next
        Dim filePathArray1 As String() = Directory.GetFiles(processDirectory)
        For Each filePath As String In filePathArray1
            ComboBox38.Items.Add(System.IO.Path.GetFileName(filePath))
        Next
    End Sub

    ''' <summary>
    ''' Same refresh as ComboBox37_MouseMove, so hovering over either combo updates both.
    ''' </summary>
    Private Sub ComboBox38_MouseMove(sender As Object, e As MouseEventArgs) Handles ComboBox38.MouseMove
        Dim savefolder As String = System.IO.Path.GetFullPath(".\dataSR22\")
        Dim sfd As String = savefolder
        Dim sr As System.IO.StreamReader = Nothing
        If Not System.IO.Directory.Exists(sfd) Then
            'フォルダーが存在しないとき，作成する
            MessageBox.Show("フォルダー[" & sfd & "]は存在しませんので，作成します。")
            'フォルダーを作成する
            System.IO.Directory.CreateDirectory(savefolder)
        End If
        ComboBox37.Items.Clear() : ComboBox38.Items.Clear()
        Dim processDirectory As String = savefolder
        Dim filePathArray As String() = Directory.GetFiles(processDirectory)
        For Each filePath As String In filePathArray
            ComboBox37.Items.Add(System.IO.Path.GetFileName(filePath))
        Next
        Dim filePathArray1 As String() = Directory.GetFiles(processDirectory)
        For Each filePath As String In filePathArray1
            ComboBox38.Items.Add(System.IO.Path.GetFileName(filePath))
        Next
    End Sub

    ''' <summary>
    ''' Gives all 36 code combos the same 14 codes, B1–B7 then A1–A7, each of which kensaku
    ''' recognises. ComboBox37 and ComboBox38 get their file lists later, on mouse movement.
    ''' </summary>
    Private Sub Form25_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboBox1.Items.Clear() : ComboBox2.Items.Clear() : ComboBox3.Items.Clear() : ComboBox4.Items.Clear() : ComboBox5.Items.Clear()
        ComboBox6.Items.Clear() : ComboBox7.Items.Clear() : ComboBox8.Items.Clear() : ComboBox9.Items.Clear() : ComboBox10.Items.Clear()
        ComboBox11.Items.Clear() : ComboBox12.Items.Clear() : ComboBox13.Items.Clear() : ComboBox14.Items.Clear() : ComboBox15.Items.Clear()
        ComboBox16.Items.Clear() : ComboBox17.Items.Clear() : ComboBox18.Items.Clear() : ComboBox19.Items.Clear() : ComboBox20.Items.Clear()
        ComboBox21.Items.Clear() : ComboBox22.Items.Clear() : ComboBox23.Items.Clear() : ComboBox24.Items.Clear() : ComboBox25.Items.Clear()
        ComboBox26.Items.Clear() : ComboBox27.Items.Clear() : ComboBox28.Items.Clear() : ComboBox29.Items.Clear() : ComboBox30.Items.Clear()
        ComboBox31.Items.Clear() : ComboBox32.Items.Clear() : ComboBox33.Items.Clear() : ComboBox34.Items.Clear() : ComboBox35.Items.Clear()
        ComboBox36.Items.Clear()
        ' New String(13) has 14 elements, one for each listed code.
        Dim aryList As String() = New String(13) {"B1", "B2", "B3", "B4", "B5", "B6", "B7", "A1", "A2", "A3", "A4", "A5", "A6", "A7"}
        ComboBox1.Items.AddRange(aryList) : ComboBox2.Items.AddRange(aryList) : ComboBox3.Items.AddRange(aryList) : ComboBox4.Items.AddRange(aryList) : ComboBox5.Items.AddRange(aryList)
        ComboBox6.Items.AddRange(aryList) : ComboBox7.Items.AddRange(aryList) : ComboBox8.Items.AddRange(aryList) : ComboBox9.Items.AddRange(aryList) : ComboBox10.Items.AddRange(aryList)
        ComboBox11.Items.AddRange(aryList) : ComboBox12.Items.AddRange(aryList) : ComboBox13.Items.AddRange(aryList) : ComboBox14.Items.AddRange(aryList) : ComboBox15.Items.AddRange(aryList)
        ComboBox16.Items.AddRange(aryList) : ComboBox17.Items.AddRange(aryList) : ComboBox18.Items.AddRange(aryList) : ComboBox19.Items.AddRange(aryList) : ComboBox20.Items.AddRange(aryList)
        ComboBox21.Items.AddRange(aryList) : ComboBox22.Items.AddRange(aryList) : ComboBox23.Items.AddRange(aryList) : ComboBox24.Items.AddRange(aryList) : ComboBox25.Items.AddRange(aryList)
        ComboBox26.Items.AddRange(aryList) : ComboBox27.Items.AddRange(aryList) : ComboBox28.Items.AddRange(aryList) : ComboBox29.Items.AddRange(aryList) : ComboBox30.Items.AddRange(aryList)
        ComboBox31.Items.AddRange(aryList) : ComboBox32.Items.AddRange(aryList) : ComboBox33.Items.AddRange(aryList) : ComboBox34.Items.AddRange(aryList) : ComboBox35.Items.AddRange(aryList)
        ComboBox36.Items.AddRange(aryList)
    End Sub
End Class
