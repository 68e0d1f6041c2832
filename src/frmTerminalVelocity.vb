''' <summary>
''' Dialog for one terminal-velocity segment. The property grid edits m_objConfigureTV, Apply copies
''' it onto objActiveSegment.TV, and m_TVhold keeps the segment's values found at load so Cancel and
''' Restore can put them back.
''' </summary>
Public Class frmTerminalVelocity
    Private m_objConfigureTV As New ConfigureTV
    Private m_TVhold As New clsTV

    Private Sub frmTerminalVelocity_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Location = New Point(50 + frmBraleNex.Location.X, 50 + frmBraleNex.Location.Y)
        grdData.SelectedObject = Nothing
        m_objConfigureTV = New ConfigureTV

        m_objConfigureTV.UnitsTV = objActivePath.Units
        m_objConfigureTV.IsTranslating = (objActivePath.Follower_Type = FollowerType.Translating)
        m_objConfigureTV.dblSegmentAngle = objActiveSegment.dblEndAngle - objActiveSegment.dblStartAngle
        m_objConfigureTV.dblSegmentDisplacement = objActiveSegment.dblEndOffset - objActiveSegment.dblStartOffset
        m_objConfigureTV.dblStartArmAngle = objActiveSegment(objActivePath)
        m_objConfigureTV.dblEndArmAngle = objActiveSegment.dblEndArmAngle(objActivePath)
        m_objConfigureTV.dblTotalArmDisplacement = m_objConfigureTV.dblEndArmAngle - m_objConfigureTV.dblStartArmAngle
        ' Cylinder and cube blanks both carry the cycle time; the segment gets its share of 360.
        Dim objBlank As Object = objActivePath.objBlank
        If objBlank IsNot Nothing Then m_objConfigureTV.dblSegmentTime = objBlank.dblCycleTime * (objActiveSegment.dblEndAngle - objActiveSegment.dblStartAngle) / 360

        ' The motion type setter applies; the segment is not changed while loading.
        frmBraleNex.blnOpeningComponent = True
        m_objConfigureTV.a_Motion_Type = objActiveSegment.TV.Motion_Type
        frmBraleNex.blnOpeningComponent = False
        m_objConfigureTV.dblTV_AngleCoef = objActiveSegment.TV.dblTV_AngleCoef
        m_objConfigureTV.dblTV_DisplacementCoef = objActiveSegment.TV.dblTV_DisplacementCoef

        With objActiveSegment.TV
            m_TVhold.Motion_Type = .Motion_Type
            m_TVhold.dblTV_AngleCoef = .dblTV_AngleCoef
            m_TVhold.dblTV_DisplacementCoef = .dblTV_DisplacementCoef
            m_TVhold.dblTVStartOffset = .dblTVStartOffset
            m_TVhold.dblTVStartAngle = .dblTVStartAngle
            m_TVhold.dblTVEndOffset = .dblTVEndOffset
            m_TVhold.dblTVEndAngle = .dblTVEndAngle
            m_TVhold.dblTVStartArmAngle = .dblTVStartArmAngle
            m_TVhold.dblTVEndArmAngle = .dblTVEndArmAngle
        End With

        ' Reading the start offset runs the search, so the grid opens with the stretch found.
        Dim dblTemp As Double = m_objConfigureTV.dblTVStartOffset
        If cboPic1.SelectedIndex < 0 Then cboPic1.SelectedIndex = 0
        grdData.SelectedObject = m_objConfigureTV
    End Sub

    ''' <summary>
    ''' Copies the edited stretch onto the active segment and redraws this chart and the main view.
    ''' It is skipped while a component is being opened.
    ''' </summary>
    Public Sub Apply()
        If frmBraleNex.blnOpeningComponent Then Exit Sub
        With objActiveSegment.TV
            .Motion_Type = m_objConfigureTV.a_Motion_Type
            .dblTV_AngleCoef = m_objConfigureTV.dblTV_AngleCoef
            .dblTV_DisplacementCoef = m_objConfigureTV.dblTV_DisplacementCoef
            .dblTVStartOffset = m_objConfigureTV.dblTVStartOffset
            .dblTVStartAngle = m_objConfigureTV.dblTVStartAngle
            .dblTVEndOffset = m_objConfigureTV.dblTVEndOffset
            .dblTVEndAngle = m_objConfigureTV.dblTVEndAngle
            ' For a swinging arm the offsets are arm degrees from the segment's start arm angle.
            If Not m_objConfigureTV.IsTranslating Then
                .dblTVStartArmAngle = m_objConfigureTV.dblStartArmAngle + .dblTVStartOffset
                .dblTVEndArmAngle = m_objConfigureTV.dblStartArmAngle + .dblTVEndOffset
            End If
        End With
        blnRecalculate = True
        If frmChart.Visible Then frmChart.RefreshPics()
        Pic1.Refresh()
        frmBraleNex.picScreen.Refresh()
    End Sub

    ''' <summary>
    ''' Puts the load-time settings back into the edit object and the segment.
    ''' </summary>
    Private Sub Restore()
        frmBraleNex.blnOpeningComponent = True
        m_objConfigureTV.a_Motion_Type = m_TVhold.Motion_Type
        frmBraleNex.blnOpeningComponent = False
        m_objConfigureTV.dblTV_AngleCoef = m_TVhold.dblTV_AngleCoef
        m_objConfigureTV.dblTV_DisplacementCoef = m_TVhold.dblTV_DisplacementCoef
        Call Apply()
        ' The stretch found at load is put back as it was, whatever terminal location is chosen.
        With objActiveSegment.TV
            .dblTVStartOffset = m_TVhold.dblTVStartOffset
            .dblTVStartAngle = m_TVhold.dblTVStartAngle
            .dblTVEndOffset = m_TVhold.dblTVEndOffset
            .dblTVEndAngle = m_TVhold.dblTVEndAngle
            .dblTVStartArmAngle = m_TVhold.dblTVStartArmAngle
            .dblTVEndArmAngle = m_TVhold.dblTVEndArmAngle
        End With
        grdData.Refresh()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Call Apply()
        grdData.SelectedObject = Nothing
        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Call Restore()
        grdData.SelectedObject = Nothing
        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()
        Me.Close()
    End Sub

    Private Sub btnRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click
        Call Restore()
        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()
    End Sub

    Private Sub cboPic1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPic1.SelectedIndexChanged
        Pic1.Refresh()
    End Sub

    ''' <summary>
    ''' Plots the chosen row of the segment's table against cam angle; on the displacement chart the
    ''' ends of the terminal-velocity stretch are marked. Combo index k above 0 reads row k + 3,
    ''' as in frmConstantVelocity.
    ''' </summary>
    Private Sub Pic1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pic1.Paint
        If objActivePath Is Nothing Or objActiveSegment Is Nothing Then Exit Sub
        Dim myArray(,) As Double = Nothing
        Dim intRow As Integer = cboPic1.SelectedIndex
        If intRow < 0 Then intRow = 0
        If intRow > 0 Then intRow += 3
        CamFormulas.GetSegmentData(objActivePath, objActiveSegment, myArray, objActiveSegment.enmPrecision, 0, True, False)
        If myArray Is Nothing Then Exit Sub
        Dim intLast As Integer = myArray.GetUpperBound(1)
        Dim dblMin As Double = Double.MaxValue, dblMax As Double = Double.MinValue
        For i As Integer = 0 To intLast
            dblMin = Math.Min(dblMin, myArray(intRow, i))
            dblMax = Math.Max(dblMax, myArray(intRow, i))
        Next
        If Double.IsNaN(dblMin) Or Double.IsInfinity(dblMin) Or Double.IsInfinity(dblMax) Then Exit Sub
        Dim dblXscale As Double = (Pic1.Width - 40) / Math.Max(myArray(1, intLast) - myArray(1, 0), 0.000001)
        Dim dblYscale As Double = (Pic1.Height - 40) / Math.Max(dblMax - dblMin, 0.000001)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.DrawLine(Pens.Blue, 20, 20, 20, Pic1.Height - 20)
        g.DrawLine(Pens.Blue, 20, Pic1.Height - 20, Pic1.Width - 20, Pic1.Height - 20)
        Dim pts(intLast) As PointF
        For i As Integer = 0 To intLast
            pts(i) = New PointF(CSng(20 + (myArray(1, i) - myArray(1, 0)) * dblXscale), CSng(Pic1.Height - 20 - (myArray(intRow, i) - dblMin) * dblYscale))
        Next
        If intLast > 0 Then g.DrawLines(Pens.Red, pts)
        If intRow = 0 And objActivePath.Follower_Type = FollowerType.Translating Then
            With objActiveSegment.TV
                g.DrawRectangle(Pens.Black, CSng(17 + .dblTVStartAngle * dblXscale), CSng(Pic1.Height - 23 - (objActiveSegment.dblStartOffset + .dblTVStartOffset - dblMin) * dblYscale), 6, 6)
                g.DrawRectangle(Pens.Black, CSng(17 + .dblTVEndAngle * dblXscale), CSng(Pic1.Height - 23 - (objActiveSegment.dblStartOffset + .dblTVEndOffset - dblMin) * dblYscale), 6, 6)
            End With
        End If
        txtChart1.Text = cboPic1.Text & ": " & Format(dblMin, "0.000") & " to " & Format(dblMax, "0.000")
    End Sub
End Class
