' Loads the lines of a dropped .txt file into WordListArray, then splits them into numbered text
' files of a user-chosen size in the application directory. DragDrop fills WordListArray.
' ButtonSplit_Click moves words into WorkingArray and calls WriteFile each time the chunk is full,
' then once more for any remainder. WriteFile writes whatever WorkingArray holds at the moment of
' the call.
Option Strict On
Option Explicit On

Imports System.IO

Public Class Form1

    Dim WordListArray As New ArrayList
    Dim WorkingArray As New ArrayList

    Private Sub TextBoxWordList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextBoxWordList.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = DragDropEffects.All
        End If

    End Sub

    Private Sub TextBoxWordList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextBoxWordList.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            Dim MyFiles() As String
            'Assign all files that were dropped to an array
            MyFiles = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())

            Dim FileName As String
            For Each FileName In MyFiles
                ' Only the first .txt file in the drop is read, because of the Exit For, and the
                ' extension check ignores case. If no dropped file is .txt, the previous list
                ' stays loaded.
                If Path.GetExtension(FileName).ToLower = ".txt" Then
                    Dim FileReader As StreamReader
                    WordListArray.Clear()
                    FileReader = New StreamReader(FileName)
                    Try
                        ' Peek returns -1 at end of stream, so every line is read, including empty
                        ' ones.
                        While FileReader.Peek <> -1
                            WordListArray.Add (FileReader.ReadLine)
                        End While
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                    FileReader.Close()
                    TextBoxWordList.Text = (WordListArray.Count.ToString & " words loaded")
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub ButtonSplit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSplit.Click
        If WordListArray.Count = 0 Then
            Return
        End If
        If IsNumeric(TextBoxWordsPerFile.Text) = False Then
            Return
        End If

        ' The button is re-enabled on both the overflow return and normal completion.
        ButtonSplit.Enabled = False

        WorkingArray.Clear()
        Dim CurrentFileNumber As Integer

        Dim WordCount As Integer

        Try
            ' IsNumeric accepts values such as "2.5", which this conversion rounds to an Integer.
            WordCount = CType(TextBoxWordsPerFile.Text, Integer)
        Catch ex As OverflowException
            MessageBox.Show(ex.Message)
            ButtonSplit.Enabled = True
            Return
        End Try
        CurrentFileNumber = 1
        Dim FileSave As String
        FileSave = nothing

        Dim Word As String
        For Each Word In WordListArray
            WorkingArray.Add(Word)
            ' For example, with 10 words and WordCount 4, SplitFile 1 and 2 get 4 words each and
            ' SplitFile 3 gets the last 2. If WordCount is zero or negative, this never matches,
            ' so every word lands in SplitFile 1.
            If WorkingArray.Count = WordCount Then
                FileSave = My.Application.Info.DirectoryPath & "\SplitFile " & CurrentFileNumber.ToString & ".txt"
                WriteFile(FileSave)
                CurrentFileNumber += 1
                WorkingArray.Clear()
            End If
        Next
        'Get whatever remains
        If WorkingArray.Count > 0 Then
            FileSave = My.Application.Info.DirectoryPath & "\SplitFile " & CurrentFileNumber.ToString & ".txt"
            WriteFile(FileSave)
        End If
        ButtonSplit.Enabled = True
    End Sub

    Private Sub WriteFile(ByVal FileName As String)
        Dim FileWriter As StreamWriter = Nothing
        Try
            ' An existing file with this name is overwritten.
            FileWriter = New StreamWriter(FileName)
            Dim Word As String
            For Each Word In WorkingArray
                FileWriter.Write(Word)
                FileWriter.Write(ControlChars.CrLf)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Close sits outside the Try, so a writer that was opened is closed even after a write
        ' error.
        If FileWriter IsNot Nothing Then FileWriter.Close()
    End Sub

End Class
