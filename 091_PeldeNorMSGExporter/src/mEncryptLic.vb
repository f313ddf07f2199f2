''' <summary>
''' Converts license text to and from a substitution code in which each uppercase letter A–Z and
''' each digit 0–9 maps to a fixed three-character group. fncEncryptLic walks its input one
''' character at a time and appends each group. fncDecryptLic walks its input in steps of three and
''' maps each group back. The two Select Case tables must therefore stay exact inverses, or round
''' trips break. Both routines send runtime errors to subGlobalErrorHandler with their own title and
''' the Erl line label, then exit.
''' </summary>
Module mEncryptLic

    'encrypted
    Function fncDecryptLic(ByVal vText As String) As String

10:     On Error GoTo Block_Err

20:     Dim intStart As Integer
30:     Dim intCount As Integer

40:     Dim strPartLetter As String

50:     Dim strReturn As String = ""

        ' Passed to subGlobalErrorHandler and shown in the error report as the name of the failing
        ' routine.
        Const errTitle As String = "fncDecryptLic"

60:     intCount = intCount + 1

70:     intStart = Len(vText)

80:     While intCount <= intStart

90:         strPartLetter = Mid(vText, intCount, 3)

100:        Select Case strPartLetter
                ' The input is read in fixed three-character windows: intCount starts at 1 and
                ' advances by 3, so a 6-character input is read at positions 1 and 4, and the loop
                ' ends at 7. A window that matches no case is appended unchanged rather than
                ' raising an error, including a shorter tail such as the single character at
                ' position 7 of a 7-character input. Matching is case-sensitive, and empty input
                ' skips the loop and returns an empty string.
                Case "coe"
110:                strPartLetter = "A"
120:            Case "wer"
130:                strPartLetter = "B"
140:            Case "ibq"
150:                strPartLetter = "C"
160:            Case "am7"
170:                strPartLetter = "D"
180:            Case "pm1"
190:                strPartLetter = "E"
200:            Case "mop"
210:                strPartLetter = "F"
220:            Case "9v4"
230:                strPartLetter = "G"
240:            Case "qu6"
250:                strPartLetter = "H"
260:            Case "zxc"
270:                strPartLetter = "I"
280:            Case "4mp"
290:                strPartLetter = "J"
300:            Case "f88"
310:                strPartLetter = "K"
320:            Case "qe2"
330:                strPartLetter = "L"
340:            Case "vbn"
350:                strPartLetter = "M"
360:            Case "qwt"
370:                strPartLetter = "N"
380:            Case "pl5"
390:                strPartLetter = "O"
400:            Case "13s"
410:                strPartLetter = "P"
420:            Case "c%l"
430:                strPartLetter = "Q"
440:            Case "w$w"
450:                strPartLetter = "R"
460:            Case "6a@"
470:                strPartLetter = "S"
480:            Case "!2*"
490:                strPartLetter = "T"
500:            Case "(=c"
510:                strPartLetter = "U"
520:            Case "wvf"
530:                strPartLetter = "V"
540:            Case "dp0"
550:                strPartLetter = "W"
560:            Case "w$-"
570:                strPartLetter = "X"
580:            Case "vn*"
590:                strPartLetter = "Y"
600:            Case "c*4"
610:                strPartLetter = "Z"
620:            Case "aq@"
630:                strPartLetter = "1"
640:            Case "902"
650:                strPartLetter = "2"
660:            Case "2.b"
670:                strPartLetter = "3"
680:            Case "/w!"
690:                strPartLetter = "4"
700:            Case "|pq"
710:                strPartLetter = "5"
720:            Case "ml|"
730:                strPartLetter = "6"
740:            Case "t'?"
750:                strPartLetter = "7"
760:            Case "b^s"
770:                strPartLetter = "8"
780:            Case "cs^"
790:                strPartLetter = "9"
800:            Case ";%c"
810:                strPartLetter = "0"
            End Select

1960:       strReturn = strReturn & strPartLetter

