' Holds unit constants, program-wide objects and default unit strings, plus routines that parse
' values a user has typed with units. Each Extract routine takes the user string ByRef, completes
' a partly typed unit suffix, adjusts the decimal separator for the current culture and reads the
' number through ciVal or Val. It then converts the value to the caller's unit system, writes back
' a formatted string and reports success through Pass. ConvertFile and ConvertCI remove one XML
' element from a saved file in place. SwitchPartScale rescales the length fields of a part, path
' or fabrication object between inch and millimetre values, and a second module exposes a
' degree-to-radian alias.
Option Explicit On
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Media

#Disable Warning IDE0059 ' Unnecessary assignment of a value
Module Default1

    ''' <summary>
    ''' Millimetres per inch. ExtractVelocityValue multiplies by it to go from in/sec to mm/sec and
    ''' divides by it for the reverse.
    ''' </summary>
    Public Const m254 As Double = 25.4
    ''' <summary>
    ''' Metres per inch, which is m254 divided by 1000.
    ''' </summary>
    Public Const m0254 As Double = 0.0254
    ''' <summary>
    ''' Radians per degree (pi / 180). The aliases on the next line and Physics.dblConvtoRAD all
    ''' equal this value, so an angle in degrees times any of them gives radians, e.g. 90 * Degree =
    ''' 1.5708.
    ''' </summary>
    Public Const Degree As Double = 0.017453292519943295
    Public Const DEG_TO_RAD As Double = Degree, DEG2RAD As Double = Degree, dToRadians As Double = Degree
    Public Const intAlpha As Integer = 120
    ''' <summary>
    ''' Pounds per kilogram. ExtractWeightValue and SwitchPartScale multiply by it to go from kg to
    ''' lb and divide by it to go back, e.g. 10 lb / 2.2046 = 4.536 kg.
    ''' </summary>
    Public Const kg As Double = 2.2046
    ''' <summary>
    ''' Factor between kg/mm and lb/in used by ExtractSpringValue. A kg/mm rate times this gives
    ''' lb/in, and dividing reverses it.
    ''' </summary>
    Public Const kgmm As Double = 55.9946
    ''' <summary>
    ''' Two pi. TWO_PI on the next line holds the same value.
    ''' </summary>
    Public Const PI2 As Double = 6.283185307179586
    Public Const TWO_PI As Double = PI2
    Public Const SegCnt As Short = 14

    ''' <summary>
    ''' Module-level objects are created when the module is first used and are reached by all code
    ''' through the module, so any change to them, or a new assignment, is seen everywhere.
    ''' </summary>
    Public objOptions As New Options

    Public objRegistration As New Registration
    Public objBaseModel As SolidEdgePart.Model
    Public objEditComp As New frmCadEditModels

    Public objAssyCI As New Assembly

    Public colComponents As New Collection
    Public objActiveComponent As Object = New Object
    Public objActiveSegment As New CamPathSegment
    Public objActivePath As New CamPath("myPath")
    Public objActiveSim As New Simulation

    Public varRetString As String


    Public AddingNewComponent As Boolean = False

    Public CreatingNewComponent As Boolean = False 'Flag used when adding a profile/solid part to an existing assembly.

    Public vbWhite As System.Drawing.Color = System.Drawing.Color.White

    Public blnCreatingModel As Boolean = False
    ''' <summary>
    ''' Default unit suffixes that ExtractWeightValue, ExtractSpringValue and ExtractVelocityValue
    ''' append when the typed text carries no recognized unit. Those routines then read a fixed
    ''' number of trailing characters as the unit (two, five and six), so the suffix length must
    ''' match for the number to be read.
    ''' </summary>
    Public Weight_Units As String = "gram"
    Public Spring_Units As String = "gram/mm"
    Public Velocity_Units As String = "mm/sec"
    Public Angle_Units As String = "deg"
    Public blnDoNotRecalculate As Boolean = False
    Public blnRecalculate As Boolean = True

    Public strDecimals As String = "0.00000"
    Public exitFlag As Boolean = False

    Public Structure DoubleRec
        Public dValue As Double
    End Structure

    Public Structure Int2Rec
        Public iLower As Long
        Public iUpper As Long
    End Structure


    Public blnMouseDownSmoothing As Boolean 'Flag when mouse down events are used



    Public PenHidden As System.Drawing.SystemPens
    Public sngArray1() As Single = {8, 4, 2, 4} 'Hidden line dash array
    Public PitchLine() As Single = {2, 4, 15, 4, 2, 4}


    ''' <summary>
    ''' Each major version gets its own folder under the user's application data. The folder is created if it is
    ''' missing, so callers can write into the returned path straight away.
    ''' </summary>
    Public Function Path_Options() As String
        Path_Options = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Oblavio, Inc", "BraleNex-" & My.Application.Info.Version.Major.ToString)
        ' The function name doubles as the return variable, so the path assigned above is what is
        ' returned once the folder check has run.
        If DetermineIfDirectoryExists(Path_Options) = True Then
        Else
            System.IO.Directory.CreateDirectory(Path_Options)
        End If
    End Function
    ''' <summary>
    ''' Reads a whole text file, passes it through ConvertCI and writes the result back over the
    ''' same file, but only when ConvertCI reports a change, so files without the element are never
    ''' rewritten. Open or write failures are shown in a message box and end the routine without
    ''' rethrowing.
    ''' </summary>
    Public Sub ConvertFile(myFile As String)

        Dim MyReader As StreamReader = Nothing
        Dim strINPUT, strOutput As String
        Dim blnRetValue As Boolean
        Try
            ' If opening fails, the reader is still Nothing, so the message is shown and the
            ' routine ends without touching the file.
            MyReader = My.Computer.FileSystem.OpenTextFileReader(myFile)
        Catch Ex As Exception
            MessageBox.Show(Ex.Message, "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If MyReader IsNot Nothing Then MyReader.Close()
            Exit Sub
        End Try

        ' The reader is closed before the same file is reopened for writing below, so the file is
        ' not held open twice.
        strINPUT = MyReader.ReadToEnd
        strOutput = ""
        MyReader.Close()

        blnRetValue = ConvertCI(strINPUT, strOutput)

        If blnRetValue = True Then

            Dim MyWriter As StreamWriter = Nothing

            Try
                ' False for append means the file is truncated and fully replaced by strOutput.
                MyWriter = My.Computer.FileSystem.OpenTextFileWriter(myFile, False)
                MyWriter.Write(strOutput)
            Catch Ex As Exception
                MessageBox.Show(Ex.Message, "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If MyWriter IsNot Nothing Then MyWriter.Close()
                Exit Sub
            End Try
            MyWriter.Close()
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Removes every occurrence of the self-closing m_SortVersion element marked xsi:null="1" and
    ''' returns True only when at least one was found. Otherwise strOUT receives the input unchanged
    ''' and the result is False.
    ''' </summary>
    Public Function ConvertCI(strIN As String, ByRef strOUT As String) As Boolean
        'Replace "<m_SortVersion xsi:null="1"/>" with ""
        Dim blnRetValue As Boolean = False
        ' InStr returns a 1-based position or 0, and the If treats any non-zero position as True.
        If InStr(strIN, "<m_SortVersion xsi:null=""1""/>") Then
            strOUT = strIN.Replace("<m_SortVersion xsi:null=""1""/>", "")
            blnRetValue = True
        Else
            strOUT = strIN
        End If

        Return blnRetValue
    End Function

    ''' <summary>
    ''' Builds intSpaces copies of strChar by creating that many spaces and replacing each one, e.g.
    ''' Fill(3, "-") gives "---". A count of 0 gives an empty string, and a multi-character strChar
    ''' is repeated whole.
    ''' </summary>
    Public Function Fill(ByVal intSpaces As Short, ByVal strChar As String) As String
        Fill = Replace(Space(intSpaces), " ", strChar)
    End Function
    ''' <summary>
    ''' Parses a plain number with no unit. The mask is "###0." followed by Places zeros, so Places
    ''' = 3 yields "###0.000". A leading "-," or "-." gets a zero inserted so IsNumeric accepts it.
    ''' Commas then become periods because Val reads only a period as the decimal point, e.g. "-.5"
    ''' with Places 2 reads as -0.5 and is written back as "-0.50" in a period culture. Pass is
    ''' False when the text is not numeric.
    ''' </summary>
    Public Sub ExtractSimpleValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, ByVal Places As Short, ByRef Pass As Boolean)
        Dim strMask As String = "###0."
        Dim myCounter As Integer
        For myCounter = 1 To Places
            strMask &= "0"
        Next
        If Left(StringInOut, 2) = "-," Then StringInOut = "-0," & Right(StringInOut, Len(StringInOut) - 2)
        If Left(StringInOut, 2) = "-." Then StringInOut = "-0." & Right(StringInOut, Len(StringInOut) - 2)
        If IsNumeric(StringInOut) Then
            For myCounter = 1 To Len(StringInOut)
                If Mid(StringInOut, myCounter, 1) = "," Then Mid(StringInOut, myCounter, 1) = "."
            Next
            ExtractedValue = Val(StringInOut)
            StringInOut = Format(ExtractedValue, strMask)
            Pass = True
        Else
            Pass = False
        End If
    End Sub
    ''' <summary>
    ''' Parses an angle in degrees. The text is lowercased, a partly typed "d" or "de" suffix is
    ''' completed and "deg" is appended when absent, so "45", "45d" and "45DEG" all end as "45deg".
    ''' The number before the suffix is read through ciVal after the separator adjustment below and
    ''' written back as the masked value plus "deg". Pass is set True only on that path.
    ''' </summary>
    Public Sub ExtractDegreeValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, ByVal Places As Short, ByRef Pass As Boolean)
        Dim strMask As String = "###0."
        Dim myCounter As Integer
        Dim blnError As Boolean
        Dim strTest As String
        For myCounter = 1 To Places
            strMask &= "0"
        Next
        StringInOut = LCase(StringInOut)
        If Right(StringInOut, 1) = "d" Then StringInOut &= "eg"
        If Right(StringInOut, 2) = "de" Then StringInOut &= "g"
        If Right(StringInOut, 3) <> "deg" Then StringInOut &= "deg"
        ' Only the negative-comma form is padded here, so "-,5deg" becomes "-0,5deg" before the
        ' numeric test.
        If Left(StringInOut, 2) = "-," Then StringInOut = "-0," & Right(StringInOut, Len(StringInOut) - 2)
        ' A suffix was always appended above, so this length test fails only when nothing precedes
        ' "deg".
        If Len(StringInOut) > 3 Then
            If Right(StringInOut, 3) = "deg" Then
                If IsNumeric(Left(StringInOut, Len(StringInOut) - 3)) Then
                    blnError = False
                    On Error GoTo myError
                    ' The probe runs under a local error handler that sets blnError and resumes.
                    ' ciVal maps the first comma to a period, so "1000,00" reads as 1000, and the
                    ' probe decides which separator rewrite below runs.
                    strTest = ciVal("1000,00")
                    On Error GoTo 0
                    If blnError = True Then  'Poorly formatted number.
                        For myCounter = 1 To Len(StringInOut)
                            If Mid(StringInOut, myCounter, 1) = "," Then Mid(StringInOut, myCounter, 1) = "."
                        Next
                    Else
                        If ciVal("1000,00") = 1000 Then
                            ' DecimalSeparator reports the current culture's separator. In a comma
                            ' culture every period becomes a comma, and ciVal later turns the
                            ' first comma back into a period, e.g. "1.5deg" becomes "1,5deg" and
                            ' reads as 1.5.
                            If DecimalSeparator() = "." Then
                            Else
                                For myCounter = 1 To Len(StringInOut)
                                    If Mid(StringInOut, myCounter, 1) = "." Then Mid(StringInOut, myCounter, 1) = ","
                                Next
                            End If
                        Else
                            For myCounter = 1 To Len(StringInOut)
                                If Mid(StringInOut, myCounter, 1) = "," Then Mid(StringInOut, myCounter, 1) = "."
                            Next
                        End If
                    End If
                    ' The last three characters are the "deg" suffix and are dropped before the
                    ' number is read.
                    ExtractedValue = ciVal(Left(StringInOut, Len(StringInOut) - 3))
                    StringInOut = Format(ExtractedValue, strMask) & "deg"
                    Pass = True
                Else
                End If
            Else
            End If
        End If
        Exit Sub
