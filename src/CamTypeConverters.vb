' Supplies fixed pick lists for property-grid fields: blank names, path types, conjugate master
' paths and path surfaces. Each converter reports its standard values as supported and exclusive,
' so the grid offers a drop-down and accepts only listed entries. The lists are rebuilt on every
' call from the global component collection, or from whatever objActiveComponent and objActivePath
' point to at that moment. Those globals must therefore be set before the grid asks for choices.
Imports System.ComponentModel

<Serializable()> Public Class CamBlankNameConverter
    Inherits StringConverter

    Public Overrides Function GetStandardValuesSupported(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        ' The list starts with "None" and grows by one slot per blank. One cube and one cylinder
        ' give {"None", name1, name2}, in collection order.
        Dim items As String() = {"None"}
        Dim obj
        For Each obj In Default1.colComponents
            ' Only cubes and cylinders are listed; other component types are skipped.
            If TypeOf obj Is CamBlankCube Or TypeOf obj Is CamBlankCylinder Then
                ReDim Preserve items(items.Length)
                items(items.Length - 1) = obj.strName
            End If
        Next

        Return New TypeConverter.StandardValuesCollection(items)
    End Function

    Public Overrides Function GetStandardValuesExclusive(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class

Public Class PathTypeConverter
    Inherits StringConverter

    Public Overrides Function GetStandardValuesSupported(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Dim strObjectTypes() As String = Nothing
        ' A cube blank gets the same three types whatever its path surface.
        If TypeOf objActiveComponent Is CamBlankCube Then
            ReDim strObjectTypes(2)
            strObjectTypes(0) = PathType.Positive.ToString
            strObjectTypes(1) = PathType.Upper.ToString
            strObjectTypes(2) = PathType.Lower.ToString
        Else
            ' For any component that is not a cube, the choice depends on the active path's
            ' surface. "Cylinder" gives six types; any other surface, such as "Top" or "Bottom",
            ' gives four.
            Select Case objActivePath.Path_Surface
                Case "Cylinder"
                    ReDim strObjectTypes(5)
                    strObjectTypes(0) = PathType.Positive.ToString
                    strObjectTypes(1) = PathType.Upper.ToString
                    strObjectTypes(2) = PathType.Lower.ToString
                    strObjectTypes(3) = PathType.Inside_Positive.ToString
                    strObjectTypes(4) = PathType.Inside_Positive_with_Arc.ToString
                    strObjectTypes(5) = PathType.Twist_Trax.ToString
                Case Else
                    ReDim strObjectTypes(3)
                    strObjectTypes(0) = PathType.Positive.ToString
                    strObjectTypes(1) = PathType.Inside.ToString
                    strObjectTypes(2) = PathType.Outside.ToString
                    strObjectTypes(3) = PathType.Inside_Surface_Only.ToString
            End Select
        End If

        Return New TypeConverter.StandardValuesCollection(strObjectTypes)
    End Function

    Public Overrides Function GetStandardValuesExclusive(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class

Public Class Conjugate_Master_CamPath
    Inherits StringConverter

    Public Overrides Function GetStandardValuesSupported(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Dim items As String() = {"None"}
        Dim obj
        Dim objPath As CamPath = Nothing
        Dim strWork As String = ""
        ' This key names the path being edited, in the same "component <path>" form as the list
        ' entries, so the path can be left out of its own master choices.
        Dim strThis As String = objActiveComponent.strName + " <" + objActivePath.strName + ">"
        For Each obj In colComponents
            If TypeOf obj Is CamBlankCube Or TypeOf obj Is CamBlankCylinder Then
                strWork = obj.strName
                For Each objPath In obj.colPaths
                    ' Blank A with paths P1 and P2, while editing A's P1, gives {"None", "A
                    ' <P2>"}.
                    If strThis <> strWork & " <" & objPath.strName & ">" Then
                        ReDim Preserve items(items.Length)
                        items(items.Length - 1) = strWork & " <" & objPath.strName & ">"
                    End If
                Next
            End If
        Next
        Return New TypeConverter.StandardValuesCollection(items)
    End Function

    Public Overrides Function GetStandardValuesExclusive(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class

Public Class PathSurfaceConverter
    Inherits StringConverter

    Public Overrides Function GetStandardValuesSupported(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Dim strPathNames As String() = Nothing
        Dim bOK As Boolean = False
        ' A cylinder offers "Cylinder", "Top" and "Bottom"; a cube offers "Upper" and "Lower". For
        ' any other active component the array stays Nothing when passed to the collection.
        If TypeOf objActiveComponent Is CamBlankCylinder Then
            ReDim strPathNames(2)
            strPathNames(0) = "Cylinder"
            strPathNames(1) = "Top" : strPathNames(2) = "Bottom"
        ElseIf TypeOf objActiveComponent Is CamBlankCube Then
            ReDim strPathNames(1)
            strPathNames(0) = "Upper" : strPathNames(1) = "Lower"
        End If
        Return New TypeConverter.StandardValuesCollection(strPathNames)
    End Function

    Public Overrides Function GetStandardValuesExclusive(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class
