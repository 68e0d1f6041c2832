' Numbers the lines of a generated NC program text file and links its subroutine calls to their
' targets, rewriting the file in place. The whole file is first read into memory. Empty and "()"
' lines are dropped, and each kept line gets an N-prefixed sequence number. A first pass over the
' lines at and after the end-of-program marker records the number of each rough or finish cut
' label line in module-level jump arrays. A second pass writes the lines back, adding those
' recorded numbers to the matching calls before the marker, so the label pass must finish before
' any line is written.
Imports System.IO
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeDraft
Imports System.Runtime.InteropServices
Imports System.Reflection

Partial Module FormulasFabrication

    ''' <summary>
    ''' Takes the fabrication settings, which supply the end-of-program marker text and the
    ''' subroutine letter, and the path of the NC file, which is both read and overwritten. Its
    ''' results go to that file and to the module-level jump arrays, which it fills in the first
    ''' pass and reads in the second.
    ''' </summary>
    Private Sub AddLineNumbers(ByVal myfab As Fabrication, ByVal strFileName As String)
        ''''''''''''''''''''''''''''''''''''''''''''
        ' This subroutine read the NC text file
        ' and adds counter indexed line numbers
        '''''''''''''''''''''''''''''''''''''''''''
        Dim lst_strings As New List(Of String)
        Dim read As System.IO.StreamReader = Nothing

        ' The whole file is read and the reader closed before the writer further down opens the
        ' same path, so the file is never open for reading and writing at once.
        Dim read_from_file = My.Computer.FileSystem.OpenTextFileReader(strFileName)
        Dim this_line As String = Nothing
        Dim counter As Integer = 0
        ' Numbering starts at 100 and steps by 2, so the kept lines become N100, N102, N104 and so
        ' on, and skipped lines use up no number.
        Dim line_number As Integer = 100

        Do
            this_line = read_from_file.ReadLine()

            ' In Visual Basic a Nothing string compares equal to "", so the Nothing returned past
            ' the end of the file is skipped here rather than added, and the loop condition then
            ' ends the loop on it.
            If this_line = "" Or this_line = "()" Then
            Else
                ' A source line "G00 X10" read as the third kept line becomes "N104 G00 X10"; the
                ' single space after the number is what both passes later split on.
                lst_strings.Add("N" & line_number.ToString & " " & this_line)

                counter += 1
                line_number += 2
            End If

        Loop While this_line IsNot Nothing

        read_from_file.Close()

        Dim bolEndOfProgram As Boolean
        Dim strJumpLine As Integer
        Dim intNum As Integer
        Dim str_line As String
        Dim sw As System.IO.StreamWriter = Nothing


        '
        ' Determine the line numbers asigned to subs callled via JMP
        '
        For Each str_line In lst_strings

            ' The marker line itself sets the flag, so it and every line after it are scanned for
            ' labels; nothing in this pass clears the flag again.
            If InStr(str_line, myfab.strNCEndOfProg) <> 0 Then
                bolEndOfProgram = True
            End If

            If bolEndOfProgram = True Then

                ' Each branch handles one label name, the first name in this chain found in the
                ' line wins, and a line matching none is left alone. The index is the
                ' second-to-last character read with Val, so a digit gives 0 to 9 and any other
                ' character gives 0.
                If InStr(str_line, "RoughCutOuterSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    ' The first space ends the line number added above, so Left keeps only that
                    ' number, and Replace swaps its N for the subroutine letter to form the stored
                    ' jump target.
                    strJumpLine = InStr(str_line, " ")
                    strRoughCutOuterSurfaceJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)

                ElseIf InStr(str_line, "RoughCutInnerSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strRoughCutInnerSurfaceJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)

                ElseIf InStr(str_line, "RoughCutCenter") Then
                    ' For a label line "N300 (RoughCutCenter1)" of length 22, Mid takes character
                    ' 21, which is "1", so the index is 1. Left keeps "N300", and the stored
                    ' target for index 1 is the subroutine letter followed by 300.
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strRoughCutCenterJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)

                ElseIf InStr(str_line, "RoughCutFirstSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strRoughCutFirstSurfaceJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)

                ElseIf InStr(str_line, "RoughCutSecondSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strRoughCutSecondSurfaceJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)

                ElseIf InStr(str_line, "RoughCutUpperSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strRoughCutUpperSurfaceJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)


                ElseIf InStr(str_line, "RoughCutLowerSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strRoughCutLowerSurfaceJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)


                ElseIf InStr(str_line, "FinishCutOuterSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strFinishCutOuterSurfaceJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)


                ElseIf InStr(str_line, "FinishCutInnerSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strFinishCutInnerSurfaceJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)


                ElseIf InStr(str_line, "FinishCutCenter") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strFinishCutCenterJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)


                ElseIf InStr(str_line, "FinishCutFirstSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strFinishCutFirstSurfaceJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)

                ElseIf InStr(str_line, "FinishCutSecondSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strFinishCutSecondSurfaceJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)


                ElseIf InStr(str_line, "FinishCutUpperSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strFinishCutUpperSurfaceJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)


                ElseIf InStr(str_line, "FinishCutLowerSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 1, 1)))
                    strJumpLine = InStr(str_line, " ")
                    strFinishCutLowerSurfaceJump(intNum) = Replace(Left(str_line, strJumpLine - 1), "N", myfab.j_Mazak_Subroutine_Letter.ToString)

                ElseIf InStr(str_line, "kkkkk") Then

                End If
            End If

        Next

        sw = Nothing

        ' The file is overwritten, not appended to. Every line is already held in lst_strings, so
        ' nothing is lost by truncating it. No byte order mark, as the NC writers write none.
        sw = My.Computer.FileSystem.OpenTextFileWriter(strFileName, False, New System.Text.UTF8Encoding(False))

        ' Reset so the second pass again treats the lines before the marker as the main program,
        ' where the calls are rewritten.
        bolEndOfProgram = False
        For Each str_line In lst_strings

            ' The marker line sets the flag before the test below, so it and the label lines after
            ' it are written unchanged.
            If InStr(str_line, myfab.strNCEndOfProg) <> 0 Then
                bolEndOfProgram = True
            End If

            If bolEndOfProgram = False Then

                If InStr(str_line, "RoughCutOuterSurface") Then
                    ' Here the index is the last character, since a call line ends with the label
                    ' name itself, while the label line read in the first pass has one more
                    ' character after its digit.
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    ' InStrRev finds the last space, which is the one just before the label name,
                    ' so any text between the line number and the name is kept.
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strRoughCutOuterSurfaceJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "RoughCutInnerSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strRoughCutInnerSurfaceJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "RoughCutCenter") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    ' For "N120 JMP RoughCutCenter1" the last space is at position 9, so the line
                    ' becomes "N120 JMP " plus the target stored for index 1, then "
                    ' (RoughCutCenter1)", with the name kept inside parentheses after the jump
                    ' target.
                    str_line = Left(str_line, strJumpLine) & strRoughCutCenterJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "RoughCutFirstSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strRoughCutFirstSurfaceJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "RoughCutSecondSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strRoughCutSecondSurfaceJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "RoughCutUpperSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strRoughCutUpperSurfaceJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "RoughCutLowerSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strRoughCutLowerSurfaceJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"


                ElseIf InStr(str_line, "FinishCutOuterSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strFinishCutOuterSurfaceJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "FinishCutInnerSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strFinishCutInnerSurfaceJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "FinishCutCenter") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strFinishCutCenterJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "FinishCutFirstSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strFinishCutFirstSurfaceJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "FinishCutSecondSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strFinishCutSecondSurfaceJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "FinishCutUpperSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strFinishCutUpperSurfaceJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "FinishCutLowerSurface") Then
                    intNum = CInt(Val(Mid(str_line, str_line.Length - 0, 1)))
                    strJumpLine = InStrRev(str_line, " ")
                    str_line = Left(str_line, strJumpLine) & strFinishCutLowerSurfaceJump(intNum) & " (" & Right(str_line, str_line.Length - strJumpLine) & ")"

                ElseIf InStr(str_line, "kkkkk") Then

                End If

                ' Every line before the marker is written here, whether or not one of the branches
                ' above rewrote it.
                sw.WriteLine(str_line)

            Else

                ' From the marker on, lines go out exactly as numbered in the first loop.
                sw.WriteLine(str_line)

            End If

        Next

        ' Closing flushes and releases the writer; until then the rewritten file may not hold all
        ' of its lines.
        sw.Close()

    End Sub

End Module
