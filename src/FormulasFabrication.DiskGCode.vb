Option Strict Off
Option Explicit On

Imports System.IO
Imports VB = Microsoft.VisualBasic

Imports SolidEdgeFramework
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeConstants
Imports SolidEdgeGeometry
Imports SolidEdgeDraft

Partial Module FormulasFabrication

    ''' <summary>
    ''' Writes one X/Y line per offset point of every segment in the path, reading the coordinate
    ''' columns picked by intDualSurface. The writer is left open, and lines are appended in the
    ''' order they are computed.
    ''' </summary>
    Public Sub Process_G_Code_Disk_DualFollower_Translating(ByVal stmWriter As StreamWriter, ByVal myFab As Fabrication, myPath As CamPath, mySurface As CutSurface, ByVal CutterOffset As Single, ByVal enmMillDir As enmMillDirection, ByVal intDualSurface As Integer, ByVal db(,) As Double)

        Dim csngMasterCounter As Single
        Dim dbCntr As Integer
        Dim dblCounter As Short

        Dim dblX As Double
        Dim dblY As Double
        Dim strLine As String

        Dim dblReadPointsX(2, 1) As Double

        Dim myPathSegment As CamPathSegment

        Dim ReadPointsZ(,) As Double = Nothing

        ' Stays 0 if the rotation, surface or milling method matches no case below, and 0 takes
        ' the reverse (Else) branch.
        Dim intMillDirection As Integer
        Dim myBlank As CamBlankCylinder = myPath.objBlank

        'This code uses the db() array:
        '
        '   column   value            value depends on the input Surface variable
        '   ------   --------------   --------------------------------------------
        '     0      Rotaional        Angle in degrees
        '     1      Inside X-Axis    Radius of Inside Surface mill point (negative number)
        '     2      Inside Y-Axis    Length position of the inside mill point
        '     3      Outside X-Axis   Radius of Outside Surface mill point (positive number)
        '     4      Outside Y-Axis   Length Postion of the outside mill point
        '     5      Center X-Axis    Radius of the Center of the path, between the Inside and Outside Surface of the fabrication
        '     6      Center Y-Axis    Length Position of the center of the fabrication
        '     7      Part X-Axis      Measured distance from the leading edge of the Inside Surface
        '     8      Part Y-AXis      Angle from the leading edge of the Inside Surface
        '    15      Dual Rev         Allows the machine to perform one less revolution when count exceeds blankThickness
        '


        Dim dualXcolumn As Short
        Dim dualYcolumn As Short

        ' Values other than 0, 2 and 3 leave both columns at 0, so column 0 is written as both X
        ' and Y.
        If intDualSurface = 0 Then
            ' Set pulse for CH1
            ' Columns 0 and 2 are the X and Y of the path centre, as Process_G_Code_Disk reads
            ' them for the centre.
            dualXcolumn = 0
            dualYcolumn = 2
        ElseIf intDualSurface = 2 Then
            ' must be Outside
            ' Set pulse for CH2
            dualXcolumn = 6
            dualYcolumn = 8
        ElseIf intDualSurface = 3 Then

            ' Set pulse for CH3
            dualXcolumn = 9
            dualYcolumn = 11
        End If

        '    '*******************************************************************
        '    '   Direction CW/CCW   |     Convnetional/climb    |   Surface    |
        '    '*******************************************************************
        '    '        CW                   Conventional          |  Center      |
        '    '        CW                   Climb                 |  Center      |
        '    '        CCW                  Conventional          |  Center      |
        '    '        CCW                  Climb                 |  Center      |
        '    '*******************************************************************
        '    '        CW                   Conventional          |  Inside      |
        '    '        CW                   Climb                 |  Inside      |
        '    '        CCW                  Conventional          |  Inside      |
        '    '        CCW                  Climb                 |  Inside      |
        '    '*******************************************************************
        '    '        CW                   Conventional          |  Outside      |
        '    '        CW                   Climb                 |  Outside      |
        '    '        CCW                  Conventional          |  Outside      |
        '    '        CCW                  Climb                 |  Outside      |
        '    '*******************************************************************


        Select Case myBlank.Direction_Rotation
            Case DirectionRotational.ClockWise
                Select Case mySurface

                    Case CutSurface.Center
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intMillDirection = -1
                            Case enmMillDirection.Climb_Mill
                                intMillDirection = 1
                        End Select

                    Case CutSurface.Inside
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intMillDirection = -1
                            Case enmMillDirection.Climb_Mill
                                intMillDirection = 1
                        End Select

                    Case CutSurface.Outside
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intMillDirection = 1
                            Case enmMillDirection.Climb_Mill
                                intMillDirection = -1
                        End Select
                End Select

            Case DirectionRotational.CounterClockWise
                Select Case mySurface
                    Case CutSurface.Center
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intMillDirection = -1
                            Case enmMillDirection.Climb_Mill
                                intMillDirection = 1
                        End Select
                    Case CutSurface.Inside
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intMillDirection = 1
                            Case enmMillDirection.Climb_Mill
                                intMillDirection = -1
                        End Select
                    Case CutSurface.Outside
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intMillDirection = -1
                            Case enmMillDirection.Climb_Mill
                                intMillDirection = 1
                        End Select
                End Select

        End Select

        ' With 1, segments and their points are written first to last. Any other value writes the
        ' whole path back to front.
        If intMillDirection = 1 Then

            ' An empty segment collection writes nothing in either branch.
            For Each myPathSegment In myPath.colSegments

                ' Set for every segment, not once per path, so each segment starts from the same
                ' flag state whatever the previous one left.
                blnRecalculate = True
                ' GetSegmentData must run before CalcOffsets because its ReadPointsZ is passed on
                ' to CalcOffsets. The db rows are then read straight away, before the next
                ' segment's CalcOffsets call.
                GetSegmentData(myPath, myPathSegment, ReadPointsZ, myPathSegment.enmPrecision, intDualSurface, True, True)
                CalcOffsets(myPath.objBlank, myPath, myPathSegment, ReadPointsZ, db, intDualSurface, CutterOffset, True)

                dblCounter = CShort(myPathSegment.enmPrecision.GetHashCode)

                ' The row count assumes db has exactly 16 columns. For example, db(99,15) holds
                ' 1600 elements, giving 1600 / 16 = 100 rows, indices 0 to 99. The bound is taken
                ' once, after CalcOffsets. With zero rows the loop runs from 0 to -1 and does
                ' nothing.
                For csngMasterCounter = 0 To (db.Length / 16) - 1

                    ' The Single counter holds whole numbers only, so the implicit conversion to
                    ' an index is exact.
                    dblX = db(csngMasterCounter, dualXcolumn)
                    dblY = db(csngMasterCounter, dualYcolumn)

                    ' "#0.0000" always gives four decimals and at least one integer digit. For
                    ' example, -3.14159 becomes -3.1416 and 0.5 becomes 0.5000. Format uses the
                    ' current culture's decimal separator.
                    strLine = myFab.strLinePreString & myFab.cncX & Format((dblX), "#0.0000") & " " & myFab.cncY & Format((dblY), "#0.0000") & myFab.strNCEOB
                    stmWriter.WriteLine(strLine)

                Next csngMasterCounter

            Next myPathSegment

        Else
            ' The collection is read by position from Count down to 1, so segments go out last to
            ' first. A count of 0 runs no passes.
            For dbCntr = myPath.colSegments.Count To 1 Step -1

                myPathSegment = myPath.colSegments(dbCntr)


                blnRecalculate = True
                GetSegmentData(myPath, myPathSegment, ReadPointsZ, myPathSegment.enmPrecision, intDualSurface, True, True)
                CalcOffsets(myPath.objBlank, myPath, myPathSegment, ReadPointsZ, db, intDualSurface, CutterOffset, True)


                dblCounter = CShort(myPathSegment.enmPrecision.GetHashCode)

                ' Rows inside each segment are also reversed, so every point comes out in the
                ' exact opposite order of the climb branch.
                For csngMasterCounter = (db.Length / 16) - 1 To 0 Step -1

                    dblX = db(csngMasterCounter, dualXcolumn)
                    dblY = db(csngMasterCounter, dualYcolumn)

                    strLine = myFab.strLinePreString & myFab.cncX & Format((dblX), "#0.0000") & " " & myFab.cncY & Format((dblY), "#0.0000") & myFab.strNCEOB
                    stmWriter.WriteLine(strLine)

                Next
            Next dbCntr

        End If

    End Sub

    ''' <summary>
    ''' Single-surface version. mySurface selects the db columns, and 0 is passed as the
    ''' dual-surface argument to both calculation calls.
    ''' </summary>
    Public Sub Process_G_Code_Disk(ByVal stmWriter As StreamWriter, ByVal myFab As Fabrication, myPath As CamPath, mySurface As CutSurface, ByVal CutterOffset As Single, ByVal enmMillDir As enmMillDirection, ByVal db(,) As Double)

        Dim csngMasterCounter As Single
        Dim dbCntr As Integer
        Dim dblCounter As Short

        Dim dblX As Double
        Dim dblY As Double
        Dim strLine As String

        Dim dblReadPointsX(2, 1) As Double

        Dim myPathSegment As CamPathSegment

        Dim ReadPointsZ(,) As Double = Nothing

        ' Stays 0 if no case below matches, which sends output down the reverse branch.
        Dim intMillDirection As Integer
        Dim myBlank As CamBlankCylinder = myPath.objBlank

        'This code uses the db() array:
        '
        '   column   value            value depends on the input Surface variable
        '   ------   --------------   --------------------------------------------
        '     0      Rotaional        Angle in degrees
        '     1      Inside X-Axis    Radius of Inside Surface mill point (negative number)
        '     2      Inside Y-Axis    Length position of the inside mill point
        '     3      Outside X-Axis   Radius of Outside Surface mill point (positive number)
        '     4      Outside Y-Axis   Length Postion of the outside mill point
        '     5      Center X-Axis    Radius of the Center of the path, between the Inside and Outside Surface of the fabrication
        '     6      Center Y-Axis    Length Position of the center of the fabrication
        '     7      Part X-Axis      Measured distance from the leading edge of the Inside Surface
        '     8      Part Y-AXis      Angle from the leading edge of the Inside Surface
        '    15      Dual Rev         Allows the machine to perform one less revolution when count exceeds blankThickness
        '

        '    '*******************************************************************
        '    '   Direction CW/CCW   |     Convnetional/climb    |   Surface    |
        '    '*******************************************************************
        '    '        CW                   Conventional          |  Center      |
        '    '        CW                   Climb                 |  Center      |
        '    '        CCW                  Conventional          |  Center      |
        '    '        CCW                  Climb                 |  Center      |
        '    '*******************************************************************
        '    '        CW                   Conventional          |  Inside      |
        '    '        CW                   Climb                 |  Inside      |
        '    '        CCW                  Conventional          |  Inside      |
        '    '        CCW                  Climb                 |  Inside      |
        '    '*******************************************************************
        '    '        CW                   Conventional          |  Outside      |
        '    '        CW                   Climb                 |  Outside      |
        '    '        CCW                  Conventional          |  Outside      |
        '    '        CCW                  Climb                 |  Outside      |
        '    '*******************************************************************


        Select Case myBlank.Direction_Rotation
            Case DirectionRotational.ClockWise
                Select Case mySurface

                    Case CutSurface.Center
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intMillDirection = -1
                            Case enmMillDirection.Climb_Mill
                                intMillDirection = 1
                        End Select

                    ' For Inside, this table gives the opposite sign to the dual-follower version
                    ' for clockwise conventional and climb milling.
                    Case CutSurface.Inside
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intMillDirection = 1
                            Case enmMillDirection.Climb_Mill
                                intMillDirection = -1
                        End Select

                    Case CutSurface.Outside
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intMillDirection = -1
                            Case enmMillDirection.Climb_Mill
                                intMillDirection = 1
                        End Select
                End Select

            Case DirectionRotational.CounterClockWise
                Select Case mySurface
                    Case CutSurface.Center
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intMillDirection = -1
                            Case enmMillDirection.Climb_Mill
                                intMillDirection = 1
                        End Select
                    Case CutSurface.Inside
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intMillDirection = 1
                            Case enmMillDirection.Climb_Mill
                                intMillDirection = -1
                        End Select
                    Case CutSurface.Outside
                        Select Case enmMillDir
                            Case enmMillDirection.Conventional_Mill
                                intMillDirection = -1
                            Case enmMillDirection.Climb_Mill
                                intMillDirection = 1
                        End Select
                End Select

        End Select

        ' With 1, output runs first segment to last and first row to last. Otherwise both orders
        ' are reversed.
        If intMillDirection = 1 Then

            For Each myPathSegment In myPath.colSegments

                ' Raised for each segment before both calls, in the same order as the
                ' dual-follower version.
                blnRecalculate = True
                ' ReadPointsZ from this call feeds CalcOffsets, which must run before db is read
                ' for this segment.
                GetSegmentData(myPath, myPathSegment, ReadPointsZ, myPathSegment.enmPrecision, 0, True, True)
                CalcOffsets(myPath.objBlank, myPath, myPathSegment, ReadPointsZ, db, 0, CutterOffset, True)

                dblCounter = CShort(myPathSegment.enmPrecision.GetHashCode)

                ' 16 columns are assumed, so the row count is Length / 16. An empty db gives a
                ' bound of -1 and writes nothing.
                For csngMasterCounter = 0 To (db.Length / 16) - 1

                    ' Center reads columns 0 and 2, Outside reads 3 and 5, and Inside reads 6 and
                    ' 8. Any other surface leaves dblX and dblY unchanged, so the previous point
                    ' (or 0 on the first row) is written again.
                    If mySurface = CutSurface.Center Then

                        dblX = db(csngMasterCounter, 0)
                        dblY = db(csngMasterCounter, 2)

                    ElseIf mySurface = CutSurface.Outside Then

                        ' ****************
                        ' ** The Outside **
                        ' ****************

                        dblX = db(csngMasterCounter, 3)
                        dblY = db(csngMasterCounter, 5)

                    ElseIf mySurface = CutSurface.Inside Then

                        dblX = db(csngMasterCounter, 6)
                        dblY = db(csngMasterCounter, 8)

                    End If

                    ' Each line is the prefix, the X word and value, a space, the Y word and
                    ' value, and the end-of-block string. Values are rounded to four decimals in
                    ' the current culture.
                    strLine = myFab.strLinePreString & myFab.cncX & Format((dblX), "#0.0000") & " " & myFab.cncY & Format((dblY), "#0.0000") & myFab.strNCEOB
                    stmWriter.WriteLine(strLine)

                Next csngMasterCounter

            Next myPathSegment

        Else

            ' Counts Down

            For dbCntr = myPath.colSegments.Count To 1 Step -1

                ' Segments are taken by position from Count down to 1, so an empty collection
                ' writes nothing.
                myPathSegment = myPath.colSegments(dbCntr)


                blnRecalculate = True
                GetSegmentData(myPath, myPathSegment, ReadPointsZ, myPathSegment.enmPrecision, 0, True, True)
                CalcOffsets(myPath.objBlank, myPath, myPathSegment, ReadPointsZ, db, 0, CutterOffset, True)


                dblCounter = CShort(myPathSegment.enmPrecision.GetHashCode)

                ' Rows are reversed as well, so the reverse branch is the exact mirror of the
                ' climb branch's output.
                For csngMasterCounter = (db.Length / 16) - 1 To 0 Step -1

                    ' Same column choice as the forward loop. Both loops must be changed together
                    ' or the two directions will write different coordinates.
                    If mySurface = CutSurface.Center Then

                        dblX = db(csngMasterCounter, 0)
                        dblY = db(csngMasterCounter, 2)

                    ElseIf mySurface = CutSurface.Outside Then

                        ' ****************
                        ' ** The Outside **
                        ' ****************

                        dblX = db(csngMasterCounter, 3)
                        dblY = db(csngMasterCounter, 5)

                    ElseIf mySurface = CutSurface.Inside Then

                        dblX = db(csngMasterCounter, 6)
                        dblY = db(csngMasterCounter, 8)

                    End If

                    strLine = myFab.strLinePreString & myFab.cncX & Format((dblX), "#0.0000") & " " & myFab.cncY & Format((dblY), "#0.0000") & myFab.strNCEOB
                    stmWriter.WriteLine(strLine)

                Next
            Next dbCntr

        End If

    End Sub

End Module
