Imports System.Drawing.Drawing2D
Imports System.Math

Public Class Form27
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Sized to PictureBox1 (610×908). It holds the reduced copy that is shown and copied to the
    ''' clipboard.
    ''' </summary>
    Public canvas As New Bitmap(610, 908)
    ''' <summary>
    ''' Graphics bound to canvas for the form's lifetime. Form27_Load draws the full page into it
    ''' scaled down, and PictureBox1 then shows canvas itself. Any later drawing through gc
    ''' therefore alters the same bitmap that is displayed and copied.
    ''' </summary>
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-size worksheet page. gyou2 draws here and printing uses this image.
    ''' </summary>
    Private img As New Bitmap(1300, 1935)
    ''' <summary>
    ''' Every gyou2 call and the column divider draw through this Graphics. The page is built up in
    ''' call order, and later drawing covers earlier drawing where the two overlap.
    ''' </summary>
    Private g As Graphics = Graphics.FromImage(img)
    Private img2 As New Bitmap(600, 600)
    Private g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Drawing target of gyou23.
    ''' </summary>
    Private img3 As New Bitmap(300, 600)
    ''' <summary>
    ''' Graphics bound to img3 (300×600). gyou23 draws only here, so its output reaches neither the
    ''' printed page nor the displayed canvas unless img3 is drawn onto them.
    ''' </summary>
    Private g3 As Graphics = Graphics.FromImage(img3)
    Private img4 As New Bitmap(600, 600)
    Private g4 As Graphics = Graphics.FromImage(img4)
    Private pic As New Bitmap(600, 600)
    Private pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' Form27_Load picks fonttype1 to fonttype3 from one of two sets of these fonts: fnt, fntt and
    ''' fntcc, or the bold fntb, fnttb and fntccb.
    ''' </summary>
    Private fntcm As New Font("Times New Roman", 23)
    Private fnts As New Font("ＭＳ Ｐ明朝", 16)
    Private fnt As New Font("ＭＳ 明朝", 20)
    Private fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Private fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Private fntc As New Font("Times New Roman", 26)
    Private fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Private fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Private fntg As New Font("ＭＳ 明朝", 16)
    Private fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Private fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Private fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Private fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Private fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Private fntt As New Font("ＭＳ Ｐゴシック", 12)
    Private fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b draws every fraction bar, radical overline and arc, and also the column divider.
    ''' </summary>
    Private pen1b As Pen = New Pen(Color.Black, 1)
    Private pen2b As Pen = New Pen(Color.Black, 2)
    Private pen3b As Pen = New Pen(Color.Black, 3)
    Private pen4b As Pen = New Pen(Color.Black, 4)

    Private hpen As Pen = New Pen(Color.Black, 1)
    Private npen As Pen = New Pen(Color.Black, 1)
    Private pen1r As Pen = New Pen(Color.Red, 1)
    Dim rnd As New Random()

    ''' <summary>
    ''' Each array has 101 slots, 0 to 100. Form27_Load copies slots 1 to 100 from Form25. monkotas
    ''' holds the text drawn after "=" on each answer row.
    ''' </summary>
    Public monkota(100) As String
    Public monkotas(100) As String
    ''' <summary>
    ''' 122 slots (0 to 121). Form27_Load fills 1 to 100 and draws 1 to 30 as problem text.
    ''' </summary>
    Public mondai(121) As String
    ''' <summary>
    ''' Form27_Load compares this with 10 to choose between one row per problem and a problem row
    ''' followed by an answer row. It is Public and not assigned in this class, so its default of 0
    ''' selects the two-row layout.
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' fonttype1 is the body font, fonttype2 the smaller font for inline and raised digits, and
    ''' fonttype3 the font for lowercase letters. They stay Nothing until Form27_Load assigns them,
    ''' and Graphics.DrawString throws ArgumentNullException for a Nothing font.
    ''' </summary>
    Private fonttype1 As Font
    Private fonttype2 As Font
    Private fonttype3 As Font
    Public za(100) As String
    ''' <summary>
    ''' Byte count in code page 932 (Shift_JIS). gyou2 compares it with the character count to tell
    ''' half-width from full-width.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        ' Counts bytes, not characters. Example: "A" gives 1 while "あ" gives 2, so for one
        ' character a result of 2 marks it as full-width.
        Return System.Text.Encoding.GetEncoding(932).GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the whole string when iLength exceeds its length. A negative iLength throws from
    ''' Substring.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Example: sRight("abcde", 9) returns "abcde" unchanged.
        If iLength > stTarget.Length Then
            Return stTarget
        End If
        ' Example: sRight("abcde", 2) takes Substring(3) and returns "de".
        Return stTarget.Substring(stTarget.Length - iLength)
    End Function
    ''' <summary>
    ''' Returns the whole string when iLength exceeds its length. A negative iLength throws from
    ''' Substring.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Example: sLeft("abcde", 9) returns "abcde" unchanged.
        If iLength > stTarget.Length Then
            Return stTarget
        End If
        ' Example: sLeft("abcde", 2) returns "ab".
        Return stTarget.Substring(0, iLength)
    End Function
    ''' <summary>
    ''' Printing runs only if both the print dialog and the page setup dialog are confirmed.
    ''' Cancelling either prints nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Each click makes a new PrintDocument with its own PrintPage handler, so handlers never
        ' pile up on one document across clicks.
        Dim printDocument1 As New Printing.PrintDocument()
        AddHandler printDocument1.PrintPage, AddressOf pd_PrintPage

        '印刷ダイアログの生成
        Dim printDialog1 As PrintDialog = New PrintDialog()
        ' Both dialogs point at this same document. The printer chosen in the print dialog and the
        ' paper and margins chosen in page setup therefore meet in the one Print call.
        printDialog1.Document = printDocument1

        'ページ設定ダイアログの生成
        Dim pageSetupDialog1 As PageSetupDialog = New PageSetupDialog()
        pageSetupDialog1.Document = printDocument1
        ' Margins are in hundredths of an inch, so 150 is 1.5 inches. They are set before the page
        ' setup dialog opens, so it starts with them.
        pageSetupDialog1.PageSettings.Margins.Top = 150
        pageSetupDialog1.PageSettings.Margins.Bottom = 150
        pageSetupDialog1.PageSettings.Margins.Right = 150
        pageSetupDialog1.PageSettings.Margins.Left = 150

        '印刷ダイアログを表示
        If printDialog1.ShowDialog() = DialogResult.OK Then
            'ページ設定ダイアログを表示
            If pageSetupDialog1.ShowDialog() = DialogResult.OK Then
                '印刷
                printDocument1.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the full-size page, not the reduced screen copy. DrawImage stretches it to fill the
    ''' margin rectangle, so its proportions follow that rectangle.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As Printing.PrintPageEventArgs)


        '余白(ユーザー設定)を無視して描画したい場合は e.MarginBounds を削除
        Dim rect As Rectangle = e.MarginBounds()

        '画像を描画 
        e.Graphics.DrawImage(img, rect)
        ' The worksheet is always a single page.
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Draws marked text st onto the page image, starting at (xx, yy) and wrapping at a width set
    ''' by su. Marker characters become superscripts, stretched brackets, radicals, ± signs and
    ''' stacked fractions. fonttype1 to fonttype3 must be set before this is called.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String,
ByVal su As Integer)
        ' ax is the pen offset from xx on the current text line, and kk counts the columns used on
        ' it; both drive wrapping. sx centres the shorter part of a fraction, xs walks across a
        ' numerator, and nx and pp mark where a numerator's overline ends.
        Dim ax, sx, ix, kk, nx, pp As Integer
        ' s is reused: first as the overline start inside a numerator, then as the fraction bar
        ' length. k is 6 when a numerator holds a radical and 0 otherwise, and the bar is widened
        ' by that amount. ox shifts the denominator, and ky holds marker positions.
        Dim i, s, k, p, jx, ky, ox As Integer
        ' ta1 and ta2 receive the numerator and denominator of a "#" fraction. o2 receives the run
        ' between a pair of "&", "@" or "¢" markers, and o3 the matching pad of spaces.
        Dim ta1, ta2, o2, o3 As String
        ' These local img4 and g4 hide the 600×600 fields with the same names. The bracket and
        ' radical markers render into this 50×100 scratch bitmap, which is newly made for each
        ' call.
        Dim img4 As Bitmap = New Bitmap(50, 100)
        Dim g4 As Graphics = Graphics.FromImage(img4)
        ' Starts False on each call, so radical state from Þ, ß or á never carries over from one
        ' gyou2 call to the next.
        Dim L As Boolean = False
        ' Starts False. "¶" sets it, and the next fraction to close clears it.
        Dim root As Boolean
        Dim xs, rootx, ysx As Integer
        Dim baix As Integer = 0

        ix = 40
        ' Shifts the baseline 12 px down so that a fraction numerator, drawn at yy-12, lands on
        ' the y the caller passed in.
        yy = 12 + yy
        ' ax and kk start at zero, so the first character is drawn at xx and wrapping is measured
        ' from xx, not from the page edge.
        ax = 0
        kk = 0
        ' The loop bound is read once, so this runs once per character of the original string.
        ' Each pass drops one leading character at the bottom of the loop. Branches that consume a
        ' whole run pad st with spaces so that Left and Remove still have characters to work on in
        ' the passes that remain.
        For p = 1 To st.Length
            ' Þ sets L and Ý clears it. While L is set, denominator characters are drawn 4 px
            ' lower (yy-8 instead of yy-12) so they sit under a radical. L is only changed by
            ' these markers and by ß and á, so it stays in force for every later fraction in the
            ' same string.
            If Strings.Left(st, 1) = "Þ" Then
                L = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                L = False
            Else
                ' Lowercase letters use fonttype3, drawn 4 px higher. m and w are wider and
                ' advance 22 px, and other letters advance 15 px.
                If Strings.Left(st, 1) >= "a" And Strings.Left(st, p) < "{" Then
                    g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + ax, yy - 6 + 2)
                    If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                        ax += 22
                    Else
                        ax += 15
                    End If
                    ' Each lowercase letter counts one column whatever its width, so runs of m and
                    ' w reach the pixel limit sooner than the column limit.
                    kk += 1
                Else
                    ' "~" draws a small "3" and "¡" a small "4" on the text line, using fonttype2.
                    ' Each advances 12 px and counts 1 column.
                    If Strings.Left(st, 1) = "~" Then
                        ' Drawn on the body baseline yy, but in the smaller fonttype2 and 3 px
                        ' right of the pen.
                        g.DrawString("3", fonttype2, Brushes.Black, xx + ax + 3, yy)
                        ax += 12
                        kk += 1
                    Else
                        If Strings.Left(st, 1) = "¡" Then
                            g.DrawString("4", fonttype2, Brushes.Black, xx + ax + 3, yy)
                            ax += 12
                            kk += 1
                        Else
                            If Strings.Left(st, 1) = "Í" Then
                                ' The scratch bitmap is reused, so it is filled white before every
                                ' glyph. It is then stretched to 50×200, doubling its height so
                                ' the bracket spans a stacked fraction. The image is opaque, so
                                ' anything already drawn inside that box is covered. Characters to
                                ' the right and rows below are drawn later, so they land on top of
                                ' it.
                                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                ' The source width of 50 matches the destination width, so only
                                ' the height is scaled. The "(" placed at x -7 here lands at
                                ' xx+ax+5-7, 2 px left of the pen, and its height is doubled from
                                ' yy-12 downward.
                                g4.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                                g.DrawImage(img4, xx + ax + 5, yy - 12, 50,
200)
                                ax += 11
                                kk += 1
                            Else
                                If Strings.Left(st, 1) = "Ì" Then
                                    g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    ' The ")" is placed 4 px left of the scratch origin and the
                                    ' image 3 px right of the pen, so the glyph lands 1 px left of
                                    ' the pen.
                                    g4.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                    g.DrawImage(img4, xx + ax + 3, yy - 12, 50, 200)
                                    ' 14-5+3 gives an advance of 12 px, 1 px more than for "(".
                                    ax += 14 - 5 + 3
                                    kk += 1
                                Else
                                    If Strings.Left(st, 1) = "Ú" Then
                                        g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        ' Same placement as "(", but with "{": 2 px left of the
                                        ' pen, height doubled, advance 11.
                                        g4.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                        g.DrawImage(img4, xx + ax + 5, yy - 12, 50, 200)
                                        ax += 11
                                        kk += 1
                                    Else
                                        If Strings.Left(st, 1) = "Ù" Then
                                            g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                            ' Same placement as ")", but with "}": 1 px left of
                                            ' the pen, advance 12.
                                            g4.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                            g.DrawImage(img4, xx + ax + 3, yy - 12, 50, 200)
                                            ax += 14 - 5 + 3
                                            kk += 1
                                        Else
                                            ' "&text&" draws a radical with text beside it 19 px
                                            ' to the right, then an overline at yy+1 across the
                                            ' last o2.Length*16 px. Example: "&12&" advances ax by
                                            ' 2*16+24 = 56, puts the line over the last 32 px, and
                                            ' counts 3 columns.
                                            If Strings.Left(st, 1) = "&" Then
                                                ' Drops the opening "&" and pads 3 spaces. If no
                                                ' closing "&" follows, IndexOf returns -1 and
                                                ' Strings.Left throws ArgumentException for the
                                                ' negative length.
                                                st = st.Remove(0, 1) + "   "
                                                ' Searches from the new head of st, so ky is both
                                                ' the position of the closing "&" and the length of
                                                ' the enclosed run.
                                                ky = st.IndexOf("&")
                                                o2 = Strings.Left(st, ky)
                                                o3 = ""
                                                For jx = 1 To o2.Length + 2
                                                    o3 += " "
                                                Next
                                                ' Leaves the closing marker at the head of st, so
                                                ' the Remove at the bottom of the loop consumes it.
                                                ' The pad of o2.Length+2 spaces keeps st long enough
                                                ' for the passes that the run has taken over.
                                                st = st.Remove(0, ky) + o3
                                                ' The radical sits on the same baseline yy as body
                                                ' text, with the run 19 px to its right.
                                                g.DrawString("√", fonttype1, Brushes.Black, xx + ax + 3, yy)
                                                g.DrawString(o2, fonttype1, Brushes.Black, xx + ax + 3 + 19, yy)
                                                ax += o2.Length * 16 + 24
                                                kk += (o2.Length + 1)
                                                g.DrawLine(pen1b, xx + ax - o2.Length * 16, yy + 1, xx + ax, yy + 1)
                                            Else
                                                ' "@text@" draws the enclosed run in one piece at 16
                                                ' px per character, with no radical or line.
                                                If Strings.Left(st, 1) = "@" Then
                                                    ' Same extraction as for "&". An unmatched "@" makes
                                                    ' IndexOf return -1, and Strings.Left then throws.
                                                    st = st.Remove(0, 1) + "   "
                                                    ky = st.IndexOf("@")
                                                    o2 = Strings.Left(st, ky)
                                                    o3 = ""
                                                    For jx = 1 To o2.Length + 2
                                                        o3 += " "
                                                    Next
                                                    st = st.Remove(0, ky) + o3
                                                    g.DrawString(o2, fonttype1, Brushes.Black, xx + ax + 3, yy)
                                                    ax += o2.Length * 16
                                                    kk += (o2.Length)
                                                Else
                                                    ' Same as "@text@", with an arc drawn above the run.
                                                    If Strings.Left(st, 1) = "¢" Then                                          'コラッツ　　回数表示
                                                        ' Same extraction as for "&", with "¢" as the
                                                        ' closing marker.
                                                        st = st.Remove(0, 1) + "   "
                                                        ky = st.IndexOf("¢")
                                                        o2 = Strings.Left(st, ky)
                                                        o3 = ""
                                                        For jx = 1 To o2.Length + 2
                                                            o3 += " "
                                                        Next
                                                        st = st.Remove(0, ky) + o3
                                                        g.DrawString(o2, fonttype1, Brushes.Black, xx + ax + 3, yy)
                                                        ax += o2.Length * 16
                                                        kk += (o2.Length)
                                                        ' The 24×10 box starts len*8+8 px left of the new
                                                        ' pen, which puts it near the middle of the run.
                                                        ' GDI+ measures angles clockwise from the x axis, so
                                                        ' 185° to 355° is the upper half of the ellipse, a
                                                        ' cap whose top is at yy-2. Example: a 2-character
                                                        ' run from pen 0 gives a box from 8 to 32, centred
                                                        ' at 20, over text drawn from 3 to 35.
                                                        g.DrawArc(pen1b, xx + ax - o2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

                                                    Else
                                                        ' Draws ± as a "+" over a "-" shifted 10 px down,
                                                        ' advancing 17 px.
                                                        If Strings.Left(st, 1) = "Æ" Then
                                                            g.DrawString("+", fonttype1, Brushes.Black, xx + ax + 3, yy - 2)
                                                            g.DrawString("-", fonttype1, Brushes.Black, xx + ax + 3, yy + 8)
                                                            ax += 17
                                                            kk += 1
                                                        Else
                                                            ' "^" draws a small "2" on the line, Ò a "2" raised
                                                            ' 12 px, and Ó a "3" raised 12 px. Each advances 12
                                                            ' px.
                                                            If Strings.Left(st, 1) = "^" Then
                                                                g.DrawString("2", fonttype2, Brushes.Black, xx + ax + 3, yy)
                                                                ax += 12
                                                                kk += 1
                                                            Else
                                                                If Strings.Left(st, 1) = "Ò" Then
                                                                    g.DrawString("2", fonttype2, Brushes.Black, xx + ax + 3, yy - 12)
                                                                    ax += 12
                                                                    kk += 1
                                                                Else
                                                                    If Strings.Left(st, 1) = "Ó" Then
                                                                        g.DrawString("3", fonttype2, Brushes.Black, xx + ax + 3, yy - 12)
                                                                        ax += 12
                                                                        kk += 1
                                                                    Else
                                                                        ' Draws a tall radical stretched to 50×180 and
                                                                        ' records its right edge in baix. The overline for
                                                                        ' it is drawn only after the next "#" fraction
                                                                        ' finishes, from baix to that fraction's end. root
                                                                        ' stays set until then.
                                                                        If Strings.Left(st, 1) = "¶" Then
                                                                            ' The scratch bitmap is cleared and the radical
                                                                            ' drawn 7 px left of its origin. It is then
                                                                            ' stretched from 100 to 180 px tall, shorter than
                                                                            ' the 200 px brackets.
                                                                            g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                                            g4.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                                                                            g.DrawImage(img4, xx + ax + 5, yy - 12, 50, 180)
                                                                            ' Example: with the pen at 0, the glyph image sits
                                                                            ' at 5, and this white patch covers 17 to 25 from
                                                                            ' yy-12 down 12 px. baix becomes 16, so the later
                                                                            ' overline at yy-12 starts just left of the patch.
                                                                            g.FillRectangle(Brushes.White, xx + ax + 17, yy - 12, 8, 12)
                                                                            ax += 13
                                                                            kk += 1
                                                                            root = True
                                                                            baix = xx + ax + 3
                                                                        Else
                                                                            ' A fraction is written "#numerator/denominator#".
                                                                            ' If the "/" or the closing "#" is missing, IndexOf
                                                                            ' returns -1 and Left throws an ArgumentException.
                                                                            ' The trailing spaces added here only keep the
                                                                            ' remaining passes of the loop from running st out.
                                                                            If Strings.Left(st, 1) = "#" Then
                                                                                ' Drops the opening "#" and adds two spaces before
                                                                                ' the search for "/".
                                                                                st = st.Remove(0, 1) + "  "
                                                                                ky = st.IndexOf("/")
                                                                                ta1 = Strings.Left(st, ky)
                                                                                ' Removes the numerator and the "/", so the
                                                                                ' denominator now heads st. The pad mixes half-width
                                                                                ' spaces with one full-width space.
                                                                                st = st.Remove(0, ky + 1) + "                   　  "
                                                                                ky = st.IndexOf("#")
                                                                                ' ta2 runs up to the closing "#", which stays at the
                                                                                ' head of st for the Remove at the bottom of the
                                                                                ' loop.
                                                                                ta2 = Strings.Left(st, ky)
                                                                                st = st.Remove(0, ky) + "                    　 "
                                                                                ' Leaves a 2 px gap before every fraction, including
                                                                                ' the "0" and whole-number forms.
                                                                                ax += 2
                                                                                ' A numerator of "0" draws only "0", and its
                                                                                ' denominator is not drawn. A denominator of "1"
                                                                                ' draws the numerator alone as a whole number, at 15
                                                                                ' px per character.
                                                                                If ta1 = "0" Then
                                                                                    ' Only a numerator of exactly "0" takes this branch.
                                                                                    ' "00" or " 0" goes on to the other branches.
                                                                                    g.DrawString("0", fonttype1, Brushes.Black, xx + ax, yy)
                                                                                    ax += 15
                                                                                    kk += 1
                                                                                ElseIf ta2 = "1" Then
                                                                                    ' Drawn on the body baseline yy, not raised like a
                                                                                    ' numerator. Example: "#12/1#" draws "12", advances
                                                                                    ' 30 px and counts 2 columns.
                                                                                    g.DrawString(ta1, fonttype1, Brushes.Black, xx + ax, yy)
                                                                                    ax += ta1.Length * 15
                                                                                    kk += ta1.ToString.Length
                                                                                Else
                                                                                    ' Denominator longer than numerator. sx is half of
                                                                                    ' 14 px per extra character, so the numerator is
                                                                                    ' centred over the denominator. Example: 1/12 gives
                                                                                    ' sx = (2-1)*7 = 7.
                                                                                    If ta1.ToString.Length < ta2.ToString.Length Then         'indexの大きい方に全てあわせる
                                                                                        sx = (ta2.ToString.Length - ta1.ToString.Length) * 7
                                                                                        ' The numerator pen starts 5 px into the fraction,
                                                                                        ' and every numerator glyph in this branch is drawn
                                                                                        ' at xs+sx.
                                                                                        xs = xx + ax + 5
                                                                                        ' These variables are shared by all fractions in the
                                                                                        ' call, so they are reset for each one. Without the
                                                                                        ' reset, a radical in an earlier fraction would
                                                                                        ' leave k and ox at their old values.
                                                                                        k = 0
                                                                                        s = 0
                                                                                        nx = 0
                                                                                        pp = 0
                                                                                        ox = 0
                                                                                        For pa As Integer = 0 To ta1.Length - 1           'indexが小さい方を基準とする　
                                                                                            ' A radical inside the numerator. s marks where its
                                                                                            ' overline starts, k = 6 widens the fraction bar by
                                                                                            ' 6 px, and ox = 2 shifts the denominator 2 px right
                                                                                            ' to stay centred. ysx counts the characters after
                                                                                            ' the radical.
                                                                                            If ta1.Substring(pa, 1) = "√" Then
                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xs + sx, yy - 12)
                                                                                                s = xs + 15 + 5
                                                                                                xs += 15 + 2
                                                                                                k = 6
                                                                                                ox = 2
                                                                                                rootx = xs
                                                                                                ' Counts the characters from the radical to the end
                                                                                                ' of the numerator, the radical included. Example:
                                                                                                ' "√3" gives ysx = 2, so the overline runs 23 px
                                                                                                ' from rootx+sx.
                                                                                                ysx = ta1.Length - ta1.IndexOf("√")      'ルートの中　ルート記号なし
                                                                                            Else
                                                                                                If ta1.Substring(pa, 1) = "Æ" Then
                                                                                                    ' ± in a numerator: "+" at yy-14 and "-" at yy-4, 2
                                                                                                    ' px above the numerator baseline yy-12, advancing
                                                                                                    ' 14 px.
                                                                                                    g.DrawString("+", fonttype1, Brushes.Black, xs + sx, yy - 14)
                                                                                                    g.DrawString("-", fonttype1, Brushes.Black, xs + sx, yy - 4)
                                                                                                    xs += 14
                                                                                                Else
                                                                                                    If ta1.Substring(pa, 1) = "^" Then
                                                                                                        ' Small "2" on the numerator baseline, 4 px right of
                                                                                                        ' the pen, advancing 10 px instead of 14.
                                                                                                        g.DrawString("2", fonttype2, Brushes.Black, xs + sx + 4, yy - 12)
                                                                                                        xs += 10
                                                                                                    Else
                                                                                                        If ta1.Substring(pa, 1) >= "a" And ta1.Substring(pa, 1) <= "z" Then
                                                                                                            ' Lowercase numerator letters use fonttype3 and sit
                                                                                                            ' 3 px higher, at yy-15.
                                                                                                            g.DrawString(ta1.Substring(pa, 1), fonttype3, Brushes.Black, xs + sx, yy - 12 - 5 + 2)

                                                                                                        Else
                                                                                                            g.DrawString(ta1.Substring(pa, 1), fonttype1, Brushes.Black, xs + sx, yy - 12)
                                                                                                        End If
                                                                                                        ' Every other numerator character advances 14 px, 1
                                                                                                        ' px less than the 15 px step between denominator
                                                                                                        ' characters.
                                                                                                        xs += 14
                                                                                                    End If
                                                                                                End If
                                                                                                ' nx records the position of the last + or - after
                                                                                                ' the radical. In the branch below this is where the
                                                                                                ' overline stops, so in √3+1 the line covers only 3.
                                                                                                If k = 6 Then
                                                                                                    If ta1.Substring(pa, 1) = "+" Or ta1.Substring(pa, 1) = "-" Then
                                                                                                        nx = xs + 5 - 14

                                                                                                    End If
                                                                                                End If
                                                                                            End If
                                                                                        Next
                                                                                        ' The overline covers ysx characters at 15 px each,
                                                                                        ' minus 7. It is drawn whenever the numerator holds
                                                                                        ' a radical.
                                                                                        If ta1.IndexOf("√") >= 0 Then
                                                                                            g.DrawLine(pen1b, rootx + sx, yy - 11, rootx + sx + 15 * ysx - 7, yy - 11)
                                                                                        End If
                                                                                        ' Denominator characters are placed by index, 15 px
                                                                                        ' apart from xx+ax+5, not by width. Their baseline
                                                                                        ' is 23 px below the numerator's, at yy+11.
                                                                                        For pb As Integer = 0 To ta2.Length - 1
                                                                                            If ta2.Substring(pb, 1) >= "a" And ta2.Substring(pb, 1) <= "z" Then
                                                                                                ' Lowercase denominator letters also sit 3 px
                                                                                                ' higher, at yy+8.
                                                                                                g.DrawString(ta2.Substring(pb, 1), fonttype3, Brushes.Black, xx + ax + 5 + 15 * pb, 25 + yy - 12 - 5 + 2)
                                                                                            Else
                                                                                                If ta2.Substring(pb, 1) = "^" Then
                                                                                                    ' "^" in a denominator draws a small "2" at yy+13, 2
                                                                                                    ' px below the denominator baseline.
                                                                                                    g.DrawString("2", fonttype2, Brushes.Black, xx + ax + 5 + 15 * pb, 23 + yy - 12 + 2)
                                                                                                Else
                                                                                                    ' ß draws a radical on the denominator line with a
                                                                                                    ' 10 px overline and sets L. The following
                                                                                                    ' denominator characters then drop 4 px to sit under
                                                                                                    ' it.
                                                                                                    If ta2.Substring(pb, 1) = "ß" Then         '上に√乗せる 前の文字が指数の時
                                                                                                        g.DrawString("√", fonttype1, Brushes.Black, xx + ax + 5 + 15 * pb, 23 + yy - 8)
                                                                                                        L = True
                                                                                                        ' Example: with the radical at pb = 0, the glyph is
                                                                                                        ' drawn at xx+ax+5 and the 10 px overline runs from
                                                                                                        ' xx+ax+30 to xx+ax+40 at yy+16, over the next
                                                                                                        ' character.
                                                                                                        g.DrawLine(pen1b, xx + ax + 15 + 15 * (pb + 1), 25 + yy - 9, xx + ax + 15 + 15 * (pb + 1) + 10, 25 + yy - 9)
                                                                                                    Else
                                                                                                        ' á is the same as ß, but its overline is 25 px
                                                                                                        ' long, for a radical that covers more characters.
                                                                                                        If ta2.Substring(pb, 1) = "á" Then         '上に√乗せる 前の文字が指数の時   2回目乗策目
                                                                                                            g.DrawString("√", fonttype1, Brushes.Black, xx + ax + 5 + 15 * pb, 23 + yy - 8)
                                                                                                            L = True
                                                                                                            ' Same placement as for ß, but the line is 25 px
                                                                                                            ' long: from xx+ax+30 to xx+ax+55 when pb is 0.
                                                                                                            g.DrawLine(pen1b, xx + ax + 15 + 15 * (pb + 1), 25 + yy - 9, xx + ax + 15 + 15 * (pb + 1) + 25, 25 + yy - 9)
                                                                                                        Else
                                                                                                            ' L decides the denominator's height. It is 4 px
                                                                                                            ' lower when a radical from Þ, ß or á is still in
                                                                                                            ' force.
                                                                                                            If L = False Then
                                                                                                                g.DrawString(ta2.Substring(pb, 1), fonttype1, Brushes.Black, xx + ax + 5 + 15 * pb, 23 + yy - 12)
                                                                                                                g.DrawString(ta2.Substring(pb, 1), fonttype1, Brushes.Black, xx + ax + 5 + 15 * pb, 23 + yy - 12)
                                                                                                            Else
                                                                                                                g.DrawString(ta2.Substring(pb, 1), fonttype1, Brushes.Black, xx + ax + 5 + 15 * pb, 23 + yy - 8)
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            End If
                                                                                        Next
                                                                                        ' Bar width follows the denominator. Example: a
                                                                                        ' two-character denominator gives s = 2*13+5 = 31, a
                                                                                        ' bar from +5 to +44, and an advance of 43 px.
                                                                                        s = ta2.ToString.Length * 13 + 5
                                                                                        ' The bar sits at yy+13, between the numerator
                                                                                        ' baseline yy-12 and the denominator baseline yy+11.
                                                                                        g.DrawLine(pen1b, xx + ax + 5, 25 + yy - 12, xx + ax + s + 13, 25 + yy - 12)
                                                                                        ax += s + 7 + 5
                                                                                        ' A fraction in this branch counts one column more
                                                                                        ' than its denominator.
                                                                                        kk += ta2.ToString.Length + 1
                                                                                    Else
                                                                                        ' Numerator at least as long as the denominator.
                                                                                        ' Here the denominator is the one shifted right by
                                                                                        ' sx (plus ox), so it is centred under the
                                                                                        ' numerator.
                                                                                        sx = (ta1.ToString.Length - ta2.ToString.Length) * 7     '物の方を基準にする
                                                                                        xs = xx + ax + 5
                                                                                        k = 0
                                                                                        s = 0
                                                                                        nx = 0
                                                                                        pp = 0
                                                                                        ox = 0
                                                                                        ' Unlike the branch above, no sx is added here, so
                                                                                        ' the numerator starts at the fraction's left edge.
                                                                                        For pa As Integer = 0 To ta1.Length - 1           '数が多い方を基準
                                                                                            If ta1.Substring(pa, 1) = "√" Then
                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xs, yy - 12)
                                                                                                ' s records where the overline will start: 20 px
                                                                                                ' right of the radical.
                                                                                                s = xs + 15 + 5
                                                                                                xs += 15 + 2
                                                                                                k = 6
                                                                                                ox = 2
                                                                                            Else
                                                                                                If ta1.Substring(pa, 1) = "Æ" Then
                                                                                                    g.DrawString("+", fonttype1, Brushes.Black, xs, yy - 14)
                                                                                                    g.DrawString("-", fonttype1, Brushes.Black, xs, yy - 4)
                                                                                                    xs += 14
                                                                                                Else
                                                                                                    If ta1.Substring(pa, 1) = "^" Then
                                                                                                        g.DrawString("2", fonttype2, Brushes.Black, xs + 4, yy - 12)
                                                                                                        xs += 10
                                                                                                    Else
                                                                                                        If ta1.Substring(pa, 1) >= "a" And ta1.Substring(pa, 1) <= "z" Then
                                                                                                            g.DrawString(ta1.Substring(pa, 1), fonttype3, Brushes.Black, xs, yy - 12 - 5 + 2)
                                                                                                        Else
                                                                                                            g.DrawString(ta1.Substring(pa, 1), fonttype1, Brushes.Black, xs, yy - 12)
                                                                                                        End If
                                                                                                        xs += 14
                                                                                                    End If
                                                                                                End If
                                                                                                If k = 6 Then
                                                                                                    If ta1.Substring(pa, 1) = "+" Or ta1.Substring(pa, 1) = "-" Then
                                                                                                        nx = xs + 5 - 14

                                                                                                    End If
                                                                                                End If
                                                                                            End If
                                                                                        Next
                                                                                        ' The overline ends at the last sign after the
                                                                                        ' radical if there is one, otherwise 5 px past the
                                                                                        ' numerator. It is drawn only when a radical was
                                                                                        ' found (k = 6).
                                                                                        If k = 6 Then
                                                                                            pp = xs + 5
                                                                                            ' Example: for the numerator "√3+1" starting at xs =
                                                                                            ' X, the radical sets s = X+20, "3" moves xs to
                                                                                            ' X+31, "+" sets nx = X+36, and "1" leaves pp =
                                                                                            ' X+64. The line runs from X+20 to X+36 and covers
                                                                                            ' only the 3. With no sign after the radical, nx
                                                                                            ' stays 0 and the line runs to pp.
                                                                                            If pp > nx And nx > 0 Then
                                                                                                g.DrawLine(pen1b, s, yy - 11, nx, yy - 11)
                                                                                            Else
                                                                                                g.DrawLine(pen1b, s, yy - 11, pp, yy - 11)
                                                                                            End If
                                                                                        End If

                                                                                        For pb As Integer = 0 To ta2.Length - 1
                                                                                            If ta2.Substring(pb, 1) >= "a" And ta2.Substring(pb, 1) <= "z" Then
                                                                                                ' Denominator characters are spaced 15 px apart from
                                                                                                ' the bar's left end, shifted right by sx and by ox
                                                                                                ' when the numerator has a radical.
                                                                                                g.DrawString(ta2.Substring(pb, 1), fonttype3, Brushes.Black, xx + ax + 5 + sx + ox + 15 * pb, 23 + yy - 12 - 5 + 2)
                                                                                            Else
                                                                                                If ta2.Substring(pb, 1) = "^" Then
                                                                                                    g.DrawString("2", fonttype2, Brushes.Black, xx + ax + 5 + sx + ox + 15 * pb, 23 + yy - 12 + 2)
                                                                                                Else
                                                                                                    If ta2.Substring(pb, 1) = "ß" Then         '上に√乗せる
                                                                                                        g.DrawString("√", fonttype1, Brushes.Black, xx + ax + 5 + sx + ox + 15 * pb, 23 + yy - 8)
                                                                                                        L = True
                                                                                                        ' Same geometry as ß in the branch above, moved
                                                                                                        ' right by sx+ox so the radical and its 10 px line
                                                                                                        ' follow the centred denominator.
                                                                                                        g.DrawLine(pen1b, xx + ax + 15 + sx + ox + 15 * (pb + 1), 25 + yy - 9, xx + ax + 15 + sx + ox + 15 * (pb + 1) + 10, 25 + yy - 9)
                                                                                                    Else
                                                                                                        If ta2.Substring(pb, 1) = "á" Then         '上に√乗せる 前の文字が指数の時   2回目乗策目
                                                                                                            g.DrawString("√", fonttype1, Brushes.Black, xx + ax + 5 + sx + ox + 15 * pb, 23 + yy - 8)
                                                                                                            L = True
                                                                                                            ' Same as ß here, but with the 25 px line.
                                                                                                            g.DrawLine(pen1b, xx + ax + 15 + sx + ox + 15 * (pb + 1), 25 + yy - 9, xx + ax + 15 + sx + ox + 15 * (pb + 1) + 25, 25 + yy - 9)
                                                                                                        Else
                                                                                                            If L = False Then
                                                                                                                g.DrawString(ta2.Substring(pb, 1), fonttype1, Brushes.Black, xx + ax + 5 + sx + ox + 15 * pb, 23 + yy - 12)
                                                                                                            Else
                                                                                                                g.DrawString(ta2.Substring(pb, 1), fonttype1, Brushes.Black, xx + ax + 5 + sx + ox + 15 * pb, 23 + yy - 8)
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            End If
                                                                                        Next
                                                                                        ' Bar width follows the numerator, plus k when it
                                                                                        ' holds a radical. Example: 3/4 gives s = 19, a bar
                                                                                        ' from +5 to +26, and an advance of 26 px. With a
                                                                                        ' radical, both are 6 px more.
                                                                                        s = ta1.ToString.Length * 14 + 5
                                                                                        g.DrawLine(pen1b, xx + ax + 5, 25 + yy - 12, xx + ax + s + 7 + k, 25 + yy - 12)
                                                                                        ax += s + 7 + 5 + k - 5
                                                                                        ' A fraction in this branch counts one column more
                                                                                        ' than its numerator.
                                                                                        kk += ta1.ToString.Length + 1
                                                                                    End If
                                                                                End If
                                                                                ' Closes the "¶" radical. The overline at yy-12 runs
                                                                                ' from the radical to the fraction's right edge, and
                                                                                ' root is then cleared for the next one.
                                                                                If root = True Then
                                                                                    ' Example: a "¶" at pen 0 gives baix = xx+16. A
                                                                                    ' following "#3/4#" starts at pen 13 and ends at
                                                                                    ' 13+2+26 = 41, so the overline runs from xx+16 to
                                                                                    ' xx+41.
                                                                                    g.DrawLine(pen1b, baix, yy - 12, ax + xx, yy - 12)
                                                                                    root = False
                                                                                End If
                                                                            Else
                                                                                ' Any character that no branch above matches, such
                                                                                ' as a digit or a space, is drawn as it is with
                                                                                ' fonttype1 on the baseline yy.
                                                                                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + ax, yy)
                                                                                ' LenB uses code page 932 (Shift_JIS), where
                                                                                ' half-width characters take one byte and full-width
                                                                                ' ones take two. A half-width character advances 14
                                                                                ' px and counts 1 column. A full-width character
                                                                                ' advances 28 px and counts 2 columns. "°" falls
                                                                                ' into the two-byte branch, so it advances only 12
                                                                                ' px but still counts 2 columns.
                                                                                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                                    ax += 14
                                                                                    kk += 1
                                                                                Else
                                                                                    If Strings.Left(st, 1) = "°" Then
                                                                                        ax += 12
                                                                                    Else
                                                                                        ax += 28
                                                                                    End If
                                                                                    kk += 2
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
            ' Wraps after su*2 half-width columns or past 27*su pixels, whichever comes first. For
            ' su = 35 that is 70 columns or 945 px, and for su = 20 it is 40 columns or 540 px.
            ' Each new line is ix = 40 px lower.
            If kk >= su * 2 Or ax > 27 * su Then
                ' A line must not start with punctuation. If the next character is 。，, or ｡ it is
                ' drawn at the end of this line. The pad and the Remove shift it to the head of st
                ' so that the Remove below consumes it, and the length of st stays the same.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    ' The mark is drawn at the current pen, past the limit, and ax is not advanced
                    ' because the pen resets just below.
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + ax, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                i = ax
                kk = 0
                yy += ix
                ax = 0
            End If
            ' Consumes one character per pass. The marker branches have already moved their
            ' closing marker to the head of st, so this Remove takes it.
            st = st.Remove(0, 1)
        Next p
        ' Only the local scratch bitmap and its Graphics are released. g and img persist for
        ' printing and display.
        g4.Dispose()
        img4.Dispose()
    End Sub
    ''' <summary>
    ''' Same layout rules as gyou2, but drawn onto img3 through g3. It has no L, ¶, ß or á handling,
    ''' so denominators are always plain text.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String,
