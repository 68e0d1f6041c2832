''' <summary>
''' Links the active Solid Edge part document to the cam held in objActiveComponent and writes the
''' cam's current geometry back into that part. On load the form serializes the active component to
''' an XML file in the startup folder; Cancel deserializes that file and copies its values back into
''' the same object, while OK only closes. Reload calls LinkToCADPart, which either checks the
''' part's "InternalID" custom property against the active cube or cylinder, or builds a new
''' CamBlankCylinder from the part's custom properties; Update CAD is enabled only when it returns
''' True. UpdateCAD counts the paths and segments the part's properties record, redraws blank, bore,
''' keyway, loft and segment sketches through RedrawSketch, creates lofts or paths for what was
''' added, redraws both hubs and rewrites the custom properties. The module-level
''' objActiveComponent, m_objOpenSketch and blnCreatingModel carry state between these steps.
''' </summary>
Public Class frmCadEditModels
    Protected m_strConfigInternalIDs() As String
    ''' <summary>
    ''' Holds a reference to the component that was active when the form loaded. Cancel writes the
    ''' saved values into this object, not into whatever component is active at that moment, so
    ''' every holder of the reference sees the restored values.
    ''' </summary>
    Dim objChance As Object
    Dim m_intNumberOfLoftCuts As Int16
    ''' <summary>
    ''' One fixed snapshot file, SaveForEdit.xml beside the executable. Each form load overwrites it
    ''' (FileMode.Create) and Cancel reads it back, so only the snapshot from the latest load can be
    ''' restored.
    ''' </summary>
    Dim m_strFullPathName As String = Application.StartupPath & "\" & "SaveForEdit.xml"
    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Redraws the base extrude sketch of a cube cam into the part's profile named strSketchName.
    ''' UpdateCAD calls this for every component; when the component is not a CamBlankCube nothing
    ''' is touched. The result is always an empty string, so the caller's error text never grows
    ''' from here.
    ''' </summary>
    Public Function UpdateCube(ByVal objCad As Object, ByVal objCadPart As Object, _
                               ByVal objPartCI As Object, ByVal strSketchName As String, _
                               ByVal strExtrusionName As String) As String
        Dim strReturn As String = ""
        Dim blnCreateName As Boolean
        Dim blnCreateFeature As Boolean

        If TypeOf objPartCI Is CamBlankCube Then
            With CType(objPartCI, CamBlankCube)
                ' The entities come from the cube's PartCAD extrude-base sketch and are drawn at
                ' the scale CadScale returns for this cam with CadUnits.ciIN. The cylinder,
                ' keyway, hub, bore and segment redraws use that same unit; only the loft calls
                ' use ciM.
                RedrawSketch(objCadPart, strSketchName, .PartCAD.SketchExtrudeBase.SketchCI.Entities, CadScale(objPartCI, CadUnits.ciIN))
            End With
        End If

        Return strReturn
    End Function

    ''' <summary>
    ''' Same job as UpdateCube for a cylindrical cam: the revolve-base sketch of PartCAD is redrawn
    ''' into the profile named strSketchName. For a cube this does nothing, which lets UpdateCAD
    ''' call both methods one after the other without checking the type first.
    ''' </summary>
    Public Function UpdateCylinder(ByVal objCad As Object, ByVal objCadPart As Object, _
                                   ByVal objPartCI As Object, ByVal strSketchName As String, _
                                   ByVal strExtrusionName As String) As String
        Dim strReturn As String = ""
        Dim blnCreateName As Boolean
        Dim blnCreateFeature As Boolean

        If TypeOf objPartCI Is CamBlankCylinder Then
            With CType(objPartCI, CamBlankCylinder)
                ' The revolve-base entities are drawn into the matching profile. RedrawSketch
                ' keeps dashed construction lines, so the revolve axis already in that profile
                ' stays in place.
                RedrawSketch(objCadPart, strSketchName, .PartCAD.SketchRevolveBase.SketchCI.Entities, CadScale(objPartCI, CadUnits.ciIN))
            End With
        End If

        Return strReturn
    End Function

    ''' <summary>
    ''' intPath is the 1-based position of objPathCI in objPartCI.colPaths. UpdateCAD calls this
    ''' only for paths that have loft objects. Each loft object is drawn again from the path's
    ''' current segments, numbered 1, 2, 3 as the added-segment branch of UpdateCAD numbers them.
    ''' </summary>
    Public Function UpdateLoftPaths(ByVal objCAD As Object, ByVal objCadPart As Object, _
                                    ByVal objPartCI As PartFeaturesALL, _
                                    ByVal objPathCI As PathCI, ByVal intPath As Integer) As String
        Dim strReturn As String = ""
        Dim intReturn As Integer
        ' Counts the lofts of this path from 1 upward. Each loft is passed its position as the
        ' cross-section number, so loft k of path intPath is rebuilt under the numbers it was
        ' given when it was created.
        Dim intCrossSection As Integer
        For Each objLoft As LoftCI In objPathCI.colLoftObjects
            intCrossSection += 1
            ' The scale comes from the active component, not from objPartCI, and uses
            ' CadUnits.ciM, unlike the sketch redraws, which use ciIN. The False flag and the
            ' "Curve-" prefix match the call in UpdateCAD's added-segment branch.
            CreateLoft3dCI(objCAD, objCadPart, objPathCI, objLoft, CadScale(objActiveComponent, CadUnits.ciM), False, "Curve-", _
                           CShort(intPath), CShort(intCrossSection), objPartCI.CamAxis)
        Next objLoft

        ' Always empty; UpdateCAD ignores this result.
        Return strReturn
    End Function

    ''' <summary>
    ''' Redraws the sketch of one segment extrusion of path intPath. Only the sketch is touched; no
    ''' feature is edited here. The path and segment numbers are 1-based, as UpdateCAD counts them,
    ''' and they form the profile name that UpdateSketchWithSpline looks up.
    ''' </summary>
    Public Function UpdateSegmentExtrusion(ByVal objCad As Object, _
                                           ByVal objCadPart As Object, _
                                           ByVal objPartCI As PartFeaturesALL, _
                                           ByVal mySketchCI As SketchCI, _
                                           ByVal strExtrusionName As String, _
                                           ByVal intPath As Short, _
                                           ByVal intSeg As Short, _
                                           ByVal Inch As Single) As String
        Dim strReticuX As String = ""
        Dim strReticuY As String = ""
        Dim strReturn As String = ""
        ' The result is passed through unchanged, and UpdateSketchWithSpline always returns an
        ' empty string.
        strReturn = UpdateSketchWithSpline(objCadPart, mySketchCI, intPath, intSeg)
        Return strReturn
    End Function
    ''' <summary>
    ''' Redraws a segment's sketch, named as the create job names it: "Sketch-2-3" for segment 3
    ''' of path 2, and index 0 for a "SingleSurface..." sketch.
    ''' </summary>
    Private Function UpdateSketchWithSpline(ByVal objCadPart As Object, ByVal mySketchCI As SketchCI, _
                                                ByVal intPath As Int16, ByVal intSeg As Int16)
        ' Example: a sketch named "SingleSurface2" on path 1, segment 4 is looked up as
        ' "SingleSurface2-1-0". Any other sketch name keeps its segment number.
        If mySketchCI.SketchName.StartsWith("SingleSurface") Then intSeg = 0
        ' The scale comes from objActiveComponent rather than from the path, so every segment of
        ' every path is drawn at the cam's own scale.
        RedrawSketch(objCadPart, mySketchCI.SketchName & "-" & intPath.ToString & "-" & intSeg.ToString, mySketchCI.Entities, _
                     CadScale(objActiveComponent, CadUnits.ciIN))
        Return ""
    End Function

    ''' <summary>
    ''' Clears the part's profile named strSketchName, keeping its axis, and draws colEntities into
    ''' it. A part without that profile, or no entities, is left as it is.
    ''' </summary>
    Private Sub RedrawSketch(ByVal objCadPart As Object, ByVal strSketchName As String, _
                             ByVal colEntities As Collection, ByVal dblScale As Double)
        ' A missing entity collection ends the call before any profile is cleared. Without this
        ' check a matching profile would be emptied and nothing would be drawn back into it.
        If colEntities Is Nothing Then Exit Sub
        ' All sketches are searched, 1-based, and every sketch whose first profile carries the
        ' name is redrawn, not just the first one found. If no profile matches, the part stays
        ' unchanged and no error is raised.
        For intIndex As Short = 1 To objCadPart.Sketches.Count
            If GetSketchName(objCadPart, intIndex) = strSketchName Then
                ' The first profile of the matching sketch is placed in the shared m_objOpenSketch
                ' before it is cleared and filled. DeleteSketchEntities then runs with
                ' blnLeaveAxis True, so dashed elements survive the redraw.
                m_objOpenSketch = objCadPart.Sketches(intIndex).Profiles(1)
                DeleteSketchEntities(objCadPart, m_objOpenSketch, True)
                DrawSketchEntitiesOnly(objCadPart, colEntities, dblScale, 0)
            End If
        Next intIndex
    End Sub
    Public Function Edit3PointPlane(ByVal objCad As Object, _
                                    ByVal objCadPart As Object, _
                                    ByVal dblPoints(,) As Double, _
                                    ByVal str3DSketchName As String, _
                                    ByVal strPlaneName As String, _
                                    ByVal Inch As Single) As String
        Dim GageSize As Double = 0.0254 / Inch
        Return False
    End Function

    ''' <summary>
    ''' Empties a profile of its lines, circles, arcs and B-spline curves. Other kinds of element in
    ''' the profile are left alone. The result is always True.
    ''' </summary>
    Public Function DeleteSketchEntities(ByVal objCadPart As Object, ByVal objSketch As Object, ByVal blnLeaveAxis As Boolean) As Boolean
        ' Last first, so the positions still to be read stay in place. With blnLeaveAxis the
        ' construction lines, the axis DrawSketch adds for a revolve, stay.
        For Each colElements As Object In {objSketch.Lines2d, objSketch.Circles2d, objSketch.Arcs2d, objSketch.BSplineCurves2d}
            For intIndex As Integer = colElements.Count To 1 Step -1
                ' An element survives only when blnLeaveAxis is True and its style has a non-empty
                ' DashName. With blnLeaveAxis False every element of the four kinds is deleted.
                ' Because this uses And rather than AndAlso, Style.DashName is read for each
                ' element in both cases.
                If Not (blnLeaveAxis And colElements(intIndex).Style.DashName <> "") Then colElements(intIndex).Delete()
            Next intIndex
        Next colElements
        Return True
    End Function

    ''' <summary>
    ''' Redraws the keyway sketch of a cylindrical cam. Unlike the blank redraws, the profile name
    ''' comes from the keyway's own SketchCI.SketchName instead of a parameter. A cube is left
    ''' untouched, and the result is always empty.
    ''' </summary>
    Public Function UpdateKeyway(ByVal objCad As Object, ByVal objCadPart As Object, _
                                 ByVal objPartCI As Object) As String
        Dim strReturn As String = ""
        Dim blnCreateName As Boolean
        Dim blnCreateFeature As Boolean

        If TypeOf objPartCI Is CamBlankCylinder Then
            With CType(objPartCI, CamBlankCylinder).PartCAD.Keyway.SketchCI
                RedrawSketch(objCadPart, .SketchName, .Entities, CadScale(objPartCI, CadUnits.ciIN))
            End With
        End If

        Return strReturn
    End Function

    ''' <summary>
    ''' Redraws one hub's sketch. blnSide1 True takes PartCAD.HubRevolve1 and False takes
    ''' HubRevolve2. UpdateCAD calls this once for each side after all path work is done, and it
    ''' returns an empty string either way.
    ''' </summary>
    Public Function UpdateHub(ByVal objCad As Object, _
                               ByVal objCadPart As Object, _
                               ByVal objPartCI As Object, _
                               ByVal blnSide1 As Boolean) As String
        Dim strReturn As String = ""
        Dim blnCreateName As Boolean
        Dim blnCreateFeature As Boolean

        If TypeOf objPartCI Is CamBlankCylinder Then
            ' If() picks one of the two hub revolves, and With then works on that revolve's
            ' SketchCI, so its own SketchName and Entities are used for the redraw.
            With If(blnSide1, CType(objPartCI, CamBlankCylinder).PartCAD.HubRevolve1, CType(objPartCI, CamBlankCylinder).PartCAD.HubRevolve2).SketchCI
                RedrawSketch(objCadPart, .SketchName, .Entities, CadScale(objPartCI, CadUnits.ciIN))
            End With
        End If

        Return strReturn
    End Function

    ''' <summary>
    ''' Redraws the bore of a cylindrical cam from PartCAD.TaperBoreRevolve into the profile named
    ''' strSketchName (UpdateCAD passes "BoreRevolveSketch"). Every path through this function
    ''' returns an empty string, including the early exits below.
    ''' </summary>
    Public Function UpdateAllBore(ByVal objCad As Object, _
                              ByVal objCadPart As Object, _
                              ByVal objPartCI As Object, _
                              ByVal strSketchName As String, _
                              ByVal strRevolveName As String, _
                              ByVal intEntityRef As Int16) As String
        Dim blnReturn As Boolean
        If TypeOf objPartCI Is CamBlankCylinder Then
            With CType(objPartCI, CamBlankCylinder)
                ' The Nothing test must come before the Count read on the next check, which would
                ' fail on a missing collection.
                If .PartCAD.TaperBoreRevolve.SketchCI.Entities Is Nothing Then
                    Return ""
                End If
                ' A bore profile with fewer than two entities is skipped and its sketch is left as
                ' it is. Example: a single entity returns here before anything is redrawn.
                If .PartCAD.TaperBoreRevolve.SketchCI.Entities.count < 2 Then
                    Return ""
                End If
                Dim dblNewTopBoreDiameter As Double
                ' The top value comes from dblBoreRadiusAtFace with True and the bottom value with
                ' False. The cylinder itself is passed in both calls, and dblBoreChamfer is added
                ' to each result.
                dblNewTopBoreDiameter = .dblBoreRadiusAtFace(CType(objPartCI, CamBlankCylinder), True)
                dblNewTopBoreDiameter += .dblBoreChamfer
                Dim dblNewBottomBoreDiameter As Double
                dblNewBottomBoreDiameter = .dblBoreRadiusAtFace(CType(objPartCI, CamBlankCylinder), False)
                dblNewBottomBoreDiameter += .dblBoreChamfer
                ' The bore profile is redrawn from the entities built on these diameters.
                RedrawSketch(objCadPart, strSketchName, .PartCAD.TaperBoreRevolve.SketchCI.Entities, CadScale(objPartCI, CadUnits.ciIN))
            End With
        End If

        Return ""
    End Function

    Private Function GetRevolutionName(ByVal objCadPart As Object, ByVal intIndex As Short) As String
        Dim strRevName As String = ""
        Return strRevName
    End Function

    ''' <summary>
    ''' Returns the name of the first profile of sketch intIndex. RedrawSketch compares this profile
    ''' name, not the sketch's own name, against the name it is given.
    ''' </summary>
    Private Function GetSketchName(ByVal objCadPart As Object, ByVal intIndex As Short) As String
        Dim strSCName As String = ""
        strSCName = objCadPart.Sketches(intIndex).Profiles(1).Name
        Return strSCName
    End Function

    ''' <summary>
    ''' Puts back the main drawing's background colour that the load handler changed. OK and Cancel
    ''' both end in Close, so this runs on every way out of the form.
    ''' </summary>
    Private Sub frmCadEditModels_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmBraleNex.picScreen.BackColor = objOptions.Color_Back_Ground
    End Sub

    Private Sub frmCadEditModels_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ptStartLocation As System.Drawing.Point
        ' Places the form 50 pixels right of and below the main form's top-left corner. Example: a
        ' main form at (100, 200) puts this form at (150, 250).
        ptStartLocation.X = 50 + frmBraleNex.Location.X
        ptStartLocation.Y = 50 + frmBraleNex.Location.Y
        Location = ptStartLocation
        ' The main drawing stays AliceBlue while this form is open, and FormClosing restores
        ' objOptions.Color_Back_Ground.
        frmBraleNex.picScreen.BackColor = Color.AliceBlue
        ' Cancel copies the snapshot taken here back into the cam being edited.
        objChance = objActiveComponent
        ' With no active component no snapshot is written and objChance stays Nothing.
        If objChance IsNot Nothing Then MakeDuplicate(objChance)
        ' Fixed client size of 540 by 135, set after the snapshot is written.
        Me.Width = 540
        Me.Height = 135
    End Sub

    ''' <summary>
    ''' Reads one custom property by name from objCadPart, which must expose Item(name).
    ''' LinkToCADPart passes the part document and CountPathsAndSegmentsInCadPart passes its
    ''' "Custom" property set. The result is "0" when blnFromFile is True or when the lookup fails,
    ''' so callers treat "0" as "not present". The scan loops depend on this to find the last path
    ''' or segment.
    ''' </summary>
    Public Function strCustomInfo(ByVal objCadPart As Object, ByVal strConfigName As String, _
                                  ByVal blnFromFile As Boolean, ByVal InfoName As String) As String
        Dim objItem As Object

        ' "0", not an empty string, is the value returned when no property is read.
        Dim str2 As String = "0"
        If blnFromFile Then

        Else
            Try
                objItem = objCadPart.Item(InfoName)
                ' A missing property or a failing Value call is caught, and the result stays "0".
                ' Nothing is reported to the user.
                str2 = objItem.Value()
            Catch ex As Exception

            End Try
        End If

        Return str2
    End Function

    ''' <summary>
    ''' Links the active CAD document to the cam; Update CAD is offered once they are linked.
    ''' blnRecalculate is set before Refresh, because Refresh paints synchronously and the repaint
    ''' must see the flag. The view is then set to isometric and zoomed to fit.
    ''' </summary>
    Private Sub btnReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReload.Click
        ' If GetCAD returns Nothing, the ?. passes Nothing on, LinkToCADPart's TypeOf test fails,
        ' and the button stays disabled.
        btnUpdateCAD.Enabled = LinkToCADPart(GetCAD(True, False)?.ActiveDocument, "")
        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()
        frmBraleNex.subIsometric()
        frmBraleNex.subZoomToFit()
    End Sub

    Private Sub cboConfigList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Function Get_N_Check(ByVal objCadPart As Object, ByVal strConFig As String, ByVal strInfoName As String, ByVal strDimName As String, ByVal strUnits As String, ByRef ciValue As Double, ByVal myInch As Double, ByVal objPartCI As Object, ByVal strSketchName As String) As String
        Return ""
        Dim blnUpdateCadModel As Boolean
        Dim sngDimValue As Single
        Dim sngCiValue As Single
    End Function

    ''' <summary>
    ''' Returns True when CADDoc is a part document and one of two things holds. Either the active
    ''' cube or cylinder has the same strInternalID as the part's "InternalID" property, or the
    ''' part's properties describe a cam that can be read into a new CamBlankCylinder, which then
    ''' becomes objActiveComponent and is added to colComponents. Any other document, an ID
    ''' mismatch, "LinearCam" or an unknown product type returns False.
    ''' </summary>
    Private Function LinkToCADPart(ByVal CADDoc As Object, ByVal strConfig As String) As Boolean
        Dim strCADInternalID As String
        Dim strInfo As String = ""
        Dim blnData As Boolean = True
        Dim blnValueOK As Boolean
        ' A Nothing document fails this TypeOf test and falls through to the final False.
        If TypeOf CADDoc Is SolidEdgePart.PartDocument Then
            With CType(CADDoc, SolidEdgePart.PartDocument)
                ' An active cube or cylinder is never rebuilt from the part. It is only compared
                ' by ID, so the cam data in memory stays what the update will use.
                If (TypeOf objActiveComponent Is CamBlankCube) Or (TypeOf objActiveComponent Is CamBlankCylinder) Then 'Update CAD Model
                    strCADInternalID = strCustomInfo(CADDoc, strConfig, False, "InternalID")
                    ' Exact string comparison. A part without the property yields "0", which
                    ' matches only a component whose ID is also "0". On a match True is returned
                    ' at once, before the colComponents step at the end.
                    If objActiveComponent.strInternalID = strCADInternalID Then
                        MessageBox.Show("The ID of the active cam matches the ID of the CAD model.  The current data will be used.", "EvroRixSE", MessageBoxButtons.OK)
                        Return True
                    Else
                        MessageBox.Show("The ID of the active cam does not match the ID of the CAD model.", "EvroRixSE", MessageBoxButtons.OK)
                        Return False
                    End If
                Else
                    Dim strProductType As String
                    strProductType = strCustomInfo(CADDoc, strConfig, False, "ProductType")
                    ' A cylindrical cam saved with path-numbered properties is read back into a
                    ' fresh CamBlankCylinder. The numbered path and segment scans below fill it.
                    If strProductType = "CylindricalCam" Then
                        Dim objCyl As CamBlankCylinder
                        Dim strDirection As String
                        Dim blnReturn As Boolean
                        'Fill the active component with the information from the CAD document.
                        'Create the base parameters
                        strCADInternalID = strCustomInfo(CADDoc, strConfig, False, "Name Cam Blank")
                        objCyl = New CamBlankCylinder(strCADInternalID)
                        objCyl.strInternalID = strCustomInfo(CADDoc, strConfig, False, "InternalID")
                        Dim strUnits As String = strCustomInfo(CADDoc, strConfig, False, "Units")
                        ' Only the exact text "in" selects inches. Anything else, including "0"
                        ' for a missing property, selects metric. Units is set before any length
                        ' is read, because every later Extract call passes objCyl.LengthUnits or
                        ' objCyl.Units.
                        If strUnits = "in" Then
                            objCyl.Units = ciUnits.Inches
                        Else
                            objCyl.Units = ciUnits.Metric
                        End If

                        strDirection = strCustomInfo(CADDoc, strConfig, False, "Direction Rotation")
                        ' The property is compared with the enum member names. Text that matches
                        ' neither name leaves Direction_Rotation at the value the constructor gave
                        ' it.
                        blnReturn = strDirection = DirectionRotational.ClockWise.ToString()
                        If blnReturn Then
                            objCyl.Direction_Rotation = DirectionRotational.ClockWise
                        Else
                            blnReturn = strDirection = DirectionRotational.CounterClockWise.ToString()
                            If blnReturn Then objCyl.Direction_Rotation = DirectionRotational.CounterClockWise
                        End If
                        strInfo &= Get_N_Check(CADDoc, strConfig, "Blank Chamfer", "ChamferLengthX", _
                                                       objCyl.LengthUnits, objCyl.dblBlankChamfer, objCyl.Inch, _
                                                       objCyl, "CamSketchRevolve")
                        strInfo &= Get_N_Check(CADDoc, strConfig, "Blank Chamfer", "ChamferLengthY", _
                                                       objCyl.LengthUnits, objCyl.dblBlankChamfer, objCyl.Inch, _
                                                       objCyl, "CamSketchRevolve")
                        strInfo &= Get_N_Check(CADDoc, strConfig, "Blank Diameter", "BlankRadius", _
                                                       objCyl.LengthUnits, objCyl.dblBlankDiameter, objCyl.Inch * 2, _
                                                       objCyl, "CamSketchRevolve")
                        strInfo &= Get_N_Check(CADDoc, strConfig, "Blank Height", "BlankHeight", _
                                                       objCyl.LengthUnits, objCyl.dblBlankHeight, objCyl.Inch, _
                                                       objCyl, "CamSketchRevolve")
                        ' strInfo is replaced here, so what was appended to it above goes no
                        ' further.
                        strInfo = strCustomInfo(CADDoc, strConfig, False, "Bore Diameter")
                        ' Each Extract call overwrites blnValueOK. Only the latest call decides
                        ' its value when it is tested inside the segment loop.
                        ExtractLinearValue(strInfo, objCyl.dblBore, 5, objCyl.LengthUnits, blnValueOK)
                        strInfo = strCustomInfo(CADDoc, strConfig, False, "Bore Chamfer")
                        ExtractLinearValue(strInfo, objCyl.dblBoreChamfer, 5, objCyl.LengthUnits, blnValueOK)
                        strInfo = strCustomInfo(CADDoc, strConfig, False, "Keyway")
                        ' The keyway is chosen by enum member name. Unknown or missing text ("0")
                        ' falls back to Bore_only.
                        Select Case strInfo
                            Case HubBore.BoreKeyway.ANSI_Rectangular_Keyway.ToString()
                                objCyl.Keyway = HubBore.BoreKeyway.ANSI_Rectangular_Keyway
                            Case HubBore.BoreKeyway.ANSI_Square_Keyway.ToString()
                                objCyl.Keyway = HubBore.BoreKeyway.ANSI_Square_Keyway
                            Case HubBore.BoreKeyway.Bore_only.ToString()
                                objCyl.Keyway = HubBore.BoreKeyway.Bore_only
                            Case HubBore.BoreKeyway.British_Metric_Keyway.ToString()
                                objCyl.Keyway = HubBore.BoreKeyway.British_Metric_Keyway
                            Case HubBore.BoreKeyway.DIN_6885_Keyway.ToString()
                                objCyl.Keyway = HubBore.BoreKeyway.DIN_6885_Keyway
                            Case Else
                                objCyl.Keyway = HubBore.BoreKeyway.Bore_only
                        End Select

                        strInfo = strCustomInfo(CADDoc, strConfig, False, "Keyway Angle")
                        ' Angles go through ExtractDegreeValue, which takes no unit argument.
                        ' Lengths go through ExtractLinearValue with LengthUnits.
                        ExtractDegreeValue(strInfo, objCyl.dblKeywayAngle, 5, blnValueOK)
                        ' Hub index 1 is the bottom side and index 2 is the top side. The same
                        ' numbering is used for all three hub arrays below.
                        strInfo &= Get_N_Check(CADDoc, strConfig, "Hub Bottom Side Chamfer", "HubChamferX1", _
                                                           objCyl.LengthUnits, objCyl.dblHubFilletSide(1), objCyl.Inch, _
                                                           objCyl, "HubSketchSide1")
                        strInfo &= Get_N_Check(CADDoc, strConfig, "Hub Bottom Side Diameter", "HubRadius1", _
                                                           objCyl.LengthUnits, objCyl.dblHubDiameterSide(1), objCyl.Inch * 2, _
                                                           objCyl, "HubSketchSide1")
                        strInfo &= Get_N_Check(CADDoc, strConfig, "Hub Bottom Side Projection", "HubFace1", _
                                                           objCyl.LengthUnits, objCyl.dblHubProjectionSide(1), objCyl.Inch, _
                                                           objCyl, "HubSketchSide1")
                        strInfo &= Get_N_Check(CADDoc, strConfig, "Hub Top Side Chamfer", "HubChamferX1", _
                                                           objCyl.LengthUnits, objCyl.dblHubFilletSide(2), objCyl.Inch, _
                                                           objCyl, "HubSketchSide2")
                        strInfo &= Get_N_Check(CADDoc, strConfig, "Hub Top Side Diameter", "HubRadius1", _
                                                           objCyl.LengthUnits, objCyl.dblHubDiameterSide(2), objCyl.Inch * 2, _
                                                           objCyl, "HubSketchSide2")
                        strInfo &= Get_N_Check(CADDoc, strConfig, "Hub Top Side Projection", "HubFace1", _
                                                           objCyl.LengthUnits, objCyl.dblHubProjectionSide(2), objCyl.Inch, _
                                                           objCyl, "HubSketchSide2")

                        strInfo = strCustomInfo(CADDoc, strConfig, False, "Mounting Bushing Side")
                        ' Any text other than the exact bottom-side name, including a missing
                        ' property, selects the top side.
                        If strInfo = HubBore.BushingSide.Bushing_on_Bottom_Side.ToString() Then objCyl.Mounting_Bushing_Side = HubBore.BushingSide.Bushing_on_Bottom_Side Else _
                        objCyl.Mounting_Bushing_Side = HubBore.BushingSide.Bushing_on_Top_Side
                        strInfo = strCustomInfo(CADDoc, strConfig, False, "Mounting Split Taper Bushing")
                        ' Bushings are matched by enum member name. There is no Case Else, so
                        ' unmatched or missing text leaves Mounting_Split_Taper_Bushing at the
                        ' constructor's value.
                        Select Case strInfo
                            Case Bushing.MountingStyle.Bushing_1008_0_500_to_1_000_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_1008_0_500_to_1_000_Bore
                            Case Bushing.MountingStyle.Bushing_1108_0_500_to_1_125_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_1108_0_500_to_1_125_Bore
                            Case Bushing.MountingStyle.Bushing_1210_0_500_to_1_250_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_1210_0_500_to_1_250_Bore
                            Case Bushing.MountingStyle.Bushing_1215_0_500_to_1_250_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_1215_0_500_to_1_250_Bore
                            Case Bushing.MountingStyle.Bushing_1310_0_500_to_1_375_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_1310_0_500_to_1_375_Bore
                            Case Bushing.MountingStyle.Bushing_1610_0_500_to_1_625_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_1610_0_500_to_1_625_Bore
                            Case Bushing.MountingStyle.Bushing_1615_0_500_to_1_625_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_1615_0_500_to_1_625_Bore
                            Case Bushing.MountingStyle.Bushing_2012_0_500_to_2_000_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_2012_0_500_to_2_000_Bore
                            Case Bushing.MountingStyle.Bushing_2517_0_500_to_2_500_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_2517_0_500_to_2_500_Bore
                            Case Bushing.MountingStyle.Bushing_2525_0_750_to_2_500_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_2525_0_750_to_2_500_Bore
                            Case Bushing.MountingStyle.Bushing_3020_0_938_to_3_000_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_3020_0_938_to_3_000_Bore
                            Case Bushing.MountingStyle.Bushing_3535_1_188_to_3_500_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_3535_1_188_to_3_500_Bore
                            Case Bushing.MountingStyle.Bushing_4040_1_438_to_4_000_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_4040_1_438_to_4_000_Bore
                            Case Bushing.MountingStyle.Bushing_4545_1_938_to_4_500_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_4545_1_938_to_4_500_Bore
                            Case Bushing.MountingStyle.Bushing_5050_2_312_to_5_000_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Bushing_5050_2_312_to_5_000_Bore
                            Case Bushing.MountingStyle.B_Bushing_0_500_to_1_938_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.B_Bushing_0_500_to_1_938_Bore
                            Case Bushing.MountingStyle.E_Bushing_0_875_to_3_500_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.E_Bushing_0_875_to_3_500_Bore
                            Case Bushing.MountingStyle.F_Bushing_1_000_to_4_000_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.F_Bushing_1_000_to_4_000_Bore
                            Case Bushing.MountingStyle.G_Bushing_0_375_to_0_9375_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.G_Bushing_0_375_to_0_9375_Bore
                            Case Bushing.MountingStyle.H_Bushing_0_500_to_1_438_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.H_Bushing_0_500_to_1_438_Bore
                            Case Bushing.MountingStyle.J_Bushing_1_250_to_4_500_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.J_Bushing_1_250_to_4_500_Bore
                            Case Bushing.MountingStyle.JA_Bushing_0_375_to_1_250_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.JA_Bushing_0_375_to_1_250_Bore
                            Case Bushing.MountingStyle.P1_Bushing_0_750_to_1_438_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.P1_Bushing_0_750_to_1_438_Bore
                            Case Bushing.MountingStyle.P2_Bushing_1_125_to_1_375_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.P2_Bushing_1_125_to_1_375_Bore
                            Case Bushing.MountingStyle.Q1_Bushing_0_750_to_2_063_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Q1_Bushing_0_750_to_2_063_Bore
                            Case Bushing.MountingStyle.Q2_Bushing_1_000_to_2_063_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.Q2_Bushing_1_000_to_2_063_Bore
                            Case Bushing.MountingStyle.R1_Bushing_1_125_to_2_813_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.R1_Bushing_1_125_to_2_813_Bore
                            Case Bushing.MountingStyle.R2_Bushing_1_375_to_2_813_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.R2_Bushing_1_375_to_2_813_Bore
                            Case Bushing.MountingStyle.S1_Bushing_1_688_to_3_188_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.S1_Bushing_1_688_to_3_188_Bore
                            Case Bushing.MountingStyle.S2_Bushing_1_875_to_3_188_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.S2_Bushing_1_875_to_3_188_Bore
                            Case Bushing.MountingStyle.SD_Bushing_0_500_to_2_000_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.SD_Bushing_0_500_to_2_000_Bore
                            Case Bushing.MountingStyle.SDS_Bushing_0_500_to_2_000_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.SDS_Bushing_0_500_to_2_000_Bore
                            Case Bushing.MountingStyle.SF_Bushing_0_500_to_2_938_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.SF_Bushing_0_500_to_2_938_Bore
                            Case Bushing.MountingStyle.SH_Bushing_0_500_to_1_688_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.SH_Bushing_0_500_to_1_688_Bore
                            Case Bushing.MountingStyle.SK_Bushing_0_500_to_2_625_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.SK_Bushing_0_500_to_2_625_Bore
                            Case Bushing.MountingStyle.U0_Bushing_3_250_to_4_250_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.U0_Bushing_3_250_to_4_250_Bore
                            Case Bushing.MountingStyle.U1_Bushing_2_375_to_4_250_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.U1_Bushing_2_375_to_4_250_Bore
                            Case Bushing.MountingStyle.U2_Bushing_2_438_to_4_250_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.U2_Bushing_2_438_to_4_250_Bore
                            Case Bushing.MountingStyle.W1_Bushing_3_375_to_6_188_Bore.ToString()
                                objCyl.Mounting_Split_Taper_Bushing = Bushing.MountingStyle.W1_Bushing_3_375_to_6_188_Bore
                        End Select
                        strInfo = strCustomInfo(CADDoc, strConfig, False, "RPM")
                        ExtractSimpleValue(strInfo, objCyl.dblRPM, 5, blnValueOK)
                        strInfo = strCustomInfo(CADDoc, strConfig, False, "x Delta")
                        ' The three delta properties fill the sngX, sngY and sngZ offsets in the
                        ' cam's length units.
                        ExtractLinearValue(strInfo, objCyl.sngX, 5, objCyl.LengthUnits, blnValueOK)
                        strInfo = strCustomInfo(CADDoc, strConfig, False, "y Delta")
                        ExtractLinearValue(strInfo, objCyl.sngY, 5, objCyl.LengthUnits, blnValueOK)
                        strInfo = strCustomInfo(CADDoc, strConfig, False, "z Delta")
                        ExtractLinearValue(strInfo, objCyl.sngZ, 5, objCyl.LengthUnits, blnValueOK)

                        ' Paths are read as 1, 2, 3 up to 99, and the first number whose ".Arm
                        ' Length" is empty or "0" ends the scan. Example: "1.Arm Length" and
                        ' "2.Arm Length" present and "3.Arm Length" absent give two paths. A path
                        ' whose arm length really is 0 also ends the scan.
                        For iPath As Int16 = 1 To 99
                            strCADInternalID = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Arm Length")
                            If (strCADInternalID = "") Or (strCADInternalID = "0") Then
                                Exit For
                            End If
                            ' The path is added to colPaths before its fields are set. The
                            ' collection holds the same object, so the assignments below show
                            ' through it.
                            Dim objCN As CamPath = New CamPath(strCustomInfo(CADDoc, strConfig, False, iPath.ToString & (".Name Path")))
                            objCyl.colPaths.Add(objCN)
                            objCN.Units = objCyl.Units
                            objCN.Cam_Blank_Name = objCyl.strName
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Arm Length")
                            ExtractLinearValue(strInfo, objCN.dblArmLength, 5, objCyl.LengthUnits, blnValueOK)
                            ' Boolean properties are compared with "TRUE" after UCase, so "True"
                            ' and "true" also count. Any other text, including a missing "0",
                            ' gives False.
                            If Microsoft.VisualBasic.UCase(strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Heavy Stud")) = "TRUE" Then
                                objCN.blnHeavyStud = True
                            Else
                                objCN.blnHeavyStud = False
                            End If
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Conjugate Follower Angle")
                            ExtractLinearValue(strInfo, objCN.dblConjugateFollowerAngle, 5, objCyl.LengthUnits, blnValueOK)
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Conjugate Follower Center Distance")
                            ExtractLinearValue(strInfo, objCN.dblConjugateFollowerCenterDistance, 5, objCyl.LengthUnits, blnValueOK)
                            objCN.Conjugate_Master_CamPath = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Conjugate Master CamPath")
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Contact Width")
                            ExtractLinearValue(strInfo, objCN.dblContactWidth, 5, objCyl.LengthUnits, blnValueOK)
                            If Microsoft.VisualBasic.UCase(strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Crowned Follower")) = "TRUE" Then
                                objCN.Crowned_Follower = True
                            Else
                                objCN.Crowned_Follower = False
                            End If
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Dual Follower Separation")
                            ExtractLinearValue(strInfo, objCN.dblDualFollowerSeparation, 5, objCyl.LengthUnits, blnValueOK)
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".External Forces")
                            ' Forces and weights take objCyl.Units, not LengthUnits.
                            ExtractWeightValue(strInfo, objCN.dblExternalForces, 5, objCyl.Units, blnValueOK)
                            If Microsoft.VisualBasic.UCase(strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Flip Quadrant")) = "TRUE" Then
                                objCN.Flip_Quadrant = True
                            Else
                                objCN.Flip_Quadrant = False
                            End If
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Follower Size")
                            ExtractLinearValue(strInfo, objCN.dblFollowerDiameterDimensional, 5, objCyl.LengthUnits, blnValueOK)
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Follower Type")
                            ' Only the exact text "Translating" gives a translating follower;
                            ' anything else gives Oscillating.
                            If strInfo = FollowerType.Translating.ToString() Then objCN.Follower_Type = FollowerType.Translating Else _
                            objCN.Follower_Type = FollowerType.Oscillating
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Friction Coefficient")
                            ExtractSimpleValue(strInfo, objCN.dblFrictionCoef, 5, blnValueOK)
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Modulus of Elasticity Follower")
                            ExtractLinearValue(strInfo, objCN.dblModulusOfElasticityFollower, 5, objCyl.LengthUnits, blnValueOK)
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Modulus of Elasticity Path")
                            ExtractLinearValue(strInfo, objCN.dblModulusOfElasticity, 5, objCyl.LengthUnits, blnValueOK)
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Path Clearance")
                            ExtractLinearValue(strInfo, objCN.dblPathClearance, 5, objCyl.LengthUnits, blnValueOK)
                            If Microsoft.VisualBasic.UCase(strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Path Closed")) = "TRUE" Then
                                objCN.Path_Closed = True
                            Else
                                objCN.Path_Closed = False
                            End If
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Path Depth")
                            ExtractLinearValue(strInfo, objCN.dblPathDepth, 5, objCyl.LengthUnits, blnValueOK)
                            If Microsoft.VisualBasic.UCase(strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Path Segments Continuous")) = "TRUE" Then
                                objCN.Path_Segments_Continuous = True
                            Else
                                objCN.Path_Segments_Continuous = False
                            End If
                            ' Path_Surface and Path_Type take the raw text, so a missing property
                            ' stores "0".
                            objCN.Path_Surface = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Path Surface")
                            objCN.Path_Type = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Path Type")
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Pivot X")
                            ExtractLinearValue(strInfo, objCN.dblPivotX, 5, objCyl.LengthUnits, blnValueOK)
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Pivot Y")
                            ExtractLinearValue(strInfo, objCN.dblPivotY, 5, objCyl.LengthUnits, blnValueOK)
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Reaction Arm Length")
                            ExtractLinearValue(strInfo, objCN.dblReactionArm, 5, objCyl.LengthUnits, blnValueOK)
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Spring Compresses")
                            ' Only the exact With_Cam_Fall name selects it; anything else selects
                            ' With_Cam_Rise.
                            If strInfo = CamPathLoadData.SpringCompresses.With_Cam_Fall.ToString() Then objCN.Spring_Compresses = CamPathLoadData.SpringCompresses.With_Cam_Fall Else _
                            objCN.Spring_Compresses = CamPathLoadData.SpringCompresses.With_Cam_Rise
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Spring Compression At Cam Zero")
                            ExtractWeightValue(strInfo, objCN.dblSpringCompressionStartAt, 5, objCyl.Units, blnValueOK)
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Spring Rating")
                            ExtractSpringValue(strInfo, objCN.dblSpringRating, 5, objCyl.Units, blnValueOK)
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Translating Offset")
                            ExtractLinearValue(strInfo, objCN.dblTranslatingOffset, 5, objCyl.LengthUnits, blnValueOK)
                            strInfo = strCustomInfo(CADDoc, strConfig, False, iPath.ToString & ".Weight of Accelerated Elements")
                            ExtractWeightValue(strInfo, objCN.dblWeightOfAcceleratedElements, 5, objCyl.Units, blnValueOK)
                            ' Segments are read the same way as paths, keyed as "path.segment",
                            ' for example "2.3.Motion Type" for segment 3 of path 2. The first
                            ' empty or "0" motion type ends the path, with at most 100 segments.
                            For iSeg As Int16 = 1 To 100
                                Dim strHeader As String = iPath.ToString & "." & iSeg.ToString
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Motion Type")
                                If (strInfo = "") Or (strInfo = "0") Then
                                    Exit For
                                End If
                                Dim objCS As CamPathSegment = New CamPathSegment
                                objCN.colSegments.Add(objCS)
                                Dim strMotionTypeTV As String
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Motion Type")
                                ' An exact enum-name match picks the motion type. If no name
                                ' matches, enmMotionType keeps the value the CamPathSegment
                                ' constructor set.
                                If strInfo = SegmentType.Dwell.ToString() Then objCS.enmMotionType = SegmentType.Dwell Else _
                                If strInfo = SegmentType.By_Pass.ToString() Then objCS.enmMotionType = SegmentType.By_Pass Else _
                                If strInfo = SegmentType.Constant_Acceleration.ToString() Then objCS.enmMotionType = SegmentType.Constant_Acceleration Else _
                                If strInfo = SegmentType.Constant_Velocity.ToString() Then objCS.enmMotionType = SegmentType.Constant_Velocity Else _
                                If strInfo = SegmentType.Cycloidal.ToString() Then objCS.enmMotionType = SegmentType.Cycloidal Else _
                                If strInfo = SegmentType.Cycloidal_Harmonic.ToString() Then objCS.enmMotionType = SegmentType.Cycloidal_Harmonic Else _
                                If strInfo = SegmentType.Double_Harmonic_Fall.ToString() Then objCS.enmMotionType = SegmentType.Double_Harmonic_Fall Else _
                                If strInfo = SegmentType.Double_Harmonic_Rise.ToString() Then objCS.enmMotionType = SegmentType.Double_Harmonic_Rise Else _
                                If strInfo = SegmentType.User_Points.ToString() Then objCS.enmMotionType = SegmentType.User_Points Else _
                                If strInfo = SegmentType.Harmonic.ToString() Then objCS.enmMotionType = SegmentType.Harmonic Else _
                                If strInfo = SegmentType.Harmonic_Cycloidal.ToString() Then objCS.enmMotionType = SegmentType.Harmonic_Cycloidal Else _
                                If strInfo = SegmentType.Modified_Sine.ToString() Then objCS.enmMotionType = SegmentType.Modified_Sine Else _
                                If strInfo = SegmentType.Modified_Trapezoid.ToString() Then objCS.enmMotionType = SegmentType.Modified_Trapezoid Else _
                                If strInfo = SegmentType.Polynomial_345.ToString() Then objCS.enmMotionType = SegmentType.Polynomial_345 Else _
                                If strInfo = SegmentType.Polynomial_3456_fall.ToString() Then objCS.enmMotionType = SegmentType.Polynomial_3456_fall Else _
                                If strInfo = SegmentType.Polynomial_3456_rise.ToString() Then objCS.enmMotionType = SegmentType.Polynomial_3456_rise Else _
                                If strInfo = SegmentType.Polynomial_4567.ToString() Then objCS.enmMotionType = SegmentType.Polynomial_4567 Else _
                                If strInfo = SegmentType.Polynomial_8th_Power_fall.ToString() Then objCS.enmMotionType = SegmentType.Polynomial_8th_Power_fall Else _
                                If strInfo = SegmentType.Polynomial_8th_Power_rise.ToString() Then objCS.enmMotionType = SegmentType.Polynomial_8th_Power_rise Else _
                                If strInfo = SegmentType.Terminal_Velocity.ToString() Then objCS.enmMotionType = SegmentType.Terminal_Velocity

                                ' intFullMotion stores the chosen FullMotion member's GetHashCode.
                                ' Text matching none of the three names leaves it unchanged.
                                strMotionTypeTV = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Full Motion")
                                Select Case strMotionTypeTV
                                    Case FullMotion.Full_Motion.ToString()
                                        objCS.intFullMotion = FullMotion.Full_Motion.GetHashCode()
                                    Case FullMotion.Acceleration_Only.ToString()
                                        objCS.intFullMotion = FullMotion.Acceleration_Only.GetHashCode()
                                    Case FullMotion.Deceleration_Only.ToString()
                                        objCS.intFullMotion = FullMotion.Deceleration_Only.GetHashCode()
                                End Select
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Start Angle")
                                ExtractDegreeValue(strInfo, objCS.dblStartAngle, 5, blnValueOK)
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".End Angle")
                                ExtractDegreeValue(strInfo, objCS.dblEndAngle, 5, blnValueOK)
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Start Offset")
                                ExtractLinearValue(strInfo, objCS.dblStartOffset, 5, objCyl.LengthUnits, blnValueOK)
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".End Offset")
                                ExtractLinearValue(strInfo, objCS.dblEndOffset, 5, objCyl.LengthUnits, blnValueOK)
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".N")
                                ExtractSimpleValue(strInfo, objCS.dblN, 5, blnValueOK)
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Start Truncation Coef")
                                ExtractSimpleValue(strInfo, objCS.dblStartTruncationCoef, 5, blnValueOK)
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".End Truncation Coef")
                                ExtractSimpleValue(strInfo, objCS.dblEndTruncationCoef, 5, blnValueOK)
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Angle Coef TV")
                                ExtractSimpleValue(strInfo, objCS.TV.dblTV_AngleCoef, 5, blnValueOK)
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Displacement Coef TV")
                                ExtractSimpleValue(strInfo, objCS.TV.dblTV_DisplacementCoef, 5, blnValueOK)
                                strMotionTypeTV = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Motion Type TV")
                                ' Most branches convert the SegmentType member into
                                ' ConfigureTV.MotionType with CType, which keeps its numeric
                                ' value. The Constant_Acceleration, Cycloidal, Harmonic and
                                ' Modified_Sine branches assign the ConfigureTV member directly.
                                ' No match leaves Motion_Type unchanged.
                                If strMotionTypeTV = SegmentType.Dwell.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Dwell, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.By_Pass.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.By_Pass, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Constant_Acceleration.ToString() Then objCS.TV.Motion_Type = ConfigureTV.MotionType.Constant_Acceleration Else _
                                If strMotionTypeTV = SegmentType.Constant_Velocity.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Constant_Velocity, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Cycloidal.ToString() Then objCS.TV.Motion_Type = ConfigureTV.MotionType.Cycloidal Else _
                                If strMotionTypeTV = SegmentType.Cycloidal_Harmonic.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Cycloidal_Harmonic, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Double_Harmonic_Fall.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Double_Harmonic_Fall, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Double_Harmonic_Rise.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Double_Harmonic_Rise, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.User_Points.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.User_Points, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Harmonic.ToString() Then objCS.TV.Motion_Type = ConfigureTV.MotionType.Harmonic Else _
                                If strMotionTypeTV = SegmentType.Harmonic_Cycloidal.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Harmonic_Cycloidal, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Modified_Sine.ToString() Then objCS.TV.Motion_Type = ConfigureTV.MotionType.Modified_Sine Else _
                                If strMotionTypeTV = SegmentType.Modified_Trapezoid.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Modified_Trapezoid, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Polynomial_345.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Polynomial_345, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Polynomial_3456_fall.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Polynomial_3456_fall, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Polynomial_3456_rise.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Polynomial_3456_rise, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Polynomial_4567.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Polynomial_4567, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Polynomial_8th_Power_fall.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Polynomial_8th_Power_fall, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Polynomial_8th_Power_rise.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Polynomial_8th_Power_rise, ConfigureTV.MotionType) Else _
                                If strMotionTypeTV = SegmentType.Terminal_Velocity.ToString() Then objCS.TV.Motion_Type = CType(SegmentType.Terminal_Velocity, ConfigureTV.MotionType)

                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Start Angle TV")
                                ExtractDegreeValue(strInfo, objCS.TV.dblTVStartAngle, 5, blnValueOK)
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Start Offset TV")
                                ExtractLinearValue(strInfo, objCS.TV.dblTVStartOffset, 5, objCyl.LengthUnits, blnValueOK)
                                ' The derived TV values are set only when the last value read, the
                                ' TV start offset, parsed. Example: angles 30 to 120 give a
                                ' segment angle of 90; a TV start angle of 10 with an angle
                                ' coefficient of 0.5 gives a TV end angle of 55. Offsets 0 to 2
                                ' with a displacement coefficient of 0.25 and a TV start offset of
                                ' 0.1 give a TV end offset of 0.6.
                                If blnValueOK Then
                                    objCS.TV.dblSegmentAngle = objCS.dblEndAngle - objCS.dblStartAngle
                                    objCS.TV.dblSegmentDisplacement = objCS.dblEndOffset - objCS.dblStartOffset
                                    objCS.TV.dblTVEndAngle = objCS.TV.dblTVStartAngle + objCS.TV.dblTV_AngleCoef * objCS.TV.dblSegmentAngle
                                    objCS.TV.dblTVEndOffset = objCS.TV.dblTVStartOffset + objCS.TV.dblTV_DisplacementCoef * objCS.TV.dblSegmentDisplacement
                                End If
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Symmetry CV")
                                ' Only the exact Asymmetrical name is kept; anything else becomes
                                ' Symmetrical.
                                If strInfo = ConfigureCV.Symmetrye.Asymmetrical.ToString() Then objCS.CV.a_Symmetry = ConfigureCV.Symmetrye.Asymmetrical Else _
                                objCS.CV.a_Symmetry = ConfigureCV.Symmetrye.Symmetrical
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Time At CV")
                                ExtractSimpleValue(strInfo, objCS.CV.dblTimeAtCV, 5, blnValueOK)
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Velocity CV")
                                ' Velocity is read with objCyl.Units, like the force and weight
                                ' values.
                                ExtractVelocityValue(strInfo, objCS.CV.dblVelocityCV, 5, objCyl.Units, blnValueOK)
                                strMotionTypeTV = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Motion Type CV")
                                ' The property text holds the motion type's name. If nothing
                                ' matches, Motion_Type is left unchanged.
                                Select Case strMotionTypeTV
                                    Case ConfigureCV.MotionType.Constant_Acceleration.ToString()
                                        objCS.CV.Motion_Type = ConfigureCV.MotionType.Constant_Acceleration
                                    Case ConfigureCV.MotionType.Cycloidal.ToString()
                                        objCS.CV.Motion_Type = ConfigureCV.MotionType.Cycloidal
                                    Case ConfigureCV.MotionType.Cycloidal_Harmonic.ToString()
                                        objCS.CV.Motion_Type = ConfigureCV.MotionType.Cycloidal_Harmonic
                                    Case ConfigureCV.MotionType.Harmonic.ToString()
                                        objCS.CV.Motion_Type = ConfigureCV.MotionType.Harmonic
                                    Case ConfigureCV.MotionType.Harmonic_Cycloidal.ToString()
                                        objCS.CV.Motion_Type = ConfigureCV.MotionType.Harmonic_Cycloidal
                                    Case ConfigureCV.MotionType.Modified_Sine.ToString()
                                        objCS.CV.Motion_Type = ConfigureCV.MotionType.Modified_Sine
                                End Select
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Acceleration Angle CV")
                                ExtractDegreeValue(strInfo, objCS.CV.dblAccelerationAngle, 5, blnValueOK)
                                strInfo = strCustomInfo(CADDoc, strConfig, False, strHeader & ".Acceleration Displacement CV")
                                ExtractLinearValue(strInfo, objCS.CV.dblAccelerationDisplacement, 5, objCyl.LengthUnits, blnValueOK)
                            Next iSeg
                        Next iPath
                        ' The new cylinder replaces objActiveComponent only after every path and
                        ' segment has been read. objChance still refers to the component that was
                        ' active when the form opened.
                        objActiveComponent = objCyl
                    ElseIf strProductType = "LinearCam" Then
                        ' A linear cam is not linked, and the Update CAD button stays disabled.
                        Return False
                    ElseIf strProductType = "" Then   ' This is a special case. It occurs when EvroRix is a SolidEdge 
                        ' From here on the properties are read under the "FromCustomProperties"
                        ' name, and the layout is the unnumbered one handled below rather than the
                        ' "n." and "n.m." keys.
                        strConfig = "FromCustomProperties"
                        ' default document. The custom properties information will be read for this option.
                        strProductType = strCustomInfo(CADDoc, strConfig, False, "ProductType")
                        ' For a "Cam" product, the first characters of "Base Feature Name" decide
                        ' both the cam kind and the path surface. "Disc..." and "Cyl..." are
                        ' accepted, and any other prefix returns False.
                        If strProductType = "Cam" Then
                            strProductType = strCustomInfo(CADDoc, strConfig, False, "Base Feature Name")
                            If Microsoft.VisualBasic.Left(strProductType, 4) = "Disc" Or _
                            Microsoft.VisualBasic.Left(strProductType, 3) = "Cyl" Then
                                Dim objCN As CamBlankCylinder
                                objCN = New CamBlankCylinder(strProductType)
                                ' objCN becomes active, and the lists are refreshed, before the
                                ' InsertPath and InsertSegment calls below. The code then reads
                                ' path 1 and its segments straight from objCN.
                                objActiveComponent = objCN
                                frmBraleNex.UpdateActivePartLists(True)
                                objCN.strInternalID = strCustomInfo(CADDoc, strConfig, False, "InternalID")
                                ' InStr returns the position of "in", so any diameter text
                                ' containing it selects inches with a 0.03 blank chamfer.
                                ' Otherwise metric with 0.5 is used. Example: "2.5 in" gives
                                ' inches, and a missing property ("0") gives metric.
                                If InStr(strCustomInfo(CADDoc, strConfig, False, "BlankDiameter"), "in") Then
                                    objCN.Units = ciUnits.Inches
                                    objCN.dblBlankChamfer = 0.03
                                Else
                                    objCN.Units = ciUnits.Metric
                                    objCN.dblBlankChamfer = 0.5
                                End If
                                Dim strTemp As String = strCustomInfo(CADDoc, strConfig, False, "Direction")
                                ' "0" means clockwise and "1" means counter-clockwise. Any other
                                ' value leaves the constructor's direction.
                                If strTemp = "0" Then
                                    objCN.Direction_Rotation = DirectionRotational.ClockWise
                                ElseIf strTemp = "1" Then
                                    objCN.Direction_Rotation = DirectionRotational.CounterClockWise
                                End If
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "BlankDiameter")
                                ExtractLinearValue(strProductType, objCN.dblBlankDiameter, 5, objCN.LengthUnits, blnValueOK)
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "BlankThickness")
                                ExtractLinearValue(strProductType, objCN.dblBore, 5, objCN.LengthUnits, blnValueOK)
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "BlankWidth")
                                ExtractLinearValue(strProductType, objCN.dblBlankHeight, 5, objCN.LengthUnits, blnValueOK)
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "Keyway Angle")
                                ExtractDegreeValue(strProductType, objCN.dblKeywayAngle, 5, blnValueOK)
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "Base Feature Name")
                                ' A disc cam gets a path on PathSurface.Top and a cylindrical cam
                                ' gets one on PathSurface.Cylinder. The Item(1) read that follows
                                ' expects this path to exist on objCN.
                                If Microsoft.VisualBasic.Left(strProductType, 4) = "Disc" Then
                                    frmBraleNex.InsertPath(PathSurface.Top)
                                ElseIf Microsoft.VisualBasic.Left(strProductType, 3) = "Cyl" Then
                                    frmBraleNex.InsertPath(PathSurface.Cylinder)
                                End If
                                Dim objCN1 As CamPath = CType(objCN.colPaths.Item(1), CamPath)
                                If InStr(strCustomInfo(CADDoc, strConfig, False, "BlankDiameter"), "in") Then
                                    objCN1.Units = ciUnits.Inches
                                Else
                                    objCN1.Units = ciUnits.Metric
                                End If
                                ' Codes 1, 2 and 3 map to Positive, Outside and Inside. Anything
                                ' else also gives Positive. The enum name is stored as text.
                                Select Case intCustomInfo(CADDoc, strConfig, "PathType")
                                    Case 1
                                        objCN1.Path_Type = PathType.Positive.ToString()
                                    Case 2
                                        objCN1.Path_Type = PathType.Outside.ToString()
                                    Case 3
                                        objCN1.Path_Type = PathType.Inside.ToString()
                                    Case Else
                                        objCN1.Path_Type = PathType.Positive.ToString()
                                End Select
                                ' Code 0 gives a translating follower on the centre line with
                                ' offset 0. Code 1 gives a translating follower whose offset is
                                ' read from "OffCenter". Any other code gives an oscillating
                                ' follower with offset 0.
                                Select Case intCustomInfo(CADDoc, strConfig, "Follower")
                                    Case 0 'CenterLine
                                        objCN1.dblTranslatingOffset = 0
                                        objCN1.Follower_Type = FollowerType.Translating
                                    Case 1 'Offset
                                        strProductType = strCustomInfo(CADDoc, strConfig, False, "OffCenter")
                                        ExtractLinearValue(strProductType, objCN1.dblTranslatingOffset, 5, objCN.LengthUnits, blnValueOK)
                                        objCN1.Follower_Type = FollowerType.Translating
                                    Case Else
                                        objCN1.dblTranslatingOffset = 0
                                        objCN1.Follower_Type = FollowerType.Oscillating
                                End Select
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "FollowerContact")
                                ExtractLinearValue(strProductType, objCN1.dblContactWidth, 5, objCN.LengthUnits, blnValueOK)
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "FollowerDiameter")
                                ExtractLinearValue(strProductType, objCN1.dblFollowerDiameterDimensional, 5, objCN.LengthUnits, blnValueOK)
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "FollowerModulus")
                                ExtractLinearValue(strProductType, objCN1.dblModulusOfElasticityFollower, 5, objCN.LengthUnits, blnValueOK)
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "PathDepth")
                                ExtractLinearValue(strProductType, objCN1.dblPathDepth, 5, objCN.LengthUnits, blnValueOK)
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "PathWidth")
                                ExtractLinearValue(strProductType, objCN1.dblPathClearance, 5, objCN.LengthUnits, blnValueOK)
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "FollowerContact")
                                ExtractLinearValue(strProductType, objCN1.dblContactWidth, 5, objCN.LengthUnits, blnValueOK)
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "ReactionArm")
                                ExtractLinearValue(strProductType, objCN1.dblReactionArm, 5, objCN.LengthUnits, blnValueOK)
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "SpringRate")
                                ExtractSpringValue(strProductType, objCN1.dblSpringRating, 5, objCN.Units, blnValueOK)
                                strProductType = strCustomInfo(CADDoc, strConfig, False, "SpringCompression")
                                ExtractLinearValue(strProductType, objCN1.dblSpringCompressionStartAt, 5, objCN.LengthUnits, blnValueOK)

                                ' Code 1 keeps the pivot X as read; any other code negates it.
                                ' Example: PivotX 3 with direction 0 gives -3. Pivot Y below
                                ' follows the same rule.
                                Select Case intCustomInfo(CADDoc, strConfig, "X Arm Direction")
                                    Case 1  'Inwards is - X or in toward the left
                                        strProductType = strCustomInfo(CADDoc, strConfig, False, "PivotX")
                                        ExtractLinearValue(strProductType, objCN1.dblPivotX, 5, objCN.LengthUnits, blnValueOK)
                                    Case Else 'Left hand part
                                        strProductType = strCustomInfo(CADDoc, strConfig, False, "PivotX")
                                        ExtractLinearValue(strProductType, objCN1.dblPivotX, 5, objCN.LengthUnits, blnValueOK)
                                        objCN1.dblPivotX = -objCN1.dblPivotX
                                End Select
                                Select Case intCustomInfo(CADDoc, strConfig, "Y Arm Direction")
                                    Case 1
                                        strProductType = strCustomInfo(CADDoc, strConfig, False, "PivotY")
                                        ExtractLinearValue(strProductType, objCN1.dblPivotY, 5, objCN.LengthUnits, blnValueOK)
                                    Case Else
                                        strProductType = strCustomInfo(CADDoc, strConfig, False, "PivotY")
                                        ExtractLinearValue(strProductType, objCN1.dblPivotY, 5, objCN.LengthUnits, blnValueOK)
                                        objCN1.dblPivotY = -objCN1.dblPivotY
                                End Select
                                objCN1.Path_Segments_Continuous = False
                                ' Termination 0 means a closed path; any other value means an open
                                ' one.
                                Select Case intCustomInfo(CADDoc, strConfig, "Termination")
                                    Case 0
                                        objCN1.Path_Closed = True
                                    Case Else
                                        objCN1.Path_Closed = False
                                End Select
                                ' Per-profile values are read under "Default", while the profile
                                ' count below is still read under "FromCustomProperties".
                                strConfig = "Default"
                                ' One segment fewer than the Profiles count is inserted. The next
                                ' loop reads segments 1 through Profiles from path 1, so segment 1
                                ' must already be on the path. Example: Profiles = 4 inserts
                                ' three.
                                For intIndex As Int32 = 2 To intCustomInfo(CADDoc, "FromCustomProperties", "Profiles")
                                    frmBraleNex.InsertSegment()
                                Next intIndex
                                ' Profile k's values come from keys ending in k, such as
                                ' "StartAngle2" for segment 2. Angles here go through
                                ' ExtractSimpleValue rather than ExtractDegreeValue.
                                For intIndex As Int32 = 1 To intCustomInfo(CADDoc, "FromCustomProperties", "Profiles")
                                    Dim objCS As CamPathSegment = CType(objCN1.colSegments.Item(intIndex), CamPathSegment)
                                    ' By_Pass is the default. Option 10 and any unknown option
                                    ' code leave it unchanged.
                                    objCS.enmMotionType = SegmentType.By_Pass
                                    strProductType = strCustomInfo(CADDoc, strConfig, False, "StartAngle" & intIndex.ToString)
                                    ExtractSimpleValue(strProductType, objCS.dblStartAngle, 5, blnValueOK)
                                    strProductType = strCustomInfo(CADDoc, strConfig, False, "EndAngle" & intIndex.ToString)
                                    ExtractSimpleValue(strProductType, objCS.dblEndAngle, 5, blnValueOK)
                                    strProductType = strCustomInfo(CADDoc, strConfig, False, "StartRadius" & intIndex.ToString)
                                    ExtractLinearValue(strProductType, objCS.dblStartOffset, 5, objCN.LengthUnits, blnValueOK)
                                    strProductType = strCustomInfo(CADDoc, strConfig, False, "EndRadius" & intIndex.ToString)
                                    ExtractLinearValue(strProductType, objCS.dblEndOffset, 5, objCN.LengthUnits, blnValueOK)
                                    Dim dblProfileOption As Double
                                    strProductType = strCustomInfo(CADDoc, strConfig, False, "ProfileOption" & intIndex.ToString)
                                    ExtractSimpleValue(strProductType, dblProfileOption, 5, blnValueOK)
                                    ' ProfileOption codes map to motion types. Options 8 and 9
                                    ' also read their constant-velocity or terminal-velocity
                                    ' settings.
                                    Select Case dblProfileOption
                                        Case 0
                                            objCS.enmMotionType = SegmentType.By_Pass 'Const acceleration
                                        Case 1
                                            objCS.enmMotionType = SegmentType.Dwell 'Dwell
                                        Case 2
                                            objCS.enmMotionType = SegmentType.Cycloidal 'Cycloidal
                                        Case 3
                                            objCS.enmMotionType = SegmentType.Harmonic 'Harmonic
                                        Case 4
                                            objCS.enmMotionType = SegmentType.Modified_Sine 'Modified Sine
                                        Case 5
                                            objCS.enmMotionType = SegmentType.Modified_Trapezoid 'Modified Trapezoid
                                        Case 6
                                            objCS.enmMotionType = SegmentType.Cycloidal_Harmonic 'Cycloidal Harmonic
                                        Case 7
                                            objCS.enmMotionType = SegmentType.Harmonic_Cycloidal 'Harmonic Cycloidal
                                        Case 8
                                            objCS.CV.a_Symmetry = ConfigureCV.Symmetrye.Asymmetrical 'Asymmetrical
                                            Dim dblDecelerationDisplacement As Double
                                            ' Code 0 selects cycloidal acceleration for the CV
                                            ' segment; any other code selects harmonic.
                                            Select Case intCustomInfo(CADDoc, strConfig, "CV Acceleration" & intIndex.ToString)
                                                Case 0 ' Cycloidal
                                                    objCS.CV.Motion_Type = ConfigureCV.MotionType.Cycloidal 'Cycloidal
                                                Case Else 'Harmonic (55% of time)
                                                    objCS.CV.Motion_Type = ConfigureCV.MotionType.Harmonic 'Harmonic
                                            End Select
                                            strProductType = strCustomInfo(CADDoc, strConfig, False, "CV Start Distance" & intIndex.ToString)
                                            ExtractLinearValue(strProductType, objCS.CV.dblAccelerationDisplacement, 5, objCN.LengthUnits, blnValueOK)
                                            strProductType = strCustomInfo(CADDoc, strConfig, False, "CV End Distance" & intIndex.ToString)
                                            ExtractLinearValue(strProductType, dblDecelerationDisplacement, 5, objCN.LengthUnits, blnValueOK)
                                            ' "CV End Distance" is measured from the segment
                                            ' start, so the deceleration displacement is what
                                            ' remains of the rise. Example: offsets 1 to 3 and an
                                            ' end distance of 1.5 give 3 - 1 - 1.5 = 0.5.
                                            objCS.CV.dblDecelerationDisplacement = objCS.dblEndOffset - objCS.dblStartOffset - dblDecelerationDisplacement
                                            strProductType = strCustomInfo(CADDoc, strConfig, False, "CV End Angle" & intIndex.ToString)
                                            ExtractSimpleValue(strProductType, objCS.CV.dblDecelerationAngle, 5, blnValueOK)
                                            ' The same rule applies to angles. Example: angles 0
                                            ' to 180 and a CV end angle of 150 give a deceleration
                                            ' angle of 30.
                                            objCS.CV.dblDecelerationAngle = objCS.dblEndAngle - objCS.dblStartAngle - objCS.CV.dblDecelerationAngle
                                            strProductType = strCustomInfo(CADDoc, strConfig, False, "CV Start Angle" & intIndex.ToString)
                                            ExtractSimpleValue(strProductType, objCS.CV.dblAccelerationAngle, 5, blnValueOK)
                                            ' The angle left for constant velocity, as a fraction
                                            ' of a turn, divided by dblCycleTime. Example: a
                                            ' 180-degree segment with 30 and 30 for acceleration
                                            ' and deceleration gives 120 / 360 = 0.333 before the
                                            ' division. A zero cycle time yields infinity rather
                                            ' than an exception, because this is Double division.
                                            objCS.CV.dblTimeAtCV = (objCS.dblEndAngle - objCS.dblStartAngle _
                                                                 - objCS.CV.dblAccelerationAngle _
                                                                 - objCS.CV.dblDecelerationAngle) / 360.0 / objCN.dblCycleTime
                                            Dim dblSegmentDisplacement As Double
                                            dblSegmentDisplacement = objCS.dblEndOffset - objCS.dblStartOffset - objCS.CV.dblAccelerationDisplacement - objCS.CV.dblDecelerationDisplacement
                                            ' Both angles are compared after rounding to three
                                            ' decimals, so 30.0004 and 29.9996 both become 30.000
                                            ' and count as symmetrical. This result overrides the
                                            ' Asymmetrical value set at the start of this case.
                                            If Math.Round(objCS.CV.dblDecelerationAngle, 3) = Math.Round(objCS.CV.dblAccelerationAngle, 3) Then
                                                objCS.CV.a_Symmetry = ConfigureCV.Symmetrye.Symmetrical
                                            Else
                                                objCS.CV.a_Symmetry = ConfigureCV.Symmetrye.Asymmetrical
                                            End If
                                            objCS.enmMotionType = SegmentType.Constant_Velocity
                                        Case 9
                                            objCS.enmMotionType = SegmentType.Terminal_Velocity
                                            objCS.TV.Motion_Type = ConfigureTV.MotionType.Cycloidal
                                            strProductType = strCustomInfo(CADDoc, strConfig, False, "TV Start Angle" & intIndex.ToString)
                                            ExtractSimpleValue(strProductType, objCS.TV.dblTVStartAngle, 5, blnValueOK)
                                            strProductType = strCustomInfo(CADDoc, strConfig, False, "TV End Angle" & intIndex.ToString)
                                            ExtractSimpleValue(strProductType, objCS.TV.dblTVEndAngle, 5, blnValueOK)
                                            ' When the TV start angle lies in the first half of
                                            ' the segment, the two distances are read as they are.
                                            ' Otherwise they are read swapped and measured back
                                            ' from the end. Example: span 0 to 180, rise 2, TV
                                            ' start angle 120; a TV Start Distance of 0.5 gives an
                                            ' end offset of 1.5, and a TV End Distance of 1.2
                                            ' gives a start offset of 0.8.
                                            If objCS.TV.dblTVStartAngle < (objCS.dblEndAngle - objCS.dblStartAngle) / 2 Then
                                                strProductType = strCustomInfo(CADDoc, strConfig, False, "TV Start Distance" & intIndex.ToString)
                                                ExtractLinearValue(strProductType, objCS.TV.dblTVStartOffset, 5, objCN.LengthUnits, blnValueOK)
                                                strProductType = strCustomInfo(CADDoc, strConfig, False, "TV End Distance" & intIndex.ToString)
                                                ExtractLinearValue(strProductType, objCS.TV.dblTVEndOffset, 5, objCN.LengthUnits, blnValueOK)
                                            Else
                                                strProductType = strCustomInfo(CADDoc, strConfig, False, "TV Start Distance" & intIndex.ToString)
                                                ExtractLinearValue(strProductType, objCS.TV.dblTVEndOffset, 5, objCN.LengthUnits, blnValueOK)
                                                objCS.TV.dblTVEndOffset = objCS.dblEndOffset - objCS.dblStartOffset - objCS.TV.dblTVEndOffset
                                                strProductType = strCustomInfo(CADDoc, strConfig, False, "TV End Distance" & intIndex.ToString)
                                                ExtractLinearValue(strProductType, objCS.TV.dblTVStartOffset, 5, objCN.LengthUnits, blnValueOK)
                                                objCS.TV.dblTVStartOffset = objCS.dblEndOffset - objCS.dblStartOffset - objCS.TV.dblTVStartOffset
                                            End If
                                            ' Both coefficients are ratios of the TV range to the
                                            ' whole segment. Example: TV angles 40 to 100 on a
                                            ' 0-to-180 segment give 60 / 180 = 0.333. A segment
                                            ' with zero span or zero rise gives a non-finite
                                            ' Double rather than an exception.
                                            objCS.TV.dblTV_AngleCoef = (objCS.TV.dblTVEndAngle - objCS.TV.dblTVStartAngle) / _
                                                                    (objCS.dblEndAngle - objCS.dblStartAngle)
                                            objCS.TV.dblTV_DisplacementCoef = (objCS.TV.dblTVEndOffset - objCS.TV.dblTVStartOffset) / _
                                                                           (objCS.dblEndOffset - objCS.dblStartOffset)
                                        ' Option 10 sets nothing, so the segment keeps the By_Pass
                                        ' motion set before the option was read.
                                        Case 10  ' Obsolete
                                        Case 11
                                            objCS.enmMotionType = SegmentType.By_Pass 'Const acceleration
                                        Case 12
                                            objCS.enmMotionType = SegmentType.Polynomial_8th_Power_rise
                                        Case 13
                                            objCS.enmMotionType = SegmentType.Polynomial_8th_Power_fall
                                        Case 14
                                            objCS.enmMotionType = SegmentType.Polynomial_345
                                        Case 15
                                            objCS.enmMotionType = SegmentType.Polynomial_4567
                                        Case 16
                                            objCS.enmMotionType = SegmentType.Polynomial_3456_rise
                                        Case 17
                                            objCS.enmMotionType = SegmentType.Polynomial_3456_fall
                                        Case 18
                                            objCS.enmMotionType = SegmentType.Constant_Acceleration
                                        Case 19
                                            objCS.enmMotionType = SegmentType.Double_Harmonic_Rise
                                        Case 20
                                            objCS.enmMotionType = SegmentType.Double_Harmonic_Fall
                                    End Select
                                Next intIndex
                                ' Notify the user that the cam custom properties should be updated.
                                Dim strQuestion As String
                                Dim actionResponse As DialogResult
                                strQuestion = "The properties were read from an earlier version of EvroRix, would you like to update the properties?"
                                actionResponse = MessageBox.Show(strQuestion, "EvroRixSE", MessageBoxButtons.YesNo)
                                ' Yes rewrites the part's properties through
                                ' ProcessCustomInfoComponent with "UPDATE". No leaves them as they
                                ' are; the cam is still linked either way.
                                If actionResponse = Windows.Forms.DialogResult.Yes Then
                                    StatusStrip1.Text = "Updating Custom Properties"
                                    StatusStrip1.Refresh()
                                    ProcessCustomInfoComponent(objActiveComponent, CADDoc, "", "", "UPDATE")
                                End If
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End If
                ' Only newly built cylinders reach this point; a matching ID returned earlier. The
                ' new cam is added to the component collection, shown in the main grid, and the
                ' part lists are rebuilt.
                colComponents.Add(objActiveComponent, Nothing, Nothing, Nothing)
                frmBraleNex.grdData.SelectedObject = objActiveComponent
                frmBraleNex.UpdateActivePartLists(True)
                Return True
            End With
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Copies the snapshot back into the original component, then closes; FormClosing then resets
    ''' the drawing colour.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles btnCancel.Click
        RestoreOriginanlComponent()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Pushes the active cam into the active part. It reads the path and segment counts the part's
    ''' properties record, redraws blank, bore, keyway, loft and segment sketches, adds lofts or
    ''' whole paths for new parts of the cam, redraws both hubs and rewrites the properties.
    ''' blnCreatingModel is True for the whole run and is set back to False at the end, even when no
    ''' part document is active.
    ''' </summary>
    Private Sub UpdateCAD()
        StatusStrip1.Text = "Updating CAD"
        blnCreatingModel = True
        Dim blnUpdateExist As Boolean
        Dim strChangePathMsg As String = ""
        Dim strUpdateError As String = ""
        ' SegmentsAndSS is selected on frmCreateModels' path-create list before CreatePathOnly can
        ' run further down.
        frmCreateModels.cboPathCreate.SelectedIndex = PathsToCreate.SegmentsAndSS.GetHashCode()
        Dim strPathName As String
        Dim m_prtDoc As SolidEdgePart.PartDocument = Nothing
        Dim objCad As SolidEdgeFramework.Application = CType(GetCAD(False, False), SolidEdgeFramework.Application)
        ' If the active document is not a part document, m_prtDoc stays Nothing. The whole update
        ' is then skipped, and only the final status lines run.
        If TypeOf objCad?.ActiveDocument Is SolidEdgePart.PartDocument Then m_prtDoc = objCad.ActiveDocument
        Dim intPaths As Integer
        If TypeOf m_prtDoc Is SolidEdgePart.PartDocument Then
            'This part is currently not a model part in CADPart, therefore 
            'an update is required.  The information in ciCurrent is loaded
            'from the CAD part.  The data will be used to update the ciParent.
            'The custom properties will be modifed.
            Dim intPathSegsOld(intPaths) As Integer
            ' The array is passed ByRef and reallocated inside the call. Afterwards its length is
            ' the number of paths the part's properties record, and each entry is that path's
            ' segment count. A part with no recorded paths gives a zero-length array.
            Call CountPathsAndSegmentsInCadPart(objCad, m_prtDoc, objActiveComponent, intPathSegsOld, _
                                                intPaths)
            If intPathSegsOld.Length > 0 Then
                Dim intChangePaths(intPathSegsOld.Length - 1) As Integer
                For intPath As Int16 = 0 To intPathSegsOld.Length - 1
                    ' The count check guards the colPaths(intPath + 1) read when the component holds
                    ' fewer paths than the part records.
                    If objActiveComponent.colPaths.count > intPath Then
                        Dim objPathCI As CamPath = objActiveComponent.colPaths(intPath + 1)
                        intChangePaths(intPath) = objPathCI.colSegments.Count - intPathSegsOld(intPath)
                    End If
                Next intPath
            End If
            StatusStrip1.Text = "Updating the cylinder"
            StatusStrip1.Refresh()
            ' The blank is redrawn by both calls, cylinder then cube; only the one matching the
            ' component's type acts. Any non-empty result is appended to strUpdateError, which is
            ' shown once at the end.
            strPathName = UpdateCylinder(objCad, m_prtDoc, objActiveComponent, _
                                      "CamSketchRevolve", "CamBlankRevolve")
            If strPathName <> "" Then
                strUpdateError &= vbCrLf & strPathName
                strPathName = ""
            End If
            StatusStrip1.Text = "Updating the cube"
            StatusStrip1.Refresh()
            strPathName = UpdateCube(objCad, m_prtDoc, objActiveComponent, _
                                      "CamSketchExtrude", "CamBlankExtrude")
            If strPathName <> "" Then
                strUpdateError &= vbCrLf & strPathName
                strPathName = ""
            End If
            StatusStrip1.Text = "Updating the bore"
            StatusStrip1.Refresh()
            ' The bore is redrawn into the profile "BoreRevolveSketch". Its result is appended to
            ' strUpdateError like the blank results, while the keyway result below is not checked.
            strPathName = UpdateAllBore(objCad, m_prtDoc, objActiveComponent, _
                                        "BoreRevolveSketch", "BoreRevolveCut", 2)
            If strPathName <> "" Then
                strUpdateError &= vbCrLf & strPathName
                strPathName = ""
            End If
            StatusStrip1.Text = "Updating the keyway"
            StatusStrip1.Refresh()
            strPathName = UpdateKeyway(objCad, m_prtDoc, objActiveComponent)

            Dim intPathIndex As Int16 = 0
            Dim objPartCI As PartFeaturesALL = Nothing
            If TypeOf objActiveComponent Is CamBlankCylinder Then
                Dim objCN As CamBlankCylinder = CType(objActiveComponent, CamBlankCylinder)
                objPartCI = objCN.PartCAD
                ' Paths are numbered from 1 in PartCAD order. Each path with lofts has them
                ' redrawn first, then each extrusion's sketch is redrawn with its 1-based segment
                ' number, giving profile names such as "Sketch-2-3".
                For Each objPathCI As PathCI In objPartCI.colPaths
                    StatusStrip1.Text = "Updating " & objPathCI.Name
                    StatusStrip1.Refresh()
                    intPathIndex += 1
                    If objPathCI.colLoftObjects.Count > 0 Then
                        UpdateLoftPaths(objCad, _
                                        m_prtDoc, _
                                        objPartCI, _
                                        objPathCI, _
                                        intPathIndex)
                    End If
                    Dim intSegmentIndex As Short = 0
                    For Each objExtrude As ExtrudeCI In objPathCI.colExtrudes
                        intSegmentIndex += 1
                        StatusStrip1.Text = "Updating " & objExtrude.Name
                        StatusStrip1.Refresh()
                        UpdateSegmentExtrusion(objCad, _
                                               m_prtDoc, _
                                               objPartCI, _
                                               objExtrude.SketchCI, _
                                               objExtrude.Name, _
                                               intPathIndex, _
                                               intSegmentIndex, _
                                               objPathCI.Inch)
                    Next objExtrude
                    intSegmentIndex = 0
                Next objPathCI
            ElseIf TypeOf objActiveComponent Is CamBlankCube Then
                ' A cube only supplies its PartCAD; its paths get no loft or extrusion redraw in
                ' this method.
                objPartCI = CType(objActiveComponent, CamBlankCube).PartCAD
            End If

            'Create paths
            If intPathSegsOld.Length > objActiveComponent.colPaths.Count Then
                For intPathNum As Integer = 1 To objActiveComponent.colPaths.Count
                    Dim objPath As CamPath = objActiveComponent.colPaths(intPathNum)
                    Dim intSegments As Integer = objPath.colSegments.Count
                    If intPathSegsOld(intPathNum - 1) = intSegments Then
                        Continue For
                    End If
                    ' Only the segments past the recorded count get lofts. Example: three recorded
                    ' and five now gives lofts for segments 4 and 5, each only if the path's loft
                    ' collection reaches that index.
                    If intPathSegsOld(intPathNum - 1) < intSegments Then
                        Dim dblScale As Double = CadScale(objActiveComponent, CadUnits.ciM)
                        For intSeg As Short = intPathSegsOld(intPathNum - 1) + 1 To intSegments
                            ' The PartCAD path at the same 1-based index as the component path is
                            ' used, so both collections must list paths in the same order.
                            Dim objLoftPath As PathCI = CType(objPartCI.colPaths(intPathNum), PathCI)
                            If objLoftPath.colLoftObjects.Count >= intSeg Then
                                Dim objLoft As LoftCI = CType(objLoftPath.colLoftObjects(intSeg), LoftCI)
                                StatusStrip1.Text = "Updating " & objLoft.Name
                                StatusStrip1.Refresh()
                                CreateLoft3dCI(objCad, m_prtDoc, objLoftPath, objLoft, dblScale, False, "Curve-", _
                                               CShort(intPathNum), intSeg, objActiveComponent.Axis)
                            End If
                        Next intSeg
                    End If
                Next intPathNum
            ElseIf intPathSegsOld.Length < objActiveComponent.colPaths.Count Then
                ' New paths start right after the recorded ones. Example: one recorded path and
                ' three in the component creates paths 2 and 3 by name and index.
                For intIndex As Int16 = intPathSegsOld.Length + 1 To objActiveComponent.colPaths.Count
                    strPathName = objActiveComponent.colPaths(intIndex).Name_Path
                    StatusStrip1.Text = "Creating path " & strPathName
                    StatusStrip1.Refresh()
                    blnUpdateExist = CreatePathOnly(objActiveComponent, strPathName, 2, intIndex)
                Next intIndex
            End If
            ' Both hubs are redrawn after all path work; the return values are not checked.
            strPathName = UpdateHub(objCad, m_prtDoc, objActiveComponent, True)
            strPathName = UpdateHub(objCad, m_prtDoc, objActiveComponent, False)
            StatusStrip1.Text = "Updating Custom Properties"
            StatusStrip1.Refresh()
            ' Runs after all geometry steps. CountPathsAndSegmentsInCadPart reads these properties
            ' on the next update, so they must be written here.
            ProcessCustomInfoComponent(objActiveComponent, m_prtDoc, "", "", "UPDATE")
            RestoreStates(objCad, m_prtDoc)
        End If

        ' All collected update errors are shown together in one message.
        If strUpdateError <> "" Then
            MessageBox.Show(strUpdateError, "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        blnCreatingModel = False
        StatusStrip1.Text = "Update Completed"
    End Sub

    ''' <summary>
    ''' Determine the number of paths in the EvroRix collection related to the original model shapes.
    ''' </summary>
    ''' <param name="objCad">SolidEdge application object</param>
    ''' <param name="objCadPart">SolidEdge part document</param>
    ''' <param name="objPartCI">Current cam object, cylinder or cube</param>
    ''' <param name="intSegmentsInPath">A Integer array. Identifies the number of segments
    ''' existing in CADPart model when this file was loaded.</param>
    ''' <param name="intPaths">The number of paths in the CADPart model</param>
    ''' <remarks></remarks>
    Private Sub CountPathsAndSegmentsInCadPart(ByVal objCad As Object, _
                                           ByVal objCadPart As Object, _
                                           ByVal objPartCI As Object, _
                                           ByRef intSegmentsInPath() As Integer, _
                                           ByRef intPaths As Integer)
        ' The counts come back from the custom properties the part was created with: "n.Name
        ' Path" for path n and "n.m.Motion Type" for its segment m.
        Dim objCustom As Object = objCadPart.Properties("Custom")
        ' Path numbers are probed from 1 upward until "n.Name Path" reads as "0", which is also
        ' what a missing property gives. Example: "1.Name Path" and "2.Name Path" present gives
        ' intPaths = 2. Unlike the scan in LinkToCADPart, an empty value does not end this count;
        ' only "0" does.
        intPaths = 0
        Do While strCustomInfo(objCustom, "", False, (intPaths + 1).ToString & ".Name Path") <> "0"
            intPaths += 1
        Loop
        ' With no paths this is ReDim (-1), a zero-length array. The caller's array is replaced
        ' because it is passed ByRef.
        ReDim intSegmentsInPath(intPaths - 1)
        For intPath As Integer = 1 To intPaths
            ' Segments of path n are probed as "n.1.Motion Type", "n.2.Motion Type" and so on,
            ' until one reads "0". Example: a path with three segments stops at "n.4".
            Do While strCustomInfo(objCustom, "", False, intPath.ToString & "." & (intSegmentsInPath(intPath - 1) + 1).ToString & ".Motion Type") <> "0"
                intSegmentsInPath(intPath - 1) += 1
            Loop
        Next intPath
    End Sub

    Private Sub btnUpdateCAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateCAD.Click
        ' Create a new cam? Append Path? Change Path or Segment? Lets make sure that the data 
        ' has to be recreated..

        MessageBox.Show("For best results, slide the Rollback Bar just above any features that were added by the user after the cam was created by EvroRixSE.",
                        "EvroRixSE", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1,
                                        MessageBoxOptions.DefaultDesktopOnly)
        ' Both branches run UpdateCAD. When the grid is not showing the active component, the grid
        ' is first pointed at objActiveComponent so it shows the cam being written to the part.
        If ComponentActiveInGrid() <> ComponentActiveType.ComponentActive Then
            frmBraleNex.grdData.SelectedObject = objActiveComponent
            UpdateCAD()
        Else
            UpdateCAD()
        End If
    End Sub

    ''' <summary>
    ''' Duplicate the active component, sends the component to an XML file
    ''' </summary>
    ''' <param name="objSave"></param>
    ''' <remarks></remarks>
    Private Sub MakeDuplicate(ByVal objSave As Object)
        ' Create a SoapFormatter object. 
        Dim soapFormatter As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, _
            New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.File))

        ' Create a FileStream for writing the custom object into a file. 
        Dim fstream As New System.IO.FileStream(m_strFullPathName, System.IO.FileMode.Create)
        ' Serialize the custom object. 
        soapFormatter.Serialize(fstream, objSave)
        ' Close the stream. 
        fstream.Close()
    End Sub
    ''' <summary>
    ''' Restores the original component, retrieves the component from the temp file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RestoreOriginanlComponent()
        ' Create a SoapFormatter object. 
        Dim soapFormatter As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter(Nothing, _
            New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.File))
        ' Create a FileStream for reading the custom object from a file. 
        Dim fstream As System.IO.FileStream
        ' Declare a custom object to restore. 
        Dim customObject As Object = Nothing
        ' A missing or unopenable snapshot file ends the restore silently, and the component keeps
        ' its edits. A file that opens but cannot be deserialized is reported before returning.
        Try
            fstream = New System.IO.FileStream(m_strFullPathName, System.IO.FileMode.Open)
            ' Deserialize the custom object.
            Try
                customObject = soapFormatter.Deserialize(fstream)
            Catch ex As Exception
                MessageBox.Show("Error " & ex.Message & "occurred opening the file.", "EvroRixSE - Component Open")
                fstream.Close()
                Exit Sub
            End Try
            ' Close the stream. 
            fstream.Close()
        Catch ex As Exception
            Exit Sub
        End Try
        frmBraleNex.grdData.Refresh()
        ' The copy routine is chosen by the type of objActiveComponent at Cancel time, and values
        ' are written into objChance, the object captured at load.
        If Not customObject Is Nothing Then
            If TypeOf objActiveComponent Is CamBlankCube Then
                DuplicateCube(CType(customObject, CamBlankCube), objChance)
            ElseIf TypeOf objActiveComponent Is CamBlankCylinder Then
                DuplicateCylinder(CType(customObject, CamBlankCylinder), objChance)
            End If
        End If
        ' The selector is rebuilt from the restored paths and picks the active path again by its name,
        ' so the grids show the restored path.
        frmBraleNex.UpdateActivePartLists(False)
        frmBraleNex.picScreen.Refresh()
    End Sub

    ''' <summary>
    ''' Duplicate a cube object.
    ''' </summary>
    Sub DuplicateCube(ByVal sIn As CamBlankCube, ByRef sOut As CamBlankCube)
        ' Copies the cube's blank size, RPM, follower direction, material values and offsets into
        ' sOut. It then rebuilds sOut's paths from sIn.
        Dim objCube As CamBlankCube = sIn
        sOut.dblBlankLength = sIn.dblBlankLength
        sOut.dblBlankWidth = sIn.dblBlankWidth
        sOut.dblRPM = sIn.dblRPM
        sOut.Direction_Follower = sIn.Direction_Follower
        sOut.sngBrinellHardness = sIn.sngBrinellHardness
        sOut.sngCompressiveYieldStrengthPSI = sIn.sngCompressiveYieldStrengthPSI
        sOut.sngModulusOfElasticityKSI = sIn.sngModulusOfElasticityKSI
        sOut.sngPoissonsRatio = sIn.sngPoissonsRatio
        sOut.sngSafeBendingStressPSI = sIn.sngSafeBendingStressPSI
        sOut.sngSpecificWeightofMaterial = sIn.sngSpecificWeightofMaterial
        sOut.sngTensileStrengthUltimatePSI = sIn.sngTensileStrengthUltimatePSI
        sOut.sngX = sIn.sngX
        sOut.sngY = sIn.sngY
        sOut.sngZ = sIn.sngZ
        Dim objCS As CamPathSegment
        Dim objPT As CamPath
        ' sOut.colPaths is cleared first, so only the copies stay. Only each path's name is
        ' carried over; other CamPath fields keep the constructor's values.
        sOut.colPaths.Clear()
        For Each objPT In sIn.colPaths
            Dim objPath As New CamPath(objPT.strName)
            sOut.colPaths.Add(objPath, Nothing, Nothing, Nothing)

            For Each objCS In objPT.colSegments
                Dim objSegment As New CamPathSegment
                objPath.colSegments.Add(objSegment, Nothing, Nothing, Nothing)

                ' Segment values are copied field by field. CV.a_Symmetry, intFullMotion and the
                ' TV segment angle and displacement are not copied, so new segments keep the
                ' constructor's values for those.
                With objSegment
                    .CV.dblAccelerationAngle = objCS.CV.dblAccelerationAngle
                    .CV.dblAccelerationDisplacement = objCS.CV.dblAccelerationDisplacement
                    .CV.dblDecelerationAngle = objCS.CV.dblDecelerationAngle
                    .CV.dblDecelerationDisplacement = objCS.CV.dblDecelerationDisplacement
                    .CV.dblTimeAtCV = objCS.CV.dblTimeAtCV
                    .CV.dblVelocityCV = objCS.CV.dblVelocityCV
                    .CV.Motion_Type = objCS.CV.Motion_Type
                    .dblEndAngle = objCS.dblEndAngle
                    .dblEndOffset = objCS.dblEndOffset
                    .dblEndTruncationCoef = objCS.dblEndTruncationCoef
                    .dblN = objCS.dblN
                    .dblStartAngle = objCS.dblStartAngle
                    .dblStartOffset = objCS.dblStartOffset
                    .dblStartTruncationCoef = objCS.dblStartTruncationCoef
                    .dblUserPoints = objCS.dblUserPoints
                    .enmMotionType = objCS.enmMotionType
                    .enmPrecision = objCS.enmPrecision
                    .Part_Color = objCS.Part_Color
                    .TV.dblTV_AngleCoef = objCS.TV.dblTV_AngleCoef
                    .TV.dblTV_DisplacementCoef = objCS.TV.dblTV_DisplacementCoef
                    .TV.dblTVEndAngle = objCS.TV.dblTVEndAngle
                    .TV.dblTVEndOffset = objCS.TV.dblTVEndOffset
                    .TV.dblTVStartAngle = objCS.TV.dblTVStartAngle
                    .TV.dblTVStartOffset = objCS.TV.dblTVStartOffset
                    .TV.Motion_Type = objCS.TV.Motion_Type
                End With
            Next objCS
        Next objPT
        objCube = Nothing
    End Sub

    ''' <summary>
    ''' Duplicate a cylinder object. The blank, hub, bore, keyway and material values are copied
    ''' into sOut, and the saved paths replace its paths, so the cam reads as it did when the window
    ''' opened.
    ''' </summary>
    Sub DuplicateCylinder(ByVal sIn As CamBlankCylinder, ByRef sOut As CamBlankCylinder)
        ' Units first: switching them rescales sOut, and the saved values below then replace it.
        sOut.Units = sIn.Units
        sOut.Axis = sIn.Axis
        sOut.Color_Cam_Blank = sIn.Color_Cam_Blank
        sOut.dblBlankDiameter = sIn.dblBlankDiameter
        sOut.dblBlankHeight = sIn.dblBlankHeight
        sOut.dblBlankChamfer = sIn.dblBlankChamfer
        sOut.dblBore = sIn.dblBore
        sOut.dblBoreChamfer = sIn.dblBoreChamfer
        sOut.dblRPM = sIn.dblRPM
        sOut.Direction_Rotation = sIn.Direction_Rotation
        sOut.Keyway = sIn.Keyway
        sOut.dblKeywayAngle = sIn.dblKeywayAngle
        sOut.dblKeyWidthD = sIn.dblKeyWidthD
        sOut.dblKeyDepthE = sIn.dblKeyDepthE
        sOut.Mounting_Split_Taper_Bushing = sIn.Mounting_Split_Taper_Bushing
        sOut.Mounting_Bushing_Side = sIn.Mounting_Bushing_Side
        sOut.Mounting_Bushing_Modeling = sIn.Mounting_Bushing_Modeling
        sOut.Standard_set_screw = sIn.Standard_set_screw
        sOut.sngBrinellHardness = sIn.sngBrinellHardness
        sOut.sngCompressiveYieldStrengthPSI = sIn.sngCompressiveYieldStrengthPSI
        sOut.sngModulusOfElasticityKSI = sIn.sngModulusOfElasticityKSI
        sOut.sngPoissonsRatio = sIn.sngPoissonsRatio
        sOut.sngSafeBendingStressPSI = sIn.sngSafeBendingStressPSI
        sOut.sngSpecificWeightofMaterial = sIn.sngSpecificWeightofMaterial
        sOut.sngTensileStrengthUltimatePSI = sIn.sngTensileStrengthUltimatePSI
        sOut.sngX = sIn.sngX
        sOut.sngY = sIn.sngY
        sOut.sngZ = sIn.sngZ
        ' Indexes 0 to 2 are copied, covering the slots 1 and 2 that LinkToCADPart fills for the
        ' bottom and top hubs.
        For intSide As Short = 0 To 2
            sOut.dblHubDiameterSide(intSide) = sIn.dblHubDiameterSide(intSide)
            sOut.dblHubProjectionSide(intSide) = sIn.dblHubProjectionSide(intSide)
            sOut.dblHubFilletSide(intSide) = sIn.dblHubFilletSide(intSide)
        Next intSide
        ' The saved collection itself is assigned, so sOut shares sIn's path and segment objects.
        ' DuplicateCube builds new ones instead.
        sOut.colPaths = sIn.colPaths
    End Sub

    ''' <summary>
    ''' Repaints the main drawing and the main property grid after a value changes.
    ''' </summary>
    Private Sub grdEditModels_PropertyValueChanged(ByVal s As Object, _
                                                   ByVal e As PropertyValueChangedEventArgs)
        frmBraleNex.picScreen.Refresh()
        frmBraleNex.grdData.Refresh()
    End Sub
    Private Sub dummy()
    End Sub

    ''' <summary>
    ''' Closes and keeps every edit; the snapshot file is left for the next load to overwrite.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
