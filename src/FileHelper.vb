''' <summary>
''' Provides small file and text utilities: testing and sizing files, and opening a file in an
''' external editor whose path is kept in the user settings store. It also strips characters, looks
''' up values in keyword-sectioned text files, does case-insensitive replacement, and produces hex
''' dumps and line counts. ReadIniValue and CountLines share the module-level _reader, each opening
''' and closing it within one call, so their calls must not interleave.
''' </summary>
Module FileHelper
    Private _reader As System.IO.StreamReader
    Private _writer As System.IO.StreamWriter

    Public _sections() As IniSection
    Public _lastOffset As Long

    Public Structure IniEntry
        Dim Key As String
        Dim Value As String
    End Structure

    Public Structure IniSection
        Dim Name As String
        Dim Entries() As IniEntry
        Dim Size As Long
    End Structure

    Public Function FileExists(ByVal path As String) As Boolean

        ' Any failure to open the file or read its first line, such as a missing file or denied
        ' access, jumps to the handler, and Exit Function then returns the default False.
        On Error GoTo ERROR_HANDLER

        Dim reader As System.IO.StreamReader
        reader = New System.IO.StreamReader(path)
        reader.ReadLine()
        reader.Close()

        Return True

ERROR_HANDLER:

        Exit Function

    End Function

    Public Function GetFileSize(ByVal path As String) As Long

        ' An empty file and a file that FileExists cannot open both give 0.
        If FileExists(path) = True Then

            Dim info As New System.IO.FileInfo(path)
            GetFileSize = info.Length
        Else
            GetFileSize = 0
        End If

    End Function

    ''' <summary>
    ''' Returns a fixed prompt string and reads no path.
    ''' </summary>
    Public Function GetDefaultPath() As String

        Dim text As String
        text = "Press Enter To Continue !"
        Return text

    End Function

    Public Sub RunWithSetting(ByVal fileName As String)

        On Error GoTo ERROR_HANDLER

        ' The editor path comes from the stored setting, or its default when none is stored. It is
        ' joined with two decoded strings around the file name to form the command line, and the
        ' window opens minimised with focus.
        Shell(GetSetting("Pop3Editor", "FILEPATH", "NOTEPAD", "F:\Windows\notepad.exe") & StringResolver.DecodeString(1445696164) & fileName & StringResolver.DecodeString(1445695836), AppWinStyle.MinimizedFocus)
        Exit Sub
