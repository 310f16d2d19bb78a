''' <summary>
''' Provides string helpers for several jobs: text wrapping that splits at CRLF and wraps each
''' piece, digit tests and digit extraction, stepping the digits of a label up or down while keeping
''' its other characters and width, zero padding, and number, date and time formatting. TextWrap
''' passes each CRLF-delimited piece to LineWrap and joins the results again with CRLF. NeueNumber
''' uses IsAllNumeric to choose its path, StripNumeric to collect the digits and VorNullen with
''' Right to restore leading zeros. Both wrapping functions report exceptions in a message box
''' instead of rethrowing them.
''' </summary>
Module MdlStringFunction

    Public Function TextWrap(sText As String, Optional ByVal nMaxLen As Long = 72) As String
        Dim sLines As String = ""
        Dim nEndPos As Long
        Dim nStartPos As Long
        ' Assigned first so that empty input, or an exception before the final assignment, returns
        ' the text unchanged. For example, "ab cd" & vbCrLf & "ef" with nMaxLen 3 gives "ab", "cd"
        ' and "ef" on separate lines.
        TextWrap = sText
        sLines = ""
        nStartPos = 1
        If Len(sText) > 0 Then
            Try
                Do
                    ' InStr returns 0 when no further CRLF follows nStartPos. "Loop While nEndPos"
                    ' treats that 0 as False and any position as True, so the loop ends after the
                    ' last CRLF.
                    nEndPos = InStr(nStartPos, sText, vbCrLf, CompareMethod.Text)
                    If nEndPos > 0 Then
                        Dim newLine As String = LineWrap(Mid(sText, nStartPos, nEndPos - nStartPos), nMaxLen)
                        sLines = sLines & newLine & vbCrLf
                        ' Steps over both characters of the CRLF so the next search and the next
                        ' piece start after it.
                        nStartPos = nEndPos + Len(vbCrLf)
                    End If
                Loop While nEndPos

                If nStartPos <= Len(sText) Then
                    sLines &= LineWrap(Mid(sText, nStartPos), nMaxLen)
                End If

                TextWrap = sLines
            Catch ex As Exception
                Dim st As StackTrace = New StackTrace(ex, True)
                ' In an exception's stack trace the last frame is the method that caught it, so
                ' this reports TextWrap itself. GetFileLineNumber gives 0 when no debug symbols
                ' are available.
                Dim sf As StackFrame = st.GetFrame(st.FrameCount - 1)
                Dim line As Integer = sf.GetFileLineNumber
                Dim Methode As String = sf.GetMethod().Name
                Dim File As String = sf.GetFileName
                Dim msg As String = "Fehler in " & ExtractFileName(File) & vbCrLf &
                    "Methode: " & Methode & vbCrLf &
                    "Zeile " & line & vbCrLf &
                    "Meldung:" & ex.Message
                MessageBox.Show(msg, PKtName, MessageBoxButtons.OK)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Breaks at the last space at or before column nMaxLen, or cuts hard at nMaxLen when there is
    ''' none. For example, "hello world foo" with 8 breaks at position 6 to give "hello", then
    ''' "world foo" breaks at 6 to give "world", and "foo" remains.
    ''' </summary>
    Private Function LineWrap(sLine As String, nMaxLen As Long) As String
        LineWrap = sLine
        Dim lzRtn As String = ""
        Try
            While Len(sLine) > nMaxLen
                ' InStrRev with start nMaxLen searches backwards from that column, so the break
                ' keeps each output line at most nMaxLen characters long.
                Dim nPos As Long = InStrRev(sLine, " ", nMaxLen, CompareMethod.Binary)
                If nPos = 0 Then
                    nPos = nMaxLen
                End If
                lzRtn &= RTrim(Left(sLine, nPos)) & vbCrLf
                ' LTrim drops the spaces after the break so the next line does not start with
                ' blanks.
                sLine = LTrim(Mid(sLine, nPos + 1))
            End While
            lzRtn &= sLine
            LineWrap = lzRtn
        Catch ex As Exception
            Dim st As StackTrace = New StackTrace(ex, True)
            Dim sf As StackFrame = st.GetFrame(st.FrameCount - 1)
            Dim line As Integer = sf.GetFileLineNumber
            Dim Methode As String = sf.GetMethod().Name
            Dim File As String = sf.GetFileName
            Dim msg As String = "Fehler in " & ExtractFileName(File) & vbCrLf &
                "Methode: " & Methode & vbCrLf &
                "Zeile " & line & vbCrLf &
                "Meldung:" & ex.Message
            MessageBox.Show(msg, PKtName, MessageBoxButtons.OK)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when every character is 0–9, and stops at the first other character. An
    ''' empty string, or Nothing (Len gives 0), also counts as all numeric.
    ''' </summary>
    Public Function IsAllNumeric(lzStr As String) As Boolean
        IsAllNumeric = False
        If Len(lzStr) > 0 Then
            For nCount = 1 To Len(lzStr)
                If Mid(lzStr, nCount, 1) Like "[1234567890]" Then
                    IsAllNumeric = True
                Else
                    IsAllNumeric = False
                    Exit For
                End If
            Next
        Else
            IsAllNumeric = True
        End If
    End Function

    ''' <summary>
    ''' Art "+" increments and any other value decrements. An empty OldNumber yields "1", and any
    ''' exception returns OldNumber unchanged. The width of the digit part is kept by zero padding,
    ''' and the non-digit characters stay in place.
    ''' </summary>
    Public Function NeueNumber(OldNumber As String, Art As String) As String
        Dim lzNumber As String
        Dim nLenNumber As Integer
        Dim nLenNewNumber As Integer
        Dim nStart As Integer = 1
        Dim lzRtn As String = ""

        If OldNumber = "" Then
            lzRtn = 1
        Else
            Try
                If Art = "+" Then   'Numme rim Lable vorhanden
                    If IsAllNumeric(OldNumber) Then
                        nLenNumber = Len(OldNumber)
                        lzNumber = OldNumber
                        ' String + Integer makes VB convert the string to a number, so "007"
                        ' becomes 8 and is stored back as "8".
                        lzNumber += 1
                        If Len(lzNumber) < nLenNumber Then
                            ' VorNullen(3) gives "0000", so Right("0000" & "8", 3) = "008". When
                            ' the result grows, as with "999" to "1000", no padding applies and
                            ' the wider number is returned.
                            lzNumber = Right(VorNullen(nLenNumber) & lzNumber, nLenNumber)
                        End If
                        lzRtn = lzNumber
                    Else
                        ' For mixed labels the digits are changed as one number and written back
                        ' digit by digit into the digit positions. For example, "A-09" gives "09",
                        ' which becomes "10", so the result is "A-10".
                        lzNumber = StripNumeric(OldNumber)
                        nLenNewNumber = Len(lzNumber)
                        lzNumber += 1
                        If Len(lzNumber) < nLenNewNumber Then
                            lzNumber = Right(VorNullen(nLenNewNumber) & lzNumber, nLenNewNumber)
                        End If
                        If Len(lzNumber) = nLenNewNumber Then
                            For n = 1 To Len(OldNumber)
                                If IsNumeric(Mid(OldNumber, n, 1)) Then
                                    lzRtn = lzRtn & Mid(lzNumber, nStart, 1)
                                    nStart += 1
                                Else
                                    lzRtn &= Mid(OldNumber, n, 1)
                                End If
                            Next
                        Else
                            ' Reached when the new number has more characters than there were
                            ' digits. The first digit position takes two characters, so "A9" gives
                            ' "10" and then "A10".
                            For n = 1 To Len(OldNumber)
                                If IsNumeric(Mid(OldNumber, n, 1)) Then
                                    If nStart = 1 Then
                                        lzRtn &= Mid(lzNumber, nStart, 2)
                                        nStart += 2
                                    Else
                                        lzRtn &= Mid(lzNumber, nStart, 1)
                                        nStart += 1
                                    End If
                                Else
                                    lzRtn &= Mid(OldNumber, n, 1)
                                End If
                            Next
                        End If
                    End If
                Else
                    ' Mirrors the increment path with subtraction. For example, "010" gives 9,
                    ' padded to "009", and "A-10" gives "A-09".
                    If IsAllNumeric(OldNumber) Then
                        nLenNumber = Len(OldNumber)
                        lzNumber = OldNumber
                        lzNumber -= 1
                        If Len(lzNumber) < nLenNumber Then
                            lzNumber = Right(VorNullen(nLenNumber) & lzNumber, nLenNumber)
                        End If
                        lzRtn = lzNumber
                    Else
                        lzNumber = StripNumeric(OldNumber)
                        nLenNewNumber = Len(lzNumber)
                        lzNumber -= 1
                        If Len(lzNumber) < nLenNewNumber Then
                            lzNumber = Right(VorNullen(nLenNewNumber) & lzNumber, nLenNewNumber)
                        End If
                        If Len(lzNumber) = nLenNewNumber Then
                            For n = 1 To Len(OldNumber)
                                If IsNumeric(Mid(OldNumber, n, 1)) Then
                                    lzRtn &= Mid(lzNumber, nStart, 1)
                                    nStart += 1
                                Else
                                    lzRtn &= Mid(OldNumber, n, 1)
                                End If
                            Next
                        Else
                            For n = 1 To Len(OldNumber)
                                If IsNumeric(Mid(OldNumber, n, 1)) Then
                                    If nStart = 1 Then
                                        lzRtn &= Mid(lzNumber, nStart, 2)
                                        nStart += 2
                                    Else
                                        lzRtn &= Mid(lzNumber, nStart, 1)
                                        nStart += 1
                                    End If
                                Else
                                    lzRtn &= Mid(OldNumber, n, 1)
                                End If
                            Next
                        End If
                    End If
                End If
            Catch ex As Exception
                lzRtn = OldNumber
            End Try
        End If
        NeueNumber = lzRtn
    End Function

    ''' <summary>
    ''' Keeps only the characters 0–9 in their order, so "A-09b" gives "09". Empty input gives "".
    ''' </summary>
    Public Function StripNumeric(lzStr As String) As String
        Dim ZifferNeu As String = ""
        Dim ZifferAlt As String
        If Len(lzStr) > 0 Then
            For nCount = 1 To Len(lzStr)
                ZifferAlt = Mid(lzStr, nCount, 1)
                If ZifferAlt Like "[0-9]" Then
                    ZifferNeu &= ZifferAlt
                End If
            Next
        End If
        Return ZifferNeu
    End Function

    ''' <summary>
    ''' The loop runs from 0 to Anzahl, so it yields Anzahl + 1 zeros (3 gives "0000"). The callers
    ''' cut the result with Right, so the extra zero never shows.
    ''' </summary>
    Public Function VorNullen(Anzahl As Integer) As String
        Dim lzRtn As String = ""
        Dim nCount As Integer

        For nCount = 0 To Anzahl
            lzRtn &= "0"
        Next
        VorNullen = lzRtn
    End Function

    Public Function RightStrg(Text As String, Length As Integer) As String
        Return Right(Text, Length)
    End Function

    ''' <summary>
    ''' Two decimals with a point and no grouping, e.g. "119.00", as the DATEV XML wants.
    ''' </summary>
    Public Function FormatiereBetrag(Value As Object) As String
        ' CDbl parses string input with the current culture, and only the output is
        ' culture-independent. Rounding follows ToString, so 1234.567 gives "1234.57".
        Return CDbl(Value).ToString("0.00", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The date in the .NET format myFormat, "" when myValue is no date.
    ''' </summary>
    Public Function FormatiereDatum(myValue As Object, myFormat As String) As String
        If Not IsDate(myValue) Then Return ""
        ' IsDate and the month or day names in myFormat both use the current culture.
        Return CDate(myValue).ToString(myFormat)
    End Function

    Public Function FormatiereZeit(myFormat As String) As String
        ' Formats the current local date and time.
        Return Now.ToString(myFormat)
    End Function

End Module
