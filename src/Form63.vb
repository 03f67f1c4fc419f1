' Builds a printable worksheet of calculation problems from data held by Form61 and shows it. At
' load, Form63_Load copies the problem strings, answer strings and font choice from Form61. It
' typesets a header and thirty problem/answer pairs into the large bitmap img through gyou2. It
' then scales img into canvas for PictureBox1. gyou2 reads a compact markup in which single marker
' characters stand for superscripts, stretched brackets, radicals and fractions, and it tracks its
' own pen position and line wrapping as it draws. img stays the master image: Button1 prints it
' into the page margins, and a click on the picture offers to copy the displayed image to the
' clipboard.
Imports System.Drawing.Printing

''' <summary>
''' Every drawing surface is created once with the form. gyou2 draws only through g onto img, and
''' gyou23 only through g3 onto img3. Form63_Load is where img is filled and the fonttype fields are
''' set, so printing or calling either typesetter before Load has run would use a blank image or
''' Nothing fonts.
''' </summary>
Public Class Form63
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' The display copy of the sheet: 610×908 keeps the proportions of img (1300×1935, about 0.67
    ''' width to height) at roughly 47% of its size, so Load can scale one into the other without
    ''' distortion.
    ''' </summary>
    Public canvas As New Bitmap(610, 908)
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' Master worksheet bitmap at full resolution; g is the shared Graphics that gyou2 writes to,
    ''' and pd_PrintPage prints img itself rather than the smaller canvas.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Target surface of gyou23, which uses g3 in place of g.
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
    ''' Arrays declared with upper bound 100 hold 101 slots. Load fills only indices 1 to 100, so
    ''' index 0 stays Nothing.
    ''' </summary>
    Public monkota(100) As String
    Public monkotas(100) As String
    ''' <summary>
    ''' Has room for indices 0 to 121, but Load copies only 1 to 100, and the page layout reads only
    ''' 1 to 30.
    ''' </summary>
    Public mondai(121) As String
    Public monnum As Integer

    ''' <summary>
    ''' The three working fonts, assigned in Form63_Load from either the bold set (fntb, fnttb,
    ''' fntccb) or the regular set (fnt, fntt, fntcc). fonttype1 draws ordinary text and symbols,
    ''' fonttype2 the small superscript digits, and fonttype3 the italic serif letters.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    ''' <summary>
    ''' Filled at load for indices 1 to 100. Inside gyou2 and gyou23 a local String also named za
    ''' hides this array.
    ''' </summary>
    Public za(100) As String

    ''' <summary>
    ''' Counts the bytes the string would take in Shift_JIS; gyou2 compares this with the character
    ''' count to tell single-byte (half-width) characters from double-byte ones, e.g. "a" gives 1
    ''' byte for 1 character while a kana gives 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length:
    ''' sRight("abcd", 2) is "cd", sRight("ab", 5) is "ab". A negative iLength reaches Substring
    ''' with a start past the end and throws.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            sRight = stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter: sLeft("abcd",
    ''' 2) is "ab". A negative iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)
        Else
            sLeft = stTarget
        End If
    End Function

    ''' <summary>
    ''' Prints img on one page. The print dialog and the page setup dialog both share the same
    ''' PrintDocument, so choices made in either reach the PrintPage handler.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim doc As New PrintDocument()
        AddHandler doc.PrintPage, AddressOf pd_PrintPage
        Dim dlg As New PrintDialog()
        dlg.Document = doc
        Dim setup As New PageSetupDialog()
        setup.Document = doc
        ' Margins are in hundredths of an inch, so 150 gives 1.5 inches on each side as the
        ' starting values the setup dialog shows; pd_PrintPage's MarginBounds is derived from
        ' them.
        setup.PageSettings.Margins.Top = 150
        setup.PageSettings.Margins.Bottom = 150
        setup.PageSettings.Margins.Right = 150
        setup.PageSettings.Margins.Left = 150

        ' Printing happens only when both dialogs return OK; cancelling either one prints nothing.
        ' Print raises PrintPage, handled by pd_PrintPage.
        If dlg.ShowDialog() = DialogResult.OK Then
            If setup.ShowDialog() = DialogResult.OK Then
                doc.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stretches the whole of img into the margin rectangle, so its proportions follow the paper's
    ''' margin box rather than img's own. Setting HasMorePages to False ends the job after this
    ''' single page.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As PrintPageEventArgs)
        Dim rect As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(img, rect)
        e.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Typesets one markup string onto img starting at (xx, yy). p is the horizontal pen offset in
    ''' pixels and q the line length counted in half-width units (full-width characters count 2). su
    ''' is the line width in full-width characters. Marker characters select special glyphs: Þ/Ý
    ''' toggle the lowered-denominator mode, ~ ¡ ^ Ò Ó give superscripts, Í Ì Ú Ù give stretched
    ''' brackets, Æ gives a plus/minus stack, ¶ gives a tall radical, and paired delimiters
    ''' &amp;…&amp;, @…@, ¢…¢ and #num/den# wrap runs of text.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim nesu As String
        Dim mesu As String
        Dim suu As Integer
        Dim n As Integer
        Dim m As Integer
        Dim p As Integer
        Dim q As Integer
        Dim zz As Integer
        Dim s As Integer
        Dim zz1 As Integer
        Dim zz2 As Integer
        Dim zzz As Integer
        Dim zq As Integer
        Dim zr As Integer
        Dim zp As Integer
        Dim zh As Integer
        Dim zt As Integer
        Dim za As String
        Dim zb As String

        ' Scratch bitmap for bracket glyphs: a glyph is drawn here at normal size and then scaled
        ' to twice the height onto img so it spans both rows of a fraction.
        Dim imgs As New Bitmap(50, 100)
        Dim gs As Graphics = Graphics.FromImage(imgs)
        ' suji lowers later denominator characters by 4 px and stays set for the rest of the call
        ' once a Þ or root marker turns it on; only Ý clears it. okusuji asks for an overline
        ' after the next ordinary character following ¶.
        Dim suji As Boolean = False
        Dim okusuji As Boolean = False

        ' Lines are 40 px apart, and the first baseline sits 12 px below the given yy so that
        ' numerators drawn at yy-12 stay inside the caller's box.
        suu = 40
        yy = 12 + yy
        p = 0
        q = 0
        zz = 0
        ' The loop count is fixed from the starting length, and every pass removes exactly one
        ' leading character at the bottom. Constructs that eat several characters in one pass
        ' therefore append spaces so st never runs empty before the count is spent; those spaces
        ' are then drawn as blank half-width characters.
        For i As Integer = 1 To st.Length
            ' Þ and Ý only change suji: nothing is drawn and p and q do not advance, but the
            ' marker is still removed at the end of the pass.
            If Strings.Left(st, 1) = "Þ" Then
                suji = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                suji = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + p, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    p += 22
                Else
                    p += 15
                End If
                q += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + p + 3, yy)
                p += 12
                q += 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + p + 3, yy)
                p += 12
                q += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgs, xx + p + 5, yy - 12, 50, 200)
                p += 11
                q += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(imgs, xx + p + 3, yy - 12, 50, 200)
                ' Closing brackets advance 12 px (14 - 5 + 3), one more than the 11 used for
                ' opening ones.
                p += 14 - 5 + 3
                q += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgs, xx + p + 5, yy - 12, 50, 200)
                p += 11
                q += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(imgs, xx + p + 3, yy - 12, 50, 200)
                p += 14 - 5 + 3
                q += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' The closing delimiter must be present; otherwise IndexOf returns -1 and
                ' Strings.Left rejects the negative length with an exception. The same holds for @
                ' and ¢ below.
                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("&")
                za = Strings.Left(st, n)
                zb = ""
                For xi As Integer = 1 To za.Length + 2
                    zb = zb + " "
                Next
                st = st.Remove(0, n) + zb

                g.DrawString("√", fonttype1, Brushes.Black, xx + p + 3, yy)
                g.DrawString(za, fonttype1, Brushes.Black, xx + p + 3 + 19, yy)
                p = p + za.Length * 16 + 24
                q = q + za.Length + 1
                g.DrawLine(pen1b, xx + p - za.Length * 16, yy + 1, xx + p, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("@")
                za = Strings.Left(st, n)
                zb = ""
                For xi As Integer = 1 To za.Length + 2
                    zb = zb + " "
                Next
                st = st.Remove(0, n) + zb

                g.DrawString(za, fonttype1, Brushes.Black, xx + p + 3, yy)
                p = p + za.Length * 16
                q = q + za.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("¢")
                za = Strings.Left(st, n)
                zb = ""
                For xi As Integer = 1 To za.Length + 2
                    zb = zb + " "
                Next
                st = st.Remove(0, n) + zb

                g.DrawString(za, fonttype1, Brushes.Black, xx + p + 3, yy)
                p = p + za.Length * 16
                q = q + za.Length
                g.DrawArc(pen1b, xx + p - za.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + p + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + p + 3, yy + 8)
                p += 17
                q += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + p + 3, yy)
                p += 12
                q += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + p + 3, yy - 12)
                p += 12
                q += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + p + 3, yy - 12)
                p += 12
                q += 1
            ElseIf Strings.Left(st, 1) = "¶" Then 'rootja
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgs, xx + p + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + p + 17, yy - 12, 8, 12)
                p += 13
                q += 1
                okusuji = True
                zz1 = xx + p + 3
            Else
                ' #num/den# fraction. Example "#1/12#": nesu is "1" and mesu is "12", and the
                ' closing # is left at the front for the removal at the bottom of the pass. Both
                ' the slash and the closing # must be present, or Strings.Left receives -1 and
                ' throws.
                If Strings.Left(st, 1) = "#" Then
                    st = st.Remove(0, 1) + "  "
                    n = st.IndexOf("/")
                    nesu = Strings.Left(st, n)
                    st = st.Remove(0, n + 1) + "                   　  "
                    n = st.IndexOf("#")
                    mesu = Strings.Left(st, n)
                    st = st.Remove(0, n) + "                    　 "

                    p += 2
                    zz = 0
                    ' A numerator of "0" prints just 0, and a denominator of "1" prints the
                    ' numerator as a plain whole number; neither draws a fraction bar.
                    If nesu = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, xx + p, yy)
                        p += 15
                        q += 1
                    ElseIf mesu = "1" Then
                        g.DrawString(nesu, fonttype1, Brushes.Black, xx + p, yy)
                        p += nesu.Length * 15
                        q += nesu.ToString.Length
                    ElseIf nesu.ToString.Length < mesu.ToString.Length Then

                        ' Each character of difference shifts by 7 px, half the 14 px character
                        ' step. For "1" over "12", zt = 7.
                        zt = (mesu.ToString.Length - nesu.ToString.Length) * 7 'kazu wo oku 
                        zp = xx + p + 5 'ne
                        zq = 0
                        zr = 0
                        zzz = 0
                        s = 0
                        zz2 = 0
                        For i1 As Integer = 0 To nesu.Length - 1 'ne
                            ' A √ in the numerator sets zq to 6 as a "root seen" flag and s to 2.
                            ' zzz counts the characters from √ to the end of the numerator, and
                            ' the overline drawn after this loop spans 15×zzz - 7 px from zz1.
                            If nesu.Substring(i1, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, zp + zt, yy - 12)
                                zr = zp + 15 + 5
                                zp = zp + 15 + 2
                                zq = 6
                                s = 2
                                zz1 = zp
                                zzz = nesu.Length - nesu.IndexOf("√")
                            ElseIf nesu.Substring(i1, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, zp + zt, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, zp + zt, yy - 4)
                                zp += 14
                            ElseIf nesu.Substring(i1, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, zp + zt + 4, yy - 12)
                                zp += 10
                            ElseIf nesu.Substring(i1, 1) >= "a" And nesu.Substring(i1, 1) <= "z" Then
                                g.DrawString(nesu.Substring(i1, 1), fonttype3, Brushes.Black, zp + zt, yy - 12 - 5 + 2)
                                zp += 14
                            ElseIf nesu.Substring(i1, 1) = "ß" Then 'rooto de hikou
                                g.DrawString("√", fonttype1, Brushes.Black, zp + zt, yy - 12)
                                suji = True
                                g.DrawLine(pen1b, zp + zt + 18, 25 + yy - 12 - 24, zp + zt + 18 + 10 + 8, 25 + yy - 12 - 24)
                                zp += 3 + 14
                                s += 3
                                zz += 5
                            ElseIf nesu.Substring(i1, 1) = "á" Then 'rooto de hikou
                                g.DrawString("√", fonttype1, Brushes.Black, zp + zt, yy - 12)
                                suji = True
                                g.DrawLine(pen1b, zp + zt + 18, 25 + yy - 12 - 24, zp + zt + 18 + 10 + 8 + 13, 25 + yy - 12 - 24)
                                zp += 3 + 14
                                s += 3
                                zz += 5
                            Else
                                g.DrawString(nesu.Substring(i1, 1), fonttype1, Brushes.Black, zp + zt, yy - 12)
                                zp += 14
                            End If
                            ' After a root, each later + or - records its left position in zz2, so
                            ' the final value marks the last such sign; this branch never reads
                            ' zz2, but the other branch uses it to stop the overline.
                            If zq = 6 Then
                                If nesu.Substring(i1, 1) = "+" Or nesu.Substring(i1, 1) = "-" Then
                                    zz2 = zp + 5 - 14
                                End If
                            End If
                        Next
                        If nesu.IndexOf("√") >= 0 Then
                            g.DrawLine(pen1b, zz1 + zt, yy - 11, zz1 + zt + 15 * (zzz) - 7, yy - 11)
                        End If

                        ' Denominator characters sit 23 px below the numerator row on a fixed 15
                        ' px grid from the fraction's left edge.
                        For i1 As Integer = 0 To mesu.Length - 1
                            If mesu.Substring(i1, 1) >= "a" And mesu.Substring(i1, 1) <= "z" Then
                                g.DrawString(mesu.Substring(i1, 1), fonttype3, Brushes.Black, xx + p + 5 + 15 * i1, 23 + yy - 12 - 5 + 2)
                            ElseIf mesu.Substring(i1, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + p + 5 + 15 * i1, 23 + yy - 12 + 2)
                            ElseIf mesu.Substring(i1, 1) = "ß" Then 'roodehikou daibun
                                g.DrawString("√", fonttype1, Brushes.Black, xx + p + 5 + 15 * i1, 23 + yy - 8)
                                suji = True
                                g.DrawLine(pen1b, xx + p + 15 + 15 * (i1 + 1), 25 + yy - 9, xx + p + 15 + 15 * (i1 + 1) + 10, 25 + yy - 9)
                                zz += 5
                            ElseIf mesu.Substring(i1, 1) = "á" Then 'roodehikou daibun
                                g.DrawString("√", fonttype1, Brushes.Black, xx + p + 5 + 15 * i1, 23 + yy - 8)
                                suji = True
                                g.DrawLine(pen1b, xx + p + 15 + 15 * (i1 + 1), 25 + yy - 9, xx + p + 15 + 15 * (i1 + 1) + 25, 25 + yy - 9)
                                zz += 5
                            Else
                                ' With suji set, denominator characters drop 4 px (yy-8 rather
                                ' than yy-12), leaving room above them for the radical overline.
                                If suji = False Then
                                    g.DrawString(mesu.Substring(i1, 1), fonttype1, Brushes.Black, xx + p + 5 + 15 * i1, 23 + yy - 12)
                                    g.DrawString(mesu.Substring(i1, 1), fonttype1, Brushes.Black, xx + p + 5 + 15 * i1, 23 + yy - 12)

                                Else
                                    g.DrawString(mesu.Substring(i1, 1), fonttype1, Brushes.Black, xx + p + 5 + 15 * i1, 23 + yy - 8)
                                End If
                            End If
                        Next

                        ' The bar is sized from the longer part: 13 px per denominator character
                        ' plus 5. For "1" over "12", zh = 31, the bar runs from xx+p+5 to xx+p+44
                        ' (plus zz), and p advances 43.
                        zh = mesu.ToString.Length * 13 + 5 ' toubun nagasa
                        g.DrawLine(pen1b, xx + p + 5, 25 + yy - 12, xx + p + zh + zz + 13, 25 + yy - 12)
                        p += zh + 7 + 5 + zz

                        ' A fraction counts as its denominator length plus one half-width unit
                        ' toward the wrap limit.
                        q += mesu.ToString.Length + 1

                    Else
                        ' Numerator at least as long as the denominator: the numerator starts at
                        ' the left edge, and the denominator is shifted right by zt plus s, so a
                        ' radical's extra width in the numerator also moves the denominator.
                        zt = (nesu.ToString.Length - mesu.ToString.Length) * 7 'kazu wo oku 
                        zp = xx + p + 5 'ne
                        zq = 0
                        zr = 0
                        zzz = 0
                        s = 0
                        zz2 = 0
                        For i1 As Integer = 0 To nesu.Length - 1 'ne
                            If nesu.Substring(i1, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, zp, yy - 12)
                                zr = zp + 15 + 5
                                zp = zp + 15 + 2
                                zq = 6
                                s = 2
                            ElseIf nesu.Substring(i1, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, zp, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, zp, yy - 4)
                                zp += 14
                            ElseIf nesu.Substring(i1, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, zp + 4, yy - 12)
                                zp += 10
                            ElseIf nesu.Substring(i1, 1) >= "a" And nesu.Substring(i1, 1) <= "z" Then
                                g.DrawString(nesu.Substring(i1, 1), fonttype3, Brushes.Black, zp, yy - 12 - 5 + 2)
                                zp += 14
                            ElseIf nesu.Substring(i1, 1) = "ß" Then 'rooto de hikou
                                g.DrawString("√", fonttype1, Brushes.Black, zp, yy - 12)
                                suji = True
                                g.DrawLine(pen1b, zp + 18, 25 + yy - 12 - 24, zp + 18 + 10 + 8, 25 + yy - 12 - 24)
                                zp += 3 + 14
                                s += 3
                                zz += 5
                            ElseIf nesu.Substring(i1, 1) = "á" Then 'rooto de hikou
                                g.DrawString("√", fonttype1, Brushes.Black, zp, yy - 12)
                                suji = True
                                g.DrawLine(pen1b, zp + 18, 25 + yy - 12 - 24, zp + 18 + 10 + 8 + 13, 25 + yy - 12 - 24)
                                zp += 3 + 14
                                s += 3
                                zz += 5
                            Else
                                g.DrawString(nesu.Substring(i1, 1), fonttype1, Brushes.Black, zp, yy - 12)
                                zp += 14
                            End If
                            If zq = 6 Then
                                If nesu.Substring(i1, 1) = "+" Or nesu.Substring(i1, 1) = "-" Then
                                    zz2 = zp + 5 - 14
                                End If
                            End If

                        Next
                        ' The overline starts 5 px past the radical. It ends at the last + or -
                        ' found after the root when there is one; otherwise it ends 5 px past the
                        ' numerator. So in "√3+1" over "2", only the 3 is covered.
                        If zq = 6 Then
                            zz1 = zp + 5
                            If zz1 > zz2 And zz2 > 0 Then
                                g.DrawLine(pen1b, zr, yy - 11, zz2, yy - 11)
                            Else
                                g.DrawLine(pen1b, zr, yy - 11, zz1, yy - 11)
                            End If

                        End If

                        ' Offsets here include s (2 after √, plus 3 per ß or á) so the denominator
                        ' stays centred under a numerator widened by radicals.
                        For i1 As Integer = 0 To mesu.Length - 1
                            If mesu.Substring(i1, 1) >= "a" And mesu.Substring(i1, 1) <= "z" Then
                                g.DrawString(mesu.Substring(i1, 1), fonttype3, Brushes.Black, xx + p + 5 + zt + s + 15 * i1, 23 + yy - 12 - 5 + 2)
                            ElseIf mesu.Substring(i1, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + p + 5 + zt + s + 15 * i1, 23 + yy - 12 + 2)
                            ElseIf mesu.Substring(i1, 1) = "ß" Then 'roodehikou daibun
                                g.DrawString("√", fonttype1, Brushes.Black, xx + p + 5 + zt + s + 15 * i1, 23 + yy - 8)
                                suji = True
                                g.DrawLine(pen1b, xx + p + 15 + zt + s + 15 * (i1 + 1), 25 + yy - 9, xx + p + 15 + zt + s + 15 * (i1 + 1) + 10, 25 + yy - 9)
                                zz += 5
                            ElseIf mesu.Substring(i1, 1) = "á" Then 'roodehikou daibun
                                g.DrawString("√", fonttype1, Brushes.Black, xx + p + 5 + zt + s + 15 * i1, 23 + yy - 8)
                                suji = True
                                g.DrawLine(pen1b, xx + p + 15 + zt + s + 15 * (i1 + 1), 25 + yy - 9, xx + p + 15 + zt + s + 15 * (i1 + 1) + 25, 25 + yy - 9)
                                zz += 5
                            Else
                                If suji = False Then
                                    g.DrawString(mesu.Substring(i1, 1), fonttype1, Brushes.Black, xx + p + 5 + zt + s + 15 * i1, 23 + yy - 12)
                                Else
                                    g.DrawString(mesu.Substring(i1, 1), fonttype1, Brushes.Black, xx + p + 5 + zt + s + 15 * i1, 23 + yy - 8)
                                End If
                            End If
                        Next

                        ' The bar uses 14 px per numerator character plus 5. zq adds 6 px when a
                        ' root was present, and zz adds 5 per ß or á; p then advances past the
                        ' bar.
                        zh = nesu.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + p + 5, 25 + yy - 12, xx + p + zh + 7 + zq + zz, 25 + yy - 12)
                        p += zh + 7 + 5 + zq - 5 + zz

                        q += nesu.ToString.Length + 1

                    End If
                Else
                    ' Ordinary characters are drawn at the pen. A character whose byte count
                    ' equals its length is half-width (14 px, 1 unit); otherwise it is full-width
                    ' (28 px, 2 units). The degree sign is the exception: it counts 2 units but
                    ' advances only 12 px.
                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + p, yy)
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        p += 14
                        q += 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            p += 12
                        Else
                            p += 28
                        End If
                        q += 2
                    End If
                End If
                ' Finishes a pending ¶ radical by drawing its overline from the remembered start
                ' to the current pen position, then clears the request so it is drawn once.
                If okusuji = True Then
                    g.DrawLine(pen1b, zz1, yy - 12, p + xx, yy - 12)

                    okusuji = False
                End If
            End If
            ' Wraps when the line reaches 2×su half-width units or passes 27×su pixels. With su =
            ' 35 that is 70 units or 945 px.
            If q >= su * 2 Or p > 27 * su Then
                ' A following full stop or comma is drawn at the end of the current line instead
                ' of starting the next one. Appending a space and dropping one character means the
                ' bottom removal then discards that punctuation mark while the string keeps enough
                ' length for the fixed loop count.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + p, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                m = p
                q = 0
                yy = yy + suu
                p = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' The scratch surface is created per call, so it is released here; the shared g and img
        ' are left open for later calls.
        gs.Dispose()
        imgs.Dispose()

    End Sub

    ''' <summary>
    ''' Same markup engine as gyou2 but drawing through g3 onto img3. It recognises fewer markers:
    ''' there is no Þ/Ý, ¡, ¶, ß or á handling and no suji or zz adjustment, so those characters
    ''' fall through to the ordinary-character branch.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim nesu As String
        Dim mesu As String
        Dim suu As Integer
        Dim n As Integer
        Dim m As Integer
        Dim p As Integer
        Dim q As Integer
        Dim s As Integer
        Dim zz1 As Integer
        Dim zz2 As Integer
        Dim zzz As Integer
        Dim zq As Integer
        Dim zr As Integer
        Dim zp As Integer
        Dim zh As Integer
        Dim zt As Integer
        Dim za As String
        Dim zb As String
        Dim imgs As New Bitmap(50, 100)
        Dim gs As Graphics = Graphics.FromImage(imgs)

        suu = 40
        yy = 12 + yy
        p = 0
        q = 0
        ' Consumes one character per pass with space padding, exactly as in gyou2, so delimiter
        ' and fraction constructs need their closing markers here as well.
        For i As Integer = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + p, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    p += 22
                Else
                    p += 15
                End If
                q += 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + p + 3, yy)
                p += 12
                q += 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgs, xx + p + 5, yy - 12, 50, 200)
                p += 11
                q += 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgs, xx + p + 3, yy - 12, 50, 200)
                p += 14 - 5 + 3
                q += 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgs, xx + p + 5, yy - 12, 50, 200)
                p += 11
                q += 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gs.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gs.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgs, xx + p + 3, yy - 12, 50, 200)
                p += 14 - 5 + 3
                q += 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("&")
                za = Strings.Left(st, n)
                zb = ""
                For xi As Integer = 1 To za.Length + 2
                    zb = zb + " "
                Next
                st = st.Remove(0, n) + zb

                g3.DrawString("√", fonttype1, Brushes.Black, xx + p + 3, yy)
                g3.DrawString(za, fonttype1, Brushes.Black, xx + p + 3 + 19, yy)
                p = p + za.Length * 16 + 24
                q = q + za.Length + 1
                g3.DrawLine(pen1b, xx + p - za.Length * 16, yy + 1, xx + p, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("@")
                za = Strings.Left(st, n)
                zb = ""
                For xi As Integer = 1 To za.Length + 2
                    zb = zb + " "
                Next
                st = st.Remove(0, n) + zb

                g3.DrawString(za, fonttype1, Brushes.Black, xx + p + 3, yy)
                p = p + za.Length * 16
                q = q + za.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                n = st.IndexOf("¢")
                za = Strings.Left(st, n)
                zb = ""
                For xi As Integer = 1 To za.Length + 2
                    zb = zb + " "
                Next
                st = st.Remove(0, n) + zb

                g3.DrawString(za, fonttype1, Brushes.Black, xx + p + 3, yy)
                p = p + za.Length * 16
                q = q + za.Length
                g3.DrawArc(pen1b, xx + p - za.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + p + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + p + 3, yy + 8)
                p += 17
                q += 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + p + 3, yy)
                p += 12
                q += 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + p + 3, yy - 12)
                p += 12
                q += 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + p + 3, yy - 12)
                p += 12
                q += 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                n = st.IndexOf("/")
                nesu = Strings.Left(st, n)
                st = st.Remove(0, n + 1) + "                   　  "
                n = st.IndexOf("#")
                mesu = Strings.Left(st, n)
                st = st.Remove(0, n) + "                    　 "

                p += 2
                If nesu = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + p, yy)
                    p += 15
                    q += 1
                ElseIf mesu = "1" Then
                    g3.DrawString(nesu, fonttype1, Brushes.Black, xx + p, yy)
                    p += nesu.Length * 15
                    q += nesu.ToString.Length
                ElseIf nesu.ToString.Length < mesu.ToString.Length Then
                    zt = (mesu.ToString.Length - nesu.ToString.Length) * 7 'kazu wo oku 
                    zp = xx + p + 5 'ne
                    zq = 0
                    zr = 0
                    zzz = 0
                    s = 0
                    zz2 = 0
                    For i1 As Integer = 0 To nesu.Length - 1 'ne
                        If nesu.Substring(i1, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, zp + zt, yy - 12)
                            zr = zp + 15 + 5
                            zp = zp + 15 + 2
                            zq = 6
                            s = 2
                            zz1 = zp
                            zzz = nesu.Length - nesu.IndexOf("√")
                        ElseIf nesu.Substring(i1, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, zp + zt, yy - 14)
                            g3.DrawString("-", fonttype1, Brushes.Black, zp + zt, yy - 4)
                            zp += 14
                        ElseIf nesu.Substring(i1, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, zp + zt + 4, yy - 12)
                            zp += 10
                        ElseIf nesu.Substring(i1, 1) >= "a" And nesu.Substring(i1, 1) <= "z" Then
                            g3.DrawString(nesu.Substring(i1, 1), fonttype3, Brushes.Black, zp + zt, yy - 12 - 5 + 2)
                            zp += 14
                        Else
                            g3.DrawString(nesu.Substring(i1, 1), fonttype1, Brushes.Black, zp + zt, yy - 12)
                            zp += 14
                        End If
                        If zq = 6 Then
                            If nesu.Substring(i1, 1) = "+" Or nesu.Substring(i1, 1) = "-" Then
                                zz2 = zp + 5 - 14
                            End If
                        End If
                    Next
                    If nesu.IndexOf("√") >= 0 Then
                        g3.DrawLine(pen1b, zz1 + zt, yy - 11, zz1 + zt + 15 * (zzz) - 7, yy - 11)
                    End If

                    For i1 As Integer = 0 To mesu.Length - 1
                        If mesu.Substring(i1, 1) >= "a" And mesu.Substring(i1, 1) <= "z" Then
                            g3.DrawString(mesu.Substring(i1, 1), fonttype3, Brushes.Black, xx + p + 5 + 15 * i1, 23 + yy - 12 - 5 + 2)
                        ElseIf mesu.Substring(i1, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, xx + p + 5 + 15 * i1, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(mesu.Substring(i1, 1), fonttype1, Brushes.Black, xx + p + 5 + 15 * i1, 23 + yy - 12)
                        End If
                    Next

                    zh = mesu.ToString.Length * 13 + 5 ' toubun nagasa
                    g3.DrawLine(pen1b, xx + p + 5, 25 + yy - 12, xx + p + zh + 13, 25 + yy - 12)
                    p += zh + 7 + 5

                    q += mesu.ToString.Length + 1

                Else
                    zt = (nesu.ToString.Length - mesu.ToString.Length) * 7 'kazu wo oku 
                    zp = xx + p + 5 'ne
                    zq = 0
                    zr = 0
                    zzz = 0
                    s = 0
                    zz2 = 0
                    For i1 As Integer = 0 To nesu.Length - 1 'ne
                        If nesu.Substring(i1, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, zp, yy - 12)
                            zr = zp + 15 + 5
                            zp = zp + 15 + 2
                            zq = 6
                            s = 2
                        ElseIf nesu.Substring(i1, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, zp, yy - 14)
                            g3.DrawString("-", fonttype1, Brushes.Black, zp, yy - 4)
                            zp += 14
                        ElseIf nesu.Substring(i1, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, zp + 4, yy - 12)
                            zp += 10
                        ElseIf nesu.Substring(i1, 1) >= "a" And nesu.Substring(i1, 1) <= "z" Then
                            g3.DrawString(nesu.Substring(i1, 1), fonttype3, Brushes.Black, zp, yy - 12 - 5 + 2)
                            zp += 14
                        Else
                            g3.DrawString(nesu.Substring(i1, 1), fonttype1, Brushes.Black, zp, yy - 12)
                            zp += 14
                        End If
                        If zq = 6 Then
                            If nesu.Substring(i1, 1) = "+" Or nesu.Substring(i1, 1) = "-" Then
                                zz2 = zp + 5 - 14
                            End If
                        End If
                    Next

                    If zq = 6 Then
                        zz1 = zp + 5
                        If zz1 > zz2 And zz2 > 0 Then
                            g3.DrawLine(pen1b, zr, yy - 11, zz2, yy - 11)
                        Else
                            g3.DrawLine(pen1b, zr, yy - 11, zz1, yy - 11)
                        End If

                    End If

                    For i1 As Integer = 0 To mesu.Length - 1
                        If mesu.Substring(i1, 1) >= "a" And mesu.Substring(i1, 1) <= "z" Then
                            g3.DrawString(mesu.Substring(i1, 1), fonttype3, Brushes.Black, xx + p + 5 + zt + s + 15 * i1, 23 + yy - 12 - 5 + 2)
                        ElseIf mesu.Substring(i1, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, xx + p + 5 + zt + s + 15 * i1, 23 + yy - 12 + 2)
                        Else
                            g3.DrawString(mesu.Substring(i1, 1), fonttype1, Brushes.Black, xx + p + 5 + zt + s + 15 * i1, 23 + yy - 12)
                        End If
                    Next

                    zh = nesu.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + p + 5, 25 + yy - 12, xx + p + zh + 7 + zq, 25 + yy - 12)
                    p += zh + 7 + 5 + zq - 5

                    q += nesu.ToString.Length + 1

                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + p, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    p += 14
                    q += 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        p += 12
                    Else
                        p += 28
                    End If
                    q += 2
                End If
            End If
            ' Same wrap rule as gyou2: 2×su half-width units or 27×su pixels, with trailing
            ' punctuation kept on the line it follows.
            If q >= su * 2 Or p > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + p, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                m = p
                q = 0
                yy = yy + suu
                p = 0
            End If
            st = st.Remove(0, 1)
        Next
        gs.Dispose()
        imgs.Dispose()

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then places the picture's current image, which is canvas after Load,
    ''' on the clipboard.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim ret As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "",
                                                  MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        'ダイアログボックスに応じてその後の処理を変化
        If ret = DialogResult.Yes Then
            Dim mP As PictureBox = Me.PictureBox1
            If (Not mP.Image Is Nothing) Then
                ' Passing True keeps the image on the clipboard after the application exits.
                Clipboard.SetDataObject(mP.Image, True)
            End If
            mP = Nothing
            MessageBox.Show("クリックボードにコピーしました。")

        End If

    End Sub

    ''' <summary>
    ''' Fills the whole sheet once when the form opens. Form61 must already hold its settings, since
    ''' fonts, problems, answers and the problem type are all read from it here.
    ''' </summary>
    Private Sub Form63_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim mon As String
        Dim cho As String
        Dim f As Integer

        ' RadioButton1 on Form61 chooses the bold font set; any other choice uses the regular set.
        If Form61.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If

        ' Copies indices 1 to 100 of each array from Form61. This form keeps its own copies, so
        ' later changes on Form61 do not reach an already-drawn sheet.
        For f = 1 To 100
            monkota(f) = Form61.monkota(f)
            monkotas(f) = Form61.monkotas(f)
            za(f) = Form61.za(f)
        Next
        For ia As Integer = 1 To 100
            mondai(ia) = Form61.mondai(ia)

        Next


        ' A new Bitmap starts transparent; painting it white gives the printed page, the scaled
        ' display and the clipboard image an opaque background.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)

        mon = "　次の計算をしなさい。"
        cho = ""

        ' Problem types 1 to 8 get a full-width number prefix for the header; any other value
        ' leaves the prefix empty and the instruction stands alone.
        monnum = Form61.monnum
        Select Case monnum
            Case 1
                cho = "１."

            Case 2
                cho = "２."

            Case 3
                cho = "３."

            Case 4
                cho = "４."

            Case 5
                cho = "５."

            Case 6
                cho = "６."

            Case 7
                cho = "７."

            Case 8
                cho = "８."

        End Select
        ' Header at the top-left with su = 30, so it wraps after 60 half-width units or 810 px.
        gyou2(0, 0, cho + mon, 30)
        ' Types 0 to 7 and type 8 share one layout of 30 problems in two columns of 15; any other
        ' type draws only the header and divider. Rows are 121 px apart, with the problem at 121×i
        ' - 40 and its answer 50 px lower, e.g. problem 1 at y = 81 and answer at 131, problem 15
        ' at 1775 and answer at 1825.
        Select Case monnum
            Case 0 To 7
                For i6 As Integer = 1 To 30
                    If i6 <= 15 Then
                        ' Labels (10) to (15) start 14 px further left (x = 36 rather than 50),
                        ' one half-width step, so text after the wider two-digit label lines up
                        ' with the single-digit rows.
                        If i6 > 9 Then
                            gyou2(36, 121 * i6 - 40, "(" & i6.ToString & ") " & mondai(i6), 35)
                            gyou2(36, 121 * i6 - 40 + 50, "    =" & monkotas(i6), 35)
                        Else
                            gyou2(50, 121 * i6 - 40, "(" & i6.ToString & ") " & mondai(i6), 35)
                            gyou2(50, 121 * i6 - 40 + 50, "    =" & monkotas(i6), 35)
                        End If
                    Else
                        ' Problems 16 to 30 go into the right column at x = 686, reusing the left
                        ' column's row positions: problem 16 sits at y = 81 beside problem 1.
                        gyou2(686, 121 * (i6 - 15) - 40, "(" & i6.ToString & ") " & mondai(i6), 35)
                        gyou2(686, 121 * (i6 - 15) - 40 + 50, "    =" & monkotas(i6), 35)
                    End If
                Next

            ' Type 8 writes its answers without the leading "=" that types 0 to 7 add.
            Case 8
                For i6 As Integer = 1 To 30
                    If i6 <= 15 Then
                        If i6 > 9 Then
                            gyou2(36, 121 * i6 - 40, "(" & i6.ToString & ") " & mondai(i6), 35)
                            gyou2(36, 121 * i6 - 40 + 50, "    " & monkotas(i6), 35)
                        Else
                            gyou2(50, 121 * i6 - 40, "(" & i6.ToString & ") " & mondai(i6), 35)
                            gyou2(50, 121 * i6 - 40 + 50, "    " & monkotas(i6), 35)
                        End If
                    Else
                        gyou2(686, 121 * (i6 - 15) - 40, "(" & i6.ToString & ") " & mondai(i6), 35)
                        gyou2(686, 121 * (i6 - 15) - 40 + 50, "    " & monkotas(i6), 35)
                    End If
                Next

        End Select
        ' Vertical rule at x = 650 separating the two columns, between the left column's start at
        ' 36 to 50 and the right column at 686.
        g.DrawLine(pen1b, 650, 50, 650, 1910)


        ' Scales the finished master into canvas for display; the scale is nearly the same on both
        ' axes, so the sheet keeps its shape.
        gc.DrawImage(img, 0, 0, 610, 908)


        ' The picture box shows canvas, which is also the image the click handler copies to the
        ' clipboard.
        PictureBox1.Image = canvas

    End Sub


End Class
