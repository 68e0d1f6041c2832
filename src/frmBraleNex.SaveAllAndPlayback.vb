' Saves the open assembly and its component files, and steps or plays the cam animation. The save
' handlers ask for file names where needed and write each member of colComponents as SOAP to a
' .ctxcom file. They then rebuild objAssyCI.strComponents through ListAssemblyComponents and write
' objAssyCI itself, so the list must be rebuilt before the assembly is serialized. The playback
' handlers all go through VCRIndex, which moves the first component's drive angle and derives
' every other component's angle from it by RPM ratio. The shared flags blnDoNotRecalculate and
' blnStop keep playback from being re-entered and let Stop end it.
Imports System.Math
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap
Imports SolidEdgeFramework
Imports SolidEdgeFrameWork.Constants
Imports SolidEdgeAssembly
Imports SolidEdgeFrameworkSupport
Imports SolidEdgeGeometry
Imports SolidEdgePart.Constants


Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves every open component and then the assembly. It asks for a name only where none is set
    ''' yet, so a second Save All writes straight to the files already chosen.
    ''' </summary>
    Private Sub mnuFileSaveAll_Click(sender As Object, e As EventArgs) Handles mnuFileSaveAll.Click

        Dim objComponent As Object
        Dim intIndex As Short
        ' A single SoapFormatter writes both the components and the assembly, so all files are
        ' SOAP XML rather than binary despite the variable's name.
        Dim binFormatter As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
        Dim fs As FileStream

        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Filter = "EvroRixSE Assemblies *.ctxasm|*.ctxasm"
        SaveFileDialog1.FilterIndex = 2

        'If the assembly file path has not been set then set it.
        If Mid(objAssyCI.strFullName, 3, 1) <> "\" And Strings.Left(objAssyCI.strFullName, 2) <> "\\" And Strings.Left(objAssyCI.strFullName, 1) <> "/" Then
            ' The line above takes the path as set only when it starts with a drive such as "C:\",
            ' with "\\" or with "/".
            SaveFileDialog1.FileName = objAssyCI.SimpleName
            SaveFileDialog1.Title = "Save Assembly As"
            ' Cancelling here leaves every file untouched and the dirty flags unchanged.
            If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                objAssyCI.strFullName = SaveFileDialog1.FileName
            Else
                MessageBox.Show("Assembly and files were not saved.", "EvroRixSE")
                Exit Sub
            End If
        End If

        'Find all ctxcom files in this assembly and save them.
        intIndex = -1
        For Each objComponent In colComponents
            intIndex += 1
            ' A component whose path holds the "FILE NOT SAVED" marker (in any letter case) has
            ' never been saved. Its folder defaults to the assembly's path and the user is asked
            ' for a name.
            If UCase(objComponent.strPath) = "FILE NOT SAVED" Then
                objComponent.strPath = objAssyCI.strAssyPath
                SaveFileDialog1.FileName = objComponent.strName
                SaveFileDialog1.CheckFileExists = False
                SaveFileDialog1.Filter = "EvroRixSE Components *.ctxcom|*.ctxcom"
                SaveFileDialog1.FilterIndex = 2
                SaveFileDialog1.Title = "Save As"
                If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    SetComponentFileName(objComponent, SaveFileDialog1.FileName)
                    objComponent.strName = objComponent.strName
                    grdData.Refresh()
                    Call UpdateActivePartLists(False)
                Else
                    ' Cancelling one component's dialog ends the whole save: components earlier in
                    ' the loop are already written, later ones are not, and the assembly file is
                    ' not written.
                    Exit Sub
                End If
            End If
            ' A component whose folder does not exist is passed over without a message and keeps
            ' its dirty flag.
            If Formulas.DetermineIfDirectoryExists(objComponent.strPath) Then
                ' The separator is added only when the path lacks a trailing backslash. For
                ' example, "C:\Cams" and "C:\Cams\" both give "C:\Cams\Part1.ctxcom".
                If Strings.Right(objComponent.strPath, 1) = "\" Then
                    fs = New FileStream(objComponent.strPath & objComponent.strName & ".ctxcom", FileMode.Create)
                Else
                    fs = New FileStream(objComponent.strPath & "\" & objComponent.strName & ".ctxcom", FileMode.Create)
                End If
                ' FileMode.Create overwrites any existing file. Finally closes the stream even
                ' when Serialize throws, and the exception still propagates past the flag reset.
                Try
                    binFormatter.Serialize(fs, objComponent)
                Finally
                    fs.Close()
                End Try
                objComponent.isdirty = False
            End If
        Next
        ' The component file list is rebuilt before the assembly is serialized, so the saved
        ' assembly names the files just written.
        ListAssemblyComponents()

        'Save the assembly file too and update assembly data as dirty = false
        If Formulas.DetermineIfDirectoryExists(objAssyCI.strAssyPath) Then
            fs = New FileStream(objAssyCI.strFullName, FileMode.Create)
            Try
                binFormatter.Serialize(fs, objAssyCI)
            Finally
                fs.Close()
            End Try
            objAssyCI.IsDirty = False
        Else
            MessageBox.Show("The assembly path does not exist, the assembly was not saved, msg267995. " & objAssyCI.strAssyPath)
        End If
        Call UpdateBraleNexTitle()

    End Sub

    ''' <summary>Lists the files of the open components in the assembly.</summary>
    Sub ListAssemblyComponents()
        Dim objComponent As Object
        Dim strFile As String

        'clear Components array in assembly option
        ReDim objAssyCI.strComponents(0)

        For Each objComponent In colComponents
            If Strings.Right(objComponent.strPath, 1) = "\" Then
                strFile = objComponent.strPath & objComponent.strName & ".ctxcom"
            Else
                strFile = objComponent.strPath & "\" & objComponent.strName & ".ctxcom"
            End If

            'add components path to assembly
            If objAssyCI.strComponents(0) <> "" Then
                ReDim Preserve objAssyCI.strComponents(objAssyCI.strComponents.Length)
            End If
            objAssyCI.strComponents(objAssyCI.strComponents.Length - 1) = strFile
        Next
    End Sub

    ''' <summary>
    ''' Unlike Save All, this asks for a new assembly name and a new name for every component, each
    ''' one starting in the assembly's folder.
    ''' </summary>
    Private Sub mnuFileSaveAllAs_Click(sender As Object, e As EventArgs) Handles mnuFileSaveAllAs.Click

        Dim objComponent As Object
        Dim intIndex As Short
        Dim binFormatter As New SoapFormatter(Nothing, New StreamingContext(StreamingContextStates.File))
        Dim fs As FileStream

        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Filter = "EvroRixSE Assemblies *.ctxasm|*.ctxasm"
        SaveFileDialog1.FilterIndex = 2
        SaveFileDialog1.FileName = objAssyCI.strFullName
        SaveFileDialog1.Title = "Save Assembly As"
        If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            objAssyCI.strFullName = SaveFileDialog1.FileName
            intIndex = -1
            'This will save the assembly file and associated part files.
            For Each objComponent In colComponents
                intIndex += 1
                ' Every component is moved to the assembly's path before its dialog, whether or
                ' not it was saved before.
                objComponent.strPath = objAssyCI.strAssyPath
                SaveFileDialog1.FileName = objComponent.strName
                SaveFileDialog1.CheckFileExists = False
                SaveFileDialog1.Filter = "EvroRixSE Components *.ctxcom|*.ctxcom"
                SaveFileDialog1.FilterIndex = 2
                SaveFileDialog1.Title = "Save As"
                If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    SetComponentFileName(objComponent, SaveFileDialog1.FileName)
                    grdData.Refresh()
                    Call UpdateActivePartLists(False)
                Else
                    ' Cancelling a component dialog ends the handler with earlier components
                    ' already written and the assembly file and dirty flag left unchanged.
                    Exit Sub
                End If
                fs = New FileStream(objComponent.strPath & "\" & objComponent.strName & ".ctxcom", FileMode.Create)
                Try
                    binFormatter.Serialize(fs, objComponent)
                Finally
                    fs.Close()
                End Try
                objComponent.isdirty = False
            Next

            ListAssemblyComponents()

            'Save the assembly file too.
            fs = New FileStream(objAssyCI.strFullName, FileMode.Create)
            Try
                binFormatter.Serialize(fs, objAssyCI)
            Finally
                fs.Close()
            End Try
        Else
            MessageBox.Show("File not saved.", "EvroRixSE")
            Exit Sub
        End If

        objAssyCI.IsDirty = False
        Call UpdateBraleNexTitle()
    End Sub

    Private Sub mnuSegementGridInsertSegment_Click(sender As Object, e As EventArgs) Handles mnuSegementGridInsertSegment.Click
        InsertSegment()
    End Sub

    ''' <summary>
    ''' Plays up to 1361 animation steps in the current direction, or until Stop sets blnStop.
    ''' </summary>
    Private Sub tlsVCRPlay_Click(sender As Object, e As EventArgs) Handles tlsVCRPlay.Click

        Dim sngTemp As Single
        ' blnDoNotRecalculate doubles as a busy flag: it blocks a second Play and the single-step
        ' handlers while this loop runs.
        If blnDoNotRecalculate = True Then Exit Sub
        blnDoNotRecalculate = True
        mnuInsert.Enabled = False
        tlsVCRForward.Enabled = False
        tlsVCRBack.Enabled = False
        tlsVCRZero.Enabled = False
        tlsVCRPlay.Enabled = False
        For sngTemp = 0 To 1360
            If blnStop = True Then Exit For
            Call VCRIndex(Not mnuToolsReverseAnimationDirection.Checked)
            ' DoEvents lets the picture repaint and lets a Stop click set blnStop between steps.
            System.Windows.Forms.Application.DoEvents()
        Next
        ' blnStop is cleared so the next Play starts fresh, and the controls disabled above are
        ' enabled again.
        blnStop = False
        blnDoNotRecalculate = False
        mnuInsert.Enabled = True
        tlsVCRForward.Enabled = True
        tlsVCRBack.Enabled = True
        tlsVCRZero.Enabled = True
        tlsVCRPlay.Enabled = True

    End Sub

    Private Sub tlsVCRStop_Click(sender As Object, e As EventArgs) Handles tlsVCRStop.Click
        blnStop = True
    End Sub

    Private Sub tlsVCRBack_Click(sender As Object, e As EventArgs) Handles tlsVCRBack.Click
        If blnDoNotRecalculate = True Then Exit Sub
        ' Back steps against the current animation direction, Forward steps with it. The reverse
        ' menu check swaps them.
        Call VCRIndex(mnuToolsReverseAnimationDirection.Checked)
    End Sub

    Private Sub tlsVCRForward_Click(sender As Object, e As EventArgs) Handles tlsVCRForward.Click
        If blnDoNotRecalculate = True Then Exit Sub
        Call VCRIndex(Not mnuToolsReverseAnimationDirection.Checked)
    End Sub

    ''' <summary>
    ''' Advances the driving component, colComponents(1), by a step given in whole degrees, then
    ''' sets each following component's angle from it.
    ''' </summary>
    Private Sub VCRIndex(ByVal Forward As Boolean)

        Dim intC As Short
        Dim sngTemp As Single
        Dim objCTX ' as Object
        Dim objFollower As Object

        If colComponents.Count = 0 Then Exit Sub
        objCTX = colComponents(1)
        ' The step is 36 divided by the animation speed setting; a speed of 6 gives a 6 degree
        ' step. A zero step is replaced by 1.
        sngTemp = 36 / objOptions.Animation_Speed.GetHashCode()
        If sngTemp = 0 Then sngTemp = 1

        If TypeOf objCTX Is CamBlankCylinder Then
            If objCTX.Direction_Rotation = DirectionRotational.CounterClockWise Then
                If Forward Then
                    ' The angle is converted to degrees, rounded to a whole degree, shifted by the
                    ' step, then converted back to radians. For example, 0.5 rad is 28.65 degrees,
                    ' rounds to 29, plus 6 gives 35 degrees, which is about 0.611 rad.
                    objCTX.sngDriveAngle = (Math.Round(objCTX.sngDriveAngle / (Math.PI / 180), 0) + sngTemp) * (Math.PI / 180)
                Else 'reverse animation
                    objCTX.sngDriveAngle = (Math.Round(objCTX.sngDriveAngle / (Math.PI / 180), 0) - sngTemp) * (Math.PI / 180)
                End If
            Else 'Clockwise rotation (DirectionRotational.ClockWise
                If Forward Then
                    objCTX.sngDriveAngle = (Math.Round(objCTX.sngDriveAngle / (Math.PI / 180), 0) + sngTemp) * (Math.PI / 180)
                Else 'reverse animation
                    objCTX.sngDriveAngle = (Math.Round(objCTX.sngDriveAngle / (Math.PI / 180), 0) - sngTemp) * (Math.PI / 180)
                End If
            End If
        ElseIf TypeOf objCTX Is CamBlankCube Then
            If objCTX.Direction_Follower = DirectionLinear.Left_to_Right Then
                If Forward Then
                    objCTX.sngDriveAngle = (Math.Round(objCTX.sngDriveAngle / (Math.PI / 180), 0) + sngTemp) * (Math.PI / 180)
                Else 'reverse animation
                    objCTX.sngDriveAngle = (Math.Round(objCTX.sngDriveAngle / (Math.PI / 180), 0) - sngTemp) * (Math.PI / 180)
                End If
            Else
                If Forward Then
                    objCTX.sngDriveAngle = (Math.Round(objCTX.sngDriveAngle / (Math.PI / 180), 0) + sngTemp) * (Math.PI / 180)
                Else 'reverse animation
                    objCTX.sngDriveAngle = (Math.Round(objCTX.sngDriveAngle / (Math.PI / 180), 0) - sngTemp) * (Math.PI / 180)
                End If
            End If
        End If
        ' Keeps the driver's angle within 0 to 2π by one turn either way, which is enough because
        ' a step is at most 36 degrees.
        If objCTX.sngdriveAngle > 2 * (Math.PI) Then
            objCTX.sngdriveAngle -= 2 * (Math.PI)
        ElseIf objCTX.sngdriveAngle < 0 Then
            objCTX.sngdriveAngle += 2 * (Math.PI)
        End If

        For intC = 2 To colComponents.Count
            objFollower = colComponents(intC)
            ' Each follower turns in proportion to its RPM relative to the driver. With the driver
            ' at π/2 and follower RPM twice the driver's, the follower's angle is π.
            objFollower.sngDriveAngle = (objCTX.sngDriveAngle * objFollower.dblRPM) / objCTX.dblRPM
            If objFollower.sngDriveAngle > 2 * (Math.PI) Then
                ' Only angles above 2π are reduced, by Mod, to their remainder within one turn.
                objFollower.sngDriveAngle = objFollower.sngDriveAngle Mod (2 * (Math.PI))
            End If
        Next
        If picScreen IsNot Nothing Then
            picScreen.Refresh()
        End If
    End Sub

    Private Sub mnuToolsReverseAnimationDirection_Click(sender As Object, e As EventArgs) Handles mnuToolsReverseAnimationDirection.Click
        ' Flips the check mark, which VCRIndex's callers read to choose the direction of Play,
        ' Back and Forward.
        If mnuToolsReverseAnimationDirection.Checked Then
            mnuToolsReverseAnimationDirection.Checked = False
        Else
            mnuToolsReverseAnimationDirection.Checked = True
        End If
    End Sub

End Class
