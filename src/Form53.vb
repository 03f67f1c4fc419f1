Imports System.Drawing.Printing

''' <summary>
''' Form53 keeps all of its drawing state in fields that are created with the form. img and g hold
''' the full 1300x1935 page, canvas and gc hold the scaled preview, and the fonts and pens are the
''' drawing tools. Form53_Load must run before gyou2 or gyou23 draw any text, because Load is what
''' assigns fonttype1-3. The print and clipboard handlers only read what Load has already drawn.
''' </summary>
Public Class Form53
    Private memoryImage As Bitmap
    ''' <summary>
    ''' Preview bitmap. It is the same 610x908 size as PictureBox1, so the scaled page fills the box
    ''' exactly.
    ''' </summary>
    Public canvas As Bitmap = New Bitmap(610, 908)
    ''' <summary>
    ''' gc stays bound to canvas for the life of the form. Form53_Load draws through it once,
    ''' scaling img into the whole 610x908 area, and then hands canvas to PictureBox1, so the
    ''' preview shows whatever gc last drew.
    ''' </summary>
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-size page that gyou2 draws on, that pd_PrintPage prints and that is scaled into canvas.
    ''' </summary>
    Dim img As Bitmap = New Bitmap(1300, 1935)
    ''' <summary>
    ''' g is the single Graphics for img. Every gyou2 call, the white fill and the column divider in
    ''' Form53_Load all draw through it. Marks therefore build up on img, and later drawing paints
    ''' over earlier drawing wherever the two overlap.
    ''' </summary>
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As Bitmap = New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Drawing target of gyou23.
    ''' </summary>
    Dim img3 As Bitmap = New Bitmap(300, 600)
    ''' <summary>
    ''' gyou23 draws through g3 onto img3, which is 300 px wide and 600 px tall. Anything gyou23
    ''' places beyond those bounds is clipped away.
    ''' </summary>
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As Bitmap = New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As Bitmap = New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Dim fntcm As Font = New Font("Times New Roman", 23)
    Dim fnts As Font = New Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' fnt, fntt and fntcc form the regular set. Form53_Load assigns them to fonttype1, fonttype2
    ''' and fonttype3 when Form51.RadioButton1 is not checked.
    ''' </summary>
    Dim fnt As Font = New Font("ＭＳ 明朝", 20)
    Dim fntn As Font = New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As Font = New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As Font = New Font("Times New Roman", 26)
    Dim fntcc As Font = New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As Font = New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntg As Font = New Font("ＭＳ 明朝", 16)
    Dim fntgi As Font = New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As Font = New Font("Times New Roman", 16, FontStyle.Italic)
    ''' <summary>
    ''' fntb, fnttb and fntccb form the bold set, which Form53_Load picks when Form51.RadioButton1
    ''' is checked. Each one has the same family and size as its regular counterpart, so switching
    ''' sets changes only the weight.
    ''' </summary>
    Dim fntb As Font = New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnttb As Font = New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnt1 As Font = New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As Font = New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As Font = New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b, one pixel wide, draws every line and arc in gyou2 and gyou23 as well as the column
    ''' divider. These lines are drawn at full page scale and reach the preview only through the
    ''' scaling at the end of Form53_Load.
    ''' </summary>
    Dim pen1b As Pen = New Pen(Color.Black, 1)
    Dim pen2b As Pen = New Pen(Color.Black, 2)
    Dim pen3b As Pen = New Pen(Color.Black, 3)
    Dim pen4b As Pen = New Pen(Color.Black, 4)
    Dim hpen As Pen = New Pen(Color.Black, 1)
    Dim npen As Pen = New Pen(Color.Black, 1)
    Dim pen1r As Pen = New Pen(Color.Red, 1)
    Dim rnd As New Random()
    ''' <summary>
    ''' These four arrays are filled from Form51 in Form53_Load, at indices 1-100.
    ''' </summary>
    Public monkota(100) As String
    Public monkotas(100) As String
    ''' <summary>
    ''' mondai holds the markup for each problem, which gyou2 draws after a "(n) " label.
    ''' Form53_Load fills indexes 1 to 100 and the layout reads only 1 to 30, so index 0 and indexes
    ''' 101-121 stay Nothing.
    ''' </summary>
    Public mondai(121) As String
    ''' <summary>
    ''' monnum is copied from Form51 in Form53_Load. It decides both the heading number and whether
    ''' each answer line starts with "=".
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' fonttype1-3 stay Nothing until Form53_Load picks them.
    ''' </summary>
    Private fonttype1 As Font
    Private fonttype2 As Font
    Private fonttype3 As Font
    Public za(100) As String

    ''' <summary>
    ''' Shift_JIS byte count. Callers pass one character: a count of 1 marks a half-width character
    ''' and 2 a full-width one, which sets its advance and its weight in the wrap count.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        '文字列をバイト数に変換
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the whole string when iLength exceeds its length. A negative iLength makes Substring
    ''' throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then
            sRight = stTarget
        Else
            ' The start index is Length - iLength. For "abcde" and 2 that is 3, giving "de". When
            ' iLength equals the length the start is 0, giving the whole string.
            sRight = stTarget.Substring(stTarget.Length - iLength)
        End If
    End Function
    ''' <summary>
    ''' Returns the whole string when iLength exceeds its length. A negative iLength makes Substring
    ''' throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then
            sLeft = stTarget
        Else
            ' For "abcde" and 2 this gives "ab". An iLength of 0 gives an empty string.
            sLeft = stTarget.Substring(0, iLength)
        End If
    End Function

    ''' <summary>
    ''' A new PrintDocument is made on each click, so its PrintPage handler is attached exactly
    ''' once. Printing happens only if both the print dialog and the page-setup dialog return OK.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'Printドキュメント
        Dim pd As New PrintDocument()
        'イベントハンドラー
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        'プリントダイアログ
        Dim pDialog As New PrintDialog()
        ' Because Document is set, the printer chosen in this dialog is stored in
        ' pd.PrinterSettings, and pd.Print then uses it.
        pDialog.Document = pd
        'ページ設定
        Dim ps As New PageSetupDialog()
        ' Setting Document first ties PageSettings to pd's default page settings, so these margins
        ' reach the print and show in the dialog. Margins are in hundredths of an inch: 150 is 1.5
        ' inches.
        ps.Document = pd
        ps.PageSettings.Margins.Top = 150
        ps.PageSettings.Margins.Bottom = 150
        ps.PageSettings.Margins.Right = 150
        ps.PageSettings.Margins.Left = 150
        ' The print dialog comes first. Cancelling it skips the page-setup dialog entirely, so the
        ' user never sees page setup without first choosing a printer.
        If pDialog.ShowDialog() = DialogResult.OK Then
            ' Margins the user edits here replace the 150 set above. pd_PrintPage reads the result
            ' as e.MarginBounds, so this dialog decides how large the printed image is.
            If ps.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                '印刷
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints a single page: img is scaled to fill the margin box, with width and height scaled
    ''' separately.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        '描画
        Dim rect As Rectangle = e.MarginBounds
        ' Take a page 850 by 1100 hundredths of an inch with 150 on each side: rect is 550 by 800.
        ' img's 1300x1935 then shrinks by about 0.423 across and 0.413 down. The two factors
        ' differ whenever the margin box and img have different proportions.
        e.Graphics.DrawImage(img, rect)
        ' Setting HasMorePages to False ends the job after this one call, so img always prints as
        ' a single page.
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' gyou2 draws one markup string onto img through g, starting at (xx, yy) and wrapping within
    ''' limits derived from su. It reads st one character at a time. Ordinary characters are drawn
    ''' in fonttype1. Marker characters select letters, small digits, tall brackets, roots, grouped
    ''' text or fractions, each with its own drawing offsets and advance. It depends on fonttype1-3,
    ''' which Form53_Load sets before its first call.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' u draws on this 50x100 scratch tile, imgu, while g draws on the page bitmap img.
        Dim imgu As New Bitmap(50, 100)
        ' Each call makes its own tile and Graphics and frees both at the end, so no tile is
        ' shared between calls.
        Dim u As Graphics = Graphics.FromImage(imgu)
        'x :X座標
        'y :Y座標
        'st:文字列
        'su:半角文字数
        Dim s6 As Boolean = False
        ' pp, qq, hanl and rr are per-call locals. The fraction code resets its own helpers before
        ' each use, so the only state that carries from one fraction to the next is s6 and rec.
        Dim ex, kaisuu, hanl, kaigyou, pp, qq, rr As Integer
        Dim mozi1, mozi2, spa As String
        Dim oldx, tate, kari, zu, zb, ze, pros, ex0, ex1 As Integer
        ' rec marks that a ¶ root is waiting for its top bar. It is read and cleared only after a
        ' # fraction has been laid out.
        Dim rec As Boolean = False
        ' tate is the line pitch. Each wrap moves yy down 40 px, while xx stays where the caller
        ' put it.
        tate = 40
        ' After this 12 px shift, the parts drawn at yy - 12 (fraction numerators, tall brackets,
        ' raised digits) start at the caller's y, and ordinary text sits 12 px below it. For
        ' Form53_Load's first problem, called with y = 81, numerators start at 81 and text at 93.
        yy = 12 + yy
        ' ex is the pen's horizontal offset from xx, and kaisuu is the running width in half-width
        ' units. Both start at zero and reset at each wrap.
        ex = 0
        kaisuu = 0


        ' VB reads the bound st.Length once, at loop entry. Each pass handles the first character
        ' of st and removes it at the bottom. Paired markers consume several characters in one
        ' pass, so they append spaces to st; otherwise the final Remove(0, 1) would hit an empty
        ' string and throw. The extra spaces are drawn as blanks at the end.
        For i = 1 To st.Length Step 1

            ' Þ and Ý only switch s6; they draw nothing and advance nothing. s6 lowers the
            ' denominator characters of later # fractions by 4 px. Nothing else clears it, so it
            ' stays on for the rest of the call until Ý appears.
            If Strings.Left(st, 1) = "Þ" Then
                s6 = True
            Else
                If Strings.Left(st, 1) = "Ý" Then
                    s6 = False
                Else
                    ' Letters are set in fonttype3, 4 px above the line. m and w advance 22 px,
                    ' other letters 15 px.
                    If Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then
                        ' Letters start at xx + ex, as ordinary characters do. Small digits, roots
                        ' and grouped text start 3 px further in.
                        g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + ex, yy - 6 + 2)
                        If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                            ex += 3 + 5 + 13 + 1
                        Else
                            ex += 7 + 5 + 2 + 1
                        End If
                        ' Every letter counts as one half-width unit toward the wrap, including
                        ' the wider m and w.
                        kaisuu += 1
                    Else
                        ' ~ and ^ draw a small 3 or 2 in fonttype2 at line height and advance 12
                        ' px.
                        If Strings.Left(st, 1) = "~" Then
                            g.DrawString("3", fonttype2, Brushes.Black, xx + ex + 3, yy)
                            ex += 7 + 5
                            kaisuu += 1
                        Else
                            ' Brackets are drawn into the scratch tile and then stretched from
                            ' 50x100 to 50x200, so they stand twice as tall as the text. The tile
                            ' is cleared first so the previous glyph does not show through.
                            If Strings.Left(st, 1) = "Í" Then
                                u.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                ' The ( is drawn 7 px left of the tile's edge, and the tile is
                                ' placed 5 px right of ex, so the glyph's origin lands at xx + ex
                                ' - 2 on the page.
                                u.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                                ' The tile is opaque white, so it paints over the whole 50x200
                                ' area at this spot. Anything already drawn there is covered.
                                g.DrawImage(imgu, xx + ex + 5, yy - 12, 50, 200)

                                ' The advance is 11 px while the tile is 50 px wide, so the
                                ' characters that follow are drawn over the tile's right part.
                                ' They are drawn later, so they stay visible on the white.
                                ex += 11
                                kaisuu += 1
                            Else
                                If Strings.Left(st, 1) = "Ì" Then
                                    u.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    ' The ) goes 4 px left inside the tile and the tile goes 3 px
                                    ' right of ex, so its origin lands at xx + ex - 1.
                                    u.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                    g.DrawImage(imgu, xx + ex + 3, yy - 12, 50, 200)
                                    ' 14 - 5 + 3 gives an advance of 12 px, one more than the
                                    ' opening bracket's 11.
                                    ex += 14 - 5 + 3
                                    kaisuu += 1
                                Else
                                    ' Ú and Ù draw tall curly braces with the same offsets,
                                    ' stretch and advances as Í and Ì.
                                    If Strings.Left(st, 1) = "Ú" Then
                                        u.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        u.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                        g.DrawImage(imgu, xx + ex + 5, yy - 12, 50, 200)
                                        ex += 11
                                        kaisuu += 1
                                    Else
                                        If Strings.Left(st, 1) = "Ù" Then
                                            u.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                            u.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                            g.DrawImage(imgu, xx + ex + 3, yy - 12, 50, 200)
                                            ex += 14 - 5 + 3
                                            kaisuu += 1
                                        Else
                                            ' &text& draws √ and then the text with a line over
                                            ' it. The closing & must be present: otherwise IndexOf
                                            ' returns -1 and Strings.Left throws.
                                            If Strings.Left(st, 1) = "&" Then
                                                ' Appending at least as many spaces as this marker
                                                ' consumes in one pass keeps st from running out
                                                ' before the loop ends.
                                                st = st.Remove(0, 1) & "   "
                                                ' pp is the index of the closing & once the opening
                                                ' one has been removed, so it equals the length of
                                                ' the enclosed text: 2 for "&ab&".
                                                pp = st.IndexOf("&")
                                                mozi2 = Strings.Left(st, pp)
                                                spa = ""
                                                For ii = 1 To mozi2.Length + 2 Step 1
                                                    spa &= " "
                                                Next
                                                ' For "&ab&cd", st is now "&cd" followed by seven
                                                ' spaces, three from the first pad and four from
                                                ' spa. The & at the front is the closing one, which
                                                ' the Remove at the bottom of the loop drops. This
                                                ' pass therefore consumes 4 characters and adds 7.
                                                st = st.Remove(0, pp) & spa
                                                ' The √ starts 3 px in, and the enclosed text starts
                                                ' 19 px after it, at ex + 22.
                                                g.DrawString("√", fonttype1, Brushes.Black, xx + ex + 3, yy)
                                                g.DrawString(mozi2, fonttype1, Brushes.Black, xx + ex + 3 + 19, yy)
                                                ' For 2 characters: the advance is 2*16 + 24 = 56
                                                ' px, and the overline covers the last 32 px, over
                                                ' the text only.
                                                ex += mozi2.Length * 16 + 24
                                                ' "&ab&" counts 3 toward the wrap: one unit per
                                                ' enclosed character plus one for the √.
                                                kaisuu += mozi2.Length + 1
                                                ' The overline runs at yy + 1, near the top of the
                                                ' text cell. It goes from 24 px past the old ex to
                                                ' the new ex.
                                                g.DrawLine(pen1b, xx + ex - mozi2.Length * 16, yy + 1, xx + ex, yy + 1)
                                            Else
                                                ' @text@ draws the group in one call at 16 px per
                                                ' character. Marker characters inside it are not
                                                ' interpreted.
                                                If Strings.Left(st, 1) = "@" Then
                                                    ' @ uses the same consume-and-pad steps as &, so the
                                                    ' closing @ ends up at the front of st for the final
                                                    ' Remove.
                                                    st = st.Remove(0, 1) & "   "
                                                    pp = st.IndexOf("@")
                                                    mozi2 = Strings.Left(st, pp)
                                                    spa = ""
                                                    For ii = 1 To mozi2.Length + 2 Step 1
                                                        spa &= " "
                                                    Next
                                                    st = st.Remove(0, pp) & spa
                                                    ' The whole group goes through one DrawString call,
                                                    ' so its characters keep the font's own spacing. ex,
                                                    ' however, advances a fixed 16 px per character:
                                                    ' "@12@" moves ex by 32 and counts 2.
                                                    g.DrawString(mozi2, fonttype1, Brushes.Black, xx + ex + 3, yy)
                                                    ex += mozi2.Length * 16
                                                    kaisuu += mozi2.Length
                                                Else
                                                    ' ¢text¢ is drawn like @text@, plus an arc from 185°
                                                    ' through 355°, which in GDI+'s clockwise, y-down
                                                    ' angles is the top of a 24x10 ellipse.
                                                    If Strings.Left(st, 1) = "¢" Then
                                                        ' ¢ consumes and pads st exactly as @ does.
                                                        st = st.Remove(0, 1) & "   "
                                                        pp = st.IndexOf("¢")
                                                        mozi2 = Strings.Left(st, pp)
                                                        spa = ""
                                                        For ii = 1 To mozi2.Length + 2 Step 1
                                                            spa &= " "
                                                        Next
                                                        st = st.Remove(0, pp) & spa
                                                        g.DrawString(mozi2, fonttype1, Brushes.Black, xx + ex + 3, yy)
                                                        ex += mozi2.Length * 16
                                                        kaisuu += mozi2.Length
                                                        ' The arc's box starts at the new ex minus half the
                                                        ' text width minus 8. For one character at an old ex
                                                        ' of 0, the text starts at 3 and ex becomes 16. The
                                                        ' 24 px box then spans 0 to 24, centred at 12, close
                                                        ' to the middle of the character. Its top edge is at
                                                        ' yy - 2.
                                                        g.DrawArc(pen1b, xx + ex - (mozi2.Length * 8) - 8, yy - 2, 0 + 24, 0 + 10, 185, 170)
                                                    Else
                                                        ' A + raised 2 px stacked over a - lowered 8 px,
                                                        ' advancing 17 px.
                                                        If Strings.Left(st, 1) = "Æ" Then
                                                            g.DrawString("+", fonttype1, Brushes.Black, xx + ex + 3, yy - 2)
                                                            g.DrawString("-", fonttype1, Brushes.Black, xx + ex + 3, yy + 8)
                                                            ex += 17
                                                            ' At 17 px the stacked pair advances 3 px more than
                                                            ' an ordinary half-width character, yet it still
                                                            ' counts as one unit.
                                                            kaisuu += 1
                                                        Else
                                                            If Strings.Left(st, 1) = "^" Then
                                                                g.DrawString("2", fonttype2, Brushes.Black, xx + ex + 3, yy)
                                                                ex += 7 + 5
                                                                kaisuu += 1
                                                            Else
                                                                ' Ò and Ó draw the small digit 12 px higher than ^
                                                                ' and ~ do.
                                                                If Strings.Left(st, 1) = "Ò" Then
                                                                    g.DrawString("2", fonttype2, Brushes.Black, xx + ex + 3, yy - 12)
                                                                    ex += 7 + 5
                                                                    kaisuu += 1
                                                                Else
                                                                    If Strings.Left(st, 1) = "Ó" Then
                                                                        g.DrawString("3", fonttype2, Brushes.Black, xx + ex + 3, yy - 12)
                                                                        ex += 7 + 5
                                                                        kaisuu += 1
                                                                    Else
                                                                        ' ¶ draws a √ stretched to 1.8 times its height. Its
                                                                        ' top bar waits until the following # fraction is
                                                                        ' laid out, because only then is its width known.
                                                                        If Strings.Left(st, 1) = "¶" Then
                                                                            ' The tile is cleared first so that whatever glyph
                                                                            ' was last drawn on it does not show through the
                                                                            ' root.
                                                                            u.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                                            u.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                                                                            ' The tile is drawn 50 px wide and 180 px tall from
                                                                            ' yy - 12. As with the brackets, its white
                                                                            ' background covers that whole area at this spot.
                                                                            g.DrawImage(imgu, xx + ex + 5, yy - 12, 50, 180)
                                                                            ' This paints an 8 by 12 white patch 12 px into the
                                                                            ' tile, at its top, over part of the stretched
                                                                            ' glyph. The deferred bar later runs along yy - 12,
                                                                            ' the top edge of this patch.
                                                                            g.FillRectangle(Brushes.White, xx + ex + 17, yy - 12, 8, 12)
                                                                            ex += 8 + 5
                                                                            kaisuu += 1
                                                                            rec = True
                                                                            ' rr is where the deferred bar starts. rec stays set
                                                                            ' until the next # fraction, so a ¶ with no fraction
                                                                            ' after it in this call gets no bar.
                                                                            rr = xx + ex + 3
                                                                        Else


                                                                            ' #num/den# is a fraction. A / must come before the
                                                                            ' closing #, or IndexOf returns -1 and Strings.Left
                                                                            ' throws. The numerator sits at yy - 12, the bar at
                                                                            ' yy + 13 and the denominator at yy + 11, so the
                                                                            ' fraction straddles the text line.
                                                                            If Strings.Left(st, 1) = "#" Then
                                                                                st = st.Remove(0, 1) & "  "
                                                                                pp = st.IndexOf("/")
                                                                                ' mozi1 is everything between the opening # and the
                                                                                ' first /: for "#1/2#" it is "1".
                                                                                mozi1 = Strings.Left(st, pp)
                                                                                ' This padding holds one ideographic space. If the
                                                                                ' loop reaches it, it advances 28 px and counts 2,
                                                                                ' like any full-width character.
                                                                                st = st.Remove(0, pp + 1) & "                   　  "
                                                                                ' With the numerator and the / removed, pp is the
                                                                                ' index of the closing #, which is also the
                                                                                ' denominator's length.
                                                                                pp = st.IndexOf("#")
                                                                                mozi2 = Strings.Left(st, pp)
                                                                                ' For "#1/2#x", mozi1 is "1" and mozi2 is "2", and
                                                                                ' st now begins "#x". That # is the closing one,
                                                                                ' which the Remove at the bottom of the loop drops.
                                                                                st = st.Remove(0, pp) & "                    　 "
                                                                                ' Every fraction, including the plain "0" and "1"
                                                                                ' forms, starts 2 px after the preceding character.
                                                                                ex += 2
                                                                                ' A numerator of exactly "0" is drawn as a single 0,
                                                                                ' with no bar or denominator.
                                                                                If mozi1 = "0" Then
                                                                                    g.DrawString("0", fonttype1, Brushes.Black, xx + ex, yy)
                                                                                    ex += 15
                                                                                    kaisuu += 1
                                                                                Else
                                                                                    ' A denominator of exactly "1" is drawn as the bare
                                                                                    ' numerator, inline, at 15 px per character.
                                                                                    If mozi2 = "1" Then
                                                                                        g.DrawString(mozi1, fonttype1, Brushes.Black, xx + ex, yy)
                                                                                        ex += mozi1.Length * 15
                                                                                        ' A fraction over 1 counts one unit per numerator
                                                                                        ' character, the same as ordinary half-width text.
                                                                                        kaisuu += mozi1.ToString.Length
                                                                                    Else
                                                                                        ' The numerator is the narrower part. It moves right
                                                                                        ' by pros, half of 14 px for each character it is
                                                                                        ' short. For "1" over "12", pros = 7.
                                                                                        If mozi1.ToString.Length < mozi2.ToString.Length Then
                                                                                            pros = (mozi2.ToString.Length - mozi1.ToString.Length) * 7
                                                                                            ' oldx is the numerator's own pen, starting 5 px
                                                                                            ' right of ex. Its advances never change ex; in this
                                                                                            ' branch ex grows by the denominator's width
                                                                                            ' instead.
                                                                                            oldx = xx + ex + 5
                                                                                            kari = 0
                                                                                            zu = 0
                                                                                            ze = 0
                                                                                            qq = 0
                                                                                            zb = 0
                                                                                            ' Each numerator character advances oldx by a fixed
                                                                                            ' amount: 17 px for √, 10 px for ^, and 14 px for Æ,
                                                                                            ' letters and everything else.
                                                                                            For ii = 0 To mozi1.Length - 1 Step 1
                                                                                                If mozi1.Substring(ii, 1) = "√" Then
                                                                                                    ' In this branch the numerator's √ is drawn at oldx
                                                                                                    ' + pros like the other characters.
                                                                                                    g.DrawString("√", fonttype1, Brushes.Black, oldx + pros, yy - 12)
                                                                                                    zu = oldx + 15 + 5
                                                                                                    oldx += 15 + 2
                                                                                                    kari = 6
                                                                                                    qq = 2
                                                                                                    ' ex0 is the pen position just after the √. This
                                                                                                    ' branch starts the root's top bar there.
                                                                                                    ex0 = oldx
                                                                                                    ' ex1 counts characters from the √ to the end of the
                                                                                                    ' numerator, √ included. For "2√3", ex1 = 2.
                                                                                                    ex1 = mozi1.Length - mozi1.IndexOf("√")
                                                                                                Else
                                                                                                    If mozi1.Substring(ii, 1) = "Æ" Then
                                                                                                        g.DrawString("+", fonttype1, Brushes.Black, oldx + pros, yy - 14)
                                                                                                        g.DrawString("-", fonttype1, Brushes.Black, oldx + pros, yy - 4)
                                                                                                        oldx += 14

                                                                                                    Else
                                                                                                        If mozi1.Substring(ii, 1) = "^" Then
                                                                                                            g.DrawString("2", fonttype2, Brushes.Black, oldx + pros + 4, yy - 12)
                                                                                                            oldx += 10

                                                                                                        Else
                                                                                                            If mozi1.Substring(ii, 1) >= "a" And mozi1.Substring(ii, 1) <= "z" Then
                                                                                                                ' Letters in a numerator use the italic fonttype3
                                                                                                                ' and sit at yy - 15, 3 px above the numerator's
                                                                                                                ' digits.
                                                                                                                g.DrawString(mozi1.Substring(ii, 1), fonttype3, Brushes.Black, oldx + pros, yy - 12 - 5 + 2)
                                                                                                            Else
                                                                                                                g.DrawString(mozi1.Substring(ii, 1), fonttype1, Brushes.Black, oldx + pros, yy - 12)
                                                                                                            End If
                                                                                                            oldx += 14
                                                                                                        End If
                                                                                                    End If
                                                                                                    ' After a √, zb marks each + or - that follows and
                                                                                                    ' keeps the last one. This branch does not use it
                                                                                                    ' for drawing.
                                                                                                    If kari = 6 Then
                                                                                                        If mozi1.Substring(ii, 1) = "+" Or mozi1.Substring(ii, 1) = "-" Then
                                                                                                            zb = oldx + 5 - 14

                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            Next
                                                                                            ' The bar is drawn whenever the numerator holds a √.
                                                                                            ' It runs 15*ex1 - 7 px from just after the √: 23 px for "2√3".
                                                                                            If mozi1.IndexOf("√") >= 0 Then
                                                                                                g.DrawLine(pen1b, ex0 + pros, yy - 11, ex0 + pros + 15 * ex1 - 7, yy - 11)
                                                                                            End If

                                                                                            ' The denominator is the wider part here. It starts
                                                                                            ' at ex + 5 with no shift and advances 15 px per
                                                                                            ' character.
                                                                                            For ii = 0 To mozi2.Length - 1 Step 1
                                                                                                If mozi2.Substring(ii, 1) >= "a" And mozi2.Substring(ii, 1) <= "z" Then
                                                                                                    ' Denominator letters sit at yy + 8, 3 px above the
                                                                                                    ' denominator's digits at yy + 11, the same offset
                                                                                                    ' the numerator uses.
                                                                                                    g.DrawString(mozi2.Substring(ii, 1), fonttype3, Brushes.Black, xx + ex + 5 + 15 * ii, 23 + yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    If mozi2.Substring(ii, 1) = "^" Then
                                                                                                        ' A ^ in a denominator is a small 2 at yy + 13, 2 px
                                                                                                        ' below the digits' line.
                                                                                                        g.DrawString("2", fonttype2, Brushes.Black, xx + ex + 5 + 15 * ii, 23 + yy - 12 + 2)
                                                                                                    Else
                                                                                                        ' ß draws a √ in the denominator with a 10 px bar,
                                                                                                        ' and á one with a 25 px bar. Both switch s6 on, so
                                                                                                        ' the rest of the denominator drops 4 px to sit
                                                                                                        ' under the radical, and later fractions in this
                                                                                                        ' call do too.
                                                                                                        If mozi2.Substring(ii, 1) = "ß" Then
                                                                                                            ' The √ itself goes at yy + 15. For ß at index 0, it
                                                                                                            ' is drawn at ex + 5 and its bar runs from ex + 30
                                                                                                            ' to ex + 40 at yy + 16.
                                                                                                            g.DrawString("√", fonttype1, Brushes.Black, xx + ex + 5 + 15 * ii, 23 + yy - 8)
                                                                                                            s6 = True
                                                                                                            g.DrawLine(pen1b, xx + ex + 15 + 15 * (ii + 1), 25 + yy - 9, xx + ex + 15 + 15 * (ii + 1) + 10, 25 + yy - 9)
                                                                                                        Else


                                                                                                            If mozi2.Substring(ii, 1) = "á" Then
                                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xx + ex + 5 + 15 * ii, 23 + yy - 8)
                                                                                                                s6 = True
                                                                                                                ' á differs from ß only in the bar's length, 25 px
                                                                                                                ' instead of 10. For index 0 the bar runs from ex +
                                                                                                                ' 30 to ex + 55.
                                                                                                                g.DrawLine(pen1b, xx + ex + 15 + 15 * (ii + 1), 25 + yy - 9, xx + ex + 15 + 15 * (ii + 1) + 25, 25 + yy - 9)
                                                                                                            Else


                                                                                                                ' s6 is on here if a Þ appeared earlier in this
                                                                                                                ' call, or if a ß or á appeared earlier in this
                                                                                                                ' denominator or in an earlier fraction of the call.
                                                                                                                If s6 = False Then
                                                                                                                    g.DrawString(mozi2.Substring(ii, 1), fonttype1, Brushes.Black, xx + ex + 5 + 15 * ii, 23 + yy - 12)
                                                                                                                    g.DrawString(mozi2.Substring(ii, 1), fonttype1, Brushes.Black, xx + ex + 5 + 15 * ii, 23 + yy - 12)

                                                                                                                Else
                                                                                                                    g.DrawString(mozi2.Substring(ii, 1), fonttype1, Brushes.Black, xx + ex + 5 + 15 * ii, 23 + yy - 8)
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            Next
                                                                                            ' Width follows the denominator. For 3 characters:
                                                                                            ' hanl = 44, the bar runs from +5 to +57 (52 px),
                                                                                            ' and ex grows by 56.
                                                                                            hanl = mozi2.ToString.Length * 13 + 5
                                                                                            g.DrawLine(pen1b, xx + ex + 5, 25 + yy - 12, xx + ex + hanl + 13, 25 + yy - 12)
                                                                                            ex += hanl + 7 + 5
                                                                                            ' The fraction counts one unit per denominator
                                                                                            ' character plus one, so "#1/12#" adds 3 toward the
                                                                                            ' wrap.
                                                                                            kaisuu += mozi2.ToString.Length + 1
                                                                                        Else
                                                                                            ' The numerator is as wide as the denominator or
                                                                                            ' wider. It starts at the left edge, and the
                                                                                            ' denominator moves right by pros, plus qq = 2 when
                                                                                            ' a √ widened the numerator.
                                                                                            pros = (mozi1.ToString.Length - mozi2.ToString.Length) * 7
                                                                                            oldx = xx + ex + 5
                                                                                            kari = 0
                                                                                            zu = 0
                                                                                            ze = 0
                                                                                            qq = 0
                                                                                            zb = 0
                                                                                            For ii = 0 To mozi1.Length - 1 Step 1
                                                                                                If mozi1.Substring(ii, 1) = "√" Then
                                                                                                    ' A √ in the numerator advances 17 px instead of 14,
                                                                                                    ' and sets kari = 6 so that the fraction bar is 6 px
                                                                                                    ' longer.
                                                                                                    g.DrawString("√", fonttype1, Brushes.Black, oldx, yy - 12)
                                                                                                    ' zu, where the root's bar starts, is 20 px past the
                                                                                                    ' √'s left edge. That is 3 px beyond the √'s own 17
                                                                                                    ' px advance.
                                                                                                    zu = oldx + 15 + 5
                                                                                                    oldx += 15 + 2
                                                                                                    kari = 6
                                                                                                    qq = 2
                                                                                                Else
                                                                                                    If mozi1.Substring(ii, 1) = "Æ" Then
                                                                                                        g.DrawString("+", fonttype1, Brushes.Black, oldx, yy - 14)
                                                                                                        g.DrawString("-", fonttype1, Brushes.Black, oldx, yy - 4)
                                                                                                        oldx += 14
                                                                                                    Else
                                                                                                        If mozi1.Substring(ii, 1) = "^" Then
                                                                                                            g.DrawString("2", fonttype2, Brushes.Black, oldx + 4, yy - 12)
                                                                                                            oldx += 10
                                                                                                        Else
                                                                                                            If mozi1.Substring(ii, 1) >= "a" And mozi1.Substring(ii, 1) <= "z" Then
                                                                                                                g.DrawString(mozi1.Substring(ii, 1), fonttype3, Brushes.Black, oldx, yy - 12 - 5 + 2)
                                                                                                            Else
                                                                                                                g.DrawString(mozi1.Substring(ii, 1), fonttype1, Brushes.Black, oldx, yy - 12)
                                                                                                            End If
                                                                                                            oldx += 14
                                                                                                        End If
                                                                                                    End If
                                                                                                    If kari = 6 Then
                                                                                                        If mozi1.Substring(ii, 1) = "+" Or mozi1.Substring(ii, 1) = "-" Then
                                                                                                            ' By this point oldx has already moved 14 px past
                                                                                                            ' the sign, so zb is the sign's left edge plus 5. A
                                                                                                            ' later sign overwrites zb, so the bar stops at the
                                                                                                            ' last sign.
                                                                                                            zb = oldx + 5 - 14
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            Next
                                                                                            ' The radical bar runs from zu to the last + or -
                                                                                            ' after the √ when there is one, else to the end of
                                                                                            ' the numerator. For "√2+1" it stops before the +.
                                                                                            If kari = 6 Then
                                                                                                ze = oldx + 5
                                                                                                ' Take "√2+1" with oldx starting at 100. The √ sets
                                                                                                ' zu = 120 and moves oldx to 117, and the 2 moves
                                                                                                ' oldx to 131. The + is drawn at 131 and sets zb =
                                                                                                ' 136. The 1 ends at oldx 159, so ze = 164 and the
                                                                                                ' bar runs from 120 to 136. With no sign, zb stays 0
                                                                                                ' and the bar runs to ze.
                                                                                                If ze > zb And zb > 0 Then
                                                                                                    g.DrawLine(pen1b, zu, yy - 11, zb, yy - 11)
                                                                                                Else
                                                                                                    g.DrawLine(pen1b, zu, yy - 11, ze, yy - 11)
                                                                                                End If
                                                                                            End If
                                                                                            ' For "12/3", pros is 7 and qq is 0. The numerator's
                                                                                            ' digits start at ex + 5 and ex + 19, and the
                                                                                            ' denominator's single digit at ex + 12, halfway
                                                                                            ' under them.
                                                                                            For ii = 0 To mozi2.Length - 1 Step 1
                                                                                                If mozi2.Substring(ii, 1) >= "a" And mozi2.Substring(ii, 1) <= "z" Then
                                                                                                    g.DrawString(mozi2.Substring(ii, 1), fonttype3, Brushes.Black, xx + ex + 5 + pros + qq + 15 * ii, 23 + yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    If mozi2.Substring(ii, 1) = "^" Then
                                                                                                        g.DrawString("2", fonttype2, Brushes.Black, xx + ex + 5 + pros + qq + 15 * ii, 23 + yy - 12 + 2)
                                                                                                    Else
                                                                                                        If mozi2.Substring(ii, 1) = "ß" Then
                                                                                                            g.DrawString("√", fonttype1, Brushes.Black, xx + ex + 5 + pros + qq + 15 * ii, 23 + yy - 8)
                                                                                                            s6 = True
                                                                                                            g.DrawLine(pen1b, xx + ex + 15 + pros + qq + 15 * (ii + 1), 25 + yy - 9, xx + ex + 15 + pros + qq + 15 * (ii + 1) + 10, 25 + yy - 9)
                                                                                                        Else
                                                                                                            If mozi2.Substring(ii, 1) = "á" Then
                                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xx + ex + 5 + pros + qq + 15 * ii, 23 + yy - 8)
                                                                                                                s6 = True
                                                                                                                g.DrawLine(pen1b, xx + ex + 15 + pros + qq + 15 * (ii + 1), 25 + yy - 9, xx + ex + 15 + pros + qq + 15 * (ii + 1) + 25, 25 + yy - 9)
                                                                                                            Else
                                                                                                                If s6 = False Then
                                                                                                                    g.DrawString(mozi2.Substring(ii, 1), fonttype1, Brushes.Black, xx + ex + 5 + pros + qq + 15 * ii, 23 + yy - 12)
                                                                                                                Else
                                                                                                                    g.DrawString(mozi2.Substring(ii, 1), fonttype1, Brushes.Black, xx + ex + 5 + pros + qq + 15 * ii, 23 + yy - 8)

                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            Next
                                                                                            ' Width follows the numerator. For 3 characters
                                                                                            ' without √: hanl = 47, the bar runs from +5 to +54
                                                                                            ' (49 px), and ex grows by 54. A √ adds 6 to both.
                                                                                            hanl = mozi1.ToString.Length * 14 + 5
                                                                                            g.DrawLine(pen1b, xx + ex + 5, 25 + yy - 12, xx + ex + hanl + 7 + kari, 25 + yy - 12)

                                                                                            ' For "√2" over "3", hanl is 33 and kari is 6, so ex
                                                                                            ' grows by 33 + 7 + 5 + 6 - 5 = 46, and the bar ends
                                                                                            ' at ex + 46.
                                                                                            ex += hanl + 7 + 5 + kari - 5
                                                                                            ' The fraction counts one unit per numerator
                                                                                            ' character plus one, with a √ counting like any
                                                                                            ' other character.
                                                                                            kaisuu += mozi1.ToString.Length + 1

                                                                                        End If
                                                                                    End If
                                                                                End If

                                                                                ' This draws the bar pending from ¶, now that ex
                                                                                ' includes the fraction's width.
                                                                                If rec = True Then

                                                                                    ' The bar runs along yy - 12 from rr, which is 16 px
                                                                                    ' past where the ¶ began. It ends at the fraction's
                                                                                    ' right end, xx + ex, which already includes the 2
                                                                                    ' px gap and the fraction's advance.
                                                                                    g.DrawLine(pen1b, rr, yy - 12, ex + xx, yy - 12)
                                                                                    ' Clearing rec here gives each ¶ one bar, so a
                                                                                    ' second fraction gets no bar of its own unless
                                                                                    ' another ¶ comes before it.
                                                                                    rec = False
                                                                                End If
                                                                            Else


                                                                                ' Any other character, including spaces and any
                                                                                ' marker this method does not handle, is drawn as it
                                                                                ' is.
                                                                                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + ex, yy)
                                                                                ' Half-width characters advance 14 px and count 1.
                                                                                ' Full-width ones advance 28 px and count 2, except
                                                                                ' ° which advances only 12 px.
                                                                                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                                    ex += 7 + 5 + 2
                                                                                    kaisuu += 1
                                                                                Else
                                                                                    ' Reaching this branch means ° took more than one
                                                                                    ' byte in LenB, so it counts 2 units even though it
                                                                                    ' advances only 12 px.
                                                                                    If Strings.Left(st, 1) = "°" Then
                                                                                        ex += 12
                                                                                    Else


                                                                                        ex += 14 + 14
                                                                                    End If
                                                                                    kaisuu += 2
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

            ' kaisuu counts half-width units. The line wraps at su*2 units or beyond 27*su px:
            ' with su = 35, at 70 units or past 945 px. The next line starts again at xx, 40 px
            ' lower.
            If kaisuu >= su * 2 Or (ex > 27 * su) Then
                ' If the character after this one is a comma or full stop, it is drawn at the end
                ' of this line so that the next line does not open with it.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' The punctuation is drawn at xx + ex, just after the current character, and
                    ' ex is not advanced because the line is ending anyway.
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + ex, yy)
                    ' The pad and Remove drop the current character, which leaves the punctuation
                    ' at the front for the Remove below to consume. This keeps the length in step
                    ' with the loop count.
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                kaigyou = ex
                ' With su = 35, full-width text wraps after its 34th character: ex reaches 952,
                ' past 945, while kaisuu is only 68. Half-width text wraps after its 68th
                ' character for the same reason, so the pixel limit usually acts first. Groups and
                ' fractions are drawn whole before this check, so a line can overrun by up to one
                ' group's width.
                kaisuu = 0
                yy = yy + tate
                ex = 0
            End If
            ' After an ordinary character, this drops the character just drawn. After a grouped
            ' marker or fraction, it drops the closing marker left at the front. After a
            ' punctuation carry-over, it drops the punctuation.
            st = st.Remove(0, 1)
        Next
        ' The Graphics is disposed before the bitmap it draws on.
        u.Dispose()
        imgu.Dispose()
    End Sub

    ''' <summary>
    ''' Same markup as gyou2, drawn on g3 instead. Þ, Ý and ¶ are not recognised here and fall
    ''' through to be drawn as plain characters. Denominators have no ß, á or s6 handling.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' Local scratch tile for the tall brackets.
        Dim imgu As New Bitmap(50, 100)
        ' As in gyou2, the tile and its Graphics are local to the call and disposed at its end.
        Dim u As Graphics = Graphics.FromImage(imgu)
        'x :X座標
        'y :Y座標
        'st:文字列
        'su:半角文字数
        Dim ex, kaisuu, hanl, kaigyou, pp, qq As Integer
        Dim mozi1, mozi2, spa As String
        Dim oldx, tate, kari, zu, zb, ze, pros, ex0, ex1 As Integer
        ' Line pitch and the 12 px shift match gyou2: lines are 40 px apart, and the first line's
        ' text sits 12 px below the given y.
        tate = 40
        yy = 12 + yy
        ex = 0
        kaisuu = 0


        ' The loop count is fixed at entry, as in gyou2. This method keeps no s6 or rec, so no
        ' state carries from one fraction to another apart from ex and kaisuu.
        For i = 1 To st.Length Step 1

            ' Letters: 22 px for m and w, 15 px for the rest, as in gyou2.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                ' The letter goes at xx + ex, 4 px above the text line, in the italic fonttype3.
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + ex, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    ex += 3 + 5 + 13 + 1
                Else
                    ex += 7 + 5 + 2 + 1
                End If
                kaisuu += 1
            Else
                ' ~ and ^ place small digits at line height, and Ò and Ó place them 12 px higher.
                ' All four advance 12 px and count one unit.
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fonttype2, Brushes.Black, xx + ex + 3, yy)
                    ex += 7 + 5
                    kaisuu += 1
                Else
                    If Strings.Left(st, 1) = "Í" Then
                        u.FillRectangle(Brushes.White, 0, 0, 50, 100)
                        u.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                        g3.DrawImage(imgu, xx + ex + 5, yy - 12, 50, 200)

                        ex += 11
                        kaisuu += 1
                    Else
                        If Strings.Left(st, 1) = "Ì" Then
                            u.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            u.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                            g3.DrawImage(imgu, xx + ex + 3, yy - 12, 50, 200)
                            ex += 14 - 5 + 3
                            kaisuu += 1
                        Else
                            ' Curly braces reuse the round-bracket offsets here as well.
                            If Strings.Left(st, 1) = "Ú" Then
                                u.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                u.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                g3.DrawImage(imgu, xx + ex + 5, yy - 12, 50, 200)
                                ex += 11
                                kaisuu += 1
                            Else
                                If Strings.Left(st, 1) = "Ù" Then
                                    u.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    u.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                    g3.DrawImage(imgu, xx + ex + 3, yy - 12, 50, 200)
                                    ex += 14 - 5 + 3
                                    kaisuu += 1
                                Else
                                    ' The paired markers &, @ and ¢ need their closing partner, or
                                    ' Strings.Left throws. The appended spaces keep st from
                                    ' running empty before the fixed loop count ends.
                                    If Strings.Left(st, 1) = "&" Then
                                        ' As in gyou2, st loses the opening &. After the pad and
                                        ' spa, the closing & is left at the front for the final
                                        ' Remove; spa has two more spaces than the enclosed text
                                        ' has characters.
                                        st = st.Remove(0, 1) & "   "
                                        pp = st.IndexOf("&")
                                        mozi2 = Strings.Left(st, pp)
                                        spa = ""
                                        For ii = 1 To mozi2.Length + 2 Step 1
                                            spa &= " "
                                        Next
                                        st = st.Remove(0, pp) & spa
                                        g3.DrawString("√", fonttype1, Brushes.Black, xx + ex + 3, yy)
                                        ' The text starts 19 px after the √. The overline covers
                                        ' only the text's 16 px per character and ends at the new
                                        ' ex.
                                        g3.DrawString(mozi2, fonttype1, Brushes.Black, xx + ex + 3 + 19, yy)
                                        ex += mozi2.Length * 16 + 24
                                        kaisuu += mozi2.Length + 1
                                        g3.DrawLine(pen1b, xx + ex - mozi2.Length * 16, yy + 1, xx + ex, yy + 1)
                                    Else
                                        If Strings.Left(st, 1) = "@" Then
                                            st = st.Remove(0, 1) & "   "
                                            pp = st.IndexOf("@")
                                            mozi2 = Strings.Left(st, pp)
                                            spa = ""
                                            For ii = 1 To mozi2.Length + 2 Step 1
                                                spa &= " "
                                            Next
                                            st = st.Remove(0, pp) & spa
                                            g3.DrawString(mozi2, fonttype1, Brushes.Black, xx + ex + 3, yy)
                                            ex += mozi2.Length * 16
                                            kaisuu += mozi2.Length
                                        Else
                                            ' ¢ groups are drawn like @ groups and then get an arc
                                            ' centred near their middle.
                                            If Strings.Left(st, 1) = "¢" Then
                                                st = st.Remove(0, 1) & "   "
                                                pp = st.IndexOf("¢")
                                                mozi2 = Strings.Left(st, pp)
                                                spa = ""
                                                For ii = 1 To mozi2.Length + 2 Step 1
                                                    spa &= " "
                                                Next
                                                st = st.Remove(0, pp) & spa
                                                g3.DrawString(mozi2, fonttype1, Brushes.Black, xx + ex + 3, yy)
                                                ex += mozi2.Length * 16
                                                kaisuu += mozi2.Length
                                                ' For a 2-character group at an old ex of 0, ex
                                                ' becomes 32, and the arc's 24 px box spans 8 to 32,
                                                ' centred at 20. That is near the middle of text
                                                ' drawn from 3 to 35.
                                                g3.DrawArc(pen1b, xx + ex - (mozi2.Length * 8) - 8, yy - 2, 0 + 24, 0 + 10, 185, 170)
                                            Else
                                                If Strings.Left(st, 1) = "Æ" Then
                                                    g3.DrawString("+", fonttype1, Brushes.Black, xx + ex + 3, yy - 2)
                                                    g3.DrawString("-", fonttype1, Brushes.Black, xx + ex + 3, yy + 8)
                                                    ex += 17
                                                    kaisuu += 1
                                                Else
                                                    If Strings.Left(st, 1) = "^" Then
                                                        g3.DrawString("2", fonttype2, Brushes.Black, xx + ex + 3, yy)
                                                        ex += 7 + 5
                                                        kaisuu += 1
                                                    Else
                                                        If Strings.Left(st, 1) = "Ò" Then
                                                            g3.DrawString("2", fonttype2, Brushes.Black, xx + ex + 3, yy - 12)
                                                            ex += 7 + 5
                                                            kaisuu += 1
                                                        Else
                                                            If Strings.Left(st, 1) = "Ó" Then
                                                                g3.DrawString("3", fonttype2, Brushes.Black, xx + ex + 3, yy - 12)
                                                                ex += 7 + 5
                                                                kaisuu += 1
                                                            Else


                                                                ' #num/den# fraction, with the same syntax and the
                                                                ' same rules for "0" and "1" as in gyou2.
                                                                If Strings.Left(st, 1) = "#" Then
                                                                    ' st gains 2 spaces here, then a longer pad holding
                                                                    ' one ideographic space after each of the next two
                                                                    ' removals.
                                                                    st = st.Remove(0, 1) & "  "
                                                                    pp = st.IndexOf("/")
                                                                    mozi1 = Strings.Left(st, pp)
                                                                    st = st.Remove(0, pp + 1) & "                   　  "
                                                                    pp = st.IndexOf("#")
                                                                    mozi2 = Strings.Left(st, pp)
                                                                    st = st.Remove(0, pp) & "                    　 "
                                                                    ex += 2
                                                                    ' A "0" numerator is checked before the "1"
                                                                    ' denominator, so "#0/1#" draws 0.
                                                                    If mozi1 = "0" Then
                                                                        g3.DrawString("0", fonttype1, Brushes.Black, xx + ex, yy)
                                                                        ex += 15
                                                                        kaisuu += 1
                                                                    Else
                                                                        If mozi2 = "1" Then
                                                                            g3.DrawString(mozi1, fonttype1, Brushes.Black, xx + ex, yy)
                                                                            ' A fraction over 1 advances 15 px per numerator
                                                                            ' character, 1 px more than ordinary half-width
                                                                            ' text.
                                                                            ex += mozi1.Length * 15
                                                                            kaisuu += mozi1.ToString.Length
                                                                        Else
                                                                            ' In this branch no bar is drawn over a √ in the
                                                                            ' numerator. The branch below draws one.
                                                                            If mozi1.ToString.Length < mozi2.ToString.Length Then
                                                                                ' pros centres the numerator over the longer
                                                                                ' denominator: 7 px for each missing character, half
                                                                                ' the 14 px numerator step.
                                                                                pros = (mozi2.ToString.Length - mozi1.ToString.Length) * 7
                                                                                oldx = xx + ex + 5
                                                                                kari = 0
                                                                                zu = 0
                                                                                ze = 0
                                                                                qq = 0
                                                                                zb = 0
                                                                                For ii = 0 To mozi1.Length - 1 Step 1
                                                                                    If mozi1.Substring(ii, 1) = "√" Then
                                                                                        g3.DrawString("√", fonttype1, Brushes.Black, oldx + pros, yy - 12)
                                                                                        zu = oldx + 15 + 5
                                                                                        oldx += 15 + 2
                                                                                        kari = 6
                                                                                        qq = 2
                                                                                        ' ex0 marks the pen position just after the √, where
                                                                                        ' this branch starts the root's bar.
                                                                                        ex0 = oldx
                                                                                        ex1 = mozi1.Length - mozi1.IndexOf("√")
                                                                                    Else
                                                                                        If mozi1.Substring(ii, 1) = "Æ" Then
                                                                                            g3.DrawString("+", fonttype1, Brushes.Black, oldx + pros, yy - 14)
                                                                                            g3.DrawString("-", fonttype1, Brushes.Black, oldx + pros, yy - 4)
                                                                                            oldx += 14
                                                                                        Else
                                                                                            If mozi1.Substring(ii, 1) = "^" Then
                                                                                                g3.DrawString("2", fonttype2, Brushes.Black, oldx + pros + 4, yy - 12)
                                                                                                oldx += 10
                                                                                            Else
                                                                                                If mozi1.Substring(ii, 1) >= "a" And mozi1.Substring(ii, 1) <= "z" Then
                                                                                                    g3.DrawString(mozi1.Substring(ii, 1), fonttype3, Brushes.Black, oldx + pros, yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    g3.DrawString(mozi1.Substring(ii, 1), fonttype1, Brushes.Black, oldx + pros, yy - 12)
                                                                                                End If
                                                                                                oldx += 14
                                                                                            End If
                                                                                        End If
                                                                                        If kari = 6 Then
                                                                                            If mozi1.Substring(ii, 1) = "+" Or mozi1.Substring(ii, 1) = "-" Then
                                                                                                zb = oldx + 5 - 14

                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                If mozi1.IndexOf("√") >= 0 Then
                                                                                    ' For "√3" over "456", pros is 7 and ex1 is 2, so
                                                                                    ' the bar starts at ex0 + 7 and runs 23 px.
                                                                                    g3.DrawLine(pen1b, ex0 + pros, yy - 11, ex0 + pros + 15 * ex1 - 7, yy - 11)
                                                                                End If
                                                                                For ii = 0 To mozi2.Length - 1 Step 1
                                                                                    If mozi2.Substring(ii, 1) >= "a" And mozi2.Substring(ii, 1) <= "z" Then
                                                                                        g3.DrawString(mozi2.Substring(ii, 1), fonttype3, Brushes.Black, xx + ex + 5 + 15 * ii, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        If mozi2.Substring(ii, 1) = "^" Then
                                                                                            g3.DrawString("2", fonttype2, Brushes.Black, xx + ex + 5 + 15 * ii, 23 + yy - 12 + 2)
                                                                                        Else
                                                                                            ' Every other denominator character sits at yy + 11.
                                                                                            ' There is no lowered position here, because gyou23
                                                                                            ' keeps no s6.
                                                                                            g3.DrawString(mozi2.Substring(ii, 1), fonttype1, Brushes.Black, xx + ex + 5 + 15 * ii, 23 + yy - 12)
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                ' For a 2-character denominator, hanl is 31, the bar
                                                                                ' runs from ex + 5 to ex + 44, and ex grows by 43.
                                                                                hanl = mozi2.ToString.Length * 13 + 5
                                                                                g3.DrawLine(pen1b, xx + ex + 5, 25 + yy - 12, xx + ex + hanl + 13, 25 + yy - 12)
                                                                                ex += hanl + 7 + 5
                                                                                kaisuu += mozi2.ToString.Length + 1
                                                                            Else
                                                                                pros = (mozi1.ToString.Length - mozi2.ToString.Length) * 7
                                                                                oldx = xx + ex + 5
                                                                                kari = 0
                                                                                zu = 0
                                                                                ze = 0
                                                                                qq = 0
                                                                                zb = 0
                                                                                For ii = 0 To mozi1.Length - 1 Step 1
                                                                                    If mozi1.Substring(ii, 1) = "√" Then
                                                                                        g3.DrawString("√", fonttype1, Brushes.Black, oldx, yy - 12)
                                                                                        ' zu is 20 px past the √'s left edge, 3 px beyond
                                                                                        ' its 17 px advance.
                                                                                        zu = oldx + 15 + 5
                                                                                        oldx += 15 + 2
                                                                                        kari = 6
                                                                                        qq = 2
                                                                                    Else
                                                                                        If mozi1.Substring(ii, 1) = "Æ" Then
                                                                                            g3.DrawString("+", fonttype1, Brushes.Black, oldx, yy - 14)
                                                                                            g3.DrawString("-", fonttype1, Brushes.Black, oldx, yy - 4)
                                                                                            oldx += 14
                                                                                        Else
                                                                                            If mozi1.Substring(ii, 1) = "^" Then
                                                                                                g3.DrawString("2", fonttype2, Brushes.Black, oldx + 4, yy - 12)
                                                                                                oldx += 10
                                                                                            Else
                                                                                                If mozi1.Substring(ii, 1) >= "a" And mozi1.Substring(ii, 1) <= "z" Then
                                                                                                    g3.DrawString(mozi1.Substring(ii, 1), fonttype3, Brushes.Black, oldx, yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    g3.DrawString(mozi1.Substring(ii, 1), fonttype1, Brushes.Black, oldx, yy - 12)
                                                                                                End If
                                                                                                oldx += 14
                                                                                            End If
                                                                                        End If
                                                                                        If kari = 6 Then
                                                                                            If mozi1.Substring(ii, 1) = "+" Or mozi1.Substring(ii, 1) = "-" Then
                                                                                                zb = oldx + 5 - 14
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                If kari = 6 Then
                                                                                    ze = oldx + 5
                                                                                    ' A zb of 0 means no + or - followed the √, so the
                                                                                    ' bar runs to ze, 5 px past the numerator's last
                                                                                    ' character.
                                                                                    If ze > zb And zb > 0 Then
                                                                                        g3.DrawLine(pen1b, zu, yy - 11, zb, yy - 11)
                                                                                    Else
                                                                                        g3.DrawLine(pen1b, zu, yy - 11, ze, yy - 11)
                                                                                    End If
                                                                                End If
                                                                                ' Denominator characters shift right by pros, plus
                                                                                ' the 2 px of qq when the numerator holds a √.
                                                                                For ii = 0 To mozi2.Length - 1 Step 1
                                                                                    If mozi2.Substring(ii, 1) >= "a" And mozi2.Substring(ii, 1) <= "z" Then
                                                                                        g3.DrawString(mozi2.Substring(ii, 1), fonttype3, Brushes.Black, xx + ex + 5 + pros + qq + 15 * ii, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        If mozi2.Substring(ii, 1) = "^" Then
                                                                                            g3.DrawString("2", fonttype2, Brushes.Black, xx + ex + 5 + pros + qq + 15 * ii, 23 + yy - 12 + 2)
                                                                                        Else
                                                                                            g3.DrawString(mozi2.Substring(ii, 1), fonttype1, Brushes.Black, xx + ex + 5 + pros + qq + 15 * ii, 23 + yy - 12)
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                hanl = mozi1.ToString.Length * 14 + 5
                                                                                g3.DrawLine(pen1b, xx + ex + 5, 25 + yy - 12, xx + ex + hanl + 7 + kari, 25 + yy - 12)
                                                                                ' For a 3-character numerator without √, hanl is 47,
                                                                                ' so ex grows by 47 + 7 + 5 + 0 - 5 = 54.
                                                                                ex += hanl + 7 + 5 + kari - 5
                                                                                kaisuu += mozi1.ToString.Length + 1
                                                                            End If
                                                                        End If
                                                                    End If
                                                                Else
                                                                    ' The advance follows LenB: one byte gives 14 px and
                                                                    ' 1 unit, anything longer gives 28 px and 2 units,
                                                                    ' except ° at 12 px.
                                                                    g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + ex, yy)
                                                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                        ex += 7 + 5 + 2
                                                                        kaisuu += 1
                                                                    Else
                                                                        If Strings.Left(st, 1) = "°" Then
                                                                            ex += 12
                                                                        Else


                                                                            ex += 14 + 14
                                                                        End If
                                                                        kaisuu += 2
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
            ' Wrapping and the comma or full-stop carry-over work as in gyou2.
            If kaisuu >= su * 2 Or (ex > 27 * su) Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' The carried punctuation is drawn on img3 just after the current character,
                    ' without moving ex.
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + ex, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                kaigyou = ex
                kaisuu = 0
                yy = yy + tate
                ex = 0
            End If
            ' This drops the character handled in this pass, or the closing marker or punctuation
            ' left at the front.
            st = st.Remove(0, 1)
        Next
        u.Dispose()
        imgu.Dispose()
    End Sub

    ''' <summary>
    ''' Copies PictureBox1.Image, which is the 610x908 preview and not the full-size img. Passing
    ''' True to SetDataObject keeps the image on the clipboard after the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult
        ' Only a Yes answer copies; No leaves the clipboard as it was.
        result = MessageBox.Show("クリックボードにコピーしますか？", "",
                     MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        '結果に応じて処理を行う
        If result = DialogResult.Yes Then
            ' .Image here is the canvas bitmap that Form53_Load assigned, so a click before Load
            ' has finished drawing finds either no image or the preview as drawn so far.
            With Me.PictureBox1
                'ImageオブジェクトをDataObjectとしてクリップボードにコピー
                If Not .Image Is Nothing Then
                    '画像をコピーする
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    Private Sub Form53_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' kota is the heading text and kotas its number prefix. They are joined into one string
        ' for a single gyou2 call.
        Dim kota, kotas As String
        ' kaiy indexes both the copy loops and the 30 problem rows.
        Dim kaiy As Integer

        ' Picks the bold or regular set from Form51. fonttype1 is for main text, fonttype2 for
        ' small digits and fonttype3 for italic letters. This must run before any gyou2 call,
        ' since gyou2 draws with these fonts.
        If Form51.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc

        End If

        ' Copies slots 1-100 from Form51. Slot 0 is never filled, and only slots 1-30 are laid out
        ' below.
        For kaiy = 1 To 100
            monkota(kaiy) = Form51.monkota(kaiy)
            monkotas(kaiy) = Form51.monkotas(kaiy)
            za(kaiy) = Form51.za(kaiy)
        Next
        ' mondai is copied in a separate loop over the same range 1-100, though it has 122 slots.
        For kaiy = 1 To 100
            ' A slot that is Nothing still works below, because VB's & joins Nothing as an empty
            ' string, which leaves that row with only its label.
            mondai(kaiy) = Form51.mondai(kaiy)
        Next
        ' A new Bitmap starts fully transparent. Painting it white gives the print, the preview
        ' and the clipboard image an opaque background.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)

        ' The heading opens with an ideographic space, which gyou2 treats as full-width: 28 px and
        ' 2 units.
        kota = "　次の計算をしなさい。"
        kotas = ""
        ' monnum must be copied before the heading is built, because both Select Case blocks below
        ' read it.
        monnum = Form51.monnum
        ' The heading number exists only for monnum 1-8. For any other value the heading has no
        ' number.
        Select Case monnum
            ' Each number is a full-width digit followed by a half-width stop, so "１." advances 28
            ' + 14 = 42 px in gyou2.
            Case 1 : kotas = "１."
            Case 2 : kotas = "２."
            Case 3 : kotas = "３."
            Case 4 : kotas = "４."
            Case 5 : kotas = "５."
            Case 6 : kotas = "６."
            Case 7 : kotas = "７."
            Case 8 : kotas = "８."
        End Select
        ' Heading at the top left. With su = 30 it wraps at 60 units or 810 px.
        gyou2(0, 0, kotas & kota, 30)
        ' monnum 0-7 prefixes each answer with "=", and 8 does not. Any other value draws only the
        ' heading and the divider.
        Select Case monnum
            Case 0 To 7
                ' Rows are placed by kaiy for problems 1-15 and by kaiy - 15 for problems 16-30,
                ' so problems 1 and 16 share y = 81 in the two columns.
                For kaiy = 1 To 30
                    If kaiy <= 15 Then
                        ' "(10) " is one half-width character longer than "(9) ", so two-digit
                        ' numbers start 14 px further left. The problem text then always begins at
                        ' x = 106: 50 + 4*14 = 36 + 5*14.
                        If kaiy > 9 Then
                            ' Rows are 121 px apart, and the answer sits 50 px below its problem.
                            ' Problem 1 is at y = 81 with its answer at 131. Problem 15 is at 1775
                            ' with its answer at 1825, inside img's 1935 px height.
                            gyou2(33 + 3, 121 * kaiy - 40, "(" & kaiy.ToString & ") " & mondai(kaiy), 35)
                            ' The four spaces put the "=" 56 px in. For problems 1-9 that lines it
                            ' up with the start of the problem text.
                            gyou2(33 + 3, 121 * kaiy - 40 + 50, "    =" & monkotas(kaiy), 35)
                        Else
                            gyou2(47 + 3, 121 * kaiy - 40, "(" & kaiy.ToString & ") " & mondai(kaiy), 35)
                            gyou2(47 + 3, 121 * kaiy - 40 + 50, "    =" & monkotas(kaiy), 35)
                        End If


                    Else
                        '16以上
                        gyou2(686, 121 * (kaiy - 15) - 40, "(" & kaiy.ToString & ") " & mondai(kaiy), 35)
                        ' The four spaces put the "=" at 686 + 56 = 742, 14 px left of the problem
                        ' text.
                        gyou2(686, 121 * (kaiy - 15) - 40 + 50, "    =" & monkotas(kaiy), 35)

                    End If
                Next
            ' Same layout as above, but the answer line carries no "=".
            Case 8
                For kaiy = 1 To 30
                    If kaiy <= 15 Then
                        If kaiy > 9 Then
                            gyou2(33 + 3, 121 * kaiy - 40, "(" & kaiy.ToString & ") " & mondai(kaiy), 35)
                            ' Without the "=", the answer text itself starts after the four
                            ' spaces, at 36 + 56 = 92 for rows 10-15, 14 px left of the problem
                            ' text.
                            gyou2(33 + 3, 121 * kaiy - 40 + 50, "    " & monkotas(kaiy), 35)
                        Else
                            gyou2(47 + 3, 121 * kaiy - 40, "(" & kaiy.ToString & ") " & mondai(kaiy), 35)
                            ' For rows 1-9 the answer text starts at 50 + 56 = 106, aligned with
                            ' the problem text.
                            gyou2(47 + 3, 121 * kaiy - 40 + 50, "    " & monkotas(kaiy), 35)
                        End If


                    Else
                        '16以上
                        gyou2(686, 121 * (kaiy - 15) - 40, "(" & kaiy.ToString & ") " & mondai(kaiy), 35)
                        ' In the right column the answer text starts at 742, 14 px left of the
                        ' problem text at 756.
                        gyou2(686, 121 * (kaiy - 15) - 40 + 50, "    " & monkotas(kaiy), 35)

                    End If
                Next
        End Select

        ' Column divider, drawn after the text, between the left column and the right one starting
        ' at x = 686.
        g.DrawLine(pen1b, 650, 50, 650, 1910)

        ' 1300x1935 is scaled to 610x908, a factor of about 0.469 in both directions, so the
        ' proportions are kept.
        gc.DrawImage(img, 0, 0, 610, 908)
        ' PictureBox1 receives the canvas Bitmap itself, the same object gc draws on, and this is
        ' the image the click handler copies.
        PictureBox1.Image = canvas

    End Sub
End Class
