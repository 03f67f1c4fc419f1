Imports System.ComponentModel.Design
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Text

''' <summary>
''' Builds a worksheet of thirty problems and their answers on a 1300 x 1935 bitmap when the form
''' loads. The text for the sheet comes from Form45. The sheet is then shown scaled down in
''' PictureBox1, can be printed on one page, and can be copied to the clipboard. gyou2 does all the
''' drawing onto the sheet. It reads a custom markup where single marker characters stand for
''' exponents, roots, fractions and tall brackets.
''' </summary>
Public Class Form47
    ''' <summary>
    ''' Counts the bytes the string needs in Shift_JIS. The layout code compares this with the
    ''' character count to tell half-width characters (one byte) from full-width ones (two bytes).
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length.
    ''' iLength must not be negative, or Substring throws.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) _
     As String
        ' Example: sRight("abcde", 2) takes Substring(3) and gives "de". sRight("ab", 5) falls to
        ' the Else branch and returns "ab" unchanged.
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length.
    ''' iLength must not be negative, or Substring throws.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) _
     As String
        ' Example: sLeft("abcde", 2) gives "ab". An iLength of 0 gives the empty string, and
        ' sLeft("ab", 5) returns "ab".
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Preview bitmap, the same 610 x 908 as PictureBox1. It is what the box shows and what the
    ''' clipboard copy takes.
    ''' </summary>
    Public canvas As New Bitmap(610, 908)
    ''' <summary>
    ''' gc is created once, when the form instance is built, and keeps drawing into canvas.
    ''' Form47_Load uses it for its last step, painting the scaled sheet. Anything drawn through gc
    ''' later changes the same bitmap the PictureBox shows.
    ''' </summary>
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-size sheet that gyou2 draws into and that is printed. The preview is scaled down from
    ''' it.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935)
    ''' <summary>
    ''' g is the surface every gyou2 call and the column divider draw through. Field initialisers
    ''' run in declaration order, so img already exists when this line runs.
    ''' </summary>
    Dim g As Graphics = graphics.FromImage(img)
    Private img2 As New Bitmap(600, 600)
    Private g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 is the surface gyou23 draws on through g3. Anything placed past 300 px across or 600 px
    ''' down falls outside the bitmap and is not kept.
    ''' </summary>
    Private img3 As New Bitmap(300, 600)
    Private g3 As Graphics = Graphics.FromImage(img3)
    Private img4 As New Bitmap(600, 600)
    Private g4 As Graphics = Graphics.FromImage(img4)
    Private pic As New Bitmap(600, 600)
    Private pg As Graphics = Graphics.FromImage(pic)
    Dim fntcm As New System.Drawing.Font("Times New Roman", 23)
    Dim fnts As New System.Drawing.Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' fnt, fntt and fntcc make up the regular set that Load picks, and fntb, fnttb and fntccb make
    ''' up the bold set. The pixel advances hard-coded in gyou2 and gyou23 do not read these sizes.
    ''' Changing a size here makes glyphs overlap or leave gaps unless those advances are changed to
    ''' match.
    ''' </summary>
    Dim fnt As New System.Drawing.Font("ＭＳ 明朝", 20)
    Dim fntn As New System.Drawing.Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New System.Drawing.Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New System.Drawing.Font("Times New Roman", 26)
    Dim fntcc As New System.Drawing.Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New System.Drawing.Font("Times New Roman", 22, FontStyle.Italic Or FontStyle.Bold)
    Dim fntg As New System.Drawing.Font("ＭＳ 明朝", 16)
    Dim fntgi As New System.Drawing.Font("ＭＳ 明朝", 16, FontStyle.Italic)
    Dim fntge As New System.Drawing.Font("Times New Roman", 16, FontStyle.Italic)
    Dim fntb As New System.Drawing.Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnttb As New System.Drawing.Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnt1 As New System.Drawing.Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New System.Drawing.Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New System.Drawing.Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' pen1b is the pen used for every rule in the layout code: root bars, fraction bars, arcs and
    ''' the column divider.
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
    ''' Index 0 is never filled. Load copies entries 1 to 100 from Form45.
    ''' </summary>
    Public monkota(100), monkotas(100), mondai(121) As String
    ''' <summary>
    ''' Load compares this with 10. A value of 10 puts each answer on the same row as its problem.
    ''' Any other value, including the default 0, puts the answer on a second row 50 px lower.
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' fonttype1 to fonttype3 stay Nothing until Form47_Load assigns them. gyou2 and gyou23 pass
    ''' them straight to DrawString, which throws on a Nothing font, so neither method can run
    ''' before Load.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' A new PrintDocument is made on every click, and the PrintPage handler is attached to
        ' that instance only. Repeated clicks therefore never stack handlers, and each print job
        ' raises pd_PrintPage once.
        Dim pd As New PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage

        Dim pdialog As New PrintDialog()
        ' Linking the dialog to pd means the printer the user picks is stored in pd's printer
        ' settings, which Print then uses.
        pdialog.Document = pd

        Dim ppd As New PageSetupDialog()
        ' The page setup dialog works on pd's default page settings. The margins set on
        ' ppd.PageSettings below therefore become pd's margins, both as the dialog's starting
        ' values and for printing.
        ppd.Document = pd
        ' Margins are in hundredths of an inch, so 150 is 1.5 inches on each side.
        ppd.PageSettings.Margins.Top = 150
        ppd.PageSettings.Margins.Bottom = 150
        ppd.PageSettings.Margins.Right = 150
        ppd.PageSettings.Margins.Left = 150
        ' Printing runs only if both the print dialog and then the page setup dialog return OK.
        ' Cancelling either prints nothing.
        If pdialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If ppd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Print runs the whole job before returning and raises PrintPage for each page.
                ' Because the handler sets HasMorePages to False, that happens exactly once.
                pd.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints the full-size img, not the preview, stretched to fill the margin rectangle. The
    ''' printed image takes the rectangle's shape rather than its own aspect ratio. The sheet is
    ''' always a single page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, _
          ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' MarginBounds is the page size less the margins, in hundredths of an inch. Example: a
        ' Letter page (850 x 1100) with the 150 margins set in Button1_Click gives a 550 x 800
        ' rectangle. The 1300 x 1935 sheet is then scaled by about 0.423 across and 0.413 down.
        Dim rect As Rectangle = e.MarginBounds
        e.Graphics.DrawImage(img, rect)
        ' Setting False ends the job after this page. Leaving it True would raise PrintPage again
        ' and print the same image on every following page.
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' za is filled in Load for indices 1 to 100 from Form45, like the other arrays.
    ''' </summary>
    Public za(100) As String
    ''' <summary>
    ''' Draws the markup string st into g, the full-size sheet image, starting at (xx, yy + 12), one
    ''' character per pass. sus is the x offset in pixels within the current row. susu is the row's
    ''' width in half-width units, where a full-width character counts as 2. Rows are 40 px apart.
    ''' Markers: ^ Ò Ó ~ ¡ draw small digits, Í Ì Ú Ù draw tall brackets, Æ draws a plus-minus sign,
    ''' &amp;..&amp; puts a root over text, @..@ and ¢..¢ draw text runs, ¶ draws a tall root,
    ''' #num/den# draws a fraction, and Þ / Ý switch the lowered-denominator flag t on and off.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' sus and susu track the position in the current row. ss is the 40 px row pitch. h, hh,
        ' rt, har, har2, s1u2 and sin2 are recomputed for each fraction. ss1 holds the index
        ' returned by each IndexOf search.
        Dim susu, susu1, sus, ss, h, hh, rt, ss1, har, har2, s1u2, sin2 As Integer
        ' moji1 holds the text between a pair of run markers, and moji2 is the run of spaces
        ' appended to st to keep its length. s1 and s2 hold a fraction's numerator and
        ' denominator.
        Dim moji1, moji2, s1, s2 As String
        ' Scratch image for stretched glyphs. It is filled white before each use, so its stretched
        ' copy is opaque and hides anything already drawn under that block. Only text drawn
        ' afterwards shows on top of it.
        Dim imgroot As New Bitmap(50, 100)
        ' imgroot and grroot belong to this call only and are disposed after the loop. Each tall
        ' glyph reuses them after a white refill.
        Dim grroot As Graphics = Graphics.FromImage(imgroot)
        ' t starts False on every call, so a lowered denominator set in one call never carries
        ' into the next gyou2 call.
        Dim t As Boolean = False
        ' r1t starts False because it is a local Boolean. Only a ¶ marker sets it, and only the
        ' end of a fraction clears it.
        Dim r1t As Boolean
        Dim rti, r1i, x1i, s2u2 As Integer
        rti = 0
        ' Each row break moves yy down by ss. Example: with 40 px rows, a text that wraps twice
        ' has rows at yy, yy + 40 and yy + 80.
        ss = 40
        ' The 12 px shift lets the numerators and raised exponents, which are drawn at yy - 12,
        ' sit at the y the caller gave. Example: gyou2(0, 0, ...) puts plain text at y = 12 and
        ' numerators at y = 0.
        yy = 12 + yy
        sus = 0
        susu = 0
        ' The upper bound is read once, from the length st has on entry. Every pass removes the
        ' front character at the bottom of the loop. Any branch that consumes more characters must
        ' pad st with spaces, or that final Remove would run past the end of the string and throw.
        For i As Integer = 1 To st.Length
            ' Þ and Ý draw nothing and do not advance the pen. They only set t, which makes later
            ' denominator characters sit 4 px lower (yy - 8 instead of yy - 12). t stays as set
            ' until the next Þ or Ý, across fractions in the same call.
            If Microsoft.VisualBasic.Left(st, 1) = "Þ" Then
                ' A marker pass leaves sus and susu unchanged, so Þ and Ý never trigger a row
                ' break of their own. They still use up one loop pass, because the Remove at the
                ' bottom still runs.
                t = True
            Else
                If Microsoft.VisualBasic.Left(st, 1) = "Ý" Then
                    t = False
                Else
                    'ベクトル
                    If (Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, i) < "{") Then
                        ' This branch draws the character in the italic fonttype3, 4 px above the
                        ' baseline. m and w advance 22 px, other characters 15 px, and each counts
                        ' one unit.
                        g.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype3, Brushes.Black, xx + sus, yy - 6 + 2)
                        ' m and w get a wider advance than the other letters because their italic
                        ' glyphs are wider. Every other letter in the range advances 15 px.
                        If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                            sus = sus + 22
                        Else
                            sus = sus + 15
                        End If
                        susu = susu + 1
                    Else
                        '上付きプラス三分の一のマーク
                        If Microsoft.VisualBasic.Left(st, 1) = "~" Then
                            ' Small digit drawn in fonttype2 at baseline height; it takes 12 px
                            ' and one unit.
                            g.DrawString("3", fonttype2, Brushes.Black, xx + sus + 3, yy)
                            ' The digit goes 3 px in from the pen, and the 12 px advance covers
                            ' that offset plus the small digit. Example: a pen at sus = 100 draws
                            ' the "3" at xx + 103 and moves on to 112.
                            sus = sus + 12
                            susu = susu + 1
                        Else
                            If Microsoft.VisualBasic.Left(st, 1) = "¡" Then
                                '上付きのプラス4分の一
                                g.DrawString("4", fonttype2, Brushes.Black, xx + sus + 3, yy)
                                sus = sus + 12
                                susu = susu + 1
                            Else
                                '大括弧
                                If (Microsoft.VisualBasic.Left(st, 1) = "Í") Then
                                    ' The bracket is drawn into the 50 x 100 scratch image and
                                    ' stretched to 50 x 200. This doubles its height so it spans a
                                    ' fraction's numerator and denominator. Its top is at yy - 12,
                                    ' level with the numerator.
                                    grroot.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    ' Drawing at x = -7 inside the scratch image moves the glyph 7
                                    ' px left in it. The stretched copy is placed at xx + sus + 5,
                                    ' so the bracket's ink lands about 2 px left of that point.
                                    grroot.DrawString("(", fonttype1, Brushes.Black, -7, 0)

                                    ' The source is 50 x 100 and the destination is 50 x 200. That
                                    ' is a 2x vertical stretch with no horizontal change. The
                                    ' white block reaches 200 px down from yy - 12, covering the
                                    ' next rows too. Text drawn there later, by later rows or
                                    ' later calls, is painted over it and still shows.
                                    g.DrawImage(imgroot, xx + sus + 5, yy - 12, 50, 200)
                                    ' The advance is 11 px although the white block is 50 px wide.
                                    ' The next characters are drawn onto that white area, which is
                                    ' why they still show.
                                    sus = sus + 11
                                    susu = susu + 1
                                Else
                                    If (Microsoft.VisualBasic.Left(st, 1) = "Ì") Then
                                        grroot.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        ' Closing glyphs are drawn at -4 rather than -7 in the
                                        ' scratch image, and placed at xx + sus + 3 rather than +
                                        ' 5. This keeps their ink closer to the preceding text.
                                        grroot.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                        g.DrawImage(imgroot, xx + sus + 3, yy - 12, 50, 200)
                                        ' Closing brackets advance 12 px (14 - 5 + 3), one more
                                        ' than opening ones.
                                        sus = sus + 14 - 5 + 3
                                        susu = susu + 1
                                    Else
                                        If (Microsoft.VisualBasic.Left(st, 1) = "Ú") Then
                                            grroot.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                            grroot.DrawString("{", fonttype1, Brushes.Black, -7, 0)

                                            ' The brace uses the same placement and advance as the
                                            ' opening bracket Í. Only the glyph differs.
                                            g.DrawImage(imgroot, xx + sus + 5, yy - 12, 50, 200)
                                            sus = sus + 11
                                            susu = susu + 1
                                        Else
                                            If (Microsoft.VisualBasic.Left(st, 1) = "Ù") Then
                                                grroot.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                grroot.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                                ' The closing brace uses the same offsets and 12 px
                                                ' advance as Ì.
                                                g.DrawImage(imgroot, xx + sus + 3, yy - 12, 50, 200)
                                                sus = sus + 14 - 5 + 3
                                                susu = susu + 1
                                            Else
                                                If (Microsoft.VisualBasic.Left(st, 1) = "&") Then
                                                    'ルート
                                                    st = st.Remove(0, 1) & "   "
                                                    ' If there is no closing &, IndexOf returns -1 and
                                                    ' Left throws.
                                                    ss1 = st.IndexOf("&")
                                                    ' ss1 counts from the start of the text that follows
                                                    ' the opening marker. Example: for "&12&x", after
                                                    ' the first Remove st is "12&x   ", ss1 = 2, and
                                                    ' moji1 = "12".
                                                    moji1 = Microsoft.VisualBasic.Left(st, ss1)
                                                    moji2 = ""
                                                    ' The pad is two spaces longer than moji1. Together
                                                    ' with the three spaces added above, st ends up with
                                                    ' more characters than the run used. Example:
                                                    ' "&12&x" has 5 characters. After this pass st is
                                                    ' "&x" followed by 7 spaces, which the 4 remaining
                                                    ' loop passes can never run past.
                                                    For mj As Integer = 1 To moji1.Length + 2
                                                        moji2 = moji2 & " "
                                                    Next
                                                    ' After this line st begins at the closing marker.
                                                    ' The Remove at the bottom of the loop takes that
                                                    ' marker away, so the next pass starts on the text
                                                    ' after the run. The padding spaces sit at the end
                                                    ' of st. They are drawn as trailing blanks after all
                                                    ' the real text and add width and units, which can
                                                    ' start a new row with nothing visible on it.
                                                    st = st.Remove(0, ss1) & moji2

                                                    ' The root sign is drawn 19 px before the text it
                                                    ' covers.
                                                    g.DrawString("√", fonttype1, Brushes.Black, xx + sus + 3, yy)
                                                    ' moji1 is drawn as a single string, so its real
                                                    ' width comes from the font. The 16 px per character
                                                    ' in the advance is an estimate. A run of wide
                                                    ' glyphs can therefore spill past the overline or
                                                    ' into the next character.
                                                    g.DrawString(moji1, fonttype1, Brushes.Black, xx + sus + 3 + 19, yy)
                                                    ' Example: moji1 = "12" advances 2 * 16 + 24 = 56 px
                                                    ' and 3 units. The overline covers the last 32 px,
                                                    ' which is over the text rather than the root sign.
                                                    sus = sus + moji1.Length * 16 + 24
                                                    ' The extra unit stands for the root sign. Example:
                                                    ' moji1 = "5" adds 2 units and 40 px.
                                                    susu = susu + moji1.Length + 1
                                                    g.DrawLine(pen1b, xx + sus - moji1.Length * 16, yy + 1, xx + sus, yy + 1)
                                                Else
                                                    ' @text@ draws the run as a single string at 16 px
                                                    ' per character, with no root sign. The padding
                                                    ' follows the same rule as for &.
                                                    If (Microsoft.VisualBasic.Left(st, 1) = "@") Then
                                                        st = st.Remove(0, 1) & "   "
                                                        ss1 = st.IndexOf("@")
                                                        ' The same IndexOf lookup as for &. A run with no
                                                        ' closing @ makes ss1 = -1, and Left then throws.
                                                        moji1 = Microsoft.VisualBasic.Left(st, ss1)
                                                        moji2 = ""
                                                        For mj As Integer = 1 To moji1.Length + 2
                                                            moji2 = moji2 & " "
                                                        Next
                                                        ' After this line st begins at the closing @, which
                                                        ' the loop's Remove drops.
                                                        st = st.Remove(0, ss1) & moji2

                                                        ' Drawn 3 px in from the pen, like the root run. The
                                                        ' advance is still 16 px per character of moji1,
                                                        ' whatever the font's real widths are.
                                                        g.DrawString(moji1, fonttype1, Brushes.Black, xx + sus + 3, yy)
                                                        sus = sus + moji1.Length * 16
                                                        susu = susu + moji1.Length

                                                    Else
                                                        ' ¢text¢ is the same kind of run plus a 24 x 10 arc.
                                                        ' The arc sweeps from 185 to 355 degrees, the upper
                                                        ' half of the ellipse, with its top at yy - 2.
                                                        If (Microsoft.VisualBasic.Left(st, 1) = "¢") Then
                                                            st = st.Remove(0, 1) & "   "
                                                            ss1 = st.IndexOf("¢")
                                                            ' Example: "¢AB¢" gives moji1 = "AB", an advance of
                                                            ' 32 px and 2 units.
                                                            moji1 = Microsoft.VisualBasic.Left(st, ss1)
                                                            moji2 = ""
                                                            For mj As Integer = 1 To moji1.Length + 2
                                                                moji2 = moji2 & " "
                                                            Next
                                                            st = st.Remove(0, ss1) & moji2

                                                            g.DrawString(moji1, fonttype1, Brushes.Black, xx + sus + 3, yy)
                                                            sus = sus + moji1.Length * 16
                                                            susu = susu + moji1.Length
                                                            ' With L = moji1.Length, the arc's box runs from xx
                                                            ' + sus - 8L - 8 for 24 px, so its centre is xx +
                                                            ' sus - 8L + 4. The run was drawn from the old pen
                                                            ' plus 3, so its middle is at xx + sus - 8L + 3. The
                                                            ' arc sits 1 px right of the run's centre, whatever
                                                            ' L is.
                                                            g.DrawArc(pen1b, xx + sus - moji1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                        Else
                                                            ' Plus-minus sign: a + with a - drawn 10 px lower,
                                                            ' 17 px wide in all.
                                                            If (Microsoft.VisualBasic.Left(st, 1) = "Æ") Then

                                                                ' The + is raised 2 px and the - is dropped 8 px
                                                                ' from the text line. The gap between them is 10 px,
                                                                ' and both share the x offset xx + sus + 3.
                                                                g.DrawString("+", fonttype1, Brushes.Black, xx + sus + 3, yy - 2)

                                                                g.DrawString("-", fonttype1, Brushes.Black, xx + sus + 3, yy + 8)
                                                                ' 17 px covers the 3 px offset plus the width of the
                                                                ' stacked signs. It counts as one unit for the
                                                                ' row-break check.
                                                                sus = sus + 17
                                                                susu = susu + 1


                                                            Else

                                                                'べき数、真ん中揃え
                                                                If (Microsoft.VisualBasic.Left(st, 1) = "^") Then

                                                                    ' Exponent 2 at baseline height. Ò and Ó below draw
                                                                    ' 2 and 3 raised 12 px, level with a fraction's
                                                                    ' numerator.
                                                                    g.DrawString("2", fonttype2, Brushes.Black, xx + sus + 3, yy)
                                                                    ' The same 3 px offset and 12 px advance as ~ and ¡,
                                                                    ' so all small baseline digits share one width.
                                                                    sus = sus + 12
                                                                    susu = susu + 1


                                                                Else
                                                                    'べき数、 上揃え
                                                                    If (Microsoft.VisualBasic.Left(st, 1) = "Ò") Then
                                                                        ' Ò and Ó differ from ^ only in the y offset of 12
                                                                        ' px and in the digit drawn.
                                                                        g.DrawString("2", fonttype2, Brushes.Black, xx + sus + 3, yy - 12)
                                                                        sus = sus + 12
                                                                        susu = susu + 1


                                                                    Else
                                                                        'べき数、 上揃え
                                                                        If (Microsoft.VisualBasic.Left(st, 1) = "Ó") Then
                                                                            g.DrawString("3", fonttype2, Brushes.Black, xx + sus + 3, yy - 12)
                                                                            sus = sus + 12
                                                                            susu = susu + 1


                                                                        Else
                                                                            ' Tall root ¶. The root sign is stretched from 50 x
                                                                            ' 100 to 50 x 180 so it reaches down past a
                                                                            ' fraction. r1t and rti record where its top bar
                                                                            ' should start. The bar itself is drawn only when
                                                                            ' the next #..# fraction in this call finishes.
                                                                            If (Microsoft.VisualBasic.Left(st, 1) = "¶") Then
                                                                                grroot.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                                                                ' The sign is drawn at -7 inside the scratch image
                                                                                ' and placed at xx + sus + 5, the same pair of
                                                                                ' offsets as the tall opening bracket.
                                                                                grroot.DrawString("√", fonttype1, Brushes.Black, -7, 0)

                                                                                ' The 180 px height is a 1.8x vertical stretch. That
                                                                                ' is shorter than the 2x of the tall brackets.
                                                                                g.DrawImage(imgroot, xx + sus + 5, yy - 12, 50, 180)
                                                                                ' The white patch runs from xx + sus + 17 to + 25
                                                                                ' across and from yy - 12 to yy down. It covers the
                                                                                ' top part of the stretched sign just right of where
                                                                                ' the bar will start. Example: with sus = 100 before
                                                                                ' the ¶, the patch covers 117 to 125 and the bar
                                                                                ' starts at 116.
                                                                                g.FillRectangle(Brushes.White, xx + sus + 17, yy - 12, 8, 12)
                                                                                ' Only 13 px is advanced, so the fraction that
                                                                                ' follows starts inside the sign's 50 px scratch
                                                                                ' area and is drawn over its white part.
                                                                                sus = sus + 13
                                                                                susu = susu + 1
                                                                                r1t = True
                                                                                ' rti stores the absolute x, old sus + 16 counting
                                                                                ' the 13 px advance. The bar ends at xx + sus once
                                                                                ' the fraction has advanced. Example: a ¶ at sus =
                                                                                ' 100 followed by a fraction of advance 45 (2 px gap
                                                                                ' plus 43) draws the bar from xx + 116 to xx + 158.
                                                                                rti = xx + sus + 3
                                                                            Else
                                                                                '分数
                                                                                If Microsoft.VisualBasic.Left(st, 1) = "#" Then

                                                                                    ' Fraction #num/den#. s1 is the text before the /,
                                                                                    ' and s2 is the text up to the closing #. That #
                                                                                    ' stays at the front of st for the loop's Remove.
                                                                                    ' Both markers must be present: a missing / or #
                                                                                    ' makes IndexOf return -1, and Left then throws. The
                                                                                    ' appended spaces keep st long enough for the fixed
                                                                                    ' loop count.
                                                                                    st = st.Remove(0, 1) & "  "
                                                                                    ' Example: "#1/12#" turns into "1/12#  " after the
                                                                                    ' first Remove. ss1 = 1, so s1 = "1".
                                                                                    ss1 = st.IndexOf("/")
                                                                                    s1 = Microsoft.VisualBasic.Left(st, ss1)
                                                                                    ' Removing ss1 + 1 characters drops the numerator
                                                                                    ' and the / together. The appended pad holds a
                                                                                    ' full-width space besides the half-width ones. When
                                                                                    ' the pad is drawn at the end of the text, that
                                                                                    ' character counts 28 px and 2 units and can start a
                                                                                    ' new row.
                                                                                    st = st.Remove(0, ss1 + 1) & "                   　  "
                                                                                    ss1 = st.IndexOf("#")
                                                                                    ' Example continued: st is now "12#" followed by the
                                                                                    ' pad, so ss1 = 2 and s2 = "12".
                                                                                    s2 = Microsoft.VisualBasic.Left(st, ss1)
                                                                                    ' After this line st starts with the closing #. The
                                                                                    ' loop's Remove takes it off, so the next pass sees
                                                                                    ' the text after the fraction.
                                                                                    st = st.Remove(0, ss1) & "                    　 "
                                                                                    ' Every fraction and its whole-number shortcuts
                                                                                    ' begin 2 px past the pen. That gap is counted in
                                                                                    ' sus but not in susu.
                                                                                    sus = sus + 2
                                                                                    ' A numerator of exactly 0 prints only 0, and a
                                                                                    ' denominator of exactly 1 prints only the
                                                                                    ' numerator. So 0/5 and 7/1 appear as whole numbers.
                                                                                    If s1 = "0" Then
                                                                                        ' Example: "#0/5#" draws "0" and advances 2 + 15 =
                                                                                        ' 17 px and 1 unit. The denominator is not drawn at
                                                                                        ' all.
                                                                                        g.DrawString("0", fonttype1, Brushes.Black, xx + sus, yy)
                                                                                        sus = sus + 15
                                                                                        susu = susu + 1
                                                                                    Else
                                                                                        If s2 = "1" Then
                                                                                            ' Example: "#7/1#" draws "7" on the text line, 17 px
                                                                                            ' and 1 unit in all. A multi-digit numerator such as
                                                                                            ' "12" advances 15 px per character, not the 14 px
                                                                                            ' of plain text.
                                                                                            g.DrawString(s1, fonttype1, Brushes.Black, xx + sus, yy)
                                                                                            sus = sus + s1.Length * 15
                                                                                            susu = susu + s1.ToString.Length
                                                                                        Else
                                                                                            ' Denominator is longer: the bar width follows s2,
                                                                                            ' and the numerator is shifted right by h = 7 px per
                                                                                            ' extra denominator character to centre it. For
                                                                                            ' example, 1/12 gives h = 7. Numerator glyphs sit 12
                                                                                            ' px above the baseline, denominator glyphs 11 px
                                                                                            ' below it (23 + yy - 12), and the bar lies between
                                                                                            ' them at 25 + yy - 12.
                                                                                            If s1.ToString.Length < s2.ToString.Length Then
                                                                                                h = (s2.ToString.Length - s1.ToString.Length) * 7
                                                                                                ' hh is the absolute x of the next numerator glyph.
                                                                                                ' It starts 5 px past the pen and grows by each
                                                                                                ' glyph's own step (17 after √, 10 after ^, 14
                                                                                                ' otherwise). h is added when drawing but not stored
                                                                                                ' in hh.
                                                                                                hh = xx + sus + 5
                                                                                                ' These are reset for each fraction because a
                                                                                                ' fraction without a root leaves them at 0. They
                                                                                                ' then add nothing to the bar widths or the
                                                                                                ' denominator shift.
                                                                                                rt = 0
                                                                                                r1i = 0
                                                                                                har2 = 0
                                                                                                s1u2 = 0
                                                                                                har = 0
                                                                                                ' The numerator is walked one character at a time.
                                                                                                ' In this branch every glyph is shifted right by h
                                                                                                ' to centre it over the longer denominator.
                                                                                                For j As Integer = 0 To s1.Length - 1

                                                                                                    If s1.Substring(j, 1) = "√" Then

                                                                                                        g.DrawString("√", fonttype1, Brushes.Black, hh + h, yy - 12)
                                                                                                        ' r1i records 5 px past the advanced pen. In this
                                                                                                        ' branch the numerator's root bar is drawn later
                                                                                                        ' from x1i, the pen just after the sign.
                                                                                                        r1i = hh + 15 + 5
                                                                                                        hh = hh + 15 + 2
                                                                                                        rt = 6
                                                                                                        s1u2 = 2
                                                                                                        x1i = hh
                                                                                                        ' s2u2 counts from the first √ in s1 to the end, the
                                                                                                        ' sign included. Example: "2√3" gives IndexOf = 1
                                                                                                        ' and s2u2 = 3 - 1 = 2.
                                                                                                        s2u2 = s1.Length - s1.IndexOf("√")
                                                                                                    Else
                                                                                                        If s1.Substring(j, 1) = "Æ" Then
                                                                                                            ' In a numerator the stacked signs sit 12 px higher
                                                                                                            ' than on the text line (yy - 14 and yy - 4 instead
                                                                                                            ' of yy - 2 and yy + 8). They take 14 px, not 17.
                                                                                                            g.DrawString("+", fonttype1, Brushes.Black, hh + h, yy - 14)
                                                                                                            g.DrawString("-", fonttype1, Brushes.Black, hh + h, yy - 4)
                                                                                                            hh = hh + 14
                                                                                                        Else

                                                                                                            'べき数、真ん中揃え
                                                                                                            If (s1.Substring(j, 1) = "^") Then

                                                                                                                ' An exponent inside a numerator is drawn at
                                                                                                                ' numerator height, 4 px right of the pen. It
                                                                                                                ' advances hh by 10, narrower than the 14 px of
                                                                                                                ' other numerator glyphs.
                                                                                                                g.DrawString("2", fonttype2, Brushes.Black, hh + h + 4, yy - 12)
                                                                                                                hh = hh + 10


                                                                                                            Else
                                                                                                                If (s1.Substring(j, 1) >= "a" And s1.Substring(j, 1) <= "z") Then
                                                                                                                    ' Letters use the italic fonttype3 and sit 3 px
                                                                                                                    ' above the other numerator glyphs (yy - 15 instead
                                                                                                                    ' of yy - 12). That matches the lift letters get on
                                                                                                                    ' the text line.
                                                                                                                    g.DrawString(s1.Substring(j, 1), fonttype3, Brushes.Black, hh + h, yy - 12 - 5 + 2)
                                                                                                                Else
                                                                                                                    g.DrawString(s1.Substring(j, 1), fonttype1, Brushes.Black, hh + h, yy - 12)
                                                                                                                End If
                                                                                                                ' All glyphs that are not √, Æ or ^ advance 14 px
                                                                                                                ' inside a numerator. The bar widths below assume
                                                                                                                ' that same 14 px per character.
                                                                                                                hh = hh + 14
                                                                                                            End If
                                                                                                        End If
                                                                                                        ' After a root, each + or - moves har to 5 px into
                                                                                                        ' that sign's cell, so the last such sign decides
                                                                                                        ' where the root bar stops.
                                                                                                        If rt = 6 Then
                                                                                                            If s1.Substring(j, 1) = "+" Or s1.Substring(j, 1) = "-" Then
                                                                                                                har = hh + 5 - 14
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If

                                                                                                Next
                                                                                                ' This bar uses x1i and s2u2 only, so it does not
                                                                                                ' stop at a following + or -. That differs from the
                                                                                                ' other branch, which uses har.
                                                                                                If s1.IndexOf("√") >= 0 Then
                                                                                                    ' The top bar starts just after the root sign and
                                                                                                    ' spans 15 px for each of the s2u2 characters from
                                                                                                    ' the root to the end, less 7. For example, 2√3
                                                                                                    ' gives s2u2 = 2 and a 23 px bar.
                                                                                                    g.DrawLine(pen1b, x1i + h, yy - 11, x1i + h + 15 * s2u2 - 7, yy - 11)
                                                                                                End If


                                                                                                ' Here the denominator is the longer part, so its
                                                                                                ' glyphs start right at xx + sus + 5 with no shift.
                                                                                                ' They step 15 px each, counted from the character's
                                                                                                ' index j rather than from a running pen.
                                                                                                For j As Integer = 0 To s2.Length - 1

                                                                                                    If (s2.Substring(j, 1) >= "a" And s2.Substring(j, 1) <= "z") Then
                                                                                                        ' Letters are placed at yy + 8 and other glyphs at
                                                                                                        ' yy + 11 (23 - 12). That is the same 3 px lift as
                                                                                                        ' in the numerator.
                                                                                                        g.DrawString(s2.Substring(j, 1), fonttype3, Brushes.Black, xx + sus + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        If s2.Substring(j, 1) = "^" Then 'べき数、真ん中揃え

                                                                                                            ' An exponent in the denominator is drawn at yy +
                                                                                                            ' 13, 2 px lower than the other denominator glyphs.
                                                                                                            ' Its cell keeps the fixed 15 px step.
                                                                                                            g.DrawString("2", fonttype2, Brushes.Black, xx + sus + 5 + 15 * j, 23 + yy - 12 + 2)
                                                                                                        Else
                                                                                                            ' ß and á put a root sign in the denominator, with a
                                                                                                            ' 10 px or 25 px top bar respectively. They also set
                                                                                                            ' t, so the following denominator characters drop 4
                                                                                                            ' px to sit under that bar. t stays set for later
                                                                                                            ' fractions in this call.
                                                                                                            If s2.Substring(j, 1) = "ß" Then
                                                                                                                ' The sign is drawn at yy + 15, the lowered height
                                                                                                                ' that t gives the characters after it.
                                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xx + sus + 5 + 15 * j, 23 + yy - 8)
                                                                                                                t = True
                                                                                                                ' The bar starts at xx + sus + 30 + 15j. That is 25
                                                                                                                ' px right of the sign's own x (xx + sus + 5 + 15j),
                                                                                                                ' at yy + 16 just above the lowered glyphs, and it
                                                                                                                ' is 10 px long. á below is the same but draws a 25
                                                                                                                ' px bar.
                                                                                                                g.DrawLine(pen1b, xx + sus + 15 + 15 * (j + 1), 25 + yy - 9, xx + sus + 15 + 15 * (j + 1) + 10, 25 + yy - 9)
                                                                                                            Else
                                                                                                                If s2.Substring(j, 1) = "á" Then
                                                                                                                    g.DrawString("√", fonttype1, Brushes.Black, xx + sus + 5 + 15 * j, 23 + yy - 8)
                                                                                                                    t = True
                                                                                                                    g.DrawLine(pen1b, xx + sus + 15 + 15 * (j + 1), 25 + yy - 9, xx + sus + 15 + 15 * (j + 1) + 25, 25 + yy - 9)
                                                                                                                Else
                                                                                                                    If t = False Then
                                                                                                                        ' With t False, denominator glyphs sit at yy + 11.
                                                                                                                        ' With t True they sit at yy + 15, 4 px lower.
                                                                                                                        g.DrawString(s2.Substring(j, 1), fonttype1, Brushes.Black, xx + sus + 5 + 15 * j, 23 + yy - 12)
                                                                                                                        g.DrawString(s2.Substring(j, 1), fonttype1, Brushes.Black, xx + sus + 5 + 15 * j, 23 + yy - 12)
                                                                                                                    Else
                                                                                                                        g.DrawString(s2.Substring(j, 1), fonttype1, Brushes.Black, xx + sus + 5 + 15 * j, 23 + yy - 8)
                                                                                                                    End If

                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                Next
                                                                                                ' Example: a 2-character denominator gives sin2 =
                                                                                                ' 31. The bar runs 39 px from xx + sus + 5, and the
                                                                                                ' pen advances 43 px.
                                                                                                sin2 = s2.ToString.Length * 13 + 5
                                                                                                g.DrawLine(pen1b, xx + sus + 5, 25 + yy - 12, xx + sus + sin2 + 13, 25 + yy - 12)
                                                                                                ' The advance is sin2 + 12, which depends only on
                                                                                                ' the denominator length. Example: "#1/123#" gives
                                                                                                ' sin2 = 44, a 52 px bar and a 56 px advance, plus
                                                                                                ' the earlier 2 px gap.
                                                                                                sus = sus + sin2 + 7 + 5
                                                                                                ' The unit count is the denominator length plus one.
                                                                                                ' Example: a 2-character denominator adds 3 units.
                                                                                                susu = susu + s2.ToString.Length + 1
                                                                                            Else
                                                                                                ' Numerator is as long as or longer than the
                                                                                                ' denominator: the bar width follows s1. The
                                                                                                ' denominator is shifted right by h, plus s1u2,
                                                                                                ' which is 2 when the numerator holds a root.
                                                                                                h = (s1.ToString.Length - s2.ToString.Length) * 7
                                                                                                ' Unlike the other branch, the numerator here is
                                                                                                ' drawn from hh without adding h, since it is the
                                                                                                ' longer part and sets the bar width.
                                                                                                hh = xx + sus + 5
                                                                                                rt = 0
                                                                                                r1i = 0
                                                                                                har2 = 0
                                                                                                s1u2 = 0
                                                                                                har = 0
                                                                                                For j As Integer = 0 To s1.Length - 1

                                                                                                    If s1.Substring(j, 1) = "√" Then

                                                                                                        ' The sign goes at the current pen. The bar that
                                                                                                        ' follows begins at r1i, 5 px past the pen once it
                                                                                                        ' has advanced by 17.
                                                                                                        g.DrawString("√", fonttype1, Brushes.Black, hh, yy - 12)
                                                                                                        r1i = hh + 15 + 5
                                                                                                        hh = hh + 15 + 2
                                                                                                        ' rt = 6 widens the bar and the advance when the
                                                                                                        ' numerator holds a root. s1u2 = 2 nudges the
                                                                                                        ' denominator right.
                                                                                                        rt = 6
                                                                                                        s1u2 = 2


                                                                                                    Else
                                                                                                        If s1.Substring(j, 1) = "Æ" Then
                                                                                                            g.DrawString("+", fonttype1, Brushes.Black, hh, yy - 14)
                                                                                                            g.DrawString("-", fonttype1, Brushes.Black, hh, yy - 4)
                                                                                                            hh = hh + 14
                                                                                                        Else

                                                                                                            'べき数、真ん中揃え
                                                                                                            If (s1.Substring(j, 1) = "^") Then

                                                                                                                ' The same exponent rule as in the other branch,
                                                                                                                ' without the h shift.
                                                                                                                g.DrawString("2", fonttype2, Brushes.Black, hh + 4, yy - 12)
                                                                                                                hh = hh + 10


                                                                                                            Else
                                                                                                                If (s1.Substring(j, 1) >= "a" And s1.Substring(j, 1) <= "z") Then
                                                                                                                    g.DrawString(s1.Substring(j, 1), fonttype3, Brushes.Black, hh, yy - 12 - 5 + 2)
                                                                                                                Else
                                                                                                                    g.DrawString(s1.Substring(j, 1), fonttype1, Brushes.Black, hh, yy - 12)
                                                                                                                End If
                                                                                                                hh = hh + 14
                                                                                                            End If
                                                                                                        End If
                                                                                                        ' har is recomputed for every + or - after the root,
                                                                                                        ' so it ends at the last such sign. A - or + before
                                                                                                        ' the √ leaves har at 0 because rt is still 0 then.
                                                                                                        If rt = 6 Then
                                                                                                            If s1.Substring(j, 1) = "+" Or s1.Substring(j, 1) = "-" Then
                                                                                                                har = hh + 5 - 14
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If

                                                                                                Next
                                                                                                If rt = 6 Then
                                                                                                    ' har2 is 5 px past the final numerator pen and is
                                                                                                    ' the default end of the root bar.
                                                                                                    har2 = hh + 5

                                                                                                    ' The root's top bar ends just inside the last + or
                                                                                                    ' - that follows the root sign. If there is no such
                                                                                                    ' sign, it ends 5 px past the numerator. For
                                                                                                    ' example, √3+1 puts the bar over the 3 only.
                                                                                                    If har2 > har And har > 0 Then
                                                                                                        ' Example: "√3+1" puts the sign at hh0, r1i = hh0 +
                                                                                                        ' 20, 3 at hh0 + 17, + at hh0 + 31 and 1 at hh0 +
                                                                                                        ' 45. har = hh0 + 36 and har2 = hh0 + 64, so the bar
                                                                                                        ' runs from hh0 + 20 to hh0 + 36.
                                                                                                        g.DrawLine(pen1b, r1i, yy - 11, har, yy - 11)
                                                                                                    Else
                                                                                                        g.DrawLine(pen1b, r1i, yy - 11, har2, yy - 11)
                                                                                                    End If

                                                                                                End If

                                                                                                ' Denominator glyphs are shifted by h and by s1u2.
                                                                                                ' Each still takes a fixed 15 px cell.
                                                                                                For j As Integer = 0 To s2.Length - 1

                                                                                                    If (s2.Substring(j, 1) >= "a" And s2.Substring(j, 1) <= "z") Then
                                                                                                        ' Letters in this denominator keep the 3 px lift, at
                                                                                                        ' yy + 8.
                                                                                                        g.DrawString(s2.Substring(j, 1), fonttype3, Brushes.Black, xx + sus + 5 + h + s1u2 + 15 * j, 23 + yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        If s2.Substring(j, 1) = "^" Then 'べき数、真ん中揃え

                                                                                                            g.DrawString("2", fonttype2, Brushes.Black, xx + sus + 5 + h + s1u2 + 15 * j, 23 + yy - 12 + 2)
                                                                                                        Else
                                                                                                            If s2.Substring(j, 1) = "ß" Then
                                                                                                                g.DrawString("√", fonttype1, Brushes.Black, xx + sus + 5 + h + s1u2 + 15 * j, 23 + yy - 8)
                                                                                                                t = True
                                                                                                                ' Same rule as in the other branch: the bar starts
                                                                                                                ' 25 px right of the sign's x and is 10 px long, or
                                                                                                                ' 25 px long for á.
                                                                                                                g.DrawLine(pen1b, xx + sus + 15 + h + s1u2 + 15 * (j + 1), 25 + yy - 9, xx + sus + 15 + h + s1u2 + 15 * (j + 1) + 10, 25 + yy - 9)
                                                                                                            Else
                                                                                                                If s2.Substring(j, 1) = "á" Then
                                                                                                                    g.DrawString("√", fonttype1, Brushes.Black, xx + sus + 5 + h + s1u2 + 15 * j, 23 + yy - 8)
                                                                                                                    t = True
                                                                                                                    g.DrawLine(pen1b, xx + sus + 15 + h + s1u2 + 15 * (j + 1), 25 + yy - 9, xx + sus + 15 + h + s1u2 + 15 * (j + 1) + 25, 25 + yy - 9)
                                                                                                                Else
                                                                                                                    If t = False Then
                                                                                                                        g.DrawString(s2.Substring(j, 1), fonttype1, Brushes.Black, xx + sus + 5 + h + s1u2 + 15 * j, 23 + yy - 12)
                                                                                                                    Else
                                                                                                                        ' t can already be True from an earlier ß, á or Þ in
                                                                                                                        ' this call. In that case the first denominator
                                                                                                                        ' glyphs are lowered too, not only those after a
                                                                                                                        ' root.
                                                                                                                        g.DrawString(s2.Substring(j, 1), fonttype1, Brushes.Black, xx + sus + 5 + h + s1u2 + 15 * j, 23 + yy - 8)
                                                                                                                    End If

                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                Next

                                                                                                ' Example: s1 = √3 (2 characters) gives sin2 = 33
                                                                                                ' and rt = 6. The bar runs from xx + sus + 5 to xx +
                                                                                                ' sus + 46, and the pen advances 46 px. The unit
                                                                                                ' count grows by the numerator length plus one.
                                                                                                sin2 = s1.ToString.Length * 14 + 5
                                                                                                ' The bar follows the numerator at 14 px per
                                                                                                ' character, plus 12 (5 in and 7 past), plus rt when
                                                                                                ' there is a root. Example: "#12/5#" gives sin2 = 33
                                                                                                ' and a bar from xx + sus + 5 to xx + sus + 40.
                                                                                                g.DrawLine(pen1b, xx + sus + 5, 25 + yy - 12, xx + sus + sin2 + 7 + rt, 25 + yy - 12)
                                                                                                ' The advance works out to sin2 + 7 + rt, which is 2
                                                                                                ' px less than the bar's right end. Example:
                                                                                                ' "#12/5#" advances 40 px, plus the 2 px gap taken
                                                                                                ' at the start.
                                                                                                sus = sus + sin2 + 7 + 5 + rt - 5
                                                                                                susu = susu + s1.ToString.Length + 1

                                                                                            End If

                                                                                        End If

                                                                                    End If
                                                                                    ' Completes a preceding ¶ root: its top bar runs
                                                                                    ' from rti to this fraction's right edge, 12 px
                                                                                    ' above the baseline. Clearing the flag keeps later
                                                                                    ' fractions from getting a bar.
                                                                                    If r1t = True Then
                                                                                        g.DrawLine(pen1b, rti, yy - 12, sus + xx, yy - 12)
                                                                                        ' The bar is drawn at most once per ¶. A second
                                                                                        ' fraction in the same call gets no bar unless
                                                                                        ' another ¶ comes before it.
                                                                                        r1t = False
                                                                                    End If
                                                                                Else

                                                                                    'ベクトル以外
                                                                                    g.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype1, Brushes.Black, xx + sus, yy)

                                                                                    ' When the character count equals the Shift_JIS byte
                                                                                    ' count, the character is half-width and takes 14 px
                                                                                    ' and one unit. Full-width characters take 28 px and
                                                                                    ' two units. ° takes only 12 px but still counts two
                                                                                    ' units.
                                                                                    If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                                                                                        ' Example: "1" is 1 character and 1 byte, so it
                                                                                        ' advances 14 px. "あ" is 1 character but 2 bytes, so
                                                                                        ' it advances 28 px and adds 2 units.
                                                                                        sus = sus + 14
                                                                                        susu = susu + 1
                                                                                    Else
                                                                                        If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                                                                                            sus = sus + 12

                                                                                        Else
                                                                                            sus = sus + 28

                                                                                        End If
                                                                                        ' Every full-width character, ° included, counts 2
                                                                                        ' units. This is why su * 2 units matches su
                                                                                        ' full-width characters per row.
                                                                                        susu = susu + 2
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
            End If
            ' Row break. With su = 35 the row ends after 70 half-width units or beyond 945 px;
            ' with su = 20, after 40 units or beyond 540 px. If the next character is 。 ， , or ｡,
            ' it is drawn at the end of this row rather than starting the next one. The current
            ' character is then dropped from st, so the loop's Remove takes the mark. The pad
            ' keeps the length unchanged.
            If susu >= su * 2 Or sus > 27 * su Then
                ' Mid(st, 2, 1) is the character after the one just handled. The check runs after
                ' the advance, so a row can already run past the limit before it breaks. Example:
                ' with su = 35 a full-width character at sus = 940 takes sus to 968 before the
                ' break.
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then

                    ' The mark is drawn at the advanced pen, right after the last character of the
                    ' row. It gets no advance of its own, because sus is reset to 0 just below.
                    g.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fonttype1, Brushes.Black, xx + sus, yy)
                    st = st & " "
                    st = st.Remove(0, 1)

                End If
                ' susu1 keeps the pixel width the row reached before the reset.
                susu1 = sus
                ' The unit count and pixel offset both restart for the new row. Its first
                ' character is drawn at xx again.
                susu = 0
                ' Only yy moves down. Tall brackets and roots already drawn keep their height, so
                ' they can reach into the new row.
                yy = yy + ss
                sus = 0
            End If
            ' This Remove runs on every pass, marker or not. Over the whole loop it takes exactly
            ' st's starting length in characters, which is why every branch that takes extra
            ' characters pads st by at least that many.
            st = st.Remove(0, 1)
        Next
        ' Disposing the scratch graphics before its bitmap releases the surface that draws into
        ' imgroot first.
        grroot.Dispose()
        imgroot.Dispose()
    End Sub
    ''' <summary>
    ''' Follows the same layout rules as gyou2 but draws onto g3, the 300 x 600 img3, instead of the
    ''' sheet. It has no Þ/Ý, ¶, ß or á handling, so those characters fall through to the
    ''' plain-character branch.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' The variables have the same roles as in gyou2. There is no t, r1t or rti, because gyou23
        ' has no Þ, Ý or ¶ branch.
        Dim susu, susu1, sus, ss, h, hh, rt, ss1, r1i, har, har2, s1u2, sin2 As Integer
        Dim moji1, moji2, s1, s2 As String
        ' As in gyou2, this scratch bitmap is per call, refilled white before each tall glyph and
        ' disposed after the loop.
        Dim imgroot As New Bitmap(50, 100)
        Dim grroot As Graphics = Graphics.FromImage(imgroot)
        Dim x1i, s2u2 As Integer
        ' Row pitch, starting offset and initial pen are the same as in gyou2. Lines laid out by
        ' both methods from the same text therefore break at the same points.
        ss = 40
        yy = 12 + yy
        sus = 0
        susu = 0
        ' The loop count is st's length on entry. Each pass ends by removing one character, and
        ' every branch that takes a run pads st to match.
        For i As Integer = 1 To st.Length

            'ベクトル
            If (Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z") Then
                ' Letters a to z are drawn in fonttype3, 4 px above the text line, like in gyou2.
                ' Here the range test reads only the first character.
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype3, Brushes.Black, xx + sus, yy - 6 + 2)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    sus = sus + 22
                Else
                    sus = sus + 15
                End If
                susu = susu + 1
            Else
                '上付きプラス三分の一のマーク
                If Microsoft.VisualBasic.Left(st, 1) = "~" Then
                    ' The small-digit markers ~ and ¡ work as in gyou2: a digit in fonttype2 at
                    ' the pen plus 3, then 12 px and 1 unit.
                    g3.DrawString("3", fonttype2, Brushes.Black, xx + sus + 3, yy)
                    sus = sus + 12
                    susu = susu + 1
                Else
                    If Microsoft.VisualBasic.Left(st, 1) = "¡" Then
                        '上付きのプラス4分の一
                        g3.DrawString("4", fonttype2, Brushes.Black, xx + sus + 3, yy)
                        sus = sus + 12
                        susu = susu + 1
                    Else
                        '大括弧
                        If (Microsoft.VisualBasic.Left(st, 1) = "Í") Then
                            grroot.FillRectangle(Brushes.White, 0, 0, 50, 100)
                            grroot.DrawString("(", fonttype1, Brushes.Black, -7, 0)

                            ' The tall opening bracket is stretched to 50 x 200 from the white
                            ' scratch image. Its white block covers what g3 already holds below
                            ' and to its right, as in gyou2.
                            g3.DrawImage(imgroot, xx + sus + 5, yy - 12, 50, 200)
                            sus = sus + 11
                            susu = susu + 1
                        Else
                            If (Microsoft.VisualBasic.Left(st, 1) = "Ì") Then
                                grroot.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                grroot.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                                g3.DrawImage(imgroot, xx + sus + 3, yy - 12, 50, 200)
                                ' The same 12 px advance as gyou2 for a closing bracket, which is
                                ' 1 px more than for an opening one.
                                sus = sus + 14 - 5 + 3
                                susu = susu + 1
                            Else
                                If (Microsoft.VisualBasic.Left(st, 1) = "Ú") Then
                                    grroot.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                    grroot.DrawString("{", fonttype1, Brushes.Black, -7, 0)

                                    g3.DrawImage(imgroot, xx + sus + 5, yy - 12, 50, 200)
                                    sus = sus + 11
                                    susu = susu + 1
                                Else
                                    If (Microsoft.VisualBasic.Left(st, 1) = "Ù") Then
                                        grroot.FillRectangle(Brushes.White, 0, 0, 50, 100)
                                        grroot.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                                        g3.DrawImage(imgroot, xx + sus + 3, yy - 12, 50, 200)
                                        sus = sus + 14 - 5 + 3
                                        susu = susu + 1
                                    Else
                                        If (Microsoft.VisualBasic.Left(st, 1) = "&") Then
                                            'ルート
                                            st = st.Remove(0, 1) & "   "
                                            ' A run with no closing & gives ss1 = -1, and Left
                                            ' then throws, as in gyou2.
                                            ss1 = st.IndexOf("&")
                                            moji1 = Microsoft.VisualBasic.Left(st, ss1)
                                            moji2 = ""
                                            For mj As Integer = 1 To moji1.Length + 2
                                                moji2 = moji2 & " "
                                            Next
                                            ' The same padding rule as gyou2: the three spaces
                                            ' appended earlier plus moji1.Length + 2 more keep st
                                            ' longer than the passes left.
                                            st = st.Remove(0, ss1) & moji2

                                            ' The root sign and its text are drawn on g3 at the
                                            ' same offsets as in gyou2: the sign at the pen plus
                                            ' 3, the text 19 px further right.
                                            g3.DrawString("√", fonttype1, Brushes.Black, xx + sus + 3, yy)
                                            g3.DrawString(moji1, fonttype1, Brushes.Black, xx + sus + 3 + 19, yy)
                                            ' Example: moji1 = "9" advances 40 px and 2 units. The
                                            ' overline drawn next spans the last 16 px.
                                            sus = sus + moji1.Length * 16 + 24
                                            susu = susu + moji1.Length + 1
                                            g3.DrawLine(pen1b, xx + sus - moji1.Length * 16, yy + 1, xx + sus, yy + 1)
                                        Else
                                            If (Microsoft.VisualBasic.Left(st, 1) = "@") Then
                                                st = st.Remove(0, 1) & "   "
                                                ' An @ run is drawn without a root, at 16 px per
                                                ' character.
                                                ss1 = st.IndexOf("@")
                                                moji1 = Microsoft.VisualBasic.Left(st, ss1)
                                                moji2 = ""
                                                For mj As Integer = 1 To moji1.Length + 2
                                                    moji2 = moji2 & " "
                                                Next
                                                st = st.Remove(0, ss1) & moji2

                                                g3.DrawString(moji1, fonttype1, Brushes.Black, xx + sus + 3, yy)
                                                sus = sus + moji1.Length * 16
                                                susu = susu + moji1.Length

                                            Else
                                                If (Microsoft.VisualBasic.Left(st, 1) = "¢") Then
                                                    ' A ¢ run is an @ run plus the small arc, placed
                                                    ' with the same formula as in gyou2.
                                                    st = st.Remove(0, 1) & "   "
                                                    ss1 = st.IndexOf("¢")
                                                    moji1 = Microsoft.VisualBasic.Left(st, ss1)
                                                    moji2 = ""
                                                    For mj As Integer = 1 To moji1.Length + 2
                                                        moji2 = moji2 & " "
                                                    Next
                                                    st = st.Remove(0, ss1) & moji2

                                                    g3.DrawString(moji1, fonttype1, Brushes.Black, xx + sus + 3, yy)
                                                    sus = sus + moji1.Length * 16
                                                    susu = susu + moji1.Length
                                                    ' The arc's 24 x 10 box and its 185 to 355 degree
                                                    ' sweep match gyou2, so the mark sits 1 px right of
                                                    ' the run's centre.
                                                    g3.DrawArc(pen1b, xx + sus - moji1.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                                                Else
                                                    If (Microsoft.VisualBasic.Left(st, 1) = "Æ") Then

                                                        ' The stacked + and - use the gyou2 offsets: 2 px
                                                        ' above and 8 px below the text line.
                                                        g3.DrawString("+", fonttype1, Brushes.Black, xx + sus + 3, yy - 2)

                                                        g3.DrawString("-", fonttype1, Brushes.Black, xx + sus + 3, yy + 8)
                                                        sus = sus + 17
                                                        susu = susu + 1


                                                    Else

                                                        'べき数、真ん中揃え
                                                        If (Microsoft.VisualBasic.Left(st, 1) = "^") Then

                                                            ' ^, Ò and Ó draw a small 2 or 3 as in gyou2. ^ sits
                                                            ' on the text line and the other two 12 px higher.
                                                            g3.DrawString("2", fonttype2, Brushes.Black, xx + sus + 3, yy)
                                                            sus = sus + 12
                                                            susu = susu + 1


                                                        Else
                                                            'べき数、 上揃え
                                                            If (Microsoft.VisualBasic.Left(st, 1) = "Ò") Then
                                                                g3.DrawString("2", fonttype2, Brushes.Black, xx + sus + 3, yy - 12)
                                                                sus = sus + 12
                                                                susu = susu + 1


                                                            Else
                                                                'べき数、 上揃え
                                                                If (Microsoft.VisualBasic.Left(st, 1) = "Ó") Then
                                                                    g3.DrawString("3", fonttype2, Brushes.Black, xx + sus + 3, yy - 12)
                                                                    sus = sus + 12
                                                                    susu = susu + 1


                                                                Else
                                                                    '分数
                                                                    If Microsoft.VisualBasic.Left(st, 1) = "#" Then

                                                                        ' Fraction parsing is the same as gyou2: a missing /
                                                                        ' or closing # makes IndexOf return -1, and Left
                                                                        ' throws.
                                                                        st = st.Remove(0, 1) & "  "
                                                                        ss1 = st.IndexOf("/")
                                                                        s1 = Microsoft.VisualBasic.Left(st, ss1)
                                                                        ' The pad includes a full-width space, which counts
                                                                        ' 28 px and 2 units when it is drawn at the end of
                                                                        ' the text.
                                                                        st = st.Remove(0, ss1 + 1) & "                   　  "
                                                                        ss1 = st.IndexOf("#")
                                                                        s2 = Microsoft.VisualBasic.Left(st, ss1)
                                                                        st = st.Remove(0, ss1) & "                    　 "
                                                                        ' The same 2 px gap as gyou2 before each fraction.
                                                                        sus = sus + 2
                                                                        ' As in gyou2, numerator "0" and denominator "1"
                                                                        ' collapse to whole numbers on the text line.
                                                                        If s1 = "0" Then
                                                                            g3.DrawString("0", fonttype1, Brushes.Black, xx + sus, yy)
                                                                            sus = sus + 15
                                                                            susu = susu + 1
                                                                        Else
                                                                            If s2 = "1" Then
                                                                                g3.DrawString(s1, fonttype1, Brushes.Black, xx + sus, yy)
                                                                                sus = sus + s1.Length * 15
                                                                                susu = susu + s1.ToString.Length
                                                                            Else
                                                                                If s1.ToString.Length < s2.ToString.Length Then
                                                                                    ' Example: "#1/23#" gives h = 7. The numerator is
                                                                                    ' shifted 7 px right to centre it over the two
                                                                                    ' denominator glyphs.
                                                                                    h = (s2.ToString.Length - s1.ToString.Length) * 7
                                                                                    hh = xx + sus + 5
                                                                                    rt = 0
                                                                                    r1i = 0
                                                                                    har2 = 0
                                                                                    s1u2 = 0
                                                                                    har = 0
                                                                                    ' The numerator walk is the same as gyou2's,
                                                                                    ' including the √, Æ, ^ and letter cases and the har
                                                                                    ' tracking.
                                                                                    For j As Integer = 0 To s1.Length - 1

                                                                                        If s1.Substring(j, 1) = "√" Then

                                                                                            g3.DrawString("√", fonttype1, Brushes.Black, hh + h, yy - 12)
                                                                                            r1i = hh + 15 + 5
                                                                                            hh = hh + 15 + 2
                                                                                            rt = 6
                                                                                            s1u2 = 2

                                                                                            x1i = hh
                                                                                            ' s2u2 is the number of characters from the √ to the
                                                                                            ' end of s1. x1i is the pen just after the sign.
                                                                                            ' Together they set the bar drawn below.
                                                                                            s2u2 = s1.Length - s1.IndexOf("√")
                                                                                        Else
                                                                                            If s1.Substring(j, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fonttype1, Brushes.Black, hh + h, yy - 14)
                                                                                                g3.DrawString("-", fonttype1, Brushes.Black, hh + h, yy - 4)
                                                                                                hh = hh + 14
                                                                                            Else
                                                                                                'べき数、真ん中揃え
                                                                                                If (s1.Substring(j, 1) = "^") Then

                                                                                                    g3.DrawString("2", fonttype2, Brushes.Black, hh + h + 4, yy - 12)
                                                                                                    hh = hh + 10
                                                                                                Else
                                                                                                    If (s1.Substring(j, 1) >= "a" And s1.Substring(j, 1) <= "z") Then
                                                                                                        g3.DrawString(s1.Substring(j, 1), fonttype3, Brushes.Black, hh + h, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(s1.Substring(j, 1), fonttype1, Brushes.Black, hh + h, yy - 12)
                                                                                                    End If
                                                                                                    hh = hh + 14
                                                                                                End If
                                                                                            End If
                                                                                            If rt = 6 Then
                                                                                                If s1.Substring(j, 1) = "+" Or s1.Substring(j, 1) = "-" Then
                                                                                                    har = hh + 5 - 14
                                                                                                End If
                                                                                            End If
                                                                                        End If

                                                                                    Next
                                                                                    If s1.IndexOf("√") >= 0 Then
                                                                                        ' Example: "1√2" gives s2u2 = 2 and a 23 px bar
                                                                                        ' starting at x1i + h.
                                                                                        g3.DrawLine(pen1b, x1i + h, yy - 11, x1i + h + 15 * s2u2 - 7, yy - 11)
                                                                                    End If

                                                                                    ' Unlike gyou2, this denominator loop has only two
                                                                                    ' cases. ^, ß and á are drawn as plain glyphs at yy
                                                                                    ' + 11 instead of getting special handling.
                                                                                    For j As Integer = 0 To s2.Length - 1

                                                                                        ' Letters sit at yy + 8, 3 px above the other
                                                                                        ' denominator glyphs.
                                                                                        If (s2.Substring(j, 1) >= "a" And s2.Substring(j, 1) <= "z") Then
                                                                                            g3.DrawString(s2.Substring(j, 1), fonttype3, Brushes.Black, xx + sus + 5 + 15 * j, 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            g3.DrawString(s2.Substring(j, 1), fonttype1, Brushes.Black, xx + sus + 5 + 15 * j, 23 + yy - 12)
                                                                                        End If


                                                                                    Next
                                                                                    ' Same bar formula as gyou2: 13 px per denominator
                                                                                    ' character plus 5, with the bar ending 13 px beyond
                                                                                    ' that.
                                                                                    sin2 = s2.ToString.Length * 13 + 5
                                                                                    g3.DrawLine(pen1b, xx + sus + 5, 25 + yy - 12, xx + sus + sin2 + 13, 25 + yy - 12)
                                                                                    ' Example: "#1/23#" gives sin2 = 31 and advances 43
                                                                                    ' px after the 2 px gap.
                                                                                    sus = sus + sin2 + 7 + 5
                                                                                    susu = susu + s2.ToString.Length + 1
                                                                                Else
                                                                                    ' Example: "#123/4#" gives h = 14. The single
                                                                                    ' denominator glyph goes 14 px right of the bar's
                                                                                    ' start.
                                                                                    h = (s1.ToString.Length - s2.ToString.Length) * 7
                                                                                    hh = xx + sus + 5
                                                                                    rt = 0
                                                                                    r1i = 0
                                                                                    har2 = 0
                                                                                    s1u2 = 0
                                                                                    har = 0
                                                                                    For j As Integer = 0 To s1.Length - 1

                                                                                        If s1.Substring(j, 1) = "√" Then

                                                                                            g3.DrawString("√", fonttype1, Brushes.Black, hh, yy - 12)
                                                                                            r1i = hh + 15 + 5
                                                                                            hh = hh + 15 + 2
                                                                                            rt = 6
                                                                                            s1u2 = 2


                                                                                        Else
                                                                                            If s1.Substring(j, 1) = "Æ" Then
                                                                                                g3.DrawString("+", fonttype1, Brushes.Black, hh, yy - 14)
                                                                                                g3.DrawString("-", fonttype1, Brushes.Black, hh, yy - 4)
                                                                                                hh = hh + 14
                                                                                            Else

                                                                                                'べき数、真ん中揃え
                                                                                                If (s1.Substring(j, 1) = "^") Then

                                                                                                    g3.DrawString("2", fonttype2, Brushes.Black, hh + 4, yy - 12)
                                                                                                    hh = hh + 10


                                                                                                Else
                                                                                                    If (s1.Substring(j, 1) >= "a" And s1.Substring(j, 1) <= "z") Then
                                                                                                        g3.DrawString(s1.Substring(j, 1), fonttype3, Brushes.Black, hh, yy - 12 - 5 + 2)
                                                                                                    Else
                                                                                                        g3.DrawString(s1.Substring(j, 1), fonttype1, Brushes.Black, hh, yy - 12)
                                                                                                    End If
                                                                                                    hh = hh + 14
                                                                                                End If
                                                                                            End If
                                                                                            If rt = 6 Then
                                                                                                If s1.Substring(j, 1) = "+" Or s1.Substring(j, 1) = "-" Then
                                                                                                    har = hh + 5 - 14
                                                                                                End If
                                                                                            End If
                                                                                        End If

                                                                                    Next
                                                                                    ' The root bar ends at the last + or - after the
                                                                                    ' root when there is one. Otherwise it ends 5 px
                                                                                    ' past the numerator.
                                                                                    If rt = 6 Then
                                                                                        har2 = hh + 5

                                                                                        If har2 > har And har > 0 Then
                                                                                            g3.DrawLine(pen1b, r1i, yy - 11, har, yy - 11)
                                                                                        Else
                                                                                            g3.DrawLine(pen1b, r1i, yy - 11, har2, yy - 11)
                                                                                        End If

                                                                                    End If

                                                                                    ' The denominator is offset by h plus s1u2, which is
                                                                                    ' 2 when the numerator holds a root.
                                                                                    For j As Integer = 0 To s2.Length - 1

                                                                                        If (s2.Substring(j, 1) >= "a" And s2.Substring(j, 1) <= "z") Then
                                                                                            g3.DrawString(s2.Substring(j, 1), fonttype3, Brushes.Black, xx + sus + 5 + h + s1u2 + 15 * j, 23 + yy - 12 - 5 + 2)
                                                                                        Else
                                                                                            ' Non-letters are drawn at yy + 11 with no t
                                                                                            ' lowering, since gyou23 never sets t.
                                                                                            g3.DrawString(s2.Substring(j, 1), fonttype1, Brushes.Black, xx + sus + 5 + h + s1u2 + 15 * j, 23 + yy - 12)
                                                                                        End If
                                                                                    Next

                                                                                    ' Same bar rule as gyou2: 14 px per numerator
                                                                                    ' character plus 12, widened by 6 when there is a
                                                                                    ' root.
                                                                                    sin2 = s1.ToString.Length * 14 + 5
                                                                                    g3.DrawLine(pen1b, xx + sus + 5, 25 + yy - 12, xx + sus + sin2 + 7 + rt, 25 + yy - 12)
                                                                                    ' Example: "#√2/3#" gives sin2 = 33 and rt = 6, so
                                                                                    ' the pen advances 46 px.
                                                                                    sus = sus + sin2 + 7 + 5 + rt - 5
                                                                                    susu = susu + s1.ToString.Length + 1

                                                                                End If

                                                                            End If

                                                                        End If

                                                                    Else

                                                                        'ベクトル以外
                                                                        g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fonttype1, Brushes.Black, xx + sus, yy)

                                                                        ' Width and unit rules are the same as gyou2: 14 px
                                                                        ' and 1 unit for a single-byte character, 28 px and
                                                                        ' 2 units for others, and 12 px for °.
                                                                        If Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1)) Then
                                                                            sus = sus + 14
                                                                            susu = susu + 1
                                                                        Else
                                                                            If Microsoft.VisualBasic.Left(st, 1) = "°" Then
                                                                                sus = sus + 12

                                                                            Else
                                                                                sus = sus + 28

                                                                            End If
                                                                            susu = susu + 2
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
            ' The row limit is su * 2 units or 27 * su pixels. Example: su = 10 breaks after 20
            ' units or beyond 270 px, which fits within img3's 300 px width when xx is small.
            If susu >= su * 2 Or sus > 27 * su Then
                If Microsoft.VisualBasic.Mid(st, 2, 1) = "。" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "，" Or Microsoft.VisualBasic.Mid(st, 2, 1) = "," Or Microsoft.VisualBasic.Mid(st, 2, 1) = "｡" Then

                    ' A closing mark right after the break point is drawn at the end of the row
                    ' being closed, as in gyou2. Then st is shifted so the loop's Remove drops it.
                    g3.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fonttype1, Brushes.Black, xx + sus, yy)
                    st = st & " "
                    st = st.Remove(0, 1)

                End If
                susu1 = sus
                susu = 0
                ' Rows are 40 px apart, so img3's 600 px height holds 15 rows from yy = 0.
                yy = yy + ss
                sus = 0
            End If
            ' One character comes off the front of st on every pass, matching the loop count taken
            ' on entry.
            st = st.Remove(0, 1)
        Next
        ' Scratch objects are released in the same order as gyou2.
        grroot.Dispose()
        imgroot.Dispose()
    End Sub


    ''' <summary>
    ''' Copies the scaled preview (canvas, 610 x 908), not the full-size img. The True argument
    ''' keeps the data on the clipboard after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        ' The answer is Yes or No. Only Yes copies anything.
        Dim ret As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "",
                                                      MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If ret = System.Windows.Forms.DialogResult.Yes Then

            With Me.PictureBox1
                ' PictureBox1.Image is set at the end of Form47_Load to canvas. This check stops a
                ' click before that point from passing Nothing to the clipboard.
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")

        End If

    End Sub

    ''' <summary>
    ''' Load runs in a fixed order. It picks fonts, copies the problem data, whitens the sheet,
    ''' draws the heading, problems and divider, and finally scales the sheet into the preview. The
    ''' fonts must be set before any gyou2 call.
    ''' </summary>
    Private Sub Form47_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' RadioButton1 on Form45 selects the bold font set; otherwise the regular set is used.
        ' fonttype1 is the main text, fonttype2 the small exponent digits, and fonttype3 the
        ' italic letters.
        If Form45.RadioButton1.Checked = True Then
            ' The bold set pairs the 20 pt bold text font with a 12 pt bold digit font and the
            ' bold italic Times New Roman for letters.
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            ' The regular set matches the bold one in size, without bold.
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If

        ' Only indices 1 to 100 are copied from Form45's default instance. The sheet reads entries
        ' 1 to 30.
        For i As Integer = 1 To 100
            ' Form45 here is the project's default instance of that form. The values read are
            ' whatever that instance holds when this form loads.
            monkota(i) = Form45.monkota(i)
            monkotas(i) = Form45.monkotas(i)
            mondai(i) = Form45.mondai(i)
            za(i) = Form45.za(i)
        Next

        ' A new Bitmap starts out transparent. Filling it white first means every pixel the text
        ' leaves untouched is white rather than transparent.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)

        Dim monsdai, monsdai1 As String
        ' The heading begins with a full-width space. With 問 in front it is 12 full-width
        ' characters, which is 24 units and 336 px. That is below the 40-unit and 540-px limits of
        ' su = 20, so it stays on one row at y = 12.
        monsdai = "　次の計算をしなさい。"
        monsdai1 = "問"


        ' Heading at the top left, wrapping at su = 20, i.e. 40 units or 540 px.
        gyou2(0, 0, monsdai1 & monsdai, 20)
        ' Thirty problems in two columns of 15. Row i is at y = 121 * i - 40, with its answer 50
        ' px lower. For example, i = 1 gives 81 and 131, and i = 15 gives 1775 and 1825, inside
        ' the 1935 px height. Column 2 uses i - 15 to reuse the same rows.
        If monnum <> 10 Then
        ' Only problems 1 to 30 are drawn. Entries 31 to 100 copied above are not placed on the
        ' sheet.
        For i As Integer = 1 To 30
            If i <= 15 Then
                ' Problems 10 to 15 start 14 px further left than 1 to 9, the width of one
                ' half-width character, so "(10)" and "(9)" end at the same x. Problems 16 to 30
                ' all have two digits and share x = 686.
                If i > 9 Then
                    ' "(10) " is five half-width characters, 70 px. The problem text starts at 36
                    ' + 70 = 106. For (9), "(9) " is 56 px from x = 50, which also gives 106.
                    gyou2(36, 121 * i - 40, "(" & i.ToString & ") " & mondai(i), 35)
                    ' The four spaces and "=" take 70 px, so the answer starts at x = 106 for
                    ' problems 10 to 15, at 120 for 1 to 9, and at 756 in column 2. The answer row
                    ' is 50 px below the problem row, while a wrapped problem's second row lands
                    ' 40 px below it.
                    gyou2(36, 121 * i - 40 + 50, "    =" & monkotas(i), 35)
                Else
                    gyou2(50, 121 * i - 40, "(" & i.ToString & ") " & mondai(i), 35)
                    gyou2(50, 121 * i - 40 + 50, "    =" & monkotas(i), 35)
                End If
            Else
                ' Column 2 starts at x = 686, 36 px right of the divider. Its labels "(16) " to
                ' "(30) " are all 70 px, so its problem text starts at 756.
                gyou2(686, 121 * (i - 15) - 40, "(" & i.ToString & ") " & mondai(i), 35)
                gyou2(686, 121 * (i - 15) - 40 + 50, "    =" & monkotas(i), 35)

            End If

        Next
        End If

        ' When monnum is 10, each problem is drawn with " =" and its answer on the same row.
        If monnum = 10 Then
            ' Same 121 px pitch and column positions as the two-row layout, but without a separate
            ' answer row.
            For i As Integer = 1 To 30

                If i <= 15 Then
                    If i > 9 Then
                        ' The problem, " =" and the answer form one string, so a long combination
                        ' wraps at su = 35 into rows 40 px apart. Up to three rows (0, 40 and 80
                        ' px down) fit before the next problem's row at +121.
                        gyou2(36, 121 * i - 40, "(" & i.ToString & ") " & mondai(i) & " =" & monkotas(i), 35)
                    Else
                        gyou2(50, 121 * i - 40, "(" & i.ToString & ") " & mondai(i) & " =" & monkotas(i), 35)

                    End If
                Else
                    ' Column 2 uses the same combined string at x = 686, on the rows used for
                    ' problems 1 to 15.
                    gyou2(686, 121 * (i - 15) - 40, "(" & i.ToString & ") " & mondai(i) & " =" & monkotas(i), 35)
                End If
            Next
        End If

        ' Column divider at x = 650, between column 1 and column 2, which starts at x = 686.
        g.DrawLine(pen1b, 650, 50, 650, 1910)

        ' Scales the 1300 x 1935 sheet by about 0.469 on both axes (610 / 1300 and 908 / 1935) to
        ' the PictureBox size, so its shape is kept.
        gc.DrawImage(img, 0, 0, 610, 908)
        ' The PictureBox is given canvas itself. This is also the bitmap PictureBox1_MouseClick
        ' copies, so the clipboard gets the scaled 610 x 908 version.
        PictureBox1.Image = canvas

    End Sub

End Class