' Error target for the probe above. It marks the failure and resumes at the statement after the
' one that raised it.
myError:
        blnError = True
        Resume Next
    End Sub
    ''' <summary>
    ''' Parses a weight typed in lb or kg and converts it to the system chosen by myUnits: pounds
    ''' when it is Inches, kilograms otherwise. A trailing "l" or "k" is completed to "lb" or "kg",
    ''' and any other ending gets Weight_Units appended. The last two characters are then treated as
    ''' the unit. Pass is False when the text is too short or the part before the unit is not
    ''' numeric.
    ''' </summary>
    Public Sub ExtractWeightValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, ByVal Places As Short, ByVal myUnits As ciUnits, ByRef Pass As Boolean)

        Dim strMask As String = "###0."
        Dim myCounter As Integer
        Dim blnError As Boolean
        Dim strTest As String
        For myCounter = 1 To Places
            strMask &= "0"
        Next
        StringInOut = LCase(StringInOut)
        If Right(StringInOut, 1) = "l" Then StringInOut &= "b"
        If Right(StringInOut, 1) = "k" Then StringInOut &= "g"

        If Right(StringInOut, 2) = "lb" Or Right(StringInOut, 2) = "kg" Then
        Else
            StringInOut = StringInOut & Weight_Units
        End If

        If Left(StringInOut, 2) = "-," Then StringInOut = "-0," & Right(StringInOut, Len(StringInOut) - 2)
        If Len(StringInOut) > 2 Then
            ' Two characters are stripped because the unit is taken to be two letters long.
            If IsNumeric(Left(StringInOut, Len(StringInOut) - 2)) Then
                blnError = False
                On Error GoTo myError
                strTest = ciVal("1000,00")
                On Error GoTo 0
                If blnError = True Then  'Poorly formatted number.
                    For myCounter = 1 To Len(StringInOut)
                        If Mid(StringInOut, myCounter, 1) = "," Then Mid(StringInOut, myCounter, 1) = "."
                    Next
                Else
                    ' Same separator normalization as ExtractDegreeValue, applied to the whole
                    ' string; the unit letters are unaffected by the period and comma swaps.
                    If ciVal("1000,00") = 1000 Then
                        If DecimalSeparator() = "." Then
                        Else
                            For myCounter = 1 To Len(StringInOut)
                                If Mid(StringInOut, myCounter, 1) = "." Then Mid(StringInOut, myCounter, 1) = ","
                            Next
                        End If
                    Else
                        For myCounter = 1 To Len(StringInOut)
                            If Mid(StringInOut, myCounter, 1) = "," Then Mid(StringInOut, myCounter, 1) = "."
                        Next
                    End If
                End If
                ExtractedValue = ciVal(Left(StringInOut, Len(StringInOut) - 2))
            Else
                Pass = False
                Exit Sub
            End If
        Else
            Pass = False
            Exit Sub
        End If

        ' Any ending other than lb is taken as kilograms. With Places 4 and a non-inch system,
        ' "10lb" gives 10 / 2.2046 = 4.5360 and is written as "4.5360kg". With Inches, "2kg" gives
        ' 2 * 2.2046 = 4.4092 and is written as "4.4092lb".
        If Right(StringInOut, 2) = "lb" Then
            If myUnits = ciUnits.Inches Then
                StringInOut = Format(ExtractedValue, strMask) & "lb"
                Pass = True
            Else
                StringInOut = Format(ExtractedValue / kg, strMask) & "kg"
                Pass = True
            End If
        Else
            If myUnits = ciUnits.Inches Then
                StringInOut = Format(ExtractedValue * kg, strMask) & "lb"
                Pass = True
            Else
                StringInOut = Format(ExtractedValue, strMask) & "kg"
                Pass = True
            End If
        End If
        Exit Sub
myError:
        blnError = True
        Resume Next
    End Sub
    ''' <summary>
    ''' Parses a spring rate typed in lb/in or kg/mm and converts it to lb/in when myUnits is
    ''' Inches, or to kg/mm otherwise, by multiplying or dividing by kgmm. Partial suffixes are
    ''' completed step by step, so "l", "lb", "lb/" and "lb/i" all end as "lb/in", and "k" likewise
    ''' becomes "kg/mm". Any other ending gets Spring_Units appended, and the last five characters
    ''' are taken as the unit.
    ''' </summary>
    Public Sub ExtractSpringValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, ByVal Places As Short, ByVal myUnits As ciUnits, ByRef Pass As Boolean)

        Dim strMask As String = "###0."
        Dim myCounter As Integer
        Dim blnError As Boolean
        Dim strTest As String
        For myCounter = 1 To Places
            strMask &= "0"
        Next
        StringInOut = LCase(StringInOut)
        ' These checks run in sequence on the string as it grows. Every completed ending finishes
        ' in "in" or "mm", which matches none of the later checks, so at most one of the eight
        ' fires.
        If Right(StringInOut, 1) = "l" Then StringInOut &= "b/in"
        If Right(StringInOut, 2) = "lb" Then StringInOut &= "/in"
        If Right(StringInOut, 3) = "lb/" Then StringInOut &= "in"
        If Right(StringInOut, 4) = "lb/i" Then StringInOut &= "n"
        If Right(StringInOut, 1) = "k" Then StringInOut &= "g/mm"
        If Right(StringInOut, 2) = "kg" Then StringInOut &= "/mm"
        If Right(StringInOut, 3) = "kg/" Then StringInOut &= "mm"
        If Right(StringInOut, 4) = "kg/m" Then StringInOut &= "m"

        If Right(StringInOut, 5) = "lb/in" Or Right(StringInOut, 5) = "kg/mm" Then
        Else
            StringInOut = StringInOut & Spring_Units
        End If

        If Left(StringInOut, 2) = "-," Then StringInOut = "-0," & Right(StringInOut, Len(StringInOut) - 2)
        If Len(StringInOut) > 2 Then
            ' Five characters are removed because both accepted units, lb/in and kg/mm, are five
            ' long.
            If IsNumeric(Left(StringInOut, Len(StringInOut) - 5)) Then
                blnError = False
                On Error GoTo myError
                strTest = ciVal("1000,00")
                On Error GoTo 0
                If blnError = True Then  'Poorly formatted number.
                    For myCounter = 1 To Len(StringInOut)
                        If Mid(StringInOut, myCounter, 1) = "," Then Mid(StringInOut, myCounter, 1) = "."
                    Next
                Else
                    If ciVal("1000,00") = 1000 Then
                        If DecimalSeparator() = "." Then
                        Else
                            For myCounter = 1 To Len(StringInOut)
                                If Mid(StringInOut, myCounter, 1) = "." Then Mid(StringInOut, myCounter, 1) = ","
                            Next
                        End If
                    Else
                        For myCounter = 1 To Len(StringInOut)
                            If Mid(StringInOut, myCounter, 1) = "," Then Mid(StringInOut, myCounter, 1) = "."
                        Next
                    End If
                End If
                ExtractedValue = ciVal(Left(StringInOut, Len(StringInOut) - 5))
            Else
                Pass = False
                Exit Sub
            End If
        Else
            Pass = False
            Exit Sub
        End If
        ' With Places 3 and a non-inch system, "56lb/in" gives 56 / 55.9946 = 1.0001, which is
        ' written as "1.000kg/mm".
        If Right(StringInOut, 5) = "lb/in" Then
            If myUnits = ciUnits.Inches Then
                StringInOut = Format(ExtractedValue, strMask) & "lb/in"
                Pass = True
            Else
                StringInOut = Format(ExtractedValue / kgmm, strMask) & "kg/mm"
                Pass = True
            End If
        Else
            If myUnits = ciUnits.Inches Then
                StringInOut = Format(ExtractedValue * kgmm, strMask) & "lb/in"
                Pass = True
            Else
                StringInOut = Format(ExtractedValue, strMask) & "kg/mm"
                Pass = True
            End If
        End If
        Exit Sub