ERROR_HANDLER:

        ' When the launch fails, the user is asked for the editor path, pre-filled with the
        ' current setting. An empty answer, which is also what Cancel returns, stops here;
        ' otherwise the path is saved and the launch retried, so this repeats until Shell succeeds
        ' or the user gives up.
        Dim newPath As String = InputBox(GetSetting("Pop3Editor", "FILEPATH", "NOTEPAD", "F:\Windows\notepad.exe") & "..can't be located, please give the full path of your notepad.exe here..", "Opening error", GetSetting("Pop3Editor", "FILEPATH", "NOTEPAD", "F:\Windows\notepad.exe"))

        If newPath = "" Then
            Exit Sub
        Else
            SaveSetting("Pop3Editor", "FILEPATH", "NOTEPAD", newPath)
            RunWithSetting(fileName)

        End If

    End Sub

    ''' <summary>
    ''' Removes every space, then drops any trailing dots: "my file.." becomes "myfile", and a name
    ''' with no trailing dot keeps every character. An empty or all-dot name returns an empty
    ''' string, because the backward loop then runs out at index 0.
    ''' </summary>
    Public Function ExtractPrefix(ByVal fileName As String) As String

        Dim result As String
        Dim trimmed As String
        Dim index As Object

        result = ""

        For index = 1 To Len(fileName)

            If Mid(fileName, index, 1) <> " " Then
                result = result & Mid(fileName, index, 1)
            End If

        Next

        trimmed = result

        For index = Len(trimmed) To 1 Step -1

            If Mid(trimmed, index, 1) <> "." Then
                Exit For
            End If

        Next

        If index <> 0 Then
            result = Mid$(trimmed, 1, index)
        Else
            result = ""
        End If

        Return result

    End Function

    ''' <summary>
    ''' Compares one character at a time, so a multi-character argument matches nothing and the text
    ''' comes back unchanged; "a-b-c" with "-" gives "abc".
    ''' </summary>
    Public Function RemoveCharacters(ByVal text As String, ByVal character As String) As String

        Dim result As String
        Dim index As Object

        result = "" 'if this variable is left as a null string by the end of this function,
        'then the actual string is null and not just filled with invalid characters

        For index = 1 To Len(text)

            If Mid$(text, index, 1) <> character Then
                result = result & Mid$(text, index, 1)
            End If

        Next

        Return result

    End Function

    Public Function ReadIniValue(ByVal fileName As String, ByVal keyword As String, ByVal entryName As String, ByVal defaultValue As String) As String

        'csv file examiner. if the keyword exists within the supplied file,
        'the data is returned in a string.

        Dim currentKeyword, line As String
        Dim result As String

        result = ""
        currentKeyword = ""

        keyword = UCase$(keyword) 'ensure the lookup keyword case has no effect on the results
        entryName = UCase$(entryName)

        ' StreamReader throws if the file cannot be opened, and nothing in this function catches
        ' it.
        _reader = New System.IO.StreamReader(fileName)
        Do While _reader.Peek <> -1

            line = _reader.ReadLine

            ' A section starts with a line of the form <KEYWORD=NAME>, and that name stays current
            ' until the next such line. Only the lookup values were uppercased, so names in the
            ' file must already be uppercase to match.
            If Mid$(line, 1, 9) = "<KEYWORD=" And Right$(line, 1) = ">" Then

                currentKeyword = Mid$(line, 10)
                currentKeyword = Mid$(currentKeyword, 1, Len(currentKeyword) - 1)

            End If

            If currentKeyword = keyword Then

                If Mid$(line, 1, 1) <> "'" Then

                    ' For an entry line such as "SPEED=5" and entry name SPEED, the value starts
                    ' one character past the name, giving "5". A later match overwrites an earlier
                    ' one, so the last match wins.
                    If Mid$(line, 1, Len(entryName)) = entryName Then

                        result = Mid$(line, Len(entryName) + 2)

                    End If

                End If
            End If

        Loop
        _reader.Close()

        ' An empty value and a missing entry both yield defaultValue.
        If result = "" Then
            result = defaultValue
        End If

        Return result

    End Function

    Public Function ReplaceIgnoreCase(ByVal text As String, ByVal search As String, ByVal replacement As String) As String

        ' If the replacement contains the search text, the restart-from-the-start loop below would
        ' keep finding its own output, so the text is returned unchanged. An empty search also
        ' ends here, because InStr reports a match at position 1 for an empty string.
        If InStr(LCase$(replacement), LCase$(search)) <> 0 Then
            Return text
        End If

StartAdvancedReplace:

        Dim position As Long

        ' Each pass replaces the first case-insensitive match and then starts over, so "Cat cat"
        ' with search "CAT" and replacement "dog" becomes "dog dog".
        position = InStr(LCase$(text), LCase$(search))

        If position > 0 Then

            If position <> 0 Then
                text = Mid$(text, 1, position - 1) & replacement & Mid$(text, position + Len(search))
            End If

            GoTo StartAdvancedReplace

        End If

        Return text

    End Function

    Public Function ToHexString(ByVal text As String) As String

        Dim index As Long
        Dim hexByte As String
        Dim result As String

        result = System.String.Empty

        For index = 1 To Len(text)

            ' Each character code becomes two uppercase hex digits followed by a space, so "AB"
            ' gives "41 42 " with a trailing space.
            hexByte = Hex$(Asc(Mid$(text, index, 1)))

            If Len(hexByte) = 1 Then
                hexByte = "0" & hexByte 'add the leading zero if required to make up the hex byte
            End If

            hexByte = hexByte & " " 'leave a space between hex values
            result = result & hexByte 'store the hex values into the result variable

        Next

        Return result

    End Function

    Public Function CountLines(ByVal fileName As String) As Object

        Dim line As String
        Dim fileNumber As Long

        Dim count As Object

        fileNumber = FreeFile()
        count = 0

        ' A file that FileExists cannot open gives 0, the same as an empty file.
        If FileExists(fileName) = True Then
            _reader = New System.IO.StreamReader(fileName)
            Do While _reader.Peek <> -1
                line = _reader.ReadLine
                count = count + 1
            Loop
            _reader.Close()
        End If

        Return count

    End Function

End Module
