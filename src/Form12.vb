' Renders a sheet of calculation problems into an off-screen bitmap, shows it in PictureBox1, and
' lets the user print it or copy it to the clipboard. On load the form chooses its three drawing
' fonts from Form11's bold option and copies the problem strings and set number out of Form11. It
' then writes a heading and hands each numbered problem to gyou2 at a computed row and column.
' gyou2 reads a string one character at a time and treats certain characters as layout markers for
' italic letters, small digits, tall brackets, radicals, arcs and stacked fractions, wrapping by
' both a unit count and a pixel width. gyou23 applies the same scheme to a smaller bitmap with
' fewer markers. Fonts, pens and bitmaps are form fields shared by all of these methods, so the
' fonts must be assigned before any drawing call.
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Public Class Form12

    ''' <summary>
    ''' Counts bytes under Shift_JIS, so a half-width character gives 1 and a full-width Japanese
    ''' character gives 2. The drawing loops compare this with the string length to choose between a
    ''' 14 px and a 28 px advance.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length;
    ''' for "abcde" and 2 it gives "de". iLength must not be negative, because that passes the test
    ''' and asks Substring to start past the end.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return (stTarget.Substring(stTarget.Length - iLength))
        Else
            Return (stTarget)
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length;
    ''' for "abcde" and 2 it gives "ab". A negative iLength passes the test and makes Substring
    ''' throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return (stTarget.Substring(0, iLength))
        Else
            Return (stTarget)
        End If
    End Function
    ''' <summary>
    ''' Builds a one-page print job for the displayed sheet. The print dialog and then the page
    ''' setup dialog must both return OK before Print runs, and cancelling either one discards the
    ''' job.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pd As PrintDocument = New PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        Dim pdiag As PrintDialog = New PrintDialog()
        pdiag.Document = pd
        Dim psdiag As PageSetupDialog = New PageSetupDialog()
        psdiag.Document = pd
        ' Margins are in hundredths of an inch, so 150 means 1.5 inches on each side. They are set
        ' before the page setup dialog opens, so it starts from these values, and the user can
        ' still change them there.
        psdiag.PageSettings.Margins.Top = 150
        psdiag.PageSettings.Margins.Bottom = 150
        psdiag.PageSettings.Margins.Right = 150
        psdiag.PageSettings.Margins.Left = 150
        If pdiag.ShowDialog() = DialogResult.OK Then
            If psdiag.ShowDialog() = DialogResult.OK Then
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stretches the whole PictureBox1 image into the margin rectangle. The 1300 by 1935 sheet is
    ''' therefore scaled to fill the printable area, and its aspect ratio is not kept.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, ByVal e As PrintPageEventArgs)
        Dim M As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(Me.PictureBox1.Image, M)
        ' The entire image is drawn onto this single page, so no further page is requested.
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Draws st onto the sheet through g, starting at (xx, yy). su sets the wrap limit: a line
    ''' breaks once the unit count reaches 2*su or the pixel advance passes 27*su. len1 is the pixel
    ''' offset within the current line and syou the units used so far, where half-width characters
    ''' count 1 and full-width ones 2. Marker characters select special drawing, and every branch
    ''' advances len1 and syou by the width it used.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)  '通常文字
        Dim xxx As Integer = 0
        Dim m1 As Integer
        Dim m2 As Integer
        ' Line pitch: each wrap moves yy down 40 px and keeps xx, so continuation lines start at
        ' the same left edge.
        Dim tate_sp As Integer = 40
        ' pg13 and pg14 are per-character widths for fraction bars. pg12 moves the whole string
        ' down 12 px, which leaves room for numerators and radical bars drawn up to 12 px above
        ' yy.
        Const pg12 As Integer = 12
        Const pg13 As Integer = 13
        Const pg14 As Integer = 14
        Dim ccc As Integer
        ' Scratch image for tall glyphs. A bracket or radical is drawn into this 50 by 100 image
        ' and then stretched onto the sheet, so the glyph roughly doubles in height and can span a
        ' stacked fraction.
        Dim img33 As Bitmap = New Bitmap(50, 100)
        Dim g33 As Graphics = Graphics.FromImage(img33)
        yy = pg12 + yy
        Dim len1 As Integer = 0
        Dim syou As Integer = 0
        Dim st2 As String
        Dim bunsi As String
        Dim bunbo As String
        ' tateh is switched by the Þ and Ý markers and also set by the ß and á denominator
        ' radicals. While it is true, plain denominator characters are drawn 4 px lower (yy-8
        ' instead of yy-12). Nothing inside a fraction clears it, so it stays set for the rest of
        ' the call unless a Ý follows.
        Dim tateh As Boolean = False
        Dim j1 As Integer = 0
        Dim m3 As Integer = 0
        ' tate and ccc carry a pending radical from the ¶ marker to the next fraction. ccc is the
        ' x where that radical's bar starts, and the bar is drawn only once the fraction's width
        ' is known.
        Dim tate As Boolean = False
        Dim plas As Integer
        Dim pp As Integer
        Dim flg As Integer = 0
        Dim F5 As Integer
        Dim t As Integer
        Dim d As Integer
        Dim ip As Integer

        ' The upper bound is read once, so the loop runs the original length of st times. Each
        ' pass handles the first character of st and removes it at the end. Branches that consume
        ' a whole run in one pass append spaces, so later passes still have characters to read and
        ' remove, and those trailing spaces are drawn as blanks.
        For j = 1 To st.Length
            ' Þ and Ý draw nothing and take no width; they only switch tateh.
            If Microsoft.VisualBasic.Left(st, 1) = "Þ" Then '縦描き開始
                tateh = True
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ý" Then '縦描き停止
                tateh = False
            ElseIf Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, j) < "{" Then 'アルファベット
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype3, Brushes.Black, xx + len1, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    len1 = len1 + 22
                Else
                    len1 = len1 + 15
                End If
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + len1 + 3, yy)
                len1 = len1 + 12
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + len1 + 3, yy)
                len1 = len1 + 12
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then '(
                g33.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g33.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img33, xx + len1 + 5, yy - 12, 50, 200)
                len1 = len1 + 11
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then ')
                g33.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g33.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img33, xx + len1 + 3, yy - 12, 50, 200)
                len1 = len1 + 14 - 5 + 3
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then '{
                g33.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g33.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(img33, xx + len1 + 5, yy - 12, 50, 200)
                len1 = len1 + 11
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then '}
                g33.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g33.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(img33, xx + len1 + 3, yy - 12, 50, 200)
                len1 = len1 + 14 - 5 + 3
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                j1 = st.IndexOf("&")
                st2 = Microsoft.VisualBasic.Left(st, j1) '一致文字の手前までを抽出
                Dim sp As String = ""
                ' sp holds st2.Length + 2 spaces. Together with the 3 appended above, this exceeds
                ' the j1 + 2 characters consumed in this pass.
                For k = 1 To st2.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, j1) + sp
                g.DrawString("√", fonttype1, Brushes.Black, xx + len1 + 3, yy)
                g.DrawString(st2, fonttype1, Brushes.Black, xx + len1 + 3 + 19, yy)
                len1 = len1 + st2.Length * 16 + 24
                syou = syou + st2.Length + 1
                g.DrawLine(pen1b, xx + len1 - st2.Length * 16, yy + 1, xx + len1, yy + 1)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                j1 = st.IndexOf("@")
                st2 = Microsoft.VisualBasic.Left(st, j1) '一致文字の手前までを抽出
                Dim sp As String = ""
                For k = 1 To st2.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, j1) + sp
                g.DrawString(st2, fonttype1, Brushes.Black, xx + len1 + 3, yy)
                len1 = len1 + st2.Length * 16
                syou = syou + st2.Length
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                j1 = st.IndexOf("¢")
                st2 = Microsoft.VisualBasic.Left(st, j1) '一致文字の手前までを抽出
                Dim sp As String = ""
                For k = 1 To st2.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, j1) + sp
                g.DrawString(st2, fonttype1, Brushes.Black, xx + len1 + 3, yy)
                len1 = len1 + st2.Length * 16
                syou = syou + st2.Length
                g.DrawArc(pen1b, xx + len1 - st2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then '±
                g.DrawString("+", fonttype1, Brushes.Black, xx + len1 + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + len1 + 3, yy + 8)
                len1 = len1 + 17
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + len1 + 3, yy)
                len1 = len1 + 12
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + len1 + 3, yy - 12)
                len1 = len1 + 12
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + len1 + 3, yy - 12)
                len1 = len1 + 12
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¶" Then
                g33.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g33.DrawString("√", fonttype1, Brushes.Black, -7, 0) 'ルート記号を下線なしに変更
                g.DrawImage(img33, xx + len1 + 5, yy - 12, 50, 180) 'ルート記号を下線なしに変更
                g.FillRectangle(Brushes.White, xx + len1 + 17, yy - 12, 8, 12)
                len1 = len1 + 13
                syou = syou + 1
                tate = True
                ccc = xx + len1 + 3
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                j1 = st.IndexOf("/")
                bunsi = Microsoft.VisualBasic.Left(st, j1) '分子
                ' The padding here includes one full-width space. If a later pass draws it, it
                ' counts two units and advances 28 px.
                st = st.Remove(0, j1 + 1) + "                   　  " '除去
                j1 = st.IndexOf("#")
                bunbo = Microsoft.VisualBasic.Left(st, j1) '分母
                st = st.Remove(0, j1) + "                    　 " '除去
                len1 = len1 + 2
                ' A numerator of exactly "0" prints only 0, and a denominator of exactly "1"
                ' prints the numerator inline; neither case draws a bar.
                If bunsi = "0" Then '分子が0
                    g.DrawString("0", fonttype1, Brushes.Black, xx + len1, yy)
                    len1 = len1 + 15
                    syou = syou + 1
                Else
                    If bunbo = "1" Then
                        g.DrawString(bunsi, fonttype1, Brushes.Black, xx + len1, yy)
                        len1 = len1 + bunsi.Length * 15
                        syou = syou + bunsi.ToString.Length
                    ElseIf bunsi.ToString.Length < bunbo.ToString.Length Then
                        plas = (bunbo.ToString.Length - bunsi.ToString.Length) * 7
                        m1 = xx + len1 + 5
                        m2 = 0
                        m3 = 0
                        F5 = 0
                        pp = 0
                        flg = 0
                        ' Numerator characters are drawn 12 px above yy. m1 advances 14 px per
                        ' character, 10 after ^ and 17 after √.
                        For k = 0 To bunsi.Length - 1
                            ' At a √, t records where the radicand starts and d counts the
                            ' characters from the first √ to the end of the numerator. The bar
                            ' after the loop spans 15*d-7 px from t, so for "√3" d is 2 and the
                            ' bar is 23 px long.
                            If bunsi.Substring(k, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, m1 + plas, yy - 12)
                                m3 = m1 + 15 + 5
                                m1 = m1 + 15 + 2
                                m2 = 6
                                pp = 2
                                t = m1
                                d = bunsi.Length - bunsi.IndexOf("√")
                            ElseIf bunsi.Substring(k, 1) = "Æ" Then '±
                                g.DrawString("+", fonttype1, Brushes.Black, m1 + plas, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, m1 + plas, yy - 4)
                                m1 = m1 + 14
                            ElseIf bunsi.Substring(k, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, m1 + plas + 4, yy - 12)
                                m1 = m1 + 10
                            Else
                                If bunsi.Substring(k, 1) >= "a" And bunsi.Substring(k, 1) <= "z" Then 'アルファベット
                                    g.DrawString(bunsi.Substring(k, 1), fonttype3, Brushes.Black, m1 + plas, yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(bunsi.Substring(k, 1), fonttype1, Brushes.Black, m1 + plas, yy - 12)
                                End If
                                m1 = m1 + 14
                            End If
                            ' Inside a root (m2 = 6), a + or - stores in flg a point 5 px past
                            ' where the sign began. Only the longer-numerator branch below reads
                            ' flg.
                            If m2 = 6 Then
                                If bunsi.Substring(k, 1) = "+" Then
                                    flg = m1 + 5 - 14
                                ElseIf bunsi.Substring(k, 1) = "-" Then
                                    flg = m1 + 5 - 14
                                End If
                            End If
                        Next
                        ' The overline is drawn only when the numerator holds a "√".
                        If 0 <= bunsi.IndexOf("√") Then
                            g.DrawLine(pen1b, t + plas, yy - 11, t + plas + 15 * d - 7, yy - 11)
                        End If
                        ' Denominator characters sit 11 px below yy (23 - 12) at 15 px steps from
                        ' the fraction's left edge. They are not shifted, because the denominator
                        ' is the wider part here.
                        For k = 0 To bunbo.Length - 1
                            If bunbo.Substring(k, 1) >= "a" And bunbo.Substring(k, 1) <= "z" Then 'アルファベット
                                g.DrawString(bunbo.Substring(k, 1), fonttype3, Brushes.Black, xx + len1 + 5 + 15 * k, 23 + yy - 12 - 5 + 2)
                            ElseIf bunbo.Substring(k, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + len1 + 5 + 15 * k, 23 + yy - 12 + 2)
                            ElseIf bunbo.Substring(k, 1) = "ß" Then 'ルート記号を下線に変更
                                g.DrawString("√", fonttype1, Brushes.Black, xx + len1 + 5 + 15 * k, 23 + yy - 8)
                                tateh = True
                                g.DrawLine(pen1b, xx + len1 + 15 + 15 * (k + 1), 25 + yy - 9, xx + len1 + 15 + 15 * (k + 1) + 10, 25 + yy - 9)
                            ElseIf bunbo.Substring(k, 1) = "á" Then '√の先端に下線
                                g.DrawString("√", fonttype1, Brushes.Black, xx + len1 + 5 + 15 * k, 23 + yy - 8)
                                tateh = True
                                g.DrawLine(pen1b, xx + len1 + 15 + 15 * (k + 1), 25 + yy - 9, xx + len1 + 15 + 15 * (k + 1) + 25, 25 + yy - 9)
                            Else
                                If tateh = False Then
                                    g.DrawString(bunbo.Substring(k, 1), fonttype1, Brushes.Black, xx + len1 + 5 + 15 * k, 23 + yy - 12)
                                    g.DrawString(bunbo.Substring(k, 1), fonttype1, Brushes.Black, xx + len1 + 5 + 15 * k, 23 + yy - 12)
                                Else
                                    g.DrawString(bunbo.Substring(k, 1), fonttype1, Brushes.Black, xx + len1 + 5 + 15 * k, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' Here the bar width follows the denominator: ip is 13 px per character
                        ' plus 5, and the bar runs 13 px below yy from 5 px in to ip+13. For "12",
                        ' ip is 31, the bar runs from 5 to 44, and len1 grows by 43.
                        ip = bunbo.ToString.Length * pg13 + 5
                        g.DrawLine(pen1b, xx + len1 + 5, 25 + yy - 12, xx + len1 + ip + pg13, 25 + yy - 12)
                        len1 = len1 + ip + 7 + 5
                        syou = syou + bunbo.ToString.Length + 1
                    Else
                        ' Numerator at least as long as the denominator: the numerator starts at
                        ' the left edge, and the denominator moves right by plas, plus pp = 2 more
                        ' when the numerator contains a root.
                        plas = (bunsi.ToString.Length - bunbo.ToString.Length) * 7
                        m1 = xx + len1 + 5
                        m2 = 0
                        m3 = 0
                        F5 = 0
                        pp = 0
                        flg = 0
                        For k = 0 To bunsi.Length - 1
                            If bunsi.Substring(k, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, m1, yy - 12)
                                m3 = m1 + 15 + 5
                                m1 = m1 + 15 + 2
                                m2 = 6
                                pp = 2
                            ElseIf bunsi.Substring(k, 1) = "Æ" Then '±
                                g.DrawString("+", fonttype1, Brushes.Black, m1, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, m1, yy - 4)
                                m1 = m1 + 14
                            ElseIf bunsi.Substring(k, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, m1 + 4, yy - 12)
                                m1 = m1 + 10
                            Else
                                If bunsi.Substring(k, 1) >= "a" And bunsi.Substring(k, 1) <= "z" Then 'アルファベット
                                    g.DrawString(bunsi.Substring(k, 1), fonttype3, Brushes.Black, m1, yy - 12 - 5 + 2)
                                Else
                                    g.DrawString(bunsi.Substring(k, 1), fonttype1, Brushes.Black, m1, yy - 12)
                                End If
                                m1 = m1 + 14
                            End If
                            If m2 = 6 Then
                                If bunsi.Substring(k, 1) = "+" Then
                                    flg = m1 + 5 - 14
                                ElseIf bunsi.Substring(k, 1) = "-" Then
                                    flg = m1 + 5 - 14
                                End If
                            End If
                        Next
                        ' The root bar starts at m3, 3 px past the √'s advance. It ends at flg
                        ' when a sign follows inside the root, otherwise 5 px past the numerator's
                        ' end. Example: for "√3+1" from base b, m3 is b+20. The 3 takes m1 to
                        ' b+31, the + takes it to b+45 and sets flg to b+36, and the 1 takes it to
                        ' b+59. F5 is then b+64, so the bar stops at b+36 and covers only the 3.
                        If m2 = 6 Then
                            F5 = m1 + 5
                            If F5 > flg And flg > 0 Then
                                g.DrawLine(pen1b, m3, yy - 11, flg, yy - 11)
                            Else
                                g.DrawLine(pen1b, m3, yy - 11, F5, yy - 11)
                            End If
                        End If
                        For k = 0 To bunbo.Length - 1
                            If bunbo.Substring(k, 1) >= "a" And bunbo.Substring(k, 1) <= "z" Then 'アルファベット
                                g.DrawString(bunbo.Substring(k, 1), fonttype3, Brushes.Black, xx + len1 + 5 + plas + pp + 15 * k, 23 + yy - 12 - 5 + 2)
                            ElseIf bunbo.Substring(k, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + len1 + 5 + plas + pp + 15 * k, 23 + yy - 12 + 2)
                            ElseIf bunbo.Substring(k, 1) = "ß" Then 'ルート記号を下線に変更
                                g.DrawString("√", fonttype1, Brushes.Black, xx + len1 + 5 + plas + pp + 15 * k, 23 + yy - 8)
                                tateh = True
                                g.DrawLine(pen1b, xx + len1 + 15 + plas + pp + 15 * (k + 1), 25 + yy - 9, xx + len1 + 15 + plas + pp + 15 * (k + 1) + 10, 25 + yy - 9)
                            ElseIf bunbo.Substring(k, 1) = "á" Then '√の先端に下線
                                g.DrawString("√", fonttype1, Brushes.Black, xx + len1 + 5 + plas + pp + 15 * k, 23 + yy - 8)
                                tateh = True
                                g.DrawLine(pen1b, xx + len1 + 15 + plas + pp + 15 * (k + 1), 25 + yy - 9, xx + len1 + 15 + plas + pp + 15 * (k + 1) + 25, 25 + yy - 9)
                            Else
                                If tateh = False Then
                                    g.DrawString(bunbo.Substring(k, 1), fonttype1, Brushes.Black, xx + len1 + 5 + plas + pp + 15 * k, 23 + yy - 12)
                                Else
                                    g.DrawString(bunbo.Substring(k, 1), fonttype1, Brushes.Black, xx + len1 + 5 + plas + pp + 15 * k, 23 + yy - 8)
                                End If
                            End If
                        Next
                        ' Here the bar width follows the numerator: ip is 14 px per character plus
                        ' 5, and m2 adds 6 when a root is present. For "23" over "5", ip is 33,
                        ' the bar ends 40 px in, and len1 grows by ip + 7 + m2 = 40.
                        ip = bunsi.ToString.Length * pg14 + 5
                        g.DrawLine(pen1b, xx + len1 + 5, 25 + yy - 12, xx + len1 + ip + 7 + m2, 25 + yy - 12)
                        len1 = len1 + ip + 7 + 5 + m2 - 5
                        syou = syou + bunsi.ToString.Length + 1
                    End If
                End If
                ' A ¶ radical earlier in the string gets its bar here. The bar runs 12 px above yy
                ' from ccc to the end of this fraction, and then the pending flag is cleared.
                If tate = True Then
                    g.DrawLine(pen1b, ccc, yy - 12, len1 + xx, yy - 12)
                    tate = False
                End If
            Else
                ' Any other character is drawn as plain text. When its Shift_JIS byte count equals
                ' its length it is half-width and takes 14 px and one unit; otherwise it takes 28
                ' px and two units.
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype1, Brushes.Black, xx + len1, yy)
                If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then '半角なら
                    len1 = len1 + 14
                    syou = syou + 1
                Else
                    ' A ° that reaches this branch still counts two units but advances only 12 px.
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        len1 = len1 + 12
                    Else
                        len1 = len1 + 28
                    End If
                    syou = syou + 2
                End If
            End If
            ' Wrap test: with su = 35 a line breaks at 70 units or past 945 px. If the next
            ' character is a comma or full stop (Japanese or ASCII), it is drawn at the end of
            ' this line rather than starting the next one. Appending a space and removing the
            ' current character here means the Remove after the If drops the punctuation, while
            ' the length stays balanced.
            If syou >= su * 2 Or len1 > 27 * su Then
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fonttype1, Brushes.Black, xx + len1, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                ' A wrap resets the offset and the unit count and moves down one line pitch.
                xxx = len1
                syou = 0
                yy = yy + tate_sp
                len1 = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' The scratch image and its Graphics are created on each call and released here.
        g33.Dispose()
        img33.Dispose()
    End Sub
    ''' <summary>
    ''' Uses the same layout scheme as gyou2 but draws into g3, the 300 by 600 img3. There are no
    ''' branches for Þ, Ý or ¶, so those characters fall to the plain-text branch and are drawn as
    ''' text. No radical bar follows a fraction. Denominators treat only a to z specially, so ^, ß
    ''' and á there are drawn literally. Widths, padding and wrapping (2*su units, 27*su px, 40 px
    ''' pitch) match gyou2.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)  '通常文字
        Dim xxx As Integer = 0
        Dim m1 As Integer
        Dim m2 As Integer
        Dim m3 As Integer = 0
        Dim tate_sp As Integer = 40
        Const pg12 As Integer = 12
        Const pg13 As Integer = 13
        Const pg14 As Integer = 14
        Dim img33 As Bitmap = New Bitmap(50, 100)
        Dim g33 As Graphics = Graphics.FromImage(img33)
        Dim t As Integer
        Dim d As Integer
        yy = pg12 + yy
        Dim len1 As Integer = 0
        Dim syou As Integer = 0
        Dim j1 As Integer = 0
        Dim st2 As String
        Dim bunsi As String
        Dim bunbo As String
        Dim plas As Integer
        Dim pp As Integer
        Dim flg As Integer = 0
        Dim F5 As Integer
        Dim ip As Integer
        For j = 1 To st.Length
            ' Unlike gyou2, this test accepts only characters from a to z.
            If Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z" Then 'アルファベット
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype3, Brushes.Black, xx + len1, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    len1 = len1 + 22
                Else
                    len1 = len1 + 15
                End If
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + len1 + 3, yy)
                len1 = len1 + 12
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + len1 + 3, yy)
                len1 = len1 + 12
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Í" Then '(
                g33.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g33.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img33, xx + len1 + 5, yy - 12, 50, 200)
                len1 = len1 + 11
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ì" Then ')
                g33.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g33.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img33, xx + len1 + 3, yy - 12, 50, 200)
                len1 = len1 + 14 - 5 + 3
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ú" Then '{
                g33.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g33.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(img33, xx + len1 + 5, yy - 12, 50, 200)
                len1 = len1 + 11
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ù" Then '}
                g33.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g33.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(img33, xx + len1 + 3, yy - 12, 50, 200)
                len1 = len1 + 14 - 5 + 3
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                j1 = st.IndexOf("&")
                st2 = Microsoft.VisualBasic.Left(st, j1) '一致文字の手前までを抽出
                Dim sp As String = ""
                For k = 1 To st2.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, j1) + sp
                g3.DrawString("√", fonttype1, Brushes.Black, xx + len1 + 3, yy)
                g3.DrawString(st2, fonttype1, Brushes.Black, xx + len1 + 3 + 19, yy)
                len1 = len1 + st2.Length * 16 + 24
                syou = syou + st2.Length + 1
                g3.DrawLine(pen1b, xx + len1 - st2.Length * 16, yy + 1, xx + len1, yy + 1)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                j1 = st.IndexOf("@")
                st2 = Microsoft.VisualBasic.Left(st, j1) '一致文字の手前までを抽出
                Dim sp As String = ""
                For k = 1 To st2.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, j1) + sp
                g3.DrawString(st2, fonttype1, Brushes.Black, xx + len1 + 3, yy)
                len1 = len1 + st2.Length * 16
                syou = syou + st2.Length
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) + "   "
                j1 = st.IndexOf("¢")
                st2 = Microsoft.VisualBasic.Left(st, j1) '一致文字の手前までを抽出
                Dim sp As String = ""
                For k = 1 To st2.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, j1) + sp
                g3.DrawString(st2, fonttype1, Brushes.Black, xx + len1 + 3, yy)
                len1 = len1 + st2.Length * 16
                syou = syou + st2.Length
                g3.DrawArc(pen1b, xx + len1 - st2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then '±
                g3.DrawString("+", fonttype1, Brushes.Black, xx + len1 + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + len1 + 3, yy + 8)
                len1 = len1 + 17
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + len1 + 3, yy)
                len1 = len1 + 12
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + len1 + 3, yy - 12)
                len1 = len1 + 12
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + len1 + 3, yy - 12)
                len1 = len1 + 12
                syou = syou + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                j1 = st.IndexOf("/")
                bunsi = Microsoft.VisualBasic.Left(st, j1) '一致文字の手前までを抽出
                st = st.Remove(0, j1 + 1) + "                   　  " '不要な文字を除去
                j1 = st.IndexOf("#")
                bunbo = Microsoft.VisualBasic.Left(st, j1) '一致文字の手前までを抽出
                st = st.Remove(0, j1) + "                    　 " '不要な文字を除去
                len1 = len1 + 2
                If bunsi = "0" Then '分子が0
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + len1, yy)
                    len1 = len1 + 15
                    syou = syou + 1
                Else
                    If bunbo = "1" Then
                        g3.DrawString(bunsi, fonttype1, Brushes.Black, xx + len1, yy)
                        len1 = len1 + bunsi.Length * 15
                        syou = syou + bunsi.ToString.Length
                    ElseIf bunsi.ToString.Length < bunbo.ToString.Length Then
                        plas = (bunbo.ToString.Length - bunsi.ToString.Length) * 7
                        m1 = xx + len1 + 5
                        m2 = 0
                        m3 = 0
                        F5 = 0
                        pp = 0
                        flg = 0
                        For k = 0 To bunsi.Length - 1
                            If bunsi.Substring(k, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, m1 + plas, yy - 12)
                                m3 = m1 + 15 + 5
                                m1 = m1 + 15 + 2
                                m2 = 6
                                pp = 2
                                t = m1
                                d = bunsi.Length - bunsi.IndexOf("√")
                            ElseIf bunsi.Substring(k, 1) = "Æ" Then '±
                                g3.DrawString("+", fonttype1, Brushes.Black, m1 + plas, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, m1 + plas, yy - 4)
                                m1 = m1 + 14
                            ElseIf bunsi.Substring(k, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, m1 + plas + 4, yy - 12)
                                m1 = m1 + 10
                            Else
                                If bunsi.Substring(k, 1) >= "a" And bunsi.Substring(k, 1) <= "z" Then 'アルファベット
                                    g3.DrawString(bunsi.Substring(k, 1), fonttype3, Brushes.Black, m1 + plas, yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(bunsi.Substring(k, 1), fonttype1, Brushes.Black, m1 + plas, yy - 12)
                                End If
                                m1 = m1 + 14
                            End If
                            If m2 = 6 Then
                                If bunsi.Substring(k, 1) = "+" Then
                                    flg = m1 + 5 - 14
                                ElseIf bunsi.Substring(k, 1) = "-" Then
                                    flg = m1 + 5 - 14
                                End If
                            End If
                        Next
                        ' The root bar over the numerator uses t and d exactly as in gyou2, so for
                        ' "√3" it is 23 px long.
                        If 0 <= bunsi.IndexOf("√") Then
                            g3.DrawLine(pen1b, t + plas, yy - 11, t + plas + 15 * d - 7, yy - 11)
                        End If
                        ' Only letters a to z use the italic font here. Everything else is drawn
                        ' in fonttype1 11 px below yy at 15 px steps.
                        For k = 0 To bunbo.Length - 1
                            If bunbo.Substring(k, 1) >= "a" And bunbo.Substring(k, 1) <= "z" Then 'アルファベット
                                g3.DrawString(bunbo.Substring(k, 1), fonttype3, Brushes.Black, xx + len1 + 5 + 15 * k, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(bunbo.Substring(k, 1), fonttype1, Brushes.Black, xx + len1 + 5 + 15 * k, 23 + yy - 12)
                            End If
                        Next
                        ' The bar and the advance follow the denominator length, as in gyou2: for
                        ' "12", len1 grows by 43.
                        ip = bunbo.ToString.Length * pg13 + 5
                        g3.DrawLine(pen1b, xx + len1 + 5, 25 + yy - 12, xx + len1 + ip + pg13, 25 + yy - 12)
                        len1 = len1 + ip + 7 + 5
                        syou = syou + bunbo.ToString.Length + 1
                    Else
                        plas = (bunsi.ToString.Length - bunbo.ToString.Length) * 7
                        m1 = xx + len1 + 5
                        m2 = 0
                        m3 = 0
                        F5 = 0
                        pp = 0
                        flg = 0
                        For k = 0 To bunsi.Length - 1
                            If bunsi.Substring(k, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, m1, yy - 12)
                                m3 = m1 + 15 + 5
                                m1 = m1 + 15 + 2
                                m2 = 6
                                pp = 2
                            ElseIf bunsi.Substring(k, 1) = "Æ" Then '±
                                g3.DrawString("+", fonttype1, Brushes.Black, m1, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, m1, yy - 4)
                                m1 = m1 + 14
                            ElseIf bunsi.Substring(k, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, m1 + 4, yy - 12)
                                m1 = m1 + 10
                            Else
                                If bunsi.Substring(k, 1) >= "a" And bunsi.Substring(k, 1) <= "z" Then 'アルファベット
                                    g3.DrawString(bunsi.Substring(k, 1), fonttype3, Brushes.Black, m1, yy - 12 - 5 + 2)
                                Else
                                    g3.DrawString(bunsi.Substring(k, 1), fonttype1, Brushes.Black, m1, yy - 12)
                                End If
                                m1 = m1 + 14
                            End If
                            If m2 = 6 Then
                                If bunsi.Substring(k, 1) = "+" Then
                                    flg = m1 + 5 - 14
                                ElseIf bunsi.Substring(k, 1) = "-" Then
                                    flg = m1 + 5 - 14
                                End If
                            End If
                        Next
                        If m2 = 6 Then
                            F5 = m1 + 5
                            If F5 > flg And flg > 0 Then
                                g3.DrawLine(pen1b, m3, yy - 11, flg, yy - 11)
                            Else
                                g3.DrawLine(pen1b, m3, yy - 11, F5, yy - 11)
                            End If
                        End If
                        ' In the longer-numerator case the denominator moves right by plas plus
                        ' pp, but no character raises or lowers it.
                        For k = 0 To bunbo.Length - 1
                            If bunbo.Substring(k, 1) >= "a" And bunbo.Substring(k, 1) <= "z" Then 'アルファベット
                                g3.DrawString(bunbo.Substring(k, 1), fonttype3, Brushes.Black, xx + len1 + 5 + plas + pp + 15 * k, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(bunbo.Substring(k, 1), fonttype1, Brushes.Black, xx + len1 + 5 + plas + pp + 15 * k, 23 + yy - 12)
                            End If
                        Next
                        ip = bunsi.ToString.Length * pg14 + 5
                        g3.DrawLine(pen1b, xx + len1 + 5, 25 + yy - 12, xx + len1 + ip + 7 + m2, 25 + yy - 12)
                        len1 = len1 + ip + 7 + 5 + m2 - 5
                        syou = syou + bunsi.ToString.Length + 1
                    End If
                End If
            Else
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype1, Brushes.Black, xx + len1, yy)
                If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then '半角なら
                    len1 = len1 + 14
                    syou = syou + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                        len1 = len1 + 12
                    Else
                        len1 = len1 + 28
                    End If
                    syou = syou + 2
                End If
            End If
            ' The wrap and the moving of trailing punctuation work as in gyou2; with su = 25 a
            ' line breaks at 50 units or past 675 px.
            If syou >= su * 2 Or len1 > 27 * su Then
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fonttype1, Brushes.Black, xx + len1, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                xxx = len1
                syou = 0
                yy = yy + tate_sp
                len1 = 0
            End If
            st = st.Remove(0, 1)
        Next
        g33.Dispose()
        img33.Dispose()
    End Sub

    ''' <summary>
    ''' Problem data copied from Form11 when the form loads. Only indexes 1 to 100 are filled, and
    ''' index 0 is left empty.
    ''' </summary>
    Public monkota(100) As String
    Public monkotas(100) As String
    Public mondai(120) As String
    ''' <summary>
    ''' monnum selects the heading number and the layout: set 0 lays out 70 problems, and sets 1 to
    ''' 8 lay out 30.
    ''' </summary>
    Public monnum As Integer

    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' img is the sheet that gyou2 draws through g and that PictureBox1 displays. At 1300 by 1935
    ''' it holds two problem columns divided at x = 650.
    ''' </summary>
    Private img As New Bitmap(1300, 1935)
    Private g As Graphics = Graphics.FromImage(img)

    Private img2 As New Bitmap(600, 600)
    Private g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' img3 is the smaller target that gyou23 draws into through g3.
    ''' </summary>
    Private img3 As New Bitmap(300, 600)
    Private g3 As Graphics = Graphics.FromImage(img3)
    Private img4 As New Bitmap(600, 600)
    Private g4 As Graphics = Graphics.FromImage(img4)

    Private pic As New Bitmap(600, 600)
    Private pg As Graphics = Graphics.FromImage(pic)

    Private fntcm As New Font("Times New Roman", 23)
    Private fnts As New Font("ＭＳ Ｐ明朝", 16)
    Private fnt As New Font("ＭＳ 明朝", 20)
    Private fntb As New Font("ＭＳ 明朝", 20, (FontStyle.Bold))
    Private fntn As New Font("ＭＳ 明朝", 20, (FontStyle.Italic))
    Private fnti As New Font("ＭＳ 明朝", 20, (FontStyle.Italic))
    Private fntc As New Font("Times New Roman", 26)
    Private fntcc As New Font("Times New Roman", 22, (FontStyle.Italic))
    Private fntccb As New Font("Times New Roman", 22, (FontStyle.Italic Or FontStyle.Bold))
    Private fntg As New Font("ＭＳ 明朝", 16)
    Private fntgi As New Font("ＭＳ 明朝", 16, (FontStyle.Italic))
    Private fntge As New Font("Times New Roman", 16, (FontStyle.Italic))
    Private fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Private fntt As New Font("ＭＳ Ｐゴシック", 12)
    Private fnttb As New Font("ＭＳ Ｐゴシック", 12, (FontStyle.Bold))
    Private fnte As New Font("Times New Roman", 32, (FontStyle.Italic))

    ''' <summary>
    ''' The drawing methods use pen1b for every fraction bar, root bar, arc and the column divider.
    ''' </summary>
    Private pen1b As New Pen(Color.Black, 1)
    Private pen2b As New Pen(Color.Black, 2)
    Private pen3b As New Pen(Color.Black, 3)
    Private pen4b As New Pen(Color.Black, 4)
    Private hpen As New Pen(Color.Black, 1)
    Private npen As New Pen(Color.Black, 1)
    Private pen1r As New Pen(Color.Red, 1)
    Private rnd As New Random()
    ''' <summary>
    ''' fonttype1 is for plain text, fonttype2 for small digits and fonttype3 for italic letters.
    ''' Form12_Load sets them from either the bold set or the regular set, and they are Nothing
    ''' until then.
    ''' </summary>
    Private fonttype1 As Font
    Private fonttype2 As Font
    Private fonttype3 As Font
    Public za(100) As String
    ''' <summary>
    ''' Asks before copying. On Yes, the displayed sheet is put on the clipboard, and the True
    ''' argument keeps the data there after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
                                                "",
                                                MessageBoxButtons.YesNo,
                                                MessageBoxIcon.Information)

        If result = DialogResult.Yes Then
            With Me.PictureBox1

                If .Image Is Nothing = False Then
                    Clipboard.SetDataObject(.Image, True)
                End If

            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub
    Private Sub Form12_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The fonts are chosen first because every gyou2 call below reads fonttype1 to fonttype3.
        If Form11.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        Dim i As Integer
        Dim st As String
        Dim st2 As String
        ' Copies indexes 1 to 100 of each array from Form11.
        For i = 1 To 100
            monkota(i) = Form11.monkota(i)
            monkotas(i) = Form11.monkotas(i)
            za(i) = Form11.za(i)
        Next
        For i = 1 To 100
            mondai(i) = Form11.mondai(i)
        Next

        ' A new Bitmap starts fully transparent, so the sheet is filled white before drawing;
        ' printing and clipboard copies then show a white page.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        st = "　次の計算をしなさい。"
        st2 = ""
        monnum = Form11.monnum
        ' Only sets 1 to 8 get a full-width number prefix such as "３.". Set 0 and any other value
        ' get the instruction alone.
        Select Case monnum
            Case 1
                st2 = "１."
            Case 2
                st2 = "２."
            Case 3
                st2 = "３."
            Case 4
                st2 = "４."
            Case 5
                st2 = "５."
            Case 6
                st2 = "６."
            Case 7
                st2 = "７."
            Case 8
                st2 = "８."
        End Select

        ' The heading is drawn at the top left with a 30-unit wrap (60 units or 810 px); gyou2
        ' adds 12 px, so its top sits at y = 12.
        Call gyou2(0, 0, st2 + st, 30)
        Select Case monnum
            ' Set 0: 70 problems in two columns of 35 at a 51 px pitch, wrapping at 25 units. Row
            ' i of the left column sits at y = 51*i + 20, and problems 36 to 70 reuse rows 1 to 35
            ' at x = 686, so problem 36 lines up with problem 1 at y = 71.
            Case 0
                For i = 1 To 70
                    If i <= 35 Then
                        ' Labels (1) to (9) start at x = 50, and (10) onward start at x = 36. The
                        ' extra digit is one half-width character, 14 px wide in gyou2, so the
                        ' problem text after the label begins at the same x.
                        If i <= 9 Then
                            Call gyou2(50, 51 * i + 20, "(" + i.ToString + ") " + mondai(i), 25)
                        Else
                            Call gyou2(36, 51 * i + 20, "(" + i.ToString + ") " + mondai(i), 25)
                        End If
                    Else
                        Call gyou2(686, 51 * (i - 35) + 20, "(" + i.ToString + ") " + mondai(i), 25)
                    End If
                Next
            ' Sets 1 to 8: 30 problems, 15 per column, wrapping at 35 units. The 121 px pitch fits
            ' about three 40 px lines per problem, and problem 16 shares y = 81 with problem 1.
            Case 1 To 8
                For i = 1 To 30
                    If i <= 15 Then
                        If i <= 9 Then
                            Call gyou2(50, 121 * i - 40, "(" + i.ToString + ") " + mondai(i), 35)
                        Else
                            Call gyou2(36, 121 * i - 40, "(" + i.ToString + ") " + mondai(i), 35)
                        End If
                    Else
                        Call gyou2(686, 121 * (i - 15) - 40, "(" + i.ToString + ") " + mondai(i), 35)
                    End If
                Next
        End Select

        ' The column divider is drawn after all problems, so no white bracket patch painted
        ' earlier can cover it.
        g.DrawLine(pen1b, 650, 50, 650, 1910)
        ' PictureBox1 shows img itself, so printing and clipboard copying both use this same
        ' bitmap.
        PictureBox1.Image = img

    End Sub

End Class
