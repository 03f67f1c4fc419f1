Imports System.Media
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging.ImageAttributes
Imports System.Drawing.Printing

Public Class Form32
    Inherits System.Windows.Forms.Form
    Dim memoryImage As Bitmap

    ''' <summary>
    ''' Inside gyou2 and gyou23 a local variable also named gc hides this field, so drawing there
    ''' goes to their scratch bitmap and not to canvas.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' Worksheet page. Form32_Load clears it to white, fills it through g (all gyou2 output lands
    ''' here) and assigns it to PictureBox1, where printing and clipboard copy read it back.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Drawing target of gyou23 through g3. It is only 300 px wide, so anything gyou23 places right
    ''' of x = 300 is clipped away.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' Font pool. Form32_Load copies one of two triples into fonttype1 (main text and symbols),
    ''' fonttype2 (small digits for powers) and fonttype3 (italic Latin letters).
    ''' </summary>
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
    ''' Every line, fraction bar, overline and arc in the shown drawing code uses pen1b.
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
    ''' Only indexes 1 to 100 are filled, by Form32_Load from Form31; index 0 is never written, and
    ''' at most mondai(1) to mondai(70) are laid out.
    ''' </summary>
    Public monkota(100) As String
    Public monkotas(100) As String
    Public mondai(120) As String
    ''' <summary>
    ''' Chooses both the heading number and the layout in Form32_Load: 0 gives 70 problems, 1 to 8
    ''' give 30, and any other value leaves only the heading on the page.
    ''' </summary>
    Public monnum As Integer

    ''' <summary>
    ''' These stay Nothing until Form32_Load assigns them. gyou2 and gyou23 pass them straight to
    ''' DrawString, so neither should run before the form has loaded.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font


    ''' <summary>
    ''' Counts bytes under Shift_JIS. Each half-width character counts 1 and each full-width
    ''' character counts 2, which lets gyou2 tell the two widths apart for a single character: "A"
    ''' gives 1, a full-width kana gives 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter: sRight("12345",
    ''' 2) is "45", and sRight("ab", 5) is "ab". iLength must not be negative, because Substring
    ''' would then start past the end.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String

        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If

    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter: sLeft("12345",
    ''' 2) is "12". A negative iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String

        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If

    End Function

    ''' <summary>
    ''' The printer dialog and the page-setup dialog both point at the same PrintDocument, so
    ''' choices made in either one apply to the single Print call.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pd As New PrintDocument
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        Dim pdg As New PrintDialog
        pdg.Document = pd

        Dim psg As New PageSetupDialog
        psg.Document = pd

        ' Margins are in hundredths of an inch, so 150 is 1.5 inches on each side. They are set
        ' before the page-setup dialog opens, so they show up as its starting values.
        psg.PageSettings.Margins.Top = 150
        psg.PageSettings.Margins.Bottom = 150
        psg.PageSettings.Margins.Right = 150
        psg.PageSettings.Margins.Left = 150

        ' The printer is chosen first and the page layout second. Cancelling either dialog ends
        ' the click without printing.
        If pdg.ShowDialog() = DialogResult.OK Then
            If psg.ShowDialog() = DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scales the whole picture-box image to fill the margin rectangle. Setting HasMorePages to
    ''' False makes the job exactly one page.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As Printing.PrintPageEventArgs)
        Dim rct As Rectangle
        rct = e.MarginBounds

        e.Graphics.DrawImage(PictureBox1.Image, rct)

        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws st from (xx, yy + 12) onto g. x0 is the pixel offset along the current line and y0
    ''' counts width in half-width units, with full-width characters counting 2. When y0 reaches su
    ''' * 2 or x0 passes 27 * su, the line ends and yy drops by d = 40. For example, su = 25 allows
    ''' 50 units or 675 px. The For bound is fixed from st's starting length, while each pass draws
    ''' Strings.Left(st, 1) and removes it at the end.
    ''' </summary>
    Public Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim x, lx, ly, nly, hx As Integer
        Dim d, x0, y0 As Integer
        Dim i2, i3, x1, x2 As Integer
        Dim x1k As Integer
        Dim kaisi As Integer
        Dim owari As Integer
        Dim space1 As Integer
        Dim mozi2 As Integer

        Dim st1 As String
        Dim st2 As String
        Dim stk1 As String
        Dim stk2 As String

        ' Reused scratch bitmap. A glyph drawn here is then stretched onto the page to make tall
        ' brackets and radicals.
        Dim imgc As New Bitmap(50, 100)
        Dim gc As Graphics = Graphics.FromImage(imgc)
        ' nottan is set by Þ and cleared by Ý, and it is also set by ß or á inside a denominator.
        ' It stays set for the rest of this call, and while it is True, plain denominator
        ' characters sit 4 px lower (yy - 8 instead of yy - 12).
        Dim nottan As Boolean
        Dim ruiko As Integer
        ' ¶ sets bousen and its start x, bx. Only a following "#" fraction reads them: it draws an
        ' overline from bx to the fraction's right end and then clears bousen.
        Dim bousen As Boolean
        Dim bx As Integer

        nottan = False
        bousen = False

        d = 40
        ' The 12 px shift keeps fraction numerators and stretched glyphs, which are drawn at yy -
        ' 12, at or below the y the caller passed.
        yy = 12 + yy

        x0 = 0
        y0 = 0
        ' Every branch reads the current first character of st. Markers that swallow a whole group
        ' in one pass pad st with spaces, so the Remove at the end of the loop still has a
        ' character for each remaining pass.
        For x = 1 To st.Length
            If Strings.Left(st, 1) = "Þ" Then
                nottan = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                nottan = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, x) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x0, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x0 = x0 + 22
                Else
                    x0 = x0 + 15
                End If
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + x0 + 3, yy)
                x0 = x0 + 12
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + x0 + 3, yy)
                x0 = x0 + 12
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                ' The scratch bitmap is cleared to white first because it is shared by every
                ' stretched glyph in this call.
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgc, xx + x0 + 5, yy - 12, 50, 200)
                x0 = x0 + 11
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(imgc, xx + x0 + 3, yy - 12, 50, 200)
                x0 = x0 + 14 - 5 + 3
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgc, xx + x0 + 5, yy - 12, 50, 200)
                x0 = x0 + 11
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(imgc, xx + x0 + 3, yy - 12, 50, 200)
                x0 = x0 + 14 - 5 + 3
                y0 = y0 + 1

            ElseIf Strings.Left(st, 1) = "&" Then
                ' The opening marker is dropped and 3 spaces are appended. After the inner text is
                ' cut out, stk1.Length + 2 more spaces are appended, so the string grows while
                ' this one pass eats the marker, the text and the closing marker.
                st = st.Remove(0, 1) & StrDup(3, " ")
                x1k = st.IndexOf("&")
                stk1 = Strings.Left(st, x1k)
                stk2 = ""
                For x1 = 1 To stk1.Length + 2
                    stk2 = stk2 + " "
                Next
                ' The closing & is left at the front, so the Remove at the end of this pass
                ' discards it.
                st = st.Remove(0, x1k) + stk2
                g.DrawString("√", fonttype1, Brushes.Black, xx + x0 + 3, yy)
                g.DrawString(stk1, fonttype1, Brushes.Black, xx + x0 + 3 + 19, yy)
                x0 = x0 + stk1.Length * 16 + 24
                y0 = y0 + stk1.Length + 1
                ' Drawn at yy + 1, level with the text top, the bar covers the last stk1.Length *
                ' 16 px: 32 px ending at the new x0 for a two-character group.
                g.DrawLine(pen1b, xx + x0 - stk1.Length * 16, yy + 1, xx + x0, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & StrDup(3, " ")
                x1k = st.IndexOf("@")
                stk1 = Strings.Left(st, x1k)
                stk2 = ""
                For x1 = 1 To stk1.Length + 2
                    stk2 = stk2 + " "
                Next
                st = st.Remove(0, x1k) + stk2
                g.DrawString(stk1, fonttype1, Brushes.Black, xx + x0 + 3, yy)
                x0 = x0 + stk1.Length * 16
                y0 = y0 + stk1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & StrDup(3, " ")
                x1k = st.IndexOf("¢")
                stk1 = Strings.Left(st, x1k)
                stk2 = ""
                For x1 = 1 To stk1.Length + 2
                    stk2 = stk2 + " "
                Next
                st = st.Remove(0, x1k) + stk2
                g.DrawString(stk1, fonttype1, Brushes.Black, xx + x0 + 3, yy)
                x0 = x0 + stk1.Length * 16
                y0 = y0 + stk1.Length
                ' The 24×10 ellipse is placed about stk1.Length * 8 px back from the new x0, near
                ' the group's middle. Angles run clockwise from the +x axis, so a sweep from 185
                ' to 355 degrees traces only its upper half.
                g.DrawArc(pen1b, xx + x0 - stk1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fonttype1, Brushes.Black, xx + x0 + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + x0 + 3, yy + 8)
                x0 = x0 + 17
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "^" Then    '上付数字１
                g.DrawString("2", fonttype2, Brushes.Black, xx + x0 + 3, yy)
                x0 = x0 + 12
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then    '上付数字２
                g.DrawString("2", fonttype2, Brushes.Black, xx + x0 + 3, yy - 12)
                x0 = x0 + 12
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then    '上付数字３
                g.DrawString("3", fonttype2, Brushes.Black, xx + x0 + 3, yy - 12)
                x0 = x0 + 12
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgc, xx + x0 + 5, yy - 12, 50, 180)
                ' After the stretch, this paints an 8×12 white patch at the numerator row, just
                ' right of where the glyph starts.
                g.FillRectangle(Brushes.White, xx + x0 + 17, yy - 12, 8, 12)

                x0 = x0 + 13
                y0 = y0 + 1
                bousen = True
                bx = xx + x0 + 3

            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & StrDup(2, " ")
                i2 = st.IndexOf("/")
                st1 = Strings.Left(st, i2)
                ' Each cut is followed by appended padding, including a full-width space, so the
                ' passes that remain after this group swallows its characters still find something
                ' to remove.
                st = st.Remove(0, i2 + 1) & StrDup(19, " ") & "　  "
                i2 = st.IndexOf("#")
                st2 = Strings.Left(st, i2)
                st = st.Remove(0, i2) & StrDup(20, " ") & "　 "
                x0 = x0 + 2
                ' A numerator of "0" draws just 0 and ignores the denominator. A denominator of
                ' "1" draws the numerator inline at 15 px per character, with no bar.
                If st1 = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + x0, yy)
                    x0 = x0 + 15
                    y0 = y0 + 1

                ElseIf st2 = "1" Then

                    g.DrawString(st1, fonttype1, Brushes.Black, xx + x0, yy)
                    x0 = x0 + st1.Length * 15
                    y0 = y0 + st1.ToString.Length
                Else

                    ' When the numerator is shorter, it is shifted right by mozi2 = 7 px per
                    ' character of difference to center it over the denominator: "1" over "12"
                    ' gives 7.
                    If st1.ToString.Length < st2.ToString.Length Then
                        mozi2 = (st2.ToString.Length - st1.ToString.Length) * 7
                        x2 = xx + x0 + 5
                        hx = 0
                        lx = 0
                        nly = 0
                        space1 = 0
                        ly = 0
                        For i3 = 0 To st1.Length - 1
                            If st1.Substring(i3, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, x2 + mozi2, yy - 12)
                                lx = x2 + 15 + 5
                                x2 = x2 + 15 + 2
                                hx = 6
                                space1 = 2
                                ' kaisi is the x just after the radical, and owari counts the
                                ' characters from the radical to the end of the numerator. For
                                ' "√3", owari is 2.
                                kaisi = x2
                                owari = st1.Length - st1.IndexOf("√")

                            ElseIf st1.Substring(i3, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, x2 + mozi2, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, x2 + mozi2, yy - 4)
                                x2 = x2 + 14
                            ElseIf st1.Substring(i3, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, x2 + mozi2 + 4, yy - 12)
                                x2 = x2 + 10
                            Else
                                If st1.Substring(i3, 1) >= "a" And st1.Substring(i3, 1) <= "z" Then
                                    g.DrawString(st1.Substring(i3, 1), fonttype3, Brushes.Black, x2 + mozi2, yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(st1.Substring(i3, 1), fonttype1, Brushes.Black, x2 + mozi2, yy - 12)
                                End If

                                x2 = x2 + 14
                            End If
                            ' After a radical (hx = 6), nly records the x just before each later
                            ' "+" or "-", so the last such sign decides where the overline stops.
                            If hx = 6 Then
                                If st1.Substring(i3, 1) = "+" Or st1.Substring(i3, 1) = "-" Then
                                    nly = x2 + 5 - 14
                                End If
                            End If
                        Next
                        If st1.IndexOf("√") >= 0 Then
                            ' In this branch the overline always runs 15 * owari - 7 px from
                            ' kaisi. For "√3" over "123" it is 23 px long and starts 7 px right of
                            ' kaisi (mozi2 = 7).
                            g.DrawLine(pen1b, kaisi + mozi2, yy - 11, kaisi + mozi2 + 15 * owari - 7, yy - 11)
                        End If
                        ' The denominator row sits at 23 + yy - 12 = yy + 11, placed 15 px per
                        ' character from the fraction's left edge.
                        For i3 = 0 To st2.Length - 1
                            If st2.Substring(i3, 1) >= "a" And st2.Substring(i3, 1) <= "z" Then
                                g.DrawString(st2.Substring(i3, 1), fonttype3, Brushes.Black, xx + x0 + 5 + 15 * i3, 23 + yy - 12 - 5 + 2)
                            ElseIf st2.Substring(i3, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + x0 + 5 + 15 * i3, 23 + yy - 12 + 2)
                            ElseIf st2.Substring(i3, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + x0 + 5 + 15 * i3, 23 + yy - 8)
                                nottan = True
                                ' ß and á draw a lowered radical with a 10 px or 25 px overline
                                ' beside it. Both set nottan, so every later plain denominator
                                ' character in this call is also lowered 4 px.
                                g.DrawLine(pen1b, xx + x0 + 15 + 15 * (i3 + 1), 25 + yy - 9, xx + x0 + 15 + 15 * (i3 + 1) + 10, 25 + yy - 9)

                            ElseIf st2.Substring(i3, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + x0 + 5 + 15 * i3, 23 + yy - 8)
                                nottan = True
                                g.DrawLine(pen1b, xx + x0 + 15 + 15 * (i3 + 1), 25 + yy - 9, xx + x0 + 15 + 15 * (i3 + 1) + 25, 25 + yy - 9)
                            Else
                                If Not nottan Then
                                    g.DrawString(st2.Substring(i3, 1), fonttype1, Brushes.Black, xx + x0 + 5 + 15 * i3, 23 + yy - 12)

                                    g.DrawString(st2.Substring(i3, 1), fonttype1, Brushes.Black, xx + x0 + 5 + 15 * i3, 23 + yy - 12)

                                Else
                                    g.DrawString(st2.Substring(i3, 1), fonttype1, Brushes.Black, xx + x0 + 5 + 15 * i3, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' The bar width follows the denominator: "1" over "12" gives ruiko = 31, a
                        ' bar from x0 + 5 to x0 + 44, and x0 grows by 43.
                        ruiko = st2.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + x0 + 5, 25 + yy - 12, xx + x0 + ruiko + 13, 25 + yy - 12)
                        x0 = x0 + ruiko + 7 + 5
                        y0 = y0 + st2.ToString.Length + 1
                    Else
                        mozi2 = (st1.ToString.Length - st2.ToString.Length) * 7
                        x2 = xx + x0 + 5
                        hx = 0
                        lx = 0
                        ly = 0
                        space1 = 0
                        nly = 0
                        For i3 = 0 To st1.Length - 1
                            If st1.Substring(i3, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, x2, yy - 12)
                                lx = x2 + 15 + 5
                                x2 = x2 + 15 + 2
                                hx = 6
                                space1 = 2

                            ElseIf st1.Substring(i3, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, x2, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, x2, yy - 4)
                                x2 = x2 + 14
                            ElseIf st1.Substring(i3, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, x2 + 4, yy - 12)
                                x2 = x2 + 10
                            Else
                                If st1.Substring(i3, 1) >= "a" And st1.Substring(i3, 1) <= "z" Then
                                    g.DrawString(st1.Substring(i3, 1), fonttype3, Brushes.Black, x2, yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(st1.Substring(i3, 1), fonttype1, Brushes.Black, x2, yy - 12)
                                End If

                                x2 = x2 + 14
                            End If
                            If hx = 6 Then
                                If st1.Substring(i3, 1) = "+" Or st1.Substring(i3, 1) = "-" Then
                                    nly = x2 + 5 - 14
                                End If
                            End If
                        Next
                        ' The overline runs from just past the radical to the numerator's end, or
                        ' only up to the last sign after it. For "√3+1" starting at S, it covers S
                        ' + 20 to S + 36, which is over the 3 alone.
                        If hx = 6 Then
                            ly = x2 + 5
                            If ly > nly And nly > 0 Then

                                g.DrawLine(pen1b, lx, yy - 11, nly, yy - 11)
                            Else

                                g.DrawLine(pen1b, lx, yy - 11, ly, yy - 11)

                            End If
                        End If
                        For i3 = 0 To st2.Length - 1
                            If st2.Substring(i3, 1) >= "a" And st2.Substring(i3, 1) <= "z" Then
                                g.DrawString(st2.Substring(i3, 1), fonttype3, Brushes.Black, xx + x0 + 5 + mozi2 + space1 + 15 * i3, 23 + yy - 12 - 5 + 2)
                            ElseIf st2.Substring(i3, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + x0 + 5 + mozi2 + space1 + 15 * i3, 23 + yy - 12 + 2)


                            ElseIf st2.Substring(i3, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + x0 + 5 + mozi2 + space1 + 15 * i3, 23 + yy - 8)
                                nottan = True
                                g.DrawLine(pen1b, xx + x0 + 15 + mozi2 + space1 + 15 * (i3 + 1), 25 + yy - 9, xx + x0 + 15 + mozi2 + space1 + 15 * (i3 + 1) + 10, 25 + yy - 9)

                            ElseIf st2.Substring(i3, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + x0 + 5 + mozi2 + space1 + 15 * i3, 23 + yy - 8)
                                nottan = True
                                g.DrawLine(pen1b, xx + x0 + 15 + mozi2 + space1 + 15 * (i3 + 1), 25 + yy - 9, xx + x0 + 15 + mozi2 + space1 + 15 * (i3 + 1) + 25, 25 + yy - 9)
                            Else
                                If Not nottan Then
                                    g.DrawString(st2.Substring(i3, 1), fonttype1, Brushes.Black, xx + x0 + 5 + mozi2 + space1 + 15 * i3, 23 + yy - 12)

                                Else
                                    g.DrawString(st2.Substring(i3, 1), fonttype1, Brushes.Black, xx + x0 + 5 + mozi2 + space1 + 15 * i3, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' Here the bar follows the numerator, widened by hx for a radical. "12"
                        ' over "3" gives ruiko = 33, a bar from x0 + 5 to x0 + 40, and x0 grows by
                        ' 40.
                        ruiko = st1.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + x0 + 5, 25 + yy - 12, xx + x0 + ruiko + 7 + hx, 25 + yy - 12)
                        x0 = x0 + ruiko + 7 + 5 + hx - 5
                        y0 = y0 + st1.ToString.Length + 1
                    End If

                End If

                ' This completes a preceding ¶: the overline joins its sign to the fraction's
                ' right end on the numerator row.
                If bousen Then
                    g.DrawLine(pen1b, bx, yy - 12, x0 + xx, yy - 12)
                    bousen = False
                End If
            Else
                ' Any other character is drawn as text. Its advance depends on whether it is
                ' half-width or full-width.
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + x0, yy)

                ' A single character whose Shift_JIS byte count equals its length is half-width:
                ' it advances 14 px and 1 unit. Full-width characters advance 28 px (12 for "°")
                ' and 2 units.
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    x0 = x0 + 14
                    y0 = y0 + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        x0 = x0 + 12
                    Else
                        x0 = x0 + 28
                    End If
                    y0 = y0 + 2
                End If

            End If

            ' The test runs after every pass, including a whole fraction or group. For su = 35 the
            ' line ends at 70 half-width units or past 945 px, whichever comes first.
            If y0 >= (su * 2) Or x0 > 27 * su Then       '二行にしたい場合
                ' If the character coming next is one of the listed period or comma forms, it is
                ' drawn at the end of this line rather than starting the next. The extra Remove,
                ' together with the one at the loop end, consumes it, and the appended space keeps
                ' the length.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x0, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                x1 = x0
                y0 = 0
                ' The next line starts d = 40 px lower, back at the left margin xx, with both
                ' counters reset.
                yy = yy + d
                x0 = 0

            End If

            st = st.Remove(0, 1)
        Next
        ' These are the local scratch objects; the form's own gc and canvas are left alone.
        gc.Dispose()
        imgc.Dispose()
    End Sub

    ''' <summary>
    ''' Follows gyou2 step for step but draws through g3 onto img3. It has no cases for Þ, Ý, ¶, ß
    ''' or á, which fall through to plain text, and its denominators draw every non-letter character
    ''' as text at a fixed offset.
    ''' </summary>
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim x, lx, ly, nly, hx As Integer
        Dim d, x0, y0 As Integer
        Dim i2, i3, x1, x2 As Integer
        Dim x1k As Integer
        Dim space1 As Integer
        Dim mozi2 As Integer

        Dim st1 As String
        Dim st2 As String
        Dim stk1 As String
        Dim stk2 As String

        Dim imgc As New Bitmap(50, 100)
        Dim gc As Graphics = Graphics.FromImage(imgc)
        Dim ruiko As Integer
        Dim kaisi As Integer
        Dim owari As Integer

        d = 40
        yy = 12 + yy

        x0 = 0
        y0 = 0
        For x = 1 To st.Length

            ' Unlike gyou2, this letter test checks the single first character against both ends
            ' of a to z.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x0, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x0 = x0 + 22
                Else
                    x0 = x0 + 15
                End If
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x0 + 3, yy)
                x0 = x0 + 12
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + x0 + 3, yy)
                x0 = x0 + 12
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "Í" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgc, xx + x0 + 5, yy - 12, 50, 200)
                x0 = x0 + 11
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgc, xx + x0 + 3, yy - 12, 50, 200)
                x0 = x0 + 14 - 5 + 3
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgc, xx + x0 + 5, yy - 12, 50, 200)
                x0 = x0 + 11
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                gc.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gc.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgc, xx + x0 + 3, yy - 12, 50, 200)
                x0 = x0 + 14 - 5 + 3
                y0 = y0 + 1

            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) & StrDup(3, " ")
                x1k = st.IndexOf("&")
                stk1 = Strings.Left(st, x1k)
                stk2 = ""
                For x1 = 1 To stk1.Length + 2
                    stk2 = stk2 + " "
                Next
                st = st.Remove(0, x1k) + stk2
                g3.DrawString("√", fonttype1, Brushes.Black, xx + x0 + 3, yy)
                g3.DrawString(stk1, fonttype1, Brushes.Black, xx + x0 + 3 + 19, yy)
                x0 = x0 + stk1.Length * 16 + 24
                y0 = y0 + stk1.Length + 1
                g3.DrawLine(pen1b, xx + x0 - stk1.Length * 16, yy + 1, xx + x0, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & StrDup(3, " ")
                x1k = st.IndexOf("@")
                stk1 = Strings.Left(st, x1k)
                stk2 = ""
                For x1 = 1 To stk1.Length + 2
                    stk2 = stk2 + " "
                Next
                st = st.Remove(0, x1k) + stk2
                g3.DrawString(stk1, fonttype1, Brushes.Black, xx + x0 + 3, yy)
                x0 = x0 + stk1.Length * 16
                y0 = y0 + stk1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & StrDup(3, " ")
                x1k = st.IndexOf("¢")
                stk1 = Strings.Left(st, x1k)
                stk2 = ""
                For x1 = 1 To stk1.Length + 2
                    stk2 = stk2 + " "
                Next
                st = st.Remove(0, x1k) + stk2
                g3.DrawString(stk1, fonttype1, Brushes.Black, xx + x0 + 3, yy)
                x0 = x0 + stk1.Length * 16
                y0 = y0 + stk1.Length
                g3.DrawArc(pen1b, xx + x0 - stk1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + x0 + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + x0 + 3, yy + 8)
                x0 = x0 + 17
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "^" Then    '上付数字１
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x0 + 3, yy)
                x0 = x0 + 12
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then    '上付数字２
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x0 + 3, yy - 12)
                x0 = x0 + 12
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then    '上付数字３
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x0 + 3, yy - 12)
                x0 = x0 + 12
                y0 = y0 + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & StrDup(2, " ")
                i2 = st.IndexOf("/")
                st1 = Strings.Left(st, i2)
                st = st.Remove(0, i2 + 1) & StrDup(19, " ") & "　  "
                i2 = st.IndexOf("#")
                st2 = Strings.Left(st, i2)
                st = st.Remove(0, i2) & StrDup(20, " ") & "　 "
                x0 = x0 + 2
                If st1 = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + x0, yy)
                    x0 = x0 + 15
                    y0 = y0 + 1

                ElseIf st2 = "1" Then

                    g3.DrawString(st1, fonttype1, Brushes.Black, xx + x0, yy)
                    x0 = x0 + st1.Length * 15
                    y0 = y0 + st1.ToString.Length
                Else

                    If st1.ToString.Length < st2.ToString.Length Then
                        mozi2 = (st2.ToString.Length - st1.ToString.Length) * 7
                        x2 = xx + x0 + 5
                        hx = 0
                        lx = 0
                        nly = 0
                        space1 = 0
                        ly = 0
                        For i3 = 0 To st1.Length - 1
                            If st1.Substring(i3, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, x2 + mozi2, yy - 12)
                                lx = x2 + 15 + 5
                                x2 = x2 + 15 + 2
                                hx = 6
                                space1 = 2

                                kaisi = x2
                                owari = st1.Length - st1.IndexOf("√")
                            ElseIf st1.Substring(i3, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, x2 + mozi2, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, x2 + mozi2, yy - 4)
                                x2 = x2 + 14
                            ElseIf st1.Substring(i3, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, x2 + mozi2 + 4, yy - 12)
                                x2 = x2 + 10
                            Else
                                If st1.Substring(i3, 1) >= "a" And st1.Substring(i3, 1) <= "z" Then
                                    g3.DrawString(st1.Substring(i3, 1), fonttype3, Brushes.Black, x2 + mozi2, yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(st1.Substring(i3, 1), fonttype1, Brushes.Black, x2 + mozi2, yy - 12)
                                End If

                                x2 = x2 + 14
                            End If
                            If hx = 6 Then
                                If st1.Substring(i3, 1) = "+" Or st1.Substring(i3, 1) = "-" Then
                                    nly = x2 + 5 - 14
                                End If
                            End If
                        Next
                        ' As in gyou2, the overline spans 15 * owari - 7 px from just past the
                        ' radical, shifted by mozi2.
                        If st1.IndexOf("√") >= 0 Then
                            g3.DrawLine(pen1b, kaisi + mozi2, yy - 11, kaisi + mozi2 + 15 * owari - 7, yy - 11)
                        End If

                        For i3 = 0 To st2.Length - 1
                            If st2.Substring(i3, 1) >= "a" And st2.Substring(i3, 1) <= "z" Then
                                g3.DrawString(st2.Substring(i3, 1), fonttype3, Brushes.Black, xx + x0 + 5 + 15 * i3, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(st2.Substring(i3, 1), fonttype1, Brushes.Black, xx + x0 + 5 + 15 * i3, 23 + yy - 12)

                            End If
                        Next
                        ruiko = st2.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + x0 + 5, 25 + yy - 12, xx + x0 + ruiko + 13, 25 + yy - 12)
                        x0 = x0 + ruiko + 7 + 5
                        y0 = y0 + st2.ToString.Length + 1
                    Else
                        mozi2 = (st1.ToString.Length - st2.ToString.Length) * 7
                        x2 = xx + x0 + 5
                        hx = 0
                        lx = 0
                        ly = 0
                        space1 = 0
                        nly = 0
                        For i3 = 0 To st1.Length - 1
                            If st1.Substring(i3, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, x2, yy - 12)
                                lx = x2 + 15 + 5
                                x2 = x2 + 15 + 2
                                hx = 6
                                space1 = 2

                            ElseIf st1.Substring(i3, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, x2, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, x2, yy - 4)
                                x2 = x2 + 14
                            ElseIf st1.Substring(i3, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, x2 + 4, yy - 12)
                                x2 = x2 + 10
                            Else
                                If st1.Substring(i3, 1) >= "a" And st1.Substring(i3, 1) <= "z" Then
                                    g3.DrawString(st1.Substring(i3, 1), fonttype3, Brushes.Black, x2, yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(st1.Substring(i3, 1), fonttype1, Brushes.Black, x2, yy - 12)
                                End If

                                x2 = x2 + 14
                            End If
                            If hx = 6 Then
                                If st1.Substring(i3, 1) = "+" Or st1.Substring(i3, 1) = "-" Then
                                    nly = x2 + 5 - 14
                                End If
                            End If
                        Next
                        If hx = 6 Then
                            ly = x2 + 5
                            If ly > nly And nly > 0 Then

                                g3.DrawLine(pen1b, lx, yy - 11, nly, yy - 11)
                            Else

                                g3.DrawLine(pen1b, lx, yy - 11, ly, yy - 11)

                            End If
                        End If
                        For i3 = 0 To st2.Length - 1
                            If st2.Substring(i3, 1) >= "a" And st2.Substring(i3, 1) <= "z" Then
                                g3.DrawString(st2.Substring(i3, 1), fonttype3, Brushes.Black, xx + x0 + 5 + mozi2 + space1 + 15 * i3, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(st2.Substring(i3, 1), fonttype1, Brushes.Black, xx + x0 + 5 + mozi2 + space1 + 15 * i3, 23 + yy - 12)

                            End If
                        Next
                        ruiko = st1.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + x0 + 5, 25 + yy - 12, xx + x0 + ruiko + 7 + hx, 25 + yy - 12)
                        x0 = x0 + ruiko + 7 + 5 + hx - 5
                        y0 = y0 + st1.ToString.Length + 1
                    End If

                End If


            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + x0, yy)

                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    x0 = x0 + 14
                    y0 = y0 + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        x0 = x0 + 12
                    Else
                        x0 = x0 + 28
                    End If
                    y0 = y0 + 2
                End If

            End If

            ' Wrapping and the handling of trailing punctuation match gyou2, measured against the
            ' same su.
            If y0 >= (su * 2) Or x0 > 27 * su Then       '二行にしたい場合
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x0, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                x1 = x0
                y0 = 0
                yy = yy + d
                x0 = 0

            End If

            st = st.Remove(0, 1)
        Next
        gc.Dispose()
        imgc.Dispose()
    End Sub

    ''' <summary>
    ''' Asks before copying the picture-box image to the clipboard; "No" leaves the clipboard
    ''' unchanged.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult =
            MessageBox.Show(
            "クリックボードにコピーしますか？",
            "",
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Information)

        If (result = DialogResult.Yes) Then
            With PictureBox1
                If Not (.Image Is Nothing) Then
                    ' Passing True keeps the image on the clipboard after this application exits.
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With

            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    Public za(100) As String

    ''' <summary>
    ''' Picks fonts, copies the problem data from Form31, draws the heading and the problems onto
    ''' img, and then shows img. The fonts must be set first, because every gyou2 call reads them.
    ''' </summary>
    Private Sub Form32_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' With RadioButton1 checked on Form31, the bold font set is used; otherwise the regular
        ' one.
        If Form31.RadioButton1.Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If

        ' Copies entries 1 to 100 only. mondai has room for 120 here, but entries past 100 stay
        ' Nothing.
        For i As Integer = 1 To 100
            monkota(i) = Form31.monkota(i)
            monkotas(i) = Form31.monkotas(i)
            za(i) = Form31.za(i)
        Next

        For i As Integer = 1 To 100
            mondai(i) = Form31.mondai(i)

        Next

        ' A new Bitmap starts fully transparent, so it is painted white to print and copy with a
        ' white background.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)

        Dim midasi1 As String = "　次の計算をしなさい。"
        Dim midasi2 As String = ""
        monnum = Form31.monnum
        ' monnum 1 to 8 prefixes a full-width section number to the heading; any other value
        ' leaves the prefix empty.
        Select Case monnum
            Case 1
                midasi2 = "１."
            Case 2
                midasi2 = "２."
            Case 3
                midasi2 = "３."
            Case 4
                midasi2 = "４."
            Case 5
                midasi2 = "５."
            Case 6
                midasi2 = "６."
            Case 7
                midasi2 = "７."
            Case 8
                midasi2 = "８."
        End Select

        ' The heading starts at the top-left corner with su = 30, so it wraps at 60 half-width
        ' units or 810 px.
        gyou2(0, 0, midasi2 & midasi1, 30)

        Select Case monnum
            Case 0
                ' Layout 0 has 70 problems in two columns of 35, spaced 51 px apart starting at y
                ' = 71. The right column starts at x = 686, past the divider at 650.
                For i As Integer = 1 To 70
                    If i <= 35 Then
                        ' Labels (10) and above are one half-width character (14 px) longer, so
                        ' starting them at 36 instead of 50 makes their closing parentheses line
                        ' up with those of single-digit labels. The right column holds only
                        ' two-digit numbers and needs no shift.
                        If i >= 10 Then
                            gyou2(36, 51 * i + 20, "(" & i.ToString & ") " & mondai(i), 25)
                        Else
                            gyou2(50, 51 * i + 20, "(" & i.ToString & ") " & mondai(i), 25)
                        End If
                    Else
                        gyou2(686, 51 * (i - 35) + 20, "(" & i.ToString & ") " & mondai(i), 25)
                    End If
                Next
            Case 1 To 8
                For i As Integer = 1 To 30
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

        ' Vertical rule between the two columns, from just below the heading to 25 px above the
        ' page bottom.
        g.DrawLine(pen1b, 650, 50, 650, 1910)
        ' img is drawn completely before it is assigned here, and printing and clipboard copy read
        ' this same image back from the picture box.
        PictureBox1.Image = img

    End Sub

End Class