1970:       intCount = intCount + 3

1980:   End While

1990:   fncDecryptLic = strReturn

2000:   Exit Function
' Reached on a runtime error; fncDecryptLic is never assigned on this path, so the caller receives
' Nothing.
Block_Err:
2010:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), errTitle)
        Exit Function

    End Function

    'encrypted
    Function fncEncryptLic(ByVal vText As String)

10:     On Error GoTo Block_Err

20:     Dim intStart As Integer
30:     Dim intCount As Integer

40:     Dim strPartLetter As String

50:     Dim strReturn As String = ""

        ' Shown in the error report as the name of the failing routine.
        Const errTitle As String = "Encrypt.fncEncryptLic"

60:     intStart = Len(vText)

70:     While intCount <= intStart

80:         intCount = intCount + 1

90:         strPartLetter = Mid(vText, intCount, 1)

100:        Select Case strPartLetter
                ' Each character becomes one three-character group, so "AB" encodes as "coewer",
                ' which fncDecryptLic reads back at positions 1 and 4. A character outside A–Z and
                ' 0–9, such as a lowercase letter or a space, is appended as one character and
                ' shifts the three-character grouping the decoder depends on, so only uppercase
                ' letters and digits round-trip. Because the loop increments before reading, it
                ' reads positions 1 through Len+1; the last Mid returns an empty string, which
                ' matches no case and adds nothing.
                Case "A"
110:                strPartLetter = "coe"
120:            Case "B"
130:                strPartLetter = "wer"
140:            Case "C"
150:                strPartLetter = "ibq"
160:            Case "D"
170:                strPartLetter = "am7"
180:            Case "E"
190:                strPartLetter = "pm1"
200:            Case "F"
210:                strPartLetter = "mop"
220:            Case "G"
230:                strPartLetter = "9v4"
240:            Case "H"
250:                strPartLetter = "qu6"
260:            Case "I"
270:                strPartLetter = "zxc"
280:            Case "J"
290:                strPartLetter = "4mp"
300:            Case "K"
310:                strPartLetter = "f88"
320:            Case "L"
330:                strPartLetter = "qe2"
340:            Case "M"
350:                strPartLetter = "vbn"
360:            Case "N"
370:                strPartLetter = "qwt"
380:            Case "O"
390:                strPartLetter = "pl5"
400:            Case "P"
410:                strPartLetter = "13s"
420:            Case "Q"
430:                strPartLetter = "c%l"
440:            Case "R"
450:                strPartLetter = "w$w"
460:            Case "S"
470:                strPartLetter = "6a@"
480:            Case "T"
490:                strPartLetter = "!2*"
500:            Case "U"
510:                strPartLetter = "(=c"
520:            Case "V"
530:                strPartLetter = "wvf"
540:            Case "W"
550:                strPartLetter = "dp0"
560:            Case "X"
570:                strPartLetter = "w$-"
580:            Case "Y"
590:                strPartLetter = "vn*"
600:            Case "Z"
610:                strPartLetter = "c*4"
620:            Case "1"
630:                strPartLetter = "aq@"
640:            Case "2"
650:                strPartLetter = "902"
660:            Case "3"
670:                strPartLetter = "2.b"
680:            Case "4"
690:                strPartLetter = "/w!"
700:            Case "5"
710:                strPartLetter = "|pq"
720:            Case "6"
730:                strPartLetter = "ml|"
740:            Case "7"
750:                strPartLetter = "t'?"
760:            Case "8"
770:                strPartLetter = "b^s"
780:            Case "9"
790:                strPartLetter = "cs^"
800:            Case "0"
810:                strPartLetter = ";%c"
            End Select

1960:       strReturn = strReturn & strPartLetter

1970:   End While

1980:   fncEncryptLic = strReturn

1990:   Exit Function
' On a runtime error fncEncryptLic is never assigned, and because the function declares no return
' type, the caller receives Nothing as Object.
Block_Err:
2000:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(), errTitle)
        Exit Function

    End Function


End Module