myError:
        blnError = True
        Resume Next
    End Sub

    ''' <summary>
    ''' Parses a velocity typed in in/sec or mm/sec and converts it with m254: in/sec to mm/sec
    ''' multiplies by 25.4, and the reverse divides. Partial suffixes such as "in/s" or "mm/se" are
    ''' completed, and text with neither full suffix gets Velocity_Units appended. The last six
    ''' characters are then taken as the unit.
    ''' </summary>
    Public Sub ExtractVelocityValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, ByVal Places As Short, ByVal myUnits As ciUnits, ByRef Pass As Boolean)

        Dim strMask As String = "###0."
        Dim myCounter As Integer
        Dim blnError As Boolean
        Dim strTest As String
        For myCounter = 1 To Places
            strMask &= "0"
        Next
        StringInOut = LCase(StringInOut)
        If Right(StringInOut, 1) = "i" Then StringInOut &= "n/sec"
        If Right(StringInOut, 2) = "in" Then StringInOut &= "/sec"
        If Right(StringInOut, 3) = "in/" Then StringInOut &= "sec"
        If Right(StringInOut, 4) = "in/s" Then StringInOut &= "ec"
        If Right(StringInOut, 5) = "in/se" Then StringInOut &= "c"
        If Right(StringInOut, 1) = "m" Then StringInOut &= "m/sec"
        If Right(StringInOut, 2) = "mm" Then StringInOut &= "/sec"
        If Right(StringInOut, 3) = "mm/" Then StringInOut &= "sec"
        If Right(StringInOut, 4) = "mm/s" Then StringInOut &= "ec"
        If Right(StringInOut, 5) = "mm/se" Then StringInOut &= "c"
        If Right(StringInOut, 6) = "mm/sec" Or Right(StringInOut, 6) = "in/sec" Then
        Else
            StringInOut = StringInOut & Velocity_Units
        End If

        If Left(StringInOut, 2) = "-," Then StringInOut = "-0," & Right(StringInOut, Len(StringInOut) - 2)
        If Len(StringInOut) > 2 Then
            ' Six characters are stripped because in/sec and mm/sec are both six long.
            If IsNumeric(Left(StringInOut, Len(StringInOut) - 6)) Then
                blnError = False
                On Error GoTo myError
                strTest = ciVal("1000,00")
                On Error GoTo 0
                If blnError = True Then  'Poorly formatted number.
                    For myCounter = 1 To Len(StringInOut)
                        If Mid(StringInOut, myCounter, 1) = "," Then Mid(StringInOut, myCounter, 1) = "."
                    Next
                Else
                    If ciVal("1000,00") = 1000 Then
                        If DecimalSeparator() = "." Then
                        Else
                            For myCounter = 1 To Len(StringInOut)
                                If Mid(StringInOut, myCounter, 1) = "." Then Mid(StringInOut, myCounter, 1) = ","
                            Next
                        End If
                    Else
                        For myCounter = 1 To Len(StringInOut)
                            If Mid(StringInOut, myCounter, 1) = "," Then Mid(StringInOut, myCounter, 1) = "."
                        Next
                    End If
                End If
                ExtractedValue = ciVal(Left(StringInOut, Len(StringInOut) - 6))
            Else
                Pass = False
                Exit Sub
            End If
        Else
            Pass = False
            Exit Sub
        End If
        ' With Places 2 and a non-inch system, "2in/sec" gives 2 * 25.4 = 50.8, which is written
        ' as "50.80mm/sec".
        If Right(StringInOut, 6) = "in/sec" Then
            If myUnits = ciUnits.Inches Then
                StringInOut = Format(ExtractedValue, strMask) & "in/sec"
                Pass = True
            Else
                StringInOut = Format(ExtractedValue * m254, strMask) & "mm/sec"
                Pass = True
            End If
        Else
            If myUnits = ciUnits.Inches Then
                StringInOut = Format(ExtractedValue / m254, strMask) & "in/sec"
                Pass = True
            Else
                StringInOut = Format(ExtractedValue, strMask) & "mm/sec"
                Pass = True
            End If
        End If
        Exit Sub
