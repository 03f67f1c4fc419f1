' Renders a problem sheet from data copied out of Form41 into a 1300×1935 bitmap, shows it in
' PictureBox1, and lets the user print it or copy it to the clipboard. On load the form picks a
' bold or regular font set from Form41.RadioButton1 and copies the problem strings. It then calls
' gyou2 once for the heading and once per problem, placing the problems in two columns split by a
' vertical rule. gyou2 walks a problem string one character at a time, reading certain characters
' as layout markers for fractions, roots, superscripts, tall brackets and grouped runs, and wraps
' onto new 40 px rows when a line fills. gyou23 applies the same markup to the smaller img3 bitmap
' through g3. Printing and the clipboard copy both read PictureBox1.Image, so they see whatever
' the load step drew.
Imports System.Drawing.Printing
Public Class Form42

    ''' <summary>
    ''' Counts the bytes the text takes in Shift_JIS. gyou2 and gyou23 compare this with the
    ''' character count to tell a one-byte (half-width) character, which advances 14 px, from a
    ''' two-byte one, which advances 28 px. For "A" it returns 1; for "あ" it returns 2.
    ''' </summary>
    Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length:
    ''' ("abcde", 2) gives "de" and ("ab", 5) gives "ab". An iLength equal to the length returns the
    ''' whole string through Substring(0); a negative iLength makes Substring throw.
    ''' </summary>
    Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String

        Dim sReturn As String

        If iLength > stTarget.Length Then
            sReturn = stTarget
        Else
            sReturn = stTarget.Substring(stTarget.Length - iLength)
        End If

        Return sReturn

    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length:
    ''' ("abcde", 2) gives "ab". A negative iLength makes Substring throw.
    ''' </summary>
    Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String

        Dim sReturn As String

        If iLength > stTarget.Length Then
            sReturn = stTarget
        Else
            sReturn = stTarget.Substring(0, iLength)
        End If

        Return sReturn

    End Function
    Dim memoryImage As Bitmap
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' Page image: every gyou2 call draws onto it through g, and Form42_Load clears it to white
    ''' first and then makes it PictureBox1.Image, which printing and the clipboard copy read. Its
    ''' 1300×1935 size is the coordinate space for the column and row positions used at load.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)

    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Target of gyou23 through g3; at 300×600 px, anything drawn outside that area is clipped by
    ''' GDI+.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' The fonts below supply the three roles chosen at load: fonttype1 for body text and symbols,
    ''' fonttype2 for small superscript digits, and fonttype3 for italic Latin letters.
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
    ''' pen1b draws every rule in this file: root overlines, fraction bars, the arc over grouped
    ''' runs and the column divider.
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
    ''' Filled from Form41 at load for indices 1 to 100 only, so index 0 and mondai entries above
    ''' 100 stay Nothing. mondai(i) is the text of problem i that is passed to gyou2.
    ''' </summary>
    Public monkota(100) As String
    Public monkotas(100) As String
    Public mondai(120) As String
    ''' <summary>
    ''' Copied from Form41.monnum. A value of 0 selects the 70-problem layout; 1 to 8 select the
    ''' 30-problem layout with a numbered heading; any other value draws the heading alone.
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' Set in Form42_Load before any drawing. gyou2 and gyou23 read them, so calling either before
    ''' load runs would hand DrawString a Nothing font and fail.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    Public za(100) As String
    ''' <summary>
    ''' Shows the print dialog and then the page-setup dialog, with 150 set on every margin before
    ''' it opens. PageSettings margins are in hundredths of an inch, so that is 1.5 in. Printing
    ''' starts only if both dialogs return OK; cancelling either prints nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim pd As New PrintDocument
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        Dim pdi21 As New PrintDialog
        pdi21.Document = pd

        Dim psd21 As New PageSetupDialog
        psd21.Document = pd
        psd21.PageSettings.Margins.Top = 150
        psd21.PageSettings.Margins.Bottom = 150
        psd21.PageSettings.Margins.Right = 150
        psd21.PageSettings.Margins.Left = 150
        If pdi21.ShowDialog() = DialogResult.OK Then
            If psd21.ShowDialog = DialogResult.OK Then
                pd.Print()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Stretches PictureBox1.Image to fill the page's margin rectangle, so the printed aspect ratio
    ''' follows the paper and margins rather than the 1300×1935 bitmap. HasMorePages False ends the
    ''' job after one page. PictureBox1.Image must already be set, which Form42_Load does.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim rect As Rectangle =
            e.MarginBounds

        e.Graphics.DrawImage(PictureBox1.Image, rect)
        e.HasMorePages = False
    End Sub


#Region "gyou2 "
    ''' <summary>
    ''' Draws marked-up text st from (xx, yy) onto img through g. For each character it advances a
    ''' pixel cursor x and a width counter n, which adds 1 per half-width and 2 per full-width unit.
    ''' A line wraps 40 px lower when n reaches 2×su or x passes 27×su; with su = 25 that is n = 50
    ''' or x &gt; 675. Markers that swallow a run append spaces to st, and those spaces end up drawn
    ''' as blanks after the visible text.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim n As Integer
        Dim gh As Integer
        Dim sp As String
        Dim sp2 As String
        Dim img01 As New Bitmap(50, 100)
        Dim g01 As Graphics = Graphics.FromImage(img01)
        Dim bb1 As Boolean = False
        Dim bb2 As Boolean = False
        Dim yoko2 As Integer
        Dim yy1 As String
        Dim yy2 As String
        Dim nnn As Integer
        Dim y1 As Integer
        Dim y2 As Integer
        Dim x1 As Integer
        Dim zzz As Integer
        Dim z1 As Integer
        Dim z2 As Integer
        Dim za2 As Integer
        Dim w1 As Integer
        Dim w2 As Integer
        Dim x2 As Integer

        ' Row pitch for wrapped lines.
        yoko2 = 40

        ' Shifts the baseline 12 px down. Plain text then lands at the caller's yy + 12, fraction
        ' numerators at yy, denominators at yy + 23 and fraction bars at yy + 25, so a fraction
        ' straddles the text line.
        yy = 12 + yy
        x = 0
        n = 0
        ' The bound st.Length is read once, at loop entry. Every pass ends at the Remove below
        ' that drops one character, so the number of passes equals the original length no matter
        ' how the marker branches pad st.
        For ii As Integer = 1 To st.Length
            ' Þ and Ý only switch bb1; they draw nothing and do not move the cursor. bb1 affects
            ' only denominator characters inside a # fraction, which it lowers by 4 px, and it
            ' stays set for the rest of the call unless a Ý follows.
            If Strings.Left(st, 1) = "Þ" Then
                '下付き文字
                bb1 = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                '下付き文字終了
                bb1 = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, ii) < "{" Then
                '半角英文字
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, CSng(xx + x), CSng(yy - 6 + 2))
                ' Lowercase letters are drawn in fonttype3, 4 px above the text line. m and w
                ' advance 22 px and the other letters 15.
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                n = n + 1

            ElseIf Strings.Left(st, 1) = "~" Then
                ' ~, ¡ and ^ draw the small digits 3, 4 and 2 on the text line, while Ò and Ó draw
                ' 2 and 3 raised by 12 px. Each advances 12 px and counts one unit.
                g.DrawString("3", fonttype2, Brushes.Black, CSng(xx + x + 3), CSng(yy))
                x = x + 12
                n = n + 1

            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, CSng(xx + x + 3), CSng(yy))
                x = x + 12
                n = n + 1

            ElseIf Strings.Left(st, 1) = "Í" Then
                '(左小カッコ
                g01.FillRectangle(Brushes.White, 0, 0, 50, 100)

                ' Í, Ì, Ú and Ù draw a bracket into the 50×100 scratch bitmap and stretch it to
                ' 50×200, so it reaches from the numerator row down past the denominator. The
                ' scratch is cleared to white and pasted opaquely, so the whole 50×200 block
                ' covers whatever lies under it. This works because text to the right and later
                ' rows are drawn afterwards, on top of it.
                g01.DrawString("(", fonttype1, Brushes.Black, CSng(-7), CSng(0))

                g.DrawImage(img01, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                n = n + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                '(右小カッコ)
                g01.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g01.DrawString(")", fonttype1, Brushes.Black, CSng(-4), CSng(0))
                g.DrawImage(img01, xx + x + 3, yy - 12, 50, 200)
                ' 14 - 5 + 3 gives a 12 px advance for closing brackets, against 11 px for opening
                ' ones.
                x = x + 14 - 5 + 3
                n = n + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                '左括弧-
                g01.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g01.DrawString("{", fonttype1, Brushes.Black, CSng(-7), CSng(0))
                g.DrawImage(img01, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                n = n + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                '右括弧-
                g01.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g01.DrawString("}", fonttype1, Brushes.Black, CSng(-4), CSng(0))
                g.DrawImage(img01, xx + x + 3, yy - 12, 50, 200)

                x = x + 14 - 5 + 3
                n = n + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' &…& draws a radical: the run between the markers is drawn after a √ and
                ' overlined. The opening marker is removed and the run is cut out, with spaces
                ' appended to cover the pass count; st then starts at the closing &, which the
                ' loop-end Remove drops. For "&2&" the cursor moves 1×16 + 24 = 40 px and the
                ' overline spans the last 16 px at yy + 1. A missing closing & gives IndexOf -1,
                ' and Strings.Left throws.
                st = st.Remove(0, 1) & "   "
                gh = st.IndexOf("&")
                sp = Strings.Left(st, gh)
                sp2 = ""
                For ii2 As Integer = 1 To sp.Length + 2
                    sp2 = sp2 & " "
                Next
                st = st.Remove(0, gh) & sp2

                g.DrawString("√", fonttype1, Brushes.Black, CSng(xx + x + 3), CSng(yy))
                g.DrawString(sp, fonttype1, Brushes.Black, CSng(xx + x + 3 + 19), CSng(yy))
                x = x + sp.Length * 16 + 24
                n = n + sp.Length + 1
                g.DrawLine(pen1b, xx + x - (sp.Length * 16), yy + 1, xx + x, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                ' @…@ draws the enclosed run as one string at 16 px per character, with no
                ' per-character handling, so any markers inside it print literally.
                st = st.Remove(0, 1) & "   "
                gh = st.IndexOf("@")
                sp = Strings.Left(st, gh)
                sp2 = ""
                For j As Integer = 1 To sp.Length + 2
                    sp2 = sp2 & " "
                Next
                st = st.Remove(0, gh) & sp2
                g.DrawString(sp, fonttype1, Brushes.Black, CSng(xx + x + 3), CSng(yy))
                x = x + sp.Length * 16
                n = n + sp.Length

            ElseIf Strings.Left(st, 1) = "¢" Then
                ' ¢…¢ draws the run with an arc above it: the 24×10 ellipse is swept from 185°
                ' through 170°, its upper half. For "¢AB¢" the text starts at x + 3 and the arc's
                ' box at x + 8, which puts the arc centre at x + 20 against the run centre at x +
                ' 19.
                st = st.Remove(0, 1) & "   "
                gh = st.IndexOf("¢")
                sp = Strings.Left(st, gh)
                sp2 = ""
                For j As Integer = 1 To sp.Length + 2
                    sp2 = sp2 & " "
                Next
                st = st.Remove(0, gh) & sp2
                g.DrawString(sp, fonttype1, Brushes.Black, CSng(xx + x + 3), CSng(yy))
                x = x + sp.Length * 16
                n = n + sp.Length
                g.DrawArc(pen1b, xx + x - sp.Length * 8 - 8, yy - 2, 24, 10, 185, 170)


            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' Æ stacks + over - 10 px apart to form a plus-minus sign, advancing 17 px.
                g.DrawString("+", fonttype1, Brushes.Black, CSng(xx + x + 3), CSng(yy - 2))
                g.DrawString("-", fonttype1, Brushes.Black, CSng(xx + x + 3), CSng(yy + 8))
                x = x + 17
                n = n + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, CSng(xx + x + 3), CSng(yy))
                x = x + 12
                n = n + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, CSng(xx + x + 3), CSng(yy - 12))
                x = x + 12
                n = n + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, CSng(xx + x + 3), CSng(yy - 12))
                x = x + 12
                n = n + 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                ' ¶ draws a √ stretched to 180 px tall from the scratch bitmap, masks an 8×12
                ' patch of it with white, and records in x2 where the radicand begins. bb2 then
                ' makes the next # fraction draw an overline from x2 to its right edge, level with
                ' the numerator top, so the root covers the whole fraction.
                g01.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g01.DrawString("√", fonttype1, Brushes.Black, CSng(-7), CSng(0))
                g.DrawImage(img01, xx + x + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + x + 17, yy - 12, 8, 12)
                x = x + 13
                n = n + 1
                bb2 = True
                x2 = xx + x + 3
            ElseIf Strings.Left(st, 1) = "#" Then

                ' #num/den# draws a stacked fraction. The numerator is the text up to /, and the
                ' denominator is the text up to the closing #, which stays at the front of st for
                ' the loop-end Remove. The padding appended on each cut, including a full-width
                ' space, keeps st long enough for the fixed pass count. A missing / or closing #
                ' gives IndexOf -1, and Strings.Left throws.
                st = st.Remove(0, 1) & "  "
                gh = st.IndexOf("/")
                yy1 = Strings.Left(st, gh)
                st = st.Remove(0, gh + 1) & "                   " & "　  "

                gh = st.IndexOf("#")
                yy2 = Strings.Left(st, gh)
                st = st.Remove(0, gh) & "                    " & "　 "

                x = x + 2

                ' A numerator of "0" draws just 0, and a denominator of "1" draws the numerator
                ' alone on the text line, with no bar.
                If yy1 = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, CSng(xx + x), CSng(yy))
                    x = x + 15
                    n = n + 1
                ElseIf yy2 = "1" Then
                    g.DrawString(yy1, fonttype1, Brushes.Black, CSng(xx + x), CSng(yy))
                    x = x + yy1.Length * 15
                    n = n + yy1.ToString.Length

                ElseIf yy1.ToString.Length < yy2.ToString.Length Then
                    y1 = (yy2.ToString.Length - yy1.ToString.Length) * 7
                    x1 = xx + x + 5
                    zzz = 0
                    z2 = 0
                    z1 = 0
                    za2 = 0
                    nnn = 0
                    ' Draws the numerator one character at a time from x1: √ adds 17 px, ^ adds
                    ' 10, and Æ and ordinary characters add 14. w1 and w2 record where the
                    ' radicand starts and how many characters run from √ to the numerator's end.
                    For i As Integer = 0 To yy1.Length - 1
                        If yy1.Substring(i, 1) = "√" Then
                            g.DrawString("√", fonttype1, Brushes.Black, CSng(x1 + y1), CSng(yy - 12))
                            z2 = x1 + 15 + 5
                            x1 = x1 + 15 + 2
                            zzz = 6
                            za2 = 2
                            w1 = x1
                            w2 = yy1.Length - yy1.IndexOf("√")
                        ElseIf yy1.Substring(i, 1) = "Æ" Then
                            g.DrawString("+", fonttype1, Brushes.Black, CSng(x1 + y1), CSng(yy - 14))
                            g.DrawString("-", fonttype1, Brushes.Black, CSng(x1 + y1), CSng(yy - 4))
                            x1 = x1 + 14
                        ElseIf yy1.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, CSng(x1 + y1 + 4), CSng(yy - 12))
                            x1 = x1 + 10
                        Else
                            If yy1.Substring(i, 1) >= "a" And yy1.Substring(i, 1) <= "z" Then
                                g.DrawString(yy1.Substring(i, 1), fonttype3, Brushes.Black, CSng(x1 + y1), CSng(yy - 12 - 5 + 2))
                            Else
                                g.DrawString(yy1.Substring(i, 1), fonttype1, Brushes.Black, CSng(x1 + y1), CSng(yy - 12))
                            End If

                            x1 = x1 + 14

                        End If
                        If zzz = 6 Then
                            If yy1.Substring(i, 1) = "+" Or yy1.Substring(i, 1) = "-" Then
                                nnn = x1 + 5 - 14
                            End If
                        End If
                    Next
                    ' The root overline starts at the radicand and runs 15 px per counted
                    ' character minus 7; for numerator "√3", w2 = 2 and the line is 23 px long.
                    If yy1.IndexOf("√") >= 0 Then
                        g.DrawLine(pen1b, w1 + y1, yy - 11, w1 + y1 + 15 * w2 - 7, yy - 11)
                    End If
                    ' Denominator characters sit at a fixed 15 px pitch from x + 5. ^ gives a
                    ' small 2, and ß and á give a small √ with a 10 or 25 px overline. Either one
                    ' sets bb1, which lowers the following plain characters by 4 px.
                    For ii2 As Integer = 0 To yy2.Length - 1
                        If yy2.Substring(ii2, 1) >= "a" And yy2.Substring(ii2, 1) <= "z" Then
                            g.DrawString(yy2.Substring(ii2, 1), fonttype3, Brushes.Black, CSng(xx + x + 5 + 15 * ii2), CSng(23 + yy - 12 - 5 + 2))
                        ElseIf yy2.Substring(ii2, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, CSng(xx + x + 5 + 15 * ii2), CSng(23 + yy - 12 + 2))
                        ElseIf yy2.Substring(ii2, 1) = "ß" Then
                            g.DrawString("√", fonttype1, Brushes.Black, CSng(xx + x + 5 + 15 * ii2), CSng(23 + yy - 8))
                            bb1 = True
                            g.DrawLine(pen1b, xx + x + 15 + 15 * (ii2 + 1), 25 + yy - 9, xx + x + 15 + 15 * (ii2 + 1) + 10, 25 + yy - 9)
                        ElseIf yy2.Substring(ii2, 1) = "á" Then
                            g.DrawString("√", fonttype1, Brushes.Black, CSng(xx + x + 5 + 15 * ii2), CSng(23 + yy - 8))
                            bb1 = True
                            g.DrawLine(pen1b, xx + x + 15 + 15 * (ii2 + 1), 25 + yy - 9, xx + x + 15 + 15 * (ii2 + 1) + 25, 25 + yy - 9)
                        Else
                            If bb1 = False Then
                                g.DrawString(yy2.Substring(ii2, 1), fonttype1, Brushes.Black, CSng(xx + x + 5 + 15 * ii2), CSng(23 + yy - 12))
                                g.DrawString(yy2.Substring(ii2, 1), fonttype1, Brushes.Black, CSng(xx + x + 5 + 15 * ii2), CSng(23 + yy - 12))
                            Else
                                g.DrawString(yy2.Substring(ii2, 1), fonttype1, Brushes.Black, CSng(xx + x + 5 + 15 * ii2), CSng(23 + yy - 8))
                            End If
                        End If
                    Next
                    y2 = yy2.ToString.Length * 13 + 5
                    g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + y2 + 13, 25 + yy - 12)
                    x = x + y2 + 7 + 5

                    n = n + yy2.ToString.Length + 1

                Else
                    ' When the numerator is at least as long, y1 shifts the denominator right to
                    ' centre it, and za2 adds 2 px more when the numerator holds a root. For
                    ' "#12/3#", y1 = 7 and the bar runs from x + 5 to x + (2×14 + 5) + 7 = x + 40.
                    y1 = (yy1.ToString.Length - yy2.ToString.Length) * 7
                    x1 = xx + x + 5
                    zzz = 0
                    z2 = 0
                    z1 = 0
                    za2 = 0
                    nnn = 0

                    For i As Integer = 0 To yy1.Length - 1
                        If yy1.Substring(i, 1) = "√" Then
                            g.DrawString("√", fonttype1, Brushes.Black, CSng(x1), CSng(yy - 12))
                            z2 = x1 + 15 + 5
                            x1 = x1 + 15 + 2
                            zzz = 6
                            za2 = 2
                        ElseIf yy1.Substring(i, 1) = "Æ" Then
                            g.DrawString("+", fonttype1, Brushes.Black, CSng(x1), CSng(yy - 14))
                            g.DrawString("-", fonttype1, Brushes.Black, CSng(x1), CSng(yy - 4))
                            x1 = x1 + 14
                        ElseIf yy1.Substring(i, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, CSng(x1 + 4), CSng(yy - 12))

                            x1 = x1 + 10
                        Else
                            If yy1.Substring(i, 1) >= "a" And yy1.Substring(i, 1) <= "z" Then
                                g.DrawString(yy1.Substring(i, 1), fonttype3, Brushes.Black, CSng(x1), CSng(yy - 12 - 5 + 2))
                            Else
                                g.DrawString(yy1.Substring(i, 1), fonttype1, Brushes.Black, CSng(x1), CSng(yy - 12))
                            End If

                            x1 = x1 + 14

                        End If
                        If zzz = 6 Then
                            If yy1.Substring(i, 1) = "+" Or yy1.Substring(i, 1) = "-" Then
                                nnn = x1 + 5 - 14
                            End If
                        End If
                    Next
                    ' The root overline runs from just past the √ (z2) to the numerator's end
                    ' (z1), or stops at nnn, the start of the last + or - after the √. In "√3+1":
                    ' z2 = s+20, nnn = s+36 and z1 = s+64, so the line covers only the 3.
                    If zzz = 6 Then
                        z1 = x1 + 5
                        If z1 > nnn And nnn > 0 Then
                            g.DrawLine(pen1b, z2, yy - 11, nnn, yy - 11)

                        Else
                            g.DrawLine(pen1b, z2, yy - 11, z1, yy - 11)

                        End If
                    End If
                    For ii2 As Integer = 0 To yy2.Length - 1
                        If yy2.Substring(ii2, 1) >= "a" And yy2.Substring(ii2, 1) <= "z" Then
                            g.DrawString(yy2.Substring(ii2, 1), fonttype3, Brushes.Black, CSng(xx + x + 5 + y1 + za2 + 15 * ii2), CSng(23 + yy - 12 - 5 + 2))
                        ElseIf yy2.Substring(ii2, 1) = "^" Then
                            g.DrawString("2", fonttype2, Brushes.Black, CSng(xx + x + 5 + y1 + za2 + 15 * ii2), CSng(23 + yy - 12 + 2))
                        ElseIf yy2.Substring(ii2, 1) = "ß" Then
                            g.DrawString("√", fonttype1, Brushes.Black, CSng(xx + x + 5 + y1 + za2 + 15 * ii2), CSng(23 + yy - 8))
                            bb1 = True
                            g.DrawLine(pen1b, xx + x + 15 + y1 + za2 + 15 * (ii2 + 1), 25 + yy - 9, xx + x + 15 + y1 + za2 + 15 * (ii2 + 1) + 10, 25 + yy - 9)
                        ElseIf yy2.Substring(ii2, 1) = "á" Then
                            g.DrawString("√", fonttype1, Brushes.Black, CSng(xx + x + 5 + y1 + za2 + 15 * ii2), CSng(23 + yy - 8))
                            bb1 = True
                            g.DrawLine(pen1b, xx + x + 15 + y1 + za2 + 15 * (ii2 + 1), 25 + yy - 9, xx + x + 15 + y1 + za2 + 15 * (ii2 + 1) + 25, 25 + yy - 9)
                        Else
                            If bb1 = False Then
                                g.DrawString(yy2.Substring(ii2, 1), fonttype1, Brushes.Black, CSng(xx + x + 5 + y1 + za2 + 15 * ii2), CSng(23 + yy - 12))
                            Else
                                g.DrawString(yy2.Substring(ii2, 1), fonttype1, Brushes.Black, CSng(xx + x + 5 + y1 + za2 + 15 * ii2), CSng(23 + yy - 8))
                            End If
                        End If
                    Next

                    y2 = yy1.ToString.Length * 14 + 5
                    ' zzz adds 6 px to both the bar and the cursor advance when the numerator
                    ' holds a root.
                    g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + y2 + 7 + zzz, 25 + yy - 12)
                    x = x + y2 + 7 + 5 + zzz - 5

                    n = n + yy1.ToString.Length + 1
                End If
                ' Closes a preceding ¶ root with an overline from x2 to the new cursor position at
                ' the numerator's top. The flag then clears, so only this fraction is covered.
                If bb2 = True Then
                    g.DrawLine(pen1b, x2, yy - 12, x + xx, yy - 12)
                    bb2 = False
                End If
            Else
                ' Handles every other character, including padding spaces. One Shift_JIS byte
                ' counts as half-width (14 px, one unit) and two bytes as full-width (28 px, two
                ' units). ° takes two bytes in Shift_JIS but advances only 12 px, while still
                ' counting two units.
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, CSng(xx + x), CSng(yy))
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    x = x + 14
                    n = n + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        x = x + 12
                    Else
                        x = x + 28
                    End If
                    n = n + 2
                End If
            End If
            ' Wraps after the current character. If the next character is a period or comma, it is
            ' drawn at the end of this line and dropped from st, with one space appended to keep
            ' the length, so such punctuation never begins a row. With su = 35 the limit is n ≥ 70
            ' or x > 945.
            If n >= su * 2 Or x > 27 * su Then
                If Mid$(st, 2, 1) = "。" Or Mid$(st, 2, 1) = "，" Or Mid$(st, 2, 1) = "," Or Mid$(st, 2, 1) = "｡" Then
                    g.DrawString(Mid$(st, 2, 1), fonttype1, Brushes.Black, CSng(xx + x), CSng(yy))
                    st = st & " "
                    st = st.Remove(0, 1)

                End If

                y = x
                n = 0
                yy = yy + yoko2
                x = 0
            End If
            ' Consumes the current character; after a marker run, this removes the closing marker.
            st = st.Remove(0, 1)

        Next
        ' Only the scratch bitmap is disposed; g and img are form fields and live on.
        g01.Dispose()
        img01.Dispose()

    End Sub
#End Region
#Region "gyou23 改行指定"
    ''' <summary>
    ''' Same markup walk, widths and wrap rule as gyou2, but drawn on img3 through g3. Þ, Ý and ¶
    ''' are not treated as markers here, and the letter test uses "z" as its upper bound. Fraction
    ''' denominators only separate lowercase letters from other characters, with no ^, ß or á forms
    ''' and no 4 px lowering.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim n As Integer
        Dim gh As Integer
        Dim sp As String
        Dim sp2 As String
        Dim img01 As New Bitmap(50, 100)
        Dim g01 As Graphics = Graphics.FromImage(img01)
        Dim yoko2 As Integer
        Dim yy1 As String
        Dim yy2 As String
        Dim nnn As Integer
        Dim y1 As Integer
        Dim y2 As Integer
        Dim x1 As Integer
        Dim zzz As Integer
        Dim z1 As Integer
        Dim z2 As Integer
        Dim za2 As Integer
        Dim w1 As Integer
        Dim w2 As Integer

        yoko2 = 40
        yy = 12 + yy
        x = 0
        n = 0
        ' The pass count is fixed at entry, and the marker branches pad st so the per-pass Remove
        ' stays in range, as in gyou2.
        For ii As Integer = 1 To st.Length

            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                '半角英文字 

                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, CSng(xx + x), CSng(yy - 6 + 2))
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                n = n + 1

            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, CSng(xx + x + 3), CSng(yy))
                x = x + 12
                n = n + 1

            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, CSng(xx + x + 3), CSng(yy))
                x = x + 12
                n = n + 1

            ElseIf Strings.Left(st, 1) = "Í" Then
                '(左小カッコ
                g01.FillRectangle(Brushes.White, 0, 0, 50, 100)

                g01.DrawString("(", fonttype1, Brushes.Black, CSng(-7), CSng(0))

                g3.DrawImage(img01, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                n = n + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                '(右小カッコ)
                g01.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g01.DrawString(")", fonttype1, Brushes.Black, CSng(-4), CSng(0))
                g3.DrawImage(img01, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                n = n + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                '左括弧-
                g01.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g01.DrawString("{", fonttype1, Brushes.Black, CSng(-7), CSng(0))
                g3.DrawImage(img01, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                n = n + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                '右括弧-
                g01.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g01.DrawString("}", fonttype1, Brushes.Black, CSng(-4), CSng(0))
                g3.DrawImage(img01, xx + x + 3, yy - 12, 50, 200)

                x = x + 14 - 5 + 3
                n = n + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) & "   "
                gh = st.IndexOf("&")
                sp = Strings.Left(st, gh)
                sp2 = ""
                For ii2 As Integer = 1 To sp.Length + 2
                    sp2 = sp2 & " "
                Next
                st = st.Remove(0, gh) & sp2

                g3.DrawString("√", fonttype1, Brushes.Black, CSng(xx + x + 3), CSng(yy))
                g3.DrawString(sp, fonttype1, Brushes.Black, CSng(xx + x + 3 + 19), CSng(yy))
                x = x + sp.Length * 16 + 24
                n = n + sp.Length + 1
                g3.DrawLine(pen1b, xx + x - (sp.Length * 16), yy + 1, xx + x, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                gh = st.IndexOf("@")
                sp = Strings.Left(st, gh)
                sp2 = ""
                For j As Integer = 1 To sp.Length + 2
                    sp2 = sp2 & " "
                Next
                st = st.Remove(0, gh) & sp2
                g3.DrawString(sp, fonttype1, Brushes.Black, CSng(xx + x + 3), CSng(yy))
                x = x + sp.Length * 16
                n = n + sp.Length

            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                gh = st.IndexOf("¢")
                sp = Strings.Left(st, gh)
                sp2 = ""
                For j As Integer = 1 To sp.Length + 2
                    sp2 = sp2 & " "
                Next
                st = st.Remove(0, gh) & sp2
                g3.DrawString(sp, fonttype1, Brushes.Black, CSng(xx + x + 3), CSng(yy))
                x = x + sp.Length * 16
                n = n + sp.Length
                g3.DrawArc(pen1b, xx + x - sp.Length * 8 - 8, yy - 2, 24, 10, 185, 170)


            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, CSng(xx + x + 3), CSng(yy - 2))
                g3.DrawString("-", fonttype1, Brushes.Black, CSng(xx + x + 3), CSng(yy + 8))
                x = x + 17
                n = n + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, CSng(xx + x + 3), CSng(yy))
                x = x + 12
                n = n + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, CSng(xx + x + 3), CSng(yy - 12))
                x = x + 12
                n = n + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, CSng(xx + x + 3), CSng(yy - 12))
                x = x + 12
                n = n + 1

            ElseIf Strings.Left(st, 1) = "#" Then

                st = st.Remove(0, 1) & "  "
                gh = st.IndexOf("/")
                yy1 = Strings.Left(st, gh)
                st = st.Remove(0, gh + 1) & "                   " & "　  "

                gh = st.IndexOf("#")
                yy2 = Strings.Left(st, gh)
                st = st.Remove(0, gh) & "                    " & "　 "

                x = x + 2

                If yy1 = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, CSng(xx + x), CSng(yy))
                    x = x + 15
                    n = n + 1
                ElseIf yy2 = "1" Then
                    g3.DrawString(yy1, fonttype1, Brushes.Black, CSng(xx + x), CSng(yy))
                    x = x + yy1.Length * 15
                    n = n + yy1.ToString.Length

                ElseIf yy1.ToString.Length < yy2.ToString.Length Then
                    y1 = (yy2.ToString.Length - yy1.ToString.Length) * 7
                    x1 = xx + x + 5
                    zzz = 0
                    z2 = 0
                    z1 = 0
                    za2 = 0
                    nnn = 0
                    For i As Integer = 0 To yy1.Length - 1
                        If yy1.Substring(i, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, CSng(x1 + y1), CSng(yy - 12))
                            z2 = x1 + 15 + 5
                            x1 = x1 + 15 + 2
                            zzz = 6
                            za2 = 2
                            w1 = x1
                            w2 = yy1.Length - yy1.IndexOf("√")
                        ElseIf yy1.Substring(i, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, CSng(x1 + y1), CSng(yy - 14))
                            g3.DrawString("-", fonttype1, Brushes.Black, CSng(x1 + y1), CSng(yy - 4))
                            x1 = x1 + 14
                        ElseIf yy1.Substring(i, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, CSng(x1 + y1 + 4), CSng(yy - 12))
                            x1 = x1 + 10
                        Else
                            If yy1.Substring(i, 1) >= "a" And yy1.Substring(i, 1) <= "z" Then
                                g3.DrawString(yy1.Substring(i, 1), fonttype3, Brushes.Black, CSng(x1 + y1), CSng(yy - 12 - 5 + 2))
                            Else
                                g3.DrawString(yy1.Substring(i, 1), fonttype1, Brushes.Black, CSng(x1 + y1), CSng(yy - 12))
                            End If

                            x1 = x1 + 14

                        End If
                        If zzz = 6 Then
                            If yy1.Substring(i, 1) = "+" Or yy1.Substring(i, 1) = "-" Then
                                nnn = x1 + 5 - 14
                            End If
                        End If
                    Next
                    If yy1.IndexOf("√") >= 0 Then
                        g3.DrawLine(pen1b, w1 + y1, yy - 11, w1 + y1 + 15 * w2 - 7, yy - 11)
                    End If
                    For ii2 As Integer = 0 To yy2.Length - 1
                        If yy2.Substring(ii2, 1) >= "a" And yy2.Substring(ii2, 1) <= "z" Then
                            g3.DrawString(yy2.Substring(ii2, 1), fonttype3, Brushes.Black, CSng(xx + x + 5 + 15 * ii2), CSng(23 + yy - 12 - 5 + 2))
                        Else
                            g3.DrawString(yy2.Substring(ii2, 1), fonttype1, Brushes.Black, CSng(xx + x + 5 + 15 * ii2), CSng(23 + yy - 12))

                        End If
                    Next

                    y2 = yy2.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + y2 + 13, 25 + yy - 12)
                    x = x + y2 + 7 + 5

                    n = n + yy2.ToString.Length + 1

                Else
                    y1 = (yy1.ToString.Length - yy2.ToString.Length) * 7
                    x1 = xx + x + 5
                    zzz = 0
                    z2 = 0
                    z1 = 0
                    za2 = 0
                    nnn = 0

                    For i As Integer = 0 To yy1.Length - 1
                        If yy1.Substring(i, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, CSng(x1), CSng(yy - 12))
                            z2 = x1 + 15 + 5
                            x1 = x1 + 15 + 2
                            zzz = 6
                            za2 = 2
                        ElseIf yy1.Substring(i, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, CSng(x1), CSng(yy - 14))
                            g3.DrawString("-", fonttype1, Brushes.Black, CSng(x1), CSng(yy - 4))
                            x1 = x1 + 14
                        ElseIf yy1.Substring(i, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, CSng(x1 + 4), CSng(yy - 12))

                            x1 = x1 + 10
                        Else
                            If yy1.Substring(i, 1) >= "a" And yy1.Substring(i, 1) <= "z" Then
                                g3.DrawString(yy1.Substring(i, 1), fonttype3, Brushes.Black, CSng(x1), CSng(yy - 12 - 5 + 2))
                            Else
                                g3.DrawString(yy1.Substring(i, 1), fonttype1, Brushes.Black, CSng(x1), CSng(yy - 12))
                            End If

                            x1 = x1 + 14

                        End If
                        If zzz = 6 Then
                            If yy1.Substring(i, 1) = "+" Or yy1.Substring(i, 1) = "-" Then
                                nnn = x1 + 5 - 14
                            End If
                        End If
                    Next
                    If zzz = 6 Then
                        z1 = x1 + 5
                        If z1 > nnn And nnn > 0 Then
                            g3.DrawLine(pen1b, z2, yy - 11, nnn, yy - 11)

                        Else
                            g3.DrawLine(pen1b, z2, yy - 11, z1, yy - 11)

                        End If
                    End If
                    For ii2 As Integer = 0 To yy2.Length - 1
                        If yy2.Substring(ii2, 1) >= "a" And yy2.Substring(ii2, 1) <= "z" Then
                            g3.DrawString(yy2.Substring(ii2, 1), fonttype3, Brushes.Black, CSng(xx + x + 5 + y1 + za2 + 15 * ii2), CSng(23 + yy - 12 - 5 + 2))
                        Else
                            g3.DrawString(yy2.Substring(ii2, 1), fonttype1, Brushes.Black, CSng(xx + x + 5 + y1 + za2 + 15 * ii2), CSng(23 + yy - 12))
                        End If
                    Next

                    y2 = yy1.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + y2 + 7 + zzz, 25 + yy - 12)
                    x = x + y2 + 7 + 5 + zzz - 5

                    n = n + yy1.ToString.Length + 1
                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, CSng(xx + x), CSng(yy))
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    x = x + 14
                    n = n + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        x = x + 12
                    Else
                        x = x + 28
                    End If
                    n = n + 2
                End If
            End If
            If n >= su * 2 Or x > 27 * su Then
                If Mid$(st, 2, 1) = "。" Or Mid$(st, 2, 1) = "，" Or Mid$(st, 2, 1) = "," Or Mid$(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid$(st, 2, 1), fonttype1, Brushes.Black, CSng(xx + x), CSng(yy))
                    st = st & " "
                    st = st.Remove(0, 1)

                End If

                y = x
                n = 0
                yy = yy + yoko2
                x = 0
            End If
            st = st.Remove(0, 1)

        Next
        g01.Dispose()
        img01.Dispose()

    End Sub
