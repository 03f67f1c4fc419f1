Imports System.Drawing.Printing
''' <summary>
''' Form66 lays out a printable worksheet. Form66_Load copies problem strings from Form65, then
''' gyou2 draws a heading and thirty numbered problems onto the bitmap img in two columns, and
''' PictureBox1 shows that bitmap. The problem strings carry a small markup of marker characters and
''' delimited tokens, which gyou2 and gyou23 turn into italic letters, exponents, roots, stretched
''' brackets and stacked fractions. Printing and the clipboard copy both take PictureBox1.Image, so
''' both output exactly what the load step drew.
''' </summary>
Public Class Form66
    Dim memoryImage As Bitmap
    Public canvas As New Bitmap(1300, 1935) : Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' img is the page bitmap that gyou2 draws on through g. Its 1300×1935 size matches
    ''' PictureBox1, and printing stretches it to the page.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935) : Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600) : Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' gyou23 is the only routine here that draws through g3. Each Graphics in these declarations
    ''' is created once from its bitmap when the form is constructed and is kept for the form's
    ''' lifetime. The drawing routines reuse it on every call rather than creating their own, apart
    ''' from the scratch img5 inside each routine.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600) : Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600) : Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600) : Dim pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' The drawing routines reach fonts only through fonttype1 to fonttype3, never through these
    ''' fields directly. The pixel advances in gyou2 and gyou23 are fixed numbers such as 14, 15 and
    ''' 28, not sizes measured from these faces. Changing a face or point size here therefore moves
    ''' the glyphs without moving their spacing.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23) : Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20) : Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic) : Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26) : Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16) : Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic) : Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12) : Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b, a 1 px black pen, draws every line and arc in this file: fraction bars, root
    ''' overlines, the arch over "¢" content and the column divider.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1) : Dim pen2b As New Pen(Color.Black, 2) : Dim pen3b As New Pen(Color.Black, 3) : Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1) : Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random
    ''' <summary>
    ''' Read from index 1; Form66_Load fills indices 1 to 100 from Form65.
    ''' </summary>
    Public monkota(100) As String : Public monkotas(100) As String : Public mondai(120) As String : Public monnum As Integer
    ''' <summary>
    ''' Set in Form66_Load: fonttype1 is the main 20 pt face, fonttype2 the small 12 pt face for
    ''' exponents, fonttype3 the italic 22 pt face for letters.
    ''' </summary>
    Dim fonttype1 As Font : Dim fonttype2 As Font : Dim fonttype3 As Font
    ''' <summary>
    ''' Filled at indices 1 to 100 by Form66_Load from the array of the same name on Form65,
    ''' alongside the three problem arrays above.
    ''' </summary>
    Public za(100) As String
    ''' <summary>
    ''' Returns the Shift_JIS byte count, used to tell half-width from full-width characters: "a"
    ''' gives 1 and "問" gives 2. Nothing throws ArgumentNullException.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        ' The byte count comes from encoding the whole string, so for several characters it is the
        ' sum over them. gyou2 and gyou23 only ever pass a single character and compare the count
        ' with that string's Length of 1. An empty string encodes to 0 bytes.
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or all of stTarget when it is shorter. A negative
    ''' iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' The test uses <=, so an iLength equal to the length returns the whole string through
        ' Substring(0). Example: sRight("abcde", 2) takes Substring(3) and gives "de",
        ' sRight("ab", 5) returns "ab", and an iLength of 0 gives an empty string.
        If iLength <= stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            sRight = stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or all of stTarget when it is shorter. A negative
    ''' iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Example: sLeft("abcde", 2) is Substring(0, 2), giving "ab". sLeft("ab", 5) falls to the
        ' Else branch and returns "ab" unchanged, and an iLength of 0 gives an empty string.
        If iLength <= stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)
        Else
            sLeft = stTarget
        End If
    End Function
    ''' <summary>
    ''' Asks for a printer, then for page setup, then prints one page. Cancelling either dialog
    ''' prints nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' A new PrintDocument is made on every click, so neither the printer nor the paper chosen
        ' on an earlier click is kept, and the margins below are reapplied each time. Its
        ' PrintPage event is wired to pd_PrintPage before either dialog opens, so Print always
        ' reaches that handler.
        Dim _printDocument As New PrintDocument()

        '2. 印刷処理のイベントを作る
        AddHandler _printDocument.PrintPage, AddressOf pd_PrintPage

        'ダイアログのコンポーネントを作成
        Dim _printDialog As New PrintDialog()                         '印刷ダイアログ
        Dim _pageSettingDialog As New PageSetupDialog()               'ページ設定ダイアログ

        '印刷設定
        _printDialog.Document = _printDocument                        '印刷ダイアログに印刷設定をする

        'ページ設定
        _pageSettingDialog.Document = _printDocument                  'ページ設定ダイアログにページ設定する
        ' Margins are in hundredths of an inch, so 150 is 1.5 inches on every side. They are set
        ' before the dialog opens, so it starts from these values.
        _pageSettingDialog.PageSettings.Margins.Top = 150
        _pageSettingDialog.PageSettings.Margins.Bottom = 150
        _pageSettingDialog.PageSettings.Margins.Right = 150
        _pageSettingDialog.PageSettings.Margins.Left = 150


        ' ダイアログ表示
        Dim result As DialogResult = _printDialog.ShowDialog()
        ' Any result other than OK ends the click here, including closing the window from its
        ' title bar. The page setup dialog therefore appears only after a printer was confirmed.
        If result <> DialogResult.OK Then
            Exit Sub
        End If
        result = _pageSettingDialog.ShowDialog()
        If result <> DialogResult.OK Then
            Exit Sub
        End If
        ' Print raises PrintPage. The printer and page settings are the ones the two dialogs wrote
        ' back to _printDocument.
        _printDocument.Print()
    End Sub
    ''' <summary>
    ''' Each job has exactly one page. The image is read from PictureBox1 when the page prints, so
    ''' Form66_Load must have run and set PictureBox1.Image. What prints is whatever img holds at
    ''' that moment.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As PrintPageEventArgs)

        ' MarginBounds is the page inside the margins, in hundredths of an inch. The 1300×1935
        ' image is stretched into it without keeping its proportions. On Letter paper with 150
        ' margins the rectangle is 550×800, a scale of about 0.42 across and 0.41 down.
        Dim pb As Rectangle = e.MarginBounds
        '＊＊＊高さ、幅を指定しない場合、デフォルトで１００％、ないと、狭まる＊＊＊

        e.Graphics.DrawImage(PictureBox1.Image, pb)
        '１ページのみ指定
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Draws st at (xx, yy) on img through g and wraps at su full-width characters per line. Plain
    ''' characters are drawn one by one. Single marker characters and the paired tokens
    ''' "&amp;...&amp;", "@...@", "¢...¢" and "#num/den#" are interpreted. fonttype1 to fonttype3
    ''' must be set before the call, as Form66_Load does.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        'Lsuは、１行当たりの文字数...文字数で指定する場合は、全角文字はダブルカウント(文字数*2) 
        Dim W As Integer : Dim LL1 As Integer
        ' W is the pen's x offset from xx in pixels on the current line. Lsu is the number of
        ' cells used on that line, where a half-width character counts one and a full-width
        ' character two. Both feed the wrap test after each token. sds collects the extra fraction
        ' width from "ß" and "á" and is reset for each fraction. LL holds IndexOf results while a
        ' token is cut out of st.
        Dim LL As Integer : Dim Lsu As Integer : Dim sds As Integer
        ' Scratch bitmap for stretched brackets and roots, redrawn for each one.
        Dim img5 As New Bitmap(50, 100) : Dim g5 As Graphics = Graphics.FromImage(img5)
        ' rr and sansuzedoka live for the whole call, across line wraps. Once "Þ", "ß" or "á" sets
        ' rr, it stays set until a "Ý" arrives. It therefore affects plain denominator characters
        ' in every later fraction of the string, not only the current one.
        Dim rr As Boolean = False : Dim sansuzedoka As Boolean = False
        ' ss holds the content of the current "&", "@" or "¢" token, or a fraction's numerator.
        ' ss2 holds a fraction's denominator. Both are overwritten by the next such token.
        Dim takasa As Integer : Dim ss As String : Dim ss2 As String
        ' ks is the centring shift for a fraction's shorter part, applied to the numerator or to
        ' the denominator depending on which is shorter. mk and mki are the bar lengths for the
        ' two cases, each computed from the longer part's length.
        Dim ks As Integer : Dim mk As Integer : Dim mki As Integer
        takasa = 40
        ' Puts the base row 12 px below the y the caller passed, where numerators drawn at yy - 12
        ' start.
        yy = 12 + yy
        ' Nothing carries over from an earlier call except what is already drawn on img, so each
        ' call lays out its string independently, starting from xx.
        W = 0 : Lsu = 0 : sds = 0
        ' jx walks across a fraction's numerator. jx2 is where a root's overline starts in the
        ' shorter-numerator case. sansu is the x where a pending "¶" overline starts. ks2 moves
        ' the denominator right after roots in a longer numerator.
        Dim jx As Integer : Dim jx2 As Integer : Dim sansu As Integer : Dim ks2 As Integer
        ' The bound is read once, from the original length. st shrinks from the front as tokens
        ' are consumed, so each pass looks at Left(st, 1), never at index i.
        For i As Integer = 1 To st.Length
            ' "Þ" and "Ý" are not drawn and take no width. They only switch rr, which moves
            ' denominator characters 4 px.
            If Strings.Left(st, 1) = "Þ" Then
                rr = True
            Else
                If Strings.Left(st, 1) = "Ý" Then
                    rr = False  '条件式の格納
                Else
                    ' A letter from a to z is drawn italic in fonttype3, 4 px higher than other
                    ' characters. m and w get 22 px, the others 15.
                    If Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                        g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + W, yy - 6 + 2)
                        If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            W += 22
                        Else
                            W += 15
                        End If

                        ' Each letter counts one cell but takes 15 px, more than the 13.5 px per
                        ' cell that the two wrap limits allow, so a line of letters meets the
                        ' pixel limit first. With su = 35 the 64th letter brings W to 960, past
                        ' 945, while Lsu is only 64 of 70.
                        Lsu += 1
                    Else
                        If Strings.Left(st, 1) = "~" Then
                            ' A small 3 is drawn 3 px right of the pen on the base row as a cube
                            ' exponent. It advances 12 px, less than a half-width character's 14,
                            ' and counts one cell.
                            g.DrawString("3", fonttype2, Brushes.Black, xx + W + 3, yy)
                            W += 12
                            Lsu += 1
                        Else
                            If Strings.Left(st, 1) = "¡" Then
                                ' Same as "~", but the small digit is 4.
                                g.DrawString("4", fonttype2, Brushes.Black, xx + W + 3, yy)
                                W += 12
                                Lsu += 1

                            Else
                                If Strings.Left(st, 1) = "Í" Then
                                    ' img5 is reused by every bracket, so it is cleared to white
                                    ' first. The glyph is drawn 7 px left to trim its side
                                    ' bearing. The 50×100 image is drawn into 50×200, doubling the
                                    ' bracket's height so it spans a stacked fraction from the
                                    ' numerator row at yy - 12.
                                    g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g5.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                                    g.DrawImage(img5, xx + W + 5, yy - 12, 50, 200)
                                    ' Only 11 px is advanced, although img5 is drawn 50 px wide.
                                    ' Because img5 was filled opaque white, the whole 50×200 block
                                    ' replaces what img already holds there. The block reaches
                                    ' from 5 px right of the pen and 12 px above the base row down
                                    ' to 188 px below it. Text in that area must be drawn after
                                    ' the bracket, which the left-to-right order gives within one
                                    ' line.
                                    W += 11
                                    Lsu += 1
                                Else
                                    If Strings.Left(st, 1) = "Ì" Then
                                        g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        ' The closing glyph is shifted only 4 px left, 3 px less
                                        ' than "(". Its image is placed 3 px right of the pen
                                        ' instead of 5, so it starts 2 px further left relative to
                                        ' the pen than an opening bracket's image.
                                        g5.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                        g.DrawImage(img5, xx + W + 3, yy - 12, 50, 200)
                                        ' A closing bracket advances 12 px, one more than an
                                        ' opening one.
                                        W += 14 - 5 + 3
                                        Lsu += 1
                                    Else
                                        If Strings.Left(st, 1) = "Ú" Then
                                            g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                            ' Curly braces follow the round-bracket method
                                            ' exactly: the same -7 and -4 glyph offsets, the same
                                            ' 5 and 3 px placements and the same 11 and 12 px
                                            ' advances.
                                            g5.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                            g.DrawImage(img5, xx + W + 5, yy - 12, 50, 200)
                                            W += 11
                                            Lsu += 1
                                        Else
                                            If Strings.Left(st, 1) = "Ù" Then
                                                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                g5.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                                g.DrawImage(img5, xx + W + 3, yy - 12, 50, 200)
                                                W += 14 - 5 + 3
                                                Lsu += 1
                                            Else
                                                If Strings.Left(st, 1) = "&" Then
                                                    ' The closing "&" is required. Without it IndexOf
                                                    ' returns -1 and Left throws. Example: "&12&xy"
                                                    ' becomes "12&xy   " with ss = "12", and st keeps
                                                    ' "&xy" plus padding for the Remove at the end of
                                                    ' the loop.
                                                    st = st.Remove(0, 1) + "   "
                                                    LL = st.IndexOf("&")
                                                    ss = Strings.Left(st, LL)
                                                    Dim no As String = "" : Dim nn As Integer
                                                    For nn = 1 To ss.Length + 2
                                                        no = no + " "
                                                    Next
                                                    ' There are always more added spaces than removed
                                                    ' characters. Any padding the loop reaches is drawn
                                                    ' as blank half-width cells, each adding 14 px to W
                                                    ' and one cell toward the wrap limit.
                                                    st = st.Remove(0, LL) + no
                                                    ' The sign is drawn 3 px right of the pen and the
                                                    ' radicand 19 px past that, both on the base row,
                                                    ' before W moves.
                                                    g.DrawString("√", fonttype1, Brushes.Black, xx + W + 3, yy)
                                                    g.DrawString(ss, fonttype1, Brushes.Black, xx + W + 3 + 19, yy)
                                                    ' The root sign takes 24 px and each radicand
                                                    ' character 16 px. Lsu counts the sign as one cell.
                                                    ' Example: "&12&" adds 56 px and 3 cells.
                                                    W += ss.Length * 16 + 24
                                                    Lsu += ss.Length + 1
                                                    ' The overline runs from the start of the radicand
                                                    ' to the new right edge, 1 px below yy. For "12" it
                                                    ' is 32 px long.
                                                    g.DrawLine(pen1b, xx + W - (ss.Length * 16), yy + 1, xx + W, yy + 1)

                                                Else
                                                    ' "@...@" draws its content as one string at 16 px
                                                    ' per character. Letters inside stay in fonttype1,
                                                    ' not italic, and marker characters inside are not
                                                    ' interpreted.
                                                    If Strings.Left(st, 1) = "@" Then
                                                        st = st.Remove(0, 1) + "   "
                                                        LL = st.IndexOf("@")
                                                        ' An unclosed "@" fails the same way as an unclosed
                                                        ' "&": IndexOf gives -1 and Left throws. The padding
                                                        ' rule is also the same, ss.Length + 2 spaces after
                                                        ' the first three.
                                                        ss = Strings.Left(st, LL)
                                                        Dim no As String = "" : Dim nn As Integer
                                                        For nn = 1 To ss.Length + 2
                                                            no = no + " "
                                                        Next
                                                        st = st.Remove(0, LL) + no
                                                        g.DrawString(ss, fonttype1, Brushes.Black, xx + W + 3, yy)
                                                        ' 16 px per character is wider than the 14 px a
                                                        ' plain half-width digit gets. So "@12@" occupies 32
                                                        ' px where the plain digits "12" would take 28,
                                                        ' while both count two cells.
                                                        W += ss.Length * 16
                                                        Lsu += ss.Length

                                                    Else
                                                        If Strings.Left(st, 1) = "¢" Then
                                                            st = st.Remove(0, 1) + "   "
                                                            LL = st.IndexOf("¢")
                                                            ss = Strings.Left(st, LL)
                                                            Dim no As String = "" : Dim nn As Integer
                                                            For nn = 1 To ss.Length + 2
                                                                no = no + " "
                                                            Next
                                                            st = st.Remove(0, LL) + no
                                                            g.DrawString(ss, fonttype1, Brushes.Black, xx + W + 3, yy)
                                                            W += ss.Length * 16
                                                            ' The arc's left edge is W - 8·len - 8 after the
                                                            ' advance, so its centre sits 8·len - 4 px left of
                                                            ' the new pen. That is within a pixel of the
                                                            ' content's midpoint whatever the length. For
                                                            ' "¢ab¢", W grows by 32 and the 24 px arc spans
                                                            ' exactly the last 24 px.
                                                            Lsu += ss.Length
                                                            ' An arch 24 by 10 px, sweeping 170° from 185°: the
                                                            ' upper half of a flat ellipse.
                                                            g.DrawArc(pen1b, xx + W - (ss.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
                                                        Else
                                                            ' Stacks "+" 10 px above "-" to form a plus-minus
                                                            ' sign 17 px wide.
                                                            If Strings.Left(st, 1) = "Æ" Then '±
                                                                g.DrawString("+", fonttype1, Brushes.Black, xx + W + 3, yy - 2)
                                                                g.DrawString("-", fonttype1, Brushes.Black, xx + W + 3, yy + 8)
                                                                W += 17
                                                                Lsu += 1

                                                            Else
                                                                ' fonttype2 is the small 12 pt face, so a 2 drawn at
                                                                ' the base row reads as an exponent. "Ò" and "Ó"
                                                                ' below raise the digit 12 px, to the numerator row.
                                                                If Strings.Left(st, 1) = "^" Then '２乗
                                                                    g.DrawString("2", fonttype2, Brushes.Black, xx + W + 3, yy)
                                                                    W += 12
                                                                    Lsu += 1
                                                                Else
                                                                    If Strings.Left(st, 1) = "Ò" Then '２乗
                                                                        g.DrawString("2", fonttype2, Brushes.Black, xx + W + 3, yy - 12)
                                                                        W += 12
                                                                        Lsu += 1
                                                                    Else
                                                                        If Strings.Left(st, 1) = "Ó" Then
                                                                            g.DrawString("3", fonttype2, Brushes.Black, xx + W + 3, yy - 12)
                                                                            W += 12
                                                                            Lsu += 1
                                                                        Else
                                                                            ' "¶" stretches a root sign 1.8 times in height (100
                                                                            ' px source into 180 px), so it spans both rows of a
                                                                            ' fraction. sansu records where its overline starts.
                                                                            If Strings.Left(st, 1) = "¶" Then
                                                                                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                                                g5.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                                                                                g.DrawImage(img5, xx + W + 5, yy - 12, 50, 180)
                                                                                ' This erases an 8×12 area from 12 to 20 px right of
                                                                                ' where the stretched sign starts, between the
                                                                                ' numerator row and the base row. It lies just under
                                                                                ' where the "¶" overline will later run at yy - 12.
                                                                                g.FillRectangle(Brushes.White, xx + W + 17, yy - 12, 8, 12)
                                                                                W += 13
                                                                                Lsu += 1
                                                                                sansuzedoka = True
                                                                                ' sansu is taken after the 13 px advance, so the
                                                                                ' overline starts 3 px past the new pen. The flag is
                                                                                ' cleared only in the fraction and plain-character
                                                                                ' branch below, which also draws the line.
                                                                                sansu = xx + W + 3
                                                                            Else
                                                                                ' "#num/den#" draws a fraction. A missing "/" or
                                                                                ' closing "#" makes IndexOf return -1, and Left then
                                                                                ' throws.
                                                                                If Strings.Left(st, 1) = "#" Then
                                                                                    ' Only two spaces are added at this first cut,
                                                                                    ' against three for "&", "@" and "¢". The two long
                                                                                    ' runs appended below make up the rest of the
                                                                                    ' padding.
                                                                                    st = st.Remove(0, 1) + "  "
                                                                                    ' LL + 1 also drops the "/". The closing "#" is left
                                                                                    ' for the Remove at the end of the loop. Both cuts
                                                                                    ' append long padding runs that include a full-width
                                                                                    ' space.
                                                                                    LL = st.IndexOf("/") : ss = Strings.Left(st, LL)
                                                                                    st = st.Remove(0, LL + 1) + "                   　  "
                                                                                    LL = st.IndexOf("#") : ss2 = Strings.Left(st, LL)
                                                                                    st = st.Remove(0, LL) + "                    　 "
                                                                                    ' This 2 px gap comes before every fraction,
                                                                                    ' including the "0" and whole-number cases.
                                                                                    W += 2
                                                                                    ' sds starts at zero for each fraction, so "ß" and
                                                                                    ' "á" in one fraction do not widen the next
                                                                                    ' fraction's bar. rr, by contrast, is not reset
                                                                                    ' here.
                                                                                    sds = 0
                                                                                    ' A numerator of exactly "0" is drawn as a plain 0
                                                                                    ' with no bar. A denominator of exactly "1" shows
                                                                                    ' the numerator alone. So "#0/5#" shows 0 and
                                                                                    ' "#7/1#" shows 7.
                                                                                    If ss = "0" Then
                                                                                        g.DrawString("0", fonttype1, Brushes.Black, xx + W, yy)
                                                                                        ' The lone 0 takes 15 px and one cell, the same as
                                                                                        ' one character of a whole-number result.
                                                                                        W += 15 : Lsu += 1
                                                                                    Else
                                                                                        If ss2 = "1" Then
                                                                                            g.DrawString(ss, fonttype1, Brushes.Black, xx + W, yy)
                                                                                            ' The whole-number case draws ss in one call, so
                                                                                            ' marker characters inside it, such as "^" or "√",
                                                                                            ' appear literally. It takes 15 px and one cell per
                                                                                            ' character. Example: "#12/1#" adds 2 + 30 px and 2
                                                                                            ' cells.
                                                                                            W += ss.Length * 15
                                                                                            Lsu += ss.ToString.Length
                                                                                        Else
                                                                                            '上と下で文字数の異なる場合
                                                                                            If ss.ToString.Length < ss2.ToString.Length Then
                                                                                                ' ks centres the shorter numerator over the
                                                                                                ' denominator, at 7 px (about half a cell) per
                                                                                                ' missing character. Example: "#1/12#" gives ks = 7.
                                                                                                Dim rootsu As Integer : ks = (ss2.ToString.Length - ss.ToString.Length) * 7
                                                                                                ' jx starts 5 px right of the pen, the same left
                                                                                                ' edge that the bar and the denominator use.
                                                                                                jx = xx + W + 5
                                                                                                ' jd, jxx, jxxx and ks2 start from zero for each
                                                                                                ' fraction, so values from an earlier fraction never
                                                                                                ' reach this one.
                                                                                                Dim jd As Integer = 0 : Dim jxx As Integer = 0 : Dim jxxx As Integer = 0 : ks2 = 0
                                                                                                ' ks stays fixed over the whole numerator. Each
                                                                                                ' character goes to jx + ks while jx advances by
                                                                                                ' that character's own width.
                                                                                                For u As Integer = 0 To ss.Length - 1
                                                                                                    If ss.Substring(u, 1) = "√" Then  '　分数ルート　√1/2
                                                                                                        g.DrawString("√", fonttype1, Brushes.Black, jx + ks, yy - 12)
                                                                                                        ' A root in the numerator records jx2, where its
                                                                                                        ' overline starts, and rootsu, the number of
                                                                                                        ' characters from the root sign to the end of the
                                                                                                        ' numerator. For "1+√3", rootsu is 2.
                                                                                                        jxx = jx + 15 + 5 : jx = jx + 15 + 2 : jd = 6 : ks2 = 2 : jx2 = jx : rootsu = ss.Length - ss.IndexOf("√")
                                                                                                    Else
                                                                                                        If ss.Substring(u, 1) = "Æ" Then  '　分数　±　複合数字の型は＋−
                                                                                                            ' Inside a numerator, the plus-minus sign advances
                                                                                                            ' 14 px and an exponent 2 advances 10 px. Letters
                                                                                                            ' and other characters advance 14 px.
                                                                                                            g.DrawString("+", fonttype1, Brushes.Black, jx + ks, yy - 12 - 2)
                                                                                                            g.DrawString("-", fonttype1, Brushes.Black, jx + ks, yy - 12 + 8)
                                                                                                            jx = jx + 14
                                                                                                        Else
                                                                                                            If ss.Substring(u, 1) = "^" Then '　分数　有理数の指数２
                                                                                                                ' An exponent 2 is drawn 4 px right of jx in the
                                                                                                                ' small face and advances only 10 px.
                                                                                                                g.DrawString("2", fonttype2, Brushes.Black, jx + ks + 4, yy - 12)
                                                                                                                jx = jx + 10
                                                                                                            Else
                                                                                                                If ss.Substring(u, 1) >= "a" And ss.Substring(u, 1) <= "z" Then
                                                                                                                    ' Numerator letters are drawn 3 px above the
                                                                                                                    ' numerator row at yy - 12, one pixel less lift than
                                                                                                                    ' letters get on the base row.
                                                                                                                    g.DrawString(ss.Substring(u, 1), fonttype3, Brushes.Black, jx + ks, yy - 12 - 5 + 2)
                                                                                                                    jx = jx + 14
                                                                                                                Else
                                                                                                                    If ss.Substring(u, 1) = "ß" Then　'　分数　無理数の指数２
                                                                                                                        g.DrawString("√", fonttype1, Brushes.Black, jx + ks, yy - 12)
                                                                                                                        rr = True
                                                                                                                        ' ß and á draw a root sign with a fixed overline: 18
                                                                                                                        ' px for ß, 31 px for á, at yy - 11 like the other
                                                                                                                        ' numerator overlines. Each adds 5 px to sds, which
                                                                                                                        ' widens the fraction bar and the advance. Each also
                                                                                                                        ' sets rr, which lowers later denominator characters
                                                                                                                        ' by 4 px for the rest of the string.
                                                                                                                        g.DrawLine(pen1b, jx + ks + 18, 25 + yy - 12 - 24, jx + ks + 18 + 10 + 8, 25 + yy - 12 - 24)
                                                                                                                        ' "ß" and "á" advance 17 px, 3 more than a plain
                                                                                                                        ' numerator character.
                                                                                                                        jx = jx + 3 + 14 : ks2 += 3 : sds += 5
                                                                                                                    Else
                                                                                                                        If ss.Substring(u, 1) = "á" Then
                                                                                                                            g.DrawString("√", fonttype1, Brushes.Black, jx + ks, yy - 12)
                                                                                                                            rr = True
                                                                                                                            g.DrawLine(pen1b, jx + ks + 18, 25 + yy - 12 - 24, jx + ks + 18 + 31, 25 + yy - 12 - 24)
                                                                                                                            jx = jx + 3 + 14 : ks2 += 3 : sds += 5
                                                                                                                        Else
                                                                                                                            ' Digits, operators and any other character land
                                                                                                                            ' here at 14 px each, in the main face, with no
                                                                                                                            ' half-width or full-width test.
                                                                                                                            g.DrawString(ss.Substring(u, 1), fonttype1, Brushes.Black, jx + ks, yy - 12)
                                                                                                                            jx = jx + 14
                                                                                                                        End If
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                    ' After a root, each "+" or "-" sets jxxx to 5 px
                                                                                                    ' into that operator's cell, so the root's overline
                                                                                                    ' can stop there. The last such operator in the
                                                                                                    ' numerator wins.
                                                                                                    If jd = 6 Then
                                                                                                        If (ss.Substring(u, 1) = "+") Or (ss.Substring(u, 1) = "-") Then
                                                                                                            jxxx = jx + 5 - 14
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' The overline is drawn whenever the numerator holds
                                                                                                ' a root sign. Its length is
                                                                                                ' 15 px per character from the root on, minus 7.
                                                                                                If (ss.IndexOf("√")) >= 0 Then
                                                                                                    ' Example: for "1+√3" over the five-character
                                                                                                    ' "12345", ks is 7 and rootsu is 2. The line runs 23
                                                                                                    ' px from jx2 + 7, 1 px below the numerator row.
                                                                                                    g.DrawLine(pen1b, jx2 + ks, yy - 11, jx2 + ks + (15 * rootsu) - 7, yy - 11)
                                                                                                End If
                                                                                                '下の数字
                                                                                                For i2 As Integer = 0 To ss2.Length - 1
                                                                                                    If ss2.Substring(i2, 1) >= "a" And ss2.Substring(i2, 1) <= "z" Then
                                                                                                        ' Denominator characters sit 23 px below the
                                                                                                        ' numerator row on a 15 px grid, starting at the
                                                                                                        ' fraction's left edge.
                                                                                                        g.DrawString(ss2.Substring(i2, 1), fonttype3, Brushes.Black, xx + W + 5 + (15 * i2), 23 + yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        If ss2.Substring(i2, 1) = "^" Then
                                                                                                            ' An exponent 2 in the denominator still takes a
                                                                                                            ' full 15 px slot, though in the numerator it
                                                                                                            ' advances only 10 px.
                                                                                                            g.DrawString("2", fonttype2, Brushes.Black, xx + W + 5 + (15 * i2), 23 + yy - 12 + 2)
                                                                                                        Else
                                                                                                            If ss2.Substring(i2, 1) = "ß" Then　'　分数　無理数の指数２
                                                                                                                ' Roots in the denominator sit 4 px lower than plain
                                                                                                                ' denominator characters, with an overline of 10 px
                                                                                                                ' for ß and 25 px for á.
                                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xx + W + 5 + (15 * i2), 23 + yy - 8)
                                                                                                                rr = True
                                                                                                                ' The ß overline starts 25 px right of where its
                                                                                                                ' sign was drawn: the sign is at xx + W + 5 + 15·i2
                                                                                                                ' and the line at xx + W + 30 + 15·i2, at height yy
                                                                                                                ' + 16. It does not move the following denominator
                                                                                                                ' characters, which stay on the 15 px grid.
                                                                                                                g.DrawLine(pen1b, xx + W + 15 + (15 * (i2 + 1)), 25 + yy - 9, xx + W + 15 + (15 * (i2 + 1)) + 10, 25 + yy - 9)
                                                                                                                ' sds grows here after the numerator has been drawn,
                                                                                                                ' so it still widens this fraction's bar and advance
                                                                                                                ' below.
                                                                                                                sds += 5
                                                                                                            Else
                                                                                                                If ss2.Substring(i2, 1) = "á" Then
                                                                                                                    g.DrawString("√", fonttype1, Brushes.Black, xx + W + 5 + (15 * i2), 23 + yy - 8)
                                                                                                                    rr = True
                                                                                                                    g.DrawLine(pen1b, xx + W + 15 + (15 * (i2 + 1)), 25 + yy - 9, xx + W + 15 + (15 * (i2 + 1)) + 25, 25 + yy - 9)
                                                                                                                    sds += 5
                                                                                                                Else
                                                                                                                    If rr = False Then
                                                                                                                        g.DrawString(ss2.Substring(i2, 1), fonttype1, Brushes.Black, xx + W + 5 + (15 * i2), 23 + yy - 12)
                                                                                                                        g.DrawString(ss2.Substring(i2, 1), fonttype1, Brushes.Black, xx + W + 5 + (15 * i2), 23 + yy - 12)
                                                                                                                    Else
                                                                                                                        g.DrawString(ss2.Substring(i2, 1), fonttype1, Brushes.Black, xx + W + 5 + (15 * i2), 23 + yy - 8)
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' Example: "#1/12#" gives mk = 31, a 39 px bar plus
                                                                                                ' sds, and an advance of 43 px plus sds. Lsu grows
                                                                                                ' by 3.
                                                                                                mk = (ss2.ToString.Length * 13) + 5
                                                                                                ' The bar is at yy + 13. That is 25 px below where
                                                                                                ' numerator strings start and 2 px below where
                                                                                                ' denominator strings start.
                                                                                                g.DrawLine(pen1b, xx + W + 5, 25 + yy - 12, xx + W + mk + sds + 13, 25 + yy - 12)
                                                                                                W += mk + 7 + 5 + sds
                                                                                                ' Lsu counts the denominator's length plus one here
                                                                                                ' and the numerator's length plus one in the other
                                                                                                ' branch: in each case the longer part plus one.
                                                                                                Lsu += ss2.ToString.Length + 1
                                                                                            Else
                                                                                                ' The numerator here is at least as long as the
                                                                                                ' denominator, so ks shifts the denominator right
                                                                                                ' instead. Equal lengths give ks = 0.
                                                                                                ks = (ss.ToString.Length - ss2.ToString.Length) * 7
                                                                                                jx = xx + W + 5
                                                                                                Dim jd As Integer = 0 : Dim jxx As Integer = 0 : Dim jxxe As Integer = 0 : Dim jxxx As Integer = 0 : ks2 = 0
                                                                                                ' Unlike the branch above, numerator characters are
                                                                                                ' placed at jx alone, because here ks moves the
                                                                                                ' denominator instead.
                                                                                                For u As Integer = 0 To ss.Length - 1
                                                                                                    If ss.Substring(u, 1) = "√" Then  '　分数　ルート　√1/2
                                                                                                        g.DrawString("√", fonttype1, Brushes.Black, jx, yy - 12)
                                                                                                        ' jd = 6 marks a root in the numerator and widens
                                                                                                        ' both the fraction bar and the advance by 6 px. ks2
                                                                                                        ' = 2 nudges the denominator right to match. jxx is
                                                                                                        ' where the root's overline starts.
                                                                                                        jxx = jx + 15 + 5 : jx = jx + 15 + 2 : jd = 6 : ks2 = 2
                                                                                                    Else
                                                                                                        If ss.Substring(u, 1) = "Æ" Then  '　分数　±　複合数字の型は＋−
                                                                                                            g.DrawString("+", fonttype1, Brushes.Black, jx, yy - 12 - 2)
                                                                                                            g.DrawString("-", fonttype1, Brushes.Black, jx, yy - 12 + 8)
                                                                                                            jx = jx + 14
                                                                                                        Else
                                                                                                            If ss.Substring(u, 1) = "^" Then '　分数　有理数の指数２
                                                                                                                g.DrawString("2", fonttype2, Brushes.Black, jx + 4, yy - 12)
                                                                                                                jx = jx + 10
                                                                                                            Else
                                                                                                                If ss.Substring(u, 1) >= "a" And ss.Substring(u, 1) <= "z" Then
                                                                                                                    g.DrawString(ss.Substring(u, 1), fonttype3, Brushes.Black, jx, yy - 12 - 5 + 2)
                                                                                                                    jx = jx + 14
                                                                                                                Else
                                                                                                                    If ss.Substring(u, 1) = "ß" Then　'　分数　無理数の指数２
                                                                                                                        g.DrawString("√", fonttype1, Brushes.Black, jx, yy - 12)
                                                                                                                        rr = True
                                                                                                                        g.DrawLine(pen1b, jx + 18, 25 + yy - 12 - 24, jx + 18 + 10 + 8, 25 + yy - 12 - 24)
                                                                                                                        jx = jx + 3 + 14 : ks2 += 3 : sds += 5
                                                                                                                    Else
                                                                                                                        If ss.Substring(u, 1) = "á" Then
                                                                                                                            g.DrawString("√", fonttype1, Brushes.Black, jx, yy - 12)
                                                                                                                            rr = True
                                                                                                                            g.DrawLine(pen1b, jx + 18, 25 + yy - 12 - 24, jx + 18 + 31, 25 + yy - 12 - 24)
                                                                                                                            jx = jx + 3 + 14 : ks2 += 3 : sds += 5
                                                                                                                        Else
                                                                                                                            g.DrawString(ss.Substring(u, 1), fonttype1, Brushes.Black, jx, yy - 12)
                                                                                                                            jx = jx + 14
                                                                                                                        End If
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If

                                                                                                    If jd = 6 Then
                                                                                                        If (ss.Substring(u, 1) = "+") Or (ss.Substring(u, 1) = "-") Then
                                                                                                            jxxx = jx + 5 - 14
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' The overline ends at the last operator after the
                                                                                                ' root if there is one, otherwise 5 px past the
                                                                                                ' numerator's end. jxxx is above zero only when such
                                                                                                ' an operator was seen.
                                                                                                If jd = 6 Then
                                                                                                    jxxe = jx + 5
                                                                                                    ' Example: take "√3+1" over "2", with jx0 = xx + W +
                                                                                                    ' 5. The root sets jxx to jx0 + 20 and jx to jx0 +
                                                                                                    ' 17. The 3 brings jx to jx0 + 31, the "+" brings it
                                                                                                    ' to jx0 + 45 and sets jxxx to jx0 + 36, and the 1
                                                                                                    ' brings jx to jx0 + 59, so jxxe is jx0 + 64. The
                                                                                                    ' overline runs from jx0 + 20 to jx0 + 36, over the
                                                                                                    ' 3 only.
                                                                                                    If jxxe > jxxx And jxxx > 0 Then
                                                                                                        g.DrawLine(pen1b, jxx, yy - 11, jxxx, yy - 11)
                                                                                                    Else
                                                                                                        g.DrawLine(pen1b, jxx, yy - 11, jxxe, yy - 11)
                                                                                                    End If
                                                                                                End If
                                                                                                '下の数字
                                                                                                For i2 As Integer = 0 To ss2.Length - 1
                                                                                                    If ss2.Substring(i2, 1) >= "a" And ss2.Substring(i2, 1) <= "z" Then
                                                                                                        ' ks2 gains 2 for a root and 3 for each ß or á,
                                                                                                        ' keeping the denominator under the widened
                                                                                                        ' numerator.
                                                                                                        g.DrawString(ss2.Substring(i2, 1), fonttype3, Brushes.Black, xx + W + 5 + ks + ks2 + (15 * i2), 23 + yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        If ss2.Substring(i2, 1) = "^" Then
                                                                                                            ' Denominator positions add ks and ks2 to the same
                                                                                                            ' 15 px grid as the other branch. So "#√3+1/2#",
                                                                                                            ' with ks 21 and ks2 2, starts its denominator 23 px
                                                                                                            ' right of the fraction's left edge.
                                                                                                            g.DrawString("2", fonttype2, Brushes.Black, xx + W + 5 + ks + ks2 + (15 * i2), 23 + yy - 12 + 2)
                                                                                                        Else
                                                                                                            If ss2.Substring(i2, 1) = "ß" Then　'　分数　無理数の指数２
                                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xx + W + 5 + ks + ks2 + (15 * i2), 23 + yy - 8)
                                                                                                                rr = True
                                                                                                                g.DrawLine(pen1b, xx + W + 15 + ks + ks2 + (15 * (i2 + 1)), 25 + yy - 9, xx + W + 15 + ks + ks2 + (15 * (i2 + 1)) + 10, 25 + yy - 9)
                                                                                                                sds += 5
                                                                                                            Else
                                                                                                                If ss2.Substring(i2, 1) = "á" Then
                                                                                                                    g.DrawString("√", fonttype1, Brushes.Black, xx + W + 5 + ks + ks2 + (15 * i2), 23 + yy - 8)
                                                                                                                    rr = True
                                                                                                                    g.DrawLine(pen1b, xx + W + 15 + ks + ks2 + (15 * (i2 + 1)), 25 + yy - 9, xx + W + 15 + ks + ks2 + (15 * (i2 + 1)) + 25, 25 + yy - 9)
                                                                                                                    sds += 5
                                                                                                                Else
                                                                                                                    If rr = False Then
                                                                                                                        g.DrawString(ss2.Substring(i2, 1), fonttype1, Brushes.Black, xx + W + 5 + ks + ks2 + (15 * i2), 23 + yy - 12)
                                                                                                                    Else
                                                                                                                        g.DrawString(ss2.Substring(i2, 1), fonttype1, Brushes.Black, xx + W + 5 + ks + ks2 + (15 * i2), 23 + yy - 8)
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' Example: "#3/4#" gives mki = 19, a 21 px bar from
                                                                                                ' W + 5 and an advance of 26 px. A root adds 6 to
                                                                                                ' both, and each ß or á adds 5.
                                                                                                mki = (ss.ToString.Length * 14) + 5
                                                                                                g.DrawLine(pen1b, xx + W + 5, 25 + yy - 12, xx + W + mki + 7 + jd + sds, 25 + yy - 12)
                                                                                                W += mki + 7 + 5 + jd - 5 + sds
                                                                                                ' Example: "#3/4#" counts 2 cells while taking 28
                                                                                                ' px, including the 2 px gap.
                                                                                                Lsu += ss.ToString.Length + 1
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                Else
                                                                                    ' Any other character is drawn as it is. One
                                                                                    ' Shift_JIS byte means half-width: 14 px and one
                                                                                    ' cell. Two bytes means full-width: 28 px and two
                                                                                    ' cells. "°" is the exception: two cells but only 12
                                                                                    ' px.
                                                                                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + W, yy)
                                                                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                                        W += 14
                                                                                        ' Half-width characters take 14 px per cell, just
                                                                                        ' above the 13.5 px per cell ratio the two limits
                                                                                        ' set. A run of them therefore wraps on width before
                                                                                        ' the cell count: with su = 35, the 68th brings W to
                                                                                        ' 952 while Lsu is 68.
                                                                                        Lsu += 1
                                                                                    Else
                                                                                        If Strings.Left(st, 1) = "°" Then
                                                                                            W += 12
                                                                                        Else
                                                                                            W += 28
                                                                                        End If
                                                                                        ' Example: "問" is two bytes, so it takes 28 px and 2
                                                                                        ' cells. With su = 20, the 20th full-width character
                                                                                        ' brings W to 560, past 540, and Lsu to 40 at the
                                                                                        ' same step, so both limits trigger together.
                                                                                        Lsu += 2
                                                                                    End If
                                                                                End If
                                                                                ' The "¶" overline is drawn only here, after the
                                                                                ' next token handled by the fraction or
                                                                                ' plain-character branch. It covers up to that token
                                                                                ' at the numerator row, yy - 12. A letter, bracket
                                                                                ' or other marker in between leaves the flag set.
                                                                                If sansuzedoka = True Then
                                                                                    g.DrawLine(pen1b, sansu, yy - 12, W + xx, yy - 12)
                                                                                    sansuzedoka = False
                                                                                End If

                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Wraps when the cell count reaches twice su or the width passes 27 px per su. With su
            ' = 35 that is 70 cells or more than 945 px; with su = 20, 40 cells or more than 540
            ' px. The check runs after each whole token, so a fraction or root is never split
            ' across lines and can extend past the limit.
            If Lsu >= su * 2 Or W > 27 * su Then
                ' The first character of st is the one just drawn, so Mid(st, 2, 1) is the next
                ' one. A following 。，,｡ is drawn at the end of this line and removed, so no line
                ' starts with that punctuation. The added space keeps st long enough for the loop.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' The punctuation is drawn at the current pen without moving W or Lsu, which
                    ' reset just below, so it hangs past the wrap point on the line it ends.
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + W, yy)
                    st = st + " "
                    st = st.Remove(0, 1)  '句読点で始まる場合は除く
                End If
                ' Lines are takasa = 40 px apart, and W restarts at the caller's xx.
                LL1 = W : Lsu = 0 : yy = yy + takasa : W = 0
            End If
            ' Every pass drops exactly one leading character. A multi-character token cuts its
            ' content and leaves its closing marker in front, so this line consumes that marker.
            ' The loop count was fixed from the original length, so each cut is made up with
            ' trailing spaces. They keep st from running empty, which matters because Remove(0, 1)
            ' on an empty string throws.
            st = st.Remove(0, 1)

        Next

        ' img5 and g5 are made and released within each call, so no bracket or root image carries
        ' over between calls.
        g5.Dispose() : img5.Dispose()
    End Sub
    ''' <summary>
    ''' Same markup and layout as gyou2, but drawn on g3, the 300×600 img3, so anything outside that
    ''' area is cut off. "Þ", "Ý", "¶", "ß" and "á" get no special handling here and are drawn as
    ''' plain characters. Fraction widths have no sds term.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        'Lsuは、１行当たりの文字数...文字数で指定する場合は、全角文字はダブルカウント(文字数*2) 
        Dim W As Integer : Dim LL1 As Integer
        Dim LL As Integer : Dim Lsu As Integer
        ' This is the same per-call scratch bitmap as in gyou2, used for the stretched brackets.
        Dim img5 As New Bitmap(50, 100) : Dim g5 As Graphics = Graphics.FromImage(img5)
        ' zedoka takes the role ss has in gyou2 for the "&", "@" and "¢" tokens, while ss and ss2
        ' still hold a fraction's numerator and denominator. This routine has no rr, sds or sansu.
        Dim takasa As Integer : Dim ss As String : Dim ss2 As String : Dim zedoka As String
        Dim ks As Integer : Dim mk As Integer : Dim mki As Integer
        takasa = 40
        ' This is the same 12 px shift as in gyou2, so a string drawn by either routine at the
        ' same yy shares its base row.
        yy = 12 + yy
        W = 0 : Lsu = 0
        Dim jx As Integer : Dim jx2 As Integer : Dim ks2 As Integer
        ' As in gyou2, the pass count is fixed from the starting length and every pass ends by
        ' removing one leading character. Tokens here rely on the same trailing-space padding.
        For i As Integer = 1 To st.Length
            ' Letters use the same italic face, 4 px lift and 15 or 22 px advances as in gyou2.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + W, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    W += 22
                Else
                    W += 15
                End If

                Lsu += 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fonttype2, Brushes.Black, xx + W + 3, yy)
                    W += 12
                    Lsu += 1
                Else
                    If Strings.Left(st, 1) = "¡" Then
                        g3.DrawString("4", fonttype2, Brushes.Black, xx + W + 3, yy)
                        W += 12
                        Lsu += 1
                    Else
                        If Strings.Left(st, 1) = "Í" Then
                            g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g5.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                            ' The opaque 50×200 image can blank up to 188 px below the base row, a
                            ' third of img3's 600 px height. It is clipped at the bitmap's edge.
                            g3.DrawImage(img5, xx + W + 5, yy - 12, 50, 200)
                            W += 11
                            Lsu += 1
                        Else
                            If Strings.Left(st, 1) = "Ì" Then
                                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g5.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                g3.DrawImage(img5, xx + W + 3, yy - 12, 50, 200)
                                W += 14 - 5 + 3
                                Lsu += 1
                            Else
                                If Strings.Left(st, 1) = "Ú" Then
                                    g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g5.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                    g3.DrawImage(img5, xx + W + 5, yy - 12, 50, 200)
                                    W += 11
                                    Lsu += 1
                                Else
                                    If Strings.Left(st, 1) = "Ù" Then
                                        g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        g5.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                        g3.DrawImage(img5, xx + W + 3, yy - 12, 50, 200)
                                        W += 14 - 5 + 3
                                        Lsu += 1
                                    Else
                                        ' Same "&...&" root token and padding as in gyou2. The
                                        ' closing "&" is required.
                                        If Strings.Left(st, 1) = "&" Then
                                            st = st.Remove(0, 1) + "   "
                                            LL = st.IndexOf("&")
                                            zedoka = Strings.Left(st, LL)
                                            Dim no As String = "" : Dim nn As Integer
                                            For nn = 1 To zedoka.Length + 2
                                                no = no + " "
                                            Next
                                            st = st.Remove(0, LL) + no
                                            g3.DrawString("√", fonttype1, Brushes.Black, xx + W + 3, yy)
                                            g3.DrawString(zedoka, fonttype1, Brushes.Black, xx + W + 3 + 19, yy)
                                            W += zedoka.Length * 16 + 24
                                            Lsu += zedoka.Length + 1
                                            g3.DrawLine(pen1b, xx + W - (zedoka.Length * 16), yy + 1, xx + W, yy + 1)

                                        Else
                                            If Strings.Left(st, 1) = "@" Then
                                                st = st.Remove(0, 1) + "   "
                                                LL = st.IndexOf("@")
                                                zedoka = Strings.Left(st, LL)
                                                Dim no As String = "" : Dim nn As Integer
                                                For nn = 1 To zedoka.Length + 2
                                                    no = no + " "
                                                Next
                                                st = st.Remove(0, LL) + no
                                                g3.DrawString(zedoka, fonttype1, Brushes.Black, xx + W + 3, yy)
                                                W += zedoka.Length * 16
                                                Lsu += zedoka.Length

                                            Else
                                                If Strings.Left(st, 1) = "¢" Then
                                                    st = st.Remove(0, 1) + "   "
                                                    LL = st.IndexOf("¢")
                                                    zedoka = Strings.Left(st, LL)
                                                    Dim no As String = "" : Dim nn As Integer
                                                    For nn = 1 To zedoka.Length + 2
                                                        no = no + " "
                                                    Next
                                                    st = st.Remove(0, LL) + no
                                                    g3.DrawString(zedoka, fonttype1, Brushes.Black, xx + W + 3, yy)
                                                    W += zedoka.Length * 16
                                                    Lsu += zedoka.Length
                                                    g3.DrawArc(pen1b, xx + W - (zedoka.Length * 8) - 8, yy - 2, 24, 10, 185, 170)
                                                Else
                                                    If Strings.Left(st, 1) = "Æ" Then '±
                                                        ' The plus-minus sign is built as in gyou2: "+" 2 px
                                                        ' above and "-" 8 px below the base row, 17 px wide.
                                                        g3.DrawString("+", fonttype1, Brushes.Black, xx + W + 3, yy - 2)
                                                        g3.DrawString("-", fonttype1, Brushes.Black, xx + W + 3, yy + 8)
                                                        W += 17
                                                        Lsu += 1
                                                    Else
                                                        If Strings.Left(st, 1) = "^" Then '２乗
                                                            g3.DrawString("2", fonttype2, Brushes.Black, xx + W + 3, yy)
                                                            W += 12
                                                            Lsu += 1
                                                        Else
                                                            If Strings.Left(st, 1) = "Ò" Then '２乗
                                                                g3.DrawString("2", fonttype2, Brushes.Black, xx + W + 3, yy - 12)
                                                                W += 12
                                                                Lsu += 1
                                                            Else
                                                                If Strings.Left(st, 1) = "Ó" Then
                                                                    g3.DrawString("3", fonttype2, Brushes.Black, xx + W + 3, yy - 12)
                                                                    W += 12
                                                                    Lsu += 1
                                                                Else
                                                                    ' Same "#num/den#" format, special cases for "0" and
                                                                    ' "1", and padding as in gyou2.
                                                                    If Strings.Left(st, 1) = "#" Then
                                                                        st = st.Remove(0, 1) + "  "
                                                                        LL = st.IndexOf("/") : ss = Strings.Left(st, LL)
                                                                        st = st.Remove(0, LL + 1) + "                   　  "
                                                                        LL = st.IndexOf("#") : ss2 = Strings.Left(st, LL)
                                                                        st = st.Remove(0, LL) + "                    　 "
                                                                        ' The same 2 px gap comes before every fraction,
                                                                        ' including the "0" and whole-number cases.
                                                                        W += 2
                                                                        If ss = "0" Then
                                                                            g3.DrawString("0", fonttype1, Brushes.Black, xx + W, yy)
                                                                            W += 15 : Lsu += 1
                                                                        Else
                                                                            If ss2 = "1" Then
                                                                                g3.DrawString(ss, fonttype1, Brushes.Black, xx + W, yy)
                                                                                W += ss.Length * 15
                                                                                Lsu += ss.ToString.Length
                                                                            Else
                                                                                '上と下で文字数の異なる場合
                                                                                If ss.ToString.Length < ss2.ToString.Length Then
                                                                                    Dim rootsu As Integer : ks = (ss2.ToString.Length - ss.ToString.Length) * 7
                                                                                    jx = xx + W + 5
                                                                                    Dim jd As Integer = 0 : Dim jxx As Integer = 0 : Dim jxxx As Integer = 0 : ks2 = 0
                                                                                    For u As Integer = 0 To ss.Length - 1
                                                                                        If ss.Substring(u, 1) = "√" Then  '　分数　ルート　√1/2
                                                                                            g3.DrawString("√", fonttype1, Brushes.Black, jx + ks, yy - 12)
                                                                                            jxx = jx + 15 + 5 : jx = jx + 15 + 2 : jd = 6 : ks2 = 2 : jx2 = jx : rootsu = ss.Length - ss.IndexOf("√")
                                                                                        Else
                                                                                            If ss.Substring(u, 1) = "Æ" Then  '　分数　±　複合数字の型は＋−
                                                                                                g3.DrawString("+", fonttype1, Brushes.Black, jx + ks, yy - 12 - 2)
                                                                                                g3.DrawString("-", fonttype1, Brushes.Black, jx + ks, yy - 12 + 8)
                                                                                                jx = jx + 14
                                                                                            Else
                                                                                                If ss.Substring(u, 1) = "^" Then '　分数　有理数の指数２
                                                                                                    g3.DrawString("2", fonttype2, Brushes.Black, jx + ks + 4, yy - 12)
                                                                                                    jx = jx + 10
                                                                                                Else
                                                                                                    If ss.Substring(u, 1) >= "a" And ss.Substring(u, 1) <= "z" Then
                                                                                                        g3.DrawString(ss.Substring(u, 1), fonttype3, Brushes.Black, jx + ks, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(ss.Substring(u, 1), fonttype1, Brushes.Black, jx + ks, yy - 12)
                                                                                                    End If
                                                                                                    ' Here the 14 px advance is shared by letters and
                                                                                                    ' all other characters. It sits after the letter
                                                                                                    ' test rather than in each branch.
                                                                                                    jx = jx + 14
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                        If jd = 6 Then
                                                                                            If (ss.Substring(u, 1) = "+") Or (ss.Substring(u, 1) = "-") Then
                                                                                                jxxx = jx + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    If (ss.IndexOf("√")) >= 0 Then
                                                                                        g3.DrawLine(pen1b, jx2 + ks, yy - 11, jx2 + ks + (15 * rootsu) - 7, yy - 11)
                                                                                    End If
                                                                                    '下の数字
                                                                                    For i2 As Integer = 0 To ss2.Length - 1
                                                                                        ' The denominator has no "^" case here, so a "^"
                                                                                        ' below the bar is drawn as a literal caret. Only
                                                                                        ' letters get the italic face.
                                                                                        If ss2.Substring(i2, 1) >= "a" And ss2.Substring(i2, 1) <= "z" Then
                                                                                            g3.DrawString(ss2.Substring(i2, 1), fonttype3, Brushes.Black, xx + W + 5 + (15 * i2), 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            g3.DrawString(ss2.Substring(i2, 1), fonttype1, Brushes.Black, xx + W + 5 + (15 * i2), 23 + yy - 12)
                                                                                        End If
                                                                                    Next
                                                                                    ' For a three-character denominator mk is 44, giving
                                                                                    ' a 52 px bar from W + 5 and an advance of 56 px,
                                                                                    ' with no sds term to add.
                                                                                    mk = (ss2.ToString.Length * 13) + 5
                                                                                    g3.DrawLine(pen1b, xx + W + 5, 25 + yy - 12, xx + W + mk + 13, 25 + yy - 12)
                                                                                    W += mk + 7 + 5
                                                                                    Lsu += ss2.ToString.Length + 1
                                                                                Else
                                                                                    '上と下で文字数の異なる場合
                                                                                    ks = (ss.ToString.Length - ss2.ToString.Length) * 7
                                                                                    jx = xx + W + 5
                                                                                    Dim jd As Integer = 0 : Dim jxx As Integer = 0 : Dim jxxe As Integer = 0 : Dim jxxx As Integer = 0 : ks2 = 0
                                                                                    For u As Integer = 0 To ss.Length - 1
                                                                                        If ss.Substring(u, 1) = "√" Then  '　分数　ルート　√1/2
                                                                                            g3.DrawString("√", fonttype1, Brushes.Black, jx, yy - 12)
                                                                                            jxx = jx + 15 + 5 : jx = jx + 15 + 2 : jd = 6 : ks2 = 2
                                                                                        Else
                                                                                            If ss.Substring(u, 1) = "Æ" Then  '　分数　±　複合数字の型は＋−
                                                                                                g3.DrawString("+", fonttype1, Brushes.Black, jx, yy - 12 - 2)
                                                                                                g3.DrawString("-", fonttype1, Brushes.Black, jx, yy - 12 + 8)
                                                                                                jx = jx + 14
                                                                                            Else
                                                                                                If ss.Substring(u, 1) = "^" Then '　分数　有理数の指数２
                                                                                                    g3.DrawString("2", fonttype2, Brushes.Black, jx + 4, yy - 12)
                                                                                                    jx = jx + 10
                                                                                                Else
                                                                                                    If ss.Substring(u, 1) >= "a" And ss.Substring(u, 1) <= "z" Then
                                                                                                        g3.DrawString(ss.Substring(u, 1), fonttype3, Brushes.Black, jx, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(ss.Substring(u, 1), fonttype1, Brushes.Black, jx, yy - 12)
                                                                                                    End If
                                                                                                    jx = jx + 14
                                                                                                End If
                                                                                            End If
                                                                                        End If

                                                                                        If jd = 6 Then
                                                                                            If (ss.Substring(u, 1) = "+") Or (ss.Substring(u, 1) = "-") Then
                                                                                                jxxx = jx + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    If jd = 6 Then
                                                                                        jxxe = jx + 5
                                                                                        ' Example: in "√2-1" the "-" sets jxxx 5 px into its
                                                                                        ' own cell, so the overline covers the 2 alone and
                                                                                        ' stops before the 1.
                                                                                        If jxxe > jxxx And jxxx > 0 Then
                                                                                            g3.DrawLine(pen1b, jxx, yy - 11, jxxx, yy - 11)
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, jxx, yy - 11, jxxe, yy - 11)
                                                                                        End If
                                                                                    End If

                                                                                    '下の数字
                                                                                    For i2 As Integer = 0 To ss2.Length - 1
                                                                                        ' The denominator is shifted by ks + ks2: ks centres
                                                                                        ' it under the longer numerator and ks2 adds 2 after
                                                                                        ' a root.
                                                                                        If ss2.Substring(i2, 1) >= "a" And ss2.Substring(i2, 1) <= "z" Then
                                                                                            g3.DrawString(ss2.Substring(i2, 1), fonttype3, Brushes.Black, xx + W + 5 + ks + ks2 + (15 * i2), 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            g3.DrawString(ss2.Substring(i2, 1), fonttype1, Brushes.Black, xx + W + 5 + ks + ks2 + (15 * i2), 23 + yy - 12)
                                                                                        End If
                                                                                    Next
                                                                                    ' Example: "12" over "3" gives ks 7 and mki 33. The
                                                                                    ' bar is 35 px and the advance 40, which with the 2
                                                                                    ' px gap before it makes 42.
                                                                                    mki = (ss.ToString.Length * 14) + 5
                                                                                    g3.DrawLine(pen1b, xx + W + 5, 25 + yy - 12, xx + W + mki + 7 + jd, 25 + yy - 12)
                                                                                    W += mki + 7 + 5 + jd - 5
                                                                                    Lsu += ss.ToString.Length + 1
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    Else
                                                                        g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + W, yy)
                                                                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                            W += 14
                                                                            Lsu += 1
                                                                        Else
                                                                            If Strings.Left(st, 1) = "°" Then
                                                                                W += 12
                                                                            Else
                                                                                W += 28
                                                                            End If
                                                                            Lsu += 2
                                                                        End If
                                                                    End If

                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Same wrap rule as in gyou2: twice su cells, or more than 27 px per su.
            If Lsu >= su * 2 Or W > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' As in gyou2, a following punctuation mark is drawn at the end of the line
                    ' and dropped from st.
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + W, yy)
                    st = st + " "
                    st = st.Remove(0, 1)  '句読点で始まる場合は除く
                End If
                ' Lines are 40 px apart here too. With img3 600 px tall, a string starting at yy =
                ' 0 puts its 15th line's base row at 572, the last one inside the image.
                LL1 = W : Lsu = 0 : yy = yy + takasa : W = 0
            End If
            st = st.Remove(0, 1)

        Next
        g5.Dispose() : img5.Dispose()

    End Sub
    ''' <summary>
    ''' Asks before copying. True keeps the image on the clipboard after the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        ' vbYes and DialogResult.Yes both have the value 6, so comparing MessageBox's result with
        ' vbYes picks out the Yes button.
        If result = vbYes Then
            With PictureBox1
                ' PictureBox1.Image is img once Form66_Load has finished, so this copies the drawn
                ' page.
                If Not .Image Is Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Copies the problem data and font choice from Form65's default instance and draws the page
    ''' once. Later changes in Form65 do not redraw it.
    ''' </summary>
    Private Sub Form66_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' monda is the instruction sentence and monsu the mark placed in front of it to form the
        ' heading.
        Dim monda As String : Dim monsu As String

        ' RadioButton1 selects the bold set for all three fonts, otherwise the regular set, for
        ' the whole page.
        If Form65.RadioButton1.Checked = True Then
            fonttype1 = fntb : fonttype2 = fnttb : fonttype3 = fntccb
        Else
            fonttype1 = fnt : fonttype2 = fntt : fonttype3 = fntcc
        End If

        ' Only indices 1 to 100 are copied and index 0 is never used. Only mondai(1) to mondai(30)
        ' are drawn.
        For i As Integer = 1 To 100
            ' Each element is copied into this form's own arrays, so replacing an element in
            ' Form65 later does not change what is held here. Each Form65 array read here must
            ' reach index 100.
            monkota(i) = Form65.monkota(i)
            monkotas(i) = Form65.monkotas(i)
            mondai(i) = Form65.mondai(i)
            za(i) = Form65.za(i)
        Next i
        ' A new Bitmap starts transparent. Filling it white makes the printed and copied page
        ' white, independent of PictureBox1's background.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        ' The heading is 12 full-width characters: 24 cells and 336 px. That is well inside the 40
        ' cells and 540 px that su = 20 allows, so it stays on one line with its base row at y 12.
        monda = "　次の計算をしなさい。" : monsu = "問"
        ' The heading is drawn at the top left with a limit of 20 full-width characters per line.
        gyou2(0, 0, monsu + monda, 20) '92文字まで
        '=========問題をたくさん========
        For i = 1 To 30
            ' Problems 1 to 15 go in the left column and 16 to 30 in the right, on a 121 px row
            ' pitch: y = 121 × row − 40, so 81 for the first row and 1775 for the fifteenth.
            If i <= 15 Then
                ' "(10) " is one half-width cell wider than "(9) ", so two-digit numbers start 14
                ' px further left to keep the problem text aligned.
                If i > 9 Then
                    ' A problem that is Nothing in Form65 adds nothing after the number, since
                    ' string concatenation with + treats it as empty. The wrap limit for su = 35
                    ' is the same in both columns. With 40 px lines, three lines fit inside one
                    ' 121 px row.
                    gyou2(36, 121 * i - 40, "(" + (i).ToString + ") " + mondai(i), 35)
                Else
                    ' Example: "(1) " is four half-width cells, 56 px, so the text after it starts
                    ' at 50 + 56 = 106. "(10) " is five cells, 70 px, starting from 36, so its
                    ' text also starts at 106.
                    gyou2(50, 121 * i - 40, "(" + (i).ToString + ") " + mondai(i), 35)
                End If
            Else
                ' Every right-column number has two digits, so one x of 686 serves them all.
                ' Problems 16 to 30 map to rows 1 to 15.
                gyou2(686, 121 * (i - 15) - 40, "(" + (i).ToString + ") " + mondai(i), 35)
            End If
        Next i
        ' The column divider at x 650 separates the left column from the right column, which
        ' starts at 686.
        g.DrawLine(pen1b, 650, 50, 650, 1910)

        ' PictureBox1 holds img itself. Printing and the clipboard copy read PictureBox1.Image, so
        ' all three show the same bitmap.
        PictureBox1.Image = img
    End Sub
End Class
