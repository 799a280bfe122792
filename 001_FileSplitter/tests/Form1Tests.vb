Imports System.Reflection

''' <summary>
''' Drives Form1 as the program wires it: a FileDrop on the word list box, then the Split button.
''' </summary>
<TestFixture>
Public Class Form1Tests

    ''' <summary>
    ''' The form under test; a new one is created and shown for each test, so no list or count typed
    ''' in an earlier test carries over.
    ''' </summary>
    Private _Form As Form1
    Private _Folder As String

    <SetUp>
    Public Sub SetUp()
        _Form = New Form1()
        _Form.Show()
        ' The split files are looked for in the program's own directory, so this is the folder
        ' that gets cleaned before and after every test.
        _Folder = FileSplitter.My.Application.Info.DirectoryPath
        ' Cleaning before the test as well means files left by an aborted run cannot satisfy or
        ' upset this test's assertions.
        DeleteSplitFiles()
    End Sub

    <TearDown>
    Public Sub TearDown()
        _Form.Close()
        DeleteSplitFiles()
    End Sub

    Private Sub DeleteSplitFiles()
        For Each file In Directory.GetFiles(_Folder, "SplitFile *.txt")
            System.IO.File.Delete(file)
        Next
        ' One test puts a directory where a split file would go. Directory.Delete without the
        ' recursive flag only removes an empty directory, and that directory is left empty.
        For Each folder In Directory.GetDirectories(_Folder, "SplitFile *.txt")
            Directory.Delete(folder)
        Next
    End Sub

    ''' <summary>
    ''' Writes a temp file with one word per line and returns its path. For example, count 3 gives
    ''' the lines word1, word2 and word3.
    ''' </summary>
    Private Function WordList(name As String, count As Integer) As String
        Dim file = Path.Combine(Path.GetTempPath(), name)
        System.IO.File.WriteAllLines(file, Enumerable.Range(1, count).Select(Function(i) "word" & i))
        Return file
    End Function

    Private Sub Drop(ParamArray files() As String)
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
        ' OnDragDrop is protected, so reflection raises it on the word list box, and the form's
        ' own DragDrop handling runs on the FileDrop data.
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_Form.TextBoxWordList, {e})
    End Sub

    Private Function SplitFile(number As Integer) As String
        ' Split files are numbered from 1, for example "SplitFile 1.txt" in the program folder.
        Return Path.Combine(_Folder, "SplitFile " & number & ".txt")
    End Function

    <Test>
    Public Sub DropLoadsTheFirstTextFileOnly()
        ' The .doc path never exists and comes first; the form must skip it and take ten.txt, the
        ' first .txt, ignoring three.txt after it.
        Drop(Path.Combine(Path.GetTempPath(), "notes.doc"), WordList("ten.txt", 10), WordList("three.txt", 3))

        Assert.AreEqual("10 words loaded", _Form.TextBoxWordList.Text)
    End Sub

    <Test>
    Public Sub DropWithoutTextFileKeepsTheList()
        Drop(WordList("three.txt", 3))
        ' This drop holds no .txt, so the three-word list must stay. With the form's starting
        ' count, Split then puts all 3 words in file 1.
        Drop(Path.Combine(Path.GetTempPath(), "words.csv"))

        Assert.AreEqual("3 words loaded", _Form.TextBoxWordList.Text)
        _Form.ButtonSplit.PerformClick()
        Assert.AreEqual(3, System.IO.File.ReadAllLines(SplitFile(1)).Length)
    End Sub

    <Test>
    Public Sub SplitWritesFullFilesThenTheRest()
        Drop(WordList("ten.txt", 10))
        _Form.TextBoxWordsPerFile.Text = "4"
        ' With 10 words at 4 per file, 10 \ 4 = 2 files are full (word1-4, word5-8), the remaining
        ' 10 - 8 = 2 words go in file 3, and there is no file 4.
        _Form.ButtonSplit.PerformClick()

        Assert.AreEqual({"word1", "word2", "word3", "word4"}, System.IO.File.ReadAllLines(SplitFile(1)))
        Assert.AreEqual({"word5", "word6", "word7", "word8"}, System.IO.File.ReadAllLines(SplitFile(2)))
        Assert.AreEqual({"word9", "word10"}, System.IO.File.ReadAllLines(SplitFile(3)))
        Assert.IsFalse(System.IO.File.Exists(SplitFile(4)))
    End Sub

    <Test>
    Public Sub SplitWritesNothingWithoutListOrCount()
        ' The first click has no list loaded; the second has a list but a count that is not a
        ' number. Neither click may write any file.
        _Form.ButtonSplit.PerformClick()
        Drop(WordList("ten.txt", 10))
        _Form.TextBoxWordsPerFile.Text = "four"
        _Form.ButtonSplit.PerformClick()

        Assert.IsEmpty(Directory.GetFiles(_Folder, "SplitFile *.txt"))
    End Sub

    <Test>
    Public Sub SplitGoesOnPastAFileThatCannotBeWritten()
        ' A directory at the first split file's path makes writing that file fail.
        Directory.CreateDirectory(SplitFile(1))
        Drop(WordList("ten.txt", 10))
        _Form.TextBoxWordsPerFile.Text = "4"
        Dim messages As Integer
        ' Closes the error message that the failed file shows.
        Dim closer As New Timer With {.Interval = 100, .Enabled = True}
        ' A Windows Forms timer ticks on the UI thread, so it still fires while the message's
        ' modal loop pumps messages. ToList takes a snapshot because closing forms changes
        ' OpenForms during the loop.
        AddHandler closer.Tick, Sub()
                                    For Each message In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot _Form).ToList()
                                        message.Close()
                                        messages += 1
                                    Next
                                End Sub
        ' PerformClick returns only after the split, including any message it shows, has finished,
        ' so the count is final here.
        _Form.ButtonSplit.PerformClick()
        closer.Dispose()

        ' Exactly one message for the one failed file. The button is enabled again, and file 3
        ' still holds word9 and word10, so the split went on past file 1.
        Assert.AreEqual(1, messages)
        Assert.IsTrue(_Form.ButtonSplit.Enabled)
        Assert.AreEqual({"word9", "word10"}, System.IO.File.ReadAllLines(SplitFile(3)))
    End Sub

End Class
