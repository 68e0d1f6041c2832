' Writes a complete NC program for a disk cam with a dual, translating follower path to an already
' open StreamWriter. The program has four parts, in this order. First come comment lines
' describing the path, the tooling and each segment. Then come the setup codes for units, spindle
' and mirroring, followed by a main body that calls the rough and finish cut routines. Then the
' end-of-program block is written, followed by subprogram blocks, each filled in by
' Process_G_Code_Disk_DualFollower_Translating. Settings on the Fabrication object decide which
' parts appear: b_Cuts picks roughing and/or finishing, a_Surfaces_to_Cut picks which subprograms
' are written, and a_Machine_Controller picks the dialect of units and end codes.
#Region "Imports"

Imports System.Math
Imports SolidEdgeFramework
Imports SolidEdgeGeometry
Imports SolidEdgePart
Imports SolidEdgeFrameworkSupport
Imports System.Runtime.InteropServices  'This is to support COMExceptions
Imports SolidEdgeConstants
Imports SolidEdgeAssembly
Imports BraleNex.SEGlobals

#End Region

Partial Module FormulasFabrication

   ''' <summary>
   ''' Streams the whole program through stmWriter in one pass and neither opens nor closes it.
   ''' myBlank supplies the blank diameter, height and rotation. myFab supplies tooling, controller
   ''' and cut options. myPath supplies the width and segments. db is handed unchanged to the rough
   ''' body routine and to every subprogram call.
   ''' </summary>
   Public Sub ProcessDiskDualPathTranslating(ByVal stmWriter As System.IO.StreamWriter, _
                           ByVal strFileName As String, ByVal myBlank As CamBlankCylinder, _
                           ByVal myFab As Fabrication, ByVal myPath As CamPath, ByVal db(,) As Double)

      ' Starts as the first segment, then serves as the loop variable for the segment listing in
      ' the header.
      Dim oSegment As CamPathSegment
      Dim intManpagesCutterChange As Integer
      ' Offset from the path centerline passed to the subprogram generator. Roughing sets it once
      ' from the reduced width, and each finishing pass recomputes it from the full width.
      Dim sngSingleOffset As Single
      ' Finishing stock still left after a given finishing pass. It shrinks evenly and reaches
      ' zero on the last pass.
      Dim sngRemainderToCut As Single
      ' Set True when the roughing cutter is wider than half the reduced path width. It later
      ' decides whether a center roughing subprogram is needed.
      Dim blnLargerThanCutter As Boolean
      Dim dblBlankDiameter As Double
      Dim dblBlankHeight As Double
      ' Holds +1 or -1 despite the sng prefix, and is passed straight to the rough and finish
      ' routines.
      Dim sngMillDirection As Integer
      Dim sngRotationDir As Integer, sngPathWidth As Single
      ' Finishing pass counter, converted with ToString to suffix each pass's subprogram name, so
      ' pass 2 gives "2".
      Dim i As Single
      Dim ProgramName As String

      ' The segment collection is indexed from 1 here.
      oSegment = myPath.colSegments(1)
      dblBlankDiameter = myBlank.dblBlankDiameter
      dblBlankHeight = myBlank.dblBlankHeight
      ' Drops the extension and all spaces from the file name, so "Cam Disk 1.txt" becomes
      ' "CamDisk1". It is used only as the Heidenhain end-of-program label.
      ProgramName = Replace(IO.Path.GetFileNameWithoutExtension(strFileName), " ", "")

      With myFab
         '************************************************************************************
         'Determine sngMillDirection, Climb Mill = 1, else -1
         '************************************************************************************
         Select Case .d_Mill_Direction
            Case enmMillDirection.Climb_Mill
               sngMillDirection = 1
            Case Else
               sngMillDirection = -1
         End Select

         '************************************************************************************
         'Determine sngRotationDir, ClockWise = 1, else -1
         '************************************************************************************
         If myBlank.Direction_Rotation = DirectionRotational.ClockWise Then
            sngRotationDir = 1
         Else
            sngRotationDir = -1
         End If

         ' Roughing works on the path narrowed by the finishing stock on both walls. For example,
         ' a width of 0.75 with 0.01 stock gives 0.73.
         sngPathWidth = myPath.dblPathWidth - (.dblStockforFinishing * 2)

         ' With a reduced width of 0.73, the threshold is 0.365, so a 0.5 roughing cutter sets the
         ' flag and a 0.3 cutter does not.
         If .dblToolDiameterRoughing > sngPathWidth / 2 Then blnLargerThanCutter = True
         ' When b_Cuts is nonzero, a roughing cutter wider than the reduced width shows a message
         ' and leaves the method before anything has been written.
         If .b_Cuts <> 0 Then
            If .dblToolDiameterRoughing > sngPathWidth Then
               MsgBox("The cutter specified for roughing is larger than the rough cut path width", _
                       MsgBoxStyle.Information)
               Exit Sub
            End If
         End If


         intManpagesCutterChange = 0

         '************************************************************************************
         'Write beginning of file explanation
         '************************************************************************************
         stmWriter.WriteLine(.strNCCommentStart + "Date: " + Now().ToShortDateString + _
                                             "  Time: " + Now().Hour.ToString + ":" + _
                                             Now().Minute.ToString + .strNCCommentEnd + .strNCEOB)

         ' Header lines are wrapped in the controller's comment delimiters and end with its
         ' end-of-block string. This one carries the full file name, extension included.
         stmWriter.WriteLine(.strNCCommentStart + "FILE NAME: " + strFileName + .strNCCommentEnd + .strNCEOB)
         stmWriter.WriteLine(.strNCCommentStart + _
                             "SOME OF THESE COMMENTS ARE REQUIRE TO RUN A SIMULATION IN BraleNex, OTHERWISE THEY MAY BE DELETED." + .strNCCommentEnd + .strNCEOB)

         stmWriter.WriteLine(.strNCCommentStart + "MACHINE CONTROLLER: " + .a_Machine_Controller.ToString + .strNCCommentEnd + .strNCEOB)

         ' Reports the unreduced path width, rounded to four decimals.
         stmWriter.WriteLine(.strNCCommentStart + "PATH WIDTH= " + System.Math.Round(myPath.dblPathWidth, 4 _
                             ).ToString + .strNCCommentEnd + .strNCEOB)

         ' Roughing tool details are listed only when roughing is part of the job, and the
         ' finishing block below follows the same rule.
         If .b_Cuts = enmCuts.Finish_and_Rough_Cuts Or .b_Cuts = enmCuts.Rough_Cut_Only Then
            stmWriter.WriteLine(.strNCCommentStart + "ROUGH CUTTER DIA= " + _
                                .dblToolDiameterRoughing.ToString + .strNCCommentEnd + .strNCEOB)

            stmWriter.WriteLine(.strNCCommentStart + "ROUGH CUTTER ABOVE BLANK AT START= " + _
                                .dblToolZeroAboveStockRoughing.ToString + .strNCCommentEnd + .strNCEOB)

            stmWriter.WriteLine(.strNCCommentStart + "ROUGH CUTTER RAPID TO ABOVE STOCK AT START= " + _
                                .dblRapidToAboveStockRoughing.ToString + .strNCCommentEnd + .strNCEOB)
         End If

         If .b_Cuts = enmCuts.Finish_and_Rough_Cuts Or .b_Cuts = enmCuts.Finish_Cut_Only Then
            stmWriter.WriteLine(.strNCCommentStart + "FINISH CUTTER DIA= " + _
                                .dblToolDiameterFinishing.ToString + .strNCCommentEnd + .strNCEOB)

            stmWriter.WriteLine(.strNCCommentStart + "FINISH CUTTER ABOVE BLANK AT START= " + _
                                .dblToolZeroAboveStockFinishing.ToString + .strNCCommentEnd + .strNCEOB)

            stmWriter.WriteLine(.strNCCommentStart + "FINISH CUTTER RAPID TO ABOVE STOCK AT START= " + _
                                .dblRapidToAboveStockFinishing.ToString + .strNCCommentEnd + .strNCEOB)
         End If

         stmWriter.WriteLine(.strNCCommentStart + "CAM THICKNESS= " + _
                             myBlank.Blank_Height + .strNCCommentEnd + .strNCEOB)

         stmWriter.WriteLine(.strNCCommentStart + .d_Mill_Direction.ToString + .strNCCommentEnd + .strNCEOB)

         ' Path_Surface is a string, and is compared below with PathSurface.Bottom.ToString to
         ' decide Y mirroring.
         stmWriter.WriteLine(.strNCCommentStart + "Path surface is on " + myPath.Path_Surface + .strNCCommentEnd + .strNCEOB)


         ' Axis letters here are read through myPath.objFabrication rather than through myFab.
         stmWriter.WriteLine(.strNCCommentStart + "Rotary Axis:" + myPath.objFabrication.cncA.ToString + .strNCCommentEnd + .strNCEOB)

         ' The six axis letters are concatenated with no separators.
         stmWriter.WriteLine(.strNCCommentStart + _
               "XYZIJK:" + myPath.objFabrication.cncX.ToString + myPath.objFabrication.cncY.ToString + myPath.objFabrication.cncZ.ToString + myPath.objFabrication.cncI.ToString + myPath.objFabrication.cncJ.ToString + myPath.objFabrication.cncK.ToString + .strNCCommentEnd + .strNCEOB)

         stmWriter.WriteLine(.strNCCommentStart + .strNCCommentEnd + .strNCEOB)


         '****************************************************************************
         'write a block of info for each segment
         '****************************************************************************

         For Each oSegment In myPath.colSegments
            ' Writes one comment line per segment: motion type, start and end angle with one
            ' decimal, and start and end offset. Offsets use the path's decimal pattern followed
            ' by its length units. For example, an angle of 12.34 formats as "12.3  ".
            stmWriter.WriteLine(.strNCCommentStart + oSegment.enmMotionType.ToString + _
                                "  " + Format(oSegment.dblStartAngle, "##0.0  ") + _
                                Format(oSegment.dblEndAngle, "##0.0  ") + _
                                Format(oSegment.dblStartOffset, myPath.strDecimals + myPath.LengthUnits) + _
                                "  " + Format(oSegment.dblEndOffset, myPath.strDecimals + myPath.LengthUnits) + _
                                .strNCCommentEnd + .strNCEOB)

         Next oSegment

         stmWriter.WriteLine(.strNCCommentStart + .strNCCommentEnd + .strNCEOB)
         stmWriter.WriteLine(.strNCCommentStart + " START OF NC DATA:" + _
                            .strNCCommentEnd + .strNCEOB)


         '*****************************************************************************************************************
         '   Heidenhain doesn't recognize percent signs, maybe replace %'s with something that works in TNC(someday)
         '*****************************************************************************************************************
         If .a_Machine_Controller = enmMachineController.Generic_G_Code Then
            ' Generic_G_Code wraps the opening percent sign with "TA,1" before it and "N.001"
            ' after it.
            stmWriter.WriteLine("TA,1" & .strNCEOB)
         End If
         ' The percent sign is written for every controller.
         stmWriter.WriteLine("%" + .strNCEOB)
         If .a_Machine_Controller = enmMachineController.Generic_G_Code Then
            stmWriter.WriteLine("N.001 " + "")
         End If
         ' The program number line also carries the file name as a comment.
         stmWriter.WriteLine("O" + .b_Program_Number + _
                         .strNCCommentStart + strFileName + .strNCCommentEnd + _
                         .strNCEOB)

         ' MAZAK output gets no N100 block.
         If .a_Machine_Controller <> enmMachineController.MAZAK Then
            stmWriter.WriteLine("N100")
         End If

         ' Absolute positioning, canned-cycle cancel and tool-comp cancel open the setup, each
         ' followed by d_Rapid_Feed_Key.
         stmWriter.WriteLine("G90" + .d_Rapid_Feed_Key + .strNCEOB)
         stmWriter.WriteLine("G80" + .d_Rapid_Feed_Key + .strNCEOB)
         stmWriter.WriteLine("G40" + .d_Rapid_Feed_Key + .strNCEOB)        ' Cancel Tool Comp

         If .a_Machine_Controller = enmMachineController.Generic_G_Code Then
            stmWriter.WriteLine("G8" + .strNCEOB) 'Set for 7 digit output
         End If


      ' Units come from myFab.LengthUnits, while the segment listing above used
      ' myPath.LengthUnits. A value other than "in" or "mm" writes no units line.
      Select Case .LengthUnits
         Case "in"
            If .a_Machine_Controller = enmMachineController.Generic_G_Code Then
               stmWriter.WriteLine("G20")
            ElseIf .a_Machine_Controller = enmMachineController.HAAS Then
               stmWriter.WriteLine("G70")
            ElseIf .a_Machine_Controller = enmMachineController.Heidenhain Then
               stmWriter.WriteLine("IN")
            ElseIf .a_Machine_Controller = enmMachineController.MAZAK Then
               stmWriter.WriteLine("G20")
            Else
               ' Any other controller gets this plain text in the program in place of a units
               ' code, and the mm branch below does the same.
               stmWriter.WriteLine(" unknown controller - designation for inch units")
            End If
         Case "mm"
            If .a_Machine_Controller = enmMachineController.Generic_G_Code Then
               stmWriter.WriteLine("G21")
            ElseIf .a_Machine_Controller = enmMachineController.HAAS Then
               stmWriter.WriteLine("G71")
            ElseIf .a_Machine_Controller = enmMachineController.Heidenhain Then
               stmWriter.WriteLine("MM")
            ElseIf .a_Machine_Controller = enmMachineController.MAZAK Then
               stmWriter.WriteLine("G21")
            Else
               stmWriter.WriteLine("unknown controller - designation for mm units")
            End If
      End Select

         ' The spindle speed and H number written here are the roughing values, whatever b_Cuts
         ' selects.
         stmWriter.WriteLine("M3 S" + .intSplindleSpeedRoughing.ToString + .strNCEOB)
         stmWriter.WriteLine("H" + .c_Tool_Number_Roughing.ToString)
         ' G50.1 cancels any mirroring before the optional G51.1 lines below switch it back on per
         ' axis.
         stmWriter.WriteLine("G50.1" + .strNCEOB)

         If .c_Mirror_X_Direction = True Then
            stmWriter.WriteLine(.strNCCommentStart + _
                  "MIRROR THE '" + .cncX + _
                  "' AXIS" + .strNCCommentEnd + .strNCEOB)
            stmWriter.WriteLine("G51.1 " + .cncX + "0.0" + .strNCEOB)
         End If

         ' The Y mirror setting and a bottom path surface cancel out. G51.1 on Y is written when
         ' exactly one of them holds, and neither or both leave Y unmirrored.
         If .d_Mirror_Y_Direction = True Then
            If myPath.Path_Surface = PathSurface.Bottom.ToString Then
               'do nothing, Y and Z axis already mirrored.
            Else
               stmWriter.WriteLine(.strNCCommentStart + _
                     "MIRROR THE '" + .cncY + _
                     "' AXIS" + .strNCCommentEnd + .strNCEOB)
               stmWriter.WriteLine("G51.1 " + .cncY + "0.0" + .strNCEOB)
            End If
         Else
            If myPath.Path_Surface = PathSurface.Bottom.ToString Then
               stmWriter.WriteLine(.strNCCommentStart + _
               "PATH IS ON THE BOTTOM SURFACE OF THE DESIGN SO MIRROR THE Y AXIS" + _
                                   .strNCCommentEnd + .strNCEOB)
               stmWriter.WriteLine("G51.1 " + .cncY + "0.0" + .strNCEOB)
            End If
         End If

         ' Rotary mirroring depends only on e_Mirror_Rotary_Direction.
         If .e_Mirror_Rotary_Direction = True Then
            stmWriter.WriteLine(.strNCCommentStart + _
                        "MIRROR THE ROTARY AXIS" + .strNCCommentEnd + .strNCEOB)
            stmWriter.WriteLine("G51.1 " + .cncA + "0.0" + .strNCEOB)
         End If

         oSegment = myPath.colSegments(1)
         '****************************************************************************************************************
         'Write G Code
         '****************************************************************************************************************

         If .b_Cuts = enmCuts.Rough_Cut_Only Or .b_Cuts = enmCuts.Finish_and_Rough_Cuts Then
            ' Roughing tool change sequence: rapid Z to zero, then M6 with the tool number and "M3
            ' S", with the speed on the following line. The comment line after it separates the
            ' change from the cutting moves.
            stmWriter.WriteLine(.strNCCommentStart + " TOOL CHANGE, ROUGH CUTTER" + _
                                .strNCCommentEnd + .strNCEOB)
            stmWriter.WriteLine(.strLinePreString + "G00 " + _
                                .cncZ + "0.0" + "" + .strNCEOB)
            stmWriter.WriteLine("M6 T" + .intToolNumberRoughing.ToString + "M3 S")
            stmWriter.WriteLine(.intSplindleSpeedRoughing.ToString + .strNCEOB)
            stmWriter.WriteLine(.strNCCommentStart + .strNCCommentEnd + .strNCEOB)
            stmWriter.WriteLine(.d_Rapid_Feed_Key(" " + .cncZ + "0.0") + .strNCEOB)
            '****************************************************************************************************************
            'Write G Code to turn on mist or Coolant
            Select Case .e_Coolant
               ' Coolant is switched on per tool. Choosing None writes nothing, and M9 near the
               ' end switches coolant off in every case.
               Case enmCoolant.Mist
                  stmWriter.WriteLine(.strNCCommentStart + "TURN ON MIST COOLANT" + .strNCCommentEnd + .strNCEOB)
                  stmWriter.WriteLine(.strLinePreString + "M7" + .strNCEOB)
               Case enmCoolant.Flood
                  stmWriter.WriteLine(.strNCCommentStart + "TURN ON FLOOD COOLANT" + .strNCCommentEnd + .strNCEOB)
                  stmWriter.WriteLine(.strLinePreString + "M8" + .strNCEOB)
               Case enmCoolant.None
            End Select

            ' Writes the roughing main body. It receives the reduced path width and
            ' blnLargerThanCutter, while the roughing subprograms it relies on are written after
            ' the end of program.
            DiskCutsRoughDualPathTranslating(stmWriter, myFab, myPath, dblBlankDiameter,
                                             dblBlankHeight, sngPathWidth, CSng(.dblToolDiameterRoughing), sngMillDirection,
                                             blnLargerThanCutter, db)

         End If

         If .b_Cuts = enmCuts.Finish_Cut_Only Or .b_Cuts = enmCuts.Finish_and_Rough_Cuts Then

            stmWriter.WriteLine(.strNCCommentStart + " TOOL CHANGE, FINISH CUTTER" + .strNCCommentEnd + .strNCEOB)

            stmWriter.WriteLine(.strLinePreString + "G00 " + .cncZ + "0.0" + .strNCEOB)
            stmWriter.WriteLine("M6 T" + .intToolNumberFinishing.ToString + "M3 S")
            stmWriter.WriteLine(.intSplindleSpeedFinishing.ToString + .strNCEOB)
            stmWriter.WriteLine(.strNCCommentStart + .strNCCommentEnd + .strNCEOB)
            stmWriter.WriteLine(.d_Rapid_Feed_Key(" " + .cncZ + "0.0") + .strNCEOB)

            '****************************************************************************************************************
            'Write G Code to turn on mist or Coolant
            Select Case .e_Coolant
               Case enmCoolant.Mist
                  stmWriter.WriteLine(.strNCCommentStart + "TURN ON MIST COOLANT" + .strNCCommentEnd + .strNCEOB)
                  stmWriter.WriteLine(.strLinePreString + "M7" + .strNCEOB)
               Case enmCoolant.Flood
                  stmWriter.WriteLine(.strNCCommentStart + "TURN ON FLOOD COOLANT" + .strNCCommentEnd + .strNCEOB)
                  stmWriter.WriteLine(.strLinePreString + "M8" + .strNCEOB)
               Case enmCoolant.None
            End Select

            ' Writes the finishing main body. It gets the rotation sign and the finishing cutter
            ' diameter, but no path width or size flag.
            DiskCutsFinishDualPathTranslating(stmWriter, myFab, myPath, CShort(sngRotationDir), dblBlankDiameter, dblBlankHeight, _
                                  CSng(.dblToolDiameterFinishing), sngMillDirection)

         End If

         ' Retracts Z, then moves X and Y to zero, before coolant and spindle are stopped.
         stmWriter.WriteLine(.d_Rapid_Feed_Key(" " + .cncZ + "0.0") + .strNCEOB) 'Some programs need this
         'Move X Y away from center
         stmWriter.WriteLine(.d_Rapid_Feed_Key(" " + .cncX + "0.0" + .cncY + "0.0") + .strNCEOB) 'Some programs need this

         stmWriter.WriteLine("M9" + .strNCEOB)              'Turn off mist
         stmWriter.WriteLine("M5" + .strNCEOB) 'spindle stop

         '***********************************************
         'Write PostTool Change Code
         '***********************************************
         stmWriter.WriteLine("H0" + .cncZ + "0.0" + .strNCEOB)

         ' The closing block differs by controller. Generic writes two percent signs before the
         ' end code. Heidenhain appends ProgramName with no end-of-block. Any unlisted controller
         ' gets plain text.
         Select Case .a_Machine_Controller
            Case enmMachineController.Generic_G_Code
               stmWriter.WriteLine("%" + .strNCEOB)
               stmWriter.WriteLine("%" + .strNCEOB)
               stmWriter.WriteLine(.strNCEndOfProg + " (End of Program)" + .strNCEOB)   '  Stop, end of code
            Case enmMachineController.HAAS
               stmWriter.WriteLine(.strNCEndOfProg + " (End of Program)" + .strNCEOB)   '  Stop, end of code
            Case enmMachineController.Heidenhain
               stmWriter.WriteLine(.strNCEndOfProg + ProgramName)  '  Stop, end of code
            Case enmMachineController.MAZAK
               stmWriter.WriteLine(.strNCEndOfProg + .strNCEOB)   '  Stop, end of code
            Case Else
               stmWriter.WriteLine("no controller spec - end of program")
         End Select


         '***********************************************************************************************************
         'Dual Path Translating trasfer function G Code conversion in subs
         '***********************************************************************************************************

         If .b_Cuts = enmCuts.Finish_and_Rough_Cuts Or .b_Cuts = enmCuts.Rough_Cut_Only Then

            ' A center roughing subprogram is written when Center_only is chosen or the cutter is
            ' at most half the reduced width. For example, with a width of 0.73 and a 0.3 cutter,
            ' it is written even when only the outer surface is selected.
            If .a_Surfaces_to_Cut = enmCutSurface.Center_only Or blnLargerThanCutter = False Then

               stmWriter.WriteLine(.strNCSubHead + .strRoughCutCenter("") + _
                                   .strNCSubTail + .strNCEOB)

               ' Center calls pass zero offset and 0 as the last argument. Outside calls pass 2
               ' and inside calls pass 3, and the same pairing is kept in the finishing calls.
               Process_G_Code_Disk_DualFollower_Translating(stmWriter, myFab, myPath, CutSurface.Center,
                                                            0, .d_Mill_Direction, 0, db)

               stmWriter.WriteLine(.strNCRET + .strNCEOB)
            ElseIf blnLargerThanCutter = True Then
               ' This branch is reached only for a large cutter when Center_only is not selected,
               ' so the program gets a comment line in place of a center subprogram.
               stmWriter.WriteLine(.strNCCommentStart + "Rougher is large enough in diameter, no center cut needed." + .strNCCommentEnd + .strNCEOB)
            End If

            ' Roughing leaves the finishing stock because it uses the reduced width. For example,
            ' 0.73/2 - 0.5/2 gives 0.365 - 0.25 = 0.115.
            sngSingleOffset = CSng((sngPathWidth / 2) - (.dblToolDiameterRoughing / 2))

            ' Each subprogram is framed by strNCSubHead, its name and strNCSubTail, and is closed
            ' by strNCRET. Roughing names take an empty suffix, since there is one roughing pass
            ' per surface.
            If .a_Surfaces_to_Cut = enmCutSurface.Upper_or_Outer_Surface_Only Or .a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then

               stmWriter.WriteLine(.strNCSubHead + .strRoughCutOuterSurface("") + .strNCSubTail + .strNCEOB)

               Process_G_Code_Disk_DualFollower_Translating(stmWriter, myFab, myPath, CutSurface.Outside,
                                                            sngSingleOffset, .d_Mill_Direction, 2, db)

               stmWriter.WriteLine(.strNCRET + .strNCEOB)
            End If

            ' The inner surface reuses the roughing offset computed for the outer one.
            If .a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only Or .a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then

               stmWriter.WriteLine(.strNCSubHead + .strRoughCutInnerSurface("") + .strNCSubTail + .strNCEOB)

               Process_G_Code_Disk_DualFollower_Translating(stmWriter, myFab, myPath, CutSurface.Inside,
                                                            sngSingleOffset, .d_Mill_Direction, 3, db)


               stmWriter.WriteLine(.strNCRET + .strNCEOB)
            End If

         End If

         ' Finishing offsets are measured from the full path width, so the last pass reaches the
         ' true wall.
         If .b_Cuts = enmCuts.Finish_and_Rough_Cuts Or .b_Cuts = enmCuts.Finish_Cut_Only Then

            '***********************************************************************************************************************
            'Finish CenterCut ONLY, Multiple Passes
            '***********************************************************************************************************************
            If .a_Surfaces_to_Cut = enmCutSurface.Center_only Then

               stmWriter.WriteLine(.strNCSubHead + .strFinishCutCenter("") + .strNCSubTail + .strNCEOB)

               Process_G_Code_Disk_DualFollower_Translating(stmWriter, myFab, myPath, CutSurface.Center,
                                                            0, .d_Mill_Direction, 0, db)

               stmWriter.WriteLine(.strNCRET + .strNCEOB)
            End If
            '****************************************************************************************************************

            If .a_Surfaces_to_Cut = enmCutSurface.Upper_or_Outer_Surface_Only Or .a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then
               'For each pass, sngRemainderToCut
               For i = 1 To .intNumberofPassesFinishing

                  ' With 0.01 stock and 2 passes, the remainder is 0.005 after pass 1 and 0 after
                  ' pass 2. The division is floating point, and a pass count of zero skips the
                  ' loop entirely.
                  sngRemainderToCut = CSng(.dblStockforFinishing - _
                                           ((.dblStockforFinishing * (i / .intNumberofPassesFinishing))))

                  ' With a width of 0.75, a 0.25 finishing cutter and 0.01 stock over 2 passes,
                  ' the offsets are 0.375 - 0.125 - 0.005 = 0.245, then 0.25.
                  sngSingleOffset = CSng((myPath.dblPathWidth / 2) - (.dblToolDiameterFinishing / 2) - sngRemainderToCut)

                  ' The pass number suffix gives each pass its own subprogram name.
                  stmWriter.WriteLine(.strNCSubHead + .strFinishCutOuterSurface(i.ToString) + .strNCSubTail + .strNCEOB)

                  Process_G_Code_Disk_DualFollower_Translating(stmWriter, myFab, myPath, CutSurface.Outside,
                                                               sngSingleOffset, .d_Mill_Direction, 2, db)

                  stmWriter.WriteLine(.strNCRET + .strNCEOB)

               Next i
            End If
            If .a_Surfaces_to_Cut = enmCutSurface.Lower_or_Inner_Surface_Only Or .a_Surfaces_to_Cut = enmCutSurface.Center_Upper_and_Lower_Surfaces Then

               ' Inner finishing repeats the outer pass schedule with identical offsets, using the
               ' Inside surface and 3 as the last argument.
               For i = 1 To .intNumberofPassesFinishing

                  sngRemainderToCut = CSng(.dblStockforFinishing - _
                                           ((.dblStockforFinishing * (i / .intNumberofPassesFinishing))))

                  sngSingleOffset = CSng((myPath.dblPathWidth / 2) - (.dblToolDiameterFinishing / 2) - sngRemainderToCut)

                  stmWriter.WriteLine(.strNCSubHead + .strFinishCutInnerSurface(i.ToString) + _
                                      .strNCSubTail + .strNCEOB)

                  Process_G_Code_Disk_DualFollower_Translating(stmWriter, myFab, myPath, CutSurface.Inside,
                                                               sngSingleOffset, .d_Mill_Direction, 3, db)

                  stmWriter.WriteLine(.strNCRET + .strNCEOB)
               Next i

            End If

         End If

         ' HAAS output ends with a percent sign after all subprograms.
         If .a_Machine_Controller = enmMachineController.HAAS Then
            stmWriter.WriteLine("%" + .strNCEOB)
         End If

      End With

   End Sub


End Module
