' Models a rectangular cam blank that owns a collection of cam paths and turns them into a CAD
' feature description. PartCAD is the entry point: it takes the blank outline from
' colBaseExtrudeEntities, then, for each path, takes closed sketch loops from
' colSegmentExtrudeEntities and colSingleSurfaceExtrudeEntities. Those loops are built from offset
' segment data, and the selection in frmCreateModels.cboPathCreate decides which loops are
' emitted. The string properties in the Views region parse user text into the Double and Single
' fields behind the Data region. PathNameConverter lists the path names of the active component
' for a property grid.
Imports System.ComponentModel

''' <summary>
''' The blank's size, follower direction and paths are the only inputs PartCAD reads from this
''' class, apart from the inherited axis, units and name.
''' </summary>
<Serializable> Public Class CamBlankCube
    Inherits CamName

    ''' <summary>
    ''' Defaults give a 24 by 10 by 1.5 blank in the Inch unit, and these are the sizes the base
    ''' rectangle and extrusion use.
    ''' </summary>
    Private m_dblBlankLength As Double = 24 * Inch
    Private m_dblBlankWidth As Double = 10 * Inch
    Private m_dblBlankThickness As Double = 1.5 * Inch

    Private m_CBColor As System.Drawing.Color = Color.Black

    ''' <summary>
    ''' Mating offsets along each axis, held as Single even though the property setters parse them
    ''' as Double.
    ''' </summary>
    Private m_sngX As Single, m_sngY As Single, m_sngZ As Single

    ''' <summary>
    ''' Follower direction decides whether the blank outline runs along +X or -X and which side the
    ''' cut extrusions take.
    ''' </summary>
    Private m_enmDirectionFollower As DirectionLinear = DirectionLinear.Left_to_Right

    ''' <summary>
    ''' Holds the CamPath objects; PartCAD and PathNameConverter both enumerate this collection,
    ''' expecting CamPath items.
    ''' </summary>
    Private m_colPaths As Collection = New Collection
    Private m_strActivePath As String = ""

    ''' <summary>
    ''' The default name gets a running number, so a blank created while colComponents holds 2 items
    ''' is named "CamBlankCube3"; any other name is used as given.
    ''' </summary>
    Public Sub New(ByVal BlankName As String)
        If BlankName = "CamBlankCube" Then
            m_strName = BlankName & CStr((colComponents.Count + 1))
        Else
            m_strName = BlankName
        End If
        ' m_strStream is declared further down, but its field initializer runs before this
        ' constructor body, so slot 0 already exists here.
        m_strStream(0) = objRegistration.SerialNumber

    End Sub

    ''' <summary>
    ''' Builds the CAD model in three steps: the solid base block, the sketch plane from the axis,
    ''' then one PathCI per cam path holding its cut extrusions.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property PartCAD() As PartFeaturesALL
        Get
            Dim sngEnd As Single

            sngEnd = 360
            Dim newCAD As New PartFeaturesALL
            newCAD.Units = Inch
            newCAD.PartName = strName

            Dim objLines As New LineCI

            Dim objExtrude As New ExtrudeCI

            'Build PartFeaturesALL Objects from Within CamBlankCube
            newCAD.SketchExtrudeBase.Name = "CamBlankExtrude"
            newCAD.SketchExtrudeBase.IsCut = False
            newCAD.SketchExtrudeBase.Depth1 = Me.dblBlankThickness
            newCAD.SketchExtrudeBase.Depth2 = 0

            ' The base sketch is only the length-by-width rectangle; the thickness enters through
            ' Depth1 above.
            newCAD.SketchExtrudeBase.SketchCI.Entities = Me.colBaseExtrudeEntities(Me)
            newCAD.SketchExtrudeBase.SketchCI.SketchName = "CamSketchExtrude"
            ' Y sketches on the Top plane and Z on the Front plane. Any other axis leaves the
            ' plane at its default.
            Select Case Me.Axis
                ' X sketches on the Right plane.
                Case enmAxis.X
                    newCAD.SketchExtrudeBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Right
                Case enmAxis.Y
                    newCAD.SketchExtrudeBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                Case enmAxis.Z
                    newCAD.SketchExtrudeBase.SketchCI.Plane = PartFeaturesALL.PlanesCI.Front
            End Select

            Dim myPath As New CamPath("NewPath")
            Dim myPathCAD As PathCI  'This is the object that we are trying to build
            For Each myPath In Me.colPaths
                ' Each path is given the blank's units before its segment data is read, so the
                ' entity builders below work in the same units as the blank.
                myPath.Units = Me.Units
                myPathCAD = New PathCI
                newCAD.colPaths.Add(myPathCAD)
                myPathCAD.Name = myPath.Name_Path

                myPathCAD.Inch = myPath.Inch
                ' Path_Surface is stored as text and matched against the enum names; text that
                ' matches none leaves enmPathSurface at its default.
                Select Case myPath.Path_Surface
                    Case PathSurface.Bottom.ToString
                        myPathCAD.enmPathSurface = PathSurface.Bottom
                    Case PathSurface.Lower.ToString
                        myPathCAD.enmPathSurface = PathSurface.Lower
                    Case PathSurface.Top.ToString
                        myPathCAD.enmPathSurface = PathSurface.Top
                    Case PathSurface.Upper.ToString
                        myPathCAD.enmPathSurface = PathSurface.Upper
                End Select

                ' Index 0 skips the per-segment cuts and index 1 skips the single-surface cut, so
                ' index 0 yields only the single surface, index 1 only segments, and any other
                ' index both.
                If frmCreateModels.cboPathCreate.SelectedIndex <> 0 Then
                    Dim mySeg As CamPathSegment
                    For Each mySeg In myPath.colSegments
                        Dim segExtrude As New ExtrudeCI
                        With segExtrude.SketchCI
                            ' Each segment becomes its own closed loop and its own cut feature,
                            ' named after the segment.
                            .Entities = Me.colSegmentExtrudeEntities(mySeg, myPath, 0)
                            .SketchName = "Sketch " + mySeg.Name
                        End With
                        segExtrude.Name = mySeg.Name
                        segExtrude.IsCut = True
                        ' Offsetting by the blank thickness places the cut sketch at the far face
                        ' of the base extrusion.
                        segExtrude.Offset = Me.dblBlankThickness
                        If myPath.Path_Surface = PathSurface.Upper.ToString Then
                            ' Upper paths rescale the depth by Inch over the path's own Inch
                            ' factor and cut in the second direction from the Top plane; every
                            ' other surface uses the raw depth in the first direction from the
                            ' Bottom plane.
                            segExtrude.Depth2 = myPath.dblPathDepth * Inch / myPath.Inch
                            segExtrude.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                            ' Both branches choose side 2 for left-to-right and side 1 otherwise;
                            ' the single-surface cut below uses the opposite pairing.
                            If Me.Direction_Follower = DirectionLinear.Left_to_Right Then
                                segExtrude.intSESide = 2
                            Else
                                segExtrude.intSESide = 1
                            End If
                        Else
                            segExtrude.Depth1 = myPath.dblPathDepth
                            segExtrude.SketchCI.Plane = PartFeaturesALL.PlanesCI.Bottom
                            If Me.Direction_Follower = DirectionLinear.Left_to_Right Then
                                segExtrude.intSESide = 2
                            Else
                                segExtrude.intSESide = 1
                            End If
                        End If

                        myPathCAD.colExtrudes.Add(segExtrude)

                    Next
                End If


                If Not frmCreateModels.cboPathCreate.SelectedIndex = 1 Then 'Single Surface Only
                    Dim SSExtrude As New ExtrudeCI
                    With SSExtrude.SketchCI
                        ' One loop covers the whole path, so the cut is a single continuous
                        ' feature instead of one per segment.
                        .Entities = Me.colSingleSurfaceExtrudeEntities(myPath, 0, False)
                        .SketchName = myPath.Name_Path & "-SingleSurfaceSketch"
                    End With
                    SSExtrude.Name = myPath.Name_Path
                    SSExtrude.IsCut = True
                    SSExtrude.IsSingleSurface = True
                    SSExtrude.Offset = Me.dblBlankThickness

                    If myPath.Path_Surface = PathSurface.Upper.ToString Then
                        SSExtrude.Depth2 = myPath.dblPathDepth * Inch / myPath.Inch
                        SSExtrude.SketchCI.Plane = PartFeaturesALL.PlanesCI.Top
                        ' Sides are reversed relative to the per-segment extrusions: side 1 for
                        ' left-to-right, side 2 otherwise.
                        If Me.Direction_Follower = DirectionLinear.Left_to_Right Then
                            SSExtrude.intSESide = 1
                        Else
                            SSExtrude.intSESide = 2
                        End If
                    Else
                        SSExtrude.Depth1 = myPath.dblPathDepth
                        SSExtrude.SketchCI.Plane = PartFeaturesALL.PlanesCI.Bottom
                        If Me.Direction_Follower = DirectionLinear.Left_to_Right Then
                            SSExtrude.intSESide = 1
                        Else
                            SSExtrude.intSESide = 2
                        End If
                    End If

                    myPathCAD.colExtrudes.Add(SSExtrude)

                End If

            Next


            Return newCAD
        End Get
    End Property

    ''' <summary>
    ''' Builds one closed loop for a whole path: a top spline running forward through every segment,
    ''' a line down, a bottom spline running backward, and a line closing back to the start.
    ''' </summary>
    <Browsable(False)>
    Default Public ReadOnly Property colSingleSurfaceExtrudeEntities(ByVal myPath As CamPath, ByVal intDualPos As Integer, ByVal blnForDXF As Boolean) As Collection
        Get
            Dim mySplineTop As SplineCI = New SplineCI
            Dim mySplineBottom As SplineCI = New SplineCI
            Dim myLineStart As LineCI = New LineCI
            Dim myLineEnd As LineCI = New LineCI
            Dim myEntities As Collection = New Collection

            ' With no segments the collection stays empty, though the splines and lines are still
            ' filled from the zeroed arrays below.
            If myPath.colSegments.Count > 0 Then
                myEntities.Add(mySplineTop)
                myEntities.Add(myLineStart)
                myEntities.Add(mySplineBottom)
                myEntities.Add(myLineEnd)
            End If
            ' Each array holds flat X,Y pairs; the initial size of two holds the first point
            ' before any growth.
            Dim outpts() As Double, OutPTS2() As Double
            ReDim outpts(1), OutPTS2(1)

            Dim intRow As Short, intMaxRow As Short
            Dim myPathSeg As CamPathSegment = New CamPathSegment

            Dim myDataOrig(,) As Double = Nothing
            Dim myData(,) As Double = Nothing
            ' Forward pass: takes columns 3 and 5 of the offset data as X and Y for the top edge.
            For i As Short = 1 To myPath.colSegments.Count
                myPathSeg = myPath.colSegments.Item(i)

                GetSegmentData(myPath, myPathSeg, myData, myPathSeg.enmPrecision, intRow, True, False)

                If Not myData Is Nothing Then
                    CalcOffsets(Me, myPath, myPathSeg, myData, myDataOrig, 0, myPath.dblOffset, True)

                    ' Both branches compute the same count; the offset array has 16 columns, so
                    ' its row count is Length divided by 16.
                    If i = myPath.colSegments.Count Then 'Last Segment
                        intMaxRow = (myDataOrig.Length / 16) - 1
                    Else
                        intMaxRow = (myDataOrig.Length / 16) - 1
                    End If
                    For intRow = 0 To intMaxRow

                        ' Growth happens only from the second row of each segment, so a segment's
                        ' first row overwrites the previous segment's last point; two segments of
                        ' 3 rows give 6 then 10 values, that is 5 points with the shared joint
                        ' stored once.
                        If intRow > 0 Then
                            ReDim Preserve outpts(outpts.Length + 1)
                        End If
                        outpts(outpts.Length - 1) = myDataOrig(intRow, 5)
                        outpts(outpts.Length - 2) = myDataOrig(intRow, 3)

                    Next

                End If
            Next

            ' Backward pass: walks segments and rows in reverse, taking columns 6 and 8 for the
            ' bottom edge, so the bottom spline runs opposite to the top one and the loop stays
            ' continuous.
            For i As Short = myPath.colSegments.Count To 1 Step -1
                myPathSeg = myPath.colSegments.Item(i)

                GetSegmentData(myPath, myPathSeg, myData, myPathSeg.enmPrecision, intRow, True, False)

                If Not myData Is Nothing Then
                    CalcOffsets(Me, myPath, myPathSeg, myData, myDataOrig, 0, myPath.dblOffset, True)

                    If i = 1 Then
                        intMaxRow = (myDataOrig.Length / 16) - 1
                    Else
                        intMaxRow = (myDataOrig.Length / 16) - 1
                    End If
                    For intRow = intMaxRow To 0 Step -1

                        ' The first row written in each segment is its last row, and it reuses the
                        ' final slot, so joints between segments again appear once.
                        If intRow < intMaxRow Then
                            ReDim Preserve OutPTS2(OutPTS2.Length + 1)
                        End If
                        OutPTS2(OutPTS2.Length - 1) = myDataOrig(intRow, 8)
                        OutPTS2(OutPTS2.Length - 2) = myDataOrig(intRow, 6)

                    Next
                End If
            Next

            ' Undercuts are removed before the splines receive the points, so the closing lines
            ' below use the cleaned end points.
            RemoveUnderCuts2DLinear(outpts)
            RemoveUnderCuts2DLinear(OutPTS2)
            mySplineTop.DB = outpts 'Top Spline
            mySplineBottom.DB = OutPTS2 'Bottom Spline

            ' Start line joins the last top point to the first bottom point.
            myLineStart.Xs = outpts((outpts.Length) - 2)
            myLineStart.Ys = outpts((outpts.Length) - 1)
            myLineStart.Xe = OutPTS2(0)
            myLineStart.Ye = OutPTS2(1)


            ' End line joins the last bottom point back to the first top point, closing the loop.
            myLineEnd.Xs = OutPTS2((OutPTS2.Length) - 2)
            myLineEnd.Ys = OutPTS2((OutPTS2.Length) - 1)
            myLineEnd.Xe = outpts(0)
            myLineEnd.Ye = outpts(1)

            Return myEntities
        End Get
    End Property

    ''' <summary>
    ''' Same loop as the single-surface builder but for one segment, with entities in the order top
    ''' spline, start line, bottom spline, end line.
    ''' </summary>
    Public ReadOnly Property [colSegmentExtrudeEntities](ByVal mySeg As CamPathSegment, ByVal myPath As CamPath, ByVal intDualPos As Short) As Collection
        Get
            Dim myLineStart As LineCI = New LineCI
            Dim myLineEnd As LineCI = New LineCI

            Dim myEntities As Collection = New Collection

            Dim myDataOrig(,) As Double = Nothing
            Dim myData(,) As Double = Nothing

            GetSegmentData(myPath, mySeg, myData, mySeg.enmPrecision, 0, True, False)
            ' Without segment data an empty collection is returned, and PartCAD then assigns an
            ' empty sketch to that segment's extrusion.
            If myData Is Nothing Then Return myEntities

            CalcOffsets(Me, myPath, mySeg, myData, myDataOrig, 0, myPath.dblOffset, True)

            Dim mySplineTop As SplineCI = New SplineCI
            Dim outpts() As Double
            ReDim outpts(1)
            Dim intRow As Short
            ' Row count is Length divided by 16; a 4-row segment gives a top array of 8 values.
            Dim intMaxRow As Short = (myDataOrig.Length / 16) - 1
            For intRow = 0 To intMaxRow
                If intRow > 0 Then
                    ReDim Preserve outpts(outpts.Length + 1)
                End If
                outpts(outpts.Length - 1) = myDataOrig(intRow, 5)
                outpts(outpts.Length - 2) = myDataOrig(intRow, 3)
            Next
            mySplineTop.DB = outpts
            myEntities.Add(mySplineTop)
            myEntities.Add(New LineCI)

            ' The start line is fetched from the collection now but filled only after the bottom
            ' spline exists, because its end point is the bottom spline's first point.
            myLineStart = myEntities(myEntities.Count())

            Dim mySplineBottom As SplineCI = New SplineCI
            Dim OutPTS2() As Double
            ReDim OutPTS2(1)

            Dim intRow2 As Short
            Dim intMaxRow2 As Short = (myDataOrig.Length / 16) - 1
            For intRow2 = intMaxRow2 To 0 Step -1
                ' Rows are written from last to first; the last row fills the initial two slots
                ' and each later row adds a pair.
                If intRow2 < (myDataOrig.Length / 16) - 1 Then
                    ReDim Preserve OutPTS2(OutPTS2.Length + 1)
                End If
                OutPTS2(OutPTS2.Length - 1) = myDataOrig(intRow2, 8)
                OutPTS2(OutPTS2.Length - 2) = myDataOrig(intRow2, 6)
            Next

            mySplineBottom.DB = OutPTS2
            myEntities.Add(mySplineBottom)
            myEntities.Add(New LineCI)

            myLineEnd = myEntities(myEntities.Count())

            ' Lines are taken from the splines' stored arrays so the loop closes exactly at the
            ' spline ends.
            myLineStart.Xs = mySplineTop.DB(mySplineTop.DB.Length - 2)
            myLineStart.Ys = mySplineTop.DB(mySplineTop.DB.Length - 1)
            myLineStart.Xe = mySplineBottom.DB(0)
            myLineStart.Ye = mySplineBottom.DB(1)

            myLineEnd.Xs = mySplineBottom.DB(mySplineBottom.DB.Length - 2)
            myLineEnd.Ys = mySplineBottom.DB(mySplineBottom.DB.Length - 1)
            myLineEnd.Xe = mySplineTop.DB(0)
            myLineEnd.Ye = mySplineTop.DB(1)

            Return myEntities
        End Get
    End Property

    ''' <summary>
    ''' Returns the four edges of the length-by-width rectangle as a closed loop starting and ending
    ''' at the origin.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property colBaseExtrudeEntities(ByVal myCube As CamBlankCube) As Collection
        Get
            Dim myLineTop As LineCI = New LineCI
            Dim myLineFront As LineCI = New LineCI
            Dim myLineBottom As LineCI = New LineCI
            Dim myLineRear As LineCI = New LineCI

            Dim myEntities As Collection = New Collection

            ' Left-to-right lays the rectangle along +X; any other direction mirrors it along -X,
            ' with Y still running from 0 to the width.
            If Me.Direction_Follower = DirectionLinear.Left_to_Right Then
                myEntities.Add(New LineCI)
                myLineTop = myEntities.Item(myEntities.Count)
                myLineTop.Xs = 0
                myLineTop.Ys = 0
                myLineTop.Xe = Me.dblBlankLength
                myLineTop.Ye = 0
                myEntities.Add(New LineCI)
                myLineFront = myEntities.Item(myEntities.Count)
                myLineFront.Xs = Me.dblBlankLength
                myLineFront.Ys = 0
                myLineFront.Xe = Me.dblBlankLength
                myLineFront.Ye = Me.dblBlankWidth
                myEntities.Add(New LineCI)
                myLineBottom = myEntities.Item(myEntities.Count)
                myLineBottom.Xs = Me.dblBlankLength
                myLineBottom.Ys = Me.dblBlankWidth
                myLineBottom.Xe = 0
                myLineBottom.Ye = Me.dblBlankWidth
                myEntities.Add(New LineCI)
                myLineRear = myEntities.Item(myEntities.Count)
                myLineRear.Xs = 0
                myLineRear.Ys = Me.dblBlankWidth
                myLineRear.Xe = 0
                myLineRear.Ye = 0
            Else
                myEntities.Add(New LineCI)
                myLineTop = myEntities.Item(myEntities.Count)
                myLineTop.Xs = 0
                myLineTop.Ys = 0
                myLineTop.Xe = -Me.dblBlankLength
                myLineTop.Ye = 0
                myEntities.Add(New LineCI)
                myLineFront = myEntities.Item(myEntities.Count)
                myLineFront.Xs = -Me.dblBlankLength
                myLineFront.Ys = 0
                myLineFront.Xe = -Me.dblBlankLength
                myLineFront.Ye = Me.dblBlankWidth
                myEntities.Add(New LineCI)
                myLineBottom = myEntities.Item(myEntities.Count)
                myLineBottom.Xs = -Me.dblBlankLength
                myLineBottom.Ys = Me.dblBlankWidth
                myLineBottom.Xe = 0
                myLineBottom.Ye = Me.dblBlankWidth
                myEntities.Add(New LineCI)
                myLineRear = myEntities.Item(myEntities.Count)
                myLineRear.Xs = 0
                myLineRear.Ys = Me.dblBlankWidth
                myLineRear.Xe = 0
                myLineRear.Ye = 0
            End If
            Return myEntities
        End Get
    End Property

    ''' <summary>
    ''' While this initializer runs the field is still Nothing, so the getter generates a time-based
    ''' ID and each new instance gets one at construction.
    ''' </summary>
    Protected m_strInternalID As String = strInternalID
    <Browsable(False)> _
    Public Property [strInternalID]() As String
        Get
            If m_strInternalID Is Nothing Then
                ' The value counts tenths of a second since the start of the year: 864000 tenths
                ' per day, 36000 per hour, 600 per minute, 10 per second, plus milliseconds
                ' divided by 100 and rounded; Str adds a leading space for the sign.
                m_strInternalID = Str(Date.Now.DayOfYear * 864000 + Date.Now.TimeOfDay.Hours * 36000 + Date.Now.TimeOfDay.Minutes * 600 + Date.Now.TimeOfDay.Seconds * 10 + Math.Round(Date.Now.TimeOfDay.Milliseconds / 100, 0))
            End If
            Return m_strInternalID
        End Get
        Set(ByVal value As String)
            m_strInternalID = value
        End Set
    End Property

    ''' <summary>
    ''' Drive angle and RPM back the Data region; RPM defaults to 60, which makes the cycle time 1
    ''' second.
    ''' </summary>
    Protected m_sngDriveAngle As Single = 0
    Private m_dblRPM As Double = 60
    Private m_intStream(9) As Integer
    Private m_dblStream(9) As Double
    ''' <summary>
    ''' Ten empty strings; slot 0 is refreshed with the registration serial number by the
    ''' constructor and by the name getter.
    ''' </summary>
    Private m_strStream() As String = {"", "", "", "", "", "", "", "", "", ""}

