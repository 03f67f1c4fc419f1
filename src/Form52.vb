''' <summary>
''' Builds a printable worksheet of numbered math problems as a 1300×1935 bitmap, shows it in
''' PictureBox1, and lets the user print it or copy it to the clipboard. On load, the form takes a
''' font set, a layout number and the problem strings from Form51, then clears img and draws a
''' heading line. It then places the problems in two columns by calling gyou2 once per problem.
''' gyou2 reads each string one character at a time, treating certain characters as markup for
''' exponents, stretched brackets, radicals and stacked fractions, and wraps to a new line when a
''' width budget runs out. Printing and copying both use the bitmap assigned to PictureBox1.Image,
''' so they only work after loading has finished.
''' </summary>
Public Class Form52
    Dim memoryImage As Bitmap
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' img is the worksheet surface. gyou2 and Form52_Load draw on it through g, and this same
    ''' bitmap object becomes PictureBox1.Image at the end of loading, which is what printing and
    ''' the clipboard copy read.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 and its Graphics g3 are the 300×600 surface that gyou23 draws on; gyou2 draws only
    ''' through g.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' Form52_Load copies one of two font triples from these into fonttype1 to fonttype3. The
    ''' layout routines advance by fixed pixel amounts rather than by measuring text, so changing a
    ''' size here shifts glyphs against those advances.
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
    ''' pen1b draws every fraction bar, radical overline and arc in gyou2 and gyou23, and the column
    ''' divider.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1.0F)
    Dim pen2b As New Pen(Color.Black, 2.0F)
    Dim pen3b As New Pen(Color.Black, 3.0F)
    Dim pen4b As New Pen(Color.Black, 4.0F)
    Dim hpen As New Pen(Color.Black, 1.0F)
    Dim npen As New Pen(Color.Black, 1.0F)
    Dim pen1r As New Pen(Color.Red, 1.0F)
    Dim rnd As New Random()
    ''' <summary>
    ''' Form52_Load fills indexes 1 to 100 of these from Form51. Of them, only mondai is read when
    ''' drawing.
    ''' </summary>
    Public monkota(100), monkotas(100), mondai(120) As String
    ''' <summary>
    ''' monnum chooses the layout in Form52_Load: 0 gives 70 problems with no heading number, and 1
    ''' to 8 give 30 problems with a full-width number before the heading.
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' fonttype1 is used for ordinary glyphs, radicals and brackets, fonttype2 for the small
    ''' exponent digits, and fonttype3 for italic lowercase Latin letters.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    Public za(100) As String
    ''' <summary>
    ''' Counts bytes in Shift_JIS. gyou2 compares this with the character count to tell half-width
    ''' characters (for example "A" gives 1) from full-width ones (a kana gives 2).
    ''' </summary>
    Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, for example sRight("abcde", 2) = "de". A length longer
    ''' than the string returns the whole string, and a negative length makes Substring throw.
    ''' </summary>
    Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    '指定された長さの文字列を左から返すプロシージャ
    Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Printing is gated by two dialogs in turn: the print dialog first, then page setup.
    ''' Cancelling either one prints nothing, and the single page is drawn by pd_PrintPage.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pd As New System.Drawing.Printing.PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage '印刷イベント
        Dim pdlg As New PrintDialog() '印刷ダイアログを用意
        pdlg.Document = pd
        'ページ設定
        Dim psdlg As New PageSetupDialog()
        ' Attaching the document makes psdlg.PageSettings refer to pd's default page settings, so
        ' the margins written below apply to what pd prints.
        psdlg.Document = pd

        '上下左右の余白
        psdlg.PageSettings.Margins.Top = 150
        ' Margins are in hundredths of an inch, so 150 gives 1.5-inch margins. They are set before
        ' either dialog opens, so page setup starts from these values.
        psdlg.PageSettings.Margins.Bottom = 150
        psdlg.PageSettings.Margins.Right = 150
        psdlg.PageSettings.Margins.Left = 150

        '印刷ダイアログの戻り値がOKか
        If pdlg.ShowDialog() = DialogResult.OK Then
            'ページ設定ダイアログを表示する
            If psdlg.ShowDialog() = DialogResult.OK Then
                '印刷開始
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the current PictureBox1.Image into the margin rectangle. Passing a rectangle scales
    ''' the 1300×1935 bitmap to the rectangle's size and shape, and HasMorePages = False keeps the
    ''' job to one page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim rect As Rectangle = e.MarginBounds
        '印刷する内容を描画
        e.Graphics.DrawImage(PictureBox1.Image, rect)
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Lays out marked-up text on img starting at (xx, yy). ma is the pixel offset along the
    ''' current line and sum counts width units: 1 for each half-width glyph and 2 for each
    ''' full-width one. su sets the wrap limit, where a line ends once sum reaches 2*su units or ma
    ''' passes 27*su pixels. The loop consumes st from the front, handling one character or one
    ''' delimited construct per pass.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)

        Dim ma As Integer
        Dim sum As Integer
        Dim t As Integer
        Dim suu As Integer
        Dim gg As Bitmap = New Bitmap(50, 100)
        Dim g5 As Graphics = Graphics.FromImage(gg)
        ' su3 is switched by the "Þ" and "Ý" markers and by radicals in a denominator, and it
        ' lowers the remaining denominator glyphs by 4 px. su4 and suu carry a radical started by
        ' "¶" forward to the next fraction.
        Dim su3 As Boolean = False
        Dim su4 As Boolean = False
        ' t is the line pitch: each wrap moves yy down 40 px.
        t = 40
        ' The 12 px shift leaves room above the line for fraction numerators, which are drawn at
        ' yy - 12.
        yy = 12 + yy
        ma = 0
        sum = 0
        Dim nn As Integer
        Dim nn3 As String
        Dim k, kk, kkk As Integer
        Dim kaifuk As Integer
        ' The bound is taken once from the original length, and every pass ends by removing the
        ' first character. Multi-character markers consume more than that, so they append spaces
        ' to keep later passes supplied with text. Any leftover padding is drawn as ordinary
        ' half-width spaces.
        For i = 1 To st.Length
            ' These markers draw nothing and take no width; they only set or clear su3 for later
            ' denominators.
            If Strings.Left(st, 1) = "Þ" Then
                su3 = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                su3 = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + ma, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    ma = ma + 22
                Else
                    ma = ma + 15
                End If
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + ma + 3, yy)
                ma = ma + 12
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, xx + ma + 3, yy)
                ma = ma + 12
                sum = sum + 1

            ElseIf Strings.Left(st, 1) = "Í" Then
                ' Brackets are drawn into the 50×100 scratch bitmap gg and then copied at 50×200,
                ' which doubles their height so they can span a stacked fraction. The white fill
                ' first erases the glyph left in gg by the previous bracket.
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(gg, xx + ma + 5, yy - 12, 50, 200)
                ma = ma + 11
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(gg, xx + ma + 3, yy - 12, 50, 200)
                ' The closing bracket advances 14 - 5 + 3 = 12 px.
                ma = ma + 14 - 5 + 3
                sum = sum + 1

            ElseIf Strings.Left(st, 1) = "Ú" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(gg, xx + ma + 5, yy - 12, 50, 200)
                ma = ma + 11
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(gg, xx + ma + 3, yy - 12, 50, 200)
                ma = ma + 14 - 5 + 3
                sum = sum + 1

            ElseIf Strings.Left(st, 1) = "&" Then
                ' "&text&" draws a radical over text. For "&x+1&", nn3 = "x+1"; the text is drawn
                ' 19 px after the √, ma grows by 3*16 + 24 = 72 and sum by 4. After this, st
                ' starts with the closing "&", which the final Remove drops.
                st = st.Remove(0, 1) & "   "
                nn = st.IndexOf("&")
                nn3 = Strings.Left(st, nn)
                Dim nn4 As String = ""
                For i3 As Integer = 1 To nn3.Length + 2
                    nn4 = nn4 & " "
                Next
                st = st.Remove(0, nn) & nn4
                g.DrawString("√", fonttype1, Brushes.Black, xx + ma + 3, yy)
                g.DrawString(nn3, fonttype1, Brushes.Black, xx + ma + 3 + 19, yy)
                ma = ma + nn3.Length * 16 + 24
                sum = sum + nn3.Length + 1
                ' The overline runs from the old ma + 24 to the new ma, which is the span of the
                ' text, and sits just below the top of the glyphs at yy + 1.
                g.DrawLine(pen1b, xx + ma - nn3.Length * 16, +yy + 1, xx + ma, +yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                ' "@text@" draws the enclosed text verbatim in fonttype1, so markers inside it are
                ' not interpreted. It advances 16 px per character.
                st = st.Remove(0, 1) & "   "
                nn = st.IndexOf("@")
                nn3 = Strings.Left(st, nn)
                Dim nn4 As String = ""
                For i2 As Integer = 1 To nn3.Length + 2
                    nn4 = nn4 & " "
                Next
                st = st.Remove(0, nn) & nn4
                g.DrawString(nn3, fonttype1, Brushes.Black, xx + ma + 3, yy)
                ma = ma + nn3.Length * 16
                sum = sum + nn3.Length

            ElseIf Strings.Left(st, 1) = "¢" Then
                ' "¢text¢" draws text like "@" and then adds an arc above it.
                st = st.Remove(0, 1) & "   "
                nn = st.IndexOf("¢")
                nn3 = Strings.Left(st, nn)
                Dim nn4 As String = ""
                For i2 As Integer = 1 To nn3.Length + 2
                    nn4 = nn4 & " "
                Next
                st = st.Remove(0, nn) & nn4
                g.DrawString(nn3, fonttype1, Brushes.Black, xx + ma + 3, yy)
                ma = ma + nn3.Length * 16
                sum = sum + nn3.Length
                ' The arc's left edge is new ma - len*8 - 8, which places it near the middle of
                ' the text. Sweeping 170° from 185° in the y-down coordinates draws the upper half
                ' of a 24×10 ellipse.
                g.DrawArc(pen1b, xx + ma - nn3.Length * 8 - 8, +yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' Draws a plus sign with a minus sign 10 px lower, so the pair reads as a stacked
                ' ±. It takes one unit and 17 px.
                g.DrawString("+", fonttype1, Brushes.Black, xx + ma + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + ma + 3, yy + 8)
                ma = ma + 17
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + ma + 3, yy)
                ma = ma + 12
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + ma + 3, yy - 12)
                ma = ma + 12
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g.DrawString("3", fonttype2, Brushes.Black, xx + ma + 3, yy - 12)
                ma = ma + 12
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                ' Draws a doubled-height radical and whites out part of its top-right corner. suu
                ' records where its bar begins, and the bar is drawn only after the next "#"
                ' fraction closes, so the radical covers that fraction.
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(gg, xx + ma + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + ma + 17, yy - 12, 8, 12)
                ma = ma + 13
                sum = sum + 1
                su4 = True
                suu = xx + ma + 3
            ElseIf Strings.Left(st, 1) = "#" Then
                ' "#num/den#" draws a fraction. The text must contain a "/" and then a closing
                ' "#". Otherwise IndexOf returns -1 and Strings.Left rejects the negative length.
                ' After parsing, st starts with the closing "#", which the final Remove drops.
                st = st.Remove(0, 1) & "  "
                Dim co As String
                nn = st.IndexOf("/")
                Dim ko As String = Strings.Left(st, nn)
                st = st.Remove(0, nn + 1) & "                   　  "
                nn = st.IndexOf("#")
                Dim kos As String = Strings.Left(st, nn)
                st = st.Remove(0, nn) & "                    　 "
                ma = ma + 2
                ' A numerator of "0" draws just "0", and a denominator of "1" draws the numerator
                ' inline; neither draws a bar.
                If ko = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + ma, yy)
                    ma = ma + 15
                    sum = sum + 1
                ElseIf kos = "1" Then
                    g.DrawString(ko, fonttype1, Brushes.Black, xx + ma, yy)
                    ma = ma + ko.Length * 15
                    sum = sum + ko.ToString.Length
                Else
                    ' The shorter row is centred by shifting it 7 px per character of difference.
                    ' For example, with ko = "1" and kos = "x+1", kk = 14, so the numerator moves
                    ' 14 px right over the wider denominator.
                    If ko.ToString.Length < kos.ToString.Length Then
                        kk = (kos.ToString.Length - ko.ToString.Length) * 7
                        kkk = xx + ma + 5

                        k = 0
                        Dim ma_suu_saigo2 As Integer = 0
                        Dim ma2 As Integer = 0
                        Dim kaifuk2 As Integer = 0
                        Dim saigoya_go As Integer = 0
                        Dim saigoya_x As Integer
                        Dim saigoya_suu As Integer
                        For j = 0 To ko.Length - 1
                            ' A √ in the numerator is followed by an overline that runs from just
                            ' after it to the end of the numerator. saigoya_suu counts the √
                            ' itself, so for ko = "√3" the line is 15*2 - 7 = 23 px long.
                            If ko.Substring(j, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, kkk + kk, yy - 12)
                                ma_suu_saigo2 = kkk + 15 + 5
                                kkk = kkk + 15 + 2
                                k = 6
                                kaifuk2 = 2
                                saigoya_x = kkk
                                saigoya_suu = ko.Length - ko.IndexOf("√")

                            ElseIf ko.Substring(j, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, kkk + kk, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, kkk + kk, yy - 4)
                                kkk = kkk + 14
                            ElseIf ko.Substring(j, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, kkk + kk + 4, yy - 12)
                                kkk = kkk + 10

                            ElseIf ko.Substring(j, 1) >= "a" And ko.Substring(j, 1) <= "z" Then
                                g.DrawString(ko.Substring(j, 1), fonttype3, Brushes.Black, kkk + kk, yy - 12 - 5 + 2)
                                kkk = kkk + 14
                            Else
                                g.DrawString(ko.Substring(j, 1), fonttype1, Brushes.Black, kkk + kk, yy - 12)
                                kkk = kkk + 14
                            End If
                            If k = 6 Then
                                If ko.Substring(j, 1) = "+" Or ko.Substring(j, 1) = "-" Then
                                    ma2 = kkk + 5 - 14
                                End If
                            End If
                        Next


                        If ko.IndexOf("√") >= 0 Then
                            g.DrawLine(pen1b, saigoya_x + kk, yy - 11, saigoya_x + kk + 15 * saigoya_suu - 7, yy - 11)
                        End If
                        ' Denominator glyphs sit 15 px apart, 23 px below the numerator row.
                        For j = 0 To kos.Length - 1
                            If kos.Substring(j, 1) >= "a" And kos.Substring(j, 1) <= "z" Then

                                g.DrawString(kos.Substring(j, 1), fonttype3, Brushes.Black, xx + ma + 5 + 15 * j, 23 + yy - 12 - 5 + 2)

                            ElseIf kos.Substring(j, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + ma + 5 + 15 * j, 23 + yy - 12 + 2)
                            ElseIf kos.Substring(j, 1) = "ß" Then


                                ' "ß" and "á" draw a radical in the denominator with a 10 px or 25
                                ' px overline over the following slot. They also set su3, which
                                ' lowers every later denominator glyph, and su3 stays set for the
                                ' rest of the call.
                                g.DrawString("√", fonttype1, Brushes.Black, xx + ma + 5 + 15 * j, 23 + yy - 8)
                                su3 = True
                                g.DrawLine(pen1b, xx + ma + 15 + 15 * (j + 1), 25 + yy - 9, xx + ma + 15 + 15 * (j + 1) + 10, 25 + yy - 9)
                            ElseIf kos.Substring(j, 1) = "á" Then


                                g.DrawString("√", fonttype1, Brushes.Black, xx + ma + 5 + 15 * j, 23 + yy - 8)
                                su3 = True
                                g.DrawLine(pen1b, xx + ma + 15 + 15 * (j + 1), 25 + yy - 9, xx + ma + 15 + 15 * (j + 1) + 25, 25 + yy - 9)
                            Else

                                ' The two identical DrawString calls put the glyph at the same
                                ' spot.
                                If su3 = False Then

                                    g.DrawString(kos.Substring(j, 1), fonttype1, Brushes.Black, xx + ma + 5 + 15 * j, 23 + yy - 12)
                                    g.DrawString(kos.Substring(j, 1), fonttype1, Brushes.Black, xx + ma + 5 + 15 * j, 23 + yy - 12)
                                Else


                                    g.DrawString(kos.Substring(j, 1), fonttype1, Brushes.Black, xx + ma + 5 + 15 * j, 23 + yy - 8)
                                End If

                            End If
                        Next

                        ' The bar width comes from the denominator length. For kos = "x+1", kaifuk
                        ' = 3*13 + 5 = 44, so the bar runs from xx+ma+5 to xx+ma+57 and ma
                        ' advances 56.
                        kaifuk = kos.ToString.Length * 13 + 5

                        g.DrawLine(pen1b, xx + ma + 5, 25 + yy - 12, xx + ma + kaifuk + 13, 25 + yy - 12)
                        ma = ma + kaifuk + 7 + 5
                        sum = sum + kos.ToString.Length + 1

                    Else
                        ' When the numerator is as long as or longer than the denominator, the
                        ' denominator is the row that gets shifted (kk = 0 when the lengths are
                        ' equal). kaifuk2 adds 2 px more when the numerator contains a √.
                        kk = (ko.ToString.Length - kos.ToString.Length) * 7
                        kkk = xx + ma + 5

                        k = 0
                        Dim ma_suu_saigo2 As Integer = 0
                        Dim ma2 As Integer = 0
                        Dim kaifuk2 As Integer = 0
                        Dim saigoya_go As Integer = 0
                        For j = 0 To ko.Length - 1

                            If ko.Substring(j, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, kkk, yy - 12)
                                ma_suu_saigo2 = kkk + 15 + 5
                                kkk = kkk + 15 + 2
                                k = 6
                                kaifuk2 = 2

                            ElseIf ko.Substring(j, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, kkk, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, kkk, yy - 4)
                                kkk = kkk + 14
                            ElseIf ko.Substring(j, 1) = "^" Then


                                g.DrawString("2", fonttype2, Brushes.Black, kkk + 4, yy - 12)
                                kkk = kkk + 10

                            ElseIf ko.Substring(j, 1) >= "a" And ko.Substring(j, 1) <= "z" Then
                                g.DrawString(ko.Substring(j, 1), fonttype3, Brushes.Black, kkk, yy - 12 - 5 + 2)
                                kkk = kkk + 14
                            Else
                                g.DrawString(ko.Substring(j, 1), fonttype1, Brushes.Black, kkk, yy - 12)
                                kkk = kkk + 14
                            End If

                            ' ma2 is overwritten at each + or - after a √, so it marks the last
                            ' such sign. The radical's overline is stopped there.
                            If k = 6 Then
                                If ko.Substring(j, 1) = "+" Or ko.Substring(j, 1) = "-" Then
                                    ma2 = kkk + 5 - 14
                                End If
                            End If
                        Next

                        ' For ko = "√3+1", the overline starts 20 px after the start of the
                        ' numerator and ends at ma2, 36 px after it, so it covers only the 3.
                        ' Without a sign after the root, it runs to 5 px past the numerator's end.
                        If k = 6 Then
                            saigoya_go = kkk + 5
                            If saigoya_go > ma2 And ma2 > 0 Then
                                g.DrawLine(pen1b, ma_suu_saigo2, yy - 11, ma2, yy - 11)
                            Else
                                g.DrawLine(pen1b, ma_suu_saigo2, yy - 11, saigoya_go, yy - 11)
                            End If
                        End If
                        For j = 0 To kos.Length - 1
                            If kos.Substring(j, 1) >= "a" And kos.Substring(j, 1) <= "z" Then
                                g.DrawString(kos.Substring(j, 1), fonttype3, Brushes.Black, xx + ma + 5 + kk + kaifuk2 + 15 * j, 23 + yy - 12 - 5 + 2)
                            ElseIf kos.Substring(j, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, xx + ma + 5 + kk + kaifuk2 + 15 * j, 23 + yy - 12 + 2)
                            ElseIf kos.Substring(j, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + ma + 5 + kk + kaifuk2 + 15 * j, 23 + yy - 8)
                                su3 = True
                                g.DrawLine(pen1b, xx + ma + 15 + kk + kaifuk2 + 15 * (j + 1), 25 + yy - 9, xx + ma + 15 + kk + kaifuk2 + 15 * (j + 1) + 10, 25 + yy - 9)
                            ElseIf kos.Substring(j, 1) = "á" Then


                                g.DrawString("√", fonttype1, Brushes.Black, xx + ma + 5 + kk + kaifuk2 + 15 * j, 23 + yy - 8)
                                su3 = True
                                g.DrawLine(pen1b, xx + ma + 15 + kk + kaifuk2 + 15 * (j + 1), 25 + yy - 9, xx + ma + 15 + kk + kaifuk2 + 15 * (j + 1) + 25, 25 + yy - 9)
                            Else
                                If su3 = False Then

                                    g.DrawString(kos.Substring(j, 1), fonttype1, Brushes.Black, xx + ma + 5 + kk + kaifuk2 + 15 * j, 23 + yy - 12)

                                Else


                                    g.DrawString(kos.Substring(j, 1), fonttype1, Brushes.Black, xx + ma + 5 + kk + kaifuk2 + 15 * j, 23 + yy - 8)

                                End If

                            End If
                        Next

                        ' Here the bar width comes from the numerator, with 6 extra px when k
                        ' marks a radical. For ko = "√3+1", the bar and the advance of ma are both
                        ' 61 + 7 + 6 = 74 px.
                        kaifuk = ko.ToString.Length * 14 + 5

                        g.DrawLine(pen1b, xx + ma + 5, 25 + yy - 12, xx + ma + kaifuk + 7 + k, 25 + yy - 12)
                        ma = ma + kaifuk + 7 + 5 + k - 5
                        sum = sum + ko.ToString.Length + 1
                    End If

                End If
                ' The bar of a pending "¶" radical is drawn now, from suu to the end of the
                ' fraction just drawn, and then su4 is cleared.
                If su4 = True Then
                    g.DrawLine(pen1b, suu, yy - 12, ma + xx, yy - 12)
                    su4 = False
                End If

            Else
                ' Any other character is drawn in fonttype1. A half-width character advances 14 px
                ' for 1 unit, and a full-width character advances 28 px for 2 units.
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + ma, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    ma = ma + 14
                    sum = sum + 1

                Else
                    ' A degree sign that takes the two-byte branch advances only 12 px, but it
                    ' still counts 2 units.
                    If Strings.Left(st, 1) = "°" Then
                        ma = ma + 12
                    Else
                        ma = ma + 28

                    End If
                    sum = sum + 2
                End If


            End If

            ' With su = 25, a line wraps at 50 units or once ma passes 675 px, whichever comes
            ' first.
            If sum >= su * 2 Or ma > 27 * su Then
                ' Mid(st, 2, 1) is the next character, because the current one has not been
                ' removed yet. A following period or comma is drawn at the end of this line and
                ' consumed now, so it does not start the next line. The added space keeps the
                ' length balanced.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + ma, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                Dim b As Integer = ma
                sum = 0

                yy = yy + t

                ma = 0

            End If
            ' The consumed character is removed here, after the wrap check, which is why the wrap
            ' check looks at position 2.
            st = st.Remove(0, 1)
        Next
        ' gg and g5 are scratch objects created for this call, so they are released at the end of
        ' it.
        g5.Dispose()
        gg.Dispose()
    End Sub
    ''' <summary>
    ''' Uses the same layout rules as gyou2 but draws on img3 through g3. It has no handling for
    ''' "Þ", "Ý" or "¶", so those characters fall through and are drawn as literal glyphs. The su3
    ''' lowering and the pending radical bar do not exist here.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)

        Dim ma As Integer
        Dim sum As Integer
        Dim t As Integer
        Dim suu As Integer
        Dim gg As Bitmap = New Bitmap(50, 100)
        Dim g5 As Graphics = Graphics.FromImage(gg)
        t = 40
        yy = 12 + yy
        ma = 0
        sum = 0
        Dim nn As Integer
        Dim nn3 As String
        Dim k, kk, kkk As Integer
        Dim kaifuk As Integer
        For i = 1 To St.Length
            ' Lowercase letters are drawn in italic fonttype3 with the same 15 px and 22 px
            ' advances as in gyou2.
            If Strings.Left(St, 1) >= "a" And Strings.Left(St, i) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + ma, yy - 6 + 2)
                If Strings.Left(St, 1) = "m" Or Strings.Left(St, 1) = "w" Then
                    ma = ma + 22
                Else
                    ma = ma + 15
                End If
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + ma + 3, yy)
                ma = ma + 12
                sum = sum + 1
            ElseIf Strings.Left(St, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, xx + ma + 3, yy)
                ma = ma + 12
                sum = sum + 1

            ElseIf Strings.Left(st, 1) = "Í" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(gg, xx + ma + 5, yy - 12, 50, 200)
                ma = ma + 11
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(gg, xx + ma + 3, yy - 12, 50, 200)
                ma = ma + 14 - 5 + 3
                sum = sum + 1

            ElseIf Strings.Left(st, 1) = "Ú" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(gg, xx + ma + 5, yy - 12, 50, 200)
                ma = ma + 11
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(gg, xx + ma + 3, yy - 12, 50, 200)
                ma = ma + 14 - 5 + 3
                sum = sum + 1

            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) & "   "
                nn = st.IndexOf("&")
                nn3 = Strings.Left(st, nn)
                Dim nn4 As String = ""
                For i3 As Integer = 1 To nn3.Length + 2
                    nn4 = nn4 & " "
                Next
                st = st.Remove(0, nn) & nn4
                g3.DrawString("√", fonttype1, Brushes.Black, xx + ma + 3, yy)
                g3.DrawString(nn3, fonttype1, Brushes.Black, xx + ma + 3 + 19, yy)
                ma = ma + nn3.Length * 16 + 24
                sum = sum + nn3.Length + 1
                g3.DrawLine(pen1b, xx + ma - nn3.Length * 16, +yy + 1, xx + ma, +yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                nn = st.IndexOf("@")
                nn3 = Strings.Left(st, nn)
                Dim nn4 As String = ""
                For i2 As Integer = 1 To nn3.Length + 2
                    nn4 = nn4 & " "
                Next
                st = st.Remove(0, nn) & nn4
                g3.DrawString(nn3, fonttype1, Brushes.Black, xx + ma + 3, yy)
                ma = ma + nn3.Length * 16
                sum = sum + nn3.Length

            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                nn = st.IndexOf("¢")
                nn3 = Strings.Left(st, nn)
                Dim nn4 As String = ""
                For i2 As Integer = 1 To nn3.Length + 2
                    nn4 = nn4 & " "
                Next
                st = st.Remove(0, nn) & nn4
                g3.DrawString(nn3, fonttype1, Brushes.Black, xx + ma + 3, yy)
                ma = ma + nn3.Length * 16
                sum = sum + nn3.Length
                g3.DrawArc(pen1b, xx + ma - nn3.Length * 8 - 8, +yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + ma + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + ma + 3, yy + 8)
                ma = ma + 17
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + ma + 3, yy)
                ma = ma + 12
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + ma + 3, yy - 12)
                ma = ma + 12
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then
                g3.DrawString("3", fonttype2, Brushes.Black, xx + ma + 3, yy - 12)
                ma = ma + 12
                sum = sum + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) & "  "
                Dim co As String
                nn = st.IndexOf("/")
                Dim ko As String = Strings.Left(st, nn)
                st = st.Remove(0, nn + 1) & "                   　  "
                nn = st.IndexOf("#")
                Dim kos As String = Strings.Left(st, nn)
                st = st.Remove(0, nn) & "                    　 "
                ma = ma + 2
                If ko = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + ma, yy)
                    ma = ma + 15
                    sum = sum + 1
                ElseIf kos = "1" Then
                    g3.DrawString(ko, fonttype1, Brushes.Black, xx + ma, yy)
                    ma = ma + ko.Length * 15
                    sum = sum + ko.ToString.Length
                Else
                    If ko.ToString.Length < kos.ToString.Length Then
                        kk = (kos.ToString.Length - ko.ToString.Length) * 7
                        kkk = xx + ma + 5

                        k = 0
                        Dim ma_suu_saigo2 As Integer = 0
                        Dim ma2 As Integer = 0
                        Dim kaifuk2 As Integer = 0
                        Dim saigoya_go As Integer = 0

                        Dim saigoya_x As Integer
                        Dim saigoya_suu As Integer
                        For j = 0 To ko.Length - 1
                            If ko.Substring(j, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, kkk + kk, yy - 12)
                                ma_suu_saigo2 = kkk + 15 + 5
                                kkk = kkk + 15 + 2
                                k = 6
                                kaifuk2 = 2

                                saigoya_x = kkk
                                saigoya_suu = ko.Length - ko.IndexOf("√")
                            ElseIf ko.Substring(j, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, kkk + kk, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, kkk + kk, yy - 4)
                                kkk = kkk + 14
                            ElseIf ko.Substring(j, 1) = "^" Then
                                g3.DrawString("2", fonttype2, Brushes.Black, kkk + kk + 4, yy - 12)
                                kkk = kkk + 10

                            ElseIf ko.Substring(j, 1) >= "a" And ko.Substring(j, 1) <= "z" Then
                                g3.DrawString(ko.Substring(j, 1), fonttype3, Brushes.Black, kkk + kk, yy - 12 - 5 + 2)
                                kkk = kkk + 14
                            Else
                                g3.DrawString(ko.Substring(j, 1), fonttype1, Brushes.Black, kkk + kk, yy - 12)
                                kkk = kkk + 14
                            End If
                            If k = 6 Then
                                If ko.Substring(j, 1) = "+" Or ko.Substring(j, 1) = "-" Then
                                    ma2 = kkk + 5 - 14
                                End If
                            End If
                        Next
                        If ko.IndexOf("√") >= 0 Then
                            g3.DrawLine(pen1b, saigoya_x + kk, yy - 11, saigoya_x + kk + 15 * saigoya_suu - 7, yy - 11)
                        End If
                        ' Unlike gyou2, the denominator treats only lowercase letters specially.
                        ' Every other character, including "^", "ß" and "á", is drawn as a plain
                        ' glyph.
                        For j = 0 To kos.Length - 1
                            If kos.Substring(j, 1) >= "a" And kos.Substring(j, 1) <= "z" Then
                                g3.DrawString(kos.Substring(j, 1), fonttype3, Brushes.Black, xx + ma + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(kos.Substring(j, 1), fonttype1, Brushes.Black, xx + ma + 5 + 15 * j, 23 + yy - 12)
                            End If
                        Next
                        kaifuk = kos.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + ma + 5, 25 + yy - 12, xx + ma + kaifuk + 13, 25 + yy - 12)
                        ma = ma + kaifuk + 7 + 5
                        sum = sum + kos.ToString.Length + 1

                    Else
                        kk = (ko.ToString.Length - kos.ToString.Length) * 7
                        kkk = xx + ma + 5

                        k = 0
                        Dim ma_suu_saigo2 As Integer = 0
                        Dim ma2 As Integer = 0
                        Dim kaifuk2 As Integer = 0
                        Dim saigoya_go As Integer = 0
                        For j = 0 To ko.Length - 1

                            If ko.Substring(j, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, kkk, yy - 12)
                                ma_suu_saigo2 = kkk + 15 + 5
                                kkk = kkk + 15 + 2
                                k = 6
                                kaifuk2 = 2

                            ElseIf ko.Substring(j, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, kkk, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, kkk, yy - 4)
                                kkk = kkk + 14
                            ElseIf ko.Substring(j, 1) = "^" Then


                                g3.DrawString("2", fonttype2, Brushes.Black, kkk + 4, yy - 12)
                                kkk = kkk + 10

                            ElseIf ko.Substring(j, 1) >= "a" And ko.Substring(j, 1) <= "z" Then
                                g3.DrawString(ko.Substring(j, 1), fonttype3, Brushes.Black, kkk, yy - 12 - 5 + 2)
                                kkk = kkk + 14
                            Else
                                g3.DrawString(ko.Substring(j, 1), fonttype1, Brushes.Black, kkk, yy - 12)
                                kkk = kkk + 14
                            End If

                            If k = 6 Then
                                If ko.Substring(j, 1) = "+" Or ko.Substring(j, 1) = "-" Then
                                    ma2 = kkk + 5 - 14
                                End If
                            End If
                        Next
                        If k = 6 Then
                            saigoya_go = kkk + 5
                            If saigoya_go > ma2 And ma2 > 0 Then
                                g3.DrawLine(pen1b, ma_suu_saigo2, yy - 11, ma2, yy - 11)
                            Else
                                g3.DrawLine(pen1b, ma_suu_saigo2, yy - 11, saigoya_go, yy - 11)
                            End If
                        End If
                        For j = 0 To kos.Length - 1
                            If kos.Substring(j, 1) >= "a" And kos.Substring(j, 1) <= "z" Then
                                g3.DrawString(kos.Substring(j, 1), fonttype3, Brushes.Black, xx + ma + 5 + kk + kaifuk2 + 15 * j, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(kos.Substring(j, 1), fonttype1, Brushes.Black, xx + ma + 5 + kk + kaifuk2 + 15 * j, 23 + yy - 12)
                            End If
                        Next
                        kaifuk = ko.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + ma + 5, 25 + yy - 12, xx + ma + kaifuk + 7 + k, 25 + yy - 12)
                        ma = ma + kaifuk + 7 + 5 + k - 5
                        sum = sum + ko.ToString.Length + 1
                    End If

                End If


            Else
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + ma, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    ma = ma + 14
                    sum = sum + 1

                Else
                    If Strings.Left(st, 1) = "°" Then
                        ma = ma + 12
                    Else
                        ma = ma + 28

                    End If
                    sum = sum + 2
                End If
            End If
            ' The same wrap rule and end-of-line punctuation handling as gyou2 apply.
            If sum >= su * 2 Or ma > 27 * su Then
                If Mid(St, 2, 1) = "。" Or Mid(St, 2, 1) = "，" Or Mid(St, 2, 1) = "," Or Mid(St, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + ma, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                Dim b As Integer = ma
                sum = 0

                yy = yy + t

                ma = 0

            End If
            st = st.Remove(0, 1)
        Next
        g5.Dispose()
        gg.Dispose()
    End Sub

    ''' <summary>
    ''' Copies the displayed worksheet only after a Yes answer. Passing True to SetDataObject asks
    ''' for the data to stay on the clipboard after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        Dim answer As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If answer = System.Windows.Forms.DialogResult.Yes Then
            With Me.PictureBox1
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' The steps must run in this order: fonts are chosen before any gyou2 call reads fonttype1 to
    ''' fonttype3, and img is cleared before the heading and problems are drawn onto it.
    ''' </summary>
    Private Sub Form52_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' The bold triple is used when Form51.RadioButton1 is checked, and the regular triple
        ' otherwise.
        If Form51.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If

        ' Only indexes 1 to 100 are read from Form51, matching the 1-based problem numbers used
        ' below.
        For i As Integer = 1 To 100
            monkota(i) = Form51.monkota(i)
            monkotas(i) = Form51.monkotas(i)
            za(i) = Form51.za(i)
        Next
        For k As Integer = 1 To 100
            mondai(k) = Form51.mondai(k)
        Next
        Dim tsu1, tsu2 As String

        '初期化処理
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)

        ' The heading starts with a full-width number only for monnum 1 to 8. Any other value,
        ' including 0, leaves tsu2 empty.
        tsu1 = "　次の計算をしなさい。"
        tsu2 = ""
        monnum = Form51.monnum
        Select Case monnum
            Case 1
                tsu2 = "１."
            Case 2
                tsu2 = "２."
            Case 3
                tsu2 = "３."
            Case 4
                tsu2 = "４."
            Case 5
                tsu2 = "５."
            Case 6
                tsu2 = "６."
            Case 7
                tsu2 = "７."
            Case 8
                tsu2 = "８."
        End Select

        ' su = 30 lets the heading run to 60 units before wrapping.
        gyou2(0, 0, tsu2 & tsu1, 30)

        Select Case monnum
            Case 0
                ' Layout 0 draws 70 problems, 35 per column, 51 px apart, with the first row at y
                ' = 71. Each problem is prefixed with "(n) " and passed through gyou2, so the
                ' label is laid out like the rest of the text.
                For a As Integer = 1 To 70
                    If a <= 35 Then
                        ' Labels (1) to (9) start at x = 50. Two-digit labels start at x = 36, 14
                        ' px (one half-width character) earlier, so both line up at the same point
                        ' after the label.
                        If a <= 9 Then
                            gyou2(50, (51 * a) + 20, "(" & a.ToString & ") " & mondai(a), 25)
                        Else
                            gyou2(36, (51 * a) + 20, "(" & a.ToString & ") " & mondai(a), 25)
                        End If
                    Else


                        ' Problems 36 to 70 go in the right column at x = 686, restarting at the
                        ' same row positions. This column has no one-digit adjustment.
                        gyou2(686, (51 * (a - 35)) + 20, "(" & a.ToString & ") " & mondai(a), 25)

                    End If
                Next
            Case 1 To 8
                ' Layouts 1 to 8 draw 30 problems, 15 per column, 121 px apart, starting at y =
                ' 81. The pitch is larger and su = 35 allows lines of up to 70 units. Any other
                ' monnum draws only the heading.
                For a As Integer = 1 To 30
                    If a <= 15 Then
                        If a <= 9 Then
                            gyou2(50, (121 * a) - 40, "(" & a.ToString & ") " & mondai(a), 35)
                        Else
                            gyou2(36, (121 * a) - 40, "(" & a.ToString & ") " & mondai(a), 35)
                        End If
                    Else
                        gyou2(686, (121 * (a - 15)) - 40, "(" & a.ToString & ") " & mondai(a), 35)
                    End If
                Next

        End Select
        ' The divider at x = 650 separates the two columns, between the left column and the right
        ' one starting at 686.
        g.DrawLine(pen1b, 650, 50, 650, 1910)
        ' The bitmap object itself is displayed, so the print handler and the clipboard copy both
        ' use what was drawn here.
        PictureBox1.Image = img
    End Sub
End Class