#End Region
#Region "クリックボードに転送"

    ''' <summary>
    ''' Asks before copying. Passing True keeps the image on the clipboard after the application
    ''' exits. The copied bitmap is the same img drawn at load.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim btn As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
                                         "",
                                         MessageBoxButtons.YesNo,
                                         MessageBoxIcon.Information)
        If btn = DialogResult.Yes Then
            With PictureBox1
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If

    End Sub
#End Region
    ''' <summary>
    ''' Picks the fonts, copies data from Form41, then draws the page: white fill, heading, problems
    ''' in two columns, divider, and finally hands img to PictureBox1. Form41's arrays and monnum
    ''' must be filled before this form loads.
    ''' </summary>
    Private Sub Form42_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' RadioButton1 on Form41 selects the bold variants for all three font roles.
        If Form41.RadioButton1.Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb

        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc

        End If

        Dim sp As String
        Dim sp2 As String
        ' Copies indices 1 to 100; index 0 is left unset.
        For i As Integer = 1 To 100

            monkota(i) = Form41.monkota(i)
            monkotas(i) = Form41.monkotas(i)
            za(i) = Form41.za(i)
        Next

        For i As Integer = 1 To 100
            mondai(i) = Form41.mondai(i)
        Next

        ' A new Bitmap starts fully transparent, so the page is filled white before drawing,
        ' giving the display, the print and the clipboard copy a white ground.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        sp = "　次の計算をしなさい。"
        sp2 = ""
        monnum = Form41.monnum
        ' Heading prefix: monnum 1 to 8 gives a full-width digit and a period, while 0 and any
        ' other value leave it empty.
        Select Case monnum
            Case 1
                sp2 = "１."
            Case 2
                sp2 = "２."
            Case 3
                sp2 = "３."
            Case 4
                sp2 = "４."
            Case 5
                sp2 = "５."
            Case 6
                sp2 = "６."
            Case 7
                sp2 = "７."
            Case 8
                sp2 = "８."
        End Select


        ' Heading at the top left; with gyou2's 12 px shift, its text sits at y = 12.
        gyou2(0, 0, sp2 & sp, 30)


        Select Case monnum
            Case 0

                ' monnum 0 lays out 70 problems, 35 per column at a 51 px pitch, starting at y =
                ' 71. Labels (1) to (9) start at x = 50 and two-digit ones at 36, one half-width
                ' character (14 px) earlier, so the problem text after the label lines up. The
                ' right column starts at x = 686 because all its labels have two digits; problem
                ' 36 shares row y = 71 with problem 1.
                For i As Integer = 1 To 70
                    If i <= 35 Then
                        If i > 9 Then
                            gyou2(36, 51 * i + 20, "(" & i.ToString & ") " & mondai(i), 25)
                        Else
                            gyou2(50, 51 * i + 20, "(" & i.ToString & ") " & mondai(i), 25)
                        End If
                    Else
                        gyou2(686, 51 * (i - 35) + 20, "(" & i.ToString & ") " & mondai(i), 25)
                    End If
                Next

            Case 1, 2, 3, 4, 5, 6, 7, 8
                ' monnum 1 to 8 lays out 30 problems, 15 per column at a 121 px pitch from y = 81
                ' to y = 1775. With su = 35, a row holds up to 70 units, and each problem has
                ' three 40 px rows before the next one starts.
                For i As Integer = 1 To 30
                    If i <= 15 Then
                        If i > 9 Then
                            gyou2(36, 121 * i - 40, "(" & i.ToString & ") " & mondai(i), 35)
                        Else
                            gyou2(50, 121 * i - 40, "(" & i.ToString & ") " & mondai(i), 35)
                        End If
                    Else
                        gyou2(686, 121 * (i - 15) - 40, "(" & i.ToString & ") " & mondai(i), 35)
                    End If
                Next
        End Select

        ' Drawn after all the problems, so the opaque bracket blocks that gyou2 pastes cannot
        ' cover it.
        g.DrawLine(pen1b, 650, 50, 650, 1910)
        ' PictureBox1 shows img itself, so printing and the clipboard copy read this same bitmap.
        PictureBox1.Image = img
    End Sub
End Class
