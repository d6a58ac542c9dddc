''' <summary>
''' Drives Form1 as a user would: the form shown, its boxes and ticks set, a button clicked,
''' the "done" box closed, then the bytes on disk checked.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' The UTF-8 byte order mark: files the form rewrites as UTF-8 are expected to start with it,
    ''' even when the original had none.
    ''' </summary>
    Private Shared ReadOnly Utf8Bom As Byte() = {&HEF, &HBB, &HBF}
    Private Shared ReadOnly Sjis As Encoding = Encoding.GetEncoding("shift_jis")

    ''' <summary>
    ''' Makes a fresh random folder under the temp path with a "sub" folder inside, so each test can
    ''' check that files below the top folder are reached too.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(dir, "sub"))
        Return dir
    End Function

    ''' <summary>Shows the form and clicks the button, closing the "done" box when it comes.</summary>
    Private Shared Sub Click(form As QuickGrep4.Form1, button As Button)
        ' Set by the tick handler, so the final assert shows whether a second form ever appeared.
        Dim closed As Boolean = False
        Dim timer As New Timer With {.Interval = 100}
        ' PerformClick runs on this thread and returns only after the handler ends, so these ticks
        ' can fire only while the handler keeps messages flowing, such as while its "done" box is
        ' open.
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       ' The single-line If makes all three statements
                                       ' conditional, so only the first form other than the tested
                                       ' one is closed per tick.
                                       If open IsNot form Then open.Close() : closed = True : Exit For
                                   Next
                               End Sub
        form.Show()
        timer.Start()
        button.PerformClick()
        ' Dispose stops the timer once the click has returned, so it cannot close forms in later
        ' steps.
        timer.Dispose()
        Assert.True(closed, "no ""done"" box")
    End Sub

    <Fact>
    Public Sub ReplaceRewritesShiftJisAndUtf8FilesOfTheTickedTypes()
        Dim dir As String = NewFolder()
        ' Search and replace are meant to match "Hello", "HELLO" and "hello" alike, while the .txt
        ' file serves as a control for the file-type ticks.
        File.WriteAllBytes(Path.Combine(dir, "a.htm"), Encoding.UTF8.GetBytes("日本 Hello"))
        File.WriteAllBytes(Path.Combine(dir, "sub", "b.html"), Sjis.GetBytes("日本 HELLO"))
        File.WriteAllBytes(Path.Combine(dir, "sub", "c.txt"), Encoding.UTF8.GetBytes("日本 hello"))
        File.WriteAllBytes(Path.Combine(dir, "d.htm"), Encoding.ASCII.GetBytes("hello"))
        Using form As New QuickGrep4.Form1()
            form.TextBox1.Text = dir
            form.TextBox2.Text = "hello"
            form.TextBox3.Text = "さようなら"
            Click(form, form.Button1)
            Assert.Equal(Utf8Bom.Concat(Encoding.UTF8.GetBytes("日本 さようなら")), File.ReadAllBytes(Path.Combine(dir, "a.htm")))
            Assert.Equal(Sjis.GetBytes("日本 さようなら"), File.ReadAllBytes(Path.Combine(dir, "sub", "b.html")))
            ' Without CheckBox2 ticked the .txt file is left byte for byte as written.
            Assert.Equal(Encoding.UTF8.GetBytes("日本 hello"), File.ReadAllBytes(Path.Combine(dir, "sub", "c.txt")))
            ' A pure ASCII file comes back written as Shift_JIS.
            Assert.Equal(Sjis.GetBytes("さようなら"), File.ReadAllBytes(Path.Combine(dir, "d.htm")))

            form.CheckBox2.Checked = True
            Click(form, form.Button1)
        End Using
        Assert.Equal(Utf8Bom.Concat(Encoding.UTF8.GetBytes("日本 さようなら")), File.ReadAllBytes(Path.Combine(dir, "sub", "c.txt")))
    End Sub

    <Fact>
    Public Sub ImgAltCheckAddsAltWhereMissing()
        Dim dir As String = NewFolder()
        ' Only the first img lacks alt, so the second must stay untouched.
        File.WriteAllBytes(Path.Combine(dir, "a.htm"), Encoding.UTF8.GetBytes("日本<img src=""a.png""><img src=""b.png"" alt="""">"))
        File.WriteAllBytes(Path.Combine(dir, "sub", "b.html"), Sjis.GetBytes("日本<img src=""c.png"">"))
        File.WriteAllBytes(Path.Combine(dir, "sub", "c.html"), Encoding.ASCII.GetBytes("<img src=""d.png"">"))
        Using form As New QuickGrep4.Form1()
            form.TextBox1.Text = dir
            Click(form, form.Button2)
        End Using
        ' alt="" goes in straight after "img", and each file keeps its own encoding apart from the
        ' added UTF-8 byte order mark.
        Assert.Equal(Utf8Bom.Concat(Encoding.UTF8.GetBytes("日本<img alt="""" src=""a.png""><img src=""b.png"" alt="""">")),
                     File.ReadAllBytes(Path.Combine(dir, "a.htm")))
        Assert.Equal(Sjis.GetBytes("日本<img alt="""" src=""c.png"">"), File.ReadAllBytes(Path.Combine(dir, "sub", "b.html")))
        Assert.Equal(Encoding.ASCII.GetBytes("<img alt="""" src=""d.png"">"), File.ReadAllBytes(Path.Combine(dir, "sub", "c.html")))
    End Sub

    <Fact>
    Public Sub GetTextFileEncodeTellsEachEncoding()
        ' One temp file is overwritten for each case in turn.
        Dim name As String = Path.GetTempFileName()
        Dim cases = New Dictionary(Of String, Byte()) From {
            {"JIS", {&H1B, &H24, &H42, &H24, &H22, &H1B, &H28, &H42}},
            {"EUC", {&HA4, &HA2}},
            {"SHIFT_JIS", {&H82, &HA0}},
            {"UTF-8", {&HE3, &H81, &H82}},
            {"ASCII", {}},
            {"UNICODE", {&H0, &H41}},
            {"", {&HFF}}}
        For Each c In cases
            File.WriteAllBytes(name, c.Value)
            ' An empty key stands for a file whose encoding should not be recognised, where the
            ' method is expected to return Nothing.
            Assert.Equal(If(c.Key = "", Nothing, c.Key), QuickGrep4.Form1.GetTextFileEncode(name))
        Next
    End Sub

End Class
