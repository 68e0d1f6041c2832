' Writes the active cam path out as an NC program file. ProcessFab asks the user for a file name
' and recomputes every segment of the active path through GetSegmentData and CalcOffsets. It picks
' a writer routine from the path surface, the dual follower flag and the follower type, and each
' writer gets the open StreamWriter and the same dblActualData array. The file is closed before
' any Mazak line numbering is added. It is then either loaded into an open simulation or shown in
' Notepad. The module keeps objBlank and fourteen ten-entry jump string arrays as state shared
' across the module.
Partial Module FormulasFabrication

    ''' <summary>
    ''' Set from objActiveComponent each time ProcessFab runs, so it names the active blank for the
    ''' file name and the writer routines.
    ''' </summary>
    Private objBlank As Object
    ''' <summary>
    ''' New String(9) gives indices 0 to 9, so each of these rough and finish cut jump arrays holds
    ''' ten entries, all Nothing until assigned.
    ''' </summary>
    Private strRoughCutOuterSurfaceJump() As String = New String(9) {}
    Private strRoughCutInnerSurfaceJump() As String = New String(9) {}
    Private strRoughCutCenterJump() As String = New String(9) {}
    Private strRoughCutFirstSurfaceJump() As String = New String(9) {}
    Private strRoughCutSecondSurfaceJump() As String = New String(9) {}
    Private strRoughCutUpperSurfaceJump() As String = New String(9) {}
    Private strRoughCutLowerSurfaceJump() As String = New String(9) {}
    Private strFinishCutOuterSurfaceJump() As String = New String(9) {}
    Private strFinishCutInnerSurfaceJump() As String = New String(9) {}
    Private strFinishCutCenterJump() As String = New String(9) {}
    Private strFinishCutFirstSurfaceJump() As String = New String(9) {}
    Private strFinishCutSecondSurfaceJump() As String = New String(9) {}
    Private strFinishCutUpperSurfaceJump() As String = New String(9) {}
    Private strFinishCutLowerSurfaceJump() As String = New String(9) {}

    Public Sub ProcessFab(ByVal myFab As Fabrication)
        ''Subroutine to process the active fabrication

        Dim dblActualData(3600, 12) As Double
        Dim objPath As CamPath
        Dim objSegment As CamPathSegment
        Dim dblSegmentData(,) As Double
        Dim strFullFileName As String
        Dim objFile As IO.StreamWriter

        With frmBraleNex.SaveFileDialog1
            objPath = objActivePath
            objBlank = objActiveComponent

            If objPath.Path_Surface = PathSurface.Cylinder.ToString And objPath.isDualFollower And _
                objPath.Follower_Type = FollowerType.Oscillating Then
            End If
            If objPath.Path_Surface <> PathSurface.Cylinder.ToString And objPath.isDualFollower Then

            End If
            ' This runs after objBlank is assigned but before any dialog is shown, so an empty
            ' component list leaves no file behind.
            If colComponents.Count = 0 Then Exit Sub
            ' The default name joins the blank name, the cut count and the NC extension, for
            ' example blank "Cam1", 3 cuts and extension "nc" give "Cam1 3.nc".
            strFullFileName = objBlank.Name_Cam_Blank + " " + objPath.objFabrication.b_Cuts.ToString + "." + objOptions.NCEXT
            .FileName = strFullFileName
            .CheckFileExists = False
            .Filter = "EvroRixSE " & objOptions.NCEXT & " Files *." & objOptions.NCEXT & "|*." & objOptions.NCEXT
            .FilterIndex = 2
            ' The file is created only on OK, and every later step, including closing objFile,
            ' sits inside this branch.
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                strFullFileName = .FileName
                objFile = New IO.StreamWriter(strFullFileName) 'Open the file for saving

                For Each objSegment In objPath.colSegments  ''Reprocess the tool path
                    ' The flag is set again before each segment so that GetSegmentData recomputes
                    ' rather than reusing earlier data.
                    blnRecalculate = True
                    Call GetSegmentData(objActivePath, objSegment, dblSegmentData, objSegment.enmPrecision, 0, True, True)
                    ' Each segment's offsets are computed with the path's dblOffset, and every
                    ' pass gets the same dblActualData array.
                    Call CalcOffsets(objActiveComponent, objActivePath, objSegment, dblSegmentData, dblActualData, 0, objActivePath.dblOffset, False)
                Next

            ' The surface property is a string, so each Case compares it against the enum member's
            ' name.
            Select Case objPath.Path_Surface
                Case PathSurface.Cylinder.ToString
                    If objPath.isDualFollower Then
                        If objPath.Follower_Type = FollowerType.Oscillating Then
                            ProcessCylindricalDualPathSwingingArm(objFile, strFullFileName, myFab, objBlank, objPath, dblActualData)
                        Else
                            ProcessCylindricalDualPathTranslating(objFile, strFullFileName, myFab, objBlank, objPath, dblActualData)
                        End If
                    Else
                        ProcessCylindricalSinglePath(objFile, strFullFileName, myFab, objBlank, objPath, dblActualData)
                    End If
                Case PathSurface.Top.ToString, PathSurface.Bottom.ToString
                    If objPath.isDualFollower Then
                        If objPath.Follower_Type = FollowerType.Oscillating Then
                        Else
                            ProcessDiskDualPathTranslating(objFile, strFullFileName, objBlank, myFab, objPath, dblActualData)
                        End If
                    Else
                        ProcessDiskPath(objFile, strFullFileName, objBlank, myFab, objPath, dblActualData)
                    End If
                Case PathSurface.Upper.ToString, PathSurface.Lower.ToString
                    If objPath.isDualFollower Then
                        ProcessLinearDualPath(objFile, strFullFileName, objBlank, myFab, objPath, dblActualData)
                    Else
                        ProcessLinearPath(objFile, strFullFileName, objBlank, myFab, objPath, dblActualData)
                    End If
            End Select

                ' The writer must finish before Close, so that all output is flushed to disk
                ' before AddLineNumbers works on the file by name only.
                objFile.Close()

                ''add line numbers for Mazak
                If myFab.a_Machine_Controller = enmMachineController.MAZAK Then
                    AddLineNumbers(myFab, strFullFileName)
                End If

                If frmSimulation.Visible Then
                    Dim iReply As DialogResult = MessageBox.Show("The simulation is active.  Would you like to load the new NC data into the simulation?", "EvroRixSE - Load Simulation?", _
                                                                  MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    ' Only Yes loads the file, resets the simulated A, X, Y and Z axes and the
                    ' file position to zero, and returns early. No or Cancel falls through to
                    ' Notepad.
                    If iReply = DialogResult.Yes Then
                        ''Load the NC data for the simulation
                        frmSimulation.LoadNCFile(strFullFileName)
                        objActiveSim.dblA = 0
                        objActiveSim.dblX = 0
                        objActiveSim.dblY = 0
                        objActiveSim.dblZ = 0
                        objActiveSim.intNCFilePos = 0
                        frmSimulation.UpdateNCText()
                        frmBraleNex.picScreen.Refresh()
                        Exit Sub
                    End If
                End If

                ''Open the NC file in Notepad for viewing
                Dim strProcess As String = "notepad.exe " & Chr(34) & strFullFileName & Chr(34)
                Dim iProcess As Double
                ' Any failure to launch Notepad is caught and ignored, and the NC file already
                ' written stays in place.
                Try
                    iProcess = Shell(strProcess, AppWinStyle.NormalFocus)
                Catch ex As Exception

                End Try

            End If
        End With

    End Sub


End Module
