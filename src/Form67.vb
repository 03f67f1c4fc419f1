' Builds a printable worksheet image of thirty problems with their answers, then shows, prints or
' copies it. On load the form picks a regular or bold font set from Form65 and copies the problem
' and answer arrays from Form65. It then calls gyou2 for the heading and once or twice per
' problem, drawing onto the full-size bitmap img. gyou2 reads a marker-laden string one character
' at a time, turning special characters into fractions, roots, raised digits and tall brackets,
' and it wraps lines by counted width. img is scaled into canvas for PictureBox1, while printing
' sends img itself into the page margins.
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Drawing.Printing

Public Class Form67
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' canvas is img shrunk for display: 610/1300 and 908/1935 are both about 0.469, so the sheet
    ''' keeps its proportions in PictureBox1.
    ''' </summary>
    Public canvas As Bitmap = New Bitmap(610, 908)
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' img is the full-resolution sheet that gyou2 draws on through g and that pd_PrintPage sends
    ''' to the printer; 1935 px of height holds the heading plus fifteen rows at a 121 px pitch.
    ''' </summary>
    Dim img As Bitmap = New Bitmap(1300, 1935)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As Bitmap = New Bitmap(600, 600)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' img3 with g3 is the target of gyou23, which reads the same markers as gyou2 but writes to
    ''' this smaller bitmap instead of img.
    ''' </summary>
    Dim img3 As Bitmap = New Bitmap(300, 600)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    Dim img4 As Bitmap = New Bitmap(600, 600)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As Bitmap = New Bitmap(600, 600)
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
    ''' <summary>
    ''' pen1b draws every fraction bar, root overline and arc in gyou2 and gyou23, as well as the
    ''' column divider in Form67_Load.
    ''' </summary>
    Dim pen1b As Pen = New Pen(Color.Black, 1)
    Dim pen2b As Pen = New Pen(Color.Black, 2)
    Dim pen3b As Pen = New Pen(Color.Black, 3)
    Dim pen4b As Pen = New Pen(Color.Black, 4)
    Dim hpen As Pen = New Pen(Color.Black, 1)
    Dim npen As Pen = New Pen(Color.Black, 1)
    Dim pen1r As Pen = New Pen(Color.Red, 1)
    Dim rnd As Random = New Random
    ''' <summary>
    ''' These arrays are filled from Form65 for indices 1 to 100 on load; index 0 is not written
    ''' here, and mondai's slots above 100 keep whatever they held.
    ''' </summary>
    Public monkota(100) As String
    Public monkotas(100) As String
    Public mondai(121) As String
    ''' <summary>
    ''' When monnum is 10, each problem and its answer share one line; any other value puts the
    ''' answer on its own line below the problem.
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' fonttype1 draws body text, brackets, roots and fraction parts, fonttype2 the small digits,
    ''' and fonttype3 lowercase letters. All three are Nothing until Form67_Load assigns them, and
    ''' gyou2 and gyou23 need them for every glyph.
    ''' </summary>
    Private fonttype1 As System.Drawing.Font
    Private fonttype2 As System.Drawing.Font
    Private fonttype3 As System.Drawing.Font
    Public za(100) As String


    ''' <summary>
    ''' Counts the bytes of stTarget in Shift_JIS, so a half-width character gives 1 and a
    ''' full-width one gives 2. gyou2 and gyou23 compare this count with the character count to
    ''' choose a 14 px or a 28 px advance.
    ''' </summary>
    Public Shared Function LenB(stTarget As String) As Integer

        '文字列を代入する(SJISに変換）
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    '文字列stTargetの右端からiLength文字分を返す
    Public Shared Function sRight(stTarget As String,
                       iLength As Integer) As String
        ' Returns the last iLength characters, or the whole string when iLength exceeds its
        ' length. For example, "abcde" with 2 gives a start index of 5 - 2 = 3, and so "de". A
        ' negative iLength passes the test and makes Substring throw ArgumentOutOfRangeException.
        Dim iResult As Integer
        If iLength <= stTarget.Length Then
            iResult = stTarget.Length - iLength
            Return stTarget.Substring(iResult)
        Else
            Return stTarget
        End If
    End Function

    '文字列stTargetの左端からiLength文字分を返す
    Public Shared Function sLeft(stTarget As String,
                       iLength As Integer) As String
        ' Same rule from the left: "abcde" with 2 gives "ab", and with 9 it is returned unchanged.
        ' A negative iLength makes Substring(0, iLength) throw.
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Prints img on a single page. The print dialog is shown first and the page setup dialog
    ''' second, and Print runs only if both return OK, so cancelling either one prints nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '印刷オブジェクトの作成
        Dim pd As New PrintDocument()

        'イベントハンドラの設定
        AddHandler pd.PrintPage, AddressOf Me.pd_PrintPage

        '印刷ダイアログの作成
        Dim dlg As New PrintDialog()
        dlg.Document = pd

        'ページ設定ダイアログの作成
        Dim page_dlg As New PageSetupDialog()
        ' Setting Document makes PageSettings refer to pd's default page settings, so the margins
        ' below are what the dialog starts from and what pd prints with. Margins are in hundredths
        ' of an inch, so 150 is 1.5 inches on each side.
        page_dlg.Document = pd
        page_dlg.PageSettings.Margins.Top = 150
        page_dlg.PageSettings.Margins.Bottom = 150
        page_dlg.PageSettings.Margins.Right = 150
        page_dlg.PageSettings.Margins.Left = 150

        '印刷ダイアログで「印刷」ボタンがクリックされたか調べる
        If dlg.ShowDialog() = DialogResult.OK Then

            'ページ設定ダイアログで「OK」ボタンがクリックされたか調べる
            If page_dlg.ShowDialog() = DialogResult.OK Then
                '印刷処理スタート
                pd.Print()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Stretches img to fill the margin rectangle, so the 1300 by 1935 sheet is scaled to the
    ''' printable area and takes that rectangle's proportions. HasMorePages False ends the job after
    ''' this page.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As PrintPageEventArgs)
        'PageSettingsから用紙の余白を取得
        Dim mb As Rectangle = e.MarginBounds

        '描画メソッドを使用して印刷
        e.Graphics.DrawImage(Me.img, mb)
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Draws markup string st onto img through g, starting at (xx, yy). Each loop pass handles the
    ''' character at the head of st and removes it at the end. xx1 is the pen offset in pixels and
    ''' modx the width used in half-width units. A line wraps 40 px lower once modx reaches 2 * su
    ''' or xx1 passes 27 * su; for example, su = 35 wraps at 70 units or beyond 945 px.
    ''' </summary>
    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' ByVal x As Integer, ByVal y As Integer, ByVal st As String, st をxyの座標に表示する。 su(1行に表示する字数の半分）改行には対応していない。
        Dim imgd As Bitmap = New Bitmap(50, 100)
        Dim dg As Graphics = Graphics.FromImage(imgd)
        ' rutoFlag is set by Þ and by a ß or á root, and cleared by Ý. While it is set, fraction
        ' denominators sit 4 px lower (yy - 8 rather than yy - 12). It carries over from one
        ' fraction to the next within a call.
        Dim rutoFlag As Boolean = False
        ' rutoLine marks a ¶ root whose overline is still pending; that overline is drawn after
        ' the next character handled by the plain or fraction branch.
        Dim rutoLine As Boolean = False

        Dim yy1 As Integer
        Dim lastx As Integer
        Dim xx1 As Integer
        Dim xx2 As Integer
        Dim xx3 As Integer
        Dim xx4 As Integer
        Dim rootx As Integer
        Dim rootend As Integer
        Dim pmx As Integer
        Dim rooto As Integer
        Dim fracw As Integer
        Dim sqx As Integer
        Dim sqn As Integer
        Dim rutox As Integer
        Dim modx As Integer
        Dim mody As Integer
        Dim mary As Integer
        Dim xxstr As String
        Dim yystr As String

        ' yy1 is the line pitch: each wrap moves yy down 40 px.
        yy1 = 40

        'フォントサイズ
        yy = 12 + yy  ' yyの座標を標準より下げる
        xx1 = 0 '位置調整用
        modx = 0 '表示位置
        mary = 0

        ' The loop bound is read once, from st's starting length. Markers that span several
        ' characters remove their body early and append spaces. This keeps st longer than the
        ' remaining pass count, so the Remove at the end of each pass always has a character to
        ' delete.
        For n As Integer = 1 To st.Length
            ' Þ and Ý only toggle rutoFlag; they draw nothing and do not advance xx1 or modx.
            If Strings.Left(st, 1) = "Þ" Then
                rutoFlag = True
            ElseIf Strings.Left(st, 1) = "Ý" Then
                rutoFlag = False
            ElseIf Strings.Left(st, 1) >= "a" And Strings.Left(st, n) < "{" Then
                g.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, CSng(xx + xx1), CSng(yy - 6 + 2))
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    xx1 = xx1 + 22
                Else
                    xx1 = xx1 + 15
                End If
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                ' ~ and ¡ put a small 3 or 4 at body height, using fonttype2, and advance 12 px
                ' and one unit.
                g.DrawString("3", fonttype2, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy))
                xx1 = xx1 + 12
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g.DrawString("4", fonttype2, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy))
                xx1 = xx1 + 12
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "Í" Then 'ia
                ' Tall brackets: the glyph is drawn into imgd at a negative x so it sits near
                ' imgd's left edge, then stretched from 50x100 to 50x200 at yy - 12, doubling its
                ' height. Opening brackets advance 11 px and closing ones 12 px.
                dg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                dg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgd, xx + xx1 + 5, yy - 12, 50, 200)
                xx1 = xx1 + 11
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then 'ha
                dg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                dg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(imgd, xx + xx1 + 3, yy - 12, 50, 200)
                xx1 = xx1 + 14 - 5 + 3
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then 'ia
                dg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                dg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgd, xx + xx1 + 5, yy - 12, 50, 200)
                xx1 = xx1 + 11
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then 'ha
                dg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                dg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g.DrawImage(imgd, xx + xx1 + 3, yy - 12, 50, 200)
                xx1 = xx1 + 14 - 5 + 3
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' &...& draws a root over its body. The opening & is dropped and three spaces
                ' appended, and the text up to the next & becomes xxstr. That text is then removed
                ' and its length plus two spaces appended, leaving the closing & at the head for
                ' the end-of-loop Remove. If no closing & follows, IndexOf returns -1 and
                ' Strings.Left throws.
                st = st.Remove(0, 1) + "   "
                mody = st.IndexOf("&") '次の&を検索
                xxstr = Strings.Left(st, mody)
                yystr = ""
                For n1 As Integer = 1 To xxstr.Length + 2
                    yystr = yystr & " "
                Next
                st = st.Remove(0, mody) + yystr
                g.DrawString("√", fonttype1, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy))
                g.DrawString(xxstr, fonttype1, Brushes.Black, CSng(xx + xx1 + 3 + 19), CSng(yy))
                ' Example for &12& at xx1 0: the sign is drawn at +3 and the digits at +22. xx1
                ' grows by 2 * 16 + 24 = 56, the overline spans the last 32 px, from +24 to +56,
                ' and modx grows by 3.
                xx1 = xx1 + xxstr.Length * 16 + 24
                modx = modx + xxstr.Length + 1
                g.DrawLine(pen1b, xx + xx1 - xxstr.Length * 16, yy + 1, xx + xx1, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then '+誤開閉
                ' @...@ draws its body as one string with no decoration. It uses the same
                ' consume-and-pad steps as &...& and advances 16 px and one unit per character.
                st = st.Remove(0, 1) + "   "
                mody = st.IndexOf("@") '次の@を検索
                xxstr = Strings.Left(st, mody)
                yystr = ""
                For n1 As Integer = 1 To xxstr.Length + 2
                    yystr = yystr & " "
                Next
                st = st.Remove(0, mody) + yystr
                g.DrawString(xxstr, fonttype1, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy))
                xx1 = xx1 + xxstr.Length * 16
                modx = modx + xxstr.Length

            ElseIf Strings.Left(st, 1) = "¢" Then '-
                ' ¢...¢ consumes its body the same way, draws it at 16 px per character, then adds
                ' an arc above it.
                st = st.Remove(0, 1) + "   "
                mody = st.IndexOf("¢")
                xxstr = Strings.Left(st, mody)
                yystr = ""
                For n1 As Integer = 1 To xxstr.Length + 2
                    yystr = yystr & " "
                Next
                st = st.Remove(0, mody) + yystr
                g.DrawString(xxstr, fonttype1, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy))
                xx1 = xx1 + xxstr.Length * 16
                modx = modx + xxstr.Length
                ' The arc's box is 24 by 10 px, swept from 185 to 355 degrees; since angles run
                ' clockwise with y pointing down, that is its upper half. The box's left edge is
                ' len * 8 + 8 px back from the new xx1, near the body's middle; one character at
                ' xx1 0 gives a box from 0 to 24.
                g.DrawArc(pen1b, xx + xx1 - xxstr.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then 'ー（＊注意　Æ Ç は Ï ï と異なる）
                ' Æ stacks + above - as a plus-minus sign, 10 px apart vertically, and advances 17
                ' px.
                g.DrawString("+", fonttype1, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy - 2))
                g.DrawString("-", fonttype1, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy + 8))
                xx1 = xx1 + 17
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "^" Then '2のべき乗（数式モード）
                ' ^ puts a small 2 at body height, advancing 12 px and one unit.
                g.DrawString("2", fonttype2, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy))
                xx1 = xx1 + 12
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then '2の乗（通常m）
                ' Ò and Ó raise a small 2 or 3 by 12 px to exponent height, advancing 12 px and
                ' one unit.
                g.DrawString("2", fonttype2, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy - 12))
                xx1 = xx1 + 12
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then '3の乗（通常m）
                g.DrawString("3", fonttype2, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy - 12))
                xx1 = xx1 + 12
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "¶" Then '√
                ' ¶ draws a root glyph stretched to 1.8 times imgd's height, then a white 8x12
                ' patch at +17 hides part of it. rutox records where the overline will start; the
                ' overline is drawn once the next plain or fraction item has been placed, so it
                ' covers that single item.
                dg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                dg.DrawString("√", fonttype1, Brushes.Black, -7, 0)
                g.DrawImage(imgd, xx + xx1 + 5, yy - 12, 50, 180)   '√
                g.FillRectangle(Brushes.White, xx + xx1 + 17, yy - 12, 8, 12)
                xx1 = xx1 + 13
                modx = modx + 1
                rutoLine = True
                rutox = xx + xx1 + 3
            Else
                ' #num/den# draws a stacked fraction. Once the # is dropped, the text before /
                ' becomes xxstr and the text before the next # becomes yystr. Each removal is
                ' followed by blank padding, leaving the closing # at the head of st. A missing /
                ' or # makes IndexOf return -1 and Strings.Left throw.
                If Strings.Left(st, 1) = "#" Then
                    ' #・・・・・/・・・・#の数字は変わる。（1行の長さを半分とする）１行の場合 1/2 の32字(24×28=48)まで　両行の場合 1/1 の16字
                    st = st.Remove(0, 1) + "  "      '標準を24字＊2行とする。/・・・・#の数字は変わる。
                    mody = st.IndexOf("/") '/を検索
                    xxstr = Strings.Left(st, mody)
                    st = st.Remove(0, mody + 1) + "                   　  " '/を削除し次の#を検索
                    mody = st.IndexOf("#") '#を検索
                    yystr = Strings.Left(st, mody)
                    st = st.Remove(0, mody) + "                    　 "

                    ' The fraction gets 2 px of lead-in, and mary restarts at zero so root
                    ' allowances from an earlier fraction do not widen this bar.
                    xx1 = xx1 + 2
                    mary = 0

                    ' A numerator of "0", or a denominator of "1", is written inline as the
                    ' numerator alone at 15 px per character, with no bar.
                    If xxstr = "0" Then
                        g.DrawString("0", fonttype1, Brushes.Black, CSng(xx + xx1), CSng(yy))
                        xx1 = xx1 + 15
                        modx = modx + 1
                    ElseIf yystr = "1" Then
                        g.DrawString(xxstr, fonttype1, Brushes.Black, CSng(xx + xx1), CSng(yy))
                        xx1 = xx1 + xxstr.Length * 15
                        modx = modx + xxstr.ToString.Length
                    ElseIf xxstr.ToString.Length < yystr.ToString.Length Then
                        xx2 = (yystr.ToString.Length - xxstr.ToString.Length) * 7
                        xx3 = xx + xx1 + 5
                        xx4 = 0
                        rootx = 0
                        rootend = 0
                        rooto = 0
                        pmx = 0
                        For i As Integer = 0 To xxstr.Length - 1
                            ' A √ here records sqx, the position just after the sign, and sqn, the
                            ' count of characters from the √ to the numerator's end, for the
                            ' overline drawn after the loop.
                            If xxstr.Substring(i, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, CSng(xx3 + xx2), CSng(yy - 12))
                                rootx = xx3 + 15 + 5
                                xx3 = xx3 + 15 + 2
                                xx4 = 6
                                rooto = 2
                                sqx = xx3
                                sqn = xxstr.Length - xxstr.IndexOf("√") ' 足す字数 XX2は中央寄せの位置
                            ElseIf xxstr.Substring(i, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, CSng(xx3 + xx2), CSng(yy - 14))
                                g.DrawString("-", fonttype1, Brushes.Black, CSng(xx3 + xx2), CSng(yy - 4))
                                xx3 = xx3 + 14
                            ElseIf xxstr.Substring(i, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, CSng(xx3 + xx2 + 4), CSng(yy - 12))
                                xx3 = xx3 + 10
                            ElseIf xxstr.Substring(i, 1) >= "a" And xxstr.Substring(i, 1) <= "z" Then
                                g.DrawString(xxstr.Substring(i, 1), fonttype3, Brushes.Black, CSng(xx3 + xx2), CSng(yy - 12 - 5 + 2))
                                xx3 = xx3 + 14
                            ElseIf xxstr.Substring(i, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, CSng(xx3 + xx2), CSng(yy - 12))
                                rutoFlag = True
                                g.DrawLine(pen1b, xx3 + xx2 + 18, 25 + yy - 12 - 24, xx3 + xx2 + 18 + 10 + 8, 25 + yy - 12 - 24)
                                xx3 = xx3 + 3 + 14
                                rooto = rooto + 3
                                ' mary adds 5 px per ß/á root to the bar length and to the
                                ' advance. It is zeroed at each fraction.
                                mary = mary + 5
                            ElseIf xxstr.Substring(i, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, CSng(xx3 + xx2), CSng(yy - 12))
                                rutoFlag = True
                                g.DrawLine(pen1b, xx3 + xx2 + 18, 25 + yy - 12 - 24, xx3 + xx2 + 18 + 10 + 8 + 13, 25 + yy - 12 - 24)
                                xx3 = xx3 + 3 + 14
                                rooto = rooto + 3
                                mary = mary + 5
                            Else
                                g.DrawString(xxstr.Substring(i, 1), fonttype1, Brushes.Black, CSng(xx3 + xx2), CSng(yy - 12))
                                xx3 = xx3 + 14
                            End If

                            If xx4 = 6 Then
                                If xxstr.Substring(i, 1) = "+" Or xxstr.Substring(i, 1) = "-" Then
                                    pmx = xx3 + 5 - 14
                                End If
                            End If
                        Next
                        If xxstr.IndexOf("√") >= 0 Then
                            ' The overline is 15 px per counted character, less 7. For #√2/345#,
                            ' sqn = 2 - 0 = 2, giving a 23 px line that starts at sqx + xx2.
                            g.DrawLine(pen1b, sqx + xx2, yy - 11, sqx + xx2 + 15 * sqn - 7, yy - 11)
                        End If

                        ' Denominator glyphs sit 11 px below yy (23 - 12), 15 px apart and
                        ' starting 5 px in. A ß or á here draws a smaller root whose overline lies
                        ' at yy + 16.
                        For i As Integer = 0 To yystr.Length - 1
                            If yystr.Substring(i, 1) >= "a" And yystr.Substring(i, 1) <= "z" Then
                                g.DrawString(yystr.Substring(i, 1), fonttype3, Brushes.Black, CSng(xx + xx1 + 5 + 15 * i), CSng(23 + yy - 12 - 5 + 2))
                            ElseIf yystr.Substring(i, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, CSng(xx + xx1 + 5 + 15 * i), CSng(23 + yy - 12 + 2))
                            ElseIf yystr.Substring(i, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, CSng(xx + xx1 + 5 + 15 * i), CSng(23 + yy - 8))
                                rutoFlag = True
                                g.DrawLine(pen1b, xx + xx1 + 15 + 15 * (i + 1), 25 + yy - 9, xx + xx1 + 15 + 15 * (i + 1) + 10, 25 + yy - 9)
                                mary = mary + 5
                            ElseIf yystr.Substring(i, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, CSng(xx + xx1 + 5 + 15 * i), CSng(23 + yy - 8))
                                rutoFlag = True
                                g.DrawLine(pen1b, xx + xx1 + 15 + 15 * (i + 1), 25 + yy - 9, xx + xx1 + 15 + 15 * (i + 1) + 10 + 15, 25 + yy - 9)
                                mary = mary + 5

                            Else
                                If rutoFlag = False Then
                                    g.DrawString(yystr.Substring(i, 1), fonttype1, Brushes.Black, CSng(xx + xx1 + 5 + 15 * i), CSng(23 + yy - 12))
                                    g.DrawString(yystr.Substring(i, 1), fonttype1, Brushes.Black, CSng(xx + xx1 + 5 + 15 * i), CSng(23 + yy - 12))
                                Else
                                    g.DrawString(yystr.Substring(i, 1), fonttype1, Brushes.Black, CSng(xx + xx1 + 5 + 15 * i), CSng(23 + yy - 8))
                                End If

                            End If
                        Next
                        ' fracw is 13 px per denominator character plus 5. The bar runs at yy + 13
                        ' from +5 to fracw + mary + 13, and xx1 grows by fracw + 12 + mary. For
                        ' #1/12#, fracw = 31, the bar runs from +5 to +44, the advance is 43 and
                        ' modx grows by 3.
                        fracw = yystr.ToString.Length * 13 + 5
                        g.DrawLine(pen1b, xx + xx1 + 5, 25 + yy - 12, xx + xx1 + fracw + mary + 13, 25 + yy - 12)
                        xx1 = xx1 + fracw + 7 + 5 + mary
                        modx = modx + yystr.ToString.Length + 1
                    Else
                        ' Otherwise the numerator sets the width, and xx2 centres the denominator
                        ' instead. A √ sets xx4 = 6, which adds 6 px to the bar and the advance,
                        ' and rooto = 2, which moves every denominator glyph 2 px right.
                        xx2 = (xxstr.ToString.Length - yystr.ToString.Length) * 7
                        xx3 = xx + xx1 + 5
                        xx4 = 0
                        rootx = 0
                        rootend = 0
                        rooto = 0
                        pmx = 0
                        For i As Integer = 0 To xxstr.Length - 1
                            If xxstr.Substring(i, 1) = "√" Then
                                g.DrawString("√", fonttype1, Brushes.Black, CSng(xx3), CSng(yy - 12))
                                rootx = xx3 + 15 + 5
                                xx3 = xx3 + 15 + 2
                                xx4 = 6
                                rooto = 2
                            ElseIf xxstr.Substring(i, 1) = "Æ" Then
                                g.DrawString("+", fonttype1, Brushes.Black, CSng(xx3), CSng(yy - 14))
                                g.DrawString("-", fonttype1, Brushes.Black, CSng(xx3), CSng(yy - 4))
                                xx3 = xx3 + 14
                            ElseIf xxstr.Substring(i, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, CSng(xx3 + 4), CSng(yy - 12))
                                xx3 = xx3 + 10
                            ElseIf xxstr.Substring(i, 1) >= "a" And xxstr.Substring(i, 1) <= "z" Then
                                g.DrawString(xxstr.Substring(i, 1), fonttype3, Brushes.Black, CSng(xx3), CSng(yy - 12 - 5 + 2))
                                xx3 = xx3 + 14
                            ElseIf xxstr.Substring(i, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, CSng(xx3), CSng(yy - 12))
                                rutoFlag = True
                                g.DrawLine(pen1b, xx3 + 18, 25 + yy - 12 - 24, xx3 + 18 + 10 + 8, 25 + yy - 12 - 24)
                                xx3 = xx3 + 3 + 14
                                rooto = rooto + 3
                                mary = mary + 5
                            ElseIf xxstr.Substring(i, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, CSng(xx3), CSng(yy - 12))
                                rutoFlag = True
                                g.DrawLine(pen1b, xx3 + 18, 25 + yy - 12 - 24, xx3 + 18 + 10 + 8 + 13, 25 + yy - 12 - 24)
                                xx3 = xx3 + 3 + 14
                                rooto = rooto + 3
                                mary = mary + 5
                            Else
                                g.DrawString(xxstr.Substring(i, 1), fonttype1, Brushes.Black, CSng(xx3), CSng(yy - 12))
                                xx3 = xx3 + 14
                            End If

                            ' After a √ has been seen (xx4 = 6), each + or - sets pmx to 5 px past
                            ' that sign's starting position.
                            If xx4 = 6 Then
                                If xxstr.Substring(i, 1) = "+" Or xxstr.Substring(i, 1) = "-" Then
                                    pmx = xx3 + 5 - 14
                                End If
                            End If
                        Next
                        ' The root overline starts at rootx, just after the sign. It normally ends
                        ' 5 px past the numerator's last glyph, but when a + or - followed the
                        ' root inside that span, it ends at pmx instead.
                        If xx4 = 6 Then
                            rootend = xx3 + 5
                            If rootend > pmx And pmx > 0 Then
                                g.DrawLine(pen1b, rootx, yy - 11, pmx, yy - 11)
                            Else
                                g.DrawLine(pen1b, rootx, yy - 11, rootend, yy - 11)
                            End If
                        End If
                        For i As Integer = 0 To yystr.Length - 1
                            If yystr.Substring(i, 1) >= "a" And yystr.Substring(i, 1) <= "z" Then
                                g.DrawString(yystr.Substring(i, 1), fonttype3, Brushes.Black, CSng(xx + xx1 + 5 + xx2 + rooto + 15 * i), CSng(23 + yy - 12 - 5 + 2))
                            ElseIf yystr.Substring(i, 1) = "^" Then
                                g.DrawString("2", fonttype2, Brushes.Black, CSng(xx + xx1 + 5 + xx2 + rooto + 15 * i), CSng(23 + yy - 12 + 2))
                            ElseIf yystr.Substring(i, 1) = "ß" Then
                                g.DrawString("√", fonttype1, Brushes.Black, CSng(xx + xx1 + 5 + xx2 + rooto + 15 * i), CSng(23 + yy - 8))
                                rutoFlag = True
                                g.DrawLine(pen1b, xx + xx1 + 15 + xx2 + rooto + 15 * (i + 1), 25 + yy - 9, xx + xx1 + 15 + xx2 + rooto + 15 * (i + 1) + 10, 25 + yy - 9)
                                mary = mary + 5
                            ElseIf yystr.Substring(i, 1) = "á" Then
                                g.DrawString("√", fonttype1, Brushes.Black, CSng(xx + xx1 + 5 + xx2 + rooto + 15 * i), CSng(23 + yy - 8))
                                rutoFlag = True
                                g.DrawLine(pen1b, xx + xx1 + 15 + xx2 + rooto + 15 * (i + 1), 25 + yy - 9, xx + xx1 + 15 + xx2 + rooto + 15 * (i + 1) + 10 + 15, 25 + yy - 9)
                                mary = mary + 5
                            Else
                                If rutoFlag = False Then
                                    g.DrawString(yystr.Substring(i, 1), fonttype1, Brushes.Black, CSng(xx + xx1 + 5 + xx2 + rooto + 15 * i), CSng(23 + yy - 12))
                                Else
                                    g.DrawString(yystr.Substring(i, 1), fonttype1, Brushes.Black, CSng(xx + xx1 + 5 + xx2 + rooto + 15 * i), CSng(23 + yy - 8))
                                End If
                            End If
                        Next
                        ' Example #√3/2#: rootx is +25, xx3 ends at +36 and the overline runs from
                        ' +25 to +41. The 2 sits at +5 + 7 + 2 = +14. fracw = 2 * 14 + 5 = 33, the
                        ' bar runs from +5 to +46 and xx1 grows by 46; all offsets are relative to
                        ' xx1 after its lead-in.
                        fracw = xxstr.ToString.Length * 14 + 5
                        g.DrawLine(pen1b, xx + xx1 + 5, 25 + yy - 12, xx + xx1 + fracw + 7 + xx4 + mary, 25 + yy - 12)
                        xx1 = xx1 + fracw + 7 + 5 + xx4 - 5 + mary
                        modx = modx + xxstr.ToString.Length + 1
                    End If

                Else '通常の文字9ab..表示
                    ' Plain characters use fonttype1 at yy. One Shift_JIS byte counts as
                    ' half-width: 14 px and one unit. Two bytes count as full-width: 28 px and two
                    ' units, except that ° advances only 12 px while still counting two units.
                    g.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, CSng(xx + xx1), CSng(yy))
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                        xx1 = xx1 + 14
                        modx = modx + 1
                    Else
                        If Strings.Left(st, 1) = "°" Then
                            xx1 = xx1 + 12
                        Else
                            xx1 = xx1 + 28
                        End If

                        modx = modx + 2
                    End If
                End If
                ' Draws a pending ¶ overline at yy - 12, from rutox to the current pen position.
                ' It is reached only through this branch, so letters and other markers that follow
                ' ¶ leave it pending.
                If rutoLine = True Then
                    g.DrawLine(pen1b, rutox, yy - 12, xx1 + xx, yy - 12)  '根各の下線
                    rutoLine = False
                End If
            End If

            ' The wrap test runs after every token. If the character after the current one is 。,
            ' ，, , or ｡, it is drawn at the end of this line rather than starting the next. The
            ' current character is removed here, a space keeps the length, and the end-of-loop
            ' Remove then deletes the punctuation.
            If modx >= su * 2 Or xx1 > 27 * su Then

                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, CSng(xx + xx1), CSng(yy))
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                lastx = xx1
                modx = 0
                yy = yy + yy1
                xx1 = 0
            End If
            st = st.Remove(0, 1)
        Next
        ' Only the scratch bitmap and its Graphics are released here; g and img remain in use for
        ' later calls.
        dg.Dispose()
        imgd.Dispose()
    End Sub
    ''' <summary>
    ''' Same markup renderer as gyou2, but drawing onto img3 through g3. It has no branches for Þ,
    ''' Ý, ¶, ß or á, so those characters reach the plain branch and are printed as themselves. It
    ''' keeps no rutoFlag or mary, so denominators never drop and bars get no root allowance. A ^ in
    ''' a denominator is also printed literally.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        ' ByVal x As Integer, ByVal y As Integer, ByVal st As String, st をxyの座標に表示する。 su(1行に表示する字数の半分）改行には対応していない。
        Dim imgd As Bitmap = New Bitmap(50, 100)
        Dim dg As Graphics = Graphics.FromImage(imgd)

        Dim yy1 As Integer
        Dim lastx As Integer
        Dim xx1 As Integer
        Dim xx2 As Integer
        Dim xx3 As Integer
        Dim xx4 As Integer
        Dim rootx As Integer
        Dim sqx As Integer
        Dim sqn As Integer
        Dim rootend As Integer
        Dim pmx As Integer
        Dim rooto As Integer
        Dim fracw As Integer
        Dim modx As Integer
        Dim mody As Integer
        Dim xxstr As String
        Dim yystr As String

        yy1 = 40

        'フォントサイズ
        yy = 12 + yy  ' yyの座標を標準より下げる
        xx1 = 0 '位置調整用
        modx = 0 '表示位置

        For n As Integer = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fonttype3, Brushes.Black, CSng(xx + xx1), CSng(yy - 6 + 2))
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    xx1 = xx1 + 22
                Else
                    xx1 = xx1 + 15
                End If
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fonttype2, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy))
                xx1 = xx1 + 12
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "¡" Then
                g3.DrawString("4", fonttype2, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy))
                xx1 = xx1 + 12
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "Í" Then 'ia
                dg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                dg.DrawString("(", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgd, xx + xx1 + 5, yy - 12, 50, 200)
                xx1 = xx1 + 11
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "Ì" Then 'ha
                dg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                dg.DrawString(")", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgd, xx + xx1 + 3, yy - 12, 50, 200)
                xx1 = xx1 + 14 - 5 + 3
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "Ú" Then 'ia
                dg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                dg.DrawString("{", fonttype1, Brushes.Black, -7, 0)
                g3.DrawImage(imgd, xx + xx1 + 5, yy - 12, 50, 200)
                xx1 = xx1 + 11
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "Ù" Then 'ha
                dg.FillRectangle(Brushes.White, 0, 0, 50, 100)
                dg.DrawString("}", fonttype1, Brushes.Black, -4, 0)
                g3.DrawImage(imgd, xx + xx1 + 3, yy - 12, 50, 200)
                xx1 = xx1 + 14 - 5 + 3
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "&" Then 'ハとエの代わり
                ' Here the body goes into yystr and the padding into xxstr, the reverse of gyou2,
                ' with the same consume-and-pad effect on st.
                st = st.Remove(0, 1) + "   "
                mody = st.IndexOf("&") '次の&を検索
                yystr = Strings.Left(st, mody)
                xxstr = ""
                For n1 As Integer = 1 To yystr.Length + 2
                    xxstr = xxstr & " "
                Next
                st = st.Remove(0, mody) + xxstr
                g3.DrawString("√", fonttype1, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy))
                g3.DrawString(yystr, fonttype1, Brushes.Black, CSng(xx + xx1 + 3 + 19), CSng(yy))
                xx1 = xx1 + yystr.Length * 16 + 24
                modx = modx + yystr.Length + 1
                g3.DrawLine(pen1b, xx + xx1 - yystr.Length * 16, yy + 1, xx + xx1, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then '+誤開閉
                st = st.Remove(0, 1) + "   "
                mody = st.IndexOf("@") '次の@を検索
                yystr = Strings.Left(st, mody)
                xxstr = ""
                For n1 As Integer = 1 To yystr.Length + 2
                    xxstr = xxstr & " "
                Next
                st = st.Remove(0, mody) + xxstr
                g3.DrawString(yystr, fonttype1, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy))
                xx1 = xx1 + yystr.Length * 16
                modx = modx + yystr.Length

            ElseIf Strings.Left(st, 1) = "¢" Then '-
                st = st.Remove(0, 1) + "   "
                mody = st.IndexOf("¢")
                yystr = Strings.Left(st, mody)
                xxstr = ""
                For n1 As Integer = 1 To yystr.Length + 2
                    xxstr = xxstr & " "
                Next
                st = st.Remove(0, mody) + xxstr
                g3.DrawString(yystr, fonttype1, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy))
                xx1 = xx1 + yystr.Length * 16
                modx = modx + yystr.Length
                g3.DrawArc(pen1b, xx + xx1 - yystr.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then 'ー（＊注意　Æ Ç は Ï ï と異なる）
                g3.DrawString("+", fonttype1, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy - 2))
                g3.DrawString("-", fonttype1, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy + 8))
                xx1 = xx1 + 17
                modx = modx + 1

            ElseIf Strings.Left(st, 1) = "^" Then '2のべき乗（数式モード）
                g3.DrawString("2", fonttype2, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy))
                xx1 = xx1 + 12
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "Ò" Then '2の乗（通常m）
                g3.DrawString("2", fonttype2, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy - 12))
                xx1 = xx1 + 12
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "Ó" Then '3の乗（通常m）
                g3.DrawString("3", fonttype2, Brushes.Black, CSng(xx + xx1 + 3), CSng(yy - 12))
                xx1 = xx1 + 12
                modx = modx + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' #・・・・・/・・・・#の数字は変わる。（1行の長さを半分とする）１行の場合 1/2 の32字(24×28=48)まで　両行の場合 1/1 の16字
                st = st.Remove(0, 1) + "  "      '標準を24字＊2行とする。/・・・・#の数字は変わる。
                mody = st.IndexOf("/") '/を検索
                xxstr = Strings.Left(st, mody)
                st = st.Remove(0, mody + 1) + "                   　  " '/を削除し次の#を検索
                mody = st.IndexOf("#") '#を検索
                yystr = Strings.Left(st, mody)
                st = st.Remove(0, mody) + "                    　 "

                xx1 = xx1 + 2

                If xxstr = "0" Then
                    g3.DrawString("0", fonttype1, Brushes.Black, CSng(xx + xx1), CSng(yy))
                    xx1 = xx1 + 15
                    modx = modx + 1
                ElseIf yystr = "1" Then
                    g3.DrawString(xxstr, fonttype1, Brushes.Black, CSng(xx + xx1), CSng(yy))
                    xx1 = xx1 + xxstr.Length * 15
                    modx = modx + xxstr.ToString.Length
                ElseIf xxstr.ToString.Length < yystr.ToString.Length Then
                    xx2 = (yystr.ToString.Length - xxstr.ToString.Length) * 7
                    xx3 = xx + xx1 + 5
                    xx4 = 0
                    rootx = 0
                    rootend = 0
                    rooto = 0
                    pmx = 0
                    For i As Integer = 0 To xxstr.Length - 1
                        If xxstr.Substring(i, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, CSng(xx3 + xx2), CSng(yy - 12))
                            rootx = xx3 + 15 + 5
                            xx3 = xx3 + 15 + 2
                            xx4 = 6
                            rooto = 2
                            sqx = xx3
                            sqn = xxstr.Length - xxstr.IndexOf("√")
                        ElseIf xxstr.Substring(i, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, CSng(xx3 + xx2), CSng(yy - 14))
                            g3.DrawString("-", fonttype1, Brushes.Black, CSng(xx3 + xx2), CSng(yy - 4))
                            xx3 = xx3 + 14
                        ElseIf xxstr.Substring(i, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, CSng(xx3 + xx2 + 4), CSng(yy - 12))
                            xx3 = xx3 + 10
                        Else
                            If xxstr.Substring(i, 1) >= "a" And xxstr.Substring(i, 1) <= "z" Then
                                g3.DrawString(xxstr.Substring(i, 1), fonttype3, Brushes.Black, CSng(xx3 + xx2), CSng(yy - 12 - 5 + 2))
                            Else
                                g3.DrawString(xxstr.Substring(i, 1), fonttype1, Brushes.Black, CSng(xx3 + xx2), CSng(yy - 12))
                            End If
                            xx3 = xx3 + 14
                        End If
                        If xx4 = 6 Then
                            If xxstr.Substring(i, 1) = "+" Or xxstr.Substring(i, 1) = "-" Then
                                pmx = xx3 + 5 - 14
                            End If
                        End If
                    Next
                    If xxstr.IndexOf("√") >= 0 Then
                        g3.DrawLine(pen1b, sqx + xx2, yy - 11, sqx + xx2 + 15 * sqn - 7, yy - 11)
                    End If

                    For i As Integer = 0 To yystr.Length - 1
                        If yystr.Substring(i, 1) >= "a" And yystr.Substring(i, 1) <= "z" Then
                            g3.DrawString(yystr.Substring(i, 1), fonttype3, Brushes.Black, CSng(xx + xx1 + 5 + 15 * i), CSng(23 + yy - 12 - 5 + 2))
                        Else
                            g3.DrawString(yystr.Substring(i, 1), fonttype1, Brushes.Black, CSng(xx + xx1 + 5 + 15 * i), CSng(23 + yy - 12))
                        End If
                    Next
                    fracw = yystr.ToString.Length * 13 + 5
                    g3.DrawLine(pen1b, xx + xx1 + 5, 25 + yy - 12, xx + xx1 + fracw + 13, 25 + yy - 12)
                    xx1 = xx1 + fracw + 7 + 5
                    modx = modx + yystr.ToString.Length + 1
                Else
                    xx2 = (xxstr.ToString.Length - yystr.ToString.Length) * 7
                    xx3 = xx + xx1 + 5
                    xx4 = 0
                    rootx = 0
                    rootend = 0
                    rooto = 0
                    pmx = 0
                    For i As Integer = 0 To xxstr.Length - 1
                        If xxstr.Substring(i, 1) = "√" Then
                            g3.DrawString("√", fonttype1, Brushes.Black, CSng(xx3), CSng(yy - 12))
                            rootx = xx3 + 15 + 5
                            xx3 = xx3 + 15 + 2
                            xx4 = 6
                            rooto = 2
                        ElseIf xxstr.Substring(i, 1) = "Æ" Then
                            g3.DrawString("+", fonttype1, Brushes.Black, CSng(xx3), CSng(yy - 14))
                            g3.DrawString("-", fonttype1, Brushes.Black, CSng(xx3), CSng(yy - 4))
                            xx3 = xx3 + 14
                        ElseIf xxstr.Substring(i, 1) = "^" Then
                            g3.DrawString("2", fonttype2, Brushes.Black, CSng(xx3 + 4), CSng(yy - 12))
                            xx3 = xx3 + 10
                        Else
                            If xxstr.Substring(i, 1) >= "a" And xxstr.Substring(i, 1) <= "z" Then
                                g3.DrawString(xxstr.Substring(i, 1), fonttype3, Brushes.Black, CSng(xx3), CSng(yy - 12 - 5 + 2))
                            Else
                                g3.DrawString(xxstr.Substring(i, 1), fonttype1, Brushes.Black, CSng(xx3), CSng(yy - 12))
                            End If
                            xx3 = xx3 + 14
                        End If
                        If xx4 = 6 Then
                            If xxstr.Substring(i, 1) = "+" Or xxstr.Substring(i, 1) = "-" Then
                                pmx = xx3 + 5 - 14
                            End If
                        End If
                    Next
                    ' The root overline is cut at pmx by the same rule as in gyou2, since that
                    ' state is reset for each fraction here too.
                    If xx4 = 6 Then
                        rootend = xx3 + 5
                        If rootend > pmx And pmx > 0 Then
                            g3.DrawLine(pen1b, rootx, yy - 11, pmx, yy - 11)
                        Else
                            g3.DrawLine(pen1b, rootx, yy - 11, rootend, yy - 11)
                        End If
                    End If
                    For i As Integer = 0 To yystr.Length - 1
                        If yystr.Substring(i, 1) >= "a" And yystr.Substring(i, 1) <= "z" Then
                            g3.DrawString(yystr.Substring(i, 1), fonttype3, Brushes.Black, CSng(xx + xx1 + 5 + xx2 + rooto + 15 * i), CSng(23 + yy - 12 - 5 + 2))
                        Else
                            g3.DrawString(yystr.Substring(i, 1), fonttype1, Brushes.Black, CSng(xx + xx1 + 5 + xx2 + rooto + 15 * i), CSng(23 + yy - 12))
                        End If
                    Next
                    fracw = xxstr.ToString.Length * 14 + 5
                    g3.DrawLine(pen1b, xx + xx1 + 5, 25 + yy - 12, xx + xx1 + fracw + 7 + xx4, 25 + yy - 12)
                    xx1 = xx1 + fracw + 7 + 5 + xx4 - 5
                    modx = modx + xxstr.ToString.Length + 1
                End If

            Else '通常の文字9ab..表示
                g3.DrawString(Strings.Left(st, 1), fonttype1, Brushes.Black, CSng(xx + xx1), CSng(yy))
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    xx1 = xx1 + 14
                    modx = modx + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        xx1 = xx1 + 12
                    Else
                        xx1 = xx1 + 28
                    End If
                    modx = modx + 2
                End If
            End If
            ' Wrapping uses the same 2 * su unit and 27 * su pixel limits, and the same
            ' trailing-punctuation rule, as gyou2.
            If modx >= su * 2 Or xx1 > 27 * su Then

                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fonttype1, Brushes.Black, CSng(xx + xx1), CSng(yy))
                    st = st + " "
                    st = st.Remove(0, 1)
                End If

                lastx = xx1
                modx = 0
                yy = yy + yy1
                xx1 = 0
            End If
            st = st.Remove(0, 1)
        Next
        dg.Dispose()
        imgd.Dispose()

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then copies PictureBox1's image to the clipboard; that image is
    ''' canvas at 610 by 908, not the full-size img. The True argument keeps the data on the
    ''' clipboard after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult =
                MessageBox.Show("クリックボードにコピーしますか？",
                                "",
                                MessageBoxButtons.YesNo,
                                MessageBoxIcon.Asterisk)

        If result = DialogResult.Yes Then
            'OK
            With Me.PictureBox1
                If Not .Image Is Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        Else
            'キャンセル  
        End If


    End Sub

    ''' <summary>
    ''' Builds the sheet once when the form loads: choose fonts, copy data from Form65, paint img,
    ''' then scale it into canvas. Fonts come first because gyou2 draws every glyph with fonttype1
    ''' to fonttype3.
    ''' </summary>
    Private Sub Form67_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' A checked RadioButton1 on Form65 selects the bold font set; otherwise the regular set is
        ' used.
        If Form65.RadioButton1.Checked Then
            fonttype1 = fntb
            fonttype2 = fnttb
            fonttype3 = fntccb
        Else
            fonttype1 = fnt
            fonttype2 = fntt
            fonttype3 = fntcc
        End If
        Dim st As String
        Dim sttt As String
        ' Copies entries 1 to 100 from Form65's arrays, although only entries 1 to 30 are drawn
        ' below.
        For n As Integer = 1 To 100
            monkota(n) = Form65.monkota(n)
            monkotas(n) = Form65.monkotas(n)
            mondai(n) = Form65.mondai(n)
            za(n) = Form65.za(n)
        Next

        ' A new Bitmap starts fully transparent, so img is painted white before any text; the
        ' preview, printout and clipboard copy all inherit this background.
        g.FillRectangle(Brushes.White, 0, 0, img.Width, img.Height)
        st = "　次の計算をしなさい。"
        sttt = "問"
        ' The heading is drawn at the top left with su = 20, so it would wrap at 40 units or
        ' beyond 540 px.
        gyou2(0, 0, sttt + st, 20)

        If monnum <> 10 Then
        ' Two columns of fifteen: problem n sits at y = 121 * n - 40, with its answer 50 px lower
        ' after four spaces. n = 1 gives 81 and 131, and n = 15 gives 1775 and 1825, before gyou2
        ' adds its 12 px. Problems 16 to 30 reuse rows 1 to 15 at x = 686.
        For n As Integer = 1 To 30
            If n <= 15 Then
                ' Labels (10) to (15) have one more half-width digit than (1) to (9). Starting
                ' them at 36 instead of 50 moves them left by exactly that 14 px advance, so the
                ' text after each label lines up.
                If n > 9 Then
                    gyou2(36, 121 * n - 40, "(" + n.ToString + ") " & mondai(n), 35)
                    gyou2(36, 121 * n - 40 + 50, "    =" & monkotas(n), 35)
                Else
                    gyou2(50, 121 * n - 40, "(" + n.ToString + ") " & mondai(n), 35)
                    gyou2(50, 121 * n - 40 + 50, "    =" & monkotas(n), 35)
                End If
            Else
                gyou2(686, 121 * (n - 15) - 40, "(" + n.ToString + ") " & mondai(n), 35)
                gyou2(686, 121 * (n - 15) - 40 + 50, "    =" & monkotas(n), 35)
            End If
        Next
        End If

        ' With monnum = 10, the answer follows the problem on the same line after " =", using the
        ' same rows and x positions.
        If monnum = 10 Then
            For n As Integer = 1 To 30
                If n <= 15 Then
                    If n > 9 Then
                        gyou2(36, 121 * n - 40, "(" + n.ToString + ") " & mondai(n) & " =" & monkotas(n), 35)
                    Else
                        gyou2(50, 121 * n - 40, "(" + n.ToString + ") " & mondai(n) & " =" & monkotas(n), 35)
                    End If
                Else
                    gyou2(686, 121 * (n - 15) - 40, "(" + n.ToString + ") " & mondai(n) & " =" & monkotas(n), 35)
                End If
            Next
        End If

        ' A vertical divider at x = 650 separates the left column from the right column at 686,
        ' running from y = 50 to y = 1910.
        g.DrawLine(pen1b, 650, 50, 650, 1910)
        ' Scales the whole 1300 by 1935 sheet into canvas at about 0.469 in both directions.
        ' PictureBox1 shows canvas, a separate bitmap, so later drawing on img appears there only
        ' if this copy is repeated.
        gc.DrawImage(img, 0, 0, 610, 908)
        PictureBox1.Image = CType(canvas, Image)

    End Sub
End Class