ByVal su As Integer)
        Dim ax, sx, ix, kk, nx, pp As Integer
        Dim i, s, k, p, jx, ky, ox As Integer
        Dim ta1, ta2, o2, o3 As String
        ' Local scratch bitmap for the stretched brackets, made on each call and disposed at the
        ' end.
        Dim img4 As Bitmap = New Bitmap(50, 100)
        Dim g4 As Graphics = Graphics.FromImage(img4)
        Dim xs As Integer
        Dim rootx, ysx As Integer

        ix = 40
        yy = 12 + yy
        ax = 0
        kk = 0
        ' The loop is the same one-pass-per-character loop as in gyou2. There is no Þ or Ý test,
        ' so those characters fall through to the plain drawing branch.
        For p = 1 To st.Length
            ' Both bounds test the first character, so only a to z take the lowercase path.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + ax, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    ax += 22
                Else
                    ax += 15
                End If
                kk += 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fonttype2, Brushes.Black, xx + ax + 3, yy)
                    ax += 12
                    kk += 1
                Else
                    If Strings.Left(st, 1) = "¡" Then
                        g3.DrawString("4", fonttype2, Brushes.Black, xx + ax + 3, yy)
                        ax += 12
                        kk += 1
                    Else
                        If Strings.Left(st, 1) = "Í" Then
                            g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            g4.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                            ' The bracket is stretched to 200 px inside img3, which is 600 px
                            ' tall, so a bracket requested at a y past 400 is cut off at the
                            ' bitmap edge.
                            g3.DrawImage(img4, xx + ax + 5, yy - 12, 50, 200)
                            ax += 11
                            kk += 1
                        Else
                            If Strings.Left(st, 1) = "Ì" Then
                                g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                g4.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                g3.DrawImage(img4, xx + ax + 3, yy - 12, 50, 200)
                                ax += 14 - 5 + 3
                                kk += 1
                            Else
                                If Strings.Left(st, 1) = "Ú" Then
                                    g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    g4.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                                    g3.DrawImage(img4, xx + ax + 5, yy - 12, 50, 200)
                                    ax += 11
                                    kk += 1
                                Else
                                    If Strings.Left(st, 1) = "Ù" Then
                                        g4.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        g4.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                        g3.DrawImage(img4, xx + ax + 3, yy - 12, 50, 200)
                                        ax += 14 - 5 + 3
                                        kk += 1
                                    Else
                                        ' An "&" with no closing "&" makes Strings.Left throw here
                                        ' too.
                                        If Strings.Left(st, 1) = "&" Then
                                            st = st.Remove(0, 1) + "   "
                                            ky = st.IndexOf("&")
                                            o2 = Strings.Left(st, ky)
                                            o3 = ""
                                            For jx = 1 To o2.Length + 2
                                                o3 += " "
                                            Next
                                            st = st.Remove(0, ky) + o3
                                            g3.DrawString("√", fonttype1, Brushes.Black, xx + ax + 3, yy)
                                            g3.DrawString(o2, fonttype1, Brushes.Black, xx + ax + 3 + 19, yy)
                                            ax += o2.Length * 16 + 24
                                            kk += (o2.Length + 1)
                                            g3.DrawLine(pen1b, xx + ax - o2.Length * 16, yy + 1, xx + ax, yy + 1)
                                        Else
                                            If Strings.Left(st, 1) = "@" Then
                                                st = st.Remove(0, 1) + "   "
                                                ky = st.IndexOf("@")
                                                o2 = Strings.Left(st, ky)
                                                o3 = ""
                                                For jx = 1 To o2.Length + 2
                                                    o3 += " "
                                                Next
                                                st = st.Remove(0, ky) + o3
                                                g3.DrawString(o2, fonttype1, Brushes.Black, xx + ax + 3, yy)
                                                ax += o2.Length * 16
                                                kk += (o2.Length)
                                            Else
                                                If Strings.Left(st, 1) = "¢" Then                                          'コラッツ　　回数表示
                                                    st = st.Remove(0, 1) + "   "
                                                    ky = st.IndexOf("¢")
                                                    o2 = Strings.Left(st, ky)
                                                    o3 = ""
                                                    For jx = 1 To o2.Length + 2
                                                        o3 += " "
                                                    Next
                                                    st = st.Remove(0, ky) + o3
                                                    g3.DrawString(o2, fonttype1, Brushes.Black, xx + ax + 3, yy)
                                                    ax += o2.Length * 16
                                                    kk += (o2.Length)
                                                    g3.DrawArc(pen1b, xx + ax - o2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

                                                Else
                                                    If Strings.Left(st, 1) = "Æ" Then
                                                        g3.DrawString("+", fonttype1, Brushes.Black, xx + ax + 3, yy - 2)
                                                        g3.DrawString("-", fonttype1, Brushes.Black, xx + ax + 3, yy + 8)
                                                        ax += 17
                                                        kk += 1
                                                    Else
                                                        If Strings.Left(st, 1) = "^" Then
                                                            g3.DrawString("2", fonttype2, Brushes.Black, xx + ax + 3, yy)
                                                            ax += 12
                                                            kk += 1
                                                        Else
                                                            If Strings.Left(st, 1) = "Ò" Then
                                                                g3.DrawString("2", fonttype2, Brushes.Black, xx + ax + 3, yy - 12)
                                                                ax += 12
                                                                kk += 1
                                                            Else
                                                                If Strings.Left(st, 1) = "Ó" Then
                                                                    g3.DrawString("3", fonttype2, Brushes.Black, xx + ax + 3, yy - 12)
                                                                    ax += 12
                                                                    kk += 1
                                                                Else
                                                                    ' The fraction parsing matches gyou2. A "¶" before a
                                                                    ' fraction has no branch here and is drawn as a
                                                                    ' plain character, with no tall radical or overline.
                                                                    If Strings.Left(st, 1) = "#" Then
                                                                        st = st.Remove(0, 1) + "  "
                                                                        ky = st.IndexOf("/")
                                                                        ta1 = Strings.Left(st, ky)
                                                                        st = st.Remove(0, ky + 1) + "                   　  "
                                                                        ky = st.IndexOf("#")
                                                                        ta2 = Strings.Left(st, ky)
                                                                        st = st.Remove(0, ky) + "                    　 "
                                                                        ax += 2
                                                                        If ta1 = "0" Then
                                                                            g3.DrawString("0", fonttype1, Brushes.Black, xx + ax, yy)
                                                                            ax += 15
                                                                            kk += 1
                                                                        ElseIf ta2 = "1" Then
                                                                            g3.DrawString(ta1, fonttype1, Brushes.Black, xx + ax, yy)
                                                                            ax += ta1.Length * 15
                                                                            kk += ta1.ToString.Length
                                                                        Else
                                                                            If ta1.ToString.Length < ta2.ToString.Length Then         'indexの大きい方に全てあわせる
                                                                                sx = (ta2.ToString.Length - ta1.ToString.Length) * 7
                                                                                xs = xx + ax + 5
                                                                                k = 0
                                                                                s = 0
                                                                                nx = 0
                                                                                pp = 0
                                                                                ox = 0
                                                                                For pa As Integer = 0 To ta1.Length - 1           'indexが小さい方を基準とする　
                                                                                    If ta1.Substring(pa, 1) = "√" Then
                                                                                        g3.DrawString("√", fonttype1, Brushes.Black, xs + sx, yy - 12)
                                                                                        s = xs + 15 + 5
                                                                                        xs += 15 + 2
                                                                                        k = 6
                                                                                        ox = 2
                                                                                        rootx = xs
                                                                                        ' Example: "2√3" gives ysx = 3 - 1 = 2.
                                                                                        ysx = ta1.Length - ta1.IndexOf("√")
                                                                                    Else
                                                                                        If ta1.Substring(pa, 1) = "Æ" Then
                                                                                            g3.DrawString("+", fonttype1, Brushes.Black, xs + sx, yy - 14)
                                                                                            g3.DrawString("-", fonttype1, Brushes.Black, xs + sx, yy - 4)
                                                                                            xs += 14
                                                                                        Else
                                                                                            If ta1.Substring(pa, 1) = "^" Then
                                                                                                g3.DrawString("2", fonttype2, Brushes.Black, xs + sx + 4, yy - 12)
                                                                                                xs += 10
                                                                                            Else
                                                                                                If ta1.Substring(pa, 1) >= "a" And ta1.Substring(pa, 1) <= "z" Then
                                                                                                    g3.DrawString(ta1.Substring(pa, 1), fonttype3, Brushes.Black, xs + sx, yy - 12 - 5 + 2)

                                                                                                Else
                                                                                                    g3.DrawString(ta1.Substring(pa, 1), fonttype1, Brushes.Black, xs + sx, yy - 12)
                                                                                                End If
                                                                                                xs += 14
                                                                                            End If
                                                                                        End If
                                                                                        If k = 6 Then
                                                                                            If ta1.Substring(pa, 1) = "+" Or ta1.Substring(pa, 1) = "-" Then
                                                                                                nx = xs + 5 - 14

                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                If ta1.IndexOf("√") >= 0 Then
                                                                                    g3.DrawLine(pen1b, rootx + sx, yy - 11, rootx + sx + 15 * ysx - 7, yy - 11)
                                                                                End If

                                                                                ' Denominator without the sx shift: the numerator
                                                                                ' was centred over it above.
                                                                                For pb As Integer = 0 To ta2.Length - 1
                                                                                    If ta2.Substring(pb, 1) >= "a" And ta2.Substring(pb, 1) <= "z" Then
                                                                                        g3.DrawString(ta2.Substring(pb, 1), fonttype3, Brushes.Black, xx + ax + 5 + 15 * pb, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        ' Every denominator character that is not lowercase,
                                                                                        ' "^" included, is drawn as plain fonttype1 text at
                                                                                        ' yy+11.
                                                                                        g3.DrawString(ta2.Substring(pb, 1), fonttype1, Brushes.Black, xx + ax + 5 + 15 * pb, 23 + yy - 12)
                                                                                    End If
                                                                                Next
                                                                                ' Example: "#1/100#" gives sx = 14, so the "1" is
                                                                                ' shifted 14 px right. It also gives s = 44, a bar
                                                                                ' from xx+ax+5 to xx+ax+57, and an advance of 56 px.
                                                                                s = ta2.ToString.Length * 13 + 5
                                                                                g3.DrawLine(pen1b, xx + ax + 5, 25 + yy - 12, xx + ax + s + 13, 25 + yy - 12)
                                                                                ax += s + 7 + 5
                                                                                kk += ta2.ToString.Length + 1
                                                                            Else
                                                                                sx = (ta1.ToString.Length - ta2.ToString.Length) * 7     '物の方を基準にする
                                                                                xs = xx + ax + 5
                                                                                k = 0
                                                                                s = 0
                                                                                nx = 0
                                                                                pp = 0
                                                                                ox = 0
                                                                                For pa As Integer = 0 To ta1.Length - 1           '数が多い方を基準
                                                                                    If ta1.Substring(pa, 1) = "√" Then
                                                                                        g3.DrawString("√", fonttype1, Brushes.Black, xs, yy - 12)
                                                                                        s = xs + 15 + 5
                                                                                        xs += 15 + 2
                                                                                        k = 6
                                                                                        ox = 2
                                                                                    Else
                                                                                        If ta1.Substring(pa, 1) = "Æ" Then
                                                                                            g3.DrawString("+", fonttype1, Brushes.Black, xs, yy - 14)
                                                                                            g3.DrawString("-", fonttype1, Brushes.Black, xs, yy - 4)
                                                                                            xs += 14
                                                                                        Else
                                                                                            If ta1.Substring(pa, 1) = "^" Then
                                                                                                g3.DrawString("2", fonttype2, Brushes.Black, xs + 4, yy - 12)
                                                                                                xs += 10
                                                                                            Else
                                                                                                If ta1.Substring(pa, 1) >= "a" And ta1.Substring(pa, 1) <= "z" Then
                                                                                                    g3.DrawString(ta1.Substring(pa, 1), fonttype3, Brushes.Black, xs, yy - 12 - 5 + 2)
                                                                                                Else
                                                                                                    g3.DrawString(ta1.Substring(pa, 1), fonttype1, Brushes.Black, xs, yy - 12)
                                                                                                End If
                                                                                                xs += 14
                                                                                            End If
                                                                                        End If
                                                                                        If k = 6 Then
                                                                                            If ta1.Substring(pa, 1) = "+" Or ta1.Substring(pa, 1) = "-" Then
                                                                                                nx = xs + 5 - 14

                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                Next
                                                                                If k = 6 Then
                                                                                    pp = xs + 5
                                                                                    If pp > nx And nx > 0 Then
                                                                                        g3.DrawLine(pen1b, s, yy - 11, nx, yy - 11)
                                                                                    Else
                                                                                        g3.DrawLine(pen1b, s, yy - 11, pp, yy - 11)
                                                                                    End If
                                                                                End If

                                                                                ' Denominator characters are shifted by sx+ox as in
                                                                                ' gyou2, but ß and á get no special handling.
                                                                                For pb As Integer = 0 To ta2.Length - 1
                                                                                    If ta2.Substring(pb, 1) >= "a" And ta2.Substring(pb, 1) <= "z" Then
                                                                                        g3.DrawString(ta2.Substring(pb, 1), fonttype3, Brushes.Black, xx + ax + 5 + sx + ox + 15 * pb, 23 + yy - 12 - 5 + 2)
                                                                                    Else
                                                                                        g3.DrawString(ta2.Substring(pb, 1), fonttype1, Brushes.Black, xx + ax + 5 + sx + ox + 15 * pb, 23 + yy - 12)
                                                                                    End If
                                                                                Next
                                                                                ' Example: "#√2/3#" gives sx = 7, k = 6 and ox = 2,
                                                                                ' so the 3 is drawn 14 px into the fraction. s = 33,
                                                                                ' the bar runs from +5 to +46, and the pen advances
                                                                                ' 46 px.
                                                                                s = ta1.ToString.Length * 14 + 5
                                                                                g3.DrawLine(pen1b, xx + ax + 5, 25 + yy - 12, xx + ax + s + 7 + k, 25 + yy - 12)
                                                                                ax += s + 7 + 5 + k - 5
                                                                                kk += ta1.ToString.Length + 1
                                                                            End If
                                                                        End If
                                                                    Else
                                                                        ' Fallback draw into img3 for everything unmatched,
                                                                        ' including Þ, Ý, ¶, ß and á, which gyou2 treats as
                                                                        ' markers.
                                                                        g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + ax, yy)
                                                                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                                            ax += 14
                                                                            kk += 1
                                                                        Else
                                                                            If Strings.Left(st, 1) = "°" Then
                                                                                ax += 12
                                                                            Else
                                                                                ax += 28
                                                                            End If
                                                                            kk += 2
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
            ' Example: su = 10 wraps after 20 columns or past 270 px, which is inside img3's 300
            ' px width when xx is 0.
            If kk >= su * 2 Or ax > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + ax, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                i = ax
                kk = 0
                yy += ix
                ax = 0
            End If
            st = st.Remove(0, 1)
        Next p
        g4.Dispose()
        img4.Dispose()
    End Sub
    ''' <summary>
    ''' Copies what is shown, which is the 610×908 canvas, not the 1300×1935 page used for printing.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        ' Yes/No prompt. Answering No copies nothing and shows no second message.
        Dim res As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If res = DialogResult.Yes Then
            With PictureBox1
                If .Image IsNot Nothing Then
                    ' Passing True keeps the image on the clipboard after the application exits.
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub
    ''' <summary>
    ''' Builds the whole worksheet once when the form opens. fonttype1 to fonttype3 are chosen first
    ''' because every gyou2 call draws with them.
    ''' </summary>
    Private Sub Form27_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' aaa and bbb hold the two parts of the heading.
        Dim aaa As String, bbb As String
        ' Form25's first radio button selects bold fonts for the body, superscripts and letters.
        ' Otherwise the regular set is used.
        If Form25.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        ' Copies problems and answers from Form25 for indices 1 to 100. Index 0 is never filled,
        ' and only 1 to 30 are drawn below.
        For i = 1 To 100
            ' Form25's arrays must reach index 100, or this loop throws IndexOutOfRangeException.
            monkota(i) = Form25.monkota(i)
            monkotas(i) = Form25.monkotas(i)
            mondai(i) = Form25.mondai(i)
            za(i) = Form25.za(i)
        Next
        ' A new Bitmap is transparent. Filling it white keeps the printed and copied page white
        ' behind the text.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        ' The heading text begins with a full-width space, which gyou2 advances 28 px and counts
        ' as 2 columns.
        aaa = "　次の計算をしなさい。"
        bbb = "問"
        ' Heading at the top left. su = 20 wraps it after 40 columns or 540 px.
        Call gyou2(0, 0, bbb + aaa, 20)
        ' Problems 1 to 15 go in the left column and 16 to 30 in the right, each row 121 px apart.
        ' Example: row 1 is at y 81 with its answer line at 131, and row 15 is at y 1775 with its
        ' answer at 1825, inside the 1935 px page.
        If monnum <> 10 Then
        For i = 1 To 30
            If i <= 15 Then
                If i <= 9 Then
                    ' Single-digit labels start at x 50. Two-digit labels start 14 px further
                    ' left, one half-width column, so the problem text lines up: 50 + 3*14 = 36 +
                    ' 4*14 = 92.
                    Call gyou2(50, (81 + 40) * i - 40, "(" + i.ToString + ") " + mondai(i), 35)
                    Call gyou2(50, (81 + 40) * i - 40 + 50, "    =" + monkotas(i), 35)
                Else
                    Call gyou2(36, (81 + 40) * i - 40, "(" + i.ToString + ") " + mondai(i), 35)
                    Call gyou2(36, (81 + 40) * i - 40 + 50, "    =" + monkotas(i), 35)
                End If
            Else
                ' The right column starts at x 686, past the divider at 650. All its labels have
                ' two digits, so no shift is needed.
                Call gyou2(686, (81 + 40) * (i - 15) - 40, "(" + i.ToString + ") " + mondai(i), 35)
                Call gyou2(686, (81 + 40) * (i - 15) - 40 + 50, "    =" + monkotas(i), 35)
            End If
        Next
        End If
        ' When monnum is 10, each problem is drawn with its answer on its own row instead of the
        ' two-line layout above.
        If monnum = 10 Then
            For i = 1 To 30
                If i <= 15 Then
                    If i <= 9 Then
                        ' Problem and answer are joined by " =" into one string, so a long pair
                        ' wraps at 70 columns or 945 px like any other row.
                        Call gyou2(50, (81 + 40) * i - 40, "(" + i.ToString + ") " + mondai(i) + " =" + monkotas(i), 35)
                    Else
                        Call gyou2(36, (81 + 40) * i - 40, "(" + i.ToString + ") " + mondai(i) + " =" + monkotas(i), 35)
                    End If
                Else
                    Call gyou2(686, (81 + 40) * (i - 15) - 40, "(" + i.ToString + ") " + mondai(i) + " =" + monkotas(i), 35)
                End If
            Next
        End If
        ' Column divider, running from y 50 down to 1910.
        g.DrawLine(pen1b, 650, 50, 650, 1910)
        ' Scales the 1300×1935 page to 610×908 for display. Both ratios are about 0.469, so the
        ' proportions are kept.
        gc.DrawImage(img, 0, 0, 610, 908)
        ' The PictureBox holds the same canvas bitmap that gc drew into, and
        ' PictureBox1_MouseClick copies the image from it.
        PictureBox1.Image = canvas
    End Sub
End Class
