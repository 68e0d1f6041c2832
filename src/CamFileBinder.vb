Imports System.Runtime.Serialization

''' <summary>
''' Opening a cam, path, assembly or fabrication file builds only the program's own types and the
''' Visual Basic collections that hold them. A file that names any other type is refused.
''' </summary>
Friend Class CamFileBinder
    Inherits SerializationBinder

    Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
        Dim objType As Type = Nothing
        ' Files written by earlier versions name another version of the program, so only the name counts.
        If New Reflection.AssemblyName(assemblyName).Name = GetType(CamPath).Assembly.GetName.Name Then
            objType = GetType(CamPath).Assembly.GetType(typeName)
        ElseIf typeName = GetType(Collection).FullName Then
            objType = GetType(Collection)
        End If
        If objType Is Nothing Then Throw New SerializationException("The file holds a type that is not a part of a cam: " & typeName)
        Return objType
    End Function
End Class