#Region "Views"

    <Category("a Cam Blank Data"), Description("Defines the color to be used for the cam blank.")> _
    Public Property [Color_Cam_Blank]() As Color
        Get
            Return m_CBColor
        End Get
        Set(ByVal value As Color)
            m_CBColor = value
        End Set
    End Property

    <Category("a Cam Blank Data"), Description("If true, the cam will be displayed in the graphics window.")> _
    Public Property [Cam_Visible]() As Boolean
        Get
            ' A 0 in slot 0 means visible, so a fresh blank, whose integer array starts at zero,
            ' is visible.
            If m_intStream(0) = 0 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                m_intStream(0) = 0
            Else
                m_intStream(0) = 1
            End If
        End Set
    End Property

    <Category("a Cam Blank Data"), Description(".")>
    Public Property [Name_Cam_Blank]() As String
        Get
            ' Reading the name rewrites slot 0 of the string stream as a side effect.
            m_strStream(0) = objRegistration.SerialNumber
            Return strName
        End Get
        Set(ByVal value As String)
            strName = value
        End Set
    End Property

    <Browsable(False)>
    Public Property [colPaths]() As Collection
        Get
            Return m_colPaths
        End Get
        Set(ByVal value As Collection)
            m_colPaths = value
        End Set
    End Property

    ''' <summary>
    ''' Displayed with the shared decimal format and unit suffix; the setter accepts only text that
    ''' parses to a positive length.
    ''' </summary>
    <Category("a Cam Blank Data"), Description(".")>
    Public Property [Blank_Length]() As String
        Get
            Return Format(dblBlankLength, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnValid As Boolean
            ' Parsing converts the text with LengthUnits; an invalid or non-positive result leaves
            ' the stored length unchanged.
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            If blnValid Then
                If dblValue > 0 Then
                    ' IsDirty is raised only when the value actually changes, so entering the same
                    ' length again does not mark the model changed.
                    If m_dblBlankLength <> dblValue Then
                        IsDirty = True
                    End If
                    m_dblBlankLength = dblValue
                End If
            End If
        End Set
    End Property

    <Category("a Cam Blank Data"), Description(".")>
    Public Property [Blank_Width]() As String
        Get
            Return Format(dblBlankWidth, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnValid As Boolean
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            If blnValid Then
                If dblValue > 0 Then
                    If m_dblBlankWidth <> dblValue Then
                        IsDirty = True
                    End If
                    ' Routed through the Double property, which stores the same field, so the
                    ' effect matches Blank_Length writing its field directly.
                    dblBlankWidth = dblValue
                End If
            End If
        End Set
    End Property

    <Category("a Cam Blank Data"), Description(".")>
    Public Property [Blank_Thickness]() As String
        Get
            Return Format(m_dblBlankThickness, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnValid As Boolean
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            If blnValid Then
                If dblValue > 0 Then
                    If m_dblBlankThickness <> dblValue Then
                        IsDirty = True
                    End If
                    dblBlankThickness = dblValue
                End If
            End If
        End Set
    End Property

    <Category("b Cam Follower Direction"), Description("For Linear Cams Only")>
    Public Property [Direction_Follower]() As DirectionLinear
        Get
            Return m_enmDirectionFollower
        End Get
        Set(ByVal value As DirectionLinear)
            m_enmDirectionFollower = value
        End Set
    End Property

    ''' <summary>
    ''' Cycle time is not stored; it is derived from RPM, so 120 RPM displays 0.500.
    ''' </summary>
    <Category("b Cam Follower Direction"), Description("For Cylindrical and Disk Cams.")>
    Public Property [Cycle_Time]() As String
        Get
            Return Format(dblCycleTime, "0.000")
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnValid As Boolean
            ExtractSimpleValue(value, dblValue, 4, blnValid)
            If blnValid Then
                ' Any valid number is accepted, including zero, which the dblCycleTime setter
                ' turns into an infinite RPM.
                dblCycleTime = dblValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' The mating deltas parse like lengths but accept zero and negative values, and the result is
    ''' narrowed to Single on storage.
    ''' </summary>
    <Category("k Mating Component"), Description("X Delta is the distance between the current component and it’s parent component on the X axis.")>
    Public Property [X_Delta]() As String
        Get
            Return Format(sngX, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnValid As Boolean
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            If blnValid Then
                sngX = dblValue
            End If
        End Set
    End Property

    <Category("k Mating Component"), Description("Y Delta is the distance between the current component and it’s parent component on the Y axis.")>
    Public Property [Y_Delta]() As String
        Get
            Return Format(sngY, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnValid As Boolean
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            If blnValid Then
                sngY = dblValue
            End If
        End Set
    End Property

    <Category("k Mating Component"), Description("Z Delta is the distance between the current component and it’s parent component on the Z axis.")>
    Public Property [Z_Delta]() As String
        Get
            Return Format(sngZ, strDecimals & LengthUnits)
        End Get
        Set(ByVal value As String)
            Dim dblValue As Double, blnValid As Boolean
            ExtractLinearValue(value, dblValue, 4, LengthUnits, blnValid)
            If blnValid Then
                sngZ = dblValue
            End If
        End Set
    End Property

#End Region

#Region "Data"
    <Browsable(False)> _
    Public Property [dblBlankLength]() As Double
        Get
            Return m_dblBlankLength
        End Get
        Set(ByVal value As Double)
            m_dblBlankLength = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the blank length, so a caller asking for a diameter gets the length dimension.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property dblBlankDiameter() As Double
        Get
            Return m_dblBlankLength
        End Get
    End Property

    <Browsable(False)>
    Public Property [dblBlankWidth]() As Double
        Get
            Return m_dblBlankWidth
        End Get
        Set(ByVal value As Double)
            m_dblBlankWidth = value
        End Set
    End Property

    <Browsable(False)>
    Public Property [dblBlankThickness]() As Double
        Get
            Return m_dblBlankThickness
        End Get
        Set(ByVal value As Double)
            m_dblBlankThickness = value
        End Set
    End Property

    <Browsable(False)>
    Public Property [sngX]() As Single
        Get
            Return m_sngX
        End Get
        Set(ByVal value As Single)
            m_sngX = value
        End Set
    End Property

    <Browsable(False)>
    Public Property [sngY]() As Single
        Get
            Return m_sngY
        End Get
        Set(ByVal value As Single)
            m_sngY = value
        End Set
    End Property

    <Browsable(False)>
    Public Property [sngZ]() As Single
        Get
            Return m_sngZ
        End Get
        Set(ByVal value As Single)
            m_sngZ = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property dblBore() As Single
        Get
            'Not applicable for Linear Cam
            Return 0
        End Get
    End Property
    <Browsable(False)>
    Public Property [sngDriveAngle]() As Single
        Get
            Return m_sngDriveAngle
        End Get
        Set(ByVal value As Single)
            m_sngDriveAngle = value
        End Set
    End Property

    <Browsable(False)>
    Public Property [dblRPM]() As Double
        Get
            Return m_dblRPM
        End Get
        Set(ByVal value As Double)
            m_dblRPM = value
        End Set
    End Property

    ''' <summary>
    ''' Cycle time and RPM are two views of one field: seconds per revolution equals 60 divided by
    ''' RPM.
    ''' </summary>
    <Browsable(False)>
    Public Property [dblCycleTime]() As Double
        Get
            Return 60 / m_dblRPM
        End Get
        Set(ByVal value As Double)
            ' A cycle time of 2 stores 30 RPM; a cycle time of 0 gives Double infinity and reads
            ' back as a cycle time of 0.
            m_dblRPM = 60 / value
        End Set
    End Property
#End Region

End Class

''' <summary>
''' Gives a property grid a fixed drop-down of path names, led by "None", for the active component.
''' </summary>
<Serializable>
Public Class PathNameConverter
    Inherits System.ComponentModel.StringConverter

    Public Overloads Overrides Function GetStandardValuesSupported(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Builds the list from objActiveComponent's paths; with two paths the result is "None"
    ''' followed by the two strName values.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValues(context As ITypeDescriptorContext) As StandardValuesCollection

        Dim intIndex As Integer = 0
        Dim myPaths() As String = {"None"}
        Dim myPath As CamPath

        ' A missing path collection returns Nothing instead of a list containing only "None".
        If objActiveComponent.colPaths Is Nothing Then
            Return Nothing
        Else
            For Each myPath In objActiveComponent.colPaths
                ' ReDim to the current length raises the upper bound by one, adding exactly one
                ' empty slot for the next name.
                ReDim Preserve myPaths(myPaths.Length)
                myPaths(myPaths.Length - 1) = myPath.strName
            Next
        End If
        Return New StandardValuesCollection(myPaths)
    End Function
    ''' <summary>
    ''' Exclusive means the grid offers only the listed names and accepts no free text.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValuesExclusive(context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class
