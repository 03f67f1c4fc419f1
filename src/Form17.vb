''' <summary>
''' Builds a printable worksheet of 30 calculation problems and shows it on screen. On load it
''' copies problem and answer strings from Form15 and picks a bold or regular font set from Form15's
''' radio button. It then lays the items out in two columns with gyou2, which reads marker
''' characters in each string as fractions, roots, exponents and tall brackets, and draws everything
''' onto the large bitmap img. A scaled copy goes into canvas for PictureBox1. Button1 prints img
''' stretched into the page margins, and clicking the picture copies the on-screen canvas to the
''' clipboard. fonttype1–3 are set only in Load, so gyou2 and gyou23 depend on Load having run
''' first.
''' </summary>
Public Class Form17

    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Display-size copy of img. 610×908 keeps about the same aspect ratio as 1300×1935 (0.672
    ''' each), so Load's scaled copy is not visibly distorted. gc is the Graphics object used to
    ''' draw into it.
    ''' </summary>
    Public canvas As New Bitmap(610, 908)  '表示キャンバス
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-resolution worksheet surface. Every drawing call in gyou2 and Load goes through g, and
    ''' pd_PrintPage prints this bitmap rather than the smaller canvas.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Target surface for gyou23, which draws through g3 instead of g.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' Load copies either the bold trio fntb/fnttb/fntccb or the regular trio fnt/fntt/fntcc into
    ''' fonttype1–3. The other fonts here are not read by the code in this class.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)   'フォント m cm
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)         'フォント
    Dim fnt As New Font("ＭＳ 明朝", 20)           'フォント
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)           'フォント 
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)           'フォント 
    Dim fntc As New Font("Times New Roman", 26)    'アルファベットセンタリング
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)    'アルファベットセンタリング
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)    'アルファベットセンタリング
    Dim fntg As New Font("ＭＳ 明朝", 16)           'フォント 
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)           'フォント 
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)    'アルファベットセンタリング
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)         'フォント
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)         'フォント ゴシック
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    ''' <summary>
    ''' Every line, bar and arc drawn by the renderers in this class uses pen1b.
    ''' </summary>
    Dim pen1b As New System.Drawing.Pen(Color.Black, 1.0F)
    Dim pen2b As New System.Drawing.Pen(Color.Black, 2.0F)
    Dim pen3b As New System.Drawing.Pen(Color.Black, 3.0F)
    Dim pen4b As New System.Drawing.Pen(Color.Black, 4.0F)
    Dim hpen As New System.Drawing.Pen(Color.Black, 1.0F)
    Dim npen As New System.Drawing.Pen(Color.Black, 1.0F)
    Dim pen1r As New System.Drawing.Pen(Color.Red, 1.0F)
    Dim rnd As New Random
    ''' <summary>
    ''' Entries 1–100 are copied from Form15 in Load. mondai holds the problem text and monkotas the
    ''' answer text that follows "=". Only indices 1–30 are drawn, and index 0 is never filled.
    ''' </summary>
    Public monkota(100), monkotas(100), mondai(121) As String
    ''' <summary>
    ''' Read once in Load: the value 10 selects the one-line problem-and-answer layout, and any
    ''' other value, including the default 0, selects the two-line layout.
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' fonttype1 is the main text font, fonttype2 the small font for superscript digits, and
    ''' fonttype3 the italic font for lowercase letters. All three stay Nothing until Load assigns
    ''' them.
    ''' </summary>
    Dim fonttype1, fonttype2, fonttype3 As System.Drawing.Font
    Public za(100) As String
    ''' <summary>
    ''' Returns the Shift_JIS byte count. For a single character, 1 means half-width and 2 means
    ''' full-width, e.g. "5" gives 1 and "あ" gives 2. The renderers use this to choose a 14 px or 28
    ''' px advance.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    '↓文字列右取り出し
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function
    '↓文字列左取り出し
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Wires pd_PrintPage to a new PrintDocument, then shows the print dialog and the page-setup
    ''' dialog against that same document. Settings chosen in either dialog therefore apply to the
    ''' one job that Print starts.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' PrintDocumentオブジェクトの作成
        Dim pd As New Printing.PrintDocument()
        ' PrintPageイベントハンドラの追加
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        ' PrintDialogクラスのインスタンスを作成する
        Dim prv As New PrintDialog()
        ' 印刷ダイアログで表示されるドキュメントを指定する
        prv.Document = pd

        ' PageSetupDialogクラスのインスタンスを作成する
        Dim psdlg As New PageSetupDialog()
        ' ページ設定ダイアログで表示されるドキュメントを設定する
        psdlg.Document = pd

        'ダイアログボックスを表示する前にプロパティを変更してもよい
        psdlg.PageSettings.Margins.Top = 150
        ' PageSettings margins are in hundredths of an inch, so together with Top these give 1.5
        ' inches on every side before the user edits them in the page-setup dialog.
        psdlg.PageSettings.Margins.Bottom = 150
        psdlg.PageSettings.Margins.Right = 150
        psdlg.PageSettings.Margins.Left = 150

        ' The print dialog comes first and page setup second; cancelling either one ends the click
        ' without printing anything.
        If prv.ShowDialog() = DialogResult.OK Then
            If psdlg.ShowDialog() = DialogResult.OK Then
                '印刷する
                pd.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stretches the whole of img into the margin rectangle. The image is scaled to the rectangle's
    ''' own width and height, so any change in margins changes the printed proportions.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)

        'bounds変数にこのページの印字可能領域が入っている
        Dim bounds As Rectangle = e.MarginBounds

        ' ここにページに印刷する内容を書く

        e.Graphics.DrawImage(img, bounds)

        ' The worksheet always fits on one page, so each print job ends after this single page.
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Draws st at (xx, yy) on img one character per loop pass, keeping x as the pen offset from xx
    ''' and j as a width count in half-width units. Every pass removes the leading character at the
    ''' end, and multi-character constructs remove their payload early but pad st with spaces. That
    ''' keeps st long enough for all kl passes, and the extra spaces are drawn as blanks after the
    ''' text. A line wraps when j ≥ 2·su or x &gt; 27·su; with su = 35 that is j ≥ 70 or x &gt; 945
    ''' px.
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)  '文字列の幅を計算して横書きに出力する 改行あり

        Dim x, y, j, dd, k, f, z, w, i, ii, v, u, so, jj, kl, e, zz, yy1, r1s As Integer
        Dim st1, st2 As String
        Dim hantei, goodflg As Boolean
        ' Scratch bitmap for characters that are drawn small and then stretched; it is cleared to
        ' white before each use.
        Dim imgg As New Bitmap(50, 100)
        Dim gg As Graphics = Graphics.FromImage(imgg)

        hantei = False
        z = 0
        dd = 40
        ' Moves the working baseline 12 px down so that fraction numerators, drawn at yy−12, start
        ' at the caller's y. For example, caller yy = 0 puts numerators at 0, main text at 12 and
        ' denominators at 23.
        yy = 12 + yy
        x = 0
        j = 0
        ' Loop count is fixed from the original length. Because of the padding, later passes
        ' always find a character to remove.
        kl = st.Length
        For v = 1 To kl

            'XとYの位置を変える!

            If Strings.Left(st, 1) = "Þ" Then
                ' Þ and Ý switch hantei on and off. hantei only affects fraction denominators,
                ' which are drawn 4 px lower while it is on, and it stays on across later
                ' fractions in the same call.
                hantei = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                hantei = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, v) < "{" Then 'アルファベットの小文字

                ' Lowercase letters use the italic fonttype3 and are drawn 4 px higher than normal
                ' text to line up with it. m and w get a 22 px advance, others 15 px.
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                j = j + 1
            ElseIf Strings.Left(st, 1) = "~" Then ' ベクトルの上付き文字 3

                ' The superscript 3 and 4 markers draw a small digit at the normal text top and
                ' advance only 12 px.
                g.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "¡" Then ' 円、図形の上付き文字４

                g.DrawString("4", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                j = j + 1

            ElseIf Strings.Left(st, 1) = "Í" Then '(
                ' Brackets are drawn into the 50×100 scratch image and then stretched to 50×200,
                ' doubling their height so they can span a two-row fraction. The scratch image's
                ' white background is copied too, covering anything already drawn in that block.
                gg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgg, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then ')
                gg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                ' Closing brackets use a −4 offset instead of −7 and a net advance of 12 px
                ' instead of 11, so they sit closer to the preceding text.
                gg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(imgg, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '{
                gg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgg, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '}
                gg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(imgg, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                j = j + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Root form "&payload&": the text between the two markers is drawn after a √ with
                ' a line above it. Example with st = "&23&+1": st1 becomes "23", st becomes "&+1"
                ' plus 7 spaces, and the closing & is removed at the end of the pass.
                st = st.Remove(0, 1) & "   "
                f = st.IndexOf("&")
                st1 = Strings.Left(st, f)
                st2 = ""
                For i = 1 To st1.Length + 2
                    st2 = st2 & " "
                Next
                ' Removing up to, but not including, the closing marker leaves it as the first
                ' character, so the common st.Remove(0, 1) at the end of the pass consumes it.
                st = st.Remove(0, f) & st2
                g.DrawString("√", fonttype1, Brushes.Black, xx + x + 3, yy)
                g.DrawString(st1, fonttype1, Brushes.Black, xx + x + 3 + 19, yy)
                ' Advance is 16 px per payload character plus 24 for the root sign. For "23": x
                ' grows by 56 and the overline runs over the last 32 px, at yy+1 near the top of
                ' the digits.
                x = x + st1.Length * 16 + 24
                j = j + st1.Length + 1
                g.DrawLine(pen1b, xx + x - st1.Length * 16, yy + 1, xx + x, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                ' "@payload@" draws the payload as one plain string at 16 px per character.
                ' Markers inside it are not interpreted.
                st = st.Remove(0, 1) & "   "
                f = st.IndexOf("@")
                st1 = Strings.Left(st, f)
                st2 = ""
                For i = 1 To st1.Length + 2
                    st2 = st2 & " "
                Next
                st = st.Remove(0, f) & st2
                g.DrawString(st1, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + st1.Length * 16
                j = j + st1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then '角度
                ' Angle form "¢payload¢": the payload is drawn and then capped by a 24×10 arc.
                ' Start 185° and sweep 170° trace the upper half, and the arc is positioned around
                ' the centre of the drawn text.
                st = st.Remove(0, 1) & "   "
                f = st.IndexOf("¢")
                st1 = Strings.Left(st, f)
                st2 = ""
                For i = 1 To st1.Length + 2
                    st2 = st2 & " "
                Next
                st = st.Remove(0, f) & st2
                g.DrawString(st1, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + st1.Length * 16
                j = j + st1.Length
                g.DrawArc(pen1b, xx + x - st1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' ± is built from a "+" and a "−" drawn 10 px apart vertically, sharing one 17 px
                ' advance.
                g.DrawString("+", fonttype1, Brushes.Black, xx + x + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                j = j + 1
            ElseIf Strings.Left(st, 1) = "^" Then '2乗
                ' The squared marker draws a small 2 at text-top level. Ò and Ó below draw 2 and 3
                ' a further 12 px higher, level with fraction numerators.
                g.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then '3乗
                g.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "¶" Then '根号
                ' The √ is stretched from 50×100 to 50×180 to reach the numerator row, and a white
                ' patch masks part of the stretched glyph. goodflg and z record where its overline
                ' should start; that line is drawn at the end of the next fraction branch.
                gg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gg.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgg, xx + x + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + x + 17, yy - 12, 8, 12)
                x = x + 13
                j = j + 1
                goodflg = True
                z = xx + x + 3
            ElseIf Strings.Left(st, 1) = "#" Then '分数
                ' Fraction form "#numerator/denominator#": st1 takes the text before "/", then st2
                ' the text up to the closing "#". The two padding strings make up for the removed
                ' characters so later passes still have input.
                st = st.Remove(0, 1) & "  "
                f = st.IndexOf("/")
                st1 = Strings.Left(st, f) '分子
                st = st.Remove(0, f + 1) & "                   　  "
                f = st.IndexOf("#")
                st2 = Strings.Left(st, f) '分母
                st = st.Remove(0, f) & "                    　 "
                x = x + 2
                ' A numerator of "0" draws just 0, and a denominator of "1" draws the numerator as
                ' a whole number; neither case draws a fraction bar.
                If st1 = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + x, yy)
                    x = x + 15
                    j = j + 1
                ElseIf st2 = "1" Then
                    g.DrawString(st1, fonttype1, Brushes.Black, xx + x, yy)
                    x = x + st1.Length * 15
                    j = j + st1.ToString.Length
                Else
                    ' Numerator shorter than denominator: the numerator shifts right by 7 px per
                    ' missing character to centre it, e.g. "1/12" gives kl = 7. Numerator digits
                    ' step 14 px, denominator digits 15 px.
                    If st1.ToString.Length < st2.ToString.Length Then
                        kl = (st2.ToString.Length - st1.ToString.Length) * 7

                        y = xx + x + 5
                        k = 0
                        zz = 0
                        yy1 = 0
                        r1s = 0
                        jj = 0
                        For ii = 0 To st1.Length - 1
                            If st1.Substring(ii, 1) = "√" Then
                                ' A √ inside the numerator starts an overline at u that covers
                                ' every remaining numerator character: so counts them from the √
                                ' to the end, at 15 px each less 7.
                                g.DrawString("√", fonttype1, Brushes.Black, y + kl, yy - 12)
                                zz = y + 15 + 5
                                y = y + 15 + 2
                                k = 6
                                r1s = 2
                                u = y
                                so = st1.Length - st1.IndexOf("√")
                            ElseIf st1.Substring(ii, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, y + kl, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, y + kl, yy - 4)
                                y = y + 14
                            ElseIf st1.Substring(ii, 1) = "^" Then '2乗
                                g.DrawString("2", fonttype2, Brushes.Black, y + kl + 4, yy - 12)
                                y = y + 10
                            ElseIf st1.Substring(ii, 1) >= "a" And st1.Substring(ii, 1) <= "z" Then '分子に文字がある場合の修正
                                g.DrawString(st1.Substring(ii, 1), fonttype3, Brushes.Black, y + kl, yy - 12 - 5 + 2)
                                y = y + 14
                            Else
                                g.DrawString(st1.Substring(ii, 1), fonttype1, Brushes.Black, y + kl, yy - 12)
                                y = y + 14
                            End If
                            ' k = 6 marks a root in the numerator. Each later + or − records jj, 5
                            ' px into that sign, as a possible end for the root's overline; the
                            ' last sign wins.
                            If k = 6 Then
                                If st1.Substring(ii, 1) = "+" Or st1.Substring(ii, 1) = "-" Then
                                    jj = y + 5 - 14
                                End If
                            End If
                        Next

                        If st1.IndexOf("√") >= 0 Then

                            g.DrawLine(pen1b, u + kl, yy - 11, u + kl + 15 * so - 7, yy - 11)
                        End If
                        '↑上線を引く 根号の次あたりから引く 根号が先頭なら引かない
                        For ii = 0 To st2.Length - 1
                            ' Denominator characters sit on row yy+11. Lowercase letters again use
                            ' fonttype3, raised 3 px.
                            If st2.Substring(ii, 1) >= "a" And st2.Substring(ii, 1) <= "z" Then
                                g.DrawString(st2.Substring(ii, 1), fonttype3, Brushes.Black, xx + x + 5 + 15 * ii, 23 + yy - 12 - 5 + 2)
                            ElseIf st2.Substring(ii, 1) = "^" Then '2乗
                                g.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + 15 * ii, 23 + yy - 12 + 2)
                            ElseIf st2.Substring(ii, 1) = "ß" Then '      分母の根号 n
                                ' ß and á draw a √ in the denominator with a 10 px or a 25 px
                                ' overline. Both also turn hantei on, lowering the remaining
                                ' denominator digits.
                                g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * ii, 23 + yy - 8)
                                hantei = True
                                g.DrawLine(pen1b, xx + x + 15 + 15 * (ii + 1), 25 + yy - 9, xx + x + 15 + 15 * (ii + 1) + 10, 25 + yy - 9) ' n

                            ElseIf st2.Substring(ii, 1) = "á" Then '     分母の根号 n.5
                                g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + 15 * ii, 23 + yy - 8)
                                hantei = True
                                g.DrawLine(pen1b, xx + x + 15 + 15 * (ii + 1), 25 + yy - 9, xx + x + 15 + 15 * (ii + 1) + 25, 25 + yy - 9) ' n.5

                            Else
                                If hantei = False Then
                                    g.DrawString(st2.Substring(ii, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * ii, 23 + yy - 12)
                                    g.DrawString(st2.Substring(ii, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * ii, 23 + yy - 12)
                                Else
                                    g.DrawString(st2.Substring(ii, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * ii, 23 + yy - 8)
                                End If
                            End If

                        Next
                        ' Bar width is 13 px per denominator character plus 5, drawn at yy+13
                        ' between the two rows. x then advances by w + 12 and j by the denominator
                        ' length + 1.
                        w = st2.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + w + 13, 25 + yy - 12)
                        x = x + w + 7 + 5
                        j = j + st2.ToString.Length + 1
                    Else
                        ' Numerator at least as long: the denominator is shifted instead, by 7 px
                        ' per extra numerator character, plus 2 more (r1s) when the numerator
                        ' holds a root.
                        kl = (st1.ToString.Length - st2.ToString.Length) * 7

                        y = xx + x + 5
                        k = 0
                        zz = 0
                        yy1 = 0
                        r1s = 0
                        jj = 0
                        For ii = 0 To st1.Length - 1
                            If st1.Substring(ii, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, y, yy - 12)
                                zz = y + 15 + 5
                                y = y + 15 + 2
                                k = 6
                                r1s = 2
                            ElseIf st1.Substring(ii, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, y, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, y, yy - 4)
                                y = y + 14
                            ElseIf st1.Substring(ii, 1) = "^" Then '2乗
                                g.DrawString("2", fonttype2, Brushes.Black, y + 4, yy - 12)
                                y = y + 10
                            ElseIf st1.Substring(ii, 1) >= "a" And st1.Substring(ii, 1) <= "z" Then
                                g.DrawString(st1.Substring(ii, 1), fonttype3, Brushes.Black, y, yy - 12 - 5 + 2)
                                y = y + 14
                            Else
                                g.DrawString(st1.Substring(ii, 1), fonttype1, Brushes.Black, y, yy - 12)
                                y = y + 14
                            End If
                            If k = 6 Then
                                If st1.Substring(ii, 1) = "+" Or st1.Substring(ii, 1) = "-" Then
                                    jj = y + 5 - 14
                                End If
                            End If

                        Next
                        ' Numerator root overline runs from just after the √ (zz) to 5 px past the
                        ' numerator (yy1), or stops at jj when a sign follows. For "√3+1" from y0
                        ' this gives zz = y0+20, jj = y0+36, yy1 = y0+64, so only the 3 is
                        ' covered.
                        If k = 6 Then
                            yy1 = y + 5
                            If yy1 > jj And jj > 0 Then
                                g.DrawLine(pen1b, zz, yy - 11, jj, yy - 11)
                            Else
                                g.DrawLine(pen1b, zz, yy - 11, yy1, yy - 11)
                            End If

                        End If
                        For ii = 0 To st2.Length - 1
                            If st2.Substring(ii, 1) >= "a" And st2.Substring(ii, 1) <= "z" Then
                                g.DrawString(st2.Substring(ii, 1), fonttype3, Brushes.Black, xx + x + 5 + kl + r1s + 15 * ii, 23 + yy - 12 - 5 + 2)
                            ElseIf st2.Substring(ii, 1) = "^" Then '2乗
                                g.DrawString("2", fonttype2, Brushes.Black, xx + x + 5 + kl + r1s + 15 * ii, 23 + yy - 12 + 2)
                            ElseIf st2.Substring(ii, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + kl + r1s + 15 * ii, 23 + yy - 8)
                                hantei = True
                                g.DrawLine(pen1b, xx + x + 15 + kl + r1s + 15 * (ii + 1), 25 + yy - 9, xx + x + 15 + kl + r1s + 15 * (ii + 1) + 10, 25 + yy - 9)
                            ElseIf st2.Substring(ii, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, xx + x + 5 + kl + r1s + 15 * ii, 23 + yy - 8)
                                hantei = True
                                g.DrawLine(pen1b, xx + x + 15 + kl + r1s + 15 * (ii + 1), 25 + yy - 9, xx + x + 15 + kl + r1s + 15 * (ii + 1) + 25, 25 + yy - 9)

                            Else
                                If hantei = False Then
                                    g.DrawString(st2.Substring(ii, 1), fonttype1, Brushes.Black, xx + x + 5 + kl + r1s + 15 * ii, 23 + yy - 12)
                                Else
                                    g.DrawString(st2.Substring(ii, 1), fonttype1, Brushes.Black, xx + x + 5 + kl + r1s + 15 * ii, 23 + yy - 8)
                                End If
                            End If

                        Next
                        ' Bar width is 14 px per numerator character plus 5. k adds 6 px to the
                        ' bar and to the advance when the numerator holds a root.
                        w = st1.ToString.Length * 14 + 5

                        g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + w + 7 + k, 25 + yy - 12) '改行に注意!

                        x = x + w + 7 + 5 + k - 5
                        j = j + st1.ToString.Length + 1
                    End If
                End If
                ' Completes a preceding ¶ root by drawing its overline from z across this
                ' fraction, at the numerator row.
                If goodflg = True Then
                    g.DrawLine(pen1b, z, yy - 12, x + xx, yy - 12)
                    goodflg = False
                End If
            Else
                ' Plain character: half-width moves 14 px and adds 1 to j, full-width moves 28 px
                ' and adds 2. The degree sign counts as full-width for j but moves only 12 px.
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + x, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    x = x + 14
                    j = j + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        x = x + 12
                    Else
                        x = x + 14 * 2
                    End If
                    j = j + 2
                End If
            End If

            ' On wrap, a following period or comma is drawn at the end of the current line rather
            ' than starting the next one. Appending a space before removing it keeps the length
            ' balanced with the loop count. The next line starts 40 px (dd) lower at x = 0.
            If j >= su * 2 Or x > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                e = x
                j = 0
                yy = yy + dd
                x = 0

            End If
            st = st.Remove(0, 1)

        Next

        ' Only the scratch bitmap is created per call, so only it is released here; g stays open
        ' for later calls.
        gg.Dispose()
        imgg.Dispose()

    End Sub
    ''' <summary>
    ''' Same character-by-character layout as gyou2, drawn through g3 onto the 300×600 img3. It has
    ''' no Þ/Ý or ¶ handling, and its fraction denominators distinguish only lowercase letters from
    ''' everything else.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)  '文字列の幅を計算して横書きに出力する 改行あり

        Dim x, y, j, dd, k, f, w, i, ii, v, jj, kl, e, zz, yy1, r1s As Integer
        Dim st1, st2 As String
        Dim imgg As New Bitmap(50, 100)
        Dim gg As Graphics = Graphics.FromImage(imgg)
        Dim u, so As Integer

        dd = 40
        yy = 12 + yy
        x = 0
        j = 0
        ' As in gyou2, the pass count is the original length, and the padding keeps st non-empty
        ' for every pass.
        kl = st.Length
        For v = 1 To kl

            'XとYの位置を変える!

            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then 'アルファベットの小文字

                ' Lowercase test here uses an upper bound of "z". Letters again get the italic
                ' font and a 22 px advance for m and w, 15 px for others.
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + x, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                j = j + 1
            ElseIf Strings.Left(st, 1) = "~" Then ' ベクトルの上付き文字 3

                g3.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "¡" Then ' 円、図形の上付き文字４

                g3.DrawString("4", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                j = j + 1

            ElseIf Strings.Left(st, 1) = "Í" Then '(
                ' Brackets are stretched to double height through the scratch image, exactly as in
                ' gyou2.
                gg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgg, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then ')
                gg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgg, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then '{
                gg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgg, xx + x + 5, yy - 12, 50, 200)
                x = x + 11
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then '}
                gg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                gg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgg, xx + x + 3, yy - 12, 50, 200)
                x = x + 14 - 5 + 3
                j = j + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' The &, @ and ¢ forms parse and consume their payload with the same padding rule
                ' as gyou2.
                st = st.Remove(0, 1) & "   "
                f = st.IndexOf("&")
                st1 = Strings.Left(st, f)
                st2 = ""
                For i = 1 To st1.Length + 2
                    st2 = st2 & " "
                Next
                st = st.Remove(0, f) & st2
                g3.DrawString("√", fonttype1, Brushes.Black, xx + x + 3, yy)
                g3.DrawString(st1, fonttype1, Brushes.Black, xx + x + 3 + 19, yy)
                x = x + st1.Length * 16 + 24
                j = j + st1.Length + 1
                g3.DrawLine(pen1b, xx + x - st1.Length * 16, yy + 1, xx + x, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                f = st.IndexOf("@")
                st1 = Strings.Left(st, f)
                st2 = ""
                For i = 1 To st1.Length + 2
                    st2 = st2 & " "
                Next
                st = st.Remove(0, f) & st2
                g3.DrawString(st1, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + st1.Length * 16
                j = j + st1.Length
            ElseIf Strings.Left(st, 1) = "¢" Then '角度
                st = st.Remove(0, 1) & "   "
                f = st.IndexOf("¢")
                st1 = Strings.Left(st, f)
                st2 = ""
                For i = 1 To st1.Length + 2
                    st2 = st2 & " "
                Next
                st = st.Remove(0, f) & st2
                g3.DrawString(st1, fonttype1, Brushes.Black, xx + x + 3, yy)
                x = x + st1.Length * 16
                j = j + st1.Length
                g3.DrawArc(pen1b, xx + x - st1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + x + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                j = j + 1
            ElseIf Strings.Left(st, 1) = "^" Then '2乗
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then
                g3.DrawString("2", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then '3乗
                g3.DrawString("3", fonttype2, Brushes.Black, xx + x + 3, yy - 12)
                x = x + 12
                j = j + 1
            ElseIf Strings.Left(st, 1) = "#" Then '分数
                ' Fractions parse "#numerator/denominator#" with the same padding, and "0" and "1"
                ' shortcuts, as gyou2.
                st = st.Remove(0, 1) & "  "
                f = st.IndexOf("/")
                st1 = Strings.Left(st, f) '分子
                st = st.Remove(0, f + 1) & "                   　  "
                f = st.IndexOf("#")
                st2 = Strings.Left(st, f) '分母
                st = st.Remove(0, f) & "                    　 "
                x = x + 2
                If st1 = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + x, yy)
                    x = x + 15
                    j = j + 1
                ElseIf st2 = "1" Then
                    g3.DrawString(st1, fonttype1, Brushes.Black, xx + x, yy)
                    x = x + st1.Length * 15
                    j = j + st1.ToString.Length
                Else
                    If st1.ToString.Length < st2.ToString.Length Then
                        kl = (st2.ToString.Length - st1.ToString.Length) * 7

                        y = xx + x + 5
                        k = 0
                        zz = 0
                        yy1 = 0
                        r1s = 0
                        jj = 0
                        For ii = 0 To st1.Length - 1
                            If st1.Substring(ii, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, y + kl, yy - 12)
                                zz = y + 15 + 5
                                y = y + 15 + 2
                                k = 6
                                r1s = 2
                                u = y
                                so = st1.Length - st1.IndexOf("√")
                            ElseIf st1.Substring(ii, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, y + kl, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, y + kl, yy - 4)
                                y = y + 14
                            ElseIf st1.Substring(ii, 1) = "^" Then '2乗
                                g3.DrawString("2", fonttype2, Brushes.Black, y + kl + 4, yy - 12)
                                y = y + 10
                            ElseIf st1.Substring(ii, 1) >= "a" And st1.Substring(ii, 1) <= "z" Then '分子に文字がある場合の修正
                                g3.DrawString(st1.Substring(ii, 1), fonttype3, Brushes.Black, y + kl, yy - 12 - 5 + 2)
                                y = y + 14
                            Else
                                g3.DrawString(st1.Substring(ii, 1), fonttype1, Brushes.Black, y + kl, yy - 12)
                                y = y + 14
                            End If
                            If k = 6 Then
                                If st1.Substring(ii, 1) = "+" Or st1.Substring(ii, 1) = "-" Then
                                    jj = y + 5 - 14
                                End If
                            End If
                        Next
                        ' The numerator root overline spans from the character after √ to the end
                        ' of the numerator, since so counts those characters.
                        If st1.IndexOf("√") >= 0 Then
                            g3.DrawLine(pen1b, u + kl, yy - 11, u + kl + 15 * so - 7, yy - 11)
                        End If

                        For ii = 0 To st2.Length - 1
                            If st2.Substring(ii, 1) >= "a" And st2.Substring(ii, 1) <= "z" Then
                                g3.DrawString(st2.Substring(ii, 1), fonttype3, Brushes.Black, xx + x + 5 + 15 * ii, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(st2.Substring(ii, 1), fonttype1, Brushes.Black, xx + x + 5 + 15 * ii, 23 + yy - 12)
                            End If

                        Next
                        w = st2.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + w + 13, 25 + yy - 12)
                        x = x + w + 7 + 5
                        j = j + st2.ToString.Length + 1
                    Else
                        kl = (st1.ToString.Length - st2.ToString.Length) * 7

                        y = xx + x + 5
                        k = 0
                        zz = 0
                        yy1 = 0
                        r1s = 0
                        jj = 0
                        For ii = 0 To st1.Length - 1
                            If st1.Substring(ii, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, y, yy - 12)
                                zz = y + 15 + 5
                                y = y + 15 + 2
                                k = 6
                                r1s = 2
                            ElseIf st1.Substring(ii, 1) = "Æ" Then
                                g3.DrawString("+", fonttype1, Brushes.Black, y, yy - 14)
                                g3.DrawString("-", fonttype1, Brushes.Black, y, yy - 4)
                                y = y + 14
                            ElseIf st1.Substring(ii, 1) = "^" Then '2乗
                                g3.DrawString("2", fonttype2, Brushes.Black, y + 4, yy - 12)
                                y = y + 10
                            ElseIf st1.Substring(ii, 1) >= "a" And st1.Substring(ii, 1) <= "z" Then
                                g3.DrawString(st1.Substring(ii, 1), fonttype3, Brushes.Black, y, yy - 12 - 5 + 2)
                                y = y + 14
                            Else
                                g3.DrawString(st1.Substring(ii, 1), fonttype1, Brushes.Black, y, yy - 12)
                                y = y + 14
                            End If
                            If k = 6 Then
                                If st1.Substring(ii, 1) = "+" Or st1.Substring(ii, 1) = "-" Then
                                    jj = y + 5 - 14
                                End If
                            End If

                        Next
                        ' With a root in a longer numerator, the overline stops at the last + or −
                        ' after it, or at the numerator's end when there is none.
                        If k = 6 Then
                            yy1 = y + 5
                            If yy1 > jj And jj > 0 Then
                                g3.DrawLine(pen1b, zz, yy - 11, jj, yy - 11)
                            Else
                                g3.DrawLine(pen1b, zz, yy - 11, yy1, yy - 11)
                            End If

                        End If
                        For ii = 0 To st2.Length - 1
                            If st2.Substring(ii, 1) >= "a" And st2.Substring(ii, 1) <= "z" Then
                                g3.DrawString(st2.Substring(ii, 1), fonttype3, Brushes.Black, xx + x + 5 + kl + r1s + 15 * ii, 23 + yy - 12 - 5 + 2)
                            Else
                                g3.DrawString(st2.Substring(ii, 1), fonttype1, Brushes.Black, xx + x + 5 + kl + r1s + 15 * ii, 23 + yy - 12)
                            End If

                        Next
                        w = st1.ToString.Length * 14 + 5

                        g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + w + 7 + k, 25 + yy - 12) '改行に注意!

                        x = x + w + 7 + 5 + k - 5
                        j = j + st1.ToString.Length + 1
                    End If
                End If
            Else
                ' Plain characters advance 14 or 28 px by Shift_JIS width, with the degree sign at
                ' 12, as in gyou2.
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + x, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    x = x + 14
                    j = j + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        x = x + 12
                    Else
                        x = x + 14 * 2
                    End If
                    j = j + 2
                End If
            End If

            ' Wrap rule and trailing-punctuation handling match gyou2: wrap at j ≥ 2·su or x >
            ' 27·su, with a 40 px line step.
            If j >= su * 2 Or x > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + x, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                e = x
                j = 0
                yy = yy + dd
                x = 0

            End If
            st = st.Remove(0, 1)

        Next
        gg.Dispose()
        imgg.Dispose()


    End Sub
    ''' <summary>
    ''' Copies whatever PictureBox1 shows, which is the 610×908 canvas rather than the full-size
    ''' img. Passing True keeps the image on the clipboard after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
                                "",
                                MessageBoxButtons.YesNo,
                                MessageBoxIcon.Information)

        If result = DialogResult.Yes Then
            'クリップボードにコピーする
            With PictureBox1
                If .Image IsNot Nothing Then
                    'クリップボードにコピーする
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If

    End Sub

    Private Sub Form17_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The font trio must be set before any gyou2 call below, because gyou2 draws with
        ' fonttype1–3.
        If Form15.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        Dim st As String
        Dim s As String
        ' Takes a snapshot of Form15's arrays; later changes in Form15 do not reach this form
        ' without reloading it.
        For j = 1 To 100
            monkota(j) = Form15.monkota(j)
            monkotas(j) = Form15.monkotas(j)
            mondai(j) = Form15.mondai(j)
            za(j) = Form15.za(j)
        Next
        ' A new Bitmap starts fully transparent, so it is painted white to give an opaque page for
        ' display and printing.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        st = "　次の計算をしなさい。"
        s = "問"
        ' Heading at the top-left, wrapping at su = 20.
        gyou2(0 + 0, 0, s + st, 20)

        ' Two-line layout: each item takes 121 px, problem at y = 121·i − 40 and answer 50 px
        ' below. For example i = 1 is at y 81 and i = 15 at y 1775. Items 16–30 restart the same
        ' rows in the right column at x = 686.
        If monnum <> 10 Then
        For i = 1 To 30
            If i <= 9 Then
                ' Items 1–9 start at x = 50 and items 10–15 at x = 36; the 14 px shift, one
                ' half-width advance, allows for the extra digit in the label.
                gyou2(50, 121 * i - 40, "(" & i.ToString & ") " & mondai(i), 35)
                gyou2(50, 121 * i - 40 + 50, "    =" & monkotas(i), 35)
            ElseIf i <= 15 Then
                gyou2(36, 121 * i - 40, "(" & i.ToString & ") " & mondai(i), 35)
                gyou2(36, 121 * i - 40 + 50, "    =" & monkotas(i), 35)
            Else
                gyou2(686, 121 * (i - 15) - 40, "(" & i.ToString & ") " & mondai(i), 35)
                gyou2(686, 121 * (i - 15) - 40 + 50, "    =" & monkotas(i), 35)
            End If
        Next
        End If
        ' When monnum is 10, each problem and its answer are drawn on one line instead of the
        ' two-line layout above.
        If monnum = 10 Then
            For i = 1 To 30
                If i <= 9 Then
                    gyou2(50, 121 * i - 40, "(" & i.ToString & ") " & mondai(i) & " =" & monkotas(i), 35)
                ElseIf i <= 15 Then
                    gyou2(36, 121 * i - 40, "(" & i.ToString & ") " & mondai(i) & " =" & monkotas(i), 35)
                Else
                    gyou2(686, 121 * (i - 15) - 40, "(" & i.ToString & ") " & mondai(i) & " =" & monkotas(i), 35)
                End If
            Next
        End If

        ' Vertical divider at x = 650 between the left column and the right column, which starts
        ' at x = 686.
        g.DrawLine(pen1b, 659 - 9, 50, 659 - 9, 1910)

        ' Downscales the finished page by about 0.469 into canvas, which becomes PictureBox1's
        ' image; img keeps the full resolution for printing.
        gc.DrawImage(img, 0, 0, 610, 908)
        Me.PictureBox1.Image = canvas
    End Sub
End Class
