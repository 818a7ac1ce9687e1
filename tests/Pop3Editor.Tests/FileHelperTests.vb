Imports System.IO

''' <summary>
''' FileHelper's public calls on files made in a temporary folder of each test.
''' </summary>
Public Class FileHelperTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance makes its own folder under the temp path from a random name, so one
    ''' test's files never meet another's; Dispose deletes the folder with everything in it.
    ''' </summary>
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    ''' <summary>The NOTEPAD setting as it was before the test; Dispose puts it back.</summary>
    Private ReadOnly savedProgram As String = GetSetting("Pop3Editor", "FILEPATH", "NOTEPAD", "")

    ''' <summary>
    ''' Writes the text to a new randomly named file in the test's folder and gives back its full
    ''' path.
    ''' </summary>
    Private Function MadeFile(ByVal text As String) As String
        Dim fileName As String = Path.Combine(folder, Path.GetRandomFileName())
        File.WriteAllText(fileName, text)
        Return fileName
    End Function

    ''' <summary>
    ''' Deletes the folder recursively, then restores the NOTEPAD setting only if a test changed it;
    ''' a setting that read as empty before is deleted rather than saved empty.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
        If GetSetting("Pop3Editor", "FILEPATH", "NOTEPAD", "") <> savedProgram Then
            If savedProgram = "" Then DeleteSetting("Pop3Editor", "FILEPATH", "NOTEPAD") Else SaveSetting("Pop3Editor", "FILEPATH", "NOTEPAD", savedProgram)
        End If
    End Sub

    <Fact>
    Public Sub FileExistsGetFileSizeAndCountLinesReadAMadeFile()
        Dim fileName As String = MadeFile("one" & vbCrLf & "two" & vbCrLf & "three" & vbCrLf)
        Assert.True(FileHelper.FileExists(fileName))
        ' Written as UTF-8, the text is "one" and "two" with CRLF (5 bytes each) plus "three" with
        ' CRLF (7 bytes), so 17; the final CRLF does not start a fourth counted line.
        Assert.Equal(17L, FileHelper.GetFileSize(fileName))
        Assert.Equal(3, FileHelper.CountLines(fileName))
    End Sub

    <Fact>
    Public Sub AMissingFileGivesFalseAndZerosButThrowsInReadIniValue()
        Dim fileName As String = Path.Combine(folder, "missing.ini")
        Assert.False(FileHelper.FileExists(fileName))
        ' A missing file gives zeros from the size and line helpers, while ReadIniValue lets its
        ' FileNotFoundException through.
        Assert.Equal(0L, FileHelper.GetFileSize(fileName))
        Assert.Equal(0, FileHelper.CountLines(fileName))
        Assert.Throws(Of FileNotFoundException)(Function() FileHelper.ReadIniValue(fileName, "MAP", "SIZE", "9"))
    End Sub

    <Fact>
    Public Sub GetDefaultPathGivesThePrompt()
        Assert.Equal("Press Enter To Continue !", FileHelper.GetDefaultPath())
    End Sub

    <Fact>
    Public Sub ExtractPrefixDropsSpacesAndTrailingDotsAndGivesEmptyForDotsOnly()
        ' Removing the space and the two trailing dots from "my file.txt.." leaves "myfile.txt";
        ' text of only dots and spaces ends up empty.
        Assert.Equal("myfile.txt", FileHelper.ExtractPrefix("my file.txt.."))
        Assert.Equal("", FileHelper.ExtractPrefix(". . ."))
        Assert.Equal("", FileHelper.ExtractPrefix(""))
    End Sub

    <Fact>
    Public Sub RemoveCharactersRemovesOneCharacterButNeverALongerString()
        Assert.Equal("abc", FileHelper.RemoveCharacters("a-b-c-", "-"))
        ' A two-character argument removes nothing, even though "a-" occurs in the text.
        Assert.Equal("a-b-c", FileHelper.RemoveCharacters("a-b-c", "a-"))
    End Sub

    <Fact>
    Public Sub ReadIniValueFindsTheLastPrefixMatchInItsUpperCaseSection()
        Dim fileName As String = MadeFile(String.Join(vbCrLf, "SPEED=1", "<KEYWORD=MAP>", "SPEED=5", "SPEED=7", "'SPEED=6", "NAME=",
                                                     "<KEYWORD=OTHER>", "SPEED=8", "<KEYWORD=sky>", "COLOUR=blue"))
        ' Arguments are upper-cased; comments and other sections do not count.
        Assert.Equal("7", FileHelper.ReadIniValue(fileName, "map", "speed", "0"))
        ' Missing entry, empty value and a lower-case section name all give the default.
        Assert.Equal("0", FileHelper.ReadIniValue(fileName, "MAP", "HEIGHT", "0"))
        ' An entry whose value is empty gives the default, as a missing one does.
        Assert.Equal("0", FileHelper.ReadIniValue(fileName, "MAP", "NAME", "0"))
        ' The file's lower-case "sky" section never matches the upper-cased "SKY" argument.
        Assert.Equal("0", FileHelper.ReadIniValue(fileName, "sky", "COLOUR", "0"))
    End Sub

    <Fact>
    Public Sub ReplaceIgnoreCaseReplacesEveryOccurrenceUnlessTheReplacementHoldsTheSearch()
        Assert.Equal("dog dog", FileHelper.ReplaceIgnoreCase("Cat cat", "CAT", "dog"))
        ' "Cats" holds "cat" when case is ignored, so the text comes back unchanged, as it does
        ' for an empty search string.
        Assert.Equal("Cat cat", FileHelper.ReplaceIgnoreCase("Cat cat", "cat", "Cats"))
        Assert.Equal("Cat cat", FileHelper.ReplaceIgnoreCase("Cat cat", "", "dog"))
    End Sub

    <Fact>
    Public Sub ToHexStringGivesTwoDigitsAndASpaceACharacter()
        ' Tab is 09, "A" is 41 and "B" is 42; each character gives two hex digits and a space, the
        ' last space included.
        Assert.Equal("09 41 42 ", FileHelper.ToHexString(vbTab & "AB"))
    End Sub

    ''' <summary>
    ''' Runs RunWithSetting on the UI thread, where its InputBox opens, and answers each box with the
    ''' next answer; a box past the answers is cancelled, so none is left waiting. Gives the number
    ''' of boxes.
    ''' </summary>
    Private Function RunAnswering(ByVal fileName As String, ByVal ParamArray answers() As String) As Integer
        ' Both lambdas capture done and asked; done is set on the UI thread and read through Ui,
        ' so it is only touched there.
        Dim done As Boolean = False
        Dim asked As Integer = 0
        ' BeginInvoke returns at once because the InputBox blocks the UI call until answered; the
        ' loop below answers it from the test thread every 50 ms.
        Editor.Form.BeginInvoke(New Action(Sub()
                                               FileHelper.RunWithSetting(fileName)
                                               done = True
                                           End Sub))
        Do Until Ui(Function() done)
            Ui(Sub()
                   ' Only a box with no result yet counts, so a box that has just been answered
                   ' but is still closing isn't counted twice.
                   Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "Opening error" AndAlso f.DialogResult = DialogResult.None)
                   If box Is Nothing Then Return
                   If asked < answers.Length Then
                       box.Controls.OfType(Of TextBox)().First().Text = answers(asked)
                       box.AcceptButton.PerformClick()
                   Else
                       box.CancelButton.PerformClick()
                   End If
                   asked += 1
               End Sub)
            Threading.Thread.Sleep(50)
        Loop
        Return asked
    End Function

    <Fact>
    Public Sub RunWithSettingStartsTheSavedProgramOnTheFile()
        ' The separator after the program is a hidden string (empty here), so the setting carries it.
        SaveSetting("Pop3Editor", "FILEPATH", "NOTEPAD", "/usr/bin/touch ")
        Dim fileName As String = Path.Combine(folder, "made.txt")
        ' No box means the program started on the first try; it makes the file on its own
        ' schedule, so the test waits up to 5 seconds.
        Assert.Equal(0, RunAnswering(fileName))
        Assert.True(Threading.SpinWait.SpinUntil(Function() File.Exists(fileName), 5000))
    End Sub

    <Fact>
    Public Sub RunWithSettingAsksForAndSavesANewPathWhenTheProgramFailsAndStopsOnCancel()
        Dim missing As String = Path.Combine(folder, "none ")
        SaveSetting("Pop3Editor", "FILEPATH", "NOTEPAD", missing)
        Dim fileName As String = Path.Combine(folder, "made.txt")
        ' Starting the missing program fails and asks once; the single answer is saved and used to
        ' start the program again.
        Assert.Equal(1, RunAnswering(fileName, "/usr/bin/touch "))
        Assert.Equal("/usr/bin/touch ", GetSetting("Pop3Editor", "FILEPATH", "NOTEPAD", ""))
        Assert.True(Threading.SpinWait.SpinUntil(Function() File.Exists(fileName), 5000))
        ' Cancel ends the retries and keeps the setting.
        SaveSetting("Pop3Editor", "FILEPATH", "NOTEPAD", missing)
        ' With no answers the first box is cancelled, which counts as one box and leaves the
        ' setting as it was.
        Assert.Equal(1, RunAnswering(Path.Combine(folder, "other.txt")))
        Assert.Equal(missing, GetSetting("Pop3Editor", "FILEPATH", "NOTEPAD", ""))
    End Sub

End Class
