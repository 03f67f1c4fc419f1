''' <summary>
''' Renders the worksheet into img, using values copied from Form61 when the form loads. Printing
''' and the clipboard both use PictureBox1.Image.
''' </summary>
Public Class Form62
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' canvas and gc are public and match the page size, but none of the drawing in this class goes
    ''' through gc; gyou2 and Form62_Load draw through g, and gyou23 through g3.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' This is the page bitmap. Its 1300×1935 size matches PictureBox1 in the designer, so the page
    ''' shows at 1:1. It starts transparent.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    ''' <summary>
    ''' g is created once with the field and never re-created. Every gyou2 call therefore adds to
    ''' the same img, on top of the white fill and before the column divider that Form62_Load draws
    ''' last.
    ''' </summary>
    Dim g As Graphics = Graphics.FromImage(img)
    ''' <summary>
    ''' gyou2 and gyou23 declare their own img2 and g2, so these fields are not what those methods
    ''' draw into.
    ''' </summary>
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' gyou23 draws through g3 onto img3. Nothing fills img3 white, so wherever no text or opaque
    ''' bracket block lands, it stays transparent.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' Within this class only six of these fonts reach the three font roles set in Form62_Load: fnt
    ''' or fntb, fntt or fnttb, and fntcc or fntccb. gyou2 and gyou23 move the pen by fixed pixel
    ''' counts instead of measuring strings. A size change here therefore moves glyphs relative to
    ''' those advances but leaves the spacing as it is.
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
    ''' pen1b draws every line and arc in this class: fraction bars, radical overlines, the ¢ arc
    ''' and the column divider.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random
    ''' <summary>
    ''' Form62_Load fills indexes 1 to 100 from Form61, and index 0 is never written. mondai has
    ''' room up to 120, but only 1 to 100 are copied.
    ''' </summary>
    Public monkota(100) As String
    ''' <summary>
    ''' monkotas is filled alongside monkota for indexes 1 to 100. The drawing code in this class
    ''' reads only mondai of the copied arrays.
    ''' </summary>
    Public monkotas(100) As String
    Public mondai(120) As String
    ''' <summary>
    ''' Form62_Load copies monnum from Form61.monnum, and both of its Select Case blocks read it.
    ''' The one value therefore sets both the heading number and the layout: 0 gives 70 problems,
    ''' and 1 to 8 give 30.
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' fonttype1 draws ordinary characters, fonttype2 the small raised digits, fonttype3 lower-case
    ''' letters. All three stay Nothing until Form62_Load assigns them.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    ''' <summary>
    ''' za is copied from Form61.za in the same loop as monkota, for indexes 1 to 100, and index 0
    ''' stays Nothing.
    ''' </summary>
    Public za(100) As String

    ''' <summary>
    ''' Returns the Shift_JIS byte count, e.g. 1 for "7" and 2 for "７". gyou2 and gyou23 use it to
    ''' tell half-width from full-width characters.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        ' The encoding is looked up by name on every call, so Shift_JIS must be available to the
        ' runtime or this line throws. A Nothing argument also makes GetByteCount throw.
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length. A
    ''' negative iLength or a Nothing string throws.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Example: sRight("abcde", 2) takes Substring(3) and returns "de", and sRight("ab", 5)
        ' goes to the Else branch and returns "ab". An iLength of 0 takes Substring(Length) and
        ' returns an empty string.
        If iLength <= stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            sRight = stTarget
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length. A
    ''' negative iLength or a Nothing string throws.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Example: sLeft("abcde", 2) returns "ab", and sLeft("ab", 5) returns "ab" through the
        ' Else branch. The test is <=, so an iLength equal to the length takes the Substring path
        ' and still returns the whole string.
        If iLength <= stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)
        Else
            sLeft = stTarget
        End If
    End Function
    ''' <summary>
    ''' Prints PictureBox1.Image as one page. The printer dialog comes first and page setup second;
    ''' cancelling either one prints nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' A new PrintDocument is made on each click, and pd_PrintPage is attached to that instance
        ' only. Repeated clicks therefore never give one document two handlers, which would run
        ' pd_PrintPage more than once per page.
        Dim pd As New Printing.PrintDocument
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        'プリンタの選択
        Dim PrintDialog1 As New PrintDialog
        ' Linking the dialog to pd puts the printer and options chosen there into
        ' pd.PrinterSettings, and pd.Print then uses them.
        PrintDialog1.Document = pd

        Dim PageSetupDialog1 As New PageSetupDialog
        ' Assigning Document first makes PageSettings the document's DefaultPageSettings, so the
        ' margins set below reach pd. Margins are in hundredths of an inch: 150 means 1.5 in on
        ' every side, and page setup opens with these as defaults.
        PageSetupDialog1.Document = pd
        '余白の初期値(1/100インチ単位)
        PageSetupDialog1.PageSettings.Margins.Top = 150
        PageSetupDialog1.PageSettings.Margins.Bottom = 150
        PageSetupDialog1.PageSettings.Margins.Right = 150
        PageSetupDialog1.PageSettings.Margins.Left = 150

        If PrintDialog1.ShowDialog() = DialogResult.OK Then
            If PageSetupDialog1.ShowDialog() = DialogResult.OK Then
                ' MarginBounds is worked out from the page settings confirmed in page setup.
                ' Example: portrait Letter paper, 850×1100 hundredths of an inch with the 150
                ' margins, gives a 550×800 rectangle. That is slightly wider in proportion than
                ' 1300:1935, so pd_PrintPage stretches the page a little horizontally.
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Scales the whole image to fill the margin rectangle, so it is stretched when that
    ''' rectangle's shape differs from 1300:1935. PictureBox1.Image must already be set, which
    ''' Form62_Load does. Exactly one page is printed.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        '余白を考慮した印刷可能範囲の長方形を取得
        Dim rcMargin As System.Drawing.Rectangle = e.MarginBounds
        'デフォルトサイズで印刷
        e.Graphics.DrawImage(PictureBox1.Image, rcMargin)
        '次のページがあるかを指定する
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Draws one string of marked-up text onto img through g, starting at (xx, yy) and wrapping by
    ''' su. Single markers select symbols: Þ and Ý switch bute, Í Ì Ú Ù draw tall brackets, ~ ¡ ^ Ò
    ''' Ó draw small raised digits, Æ draws ±, ¶ draws a tall radical. Paired markers enclose text:
    ''' &amp;…&amp;, @…@, ¢…¢ and #numerator/denominator#. Any other character is drawn as itself.
    ''' fonttype1, fonttype2 and fonttype3 must be assigned before this runs.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)      '（ｆ）他式版
        ' This local scratch bitmap holds the bracket and radical glyphs before they are
        ' stretched. It hides the 600×600 img2 field of the same name.
        Dim img2 As New Bitmap(50, 100)
        ' g2 draws into the local 50×100 scratch, and both are disposed at the end of the call.
        ' Each call therefore starts with a fresh scratch bitmap.
        Dim g2 As Graphics = Graphics.FromImage(img2)
        ' suu2 is the pen's x offset from xx in pixels, and suu3 counts the half-width units drawn
        ' on the current line; the wrap test compares both with su. sukima3 adds 5 px to a
        ' fraction's bar and advance for each ß or á in it.
        Dim suu2, suu3, sukima, sukima2, sukima3, sukima4, sukima4b, sukima4c, sukima5 As Integer
        ' suu1 is a stacked fraction's base bar length: 13 px per denominator character plus 5 in
        ' one branch, and 14 px per numerator character plus 5 in the other.
        Dim suu1 As Integer
        ' suu4 and suu5 hold a fraction's numerator and denominator. They are cut out of st at the
        ' "/" and at the closing "#".
        Dim suu4 As String
        Dim suu5 As String
        ' su2 holds the text between a pair of &, @ or ¢ markers, without the markers themselves.
        Dim su2 As String
        Dim i As Integer
        ' Þ, ß and á set bute, and only Ý clears it. Here it only decides where plain denominator
        ' characters go: yy+11 when False, 4 px lower when True.
        Dim bute As Boolean = False
        ' butsu and harix are locals, so an overline still pending from a ¶ never carries over
        ' into the next gyou2 call.
        Dim butsu As Boolean = False
        ' senx44 moves the denominator right when the numerator is at least as long: 2 px for a √,
        ' plus 3 px for each ß or á.
        Dim senx44 As Integer
        sukima = 40
        ' The baseline moves down 12 px so that a stacked numerator, drawn at yy-12, starts at the
        ' caller's y rather than above it.
        yy = 12 + yy

        ' suu2 and suu3 start at zero in each call, so every call begins its first line exactly at
        ' xx.
        suu2 = 0
        suu3 = 0
        ' sukima3 is zeroed here and again at each fraction.
        sukima3 = 0
        ' sx1 and sy2 record where a √ in a shorter numerator ends and how many characters run
        ' from the √ to the end. The overline drawn after the numerator loop uses both. sy1 is the
        ' running absolute x inside a numerator.
        Dim sx1 As Integer
        Dim sy1 As Integer
        Dim sy2 As Integer
        ' sk2 has two uses. When a paired token is split, it holds the IndexOf result. Inside a
        ' stacked fraction it is 0 or 6: 6 marks a √ in the numerator and is also the extra bar
        ' width.
        Dim sk2 As Integer
        ' harix is an absolute page x that already includes xx, while suu2 is relative to xx. That
        ' is why the overline call adds xx to suu2 but not to harix.
        Dim harix As Integer
        ' The loop runs a fixed number of times, because For reads st.Length only once at the
        ' start. Each pass drops one leading character at the end. The &, @, ¢ and # tokens below
        ' use up several characters in one pass, so they append spaces to keep st from running out
        ' before the passes end. The passes left over only draw those spaces.
        For i = 1 To st.Length

            ' Þ and Ý only change bute; they draw nothing and take no width.
            If Strings.Left(st, 1) = "Þ" Then                    '太字
                bute = True
            Else
                If Strings.Left(st, 1) = "Ý" Then
                    bute = False
                Else                '（ｆ）他式版①
                    ' Lower-case letters use fonttype3 and sit 4 px higher than other text. m and
                    ' w advance 22 px, other letters 15 px.
                    If Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then         '英字
                        g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + suu2, yy - 6 + 2)
                        If (Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w") Then
                            suu2 = suu2 + 22
                        Else
                            suu2 = suu2 + 15
                        End If
                        ' Each letter counts one unit, even when it advances 22 px. A run of m or
                        ' w therefore hits the pixel limit first: with su = 25, 31 m's reach 682
                        ' px, past 675, while counting only 31 of the 50 units.
                        suu3 = suu3 + 1
                    Else            '上付き小3を表示
                        ' Small raised digits use fonttype2 at yy and advance 12 px. Ò and Ó
                        ' further down draw them 12 px higher, at numerator level.
                        If Strings.Left(st, 1) = "~" Then
                            ' The digit is drawn at the same top y as normal text. Because the 12
                            ' pt face is smaller than the 20 pt one, it fills only the upper part
                            ' of the line, and that is what raises it.
                            g.DrawString("3", fonttype2, Brushes.Black, xx + suu2 + 3, yy)
                            suu2 = suu2 + 12
                            suu3 = suu3 + 1
                        Else            '上付き小4を表示
                            If Strings.Left(st, 1) = "¡" Then
                                g.DrawString("4", fonttype2, Brushes.Black, xx + suu2 + 3, yy)
                                suu2 = suu2 + 12
                                suu3 = suu3 + 1
                            Else
                                ' The bracket is drawn into the 50×100 scratch img2 and stretched
                                ' to 50×200, which doubles its height so it can enclose a stacked
                                ' fraction. img2 is filled white first, so the copy paints an
                                ' opaque 50×200 block over anything already there. Earlier text
                                ' only survives because the page is drawn left to right and top to
                                ' bottom.
                                If Strings.Left(st, 1) = "Í" Then        '(
                                    ' The same 50×100 scratch is reused for every bracket and
                                    ' radical in this call. Clearing it first stops an earlier
                                    ' glyph from showing through the new one.
                                    g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    ' The glyph is drawn at x = -7 and the scratch is copied to
                                    ' pen + 5, so the bracket's origin lands 2 px left of the pen.
                                    g2.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                                    ' The top of the block is yy-12, the numerator row of a
                                    ' stacked fraction. The doubled height reaches down past the
                                    ' denominator row at yy+11, so the bracket spans both.
                                    g.DrawImage(img2, xx + suu2 + 5, yy - 12, 50, 200)
                                    ' The 11 px advance is much narrower than the 50 px block.
                                    ' Whatever follows the bracket is drawn on top of the block's
                                    ' white area, so it stays visible.
                                    suu2 = suu2 + 11
                                    suu3 = suu3 + 1
                                Else
                                    ' Closing brackets and braces advance 12 px, where opening
                                    ' ones advance 11.
                                    If Strings.Left(st, 1) = "Ì" Then        '）
                                        g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        ' The closing glyph is drawn at x = -4 and copied to pen +
                                        ' 3, which puts its origin 1 px left of the pen, against 2
                                        ' px for an opening bracket.
                                        g2.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                        g.DrawImage(img2, xx + suu2 + 3, yy - 12, 50, 200)
                                        suu2 = suu2 + 14 - 5 + 3
                                        suu3 = suu3 + 1
                                    Else
                                        ' Braces use the same offsets, stretch and advances as the
                                        ' parentheses above; only the glyph differs.
                                        If Strings.Left(st, 1) = "Ú" Then        '{
                                            g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                            g2.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                            g.DrawImage(img2, xx + suu2 + 5, yy - 12, 50, 200)
                                            suu2 = suu2 + 11
                                            suu3 = suu3 + 1
                                        Else
                                            If Strings.Left(st, 1) = "Ù" Then        '}
                                                g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                g2.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                                g.DrawImage(img2, xx + suu2 + 3, yy - 12, 50, 200)
                                                suu2 = suu2 + 14 - 5 + 3
                                                suu3 = suu3 + 1
                                            Else                                                '平方根
                                                ' &…& puts the enclosed text under a radical.
                                                ' Example: &12& draws √ at +3 and "12" at +22,
                                                ' advances 2×16+24 = 56 px and counts 3 units. Its
                                                ' overline at yy+1 covers the last 32 px. A missing
                                                ' closing & makes Strings.Left throw.
                                                If Strings.Left(st, 1) = "&" Then
                                                    ' Only the opening marker is dropped here. The
                                                    ' closing & stays at the front of st and is removed
                                                    ' by the Remove at the end of this pass.
                                                    st = st.Remove(0, 1) + "   "
                                                    ' IndexOf searches the already shortened st from the
                                                    ' start, so the first & after the opening one closes
                                                    ' the pair. The enclosed text cannot itself contain
                                                    ' an &.
                                                    sk2 = st.IndexOf("&")
                                                    ' An empty pair, &&, gives sk2 = 0 and an empty su2.
                                                    ' Only the √ is drawn, the pen advances 24 px, one
                                                    ' unit is counted, and the overline has zero length.
                                                    su2 = Strings.Left(st, sk2)
                                                    Dim sp3 As String
                                                    sp3 = ""
                                                    ' This one pass consumes su2.Length + 2 characters,
                                                    ' where a normal pass consumes one. sp3, together
                                                    ' with the three spaces added above, more than makes
                                                    ' up for that. Without it, st could become empty
                                                    ' while passes remain, and st.Remove(0, 1) would
                                                    ' throw.
                                                    For sp2 = 1 To su2.Length + 2
                                                        sp3 = sp3 + " "
                                                    Next
                                                    ' Example: "&12&+3" becomes "12&+3   ", with sk2 = 2
                                                    ' and su2 = "12". It then becomes "&+3   " plus four
                                                    ' spaces. The Remove at the end of the pass leaves
                                                    ' "+3" and seven spaces for the five passes still to
                                                    ' run.
                                                    st = st.Remove(0, sk2)
                                                    st = st + sp3
                                                    g.DrawString("√", fonttype1, Brushes.Black, xx + suu2 + 3, yy)
                                                    ' The enclosed text is drawn with a single
                                                    ' DrawString call, so a marker inside it, such as ^,
                                                    ' appears as a literal character.
                                                    g.DrawString(su2, fonttype1, Brushes.Black, xx + suu2 + 3 + 19, yy)
                                                    suu2 = suu2 + su2.Length * 16 + 24
                                                    suu3 = suu3 + su2.Length + 1
                                                    '上線を引く
                                                    g.DrawLine(pen1b, xx + suu2 - su2.Length * 16, yy + 1, xx + suu2, yy + 1)      '大根号（・・・）

                                                Else                                       '対応する線を取る版
                                                    ' @…@ draws the enclosed text with no mark,
                                                    ' advancing 16 px and counting one unit per
                                                    ' character. A missing closing @ makes Strings.Left
                                                    ' throw.
                                                    If Strings.Left(st, 1) = "@" Then
                                                        st = st.Remove(0, 1) + "   "
                                                        sk2 = st.IndexOf("@")
                                                        ' An empty @@ draws nothing, advances the pen 0 px
                                                        ' and counts no units, but the loop still spends the
                                                        ' pass on it.
                                                        su2 = Strings.Left(st, sk2)
                                                        Dim sp3 As String
                                                        sp3 = ""
                                                        For sp2 = 1 To su2.Length + 2
                                                            sp3 = sp3 + " "
                                                        Next
                                                        st = st.Remove(0, sk2)
                                                        st = st + sp3
                                                        g.DrawString(su2, fonttype1, Brushes.Black, xx + suu2 + 3, yy)
                                                        ' Example: @ab@ advances 32 px and counts 2 units.
                                                        ' Plain text would take 28 px for the same two
                                                        ' half-width characters.
                                                        suu2 = suu2 + su2.Length * 16
                                                        suu3 = suu3 + su2.Length
                                                    Else                                       '対応する線を取る版
                                                        ' ¢…¢ works like @…@ plus a 24×10 arc. GDI+ measures
                                                        ' angles clockwise from the x axis with y pointing
                                                        ' down, so starting at 185° and sweeping 170° keeps
                                                        ' only the upper part of the ellipse.
                                                        If Strings.Left(st, 1) = "¢" Then
                                                            st = st.Remove(0, 1) + "   "
                                                            sk2 = st.IndexOf("¢")
                                                            ' An empty ¢¢ draws no text and does not move the
                                                            ' pen, but it still draws the 24 px arc, starting 8
                                                            ' px before the pen.
                                                            su2 = Strings.Left(st, sk2)
                                                            Dim sp3 As String
                                                            sp3 = ""
                                                            For sp2 = 1 To su2.Length + 2
                                                                sp3 = sp3 + " "
                                                            Next
                                                            st = st.Remove(0, sk2)
                                                            st = st + sp3
                                                            g.DrawString(su2, fonttype1, Brushes.Black, xx + suu2 + 3, yy)
                                                            suu2 = suu2 + su2.Length * 16
                                                            suu3 = suu3 + su2.Length
                                                            ' The arc's box starts half the text width plus 8 px
                                                            ' back from the new pen position. For ¢ab¢ at pen p,
                                                            ' suu2 becomes p + 32, so the box runs from p + 8 to
                                                            ' p + 32 and from yy-2 to yy+8.
                                                            g.DrawArc(pen1b, xx + suu2 - su2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)  '線
                                                        Else                                        '±を表示する
                                                            ' ± is built from a + and a - drawn 10 px apart
                                                            ' vertically, and the pair advances 17 px.
                                                            If Strings.Left(st, 1) = "Æ" Then
                                                                g.DrawString("+", fonttype1, Brushes.Black, xx + suu2 + 3, yy - 2)
                                                                g.DrawString("-", fonttype1, Brushes.Black, xx + suu2 + 3, yy + 8)
                                                                ' The pair advances 17 px, more than a plain
                                                                ' half-width character's 14, yet it counts as one
                                                                ' unit toward the wrap limit.
                                                                suu2 = suu2 + 17
                                                                suu3 = suu3 + 1
                                                            Else                                                     '上付き2を表示
                                                                If Strings.Left(st, 1) = "^" Then
                                                                    g.DrawString("2", fonttype2, Brushes.Black, xx + suu2 + 3, yy)
                                                                    suu2 = suu2 + 12
                                                                    suu3 = suu3 + 1
                                                                Else                            '上付き２を表示
                                                                    If Strings.Left(st, 1) = "Ò" Then
                                                                        ' Drawing at yy-12, the top of a stacked numerator,
                                                                        ' puts a raised 2 after a fraction level with the
                                                                        ' numerator. The ^ marker puts it at the inline
                                                                        ' exponent height instead.
                                                                        g.DrawString("2", fonttype2, Brushes.Black, xx + suu2 + 3, yy - 12)
                                                                        suu2 = suu2 + 12
                                                                        suu3 = suu3 + 1
                                                                    Else                        '上付き３を表示
                                                                        If Strings.Left(st, 1) = "Ó" Then
                                                                            g.DrawString("3", fonttype2, Brushes.Black, xx + suu2 + 3, yy - 12)
                                                                            suu2 = suu2 + 12
                                                                            suu3 = suu3 + 1
                                                                        Else                    '大根号表示
                                                                            ' The radical is stretched from 100 to 180 px, 1.8
                                                                            ' times its height. butsu and harix then make the
                                                                            ' overline appear once a later token reaches the
                                                                            ' fraction or plain-character branch.
                                                                            If Strings.Left(st, 1) = "¶" Then
                                                                                g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                                                g2.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                                                                                g.DrawImage(img2, xx + suu2 + 5, yy - 12, 50, 180)
                                                                                ' The white 8×12 box covers pen + 17 to pen + 25,
                                                                                ' from yy-12 to yy, over the top right of the
                                                                                ' stretched glyph. The overline drawn later at yy-12
                                                                                ' starts from harix = pen + 16 and runs across this
                                                                                ' blanked corner.
                                                                                g.FillRectangle(Brushes.White, xx + suu2 + 17, yy - 12, 8, 12)      '角を切る
                                                                                suu2 = suu2 + 13
                                                                                suu3 = suu3 + 1
                                                                                butsu = True
                                                                                ' harix is taken after the 13 px advance, so the
                                                                                ' overline starts 16 px right of where the ¶ token
                                                                                ' began.
                                                                                harix = xx + suu2 + 3
                                                                            Else                    '分数表示
                                                                                ' #numerator/denominator#: a numerator of "0" draws
                                                                                ' just 0 and ignores the denominator. A denominator
                                                                                ' of "1" draws the numerator inline at 15 px per
                                                                                ' character. Anything else is stacked: numerator at
                                                                                ' yy-12, bar at yy+13, denominator at yy+11. A
                                                                                ' missing "/" or closing "#" makes IndexOf return -1
                                                                                ' and Strings.Left throw.
                                                                                If Strings.Left(st, 1) = "#" Then
                                                                                    ' Example: "#1/12#x" becomes "1/12#x" plus two
                                                                                    ' spaces. IndexOf("/") = 1 gives suu4 = "1". Below,
                                                                                    ' suu5 = "12", and st is left as "#x" plus padding,
                                                                                    ' with the closing # dropped by the Remove at the
                                                                                    ' end of the pass.
                                                                                    st = st.Remove(0, 1) + "  "
                                                                                    sk2 = st.IndexOf("/")
                                                                                    suu4 = Strings.Left(st, sk2)
                                                                                    ' The padding here and below contains a full-width
                                                                                    ' space. When the loop reaches it as a plain
                                                                                    ' character, it advances 28 px and counts 2 units
                                                                                    ' but draws nothing visible.
                                                                                    st = st.Remove(0, sk2 + 1) + "                   　  "
                                                                                    sk2 = st.IndexOf("#")
                                                                                    suu5 = Strings.Left(st, sk2)
                                                                                    st = st.Remove(0, sk2) + "                    　 "
                                                                                    ' Every fraction, stacked or not, starts 2 px after
                                                                                    ' the preceding text.
                                                                                    suu2 = suu2 + 2
                                                                                    ' Zeroing sukima3 here means the extra width from ß
                                                                                    ' and á widens only the fraction that contains them.
                                                                                    sukima3 = 0
                                                                                    ' Only the exact string "0" takes this path. A
                                                                                    ' numerator such as "00" or "0x" goes on to the
                                                                                    ' other cases.
                                                                                    If suu4 = "0" Then
                                                                                        g.DrawString("0", fonttype1, Brushes.Black, xx + suu2, yy)
                                                                                        suu2 = suu2 + 15
                                                                                        suu3 = suu3 + 1
                                                                                    Else
                                                                                        If suu5 = "1" Then
                                                                                            ' The numerator is drawn as one DrawString call, so
                                                                                            ' markers inside an inline fraction are not
                                                                                            ' interpreted. It advances 15 px per character, one
                                                                                            ' more than plain half-width text.
                                                                                            g.DrawString(suu4, fonttype1, Brushes.Black, xx + suu2, yy)
                                                                                            suu2 = suu2 + suu4.Length * 15
                                                                                            ' Example: #12/1# draws "12" inline after the 2 px
                                                                                            ' lead-in, advances 30 px and counts 2 units.
                                                                                            suu3 = suu3 + (suu4.ToString).Length
                                                                                        Else
                                                                                            ' The shorter part is centred by shifting it 7 px,
                                                                                            ' half a 14 px character, for each character of
                                                                                            ' difference. Here the numerator is shorter, so it
                                                                                            ' gets sukima4. Example: #1/12# gives sukima4 =
                                                                                            ' (2-1)×7 = 7.
                                                                                            If suu4.ToString.Length < suu5.ToString.Length Then
                                                                                                sukima4 = (suu5.ToString.Length - suu4.ToString.Length) * 7
                                                                                                ' sy1 is absolute and starts 5 px after the
                                                                                                ' fraction's lead-in. sukima4 is added at each draw
                                                                                                ' call rather than to sy1 itself.
                                                                                                sy1 = xx + suu2 + 5
                                                                                                ' These values are reset for each fraction, so a √
                                                                                                ' or a + in an earlier fraction cannot move this
                                                                                                ' one's overline or denominator.
                                                                                                sk2 = 0
                                                                                                sukima4b = 0
                                                                                                sukima5 = 0
                                                                                                senx44 = 0
                                                                                                sukima4c = 0
                                                                                                ' Numerator characters advance 14 px each; a √, ß or
                                                                                                ' á advances 17 px and ^ advances 10 px. A √ also
                                                                                                ' sets sk2 = 6 and senx44 = 2, which later widen the
                                                                                                ' bar and shift the denominator.
                                                                                                For i2 = 0 To suu4.Length - 1
                                                                                                    If suu4.Substring(i2, 1) = "√" Then
                                                                                                        ' The √ is shifted by the same sukima4 as the rest
                                                                                                        ' of the numerator and advances 17 px, 3 more than a
                                                                                                        ' plain numerator character.
                                                                                                        g.DrawString("√", fonttype1, Brushes.Black, sy1 + sukima4, yy - 12)
                                                                                                        sukima4b = sy1 + 15 + 5
                                                                                                        sy1 = sy1 + 15 + 2
                                                                                                        sk2 = 6
                                                                                                        senx44 = 2
                                                                                                        ' sx1 is taken after the √'s advance, so the
                                                                                                        ' overline drawn after the loop starts at the first
                                                                                                        ' character under the radical.
                                                                                                        sx1 = sy1
                                                                                                        sy2 = suu4.Length - suu4.IndexOf("√")
                                                                                                    Else
                                                                                                        If suu4.Substring(i2, 1) = "Æ" Then
                                                                                                            '±を表示する
                                                                                                            g.DrawString("+", fonttype1, Brushes.Black, sy1 + sukima4, yy - 14)
                                                                                                            g.DrawString("-", fonttype1, Brushes.Black, sy1 + sukima4, yy - 4)
                                                                                                            ' The + and - keep the same -2 and +8 offsets as the
                                                                                                            ' inline ±, measured from the numerator row at
                                                                                                            ' yy-12, and advance 14 px.
                                                                                                            sy1 = sy1 + 14
                                                                                                        Else                                                     '上付き2を表示
                                                                                                            If suu4.Substring(i2, 1) = "^" Then
                                                                                                                ' The small 2 sits 4 px right of the pen at the
                                                                                                                ' numerator's top, and advances 10 px, less than a
                                                                                                                ' full numerator character.
                                                                                                                g.DrawString("2", fonttype2, Brushes.Black, sy1 + sukima4 + 4, yy - 12)
                                                                                                                sy1 = sy1 + 10
                                                                                                            Else
                                                                                                                If suu4.Substring(i2, 1) >= "a" And suu4.Substring(i2, 1) <= "z" Then         '英字
                                                                                                                    ' A numerator letter is drawn at yy-15, 3 px above
                                                                                                                    ' the numerator digits, and advances 14 px whatever
                                                                                                                    ' the letter.
                                                                                                                    g.DrawString(suu4.Substring(i2, 1), fonttype3, Brushes.Black, sy1 + sukima4, yy - 12 - 5 + 2)
                                                                                                                    sy1 = sy1 + 14
                                                                                                                Else
                                                                                                                    ' ß and á draw a √ with its own short overline at
                                                                                                                    ' yy-11, the same height as the radical overlines.
                                                                                                                    ' In a numerator the line is 18 px for ß and 31 px
                                                                                                                    ' for á; in a denominator 10 px and 25 px. Each one
                                                                                                                    ' also sets bute and adds 5 px to sukima3.
                                                                                                                    If suu4.Substring(i2, 1) = "ß" Then
                                                                                                                        g.DrawString("√", fonttype1, Brushes.Black, sy1 + sukima4, yy - 12)
                                                                                                                        ' bute stays True after this fraction ends. Plain
                                                                                                                        ' denominator characters in this and every later
                                                                                                                        ' fraction drawn by this call sit 4 px lower, until
                                                                                                                        ' a Ý clears it.
                                                                                                                        bute = True
                                                                                                                        g.DrawLine(pen1b, sy1 + sukima4 + 18, 25 + yy - 12 - 24, sy1 + sukima4 + 18 + 10 + 8, 25 + yy - 12 - 24)
                                                                                                                        sy1 = sy1 + 3 + 14
                                                                                                                        senx44 = senx44 + 3
                                                                                                                        sukima3 = sukima3 + 5
                                                                                                                    Else
                                                                                                                        If suu4.Substring(i2, 1) = "á" Then
                                                                                                                            g.DrawString("√", fonttype1, Brushes.Black, sy1 + sukima4, yy - 12)
                                                                                                                            bute = True
                                                                                                                            g.DrawLine(pen1b, sy1 + sukima4 + 18, 25 + yy - 12 - 24, sy1 + sukima4 + 18 + 31, 25 + yy - 12 - 24)
                                                                                                                            sy1 = sy1 + 3 + 14
                                                                                                                            senx44 = senx44 + 3
                                                                                                                            sukima3 = sukima3 + 5
                                                                                                                        Else
                                                                                                                            ' A full-width character in a numerator also
                                                                                                                            ' advances only 14 px, half of its inline 28 px.
                                                                                                                            g.DrawString(suu4.Substring(i2, 1), fonttype1, Brushes.Black, sy1 + sukima4, yy - 12)
                                                                                                                            sy1 = sy1 + 14
                                                                                                                        End If
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                        If sk2 = 6 Then
                                                                                                            If suu4.Substring(i2, 1) = "+" Or suu4.Substring(i2, 1) = "-" Then
                                                                                                                sukima4c = sy1 + 5 - 14
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                If suu4.IndexOf("√") >= 0 Then
                                                                                                    ' Example: #√2/123# gives sukima4 = 7. The √ is at s
                                                                                                    ' + 7, and the "2" at s + 24, where s = xx + suu2 +
                                                                                                    ' 5. With sx1 = s + 17 and sy2 = 2, the overline
                                                                                                    ' runs from s + 24 to s + 47 at yy-11.
                                                                                                    g.DrawLine(pen1b, sx1 + sukima4, yy - 11, sx1 + sukima4 + 15 * sy2 - 7, yy - 11)    '上線4
                                                                                                End If
                                                                                                ' Denominator characters sit on a fixed 15 px grid
                                                                                                ' starting at xx + suu2 + 5, not at their own
                                                                                                ' widths.
                                                                                                For i2 = 0 To suu5.Length - 1
                                                                                                    If suu5.Substring(i2, 1) >= "a" And suu5.Substring(i2, 1) <= "z" Then         '英字
                                                                                                        ' A denominator letter is drawn at yy+8, 3 px above
                                                                                                        ' the denominator digits at yy+11.
                                                                                                        g.DrawString(suu5.Substring(i2, 1), fonttype3, Brushes.Black, xx + suu2 + 5 + 15 * i2, 23 + yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        If suu5.Substring(i2, 1) = "^" Then
                                                                                                            ' The small 2 in a denominator is drawn at yy+13, 2
                                                                                                            ' px below the top of the denominator digits.
                                                                                                            g.DrawString("2", fonttype2, Brushes.Black, xx + suu2 + 5 + 15 * i2, 23 + yy - 12 + 2)     '上付き2を表示
                                                                                                        Else
                                                                                                            If suu5.Substring(i2, 1) = "ß" Then
                                                                                                                ' The denominator √ is drawn at yy+15. That is the
                                                                                                                ' same 4 px drop that bute then applies to plain
                                                                                                                ' denominator characters, so the row stays level.
                                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xx + suu2 + 5 + 15 * i2, 23 + yy - 8)
                                                                                                                bute = True
                                                                                                                ' The short overline starts 25 px right of the √'s x
                                                                                                                ' and sits at yy+16, just above the glyph top of the
                                                                                                                ' lowered row.
                                                                                                                g.DrawLine(pen1b, xx + suu2 + 15 + 15 * (i2 + 1), 25 + yy - 9, xx + suu2 + 15 + 15 * (i2 + 1) + 10, 25 + yy - 9)
                                                                                                                sukima3 = sukima3 + 5
                                                                                                            Else
                                                                                                                If suu5.Substring(i2, 1) = "á" Then
                                                                                                                    g.DrawString("√", fonttype1, Brushes.Black, xx + suu2 + 5 + 15 * i2, 23 + yy - 8)
                                                                                                                    bute = True
                                                                                                                    g.DrawLine(pen1b, xx + suu2 + 15 + 15 * (i2 + 1), 25 + yy - 9, xx + suu2 + 15 + 15 * (i2 + 1) + 25, 25 + yy - 9)
                                                                                                                    sukima3 = sukima3 + 5
                                                                                                                Else
                                                                                                                    ' Here bute chooses yy+11 or yy+15 for plain
                                                                                                                    ' denominator characters, which keeps them level
                                                                                                                    ' with any √ drawn in the denominator.
                                                                                                                    If bute = False Then
                                                                                                                        g.DrawString(suu5.Substring(i2, 1), fonttype1, Brushes.Black, xx + suu2 + 5 + 15 * i2, 23 + yy - 12)
                                                                                                                        g.DrawString(suu5.Substring(i2, 1), fonttype1, Brushes.Black, xx + suu2 + 5 + 15 * i2, 23 + yy - 12)
                                                                                                                    Else
                                                                                                                        g.DrawString(suu5.Substring(i2, 1), fonttype1, Brushes.Black, xx + suu2 + 5 + 15 * i2, 23 + yy - 8)
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' Here the bar width follows the denominator. #1/12#
                                                                                                ' gives suu1 = 2×13+5 = 31, a bar from +5 to +44 and
                                                                                                ' a pen advance of 43 px, and sukima3 is added to
                                                                                                ' both.
                                                                                                suu1 = suu5.ToString.Length * 13 + 5
                                                                                                ' The bar starts at the same x as the first
                                                                                                ' denominator character and sits at yy+13, between
                                                                                                ' the numerator row at yy-12 and the denominator row
                                                                                                ' at yy+11.
                                                                                                g.DrawLine(pen1b, xx + suu2 + 5, 25 + yy - 12, xx + suu2 + suu1 + sukima3 + 13, 25 + yy - 12)    '上線5
                                                                                                suu2 = suu2 + suu1 + 7 + 5 + sukima3
                                                                                                ' A stacked fraction counts toward the wrap limit as
                                                                                                ' the longer part's length plus one. The 2 px
                                                                                                ' lead-in and sukima3 add width but no units.
                                                                                                suu3 = suu3 + suu5.ToString.Length + 1
                                                                                            Else
                                                                                                ' The numerator is at least as long, so the
                                                                                                ' denominator is shifted instead. Example: #12/5#
                                                                                                ' gives sukima4 = 7, so the 5 starts 7 px right,
                                                                                                ' plus senx44 when the numerator holds a √.
                                                                                                sukima4 = (suu4.ToString.Length - suu5.ToString.Length) * 7
                                                                                                ' The numerator is at least as long here, so it is
                                                                                                ' drawn from sy1 with no centring offset, and
                                                                                                ' sukima4 moves only the denominator.
                                                                                                sy1 = xx + suu2 + 5
                                                                                                sk2 = 0
                                                                                                sukima4b = 0
                                                                                                sukima5 = 0
                                                                                                senx44 = 0
                                                                                                sukima4c = 0
                                                                                                For i2 = 0 To suu4.Length - 1
                                                                                                    If suu4.Substring(i2, 1) = "√" Then
                                                                                                        ' The √ is drawn at the bare sy1 here, since this
                                                                                                        ' branch applies no sukima4 to the numerator.
                                                                                                        g.DrawString("√", fonttype1, Brushes.Black, sy1, yy - 12)
                                                                                                        sukima4b = sy1 + 15 + 5
                                                                                                        sy1 = sy1 + 15 + 2
                                                                                                        sk2 = 6
                                                                                                        senx44 = 2
                                                                                                    Else                                                      ' ±を表示する
                                                                                                        If suu4.Substring(i2, 1) = "Æ" Then
                                                                                                            ' These + and - use the same offsets as the ± in the
                                                                                                            ' other numerator branch, just without sukima4.
                                                                                                            g.DrawString("+", fonttype1, Brushes.Black, sy1, yy - 14)
                                                                                                            g.DrawString("-", fonttype1, Brushes.Black, sy1, yy - 4)
                                                                                                            sy1 = sy1 + 14
                                                                                                        Else                                                     '上付き2を表示
                                                                                                            If suu4.Substring(i2, 1) = "^" Then
                                                                                                                g.DrawString("2", fonttype2, Brushes.Black, sy1 + 4, yy - 12)
                                                                                                                sy1 = sy1 + 10
                                                                                                            Else
                                                                                                                If suu4.Substring(i2, 1) >= "a" And suu4.Substring(i2, 1) <= "z" Then         '英字
                                                                                                                    ' Lowercase letters sit 3 px above the numerator row
                                                                                                                    ' here too, at yy-15, and advance 14 px.
                                                                                                                    g.DrawString(suu4.Substring(i2, 1), fonttype3, Brushes.Black, sy1, yy - 12 - 5 + 2)
                                                                                                                    sy1 = sy1 + 14
                                                                                                                Else
                                                                                                                    If suu4.Substring(i2, 1) = "ß" Then
                                                                                                                        g.DrawString("√", fonttype1, Brushes.Black, sy1, yy - 12)
                                                                                                                        bute = True
                                                                                                                        g.DrawLine(pen1b, sy1 + 18, 25 + yy - 12 - 24, sy1 + 18 + 10 + 8, 25 + yy - 12 - 24)
                                                                                                                        sy1 = sy1 + 3 + 14
                                                                                                                        ' senx44 grows by 3 for each ß or á, and the
                                                                                                                        ' denominator loop below adds it to every
                                                                                                                        ' denominator x, so each radical in the numerator
                                                                                                                        ' pushes the denominator 3 px further right.
                                                                                                                        senx44 = senx44 + 3
                                                                                                                        sukima3 = sukima3 + 5
                                                                                                                    Else
                                                                                                                        If suu4.Substring(i2, 1) = "á" Then
                                                                                                                            g.DrawString("√", fonttype1, Brushes.Black, sy1, yy - 12)
                                                                                                                            bute = True
                                                                                                                            g.DrawLine(pen1b, sy1 + 18, 25 + yy - 12 - 24, sy1 + 18 + 31, 25 + yy - 12 - 24)
                                                                                                                            sy1 = sy1 + 3 + 14
                                                                                                                            senx44 = senx44 + 3
                                                                                                                            sukima3 = sukima3 + 5
                                                                                                                        Else
                                                                                                                            g.DrawString(suu4.Substring(i2, 1), fonttype1, Brushes.Black, sy1, yy - 12)
                                                                                                                            sy1 = sy1 + 14
                                                                                                                        End If
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                        ' Once a √ has been seen, the position of each later
                                                                                                        ' + or - is saved in sukima4c so the overline can
                                                                                                        ' stop before it.
                                                                                                        If sk2 = 6 Then
                                                                                                            If suu4.Substring(i2, 1) = "+" Or suu4.Substring(i2, 1) = "-" Then
                                                                                                                sukima4c = sy1 + 5 - 14
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' The overline starts 20 px after the √ and normally
                                                                                                ' runs to the end of the numerator (sy1 + 5). If a +
                                                                                                ' or - followed the √, it stops just before the last
                                                                                                ' one. Example: √2+1 drawn from x = s gives a bar
                                                                                                ' from s+20 to s+36, over the 2 only, instead of to
                                                                                                ' s+64.
                                                                                                If sk2 = 6 Then
                                                                                                    sukima5 = sy1 + 5
                                                                                                    If sukima5 > sukima4c And sukima4c > 0 Then
                                                                                                        g.DrawLine(pen1b, sukima4b, yy - 11, sukima4c, yy - 11)    '上線6
                                                                                                    Else
                                                                                                        g.DrawLine(pen1b, sukima4b, yy - 11, sukima5, yy - 11)    '上線6
                                                                                                    End If
                                                                                                End If
                                                                                                For i2 = 0 To suu5.Length - 1
                                                                                                    If suu5.Substring(i2, 1) >= "a" And suu5.Substring(i2, 1) <= "z" Then         '英字
                                                                                                        ' Example: #√2/3# gives sukima4 = 7 and senx44 = 2.
                                                                                                        ' The 3 is therefore drawn 9 px after the
                                                                                                        ' numerator's start at xx + suu2 + 5.
                                                                                                        g.DrawString(suu5.Substring(i2, 1), fonttype3, Brushes.Black, xx + suu2 + 5 + sukima4 + senx44 + 15 * i2, 23 + yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        If suu5.Substring(i2, 1) = "^" Then
                                                                                                            g.DrawString("2", fonttype2, Brushes.Black, xx + suu2 + 5 + sukima4 + senx44 + 15 * i2, 23 + yy - 12 + 2)     '上付き2を表示
                                                                                                        Else
                                                                                                            If suu5.Substring(i2, 1) = "ß" Then
                                                                                                                ' Denominator radicals here are placed on the
                                                                                                                ' shifted grid, adding sukima4 and senx44 like the
                                                                                                                ' other denominator characters, and drop to yy+15.
                                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xx + suu2 + 5 + sukima4 + senx44 + 15 * i2, 23 + yy - 8)
                                                                                                                bute = True
                                                                                                                g.DrawLine(pen1b, xx + suu2 + 15 + sukima4 + senx44 + 15 * (i2 + 1), 25 + yy - 9, xx + suu2 + 15 + sukima4 + senx44 + 15 * (i2 + 1) + 10, 25 + yy - 9)
                                                                                                                sukima3 = sukima3 + 5
                                                                                                            Else
                                                                                                                If suu5.Substring(i2, 1) = "á" Then
                                                                                                                    g.DrawString("√", fonttype1, Brushes.Black, xx + suu2 + 5 + sukima4 + senx44 + 15 * i2, 23 + yy - 8)
                                                                                                                    bute = True
                                                                                                                    g.DrawLine(pen1b, xx + suu2 + 15 + sukima4 + senx44 + 15 * (i2 + 1), 25 + yy - 9, xx + suu2 + 15 + sukima4 + senx44 + 15 * (i2 + 1) + 25, 25 + yy - 9)
                                                                                                                    sukima3 = sukima3 + 5
                                                                                                                Else
                                                                                                                    ' bute chooses the lowered row as in the other
                                                                                                                    ' branch, so a √ drawn in any earlier fraction also
                                                                                                                    ' lowers these characters.
                                                                                                                    If bute = False Then
                                                                                                                        g.DrawString(suu5.Substring(i2, 1), fonttype1, Brushes.Black, xx + suu2 + 5 + sukima4 + senx44 + 15 * i2, 23 + yy - 12)
                                                                                                                    Else
                                                                                                                        g.DrawString(suu5.Substring(i2, 1), fonttype1, Brushes.Black, xx + suu2 + 5 + sukima4 + senx44 + 15 * i2, 23 + yy - 8)
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' Here the bar width follows the numerator. #12/5#
                                                                                                ' gives suu1 = 2×14+5 = 33, a bar from +5 to +40 and
                                                                                                ' an advance of 40 px. A √ in the numerator (sk2 =
                                                                                                ' 6) widens both by 6 px.
                                                                                                suu1 = suu4.ToString.Length * 14 + 5
                                                                                                g.DrawLine(pen1b, xx + suu2 + 5, 25 + yy - 12, xx + suu2 + suu1 + 7 + sk2 + sukima3, 25 + yy - 12)    '上線5
                                                                                                suu2 = suu2 + suu1 + 7 + 5 + sk2 - 5 + sukima3
                                                                                                suu3 = suu3 + suu4.ToString.Length + 1
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                Else
                                                                                    ' Plain characters are drawn at the pen itself, with
                                                                                    ' none of the 3 px lead-in the marker glyphs get.
                                                                                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + suu2, yy)
                                                                                    ' Width comes from the Shift_JIS byte count.
                                                                                    ' One-byte characters advance 14 px and count 1
                                                                                    ' toward the wrap limit; two-byte ones advance 28 px
                                                                                    ' and count 2. ° is two bytes but narrow, so it
                                                                                    ' advances only 12 px.
                                                                                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                                        suu2 = suu2 + 14
                                                                                        suu3 = suu3 + 1
                                                                                    Else                                   '°の幅
                                                                                        If Strings.Left(st, 1) = "°" Then
                                                                                            suu2 = suu2 + 12
                                                                                        Else
                                                                                            suu2 = suu2 + 28
                                                                                        End If
                                                                                        suu3 = suu3 + 2
                                                                                    End If
                                                                                End If
                                                                                ' Only a # fraction or a plain character gets this
                                                                                ' far. The bar ends at the current pen position xx +
                                                                                ' suu2, so bracket, marker and superscript tokens
                                                                                ' between the ¶ and that token fall under it too.
                                                                                ' Clearing butsu limits each ¶ to one bar.
                                                                                If butsu = True Then
                                                                                    ' harix already includes xx, so only suu2 needs xx
                                                                                    ' added. The bar is drawn at yy-12, the top of the
                                                                                    ' stretched radical.
                                                                                    g.DrawLine(pen1b, harix, yy - 12, suu2 + xx, yy - 12)    '平方根内の部分の横線
                                                                                    butsu = False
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

            ' A new line starts after any token once suu3 reaches twice su half-width units, or
            ' once the pen passes 27×su px. Example: su = 25 wraps at 50 units or past 675 px; su
            ' = 35 at 70 units or past 945 px.
            If suu3 >= su * 2 Or suu2 > 27 * su Then
                ' A comma or full stop that would begin the next line is drawn at the end of this
                ' one instead. The space appended before dropping the current character keeps st
                ' as long as the loop still needs. The Remove below then drops the punctuation
                ' itself.
                If Mid(st, 2, 1) = "。" Or
                   Mid(st, 2, 1) = "，" Or
                   Mid(st, 2, 1) = "," Or
                   Mid(st, 2, 1) = "｡" Then
                    ' Mid is 1-based, so position 2 is the character after the one just drawn,
                    ' which stays at the front of st until the Remove at the end of the pass. With
                    ' fewer than two characters left, Mid returns an empty string and nothing is
                    ' pulled back.
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + suu2, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                sukima2 = suu2
                suu3 = 0
                ' Each wrap moves down 40 px and back to xx. With Case 0 rows 51 px apart, a
                ' problem that wraps twice reaches the next problem's row.
                yy = yy + sukima
                suu2 = 0
            End If
            ' For a plain character or a single marker, this drops the character just handled. For
            ' &, @, ¢ and # tokens, it drops the closing marker left at the front of st.
            st = st.Remove(0, 1)
        Next
        ' The Graphics is disposed before the bitmap it draws on. An exception thrown earlier, for
        ' example by a missing closing marker, skips both lines.
        g2.Dispose()
        img2.Dispose()

    End Sub
    ''' <summary>
    ''' Takes the same markup as gyou2 except Þ, Ý, ¶, ß and á, which are drawn as ordinary
    ''' characters. Output goes onto img3 (300×600) through g3 rather than onto img, and GDI+ clips
    ''' anything drawn past those bounds.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)      'gyou2の小4の英字版
        ' Copied at 50×200 into img3, a bracket block covers a sixth of that bitmap's width and a
        ' third of its height.
        Dim img2 As New Bitmap(50, 100)
        Dim g2 As Graphics = Graphics.FromImage(img2)
        Dim suu2, suu3, sukima, sukima2, sukima4, sukima4b, sukima4c, sukima5 As Integer
        Dim suu1 As Integer
        Dim suu4 As String
        Dim suu5 As String
        Dim su2 As String
        Dim i As Integer
        Dim sk2 As Integer
        Dim sy1 As Integer
        Dim senx44 As Integer
        Dim sx1 As Integer
        Dim sy2 As Integer
        sukima = 40
        ' With the 12 px shift and 40 px per wrap, a call at yy = 0 starts its lines at 12, 52, 92
        ' and so on. From the 16th line, at 612, text starts below img3's 600 px height and is
        ' clipped.
        yy = 12 + yy
        suu2 = 0
        suu3 = 0

        ' As in gyou2, the pass count is fixed at the starting length of st, and the
        ' multi-character tokens pad st with spaces so it lasts.
        For i = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then         '英字
                ' The coordinates given to g3 are pixels of img3 itself, so xx and yy here are
                ' offsets inside the 300×600 bitmap, not positions on the page.
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + suu2, yy - 6 + 2)
                If (Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w") Then
                    suu2 = suu2 + 22
                Else
                    suu2 = suu2 + 15
                End If
                suu3 = suu3 + 1
            Else            '上付き小3を表示
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fonttype2, Brushes.Black, xx + suu2 + 3, yy)
                    suu2 = suu2 + 12
                    suu3 = suu3 + 1
                Else            '上付き小4を表示
                    If Strings.Left(st, 1) = "¡" Then
                        g3.DrawString("4", fonttype2, Brushes.Black, xx + suu2 + 3, yy)
                        suu2 = suu2 + 12
                        suu3 = suu3 + 1
                    Else

                        If Strings.Left(st, 1) = "Í" Then        '(
                            g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g2.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                            ' The target is only 300 px wide, so a block placed at an x above 250
                            ' is cut at the right edge of img3.
                            g3.DrawImage(img2, xx + suu2 + 5, yy - 12, 50, 200)
                            suu2 = suu2 + 11
                            suu3 = suu3 + 1
                        Else
                            If Strings.Left(st, 1) = "Ì" Then        '）
                                g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g2.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                g3.DrawImage(img2, xx + suu2 + 3, yy - 12, 50, 200)
                                suu2 = suu2 + 14 - 5 + 3
                                suu3 = suu3 + 1
                            Else
                                If Strings.Left(st, 1) = "Ú" Then        '{
                                    g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g2.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                    g3.DrawImage(img2, xx + suu2 + 5, yy - 12, 50, 200)
                                    suu2 = suu2 + 11
                                    suu3 = suu3 + 1
                                Else
                                    If Strings.Left(st, 1) = "Ù" Then        '}
                                        g2.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        g2.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                        g3.DrawImage(img2, xx + suu2 + 3, yy - 12, 50, 200)
                                        suu2 = suu2 + 14 - 5 + 3
                                        suu3 = suu3 + 1
                                    Else                                                '平方根
                                        ' gyou23 has no ¶, butsu or harix, so no radical overline
                                        ' is ever deferred to a later token; the & radical draws
                                        ' its overline at once.
                                        If Strings.Left(st, 1) = "&" Then
                                            st = st.Remove(0, 1) + "   "
                                            sk2 = st.IndexOf("&")
                                            su2 = Strings.Left(st, sk2)
                                            Dim sp3 As String
                                            sp3 = ""
                                            For sp2 = 1 To su2.Length + 2
                                                sp3 = sp3 + " "
                                            Next
                                            st = st.Remove(0, sk2)
                                            st = st + sp3
                                            g3.DrawString("√", fonttype1, Brushes.Black, xx + suu2 + 3, yy)
                                            g3.DrawString(su2, fonttype1, Brushes.Black, xx + suu2 + 3 + 19, yy)
                                            ' Example: &3& advances 16 + 24 = 40 px and counts 2
                                            ' units.
                                            suu2 = suu2 + su2.Length * 16 + 24
                                            suu3 = suu3 + su2.Length + 1
                                            '上線を引く
                                            g3.DrawLine(pen1b, xx + suu2 - su2.Length * 16, yy + 1, xx + suu2, yy + 1)      '大根号（・・・）

                                        Else                                       '対応する線を取る版
                                            If Strings.Left(st, 1) = "@" Then
                                                st = st.Remove(0, 1) + "   "
                                                sk2 = st.IndexOf("@")
                                                su2 = Strings.Left(st, sk2)
                                                Dim sp3 As String
                                                sp3 = ""
                                                For sp2 = 1 To su2.Length + 2
                                                    sp3 = sp3 + " "
                                                Next
                                                st = st.Remove(0, sk2)
                                                st = st + sp3
                                                g3.DrawString(su2, fonttype1, Brushes.Black, xx + suu2 + 3, yy)
                                                ' Enclosed text advances 16 px per character
                                                ' whatever its byte width, unlike plain text, which
                                                ' LenB splits into 14 or 28 px.
                                                suu2 = suu2 + su2.Length * 16
                                                suu3 = suu3 + su2.Length
                                            Else                                                '対応する線を取る版
                                                If Strings.Left(st, 1) = "¢" Then
                                                    st = st.Remove(0, 1) + "   "
                                                    sk2 = st.IndexOf("¢")
                                                    su2 = Strings.Left(st, sk2)
                                                    Dim sp3 As String
                                                    sp3 = ""
                                                    For sp2 = 1 To su2.Length + 2
                                                        sp3 = sp3 + " "
                                                    Next
                                                    st = st.Remove(0, sk2)
                                                    st = st + sp3
                                                    g3.DrawString(su2, fonttype1, Brushes.Black, xx + suu2 + 3, yy)
                                                    suu2 = suu2 + su2.Length * 16
                                                    suu3 = suu3 + su2.Length
                                                    g3.DrawArc(pen1b, xx + suu2 - su2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)  '線
                                                Else                                        '±を表示する
                                                    If Strings.Left(st, 1) = "Æ" Then        'Æ
                                                        g3.DrawString("+", fonttype1, Brushes.Black, xx + suu2 + 3, yy - 2)
                                                        g3.DrawString("-", fonttype1, Brushes.Black, xx + suu2 + 3, yy + 8)
                                                        suu2 = suu2 + 17
                                                        suu3 = suu3 + 1
                                                    Else                                                     '上付き2を表示
                                                        If Strings.Left(st, 1) = "^" Then        '^
                                                            g3.DrawString("2", fonttype2, Brushes.Black, xx + suu2 + 3, yy)
                                                            suu2 = suu2 + 12
                                                            suu3 = suu3 + 1
                                                        Else                            '上付き２を表示
                                                            If Strings.Left(st, 1) = "Ò" Then
                                                                g3.DrawString("2", fonttype2, Brushes.Black, xx + suu2 + 3, yy - 12)
                                                                suu2 = suu2 + 12
                                                                suu3 = suu3 + 1
                                                            Else                        '上付き３を表示
                                                                If Strings.Left(st, 1) = "Ó" Then
                                                                    g3.DrawString("3", fonttype2, Brushes.Black, xx + suu2 + 3, yy - 12)
                                                                    suu2 = suu2 + 12
                                                                    suu3 = suu3 + 1
                                                                Else
                                                                    ' Same fraction rules as gyou2, but denominators are
                                                                    ' always drawn at yy+11 because this method has no
                                                                    ' bute.
                                                                    If Strings.Left(st, 1) = "#" Then        '分数
                                                                        ' Example: #2/3# splits into suu4 = "2" and suu5 =
                                                                        ' "3". The equal lengths take the Else branch with
                                                                        ' sukima4 = 0, giving, after the 2 px lead-in, a bar
                                                                        ' from +5 to +26 and an advance of 26 px.
                                                                        st = st.Remove(0, 1) + "  "
                                                                        sk2 = st.IndexOf("/")
                                                                        suu4 = Strings.Left(st, sk2)
                                                                        st = st.Remove(0, sk2 + 1) + "                   　  "
                                                                        sk2 = st.IndexOf("#")
                                                                        suu5 = Strings.Left(st, sk2)
                                                                        st = st.Remove(0, sk2) + "                    　 "
                                                                        suu2 = suu2 + 2
                                                                        If suu4 = "0" Then
                                                                            g3.DrawString("0", fonttype1, Brushes.Black, xx + suu2, yy)
                                                                            suu2 = suu2 + 15
                                                                            suu3 = suu3 + 1
                                                                        Else
                                                                            ' Example: #5/1# draws only 5 inline after the 2 px
                                                                            ' lead-in, advancing 15 px and counting one unit.
                                                                            If suu5 = "1" Then
                                                                                g3.DrawString(suu4, fonttype1, Brushes.Black, xx + suu2, yy)
                                                                                suu2 = suu2 + suu4.Length * 15
                                                                                suu3 = suu3 + (suu4.ToString).Length
                                                                            Else
                                                                                If suu4.ToString.Length < suu5.ToString.Length Then
                                                                                    sukima4 = (suu5.ToString.Length - suu4.ToString.Length) * 7
                                                                                    sy1 = xx + suu2 + 5
                                                                                    sk2 = 0
                                                                                    sukima4b = 0
                                                                                    sukima5 = 0
                                                                                    senx44 = 0
                                                                                    sukima4c = 0
                                                                                    For i2 = 0 To suu4.Length - 1
                                                                                        If suu4.Substring(i2, 1) = "√" Then
                                                                                            g3.DrawString("√", fonttype1, Brushes.Black, sy1 + sukima4, yy - 12)
                                                                                            sukima4b = sy1 + 15 + 5
                                                                                            sy1 = sy1 + 15 + 2
                                                                                            sk2 = 6
                                                                                            senx44 = 2
                                                                                            sx1 = sy1
                                                                                            ' sy2 counts from the first √ to the end of the
                                                                                            ' numerator, including the √ itself, so the overline
                                                                                            ' length follows the characters after it.
                                                                                            sy2 = suu4.Length - suu4.IndexOf("√")
                                                                                        Else
                                                                                            If suu4.Substring(i2, 1) = "Æ" Then
                                                                                                '±を表示する
                                                                                                g3.DrawString("+", fonttype1, Brushes.Black, sy1 + sukima4, yy - 14)
                                                                                                g3.DrawString("-", fonttype1, Brushes.Black, sy1 + sukima4, yy - 4)
                                                                                                sy1 = sy1 + 14
                                                                                            Else                                                     '上付き2を表示
                                                                                                If suu4.Substring(i2, 1) = "^" Then
                                                                                                    g3.DrawString("2", fonttype2, Brushes.Black, sy1 + sukima4 + 4, yy - 12)
                                                                                                    sy1 = sy1 + 10
                                                                                                Else
                                                                                                    If suu4.Substring(i2, 1) >= "a" And suu4.Substring(i2, 1) <= "z" Then         '英字
                                                                                                        g3.DrawString(suu4.Substring(i2, 1), fonttype3, Brushes.Black, sy1 + sukima4, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(suu4.Substring(i2, 1), fonttype1, Brushes.Black, sy1 + sukima4, yy - 12)
                                                                                                    End If
                                                                                                    sy1 = sy1 + 14
                                                                                                End If
                                                                                            End If
                                                                                            If sk2 = 6 Then
                                                                                                If suu4.Substring(i2, 1) = "+" Or suu4.Substring(i2, 1) = "-" Then
                                                                                                    sukima4c = sy1 + 5 - 14
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    If suu4.IndexOf("√") >= 0 Then
                                                                                        ' Example: #√3/100# gives sukima4 = 7, the √ at s +
                                                                                        ' 7 and the 3 at s + 24, where s = xx + suu2 + 5.
                                                                                        ' The overline runs from s + 24 to s + 47 at yy-11.
                                                                                        g3.DrawLine(pen1b, sx1 + sukima4, yy - 11, sx1 + sukima4 + 15 * sy2 - 7, yy - 11)
                                                                                    End If
                                                                                    For i2 = 0 To suu5.Length - 1
                                                                                        If suu5.Substring(i2, 1) >= "a" And suu5.Substring(i2, 1) <= "z" Then         '英字
                                                                                            g3.DrawString(suu5.Substring(i2, 1), fonttype3, Brushes.Black, xx + suu2 + 5 + 15 * i2, 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            g3.DrawString(suu5.Substring(i2, 1), fonttype1, Brushes.Black, xx + suu2 + 5 + 15 * i2, 23 + yy - 12)
                                                                                        End If
                                                                                    Next
                                                                                    ' #1/12# gives suu1 = 31, a bar from +5 to +44 and a
                                                                                    ' pen advance of 43 px.
                                                                                    suu1 = suu5.ToString.Length * 13 + 5
                                                                                    ' The bar ends at suu1 + 13, one pixel past the 12
                                                                                    ' px advance below. There is no sukima3 term,
                                                                                    ' because nothing in gyou23 widens a fraction for ß
                                                                                    ' or á.
                                                                                    g3.DrawLine(pen1b, xx + suu2 + 5, 25 + yy - 12, xx + suu2 + suu1 + 7 + 5 + 1, 25 + yy - 12)    '上線5
                                                                                    suu2 = suu2 + suu1 + 7 + 5
                                                                                    suu3 = suu3 + suu5.ToString.Length + 1
                                                                                Else
                                                                                    sukima4 = (suu4.ToString.Length - suu5.ToString.Length) * 7
                                                                                    sy1 = xx + suu2 + 5
                                                                                    sk2 = 0
                                                                                    sukima4b = 0
                                                                                    sukima5 = 0
                                                                                    senx44 = 0
                                                                                    sukima4c = 0
                                                                                    For i2 = 0 To suu4.Length - 1
                                                                                        If suu4.Substring(i2, 1) = "√" Then
                                                                                            g3.DrawString("√", fonttype1, Brushes.Black, sy1, yy - 12)
                                                                                            sukima4b = sy1 + 15 + 5
                                                                                            sy1 = sy1 + 15 + 2
                                                                                            sk2 = 6
                                                                                            senx44 = 2
                                                                                        Else                                                      ' ±を表示する
                                                                                            If suu4.Substring(i2, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fonttype1, Brushes.Black, sy1, yy - 14)
                                                                                                g3.DrawString("-", fonttype1, Brushes.Black, sy1, yy - 4)
                                                                                                sy1 = sy1 + 14
                                                                                            Else                                                     '上付き2を表示
                                                                                                If suu4.Substring(i2, 1) = "^" Then
                                                                                                    g3.DrawString("2", fonttype2, Brushes.Black, sy1 + 4, yy - 12)
                                                                                                    sy1 = sy1 + 10
                                                                                                Else
                                                                                                    If suu4.Substring(i2, 1) >= "a" And suu4.Substring(i2, 1) <= "z" Then         '英字
                                                                                                        g3.DrawString(suu4.Substring(i2, 1), fonttype3, Brushes.Black, sy1, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(suu4.Substring(i2, 1), fonttype1, Brushes.Black, sy1, yy - 12)
                                                                                                    End If
                                                                                                    sy1 = sy1 + 14
                                                                                                End If
                                                                                            End If
                                                                                            If sk2 = 6 Then
                                                                                                If suu4.Substring(i2, 1) = "+" Or suu4.Substring(i2, 1) = "-" Then
                                                                                                    sukima4c = sy1 + 5 - 14
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    Next
                                                                                    If sk2 = 6 Then
                                                                                        sukima5 = sy1 + 5
                                                                                        If sukima5 > sukima4c And sukima4c > 0 Then
                                                                                            g3.DrawLine(pen1b, sukima4b, yy - 11, sukima4c, yy - 11)    '上線6
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, sukima4b, yy - 11, sukima5, yy - 11)    '上線6
                                                                                        End If
                                                                                    End If
                                                                                    ' senx44 is only ever 0 or 2 in gyou23, because
                                                                                    ' nothing here adds the 3 px per ß or á that gyou2
                                                                                    ' adds.
                                                                                    For i2 = 0 To suu5.Length - 1
                                                                                        If suu5.Substring(i2, 1) >= "a" And suu5.Substring(i2, 1) <= "z" Then         '英字
                                                                                            g3.DrawString(suu5.Substring(i2, 1), fonttype3, Brushes.Black, xx + suu2 + 5 + sukima4 + senx44 + 15 * i2, 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            g3.DrawString(suu5.Substring(i2, 1), fonttype1, Brushes.Black, xx + suu2 + 5 + sukima4 + senx44 + 15 * i2, 23 + yy - 12)
                                                                                        End If
                                                                                    Next
                                                                                    ' #12/5# gives suu1 = 33, a bar from +5 to +40 and
                                                                                    ' an advance of 40 px; a √ in the numerator adds 6
                                                                                    ' px to both.
                                                                                    suu1 = suu4.ToString.Length * 14 + 5
                                                                                    g3.DrawLine(pen1b, xx + suu2 + 5, 25 + yy - 12, xx + suu2 + suu1 + 7 + sk2, 25 + yy - 12)    '上線5
                                                                                    suu2 = suu2 + suu1 + 7 + 5 + sk2 - 5
                                                                                    suu3 = suu3 + suu4.ToString.Length + 1
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    Else
                                                                        ' Any character that gyou23 does not treat as a
                                                                        ' marker ends up here and is sized by LenB. Þ, Ý, ¶,
                                                                        ' ß and á are therefore drawn as text.
                                                                        g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + suu2, yy)
                                                                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                            suu2 = suu2 + 14
                                                                            suu3 = suu3 + 1
                                                                        Else                                   '°の幅
                                                                            If Strings.Left(st, 1) = "°" Then
                                                                                suu2 = suu2 + 12
                                                                            Else
                                                                                suu2 = suu2 + 28
                                                                            End If
                                                                            suu3 = suu3 + 2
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

            ' Same wrap and punctuation rule as gyou2.
            If suu3 >= su * 2 Or suu2 > 27 * su Then
                ' Mid returns an empty string when fewer than two characters remain, so near the
                ' end of st no punctuation is pulled back.
                If Mid(st, 2, 1) = "。" Or
                   Mid(st, 2, 1) = "，" Or
                   Mid(st, 2, 1) = "," Or
                   Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + suu2, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                sukima2 = suu2
                suu3 = 0
                yy = yy + sukima
                suu2 = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' As in gyou2, an exception from a missing closing marker skips the disposal of the local
        ' scratch.
        g2.Dispose()
        img2.Dispose()

    End Sub
    ''' <summary>
    ''' Any click on the picture asks before copying. Passing True to SetDataObject leaves the image
    ''' on the clipboard after the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult
        result = MessageBox.Show("クリックボードにコピーしますか？", "",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If result = DialogResult.Yes Then
            With PictureBox1
                If Not .Image Is Nothing Then
                    '画像をクリップボードにコピーする
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With

            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' The whole page is drawn once, here: fonts are chosen, Form61's values copied, and the image
    ''' built before PictureBox1 gets it. Form61 is read through its default form instance, so its
    ''' values must be set before this form loads.
    ''' </summary>
    Private Sub Form62_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Form61.RadioButton1 picks the bold set for all three font roles.
        If Form61.RadioButton1.Checked = True Then
            ' The bold set keeps the same sizes, 20, 12 and 22 pt, so the fixed advances in gyou2
            ' stay the same and bold glyphs simply fill them more heavily.
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If

        ' pens2 is the heading text and pens3 the number prefix chosen from monnum. They are
        ' joined as pens3 + pens2.
        Dim pens2 As String
        Dim pens3 As String

        ' Form61's monkota, monkotas and za must each reach index 100; otherwise the copy throws
        ' IndexOutOfRangeException before anything is drawn.
        For i = 1 To 100
            monkota(i) = Form61.monkota(i)
            monkotas(i) = Form61.monkotas(i)
            za(i) = Form61.za(i)
        Next

        For i = 1 To 100
            ' Case 0 draws mondai(1) to mondai(70), and cases 1 to 8 draw mondai(1) to mondai(30).
            ' An entry left Nothing joins its label as an empty string, so only the label is
            ' drawn.
            mondai(i) = Form61.mondai(i)
        Next

        ' The fill is needed because img starts transparent. Without it, printing and the
        ' clipboard copy would not get a white page, only the on-screen PictureBox background
        ' would be white.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        ' The heading begins with a full-width space, which gyou2 advances 28 px and counts as 2
        ' units.
        pens2 = "　次の計算をしなさい。"
        pens3 = ""
        ' monnum is read once here and used by both Select Case blocks, so the heading number and
        ' the layout always agree.
        monnum = Form61.monnum
        ' monnum 1 to 8 puts a full-width number before the heading; 0 and any other value leave
        ' it bare. A value outside 0 to 8 also draws no problems.
        Select Case monnum
            ' Each prefix is a full-width digit followed by a half-width full stop. It counts 3
            ' units and advances 42 px before the heading text starts.
            Case 1
                pens3 = "１."
            Case 2
                pens3 = "２."
            Case 3
                pens3 = "３."
            Case 4
                pens3 = "４."
            Case 5
                pens3 = "５."
            Case 6
                pens3 = "６."
            Case 7
                pens3 = "７."
            Case 8
                pens3 = "８."
        End Select
        ' The heading starts at the top-left and wraps after 60 units or 810 px.
        gyou2(0, 0, pens3 + pens2, 30)

        Select Case monnum
            ' Case 0 lays out 70 problems, 35 per column, with rows 51 px apart. Problem 1 is at y
            ' = 71 and problem 35 at y = 1805, before gyou2 adds its 12 px.
            Case 0
                For i = 1 To 70
                    ' A problem numbered above 35 goes to the right column at row i - 35, so
                    ' problem 36 shares a row with problem 1 and problem 70 with problem 35.
                    If i <= 35 Then
                        ' One-digit labels start 14 px (one half-width character) further right
                        ' than two-digit ones. This lines up the text: "(9) " from 50 and "(10) "
                        ' from 36 both end at 106.
                        If i <= 9 Then
                            ' "(1) " is four half-width units. With su = 25, the problem text gets
                            ' 46 more units before the 50-unit limit; a two-digit label such as
                            ' "(10) " takes five units, leaving 45.
                            gyou2(50, 51 * i + 20, "(" + i.ToString + ") " + mondai(i), 25)
                        Else
                            gyou2(36, 51 * i + 20, "(" + i.ToString + ") " + mondai(i), 25)
                        End If
                    Else
                        ' The right column starts at 686, 36 px right of the divider at 650, the
                        ' same offset the left column's two-digit labels have. All of its labels
                        ' are two digits.
                        gyou2(686, 51 * (i - 35) + 20, "(" + i.ToString + ") " + mondai(i), 25)
                    End If
                Next
            ' Cases 1 to 8 lay out 30 problems, 15 per column, with rows 121 px apart and wrapping
            ' at su = 35. Problem 1 is at y = 81 and problem 15 at y = 1775.
            Case 1 To 8
                For i = 1 To 30
                    ' Problems 16 to 30 go to the right column at row i - 15, so problem 16 sits
                    ' beside problem 1.
                    If i <= 15 Then

                        If i <= 9 Then
                            ' Each row is given 121 px: the first line plus two 40 px wraps fit,
                            ' and a third wrap would start 120 px down, one pixel above the next
                            ' problem's row. With su = 35, "(1) " leaves 66 of the 70 units for
                            ' the problem text.
                            gyou2(50, 121 * i - 40, "(" + i.ToString + ") " + mondai(i), 35)
                        Else
                            gyou2(36, 121 * i - 40, "(" + i.ToString + ") " + mondai(i), 35)
                        End If
                    Else
                        ' The right-column labels run from (16) to (30), all two digits, so one
                        ' start at x = 686 lines them up.
                        gyou2(686, 121 * (i - 15) - 40, "(" + i.ToString + ") " + mondai(i), 35)
                    End If
                Next
        End Select
        ' The column divider sits at the page's horizontal middle and runs from y = 50 to 35×54+20
        ' = 1910, inside the 1935 px height. It is drawn after the problems, so no white bracket
        ' block from gyou2 can paint over it.
        g.DrawLine(pen1b, 650, 50, 650, 35 * 54 + 20)
        ' Printing and the clipboard read this Image, so neither has anything to use until loading
        ' finishes.
        PictureBox1.Image = img
    End Sub
End Class
