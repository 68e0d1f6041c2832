''' <summary>
''' Sorts the grid's current selection into a ComponentActiveType category and applies the
''' upper-case annotation option to text, alongside shared name and file-extension values.
''' </summary>
Module Default10

    Public Const strBraleNex As String = "EvroRixSE"

    Public strPartExtension As String = ".par"
    Public strAssemblyExtension As String = ".asm"

    Public Function ComponentActiveInGrid() As ComponentActiveType

        Dim objComponentActive As Object = frmBraleNex.grdData.SelectedObject

        ' Both blank shapes, cube and cylinder, count as an active component. An empty selection
        ' fails every TypeOf test and returns Other.
        If TypeOf objComponentActive Is CamBlankCube Or TypeOf objComponentActive Is CamBlankCylinder Then
            Return ComponentActiveType.ComponentActive
        ElseIf TypeOf objComponentActive Is CamPath Then
            Return ComponentActiveType.PathActive
        ElseIf TypeOf objComponentActive Is Options Then
            Return ComponentActiveType.Options
        ElseIf TypeOf objComponentActive Is Registration Then
            Return ComponentActiveType.Registration
        Else
            Return ComponentActiveType.Other
        End If

    End Function

    Public Function CadCase(ByVal strIN As String) As String
        ' Reads objOptions on each call, so changing the option affects later annotations; "hole"
        ' becomes "HOLE" when it is on.
        If objOptions.Display_Annotations_in_Upper_Case Then
            Return UCase(strIN)
        Else
            Return strIN
        End If
    End Function

End Module
