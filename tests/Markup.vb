' Test helper: evaluates the problem markup of ../shared/problem-types.md numerically and checks
' that an answer is in the answer form (square-free radicands, reduced, rationalised, ordered).
Imports System.Text.RegularExpressions

Public Module Markup
    ''' <summary>
    ''' Shared parser state: s is the stripped input and p the index of the next unread character,
    ''' which every parsing function reads and advances, so one Eval must finish before another
    ''' starts.
    ''' </summary>
    Private s As String, p As Integer

    Public Function Eval(text As String) As Double
        ' Þ, Ý and spaces are dropped before parsing, so they never reach the grammar, and p is
        ' reset so an earlier failed call leaves no position behind.
        s = text.Replace("Þ", "").Replace("Ý", "").Replace(" ", "")
        p = 0
        Dim v = Expr()
        ' Leftover text means the grammar stopped early, e.g. at a stray ")".
        If p <> s.Length Then Throw New FormatException("unparsed at " & p & ": " & text)
        Return v
    End Function

    Private Function Peek() As Char
        ' ChrW(0) marks the end and matches no operator or digit test, so every loop stops there.
        Return If(p < s.Length, s(p), ChrW(0))
    End Function

    Private Function Expr() As Double
        Dim v = Term()
        ' Left-associative: "5-2-1" is (5-2)-1 = 2.
        Do While Peek() = "+"c Or Peek() = "-"c
            Dim op = s(p) : p += 1
            v = If(op = "+"c, v + Term(), v - Term())
        Loop
        Return v
    End Function

    Private Function Term() As Double
        Dim v = Unit()
        Do While Peek() = "×"c Or Peek() = "÷"c
            Dim op = s(p) : p += 1
            v = If(op = "×"c, v * Unit(), v / Unit())
        Loop
        Return v
    End Function

    ' Juxtaposed factors (k&n&, &a&(…), (…)(…)) bind tighter than × and ÷.
    Private Function Unit() As Double
        ' The minus covers the whole Unit with its juxtaposed factors, so "-2&3&" is -(2·√3).
        If Peek() = "-"c Then p += 1 : Return -Unit()
        Dim v = Factor()
        ' A digit, &, ( or # after a factor starts another one that is multiplied in: "2&3&" gives
        ' 2·√3 ≈ 3.464.
        Do While "0123456789&(#".IndexOf(Peek()) >= 0
            v *= Factor()
        Loop
        Return v
    End Function

    Private Function Factor() As Double
        Dim v As Double
        Dim c = Peek()
        If Char.IsDigit(c) Then
            v = Number()
        ElseIf c = "&"c Then
            p += 1 : v = Math.Sqrt(Number())
            Expect("&"c)
        ElseIf c = "("c Then
            p += 1 : v = Expr()
            Expect(")"c)
        ElseIf c = "#"c Then
            p += 1
            ' #a/b# is a fraction: Part reads the numerator up to "/" and the denominator up to
            ' "#", so "#√2/2#" gives √2/2 ≈ 0.707.
            Dim num = Part("/"c)
            v = num / Part("#"c)
        Else
            Throw New FormatException("unexpected '" & c & "' at " & p & ": " & s)
        End If
        ' "^" squares the factor just read: "&3&^" is 3.
        If Peek() = "^"c Then p += 1 : v *= v
        Return v
    End Function

    ' A fraction part: [-][digits][√|ß|á digits], up to the terminator.
    Private Function Part(stopAt As Char) As Double
        Dim sign = 1.0
        If Peek() = "-"c Then sign = -1 : p += 1
        ' The coefficient defaults to 1, so a bare "√2" part is √2.
        Dim k = 1.0
        If Char.IsDigit(Peek()) Then k = Number()
        If "√ßá".IndexOf(Peek()) >= 0 Then p += 1 : k *= Math.Sqrt(Number())
        Expect(stopAt)
        Return sign * k
    End Function

    Private Function Number() As Double
        Dim st = p
        Do While Char.IsDigit(Peek()) : p += 1 : Loop
        If st = p Then Throw New FormatException("number expected at " & p & ": " & s)
        ' Only digits are read, so numbers are whole.
        Return Double.Parse(s.Substring(st, p - st))
    End Function

    Private Sub Expect(c As Char)
        If Peek() <> c Then Throw New FormatException("'" & c & "' expected at " & p & ": " & s)
        p += 1
    End Sub

    Private Function SquareFree(m As Integer) As Boolean
        ' Squares are tried up to 100², and m below 2 counts as not square-free.
        For k = 2 To 100
            If m Mod (k * k) = 0 Then Return False
        Next
        Return m >= 2
    End Function

    Private Function Gcd(a As Integer, b As Integer) As Integer
        ' Euclid: Gcd(6,4) → Gcd(4,2) → Gcd(2,0) = 2.
        Return If(b = 0, a, Gcd(b, a Mod b))
    End Function

    ' Returns "" when the answer is in the answer form, else the reason. Unordered, the terms may
    ' stand in any order, but like ones must still be combined.
    Public Function FormError(answer As String, Optional ordered As Boolean = True) As String
        ' "0" is the only accepted zero, since the integer term rejects 0.
        If answer = "0" Then Return ""
        ' \G anchors each match at pos, so terms must follow one another with no gap; the
        ' alternatives are integer, [k]&r&, #[k]√r/d# and #a/b#.
        Dim tok As New Regex("\G([+-]?)(?:(\d+)(?![\d&])|([1-9]\d*)?&(\d+)&|#([1-9]\d*)?√(\d+)/(\d+)#|#(\d+)/(\d+)#)")
        Dim pos = 0, n = 0, last = 1, radicands As New HashSet(Of Integer)
        Do While pos < answer.Length
            Dim m = tok.Match(answer, pos)
            If Not m.Success Then Return "bad token at " & pos
            Dim sign = m.Groups(1).Value
            If n = 0 And sign = "+" Then Return "leading +"
            If n > 0 And sign = "" Then Return "term without sign"
            ' rad is both the ordering key and the like-term key: 1 for rational terms, otherwise
            ' the radicand.
            Dim rad = 0
            If m.Groups(2).Success Then
                If n > 0 And ordered Then Return "integer not first"
                rad = 1
                If Integer.Parse(m.Groups(2).Value) = 0 OrElse m.Groups(2).Value.StartsWith("0") Then Return "zero or padded integer"
            ElseIf m.Groups(4).Success Then
                If m.Groups(3).Value = "1" Then Return "coefficient 1 written"
                rad = Integer.Parse(m.Groups(4).Value)
            ElseIf m.Groups(6).Success Then
                rad = Integer.Parse(m.Groups(6).Value)
                Dim k = If(m.Groups(5).Success, Integer.Parse(m.Groups(5).Value), 1)
                Dim d = Integer.Parse(m.Groups(7).Value)
                If k = 1 And m.Groups(5).Success Then Return "coefficient 1 written"
                ' "#2√3/4#" fails here because Gcd(2,4) = 2.
                If d < 2 Or Gcd(k, d) <> 1 Then Return "fraction not reduced"
            Else
                Dim a = Integer.Parse(m.Groups(8).Value), b = Integer.Parse(m.Groups(9).Value)
                If b < 2 Or a = 0 Or Gcd(a, b) <> 1 Then Return "fraction not reduced"
                rad = 1
            End If
            If rad > 1 And Not SquareFree(rad) Then Return "radicand " & rad & " not square-free"
            ' A repeated radicand fails, e.g. "2&3&+&3&"; with duplicates rejected, ordered
            ' answers need strictly rising radicands, rationals first, so "&2&+3" fails.
            If Not radicands.Add(rad) Then Return "like terms not combined"
            If ordered And rad < last Then Return "terms not in order"
            last = rad
            pos += m.Length
            n += 1
        Loop
        ' An empty answer skips the loop and gets "empty".
        Return If(n = 0, "empty", "")
    End Function
End Module
