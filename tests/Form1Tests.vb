<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test writes a settings file beside the test exe, opens Form1 and works it through its
''' controls, as the program joins them.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Text before the first "===Name===" line belongs to no category, and each "---" splits
    ''' snippets, so Greetings holds three snippets (the first spans two lines), Code two and Signs
    ''' one.
    ''' </summary>
    Private Shared ReadOnly Sample As String = String.Join(vbLf, {
        "text before the first header", "===Greetings===", "Hello there", "How are you?", "---",
        "Thanks", "---", "Bye now", "===Code===", "For loop", "Next", "---", "If block",
        "===Signs===", "Regards"})

    ''' <summary>
    ''' Every form made by Open is kept here so that Dispose can close it after the test. Forms made
    ''' elsewhere must be disposed by their own test.
    ''' </summary>
    Private opened As New List(Of Form1)
    Private categoryBox, snippetBox As TextBox
    Private categoryList, snippetList As ListBox
    Private categoryLabel, preview As RichTextBox

    Private Function Open(settings As String) As Form1
        ' The file is overwritten before the form is built and shown, so each Open starts from the
        ' given text. Because test parallelization is off for the assembly, no other test can
        ' replace this file, the clipboard or the current folder meanwhile.
        File.WriteAllText(Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Quick3.Tests.ini"), settings)
        Dim form As New Form1()
        opened.Add(form)
        form.Show()
        ' The fields are reassigned on every Open, so after a second Open in a test they point at
        ' the newest form.
        categoryBox = form.Controls("TextBox1")
        snippetBox = form.Controls("TextBox2")
        categoryList = form.Controls("ListBox1")
        snippetList = form.Controls("ListBox2")
        categoryLabel = form.Controls("RichTextBox1")
        preview = form.Controls("RichTextBox2")
        Return form
    End Function

    ''' <summary>Raises KeyDown on a control, as a key press does.</summary>
    Private Shared Sub Press(control As Control, key As Keys)
        ' OnKeyDown is protected, so reflection calls it directly. This runs the KeyDown handlers
        ' without focus or a real key message, and modifier combinations such as Control Or A
        ' arrive as one KeyData value.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {New KeyEventArgs(key)})
    End Sub

    Private Shared Function Items(list As ListBox) As String()
        ' Cast throws if any item is not a String, so the lists must hold plain strings.
        Return list.Items.Cast(Of String)().ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form In opened
            form.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub StartListsCategoriesAndPreviewsTheFirstSnippet()
        Dim form = Open(Sample)
        ' The window title is expected to be the process name, whatever the settings hold.
        Assert.Equal(Process.GetCurrentProcess().ProcessName, form.Text)
        Assert.Equal({"Greetings", "Code", "Signs"}, Items(categoryList))
        Assert.Equal(0, categoryList.SelectedIndex)
        Assert.Equal({"Hello there", "Thanks", "Bye now"}, Items(snippetList))
        Assert.Equal(0, snippetList.SelectedIndex)
        ' The list shows only a snippet's first line, while the preview shows all of its lines
        ' joined by vbLf.
        Assert.Equal("Hello there" & vbLf & "How are you?", preview.Text)

        ' A header on the first line is read; a blank snippet is dropped.
        Open(String.Join(vbCrLf, {"===Notes===", "First", "---", " ", "---", "Second"}))
        ' The input here uses vbCrLf, yet the items carry no trailing carriage return.
        Assert.Equal({"Notes"}, Items(categoryList))
        Assert.Equal({"First", "Second"}, Items(snippetList))
    End Sub

    <Fact>
    Public Sub TypingInTheCategoryBoxFiltersCategories()
        Open(Sample)
        ' Only "Code" contains "co" in any case, so one category remains, it is selected, and its
        ' snippets fill the list.
        categoryBox.Text = "CO"
        Assert.Equal({"Code"}, Items(categoryList))
        Assert.Equal(0, categoryList.SelectedIndex)
        Assert.Equal({"For loop", "If block"}, Items(snippetList))

        categoryBox.Text = "zz"
        Assert.Empty(categoryList.Items)
        Assert.Empty(snippetList.Items)
        Assert.Equal("", preview.Text)
    End Sub

    <Fact>
    Public Sub TypingInTheSnippetBoxFiltersSnippets()
        Open(Sample)
        snippetBox.Text = "BYE"
        Assert.Equal({"Bye now"}, Items(snippetList))
        Assert.Equal(0, snippetList.SelectedIndex)
        Assert.Equal("Bye now", preview.Text)

        ' With no category listed, the snippet list and the preview stay empty.
        categoryBox.Text = "zz"
        snippetBox.Text = "b"
        Assert.Empty(snippetList.Items)
        Assert.Equal("", preview.Text)
    End Sub

    <Fact>
    Public Sub UpAndDownInTheCategoryBoxMoveAndWrap()
        Open(Sample)
        ' Up from index 0 wraps to the last category, 2. Down from 2 then wraps back to 0.
        Press(categoryBox, Keys.Up)
        Assert.Equal(2, categoryList.SelectedIndex)
        Assert.Equal("Signs", categoryLabel.Text)
        Assert.Equal({"Regards"}, Items(snippetList))
        Press(categoryBox, Keys.Down)
        Assert.Equal(0, categoryList.SelectedIndex)
        Assert.Equal("Greetings", categoryLabel.Text)

        ' With one category left, Down wraps from 0 to 0, and the label still names Code.
        categoryBox.Text = "co"
        Press(categoryBox, Keys.Down)
        Assert.Equal("Code", categoryLabel.Text)
    End Sub

    <Fact>
    Public Sub UpAndDownInTheSnippetBoxMoveAndWrap()
        Open(Sample)
        Press(snippetBox, Keys.Up)
        Assert.Equal(2, snippetList.SelectedIndex)
        Assert.Equal("Bye now", preview.Text)
        Press(snippetBox, Keys.Down)
        Assert.Equal(0, snippetList.SelectedIndex)
        Assert.Equal("Hello there" & vbLf & "How are you?", preview.Text)

        ' A new category lists all its snippets, whatever the snippet box holds.
        snippetBox.Text = "bye"
        ' Neither Code snippet contains "bye", yet both are listed, so Down moves from index 0 to
        ' 1.
        Press(categoryBox, Keys.Down)
        Press(snippetBox, Keys.Down)
        Assert.Equal("If block", preview.Text)
    End Sub

    <Fact>
    Public Sub EnterCopiesTheHighlightedSnippet()
        Open(Sample)
        Press(snippetBox, Keys.Enter)
        ' Enter copies the whole snippet, not just the line shown in the list.
        Assert.Equal("Hello there" & vbLf & "How are you?", Clipboard.GetText())

        snippetBox.Text = "bye"
        Press(snippetBox, Keys.Enter)
        Assert.Equal("Bye now", Clipboard.GetText())
        ' The clipboard is reset so that the next assertion proves Enter in the list copied again.
        Clipboard.SetText("-")
        Press(snippetList, Keys.Enter)
        Assert.Equal("Bye now", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub ChoosingInTheListsShowsSnippetsAndPreview()
        Open(Sample)
        ' A selection made in code refills the snippet list and selects its first item, as a click
        ' would.
        categoryList.SelectedIndex = 1
        Assert.Equal({"For loop", "If block"}, Items(snippetList))
        Assert.Equal("For loop" & vbLf & "Next", preview.Text)
        snippetList.SelectedIndex = 1
        Assert.Equal("If block", preview.Text)

        categoryList.SelectedIndex = 0
        ' "e" keeps "Hello there" and "Bye now" but drops "Thanks". Index 1 is therefore "Bye
        ' now", which also shows the match is not only at the start.
        snippetBox.Text = "e"
        snippetList.SelectedIndex = 1
        Assert.Equal("Bye now", preview.Text)
    End Sub

    <Fact>
    Public Sub CtrlASelectsTheWholeText()
        Open(Sample)
        For Each box In {categoryBox, snippetBox}
            box.Text = "co"
            box.Select(0, 0)
            Press(box, Keys.Control Or Keys.A)
            ' A length of 2 is all of "co", starting from an empty selection.
            Assert.Equal(2, box.SelectionLength)
        Next
    End Sub

    <Fact>
    Public Sub AnIconBesideTheExeBecomesTheWindowIcon()
        Dim iconPath = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Quick3.Tests.ico")
        Using stream = File.Create(iconPath)
            SystemIcons.Application.Save(stream)
        End Using
        ' Started from another folder, the icon is still found beside the exe.
        Dim workingFolder = Directory.GetCurrentDirectory()
        ' The working folder is process-wide, so it is restored, and the icon deleted, in Finally
        ' even when the assertion fails.
        Directory.SetCurrentDirectory(Path.GetTempPath())
        Try
            Assert.Equal(32, Open(Sample).Icon.Width)
        Finally
            Directory.SetCurrentDirectory(workingFolder)
            File.Delete(iconPath)
        End Try
    End Sub

    <Fact>
    Public Sub EscRegexEscapesEachSpecialCharacter()
        ' This form is never shown or added to opened, so Using disposes it.
        Using form As New Form1()
            Assert.Equal("a\.b", form.escRegex("a.b"))
            Assert.Equal("\(x\)", form.escRegex("(x)"))
        End Using
    End Sub
End Class
