''' <summary>
''' Supplies a fixed drop-down list of cam follower sizes as plain strings, inch sizes first and
''' then metric sizes, for use through the ComponentModel type-converter mechanism.
''' </summary>
Public Class CamFollowerSizeConverter
    Inherits System.ComponentModel.StringConverter

    ''' <summary>
    ''' Returning True tells a designer or property grid that a standard value list exists, so it
    ''' asks GetStandardValues for the drop-down entries.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        Dim values As String() = Nothing
        ' An upper bound of 43 makes 44 slots, indices 0 to 43, so adding a size means raising
        ' this bound as well.
        values = New String(43) {}
        values(0) = "1/2"
        values(1) = "9/16"
        values(2) = "5/8"
        values(3) = "11/16"
        values(4) = "3/4"
        values(5) = "7/8"
        values(6) = "1.00"
        values(7) = "1-1/8"
        values(8) = "1-1/4"
        values(9) = "1-3/8"
        values(10) = "1-1/2"
        values(11) = "1-5/8"
        values(12) = "1-3/4"
        values(13) = "1-7/8"
        values(14) = "2.00"
        values(15) = "2-1/4"
        values(16) = "2-1/2"
        values(17) = "2-3/4"
        values(18) = "3.00"
        values(19) = "3-1/4"
        values(20) = "3-1/2"
        values(21) = "4.00"
        values(22) = "5.00"
        values(23) = "6.00"
        values(24) = "7.00"
        values(25) = "8.00"
        values(26) = "9.00"
        values(27) = "10.00"
        ' From index 28 the entries switch from inch strings to metric strings with an "mm"
        ' suffix, and array order is the display order.
        values(28) = "13mm"
        values(29) = "16mm"
        values(30) = "19mm"
        values(31) = "22mm"
        values(32) = "26mm"
        values(33) = "30mm"
        values(34) = "32mm"
        values(35) = "35mm"
        values(36) = "40mm"
        values(37) = "47mm"
        values(38) = "52mm"
        values(39) = "62mm"
        values(40) = "72mm"
        values(41) = "80mm"
        values(42) = "85mm"
        values(43) = "90mm"
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(values)
    End Function

    ''' <summary>
    ''' True marks the list as exclusive, so a property grid offers only these entries and no free
    ''' text.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class
