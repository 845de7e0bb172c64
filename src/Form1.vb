' Loads text snippets grouped into categories from a settings file next to the executable, then
' lets the user browse, filter and copy them. ParseFile fills the categories dictionary once at
' load. ListBox1 then lists category names, ListBox2 lists the snippet names of the selected
' category, and RichTextBox2 previews the selected snippet. The field lb2 holds the Quick list
' behind ListBox2, so each handler that turns a ListBox2 index into a snippet reads lb2, and any
' code that refills ListBox2 must rebuild lb2 with it. TextBox1 filters categories and TextBox2
' filters snippets, Up and Down in those boxes move the list selections, and Enter copies a
' snippet.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Form1
    ''' <summary>
    ''' Keyed by the trimmed category header. Each value keeps its snippets in file order, and
    ''' snippets under repeated headers are appended to it.
    ''' </summary>
    Private categories As New Dictionary(Of String, List(Of Quick))
    Private lb1 As New List(Of String)
    ''' <summary>
    ''' Set to the list whose names fill ListBox2, so ListBox2 item n is lb2(n). When unfiltered, it
    ''' is the same list object stored in categories.
    ''' </summary>
    Private lb2 As New List(Of Quick)

    Private dir As String = Path.GetDirectoryName(Application.ExecutablePath)
    ''' <summary>
    ''' Both files are looked up beside the executable and named after the running process, so
    ''' renaming the executable changes which files are read.
    ''' </summary>
    Private settingsFilename As String = Process.GetCurrentProcess().ProcessName & ".ini"
    Private iconFilename As String = Process.GetCurrentProcess().ProcessName & ".ico"

    Private importLimit As Integer = 999
    ''' <summary>
    ''' Milliseconds without further typing, after which the timer runs the current filter once
    ''' more.
    ''' </summary>
    Private typeDelay As Integer = 200
    Private _timer2 As New Timer()
    ''' <summary>
    ''' Set on each TextBox1 KeyDown to whether the key was Up or Down, and read by TextBox1_KeyUp.
    ''' </summary>
    Private keyUpDown As Boolean = False
    Private keyUpDown2 As Boolean = False


    Public Sub New()
        InitializeComponent()

        Me.Text = Process.GetCurrentProcess().ProcessName

        If (File.Exists(dir & "\" & iconFilename)) Then
            Me.Icon = New Icon(dir & "\" & iconFilename)
        End If


    End Sub
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Categories must be parsed before the lists are filled. UpdateListBox1 selects the first
        ' category, which UpdateListBox2 then reads.
        ParseFile()
        UpdateListBox1()
        UpdateListBox2()
        _timer2.Interval = typeDelay
        AddHandler _timer2.Tick, AddressOf Timer2_tick
    End Sub
    ''' <summary>
    ''' Runs typeDelay ms after the last text change and reruns the filter for whichever search box
    ''' has focus. Stopping the timer makes each run a single tick until the next change restarts
    ''' it.
    ''' </summary>
    Private Sub Timer2_tick(ByVal sender As Object, ByVal e As System.EventArgs)
        If (TextBox1.Focused = True) Then
            handleTextBox1TextChanged()
        ElseIf (TextBox2.Focused = True) Then
            handleTextBox2TextChanged()
        End If
        _timer2.Stop()
    End Sub
    Private Sub ParseFile()
        Dim filePath = dir & "\" & settingsFilename
        Dim fileContents As New StringBuilder()

        If (File.Exists(filePath)) Then
            Dim sr As New StreamReader(filePath)
            fileContents.Append(sr.ReadToEnd())
            sr.Close()
        Else
            ' A missing settings file shows a message, and End terminates the whole application,
            ' so the form never runs without data.
            MessageBox.Show("File missing: " & settingsFilename, "Error", MessageBoxButtons.OK)
            End
        End If

        ' Regex.Split keeps the captured header names in its result, so odd indexes are category
        ' names and even indexes are the text after each header. A header starts the file or a
        ' line, and element 0 is the text before the first header, which is skipped. Example:
        ' "x\n===A===\na\n---\nb" gives ["x", "A", "a\n---\nb"].
        Dim splitArray As String() = Regex.Split(fileContents.ToString(), "(?:^|\r?\n)===([^=]+)===\r?\n(?:\r?\n)*")

        For i As Integer = 1 To splitArray.Length - 1 Step 2
            Dim categoryName As String = splitArray(i).Trim()
            Dim snippets As String = splitArray(i + 1).Trim()

            Dim quickList As New List(Of Quick)

            ' Snippets are separated by a line holding only "---", and blank lines after the
            ' separator are swallowed. Example: "a\n---\n\nb" gives ["a", "b"].
            Dim snippetArray As String() = Regex.Split(snippets, "\r?\n---\r?\n(?:\r?\n)*")

            For Each snippet As String In snippetArray
                If Not String.IsNullOrWhiteSpace(snippet) Then
                    ' Name is the text before the first line break, CR or LF.
                    Dim quick As New Quick() With {
                        .Name = snippet.Split(ControlChars.Cr, ControlChars.Lf)(0).Trim(),
                        .Snippet = snippet.Trim()
                        }
                    ' Snippet keeps the name line too, so the copied text starts with the name.
                    quickList.Add(quick)
                End If
            Next

            ' A repeated header adds its snippets to the category of the same trimmed name.
            If categories.ContainsKey(categoryName) Then
                categories(categoryName).AddRange(quickList)
            Else
                categories.Add(categoryName, quickList)
            End If
        Next
    End Sub
    Private Sub UpdateListBox1()
        ListBox1.Items.Clear()
        lb1.Clear()

        For Each name As String In categories.Keys
            lb1.Add(name)
            ListBox1.Items.Add(name)
        Next

        ' With no categories, nothing is selected and UpdateListBox2 falls through to an empty
        ' preview.
        If (ListBox1.Items.Count > 0) Then
            ListBox1.SelectedIndex = 0
        End If
    End Sub
    Private Sub UpdateListBox2()


        ListBox2.Items.Clear()


        If ListBox1.SelectedIndex >= 0 Then
            Dim selectedCategory As String = ListBox1.SelectedItem.ToString()
            Dim snippets As List(Of Quick) = categories(selectedCategory)
            ' lb2 becomes the unfiltered category list, so any TextBox2 filter is dropped whenever
            ' the category changes.
            lb2 = snippets

            For Each quick In snippets
                ListBox2.Items.Add(quick.Name)
            Next

            If ListBox2.Items.Count > 0 Then
                ListBox2.SelectedIndex = 0
                UpdateRichTextBox2(snippets(ListBox2.SelectedIndex).Snippet)
            Else
                ' An empty category clears the preview rather than leaving the previous snippet
                ' shown.
                UpdateRichTextBox2("")
            End If
        Else
            UpdateRichTextBox2("")
        End If
    End Sub
    Public Sub UpdateRichTextBox2(snippet As String)
        RichTextBox2.Text = snippet
    End Sub
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        UpdateListBox2()
    End Sub
    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        If ListBox2.SelectedIndex >= 0 AndAlso ListBox1.SelectedIndex >= 0 Then
            ' This index is valid only because lb2 is rebuilt together with ListBox2's items.
            UpdateRichTextBox2(lb2(ListBox2.SelectedIndex).Snippet)

        Else
            UpdateRichTextBox2("")
        End If
    End Sub
    ''' <summary>
    ''' Filters categories by a case-insensitive substring of TextBox1's text, and empty text shows
    ''' all of them. Example: "co" keeps "Code" and "Colors". The first match is selected and its
    ''' snippets are shown; with no match, both lists and both previews are cleared.
    ''' </summary>
    Public Sub handleTextBox1TextChanged()
        Dim searchText As String = TextBox1.Text


        ListBox1.Items.Clear()


        If String.IsNullOrEmpty(searchText) Then
            For Each name As String In categories.Keys
                ListBox1.Items.Add(name)
            Next
        Else
            For Each name As String In categories.Keys
                If LCase(name).Contains(LCase(searchText)) Then
                    ListBox1.Items.Add(name)
                End If
            Next
        End If


        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedIndex = 0
            UpdateListBox2()
        Else
            ListBox2.Items.Clear()
            ' RichTextBox1 holds the category name shown by simulateUpDownKey, so it is cleared
            ' along with the rest.
            RichTextBox1.Text = ""
            UpdateRichTextBox2("")
        End If
    End Sub
    Public Sub handleTextBox2TextChanged()
        Dim searchText As String = TextBox2.Text

        ' Clear existing items in ListBox2
        ListBox2.Items.Clear()

        ' With no category selected, the snippet list and the preview stay empty.
        If ListBox1.SelectedIndex < 0 Then Return
        Dim selectedCategory As String = ListBox1.SelectedItem.ToString()
        Dim snippets As List(Of Quick) = categories(selectedCategory)

        Dim filteredSnippets As List(Of Quick)

        If String.IsNullOrEmpty(searchText) Then
            filteredSnippets = snippets
        Else
            ' Uses the same matching as the category filter, applied to snippet names. ToList
            ' builds a new list, so the filtered lb2 no longer shares the list stored in
            ' categories.
            filteredSnippets = snippets.Where(Function(q) LCase(q.Name).Contains(LCase(searchText))).ToList()
        End If

        lb2 = filteredSnippets
        For Each quick In filteredSnippets
            ListBox2.Items.Add(quick.Name)
        Next

        If filteredSnippets.Any() Then
            ListBox2.SelectedIndex = 0
            UpdateRichTextBox2(filteredSnippets(0).Snippet)
        Else
            UpdateRichTextBox2("")
        End If
    End Sub
    ''' <summary>
    ''' The filter runs at once on every change, and the timer is restarted so it runs once more
    ''' after typing pauses for typeDelay ms.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        handleTextBox1TextChanged()
        _timer2.Stop()
        _timer2.Start()
    End Sub
    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        handleTextBox2TextChanged()
        _timer2.Stop()
        _timer2.Start()
    End Sub
    ''' <summary>
    ''' Lets Up and Down in TextBox1 move ListBox1's selection while focus stays in the search box,
    ''' wrapping at both ends. Example with 3 items: Up from 0 gives -1, which becomes 2, and Down
    ''' from 2 gives 3, which becomes 0. Snippets are then reloaded and the category name is shown
    ''' in RichTextBox1.
    ''' </summary>
    Public Sub simulateUpDownKey(e As KeyEventArgs)

        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            keyUpDown = True
            If ListBox1.Items.Count > 0 Then
                Dim currentIndex As Integer = ListBox1.SelectedIndex
                If e.KeyCode = Keys.Up Then
                    currentIndex -= 1
                ElseIf e.KeyCode = Keys.Down Then
                    currentIndex += 1
                End If
                If currentIndex < 0 Then
                    currentIndex = ListBox1.Items.Count - 1
                ElseIf currentIndex >= ListBox1.Items.Count Then
                    currentIndex = 0
                End If


                ListBox1.SelectedIndex = currentIndex
                UpdateListBox2()

                If ListBox1.SelectedIndex >= 0 Then
                    RichTextBox1.Text = ListBox1.SelectedItem.ToString()
                Else
                    RichTextBox1.Text = ""
                End If
            End If
        Else
            keyUpDown = False
        End If

    End Sub
    ''' <summary>
    ''' Uses the same wrap-around as simulateUpDownKey, but for ListBox2. The preview is taken from
    ''' lb2 so it matches the filtered list.
    ''' </summary>
    Public Sub simulateUpDownKey2(e As KeyEventArgs)
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            If ListBox2.Items.Count > 0 Then
                Dim currentIndex As Integer = ListBox2.SelectedIndex
                If e.KeyCode = Keys.Up Then
                    currentIndex -= 1
                ElseIf e.KeyCode = Keys.Down Then
                    currentIndex += 1
                End If
                If currentIndex < 0 Then
                    currentIndex = ListBox2.Items.Count - 1
                ElseIf currentIndex >= ListBox2.Items.Count Then
                    currentIndex = 0
                End If

                ListBox2.SelectedIndex = currentIndex

                ' lb2 is the list that ListBox2 shows, so the preview follows the visible list.
                If currentIndex >= 0 AndAlso currentIndex < lb2.Count Then
                    UpdateRichTextBox2(lb2(currentIndex).Snippet)
                Else
                    UpdateRichTextBox2("")
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Copies the full text of the selected snippet. Nothing is copied when either list has no
    ''' selection or when the index falls outside lb2.
    ''' </summary>
    Public Sub handleEnterKey(ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Dim selectedSnippet As String = String.Empty

            If ListBox1.SelectedIndex >= 0 AndAlso ListBox2.SelectedIndex >= 0 Then
                If ListBox2.SelectedIndex < lb2.Count Then
                    selectedSnippet = lb2(ListBox2.SelectedIndex).Snippet
                End If
            End If

            If Not String.IsNullOrEmpty(selectedSnippet) Then
                Clipboard.SetDataObject(selectedSnippet)
            End If
        End If
    End Sub
    Public Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox1.KeyDown
        simulateUpDownKey(e)
        ' Modifiers equal to Keys.Control means Ctrl alone, so Ctrl+Shift+A does not select all.
        If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.A Then
            TextBox1.SelectAll()
        End If
    End Sub
    Public Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox2.KeyDown
        simulateUpDownKey2(e)
        handleEnterKey(e)
        If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.A Then
            TextBox2.SelectAll()
        End If
    End Sub
    ''' <summary>
    ''' After an Up or Down press has moved the list, the caret is put back at the end of the search
    ''' text.
    ''' </summary>
    Public Sub TextBox1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox1.KeyUp
        If keyUpDown = True Then
            TextBox1.Select(TextBox1.Text.Length, 0)
        End If

    End Sub
    ''' <summary>
    ''' Enter on the focused snippet list copies its snippet, as Enter in TextBox2 does.
    ''' </summary>
    Private Sub ListBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles ListBox2.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Check if an item is selected
            If ListBox2.SelectedIndex >= 0 AndAlso ListBox1.SelectedIndex >= 0 Then
                If ListBox2.SelectedIndex < lb2.Count Then
                    Clipboard.SetText(lb2(ListBox2.SelectedIndex).Snippet)
                End If
            End If
        End If
    End Sub
    Function escRegex(pattern As String) As String
        Return Regex.Replace(pattern, "([\(\)\[\]\-\+\*\^\$\.\{\}\/\\\\])", "\$1")
    End Function
End Class

''' <summary>
''' Holds one snippet: Name is its first line, and Snippet is its whole trimmed text.
''' </summary>
Public Class Quick
    Public Name As String
    Public Snippet As String
End Class