myError:
        blnError = True
        Resume Next
    End Sub
    ''' <summary>
    '''     Determines the decimal separator (comma or decimal) of the current culture
    ''' </summary>
    ''' <returns>String; representing decimal separator</returns>
    Public Function DecimalSeparator() As String
        ' Converts 0.5 to text in the current culture, giving "0.5" or "0,5", and takes the second
        ' character, so the result is "." or ",".
        DecimalSeparator = Mid(0.5, 2, 1)
    End Function

    ''' <summary>
    ''' Parses a length and expresses it in Length_Units, a two-character code: "mm", "cm", "m " (m
    ''' plus a space), "in" or "ft". Text without a unit is taken to be in Length_Units already, and
    ''' text ending in one of those units is converted by the factor table below. The result is
    ''' written back with the mask followed by Length_Units. Pass is False when the string is too
    ''' short or the text before its two-character unit is not numeric.
    ''' </summary>
    Public Sub ExtractLinearValue(ByRef StringInOut As String, ByRef ExtractedValue As Double, ByVal Places As Short, ByVal Length_Units As String, ByRef Pass As Boolean)
        Dim strMask As String = "###0."
        Dim myCounter As Integer
        For myCounter = 1 To Places
            strMask &= "0"
        Next
        ' Lowercasing lets "MM" or "Ft" match the unit cases below.
        StringInOut = LCase(StringInOut)
        If Left(StringInOut, 2) = "-," Then StringInOut = "-0," & Right(StringInOut, Len(StringInOut) - 2)
        Dim blnError As Boolean = False
        Dim strTest As String
        ' This probe uses Val, which stops at the comma, so "1000,00" reads as 1000. The handler
        ' at L31 only resumes and does not set blnError.
        On Error GoTo L31
        strTest = Val("1000,00")
        On Error GoTo 0
        If blnError = True Then  'Poorly formatted number.
            For myCounter = 1 To Len(StringInOut)
                If Mid(StringInOut, myCounter, 1) = "," Then Mid(StringInOut, myCounter, 1) = "."
            Next
        Else
            If Val("1000,00") = 1000 Then
                If DecimalSeparator() = "." Then
                Else
                    ' In a comma culture periods become commas, so both "1.5mm" and "1,5mm" reach
                    ' the numeric tests in the culture's own form.
                    For myCounter = 1 To Len(StringInOut)
                        If Mid(StringInOut, myCounter, 1) = "." Then Mid(StringInOut, myCounter, 1) = ","
                    Next
                End If
            Else
                For myCounter = 1 To Len(StringInOut)
                    If Mid(StringInOut, myCounter, 1) = "," Then Mid(StringInOut, myCounter, 1) = "."
                Next
            End If
        End If
        ' Inserting a zero before a leading comma, with or without a minus, turns ",5" into "0,5"
        ' and "-,5" into "-0,5".
        If Left(StringInOut, 1) = "," Then StringInOut = "0" & StringInOut
        If Left(StringInOut, 2) = "-," Then StringInOut = "-0" & Right(StringInOut, StringInOut.Length - 1)
        ' A bare "m" gets a trailing space so that metres match the two-character code "m ".
        ' Endings "mm" and "cm" are left alone, so "2m" becomes "2m ".
        If Right(StringInOut, 1) = "m" Then  'Patch to add space between value and mm or cm
            If Right(StringInOut, 2) <> "mm" Then
                If Right(StringInOut, 2) <> "cm" Then StringInOut = StringInOut & " "
            End If
        End If
        ' Pass starts True and is cleared only by the failing branches below.
        Pass = True
        ' A string that is a number on its own has no unit, so commas become periods for Val and
        ' the value is kept as is. For example, "12.5" with Places 2 and Length_Units "mm" becomes
        ' "12.50mm".
        If IsNumeric(StringInOut) Then
            For myCounter = 1 To Len(StringInOut)
                If Mid(StringInOut, myCounter, 1) = "," Then Mid(StringInOut, myCounter, 1) = "."
            Next
            ExtractedValue = Val(StringInOut)
            StringInOut = Format(ExtractedValue, strMask & Length_Units)
        Else
            If Len(StringInOut) > 2 Then
                If Left(StringInOut, 1) = "," Then StringInOut = "0" & StringInOut 'Added on 2/18/2020 to convert from (VB) ",254mm" to "0,254mm"
                ' The last two characters are the unit and the rest must be numeric, which is why
                ' metres were padded to "m " above.
                If IsNumeric(Left(StringInOut, Len(StringInOut) - 2)) Then
                    Select Case Right(StringInOut, 2)
                        Case "mm"
                            ' Each unit case first sets ExtractedValue from the text alone. When
                            ' Length_Units matches an inner case, it then replaces that with ciVal
                            ' of the whole string scaled to Length_Units. ciVal stops at the unit
                            ' letters, so "25.4mm" with Length_Units "in" gives 25.4 / 25.4 = 1,
                            ' written as "1.00in" for Places 2.
                            ExtractedValue = Left(StringInOut, Len(StringInOut) - 2)
                            Select Case Length_Units
                                Case "mm"
                                    ExtractedValue = ciVal(StringInOut)
                                Case "cm"
                                    ExtractedValue = ciVal(StringInOut) / 10
                                ' The metre code carries a trailing space, matching the padded
                                ' input.
                                Case "m "
                                    ExtractedValue = ciVal(StringInOut) / 1000
                                Case "in"
                                    ExtractedValue = ciVal(StringInOut) / 25.4
                                Case "ft"
                                    ' This is millimetres per foot, 12 * 25.4, as the
                                    ' double-precision product prints. The cm and m factors for
                                    ' feet in the other cases are scaled from the same product.
                                    ExtractedValue = ciVal(StringInOut) / 304.79999999999995
                            End Select
                        Case "cm"
                            ExtractedValue = Left(StringInOut, Len(StringInOut) - 2)
                            Select Case Length_Units
                                Case "mm"
                                    ExtractedValue = ciVal(StringInOut) * 10
                                Case "cm"
                                    ExtractedValue = ciVal(StringInOut)
                                Case "m "
                                    ExtractedValue = ciVal(StringInOut) / 100
                                Case "in"
                                    ExtractedValue = ciVal(StringInOut) / 2.54
                                Case "ft"
                                    ExtractedValue = ciVal(StringInOut) / 30.48
                            End Select
                        Case "m "
                            ExtractedValue = Left(StringInOut, Len(StringInOut) - 2)
                            Select Case Length_Units
                                Case "mm"
                                    ExtractedValue = ciVal(StringInOut) * 1000
                                Case "cm"
                                    ExtractedValue = ciVal(StringInOut) * 100
                                Case "m "
                                    ExtractedValue = ciVal(StringInOut)
                                Case "in"
                                    ExtractedValue = ciVal(StringInOut) / 0.0254
                                Case "ft"
                                    ExtractedValue = ciVal(StringInOut) / 0.30479999999999996
                            End Select
                        Case "in"
                            ExtractedValue = ciVal(StringInOut)
                            Select Case Length_Units
                                Case "mm"
                                    ExtractedValue = ciVal(StringInOut) * 25.4
                                Case "cm"
                                    ExtractedValue = ciVal(StringInOut) * 2.54
                                Case "m "
                                    ExtractedValue = ciVal(StringInOut) * 0.0254
                                Case "in"
                                    ExtractedValue = ciVal(StringInOut) / 1
                                Case "ft"
                                    ExtractedValue = ciVal(StringInOut) / 12
                            End Select
                        Case "ft"
                            ExtractedValue = ciVal(StringInOut)
                            Select Case Length_Units
                                Case "mm"
                                    ExtractedValue = ciVal(StringInOut) * 304.79999999999995
                                Case "cm"
                                    ExtractedValue = ciVal(StringInOut) * 30.48
                                Case "m "
                                    ExtractedValue = ciVal(StringInOut) * 0.30479999999999996
                                Case "in"
                                    ExtractedValue = ciVal(StringInOut) * 12
                                Case "ft"
                                    ExtractedValue = ciVal(StringInOut)
                            End Select
                        ' An unrecognized two-character ending is not converted; the numeric text
                        ' before it becomes the value.
                        Case Else
                            ExtractedValue = Left(StringInOut, Len(StringInOut) - 2)
                    End Select
                    StringInOut = Format(ExtractedValue, strMask & Length_Units)
                Else
                    Pass = False
                End If
            Else
                Pass = False
            End If
        End If
        Exit Sub
' Resumes after any error in the Val probe without recording it.
L31:
        Resume Next
    End Sub

    ''' <summary>
    ''' Reads a number whose decimal separator may be a comma, whatever the current culture. The
    ''' text is cut at its first space, the first comma becomes a period and Val reads the leading
    ''' number, ignoring trailing unit letters. Examples: "12,5mm" gives 12.5, "2m 5" gives 2 and
    ''' "1000,00" gives 1000.
    ''' </summary>
    Public Function ciVal(strText As Object) As Double
        Dim myPosition As Long
        Dim strVar As String
        strVar = strText
        ' Val skips embedded spaces, so cutting at the first space keeps anything after it, such
        ' as a second number, from being read as more digits.
        myPosition = InStr(strVar, " ")
        If myPosition > 0 Then strVar = Left(strText, myPosition - 1)
        myPosition = InStr(strVar, ",")
        If myPosition > 0 Then
            ' Only the first comma is replaced, so "1,234,5" reads as 1.234 because Val stops at
            ' the second comma.
            Mid(strVar, myPosition, 1) = "."
            ciVal = Val(strVar)
        Else
            ciVal = Val(strVar)
        End If
        Return ciVal
    End Function
    ''' <summary>
    ''' Rescales one object's length fields by a single factor chosen from its inch flag. When inch
    ''' is 1 each length is multiplied by 0.03937008 (1 / 25.4), otherwise by 25.4, so 50.8 becomes
    ''' 2 or 2 becomes 50.8. The object's type decides which fields are touched, and no branch
    ''' handles Options or other types. Nothing returns immediately.
    ''' </summary>
    Public Sub SwitchPartScale(myObj As Object)
        If myObj Is Nothing Then Exit Sub
        Dim myFactor As Single
        ' inch is read late-bound, so myObj must expose that member whatever its type.
        If myObj.inch = 1 Then
            myFactor = 0.03937008
        Else
            myFactor = 25.4
        End If

        'Scale the Path and Profile Components, not the assemblies. (The assemblies are not singles)

        Dim myBlankCylinder As CamBlankCylinder
        Dim myBlankCube As CamBlankCube
        Dim mypath As CamPath
        Dim mySegment As CamPathSegment
        If TypeOf myObj Is CamBlankCylinder Then
            myBlankCylinder = DirectCast(myObj, CamBlankCylinder)
            With myBlankCylinder
                .dblBlankChamfer = .dblBlankChamfer * myFactor
                .dblBlankDiameter = .dblBlankDiameter * myFactor
                .dblBlankHeight = .dblBlankHeight * myFactor
                .sngX = .sngX * myFactor
                .sngY = .sngY * myFactor
                .sngZ = .sngZ * myFactor
                .dblKeyDepthE = .dblKeyDepthE * myFactor
                .dblKeyWidthD = .dblKeyWidthD * myFactor
                ' The bore and hub members are reached through the late-bound myObj, which is the
                ' same object as myBlankCylinder. The hub arrays are scaled at indices 1 and 2.
                myObj.dblBore = myObj.dblBore * myFactor
                myObj.dblBoreChamfer = myObj.dblBoreChamfer * myFactor
                myObj.dblHubDiameterSide(1) = myObj.dblHubDiameterSide(1) * myFactor
                myObj.dblHubFilletSide(1) = myObj.dblHubFilletSide(1) * myFactor
                myObj.dblHubProjectionSide(1) = myObj.dblHubProjectionSide(1) * myFactor
                myObj.dblHubDiameterSide(2) = myObj.dblHubDiameterSide(2) * myFactor
                myObj.dblHubFilletSide(2) = myObj.dblHubFilletSide(2) * myFactor
                myObj.dblHubProjectionSide(2) = myObj.dblHubProjectionSide(2) * myFactor
            End With
        ElseIf TypeOf myObj Is CamBlankCube Then
            myBlankCube = DirectCast(myObj, CamBlankCube)
            With myBlankCube
                .dblBlankLength = .dblBlankLength * myFactor
                .dblBlankThickness = .dblBlankThickness * myFactor
                .dblBlankWidth = .dblBlankWidth * myFactor
                .sngX = .sngX * myFactor
                .sngY = .sngY * myFactor
                .sngZ = .sngZ * myFactor
            End With

        ElseIf TypeOf myObj Is CamPath Then
            mypath = DirectCast(myObj, CamPath)

            ' Each segment's offsets and displacements are scaled, except the start offset of
            ' Dwell segments.
            For Each mySegment In mypath.colSegments()
                With mySegment
                    .dblEndOffset = .dblEndOffset * myFactor
                    If .enmMotionType <> SegmentType.Dwell Then .dblStartOffset = .dblStartOffset * myFactor
                    With .CV
                        .dblAccelerationDisplacement = .dblAccelerationDisplacement * myFactor
                        .dblDecelerationDisplacement = .dblDecelerationDisplacement * myFactor
                        ' Velocity is length per time, so it takes the same length factor.
                        .dblVelocityCV = .dblVelocityCV * myFactor
                        .dblDisplacementAtCV = .dblDisplacementAtCV * myFactor
                    End With
                    With .TV
                        .dblSegmentDisplacement = .dblSegmentDisplacement * myFactor
                        .dblTVEndOffset = .dblTVEndOffset * myFactor
                        .dblTVStartOffset = .dblTVStartOffset * myFactor
                    End With
                End With
            Next
            With mypath
                .dblFollowerDiameterDimensional = .dblFollowerDiameterDimensional * myFactor
                .dblArmLength = .dblArmLength * myFactor
                .dblReactionArm = .dblReactionArm * myFactor
                .dblContactWidth = .dblContactWidth * myFactor
                .dblDualFollowerSeparation = .dblDualFollowerSeparation * myFactor
                .dblPathClearance = .dblPathClearance * myFactor
                .dblPathDepth = .dblPathDepth * myFactor
                .dblPivotX = .dblPivotX * myFactor
                .dblPivotY = .dblPivotY * myFactor
                .dblSpringCompressionStartAt = .dblSpringCompressionStartAt * myFactor
                ' Mass, force and spring rate use their own factors. With inch set, weight and
                ' external force are multiplied by kg and spring rate by 55.99684 (2.2046 * 25.4);
                ' otherwise they are divided by the same numbers.
                If myObj.inch = 1 Then
                    .dblWeightOfAcceleratedElements = .dblWeightOfAcceleratedElements * kg
                    .dblExternalForces = .dblExternalForces * kg
                    .dblSpringRating = .dblSpringRating * 55.99684
                Else
                    .dblWeightOfAcceleratedElements = .dblWeightOfAcceleratedElements / kg
                    .dblExternalForces = .dblExternalForces / kg
                    .dblSpringRating = .dblSpringRating / 55.99684
                End If
            End With
            ' After the path changes, the form's segment grid is refreshed so it shows the
            ' rescaled values.
            frmBraleNex.UpdateSegmentGrid()
        ElseIf TypeOf myObj Is Fabrication Then
            With DirectCast(myObj, Fabrication)
                .dblToolDiameterRoughing = .dblToolDiameterRoughing * myFactor
                .dblToolDiameterFinishing = .dblToolDiameterFinishing * myFactor
                .dblStockforFinishing = .dblStockforFinishing * myFactor
                ' Feed rates are length per time, so they scale with the same factor as the tool
                ' diameters and heights.
                .dblFeedRateRoughing = .dblFeedRateRoughing * myFactor
                .dblFeedRateFinishing = .dblFeedRateFinishing * myFactor
                .dblFeedRateZ = .dblFeedRateZ * myFactor
                .dblRapidToAboveStockRoughing = .dblRapidToAboveStockRoughing * myFactor
                .dblRapidToAboveStockFinishing = .dblRapidToAboveStockFinishing * myFactor
                .dblToolZeroAboveStockRoughing = .dblToolZeroAboveStockRoughing * myFactor
                .dblToolZeroAboveStockFinishing = .dblToolZeroAboveStockFinishing * myFactor
            End With
        ElseIf TypeOf myObj Is Options Then

        End If

    End Sub
End Module
#Enable Warning IDE0059 ' Unnecessary assignment of a value
''' <summary>
''' Gives physics code a degree-to-radian factor under its own name; it equals Degree in Default1.
''' </summary>
Module Physics
    Public Const dblConvtoRAD As Double = Degree
End Module
