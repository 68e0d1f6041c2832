''' <summary>
''' Supplies, for each of four groups named by the suffixes CN, SN, RT and EM, a layer from
''' frmRegistration.eLayer, a Short, an orientation from frmRegistration.eOrientation and a
''' Drawing.Point, all chosen by the running assembly's major version number. Each of the sixteen
''' read-only properties reads My.Application.Info.Version.Major again on every call and picks its
''' value from a Select Case covering majors 2015 through 2021, so the class holds no state and its
''' members can be read in any order. Because every property keys on the same number, the values
''' read for one build always come from the same Case row. A major outside 2015 to 2021 matches no
''' Case, so every property returns its type's default: eLayer or eOrientation value 0, the Short 0,
''' or the point (0,0).
''' </summary>
Public Class CodedArea
    ''' <summary>
    ''' Layer for the CN group: Blue for majors 2015 to 2017 and for 2021, Green for 2018 and 2020,
    ''' and Red for 2019. For example, a build whose major version is 2019 returns Red.
    ''' </summary>
    Public ReadOnly Property lCN As frmRegistration.eLayer
        Get
            ' Each Case assigns to the property's implicit return variable, and there is no Case
            ' Else. An unlisted major therefore returns eLayer value 0. Supporting a new major
            ' version means adding a Case here and in each of the other fifteen properties.
            Select Case My.Application.Info.Version.Major
                Case 2015
                    lCN = frmRegistration.eLayer.Blue
                Case 2016
                    lCN = frmRegistration.eLayer.Blue
                Case 2017
                    lCN = frmRegistration.eLayer.Blue
                Case 2018
                    lCN = frmRegistration.eLayer.Green
                Case 2019
                    lCN = frmRegistration.eLayer.Red
                Case 2020
                    lCN = frmRegistration.eLayer.Green
                Case 2021
                    lCN = frmRegistration.eLayer.Blue
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Every listed major gives 40, yet the result still depends on the version: a major such as
    ''' 2022 matches no Case and returns 0, not 40.
    ''' </summary>
    Public ReadOnly Property iCN As Short
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    iCN = 40
                Case 2016
                    iCN = 40
                Case 2017
                    iCN = 40
                Case 2018
                    iCN = 40
                Case 2019
                    iCN = 40
                Case 2020
                    iCN = 40
                Case 2021
                    iCN = 40
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Horizontal for every listed major. Any other major falls through to eOrientation value 0.
    ''' </summary>
    Public ReadOnly Property oCN As frmRegistration.eOrientation
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    oCN = frmRegistration.eOrientation.Horizontal
                Case 2016
                    oCN = frmRegistration.eOrientation.Horizontal
                Case 2017
                    oCN = frmRegistration.eOrientation.Horizontal
                Case 2018
                    oCN = frmRegistration.eOrientation.Horizontal
                Case 2019
                    oCN = frmRegistration.eOrientation.Horizontal
                Case 2020
                    oCN = frmRegistration.eOrientation.Horizontal
                Case 2021
                    oCN = frmRegistration.eOrientation.Horizontal
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Point for the CN group. Drawing.Point is a structure, so the implicit return variable starts
    ''' as (0,0) and each Case writes its X and Y fields in place. For major 2016 the result is
    ''' (151, 169). For an unlisted major it stays (0,0).
    ''' </summary>
    Public ReadOnly Property pCN As Drawing.Point
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    ' Each Case sets both coordinates. A Case that set only one would return the
                    ' other as 0.
                    pCN.X = 109
                    pCN.Y = 151
                Case 2016
                    pCN.X = 151
                    pCN.Y = 169
                Case 2017
                    pCN.X = 40
                    pCN.Y = 44
                Case 2018
                    pCN.X = 56
                    pCN.Y = 73
                Case 2019
                    pCN.X = 63
                    pCN.Y = 285
                Case 2020
                    pCN.X = 197
                    pCN.Y = 112
                Case 2021
                    pCN.X = 58
                    pCN.Y = 72
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The SN layer follows a different sequence from lCN: Blue for 2015, 2016 and 2021, Green for
    ''' 2017 and 2019, and Red for 2018 and 2020. For 2018 this yields Red while lCN yields Green,
    ''' so two groups can get different layers for the same build.
    ''' </summary>
    Public ReadOnly Property lSN As frmRegistration.eLayer
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    lSN = frmRegistration.eLayer.Blue
                Case 2016
                    lSN = frmRegistration.eLayer.Blue
                Case 2017
                    lSN = frmRegistration.eLayer.Green
                Case 2018
                    lSN = frmRegistration.eLayer.Red
                Case 2019
                    lSN = frmRegistration.eLayer.Green
                Case 2020
                    lSN = frmRegistration.eLayer.Red
                Case 2021
                    lSN = frmRegistration.eLayer.Blue
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Only major 2015 differs here, returning 10. Majors 2016 to 2021 return 19, and any other
    ''' major returns 0.
    ''' </summary>
    Public ReadOnly Property iSN As Short
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    iSN = 10
                Case 2016
                    iSN = 19
                Case 2017
                    iSN = 19
                Case 2018
                    iSN = 19
                Case 2019
                    iSN = 19
                Case 2020
                    iSN = 19
                Case 2021
                    iSN = 19
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other three groups, this property uses the Flat_ members of eOrientation. Major
    ''' 2015 gives Flat_Vertical, and 2016 through 2021 give Flat_Horizontal.
    ''' </summary>
    Public ReadOnly Property oSN As frmRegistration.eOrientation
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    oSN = frmRegistration.eOrientation.Flat_Vertical
                Case 2016
                    oSN = frmRegistration.eOrientation.Flat_Horizontal
                Case 2017
                    oSN = frmRegistration.eOrientation.Flat_Horizontal
                Case 2018
                    oSN = frmRegistration.eOrientation.Flat_Horizontal
                Case 2019
                    oSN = frmRegistration.eOrientation.Flat_Horizontal
                Case 2020
                    oSN = frmRegistration.eOrientation.Flat_Horizontal
                Case 2021
                    oSN = frmRegistration.eOrientation.Flat_Horizontal
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Point for the SN group, built the same way as pCN by writing X and Y into the default (0,0)
    ''' return value. For example, major 2018 gives (154, 40) and 2021 gives (17, 108).
    ''' </summary>
    Public ReadOnly Property pSN As Drawing.Point
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    pSN.X = 49
                    pSN.Y = 166
                Case 2016
                    pSN.X = 22
                    pSN.Y = 170
                Case 2017
                    pSN.X = 59
                    pSN.Y = 52
                Case 2018
                    pSN.X = 154
                    pSN.Y = 40
                Case 2019
                    pSN.X = 157
                    pSN.Y = 311
                Case 2020
                    pSN.X = 32
                    pSN.Y = 124
                Case 2021
                    pSN.X = 17
                    pSN.Y = 108
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The RT layer is Red for 2015 and 2017, Green for 2016, 2019 and 2020, and Blue for 2018 and
    ''' 2021.
    ''' </summary>
    Public ReadOnly Property lRT As frmRegistration.eLayer
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    lRT = frmRegistration.eLayer.Red
                Case 2016
                    lRT = frmRegistration.eLayer.Green
                Case 2017
                    lRT = frmRegistration.eLayer.Red
                Case 2018
                    lRT = frmRegistration.eLayer.Blue
                Case 2019
                    lRT = frmRegistration.eLayer.Green
                Case 2020
                    lRT = frmRegistration.eLayer.Green
                Case 2021
                    lRT = frmRegistration.eLayer.Blue
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Constant 6 across majors 2015 to 2021. Outside that range the unassigned return variable
    ''' gives 0.
    ''' </summary>
    Public ReadOnly Property iRT As Short
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    iRT = 6
                Case 2016
                    iRT = 6
                Case 2017
                    iRT = 6
                Case 2018
                    iRT = 6
                Case 2019
                    iRT = 6
                Case 2020
                    iRT = 6
                Case 2021
                    iRT = 6
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Vertical for every listed major except 2017, which is the only row returning Horizontal. As
    ''' with the other properties, an unlisted major gives eOrientation value 0.
    ''' </summary>
    Public ReadOnly Property oRT As frmRegistration.eOrientation
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    oRT = frmRegistration.eOrientation.Vertical
                Case 2016
                    oRT = frmRegistration.eOrientation.Vertical
                Case 2017
                    oRT = frmRegistration.eOrientation.Horizontal
                Case 2018
                    oRT = frmRegistration.eOrientation.Vertical
                Case 2019
                    oRT = frmRegistration.eOrientation.Vertical
                Case 2020
                    oRT = frmRegistration.eOrientation.Vertical
                Case 2021
                    oRT = frmRegistration.eOrientation.Vertical
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Point for the RT group. For example, major 2020 gives (135, 93) and 2021 gives (184, 59).
    ''' Any major without a Case returns (0,0).
    ''' </summary>
    Public ReadOnly Property pRT As Drawing.Point
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    pRT.X = 102
                    pRT.Y = 37
                Case 2016
                    pRT.X = 18
                    pRT.Y = 158
                Case 2017
                    pRT.X = 52
                    pRT.Y = 156
                Case 2018
                    pRT.X = 42
                    pRT.Y = 87
                Case 2019
                    pRT.X = 104
                    pRT.Y = 345
                Case 2020
                    pRT.X = 135
                    pRT.Y = 93
                Case 2021
                    pRT.X = 184
                    pRT.Y = 59
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The EM layer is Green for 2015, Red for 2016, 2017 and 2020, and Blue for 2018, 2019 and
    ''' 2021. For 2021, lCN, lSN, lRT and lEM all return Blue.
    ''' </summary>
    Public ReadOnly Property lEM As frmRegistration.eLayer
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    lEM = frmRegistration.eLayer.Green
                Case 2016
                    lEM = frmRegistration.eLayer.Red
                Case 2017
                    lEM = frmRegistration.eLayer.Red
                Case 2018
                    lEM = frmRegistration.eLayer.Blue
                Case 2019
                    lEM = frmRegistration.eLayer.Blue
                Case 2020
                    lEM = frmRegistration.eLayer.Red
                Case 2021
                    lEM = frmRegistration.eLayer.Blue
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Same table as iCN: 40 for each listed major and 0 otherwise.
    ''' </summary>
    Public ReadOnly Property iEM As Short
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    iEM = 40
                Case 2016
                    iEM = 40
                Case 2017
                    iEM = 40
                Case 2018
                    iEM = 40
                Case 2019
                    iEM = 40
                Case 2020
                    iEM = 40
                Case 2021
                    iEM = 40
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Matches oCN row for row, returning Horizontal for 2015 through 2021.
    ''' </summary>
    Public ReadOnly Property oEM As frmRegistration.eOrientation
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    oEM = frmRegistration.eOrientation.Horizontal
                Case 2016
                    oEM = frmRegistration.eOrientation.Horizontal
                Case 2017
                    oEM = frmRegistration.eOrientation.Horizontal
                Case 2018
                    oEM = frmRegistration.eOrientation.Horizontal
                Case 2019
                    oEM = frmRegistration.eOrientation.Horizontal
                Case 2020
                    oEM = frmRegistration.eOrientation.Horizontal
                Case 2021
                    oEM = frmRegistration.eOrientation.Horizontal
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Point for the EM group. For example, major 2017 gives (45, 284) and 2019 gives (166, 49).
    ''' Any other major leaves the default (0,0).
    ''' </summary>
    Public ReadOnly Property pEM As Drawing.Point
        Get
            Select Case My.Application.Info.Version.Major
                Case 2015
                    pEM.X = 140
                    pEM.Y = 187
                Case 2016
                    pEM.X = 162
                    pEM.Y = 220
                Case 2017
                    pEM.X = 45
                    pEM.Y = 284
                Case 2018
                    pEM.X = 76
                    pEM.Y = 227
                Case 2019
                    pEM.X = 166
                    pEM.Y = 49
                Case 2020
                    pEM.X = 199
                    pEM.Y = 191
                Case 2021
                    pEM.X = 79
                    pEM.Y = 223

            End Select
        End Get
    End Property


End Class
