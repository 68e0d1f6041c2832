Imports System.Xml.Serialization
Imports System.IO
Imports System.Drawing
Imports System.Text.RegularExpressions
''' <summary>
''' Holds the lines of one NC program and the simulated tool position, and reads the cutter
''' diameters and the controller from marker lines in that program.
''' </summary>
Public Class Simulation
    ''' <summary>
    ''' One empty line by default, so the scans below match nothing and do not fail before a file is
    ''' loaded. If this is set to Nothing, every scan throws.
    ''' </summary>
    Private m_strNCFile() As String = {""}
    Private m_intNCFilePos As Integer = 0
    ''' <summary>
    ''' A negative value means not yet read. The rough getter then scans the file.
    ''' </summary>
    Private m_dblCutterRoughDiameter As Double = -0.001
    Private m_dblCutterFinishDiameter As Double = -0.001
    Private m_blnSimulationActive As Boolean = False
    Private m_intReturnFrom As Integer = 0
    Private m_enmController As enmMachineController = enmMachineController.Generic_G_Code
    Private myFab As New Fabrication
    Private m_dblX As Double
    Private m_dblY As Double
    Private m_dblZ As Double
    Private m_dblA As Double
    Private m_dblCurrentToolDiameter As Double
    Private m_strPathSurface As String
    Public m_strFileName As String = ""
    ' Letters of the X, Y, Z and rotary words, from the "XYZIJK:" and "Rotary Axis:" comments.
    Private m_strAxes() As String = {"X", "Y", "Z", "A"}

    Public Property strPathSurface() As String
        Get
            Return m_strPathSurface
        End Get
        Set(ByVal value As String)
            m_strPathSurface = value
        End Set
    End Property

    Public Property dblX() As Double
        Get
            Return m_dblX
        End Get
        Set(ByVal value As Double)
            m_dblX = value
        End Set
    End Property

    Public Property dblY() As Double
        Get
            Return m_dblY
        End Get
        Set(ByVal value As Double)
            m_dblY = value
        End Set
    End Property

    Public Property dblZ() As Double
        Get
            Return m_dblZ
        End Get
        Set(ByVal value As Double)
            m_dblZ = value
        End Set
    End Property
    Public Property dblA() As Double
        Get
            Return m_dblA
        End Get
        Set(ByVal value As Double)
            m_dblA = value
        End Set
    End Property

    Public Property dblCutterRoughDiameter() As Double
        Get
            ' Any negative value triggers a scan, including the -1 returned when no rough line
            ' exists. In that case the file is scanned again on every read.
            If m_dblCutterRoughDiameter < 0 Then
                ' Get the cutter from the first cutter definition in the file
                m_dblCutterRoughDiameter = GetCutterRoughDiameter()
            End If
            Return m_dblCutterRoughDiameter
        End Get
        Set(ByVal value As Double)
            m_dblCutterRoughDiameter = value
        End Set
    End Property
    Public Property dblCutterFinishDiameter() As Double
        Get
            ' Unlike the rough diameter, this never reads the file. It stays at -0.001 until it is
            ' set.
            Return m_dblCutterFinishDiameter
        End Get
        Set(ByVal value As Double)
            m_dblCutterFinishDiameter = value
        End Set
    End Property
    Public Property dblCurrentToolDiameter() As Double
        Get
            Return m_dblCurrentToolDiameter
        End Get
        Set(ByVal value As Double)
            m_dblCurrentToolDiameter = value
        End Set
    End Property

    Public Property strNCFile() As String()
        Get
            Return m_strNCFile
        End Get
        Set(ByVal value As String())
            m_strNCFile = value
        End Set
    End Property

    Public Property intNCFilePos() As Integer
        Get
            Return m_intNCFilePos
        End Get
        Set(ByVal value As Integer)
            ' A negative position is ignored, and the previous position is kept.
            If value > -1 Then
                m_intNCFilePos = value
            End If
        End Set
    End Property
    Public Property blnSimulationActive() As Boolean
        Get
            Return m_blnSimulationActive
        End Get
        Set(ByVal value As Boolean)
            m_blnSimulationActive = value
        End Set
    End Property

    ' Loop through the file looking for the first cutter comment strName ("ROUGH CUTTER DIA=") defined in the file,
    ' in the comment form of the file's controller. The first line wins and the marker may follow a MAZAK block
    ' number; the rest of the line less the comment end is returned, Nothing when no line has the comment.
    Private Function CutterComment(ByVal strName As String) As String
        Dim strIdentifier As String
        Dim sint As Integer
        myFab.a_Machine_Controller = MachineController
        strIdentifier = myFab.strNCCommentStart & strName
        For sint = 0 To m_strNCFile.Length - 1
            If InStr(m_strNCFile(sint), strIdentifier) <> 0 Then
                Dim strDia As String = Mid(m_strNCFile(sint), InStr(m_strNCFile(sint), strIdentifier) + strIdentifier.Length)
                Return Replace(strDia, myFab.strNCCommentEnd, "")
            End If
        Next
        Return Nothing
    End Function
    ' "(FINISH CUTTER DIA=0.25)" gives 0.25 for HAAS. Text that is not numeric makes CDbl throw.
    Public Function GetCutterFinishDiameter() As Double
        Dim strDia As String = CutterComment("FINISH CUTTER DIA=")
        If strDia IsNot Nothing Then Return CDbl(strDia)
        ' -1 means the file has no finish cutter line.
        Return -1
    End Function
    ' Same rule as the finish scan: "* ROUGH CUTTER DIA=0.5" gives 0.5 for Generic_G_Code.
    Public Function GetCutterRoughDiameter() As Double
        Dim strDia As String = CutterComment("ROUGH CUTTER DIA=")
        If strDia IsNot Nothing Then Return CDbl(strDia)
        Return -1
    End Function
    ' Go back to the first ROUGH CUTTER DIA comment in the file
    Private Function FindSubStart() As Short
        Dim strDia As String = CutterComment("ROUGH CUTTER DIA=")
        If strDia IsNot Nothing Then Return CShort(CDbl(strDia))
        ' 0 when the file has no rough cutter line.
        Return 0
    End Function
    Private Property MachineController() As enmMachineController
        Get
            ' The scan runs only while the default Generic_G_Code is set. Once HAAS, MAZAK or
            ' Heidenhain is found, it is kept and later reads skip the scan.
            If m_enmController = enmMachineController.Generic_G_Code Then
                Dim strMachineCNC As String = "MACHINE CONTROLLER: HAAS"
                Dim strMachineGeneric As String = "MACHINE CONTROLLER: Generic_G_Code"
                Dim strMachineMazak As String = "MACHINE CONTROLLER: MAZAK"
                Dim strMachineHeidenhain As String = "MACHINE CONTROLLER: Heidenhain"
                For sint As Integer = 0 To m_strNCFile.Length - 1
                    ' InStr matches the marker anywhere in a line, and the first line holding any
                    ' of the markers decides.
                    If InStr(m_strNCFile(sint), strMachineCNC) <> 0 Then
                        m_enmController = enmMachineController.HAAS
                        Exit For
                    ElseIf InStr(m_strNCFile(sint), strMachineGeneric) <> 0 Then
                        m_enmController = enmMachineController.Generic_G_Code
                        Exit For
                    ElseIf InStr(m_strNCFile(sint), strMachineMazak) <> 0 Then
                        m_enmController = enmMachineController.MAZAK
                        Exit For
                    ElseIf InStr(m_strNCFile(sint), strMachineHeidenhain) <> 0 Then
                        m_enmController = enmMachineController.Heidenhain
                        Exit For
                    End If
                Next
            End If
            Return m_enmController
        End Get
        Set(ByVal value As enmMachineController)
            m_enmController = value
        End Set
    End Property
    ''' <summary>
    ''' Runs the NC line at intNCFilePos and moves on: a jump goes to its subprogram label and a
    ''' return goes back after the jump; header comments give the axis letters, the path surface
    ''' and the cutter at each tool change; the axis words of a move set dblX, dblY, dblZ and dblA.
    ''' The words are those of the controller the file names. While the simulation is active a
    ''' move redraws the main view with the cutter and the position. False at the end of the
    ''' program or file.
    ''' </summary>
    Public Function RUN() As Boolean
        Dim g As Graphics
        If m_intNCFilePos >= m_strNCFile.Length Then Return False
        myFab.a_Machine_Controller = MachineController
        Dim strLine As String = m_strNCFile(m_intNCFilePos)
        Dim strComment As String = ""
        Dim intAt As Integer = InStr(strLine, myFab.strNCCommentStart)
        If myFab.strNCCommentStart <> "" And intAt > 0 Then
            strComment = Mid(strLine, intAt + myFab.strNCCommentStart.Length)
            If myFab.strNCCommentEnd <> "" Then strComment = Replace(strComment, myFab.strNCCommentEnd, "")
            strLine = Left(strLine, intAt - 1)
        End If
        If myFab.strNCEOB <> "" Then strLine = Replace(strLine, myFab.strNCEOB, "")
        strLine = Trim(strLine)
        strComment = Trim(strComment)

        If strComment.StartsWith("XYZIJK:") Then
            m_strAxes(0) = Mid(strComment, 8, 1) : m_strAxes(1) = Mid(strComment, 9, 1) : m_strAxes(2) = Mid(strComment, 10, 1)
        ElseIf strComment.StartsWith("Rotary Axis:") Then
            m_strAxes(3) = Mid(strComment, 13, 1)
        ElseIf strComment.StartsWith("Path surface is on ") Then
            m_strPathSurface = Mid(strComment, 20)
        ElseIf strComment = "TOOL CHANGE, ROUGH CUTTER" Then
            m_dblCurrentToolDiameter = dblCutterRoughDiameter
        ElseIf strComment = "TOOL CHANGE, FINISH CUTTER" Then
            m_dblCurrentToolDiameter = GetCutterFinishDiameter()
        End If

        Dim blnMoved As Boolean = False
        If strLine = "" Then
        ElseIf myFab.strNCEndOfProg <> "" And InStr(strLine, Trim(myFab.strNCEndOfProg)) <> 0 Then
            Return False
        ElseIf myFab.strNCJump <> "" And InStr(strLine, Trim(myFab.strNCJump)) <> 0 Then
            ' The label follows the jump word; its subprogram starts at SubHead & label & SubTail.
            ' MAZAK jumps to a block number, the subroutine letter standing for the N.
            Dim strLabel As String = Trim(Mid(strLine, InStr(strLine, Trim(myFab.strNCJump)) + Trim(myFab.strNCJump).Length))
            Dim strHead As String = Trim(myFab.strNCSubHead & strLabel & myFab.strNCSubTail)
            If m_enmController = enmMachineController.MAZAK Then strHead = "N" & Mid(Split(strLabel, " ")(0), myFab.j_Mazak_Subroutine_Letter.ToString.Length + 1) & " "
            For intLine As Integer = 0 To m_strNCFile.Length - 1
                If Trim(Replace(m_strNCFile(intLine), myFab.strNCEOB, "")) = strHead Or _
                    (m_enmController = enmMachineController.MAZAK And m_strNCFile(intLine).StartsWith(strHead)) Then
                    m_intReturnFrom = m_intNCFilePos + 1
                    m_intNCFilePos = intLine
                    Return True
                End If
            Next
        ElseIf myFab.strNCRET <> "" And strLine.EndsWith(Trim(myFab.strNCRET)) And m_intReturnFrom > 0 Then
            m_intNCFilePos = m_intReturnFrom
            m_intReturnFrom = 0
            Return True
        Else
            Dim dblAxis() As Double = {m_dblX, m_dblY, m_dblZ, m_dblA}
            For intAxis As Integer = 0 To 3
                Dim objWord As Match = Regex.Match(strLine, "(?<![A-Z])" & m_strAxes(intAxis) & "\s*([+-]?[0-9]*\.?[0-9]+)")
                If objWord.Success Then
                    dblAxis(intAxis) = Val(objWord.Groups(1).Value)
                    blnMoved = True
                End If
            Next
            m_dblX = dblAxis(0) : m_dblY = dblAxis(1) : m_dblZ = dblAxis(2) : m_dblA = dblAxis(3)
        End If
        m_intNCFilePos += 1

        If blnMoved And m_blnSimulationActive Then
            frmBraleNex.picScreen.Refresh()
            g = frmBraleNex.picScreen.CreateGraphics
            DisplayOnscreenText(g)
            g.Dispose()
        End If
        Return True
    End Function
    ''' <summary>
    ''' Writes the simulated position and cutter along the bottom of the main view.
    ''' </summary>
    Public Sub DisplayOnscreenText(ByVal g As Graphics)
        Dim strText As String = m_strAxes(0) & Format(m_dblX, " 0.0000   ") & m_strAxes(1) & Format(m_dblY, " 0.0000   ") & _
            m_strAxes(2) & Format(m_dblZ, " 0.0000   ") & m_strAxes(3) & Format(m_dblA, " 0.000   ") & "Cutter" & Format(m_dblCurrentToolDiameter, " 0.0000")
        g.DrawString(strText, SystemFonts.DefaultFont, Brushes.Blue, 4, g.VisibleClipBounds.Height - 20)
    End Sub

End Class
