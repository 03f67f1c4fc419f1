' Tests of the program's jobs, through its own forms as the program joins them (default form
' instances). Run under Mono and Xvfb as the README says; the last line is "N passed, N failed".
Module Program
    ReadOnly F As Global.平方根計算.My.MyProject.MyForms = Global.平方根計算.My.MyProject.Forms
    Dim passed, failed As Integer

    Sub Check(name As String, ok As Boolean, Optional detail As String = "")
        If ok Then passed += 1 Else failed += 1
        Console.WriteLine(If(ok, "pass  ", "FAIL  ") & name & If(ok Or detail = "", "", ": " & detail))
    End Sub

    Sub Click(form As Form, name As String)
        CType(form.Controls.Find(name, True)(0), Button).PerformClick()
        Application.DoEvents()
    End Sub

    Sub SetText(form As Form, name As String, text As String)
        form.Controls.Find(name, True)(0).Text = text
    End Sub

    ' True when the image has ink: some pixels darker than the white page.
    Function Drawn(img As Image) As Boolean
        If img Is Nothing Then Return False
        Dim bmp As New Bitmap(img), dark = 0
        For y = 0 To bmp.Height - 1 Step 3
            For x = 0 To bmp.Width - 1 Step 3
                If bmp.GetPixel(x, y).GetBrightness() < 0.5 Then dark += 1
            Next
        Next
        Return dark > 20
    End Function

    Function Picture(form As Form, Optional name As String = "PictureBox1") As Image
        Return CType(form.Controls.Find(name, True)(0), PictureBox).Image
    End Function

    ' "" when the answer equals the problem in value and is in the answer form, else the fault.
    Function AnswerFault(dai As String, kota As String, Optional ordered As Boolean = True) As String
        Try
            Dim a = Markup.Eval(dai), b = Markup.Eval(kota)
            If Math.Abs(a - b) > 0.000001 * Math.Max(1, Math.Abs(a)) Then Return dai & " = " & a & ", but " & kota & " = " & b
        Catch ex As FormatException
            Return ex.Message
        End Try
        Dim fault = Markup.FormError(kota, ordered)
        If fault = "" And kota.IndexOfAny("ßáÞÝ".ToCharArray()) >= 0 Then fault = "root markup in the answer"
        Return If(fault = "", "", kota & ": " & fault)
    End Function

    ' Each type X1…X7 of the generator gives 30 different problems, each answer right and in form.
    ' Set E writes the terms of E1's answers in the problem's order: not checked there.
    Sub Generators(gen As Object, digit As Integer, letter As String, Optional ordered As Boolean = True)
        For n = 1 To 7
            Dim seen As New HashSet(Of String), fault = ""
            For i = 1 To 3000
                CallByName(gen, "squroot" & digit & n, CallType.Method)
                seen.Add(gen.dai)
                If fault = "" Then fault = AnswerFault(gen.dai, gen.kota, ordered)
            Next
            Check(letter & n & " gives 30 different problems, answers equal and in answer form", seen.Count >= 30 And fault = "", seen.Count & " different; " & fault)
        Next
    End Sub

    ' 計算X1, 答え and 印刷実行 of a generator: the sheets open drawn with the generator's problems.
    Sub PrintRun(gen As Form, sheetName As String, answersName As String, Optional ordered As Boolean = True)
        gen.Show()
        Click(gen, "Button1")
        Dim g As Object = gen
        Check(gen.Name & " 計算1 makes 30 problems", Enumerable.Range(1, 30).All(Function(i) AnswerFault(g.mondai(i), g.monkotas(i), ordered) = "") And Drawn(Picture(gen)))
        Click(gen, "Button7")
        Check(gen.Name & " 答え draws the answers", Drawn(Picture(gen, "PictureBox3")))
        Click(gen, "Button8")
        Dim sheet As Object = Application.OpenForms(sheetName), answers = Application.OpenForms(answersName)
        Check(gen.Name & " 印刷実行 opens " & sheetName & " and " & answersName & " drawn", sheet IsNot Nothing AndAlso answers IsNot Nothing AndAlso Drawn(Picture(sheet)) And Drawn(Picture(answers)) And sheet.mondai(30) = g.mondai(30))
    End Sub

    ' The selection window with codes in its 30 slots makes its problem and answer sheets.
    Sub Selection(sel As Form, sheetName As String, answersName As String, codes As String(), Optional ordered As Boolean = True)
        sel.Show()
        For i = 1 To 30
            SetText(sel, "ComboBox" & i, codes((i - 1) Mod codes.Length))
        Next
        Click(sel, "Button1")
        Dim s As Object = sel, fault = ""
        For i = 1 To 30
            If fault = "" Then fault = AnswerFault(s.mondai(i), s.monkotas(i), ordered)
        Next
        Dim sheet = Application.OpenForms(sheetName), answers = Application.OpenForms(answersName)
        Check(sel.Name & " makes " & sheetName & " and " & answersName & " from " & String.Join(" ", codes), fault = "" AndAlso sheet IsNot Nothing AndAlso answers IsNot Nothing AndAlso Drawn(Picture(sheet)) And Drawn(Picture(answers)), fault)

        ' A blank slot gives an empty problem; the window must not loop for ever looking for a
        ' different one. The watchdog ends the run as a failure if the click never returns.
        Dim blank = sel.Name & " makes the sheets with slot 1 left blank"
        SetText(sel, "ComboBox1", "")
        Using watchdog As New Threading.Timer(Sub()
                                                   Check(blank, False, "the click never returns")
                                                   Console.WriteLine(passed & " passed, " & failed & " failed")
                                                   Environment.Exit(1)
                                               End Sub, Nothing, 30000, Threading.Timeout.Infinite)
            Click(sel, "Button1")
        End Using
        Check(blank, s.mondai(1) = "" And s.mondai(2) <> "")
    End Sub

    ' A tile of the example window opens the generator on its type; tile 8 is type 7.
    Sub ExampleTile(ex As Form, genName As String)
        ex.Show()
        Dim tile = ex.Controls.Find("PictureBox8", True)(0)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tile, {EventArgs.Empty})
        Dim gen As Object = Application.OpenForms(genName)
        Check(ex.Name & "'s tile 8 opens " & genName & " on type 7", gen IsNot Nothing AndAlso gen.monnum = 7 AndAlso Drawn(Picture(gen)))
    End Sub

    ' The start makes Form1 the main form; its buttons open every generator and example window.
    Sub Start()
        Dim app = Global.平方根計算.My.MyProject.Application, flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim base = GetType(ApplicationServices.WindowsFormsApplicationBase)
        base.GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Dim main As Form = base.GetProperty("MainForm", flags).GetValue(app)
        Check("the start makes Form1 the main form", main Is F.Form1)
        main.Show()
        For n = 1 To 7
            Click(main, "Button" & n)
        Next
        Check("Form1 opens Form11…Form61 and Form14…Form64", Enumerable.Range(1, 6).All(Function(n) Application.OpenForms("Form" & n & "1") IsNot Nothing And Application.OpenForms("Form" & n & "4") IsNot Nothing))
    End Sub

    ' A code list saved by the selection window loads back into its slots.
    Sub SaveLoad(sel As Form, codes As String())
        sel.Show()
        For i = 1 To 30
            SetText(sel, "ComboBox" & i, codes(i Mod codes.Length))
        Next
        SetText(sel, "ComboBox37", "test" & sel.Name)
        Click(sel, "Button8")
        For i = 1 To 30
            SetText(sel, "ComboBox" & i, "")
        Next
        SetText(sel, "ComboBox38", "test" & sel.Name)
        Click(sel, "Button9")
        Check(sel.Name & " loads back a saved code list", Enumerable.Range(1, 30).All(Function(i) sel.Controls.Find("ComboBox" & i, True)(0).Text = codes(i Mod codes.Length)))
    End Sub

    Function Main() As Integer
        ' The forms keep code lists under .\dataSR11\ (and the like) of the working folder.
        Dim work = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "work")
        If IO.Directory.Exists(work) Then IO.Directory.Delete(work, True)
        For Each d In {"dataSR11", "dataSR22", "dataSR33", "dataSR44", "dataSR55", "dataSR66"}
            IO.Directory.CreateDirectory(IO.Path.Combine(work, d))
        Next
        Environment.CurrentDirectory = work

        Start()

        ' Set A
        Generators(F.Form11, 1, "A")
        PrintRun(F.Form11, "Form12", "Form13")
        Selection(F.Form15, "Form16", "Form17", {"A1", "A2", "A3", "A4", "A5", "A6", "A7"})
        SaveLoad(F.Form15, {"A3", "A7", "A1"})
        ExampleTile(F.Form14, "Form11")

        ' Set B
        Generators(F.Form21, 2, "B")
        PrintRun(F.Form21, "Form22", "Form23")
        Selection(F.Form25, "Form26", "Form27", {"A1", "B1", "A2", "B2", "A3", "B3", "A4", "B4", "A5", "B5", "A6", "B6", "A7", "B7"})
        SaveLoad(F.Form25, {"B3", "A7", "B1"})
        ExampleTile(F.Form24, "Form21")

        ' Set C
        Generators(F.Form31, 3, "C")
        PrintRun(F.Form31, "Form32", "Form33")
        Selection(F.Form35, "Form36", "Form37", {"C1", "A1", "B2", "C2", "C3", "A3", "C4", "B4", "C5", "C6", "B6", "C7"})
        SaveLoad(F.Form35, {"C3", "A7", "B1"})
        ExampleTile(F.Form34, "Form31")

        ' Set D
        Generators(F.Form41, 4, "D")
        PrintRun(F.Form41, "Form42", "Form43")
        Selection(F.Form45, "Form46", "Form47", {"D1", "A2", "D2", "B3", "D3", "C4", "D4", "D5", "D6", "D7"})
        SaveLoad(F.Form45, {"D3", "C7", "A1"})
        ExampleTile(F.Form44, "Form41")

        ' Set E
        Generators(F.Form51, 5, "E", False)
        PrintRun(F.Form51, "Form52", "Form53", False)
        Selection(F.Form55, "Form56", "Form57", {"E1", "D1", "E2", "C2", "E3", "B3", "E4", "A4", "E5", "E6", "E7"}, False)
        SaveLoad(F.Form55, {"E3", "D7", "A1"})
        ExampleTile(F.Form54, "Form51")

        ' Set F
        Generators(F.Form61, 6, "F")
        PrintRun(F.Form61, "Form62", "Form63")
        Selection(F.Form65, "Form66", "Form67", {"F1", "A1", "F2", "B2", "F3", "C3", "F4", "D4", "F5", "E5", "F6", "F7"})
        SaveLoad(F.Form65, {"F3", "E7", "A1"})
        ExampleTile(F.Form64, "Form61")

        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0, 0, 1)
    End Function
End Module
