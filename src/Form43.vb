' Builds a printable worksheet from problem and answer strings held by Form41. On load it copies
' those arrays, picks a bold or regular font set, and lays out 30 numbered items in two columns on
' the large bitmap img through gyou2. gyou2 reads marker characters in each string as fractions,
' roots, tall brackets and small digits. The finished img is shrunk onto canvas for PictureBox1,
' while printing draws the full-size img into the page margins, and a click on the picture offers
' to copy the shown image to the clipboard. gyou23 applies much the same markup to the smaller
' img3. fonttype1 to fonttype3 must be set, as Form43_Load does, before either renderer runs.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Text


Public Class Form43
    Dim memoryImage As Bitmap 'Form上描画用
    ''' <summary>
    ''' 610 x 908 keeps the 1300 x 1935 proportions of img at a scale of about 0.469 on both axes
    ''' (1300 x 0.469 ≈ 610, 1935 x 0.469 ≈ 908), so Form43_Load can shrink img onto it without
    ''' distortion.
    ''' </summary>
    Public canvas As New Bitmap(610, 908) 'e.Graphics描画用
    ''' <summary>
    ''' Draws into canvas, which Form43_Load assigns to PictureBox1.Image; the clipboard copy
    ''' therefore receives this reduced bitmap, not img.
    ''' </summary>
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Full-resolution page that gyou2 renders into through g. Printing draws this bitmap, not
    ''' canvas, so print output keeps the higher resolution.
    ''' </summary>
    Dim img As New Bitmap(1300, 1935) 'グラフィック描画用
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 and g3 are the drawing target of gyou23, a 300 x 600 area that is separate from the
    ''' printed page.
    ''' </summary>
    Dim img3 As New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntn As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fnti As New Font("ＭＳ 明朝", 20, FontStyle.Italic)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 22, FontStyle.Italic)
    Dim fntccb As New Font("Times New Roman", 22, FontStyle.Bold Or FontStyle.Italic)
    Dim fntg As New Font("ＭＳ 明朝", 16)
    Dim fntgi As New Font("ＭＳ 明朝", 16, FontStyle.Italic)

    Dim fntge As New Font("Times New Roman", 16, FontStyle.Italic)
    Dim fntb As New Font("ＭＳ 明朝", 20, FontStyle.Bold)
    Dim fnttb As New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)

    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    Dim rnd As New Random()

    ''' <summary>
    ''' Filled from Form41 for indices 1 to 100 on load; index 0 is never set. monkotas supplies the
    ''' answer text drawn under each problem.
    ''' </summary>
    Public monkota(100) As String
    Public monkotas(100) As String
    ''' <summary>
    ''' Only indices 1 to 100 are copied on load, and the layout reads 1 to 30.
    ''' </summary>
    Public mondai(121) As String
    ''' <summary>
    ''' Copied from Form41.monnum on load. It picks the heading number and whether answers get an
    ''' "=" prefix.
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' Set only in Form43_Load and Nothing before that. fonttype1 is the main text face, fonttype2
    ''' the smaller face for raised and small digits, and fonttype3 the italic face for letters.
    ''' </summary>
    Dim fonttype1 As Font
    Dim fonttype2 As Font
    Dim fonttype3 As Font


    ''' <summary>
    ''' Counts the Shift_JIS bytes of the text. The renderers compare this with the character count:
    ''' a one-byte character gets a 14 px advance and one width unit, a two-byte one more.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer

        ' 指定された文字列の、Shift_JIS コードのバイト数を返す
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)

    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength is larger than its
    ''' length. A negative iLength makes Substring start past the end and throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' 対象となる文字数がターゲット文字列の長さよりも小さかったら、文字列を返す
        If iLength <= stTarget.Length Then			' 右から指定された配列分の文字列を返す
            Return stTarget.Substring(stTarget.Length - iLength)
        Else										' 指定された文字列を返す
            Return stTarget

        End If

    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength is larger. A negative
    ''' iLength reaches Substring(0, negative) and throws.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' 対象となる文字数がターゲット文字列の長さよりも小さかったら、文字列を返す

        If iLength <= stTarget.Length Then			' 左から指定された配列分の文字列を返す
            Return stTarget.Substring(0, iLength)
        Else										' 指定された文字列を返す
            Return stTarget
        End If

    End Function
    ''' <summary>
    ''' Copied from Form41 for indices 1 to 100 on load.
    ''' </summary>
    Public za(100) As String

    ''' <summary>
    ''' Binds one PrintDocument to both the printer dialog and the page-setup dialog. They are shown
    ''' in that order, and printing happens only when both return OK; cancelling either prints
    ''' nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'PrintDocumentオブジェクトを作成
        Dim pd As New PrintDocument()
        'PrintPageイベントハンドラを追加
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        '印刷ダイアログを作成する
        Dim dlg As New PrintDialog()
        '印刷ドキュメントがpdの印刷ダイアログを表示する
        dlg.Document = pd


        'PageSetupDialogオブジェクトを作成
        Dim dlgPageSetup As New PageSetupDialog()
        'ドキュメントを設定
        dlgPageSetup.Document = pd
        'ページ設定ダイアログボックスの余白初期値設定
        dlgPageSetup.PageSettings.Margins.Top = 150
        ' With Top above, every side starts at 150 hundredths of an inch (1.5 in). The page-setup
        ' dialog shows these values and lets the user change them before printing.
        dlgPageSetup.PageSettings.Margins.Bottom = 150
        dlgPageSetup.PageSettings.Margins.Right = 150
        dlgPageSetup.PageSettings.Margins.Left = 150


        If dlg.ShowDialog() = DialogResult.OK Then
            If dlgPageSetup.ShowDialog() = DialogResult.OK Then
                '印刷
                pd.Print()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Raised by pd.Print(). It draws the whole of img stretched to fit MarginBounds, so the margin
    ''' box's width-to-height ratio decides how the page is scaled. Output is always a single page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        Dim audience As Rectangle = e.MarginBounds
        '実際に描画（印刷）している
        e.Graphics.DrawImage(img, audience)

        '追加のページがないことを指定するプロパティを設定
        e.HasMorePages = False

    End Sub

    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim kazu0 As Integer
        Dim kazu3 As Integer
        Dim kazu4 As Integer
        Dim kazu5 As Integer
        Dim kazu6 As Integer
        Dim kazu7 As Integer
        Dim kazu8 As Integer
        Dim kazu14 As Integer
        Dim kazu15 As Integer
        Dim kazu21 As Integer
        Dim kazu22 As Integer
        Dim kazu23 As Integer
        Dim bun As String
        Dim bunn As String
        Dim bunt As String
        Dim bunv As String
        ' Scratch bitmap for tall glyphs. A bracket or root drawn here is copied into img at 50 x
        ' 200 or 50 x 180, that is 2 or 1.8 times its 100 px height, giving a symbol tall enough
        ' to span a fraction.
        Dim img5 As New Bitmap(50, 100)
        Dim g5 As Graphics = Graphics.FromImage(img5)

        ' flg is turned on by Þ and by a root in a denominator (ß, á), and off by Ý. While on, it
        ' lowers the remaining denominator characters from yy + 11 to yy + 15 so they line up with
        ' the root sign. It stays set across later fractions in the same call.
        Dim flg As Boolean = False
        ' flgti and szx remember a tall root opened by ¶. The next fraction closes it by drawing
        ' the overbar from szx to the fraction's end.
        Dim flgti As Boolean = False
        kazu5 = 40
        ' The 12 px shift means numerators, raised digits and tall brackets, which are drawn 12 px
        ' above the line, still start at the caller's yy.
        yy = 12 + yy
        kazu6 = 0
        kazu7 = 0
        Dim szx As Integer
        Dim xx2 As Integer
        Dim kazu24 As Integer
        Dim stt As String

        ' stt keeps the original text, so the pass count equals its length while st is consumed
        ' and re-padded. Each pass removes st's first character at the end. The paired markers
        ' append spaces so that st never runs empty before the last pass.
        stt = st

        For i As Integer = 1 To stt.Length

            ' Þ and Ý are switches only: they draw nothing and advance nothing, but each still
            ' uses one pass.
            If Strings.Left(st, 1) = "Þ" Then
                flg = True

            ElseIf Strings.Left(st, 1) = "Ý" Then
                flg = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, i) < "{" Then    'アルファベット
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + kazu6, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    kazu6 = kazu6 + 22
                Else
                    kazu6 = kazu6 + 15
                End If
                kazu7 = kazu7 + 1

            ElseIf Strings.Left(st, 1) = "~" Then   'まてない
                ' Draws a small 3 at the line's own top, unlike Ó, which lifts it 12 px.
                g.DrawString("3", fonttype2, Brushes.Black, xx + kazu6 + 3, yy)
                kazu6 = kazu6 + 12
                kazu7 = kazu7 + 1


            ElseIf Strings.Left(st, 1) = "Í" Then '(
                ' The scratch image is filled white before every use because all bracket and root
                ' markers in this call share it. The glyph is drawn at a negative x so it starts
                ' near the scratch image's left edge.
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("(", fonttype1, Brushes.Black, -7, 0)

                ' Copying the 50 x 100 scratch into a 50 x 200 box doubles its height, so the
                ' bracket runs from yy - 12 down to yy + 188. Because the scratch was filled
                ' white, the whole box is painted opaque and covers anything already drawn there.
                g.DrawImage(img5, xx + kazu6 + 5, yy - 12, 50, 200)

                kazu6 = kazu6 + 11
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString(")", fonttype1, Brushes.Black, -4, 0)

                g.DrawImage(img5, xx + kazu6 + 3, yy - 12, 50, 200)

                ' 14 - 5 + 3 gives a 12 px advance for a closing bracket, one more than the 11 px
                ' of an opening one.
                kazu6 = kazu6 + 14 - 5 + 3
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("{", fonttype1, Brushes.Black, -7, 0)

                g.DrawImage(img5, xx + kazu6 + 5, yy - 12, 50, 200)

                kazu6 = kazu6 + 11
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("}", fonttype1, Brushes.Black, -4, 0)

                g.DrawImage(img5, xx + kazu6 + 3, yy - 12, 50, 200)

                kazu6 = kazu6 + 14 - 5 + 3
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "&" Then '√&　は方人を表す
                ' After the opening & is dropped, kazu0 is the position of the closing &, so that
                ' marker must exist: IndexOf gives -1 otherwise, and Strings.Left rejects a
                ' negative length. st is then cut to begin at the closing &, which this pass's
                ' final Remove discards. The spaces appended keep later passes supplied with
                ' characters. Leftover padding is drawn as blanks, 14 px and one unit each, and
                ' can trigger a wrap.
                st = st.Remove(0, 1) & "   "
                kazu0 = st.IndexOf("&")
                bun = Strings.Left(st, kazu0)
                bunt = ""
                For it As Integer = 1 To bun.Length + 2
                    bunt = bunt & " "
                Next
                st = st.Remove(0, kazu0) & bunt
                g.DrawString("√", fonttype1, Brushes.Black, xx + kazu6 + 3, yy)
                g.DrawString(bun, fonttype1, Brushes.Black, xx + kazu6 + 3 + 19, yy)
                kazu6 = kazu6 + bun.Length * 16 + 24
                kazu7 = kazu7 + bun.Length + 1
                g.DrawLine(pen1b, xx + kazu6 - (bun.Length * 16), yy + 1, xx + kazu6, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                kazu0 = st.IndexOf("@")
                bun = Strings.Left(st, kazu0)
                bunt = ""
                For it As Integer = 1 To bun.Length + 2
                    bunt = bunt & " "
                Next
                st = st.Remove(0, kazu0) & bunt
                g.DrawString(bun, fonttype1, Brushes.Black, xx + kazu6 + 3, yy)
                kazu6 = kazu6 + bun.Length * 16
                kazu7 = kazu7 + bun.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                kazu0 = st.IndexOf("¢")
                bun = Strings.Left(st, kazu0)
                bunt = ""
                For it As Integer = 1 To bun.Length + 2
                    bunt = bunt & " "
                Next
                st = st.Remove(0, kazu0) & bunt
                g.DrawString(bun, fonttype1, Brushes.Black, xx + kazu6 + 3, yy)
                kazu6 = kazu6 + bun.Length * 16
                kazu7 = kazu7 + bun.Length
                ' The arc's 24 x 10 box starts bun.Length * 8 + 8 px back from the end, which is 8
                ' px left of the text's midpoint. The sweep from 185 to 355 degrees keeps the
                ' upper part of the ellipse. Example: for 2 characters the box starts 24 px back
                ' from the end and the midpoint is 16 back.
                g.DrawArc(pen1b, xx + kazu6 - (bun.Length * 8) - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' Stacks + over - 10 px lower to make a plus-minus sign that takes one 17 px slot
                ' and one unit.
                g.DrawString("+", fonttype1, Brushes.Black, xx + kazu6 + 3, yy - 2)
                g.DrawString("-", fonttype1, Brushes.Black, xx + kazu6 + 3, yy + 8)
                kazu6 = kazu6 + 17
                kazu7 = kazu7 + 1

            ElseIf Strings.Left(st, 1) = "^" Then   'のぼり2
                g.DrawString("2", fonttype2, Brushes.Black, xx + kazu6 + 3, yy)
                kazu6 = kazu6 + 12
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then   '上げ２
                g.DrawString("2", fonttype2, Brushes.Black, xx + kazu6 + 3, yy - 12)
                kazu6 = kazu6 + 12
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then   '上げ３
                g.DrawString("3", fonttype2, Brushes.Black, xx + kazu6 + 3, yy - 12)
                kazu6 = kazu6 + 12
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "¶" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("√", fonttype1, Brushes.Black, -7, 0)

                g.DrawImage(img5, xx + kazu6 + 5, yy - 12, 50, 180)
                g.FillRectangle(Brushes.White, xx + kazu6 + 17, yy - 12, 8, 12)
                kazu6 = kazu6 + 13
                kazu7 = kazu7 + 1
                flgti = True
                szx = xx + kazu6 + 3
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                kazu0 = st.IndexOf("/")
                bun = Strings.Left(st, kazu0)
                st = st.Remove(0, kazu0 + 1) + "                   　  "
                kazu0 = st.IndexOf("#")
                bunn = Strings.Left(st, kazu0)
                st = st.Remove(0, kazu0) + "                    　 "

                kazu6 = kazu6 + 2
                ' A numerator of exactly 0 prints only 0, and a denominator of exactly 1 prints
                ' only the numerator. In both cases the text is drawn inline without a bar.
                If bun = "0" Then
                    g.DrawString("0", fonttype1, Brushes.Black, xx + kazu6, yy)
                    kazu6 = kazu6 + 15
                    kazu7 = kazu7 + 1
                ElseIf bunn = "1" Then
                    g.DrawString(bun, fonttype1, Brushes.Black, xx + kazu6, yy)
                    kazu6 = kazu6 + bun.Length * 15
                    kazu7 = kazu7 + bun.ToString.Length

                Else
                    ' When the denominator is longer, the numerator is centred over it by shifting
                    ' it 7 px per extra character (kazu14), about half a 15 px denominator slot.
                    ' Example: #1/12# gives kazu14 = 7.
                    If bun.ToString.Length < bunn.ToString.Length Then
                        kazu14 = (bunn.ToString.Length - bun.ToString.Length) * 7
                        kazu4 = xx + kazu6 + 5
                        kazu8 = 0
                        kazu21 = 0
                        kazu22 = 0
                        kazu23 = 0
                        kazu15 = 0
                        ' Numerator characters sit 12 px above the line and advance 14 px, or 17
                        ' px for √ and 10 px for ^. A √ records in xx2 where the overbar starts
                        ' and in kazu24 how many characters it covers, for the bar drawn after the
                        ' loop.
                        For j As Integer = 0 To bun.Length - 1
                            If bun.Substring(j, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, kazu4 + kazu14, yy - 12)
                                kazu21 = kazu4 + 15 + 5
                                kazu4 = kazu4 + 15 + 2
                                kazu8 = 6
                                kazu23 = 2
                                xx2 = kazu4
                                kazu24 = bun.Length - bun.IndexOf("√")
                            ElseIf bun.Substring(j, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, kazu4 + kazu14, yy - 14)
                                g.DrawString("-", fonttype1, Brushes.Black, kazu4 + kazu14, yy - 4)
                                kazu4 = kazu4 + 14
                            Else
                                If bun.Substring(j, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, kazu4 + kazu14 + 4, yy - 12)
                                    kazu4 = kazu4 + 10
                                Else
                                    If bun.Substring(j, 1) >= "a" And bun.Substring(j, 1) <= "z" Then
                                        g.DrawString(bun.Substring(j, 1), fonttype3, Brushes.Black, kazu4 + kazu14, yy - 12 - 5 + 2)

                                    Else
                                        g.DrawString(bun.Substring(j, 1), fonttype1, Brushes.Black, kazu4 + kazu14, yy - 12)
                                    End If
                                    kazu4 = kazu4 + 14
                                End If
                            End If
                            If kazu8 = 6 Then
                                If bun.Substring(j, 1) = "+" Or bun.Substring(j, 1) = "-" Then
                                    kazu15 = kazu4 + 5 - 14
                                End If
                            End If
                        Next

                        If bun.IndexOf("√") >= 0 Then
                            ' Overbar length is 15 px per character from the √ on, less 7.
                            ' Example: "2√3" gives kazu24 = 2 and a 23 px bar.
                            g.DrawLine(pen1b, xx2 + kazu14, yy - 11, xx2 + kazu14 + (15 * kazu24) - 7, yy - 11)
                        End If

                        ' Denominator characters sit 11 px below the line at a fixed 15 px pitch
                        ' from the fraction's left edge. ß and á draw a root sign followed by a 10
                        ' or 25 px bar one slot further right. They also set flg, so the
                        ' characters after them drop 4 px.
                        For j As Integer = 0 To bunn.Length - 1
                            If bunn.Substring(j, 1) >= "a" And bunn.Substring(j, 1) <= "z" Then
                                g.DrawString(bunn.Substring(j, 1), fonttype3, Brushes.Black, xx + kazu6 + 5 + 15 * j, 23 + yy - 12 - 5 + 2)

                            Else
                                If bunn.Substring(j, 1) = "^" Then
                                    g.DrawString("2", fonttype2, Brushes.Black, xx + kazu6 + 5 + 15 * j, 23 + yy - 12 + 2)
                                Else
                                    If bunn.Substring(j, 1) = "ß" Then
                                        g.DrawString("√", fonttype1, Brushes.Black, xx + kazu6 + 5 + 15 * j, 23 + yy - 8)
                                        flg = True
                                        g.DrawLine(pen1b, xx + kazu6 + 15 + (15 * (j + 1)), 25 + yy - 9, xx + kazu6 + 15 + (15 * (j + 1)) + 10, 25 + yy - 9)
                                    Else
                                        If bunn.Substring(j, 1) = "á" Then
                                            g.DrawString("√", fonttype1, Brushes.Black, xx + kazu6 + 5 + 15 * j, 23 + yy - 8)
                                            flg = True
                                            g.DrawLine(pen1b, xx + kazu6 + 15 + (15 * (j + 1)), 25 + yy - 9, xx + kazu6 + 15 + (15 * (j + 1)) + 25, 25 + yy - 9)
                                        Else
                                            If flg = False Then
                                                g.DrawString(bunn.Substring(j, 1), fonttype1, Brushes.Black, xx + kazu6 + 5 + 15 * j, 23 + yy - 12)
                                                g.DrawString(bunn.Substring(j, 1), fonttype1, Brushes.Black, xx + kazu6 + 5 + 15 * j, 23 + yy - 12)
                                            Else
                                                g.DrawString(bunn.Substring(j, 1), fonttype1, Brushes.Black, xx + kazu6 + 5 + 15 * j, 23 + yy - 8)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' Here the bar is sized by the denominator: 13 px per character plus 5,
                        ' running from +5 to kazu3 + 13, 13 px below the line. Example: #1/12#
                        ' gives kazu3 = 31, a bar from +5 to +44, and a 43 px advance.
                        kazu3 = bunn.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + kazu6 + 5, 25 + yy - 12, xx + kazu6 + kazu3 + 13, 25 + yy - 12)
                        kazu6 = kazu6 + kazu3 + 7 + 5
                        kazu7 = kazu7 + bunn.ToString.Length + 1

                    Else
                        ' When the numerator is at least as long, kazu14 shifts the denominator
                        ' instead. A root in the numerator sets kazu8 = 6, which lengthens both
                        ' the bar and the advance, and kazu23 = 2, which nudges the denominator
                        ' right.
                        kazu14 = (bun.ToString.Length - bunn.ToString.Length) * 7
                        kazu4 = xx + kazu6 + 5
                        kazu8 = 0
                        kazu21 = 0
                        kazu22 = 0
                        kazu23 = 0
                        kazu15 = 0

                        For j As Integer = 0 To bun.Length - 1
                            If bun.Substring(j, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, kazu4, yy - 12)
                                kazu21 = kazu4 + 15 + 5
                                kazu4 = kazu4 + 15 + 2
                                kazu8 = 6
                                kazu23 = 2
                            Else
                                If bun.Substring(j, 1) = "Æ" Then
                                    g.DrawString("+", fonttype1, Brushes.Black, kazu4, yy - 14)
                                    g.DrawString("-", fonttype1, Brushes.Black, kazu4, yy - 4)
                                    kazu4 = kazu4 + 14
                                Else
                                    If bun.Substring(j, 1) = "^" Then
                                        g.DrawString("2", fonttype2, Brushes.Black, kazu4 + 4, yy - 12)
                                        kazu4 = kazu4 + 10
                                    Else
                                        If bun.Substring(j, 1) >= "a" And bun.Substring(j, 1) <= "z" Then
                                            g.DrawString(bun.Substring(j, 1), fonttype3, Brushes.Black, kazu4, yy - 12 - 5 + 2)
                                        Else
                                            g.DrawString(bun.Substring(j, 1), fonttype1, Brushes.Black, kazu4, yy - 12)
                                        End If
                                        kazu4 = kazu4 + 14
                                    End If
                                End If
                            End If
                            ' Once a root has appeared, each + or - sets kazu15 to 5 px past that
                            ' sign's left edge, so the root's bar stops at the last such sign.
                            If kazu8 = 6 Then
                                If bun.Substring(j, 1) = "+" Or bun.Substring(j, 1) = "-" Then
                                    kazu15 = kazu4 + 5 - 14
                                End If
                            End If
                        Next
                        ' Example: numerator √3+1 starting at s puts the bar's start kazu21 at s +
                        ' 20. The + sets kazu15 = s + 36, and kazu22 ends at s + 64. The bar
                        ' therefore runs only from s + 20 to s + 36, over the 3. Without a sign it
                        ' runs to kazu22.
                        If kazu8 = 6 Then
                            kazu22 = kazu4 + 5
                            If kazu22 > kazu15 And kazu15 > 0 Then
                                g.DrawLine(pen1b, kazu21, yy - 11, kazu15, yy - 11)
                            Else
                                g.DrawLine(pen1b, kazu21, yy - 11, kazu22, yy - 11)
                            End If
                        End If

                        For j As Integer = 0 To bunn.Length - 1
                            If bunn.Substring(j, 1) >= "a" And bunn.Substring(j, 1) <= "z" Then
                                g.DrawString(bunn.Substring(j, 1), fonttype3, Brushes.Black, xx + kazu6 + 5 + kazu14 + kazu23 + 15 * j, 23 + yy - 12 - 5 + 2)


                            Else
                                If bunn.Substring(j, 1) = "^" Then

                                    g.DrawString("2", fonttype2, Brushes.Black, xx + kazu6 + 5 + kazu14 + kazu23 + 15 * j, 23 + yy - 12 + 2)
                                Else
                                    If bunn.Substring(j, 1) = "ß" Then
                                        g.DrawString("√", fonttype1, Brushes.Black, xx + kazu6 + 5 + kazu14 + kazu23 + 15 * j, 23 + yy - 8)
                                        flg = True
                                        g.DrawLine(pen1b, xx + kazu6 + 15 + kazu14 + kazu23 + (15 * (j + 1)), 25 + yy - 9, xx + kazu6 + 15 + kazu14 + kazu23 + (15 * (j + 1)) + 10, 25 + yy - 9)
                                    Else
                                        If bunn.Substring(j, 1) = "á" Then
                                            g.DrawString("√", fonttype1, Brushes.Black, xx + kazu6 + 5 + kazu14 + kazu23 + 15 * j, 23 + yy - 8)
                                            flg = True
                                            g.DrawLine(pen1b, xx + kazu6 + 15 + kazu14 + kazu23 + (15 * (j + 1)), 25 + yy - 9, xx + kazu6 + 15 + kazu14 + kazu23 + (15 * (j + 1)) + 25, 25 + yy - 9)
                                        Else
                                            If flg = False Then
                                                g.DrawString(bunn.Substring(j, 1), fonttype1, Brushes.Black, xx + kazu6 + 5 + kazu14 + kazu23 + 15 * j, 23 + yy - 12)
                                            Else
                                                g.DrawString(bunn.Substring(j, 1), fonttype1, Brushes.Black, xx + kazu6 + 5 + kazu14 + kazu23 + 15 * j, 23 + yy - 8)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' Here the bar follows the numerator: 14 px per character plus 5, and 6 px
                        ' more after a root. Example: √3+1 gives kazu3 = 61, a bar from +5 to +74,
                        ' and a 74 px advance.
                        kazu3 = bun.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + kazu6 + 5, 25 + yy - 12, xx + kazu6 + kazu3 + 7 + kazu8, 25 + yy - 12)

                        kazu6 = kazu6 + kazu3 + 7 + 5 + kazu8 - 5
                        kazu7 = kazu7 + bun.ToString.Length + 1

                    End If

                End If
                ' A pending ¶ root is closed here, with its overbar 12 px above the line from szx
                ' to the fraction's end. So ¶ draws no bar unless a fraction follows it in the
                ' same string.
                If flgti = True Then
                    g.DrawLine(pen1b, szx, yy - 12, kazu6 + xx, yy - 12)
                    flgti = False
                End If

            Else
                ' Any other character is drawn as it is. A character of one Shift_JIS byte
                ' advances 14 px and one unit, a two-byte one 28 px and two units. ° is the
                ' exception: it advances only 12 px but still counts two.
                g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + kazu6, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    kazu6 = kazu6 + 14
                    kazu7 = kazu7 + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        kazu6 = kazu6 + 12
                    Else
                        kazu6 = kazu6 + 28
                    End If
                    kazu7 = kazu7 + 2
                End If
            End If

            ' 文字の終点がBOXの右端から外れるかどうか
            If kazu7 >= su * 2 Or kazu6 > 27 * su Then
                ' The wrap test above runs after every character. Example: with su = 35, as the
                ' problem rows use, a line breaks at 70 units or past 945 px. A full stop or comma
                ' due next is drawn at the end of this line instead of starting the new one.
                ' Appending a space before removing the current character keeps st's length in
                ' step with the remaining passes.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + kazu6, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                kazu3 = kazu6
                kazu7 = 0
                ' The next line starts kazu5 = 40 px lower, back at xx.
                yy = yy + kazu5
                kazu6 = 0
            End If

            ' Consumes the character handled in this pass; after a paired marker this is the
            ' closing marker left at the front of st.
            st = st.Remove(0, 1)
        Next
        ' The scratch bitmap belongs to this call alone and is released here after the last pass.
        g5.Dispose()
        img5.Dispose()

    End Sub


    ''' <summary>
    ''' Renders the same markup as gyou2, with the same widths and wrap rule, but draws through g3
    ''' onto the 300 x 600 img3. It has no handling for Þ, Ý, ¶ or the ß and á denominator roots, so
    ''' such characters fall to the default branch and are drawn as they are.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim kazu0 As Integer
        Dim kazu3 As Integer
        Dim kazu4 As Integer
        Dim kazu5 As Integer
        Dim kazu6 As Integer
        Dim kazu7 As Integer
        Dim kazu8 As Integer
        Dim kazu14 As Integer
        Dim kazu15 As Integer
        Dim kazu21 As Integer
        Dim kazu22 As Integer
        Dim kazu23 As Integer
        Dim bun As String
        Dim bunn As String
        Dim bunt As String
        Dim bunv As String
        Dim img5 As New Bitmap(50, 100)
        Dim g5 As Graphics = Graphics.FromImage(img5)
        Dim xx2 As Integer
        Dim kazu24 As Integer


        kazu5 = 40
        yy = 12 + yy
        kazu6 = 0
        kazu7 = 0


        ' VB reads the loop bound once at entry, so the padding added to st later does not add
        ' passes.
        For i As Integer = 1 To st.Length

            ' Only a to z go to the italic face; m and w advance 22 px and other letters 15 px.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then    'アルファベット
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, xx + kazu6, yy - 6 + 2)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    kazu6 = kazu6 + 22
                Else
                    kazu6 = kazu6 + 15
                End If
                kazu7 = kazu7 + 1

            ElseIf Strings.Left(st, 1) = "~" Then   'まてない
                g3.DrawString("3", fonttype2, Brushes.Black, xx + kazu6 + 3, yy)
                kazu6 = kazu6 + 12
                kazu7 = kazu7 + 1


            ElseIf Strings.Left(st, 1) = "Í" Then '(
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("(", fonttype1, Brushes.Black, -7, 0)

                g3.DrawImage(img5, xx + kazu6 + 5, yy - 12, 50, 200)

                kazu6 = kazu6 + 11
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString(")", fonttype1, Brushes.Black, -4, 0)

                g3.DrawImage(img5, xx + kazu6 + 3, yy - 12, 50, 200)

                kazu6 = kazu6 + 14 - 5 + 3
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("{", fonttype1, Brushes.Black, -7, 0)

                g3.DrawImage(img5, xx + kazu6 + 5, yy - 12, 50, 200)

                kazu6 = kazu6 + 11
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then
                g5.FillRectangle(Brushes.White, 0, 0, 50, 100)
                g5.DrawString("}", fonttype1, Brushes.Black, -4, 0)

                g3.DrawImage(img5, xx + kazu6 + 3, yy - 12, 50, 200)

                kazu6 = kazu6 + 14 - 5 + 3
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "&" Then '√&　は方人を表す
                ' The paired markers work as in gyou2. The closing marker must exist, and st is
                ' padded so later passes still find characters.
                st = st.Remove(0, 1) & "   "
                kazu0 = st.IndexOf("&")
                bun = Strings.Left(st, kazu0)
                bunt = ""
                For it As Integer = 1 To bun.Length + 2
                    bunt = bunt & " "
                Next
                st = st.Remove(0, kazu0) & bunt
                g3.DrawString("√", fonttype1, Brushes.Black, xx + kazu6 + 3, yy)
                g3.DrawString(bun, fonttype1, Brushes.Black, xx + kazu6 + 3 + 19, yy)
                kazu6 = kazu6 + bun.Length * 16 + 24
                kazu7 = kazu7 + bun.Length + 1
                g3.DrawLine(pen1b, xx + kazu6 - (bun.Length * 16), yy + 1, xx + kazu6, yy + 1)

            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                kazu0 = st.IndexOf("@")
                bun = Strings.Left(st, kazu0)
                bunt = ""
                For it As Integer = 1 To bun.Length + 2
                    bunt = bunt & " "
                Next
                st = st.Remove(0, kazu0) & bunt
                g3.DrawString(bun, fonttype1, Brushes.Black, xx + kazu6 + 3, yy)
                kazu6 = kazu6 + bun.Length * 16
                kazu7 = kazu7 + bun.Length
            ElseIf Strings.Left(st, 1) = "¢" Then
                st = st.Remove(0, 1) & "   "
                kazu0 = st.IndexOf("¢")
                bun = Strings.Left(st, kazu0)
                bunt = ""
                For it As Integer = 1 To bun.Length + 2
                    bunt = bunt & " "
                Next
                st = st.Remove(0, kazu0) & bunt
                g3.DrawString(bun, fonttype1, Brushes.Black, xx + kazu6 + 3, yy)
                kazu6 = kazu6 + bun.Length * 16
                kazu7 = kazu7 + bun.Length
                g3.DrawArc(pen1b, xx + kazu6 - (bun.Length * 8) - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fonttype1, Brushes.Black, xx + kazu6 + 3, yy - 2)
                g3.DrawString("-", fonttype1, Brushes.Black, xx + kazu6 + 3, yy + 8)
                kazu6 = kazu6 + 17
                kazu7 = kazu7 + 1

            ElseIf Strings.Left(st, 1) = "^" Then   'のぼり2
                g3.DrawString("2", fonttype2, Brushes.Black, xx + kazu6 + 3, yy)
                kazu6 = kazu6 + 12
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then   '上げ２
                g3.DrawString("2", fonttype2, Brushes.Black, xx + kazu6 + 3, yy - 12)
                kazu6 = kazu6 + 12
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then   '上げ３
                g3.DrawString("3", fonttype2, Brushes.Black, xx + kazu6 + 3, yy - 12)
                kazu6 = kazu6 + 12
                kazu7 = kazu7 + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + "  "
                kazu0 = st.IndexOf("/")
                bun = Strings.Left(st, kazu0)
                st = st.Remove(0, kazu0 + 1) + "                   　  "
                kazu0 = st.IndexOf("#")
                bunn = Strings.Left(st, kazu0)
                st = st.Remove(0, kazu0) + "                    　 "

                kazu6 = kazu6 + 2
                If bun = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, xx + kazu6, yy)
                    kazu6 = kazu6 + 15
                    kazu7 = kazu7 + 1
                ElseIf bunn = "1" Then
                    g3.DrawString(bun, fonttype1, Brushes.Black, xx + kazu6, yy)
                    kazu6 = kazu6 + bun.Length * 15
                    kazu7 = kazu7 + bun.ToString.Length

                Else
                    If bun.ToString.Length < bunn.ToString.Length Then
                        kazu14 = (bunn.ToString.Length - bun.ToString.Length) * 7
                        kazu4 = xx + kazu6 + 5
                        kazu8 = 0
                        kazu21 = 0
                        kazu22 = 0
                        kazu23 = 0
                        kazu15 = 0
                        For j As Integer = 0 To bun.Length - 1
                            If bun.Substring(j, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, kazu4 + kazu14, yy - 12)
                                kazu21 = kazu4 + 15 + 5
                                kazu4 = kazu4 + 15 + 2
                                kazu8 = 6
                                kazu23 = 2
                                xx2 = kazu4
                                kazu24 = bun.Length - bun.IndexOf("√")
                            Else
                                If bun.Substring(j, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, kazu4 + kazu14, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, kazu4 + kazu14, yy - 4)
                                    kazu4 = kazu4 + 14
                                Else
                                    If bun.Substring(j, 1) = "^" Then
                                        g3.DrawString("2", fonttype2, Brushes.Black, kazu4 + kazu14 + 4, yy - 12)
                                        kazu4 = kazu4 + 10
                                    Else
                                        If bun.Substring(j, 1) >= "a" And bun.Substring(j, 1) <= "z" Then
                                            g3.DrawString(bun.Substring(j, 1), fonttype3, Brushes.Black, kazu4 + kazu14, yy - 12 - 5 + 2)
                                        Else
                                            g3.DrawString(bun.Substring(j, 1), fonttype1, Brushes.Black, kazu4 + kazu14, yy - 12)
                                        End If
                                        kazu4 = kazu4 + 14
                                    End If
                                End If
                            End If
                            If kazu8 = 6 Then
                                If bun.Substring(j, 1) = "+" Or bun.Substring(j, 1) = "-" Then
                                    kazu15 = kazu4 + 5 - 14
                                End If
                            End If
                        Next
                        ' Example: numerator √12 gives kazu24 = 3 and an overbar of 15 * 3 - 7 =
                        ' 38 px.
                        If bun.IndexOf("√") >= 0 Then
                            g3.DrawLine(pen1b, xx2 + kazu14, yy - 11, xx2 + kazu14 + (15 * kazu24) - 7, yy - 11)
                        End If

                        For j As Integer = 0 To bunn.Length - 1
                            If bunn.Substring(j, 1) >= "a" And bunn.Substring(j, 1) <= "z" Then
                                g3.DrawString(bunn.Substring(j, 1), fonttype3, Brushes.Black, xx + kazu6 + 5 + 15 * j, 23 + yy - 12 - 5 + 2)

                            Else
                                If bunn.Substring(j, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + kazu6 + 5 + 15 * j, 23 + yy - 12 + 2)
                                Else
                                    g3.DrawString(bunn.Substring(j, 1), fonttype1, Brushes.Black, xx + kazu6 + 5 + 15 * j, 23 + yy - 12)
                                End If
                            End If
                        Next
                        kazu3 = bunn.ToString.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + kazu6 + 5, 25 + yy - 12, xx + kazu6 + kazu3 + 13, 25 + yy - 12)
                        kazu6 = kazu6 + kazu3 + 7 + 5
                        kazu7 = kazu7 + bunn.ToString.Length + 1

                    Else
                        kazu14 = (bun.ToString.Length - bunn.ToString.Length) * 7
                        kazu4 = xx + kazu6 + 5
                        kazu8 = 0
                        kazu21 = 0
                        kazu22 = 0
                        kazu23 = 0
                        kazu15 = 0

                        For j As Integer = 0 To bun.Length - 1
                            If bun.Substring(j, 1) = "√" Then
                                g3.DrawString("√", fonttype1, Brushes.Black, kazu4, yy - 12)
                                kazu21 = kazu4 + 15 + 5
                                kazu4 = kazu4 + 15 + 2
                                kazu8 = 6
                                kazu23 = 2
                            Else
                                If bun.Substring(j, 1) = "Æ" Then
                                    g3.DrawString("+", fonttype1, Brushes.Black, kazu4, yy - 14)
                                    g3.DrawString("-", fonttype1, Brushes.Black, kazu4, yy - 4)
                                    kazu4 = kazu4 + 14
                                Else
                                    If bun.Substring(j, 1) = "^" Then
                                        g3.DrawString("2", fonttype2, Brushes.Black, kazu4 + 4, yy - 12)
                                        kazu4 = kazu4 + 10
                                    Else
                                        If bun.Substring(j, 1) >= "a" And bun.Substring(j, 1) <= "z" Then
                                            g3.DrawString(bun.Substring(j, 1), fonttype3, Brushes.Black, kazu4, yy - 12 - 5 + 2)
                                        Else
                                            g3.DrawString(bun.Substring(j, 1), fonttype1, Brushes.Black, kazu4, yy - 12)
                                        End If
                                        kazu4 = kazu4 + 14
                                    End If
                                End If
                            End If
                            If kazu8 = 6 Then
                                If bun.Substring(j, 1) = "+" Or bun.Substring(j, 1) = "-" Then
                                    kazu15 = kazu4 + 5 - 14
                                End If
                            End If
                        Next
                        ' As in gyou2, the root's bar stops at the last + or - after the √ when
                        ' there is one, and otherwise at kazu4 + 5.
                        If kazu8 = 6 Then
                            kazu22 = kazu4 + 5
                            If kazu22 > kazu15 And kazu15 > 0 Then
                                g3.DrawLine(pen1b, kazu21, yy - 11, kazu15, yy - 11)
                            Else
                                g3.DrawLine(pen1b, kazu21, yy - 11, kazu22, yy - 11)
                            End If
                        End If


                        For j As Integer = 0 To bunn.Length - 1
                            If bunn.Substring(j, 1) >= "a" And bunn.Substring(j, 1) <= "z" Then
                                g3.DrawString(bunn.Substring(j, 1), fonttype3, Brushes.Black, xx + kazu6 + 5 + kazu14 + kazu23 + 15 * j, 23 + yy - 12 - 5 + 2)

                            Else
                                If bunn.Substring(j, 1) = "^" Then
                                    g3.DrawString("2", fonttype2, Brushes.Black, xx + kazu6 + 5 + kazu14 + kazu23 + 15 * j, 23 + yy - 12 + 2)
                                Else
                                    g3.DrawString(bunn.Substring(j, 1), fonttype1, Brushes.Black, xx + kazu6 + 5 + kazu14 + kazu23 + 15 * j, 23 + yy - 12)
                                End If
                            End If
                        Next

                        kazu3 = bun.ToString.Length * 14 + 5
                        g3.DrawLine(pen1b, xx + kazu6 + 5, 25 + yy - 12, xx + kazu6 + kazu3 + 7 + kazu8, 25 + yy - 12)

                        kazu6 = kazu6 + kazu3 + 7 + 5 + kazu8 - 5
                        kazu7 = kazu7 + bun.ToString.Length + 1

                    End If

                End If

            Else
                ' One-byte characters advance 14 px and one unit; two-byte ones advance 28 px and
                ' two units, except ° at 12 px.
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, xx + kazu6, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    kazu6 = kazu6 + 14
                    kazu7 = kazu7 + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        kazu6 = kazu6 + 12
                    Else
                        kazu6 = kazu6 + 28
                    End If
                    kazu7 = kazu7 + 2
                End If
            End If

            ' 文字の終点がBOXの右端から外れるかどうか
            If kazu7 >= su * 2 Or kazu6 > 27 * su Then
                ' Keeps a full stop or comma on the line it follows. The added space keeps st long
                ' enough for the remaining passes.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, xx + kazu6, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                kazu3 = kazu6
                kazu7 = 0
                yy = yy + kazu5
                kazu6 = 0
            End If

            st = st.Remove(0, 1)
        Next
        g5.Dispose()
        img5.Dispose()

    End Sub

    ''' <summary>
    ''' Asks before copying. On Yes it copies the shown image, which is canvas at 610 x 908 rather
    ''' than the full-size img. The True argument keeps the data on the clipboard after the program
    ''' exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
                            "",
                            MessageBoxButtons.YesNo,
                            MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            With PictureBox1
                If Not .Image Is Nothing Then
                    System.Windows.Forms.Clipboard.SetDataObject(.Image, True)
                End If

            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If

    End Sub


    ''' <summary>
    ''' Reads Form41's default instance, so that form must already hold the font choice, the problem
    ''' arrays and monnum when this form loads.
    ''' </summary>
    Private Sub Form43_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' A checked RadioButton1 selects the bold faces for all three font slots; otherwise the
        ' regular faces are used, with italic Latin letters in both sets.
        If Form41.RadioButton1.Checked = True Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        For ip As Integer = 1 To 100
            monkota(ip) = Form41.monkota(ip)
            monkotas(ip) = Form41.monkotas(ip)
            za(ip) = Form41.za(ip)
        Next
        For ip As Integer = 1 To 100
            mondai(ip) = Form41.mondai(ip)

        Next

        ' A new Bitmap starts out transparent, so the page is filled white before any text is
        ' drawn.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)

        Dim fname As String = "　次の計算をしなさい。"
        Dim pr8 As String = ""

        monnum = Form41.monnum

        ' monnum 1 to 8 gives a full-width number heading. Any other value leaves pr8 empty, and
        ' the heading is just the instruction.
        Select Case monnum
            Case 1
                pr8 = "１."

            Case 2
                pr8 = "２."

            Case 3
                pr8 = "３."

            Case 4
                pr8 = "４."

            Case 5
                pr8 = "５."

            Case 6
                pr8 = "６."
            Case 7
                pr8 = "７."
            Case 8
                pr8 = "８."
        End Select

        ' The heading goes at the top left with su = 30, so it wraps at 60 units or 810 px.
        gyou2(0, 0, pr8 + fname, 30)


        ' Items 1 to 15 fill the left column and 16 to 30 the right one at x = 686. An item in row
        ' r sits at y = 121 * r - 40 with its answer 50 px lower, so row 1 is at 81 and row 15 at
        ' 1775.
        Select Case monnum
            Case 0 To 7

                For k2 As Integer = 1 To 30
                    If k2 <= 15 Then

                        ' Items 1 to 9 start at x = 50 and items 10 to 15 at x = 36. The extra
                        ' label digit is one 14 px advance, so "(1) " and "(10) " both end at x =
                        ' 106 and the problem text lines up.
                        If k2 <= 9 Then
                            gyou2(50, 121 * k2 - 40, "(" + k2.ToString + ") " + mondai(k2), 35)
                            ' For monnum 0 to 7 each answer follows four spaces and an "=".
                            gyou2(50, 121 * k2 - 40 + 50, "    =" + monkotas(k2), 35)
                        Else
                            gyou2(36, 121 * k2 - 40, "(" + k2.ToString + ") " + mondai(k2), 35)
                            gyou2(36, 121 * k2 - 40 + 50, "    =" + monkotas(k2), 35)
                        End If

                    Else
                        gyou2(686, 121 * (k2 - 15) - 40, "(" + k2.ToString + ") " + mondai(k2), 35)
                        gyou2(686, 121 * (k2 - 15) - 40 + 50, "    =" + monkotas(k2), 35)



                    End If

                Next

            ' monnum 8 prints the answer after the spaces without "="; any other value draws the
            ' heading but no items.
            Case 8

                For k2 As Integer = 1 To 30
                    If k2 <= 15 Then

                        If k2 <= 9 Then
                            gyou2(50, 121 * k2 - 40, "(" + k2.ToString + ") " + mondai(k2), 35)
                            gyou2(50, 121 * k2 - 40 + 50, "    " + monkotas(k2), 35)
                        Else
                            gyou2(36, 121 * k2 - 40, "(" + k2.ToString + ") " + mondai(k2), 35)
                            gyou2(36, 121 * k2 - 40 + 50, "    " + monkotas(k2), 35)
                        End If

                    Else

                        gyou2(686, 121 * (k2 - 15) - 40, "(" + k2.ToString + ") " + mondai(k2), 35)
                        gyou2(686, 121 * (k2 - 15) - 40 + 50, "    " + monkotas(k2), 35)


                    End If

                Next

        End Select

        ' A divider at x = 650, the middle of img's 1300 px width, separates the two columns from
        ' y = 50 to 1910.
        g.DrawLine(pen1b, 650, 50, 650, 1910) '中央線

        ' Shrinks img by about 0.469 on both axes into canvas, which PictureBox1 then shows. Later
        ' drawing on img does not reach the preview unless this copy is repeated.
        gc.DrawImage(img, 0, 0, 610, 908)
        PictureBox1.Image = canvas

    End Sub

End Class
