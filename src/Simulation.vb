Imports System.Xml.Serialization
Imports System.IO
Imports System.Drawing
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

    ' Loop through the file looking for the first cutter defined in the file
    Public Function GetCutterFinishDiameter() As Double
        Dim strIdentifier As String
        Dim sint As Short
        ' set identifier for finish cutter
        strIdentifier = "* FINISH CUTTER DIA="
        ' The first line wins. The marker must start the line exactly, and the remainder goes to
        ' CDbl, so "* FINISH CUTTER DIA=0.25" gives 0.25. Text that is not numeric makes CDbl
        ' throw.
        For sint = 0 To m_strNCFile.Length - 1
            If Left(m_strNCFile(sint), strIdentifier.Length) = strIdentifier Then
                Dim strDia As String = Right(m_strNCFile(sint), m_strNCFile(sint).Length - strIdentifier.Length)
                Return CDbl(strDia)
            End If
        Next
        ' -1 means the file has no finish cutter line.
        Return -1
    End Function
    ' Loop through the file looking for the first cutter defined in the file
    Public Function GetCutterRoughDiameter() As Double
        Dim strIdentifier As String
        Dim sint As Short
        ' set identifier for roughing cutter
        strIdentifier = "* ROUGH CUTTER DIA="
        ' Same rule as the finish scan: "* ROUGH CUTTER DIA=0.5" gives 0.5, and text that is not
        ' numeric makes CDbl throw.
        For sint = 0 To m_strNCFile.Length - 1
            If Left(m_strNCFile(sint), strIdentifier.Length) = strIdentifier Then
                Dim strDia As String = Right(m_strNCFile(sint), m_strNCFile(sint).Length - strIdentifier.Length)
                Return CDbl(strDia)
            End If
        Next
        Return -1
    End Function
    ' Go back to the first * ROUGH in the file
    Private Function FindSubStart() As Short
        Dim strIdentifier As String
        Dim sint As Short
        strIdentifier = "* ROUGH CUTTER DIA="
        For sint = 0 To m_strNCFile.Length - 1
            If Left(m_strNCFile(sint), strIdentifier.Length) = strIdentifier Then
                Dim strDia As String = Right(m_strNCFile(sint), m_strNCFile(sint).Length - strIdentifier.Length)
                Return CShort(CDbl(strDia))
            End If
        Next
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
                For sint As Short = 0 To m_strNCFile.Length - 1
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
    Public Sub RUN()
        Dim g As Graphics
        g = frmBraleNex.picScreen.CreateGraphics

    End Sub
    Public Sub DisplayOnscreenText(ByVal g As Graphics)


    End Sub

End Class
