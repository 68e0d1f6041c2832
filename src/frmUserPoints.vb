''' <summary>
''' Lets the user view and edit the offsets of the active segment, one per angle step, and convert
''' them between angular precisions. On load the form keeps a copy of the segment's points and
''' precision, sizes the points array to the segment's span, and lists each point as "angle
''' offset" in the text box. ConvertText2Array is the one path that parses the text back into
''' objActiveSegment.dblUserPoints and redraws the main screen; OK, Apply and Convert all go through
''' it. Convert resamples through the clipboard: ReduceDataPoints or SmoothDataPoints writes one
''' offset per line there, the text box is reloaded from it, the precision is switched and the text
''' is parsed again. Cancel restores the copy.
''' </summary>
Public Class frmUserPoints

    Dim m_dblPoints() As Double
    ''' <summary>
    ''' Copy of the segment's points taken in frmUserPoints_Load before any edit, so btnCancel_Click
    ''' can put them back after Apply or Convert have already written into the segment.
    ''' </summary>
    Dim m_dblHold() As Double
    ''' <summary>
    ''' Precision the segment had when the form loaded; btnConvert_Click changes
    ''' objActiveSegment.enmPrecision directly, so Cancel needs this to undo it.
    ''' </summary>
    Dim m_intPrecisionHold As enmPrecision
    ''' <summary>
    ''' A False result means the line count did not match; returning before DialogResult is set
    ''' keeps the dialog open so the user can correct the text.
    ''' </summary>
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        'If the cboConvert isn't clicked or anything it won't convert to the final system verions of the 
        'user points so call this here to make sure.
        If Not Me.ConvertText2Array() Then Return
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        'Put old settings back
        ReDim objActiveSegment.dblUserPoints(m_dblHold.Length - 1)
        For X As Double = 0 To objActiveSegment.dblUserPoints.Length - 1
            objActiveSegment.dblUserPoints(X) = m_dblHold(X)
        Next
        objActiveSegment.enmPrecision = m_intPrecisionHold
        ' Same pair of steps ConvertText2Array uses after each parse, so the main form's picture
        ' box is redrawn from the restored points.
        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnApply_Click(sender As System.Object, e As System.EventArgs) Handles btnApply.Click
        ' The result is ignored here: on a line-count mismatch the message is shown, the segment
        ' keeps its previous points and the form stays open.
        Me.ConvertText2Array()
    End Sub

    Private Sub frmUserPoints_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim pt As System.Drawing.Point
        Dim dblResolution As Double
        Dim blnResult As Boolean
        Dim dblAngle As Double
        Dim dblPoint As Double

        'Place this form near the main form for best viewing.
        pt.X = frmBraleNex.Location.X + 50
        pt.Y = frmBraleNex.Location.Y + 50
        Me.Location = pt

        'Get the calculated angle resolution for the current codes settings.
        dblResolution = objActiveSegment.enmPrecision / 10.0
        m_intPrecisionHold = objActiveSegment.enmPrecision
        dblAngle = objActiveSegment.dblEndAngle - objActiveSegment.dblStartAngle
        txtUserPoints.Clear()

        'Get the calculated angle resolution for the current codes settings.
        Dim dblInc As Double = objActiveSegment.GetStepInc
        ' ReDim Preserve keeps existing offsets and pads with zeros or truncates. dblAngle /
        ' dblInc is the upper bound, so the count is one more; a 30 degree span at 0.5 degree
        ' steps gives upper bound 60 and 61 points.
        ReDim Preserve objActiveSegment.dblUserPoints((dblAngle / dblInc))

        'Store a hold array incase user changes something.
        ReDim m_dblHold(objActiveSegment.dblUserPoints.Length - 1)
        For i As Double = 0 To objActiveSegment.dblUserPoints.Length - 1
            m_dblHold(i) = objActiveSegment.dblUserPoints(i)
        Next

        'Load the current data points into the form.
        For i As Double = 0 To Math.Round(dblAngle / dblInc)
            txtUserPoints.Text = txtUserPoints.Text & (objActiveSegment.dblStartAngle + i * dblInc).ToString & "   " & objActiveSegment.dblUserPoints(i).ToString
            If Not (i = Math.Round(dblAngle / dblInc)) Then txtUserPoints.Text = txtUserPoints.Text & ControlChars.CrLf
        Next

        TextBox1.Clear()
        ' The required count uses the same dblAngle / dblInc as the array bound, plus one for the
        ' closing point.
        TextBox1.Text = "Copy and paste a single row of offset points or a double row of angle and offset points." & ControlChars.CrLf & _
                        "The cam beta for this segment is " & dblAngle.ToString & " at a precison increment of " & dblResolution.ToString & "deg" & ControlChars.CrLf & _
                        ((dblAngle / dblInc) + 1).ToString & " points are required."

        ' Item order is significant: btnConvert_Click maps SelectedIndex 0 to 4 onto these
        ' precisions in this order.
        cboConvert.Items.Clear()
        cboConvert.Items.Add("0.1 Degree")
        cboConvert.Items.Add("0.2 Degree")
        cboConvert.Items.Add("0.5 Degree")
        cboConvert.Items.Add("1.0 Degree")
        cboConvert.Items.Add("2.0 Degrees")

        ' A precision outside these five cases leaves the combo box with no selection.
        Select Case objActiveSegment.enmPrecision
            Case enmPrecision.Degree_0neTenth
                cboConvert.SelectedIndex = 0
            Case enmPrecision.Degree_TwoTenths
                cboConvert.SelectedIndex = 1
            Case enmPrecision.Degree_OneHalf
                cboConvert.SelectedIndex = 2
            Case enmPrecision.Degree_One
                cboConvert.SelectedIndex = 3
            Case enmPrecision.Degree_Two
                cboConvert.SelectedIndex = 4
        End Select
    End Sub

    ''' <summary>
    ''' Returns True only when txtUserPoints has exactly one line per step; the Boolean stays at its
    ''' default False on the mismatch path. A line that fails to parse does not fail the call. Every
    ''' call, matched or not, raises blnRecalculate and refreshes the main form's picture box.
    ''' </summary>
    Private Function ConvertText2Array() As Boolean
        Dim dblAngle As Double
        Dim dblPoint As Double
        Dim blnResult As Boolean
        Dim dblResult As Double
        Dim dblResolution As Double
        Dim strLine As String = ""
        Dim intLine As Short
        Dim sngPointsPerDegree As Single

        'Get the calculated angle resolution for the current codes settings.
        dblAngle = objActiveSegment.dblEndAngle - objActiveSegment.dblStartAngle
        dblResolution = objActiveSegment.enmPrecision / 10.0

        ReDim m_dblPoints((dblAngle * dblResolution) + 1)

        Dim intLines As Short = txtUserPoints.Lines.Length
        Dim intPoints As Short = objActiveSegment.enmPrecision.GetHashCode
        Dim dblInc As Double

        'Get the calculated angle resolution for the current codes settings.
        Select Case objActiveSegment.enmPrecision
            Case enmPrecision.Degree_0neTenth
                dblInc = 0.1
            Case enmPrecision.Degree_TwoTenths
                dblInc = 0.2
            Case enmPrecision.Degree_OneHalf
                dblInc = 0.5
            Case enmPrecision.Degree_One
                dblInc = 1
            Case enmPrecision.Degree_Two
                dblInc = 2
        End Select

        ' A 30 degree span at 0.5 degree steps requires 61 lines; rounding to two places keeps
        ' small floating-point error in the quotient from failing an exact count.
        If intLines <> Math.Round((dblAngle / dblInc) + 1, 2) Then
            MessageBox.Show("Incorrect number of lines. " & ((dblAngle / dblResolution) + 1).ToString & _
                            " required, " & intLines.ToString & " provided", "EvroRixSE", MessageBoxButtons.OK)
        Else
            ' ReDim without Preserve zeroes every point, so an unparsed line leaves zeros in the
            ' segment.
            ReDim objActiveSegment.dblUserPoints((dblAngle / dblInc))
            ConvertText2Array = True
            For intLine = 0 To intLines - 1
                strLine = txtUserPoints.Lines.GetValue(intLine)
                ' The Or of the three InStr positions is nonzero when any separator is present; a
                ' line with none is taken as a bare offset, which is the form Convert writes.
                If InStr(strLine, ",") Or InStr(strLine, " ") Or InStr(strLine, ControlChars.Tab) Then
                    Dim intPos As Short
                    ' Comma takes priority over space, then tab. InStr is 1-based, so Right keeps
                    ' everything after the first separator and drops the angle column: for "12.5,
                    ' 0.003" the comma is at 5, Right keeps the last 6 characters " 0.003", and
                    ' removing spaces leaves "0.003". A lone offset with a trailing space leaves
                    ' an empty string to parse.
                    intPos = InStr(strLine, ",")
                    If intPos = 0 Then intPos = InStr(strLine, " ")
                    If intPos = 0 Then intPos = InStr(strLine, ControlChars.Tab)
                    strLine = Microsoft.VisualBasic.Right(strLine, strLine.Length - intPos)
                    strLine = Replace(strLine, " ", "")
                End If
                ' Success comes back through blnResult; the value is stored only on success,
                ' otherwise that index keeps the zero from the ReDim above.
                ExtractLinearValue(strLine, dblPoint, 4, "0.000000", blnResult)
                If blnResult Then
                    objActiveSegment.dblUserPoints(intLine) = dblPoint
                End If
            Next
        End If
        intLine += 1

        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()
    End Function

    ''' <summary>
    ''' Downsamples to a coarser precision by keeping every intFactor-th point. sngPointsPerDegree
    ''' is the target's points per degree and sets dblWork's upper bound. Example: 0.1 to 0.5 over
    ''' 10 degrees has 101 source points; factor 5 keeps indices 0, 5, … 100, filling the 21 slots
    ''' of upper bound 20. The result goes to the clipboard as one offset per line, rounded to six
    ''' decimals.
    ''' </summary>
    Private Sub ReduceDataPoints(ByVal intFactor As Short, ByVal sngPointsPerDegree As Single)
        Dim dblAngle As Double
        Dim dblPoint As Double


        'Get the calculated angle resolution for the current codes settings.
        dblAngle = objActiveSegment.dblEndAngle - objActiveSegment.dblStartAngle
        Dim dblWork(dblAngle * (sngPointsPerDegree)) As Double

        ' Reparses the text box so edits not yet applied are included; if the line count is wrong
        ' the points already in the segment are used.
        ConvertText2Array()

        Dim intPtr As Short
        For intIndex As Short = 0 To objActiveSegment.dblUserPoints.Length - 1 Step intFactor
            dblWork(intPtr) = objActiveSegment.dblUserPoints(intIndex)
            intPtr += 1
        Next

        Dim strText As String = ""
        For i As Short = 0 To dblWork.Length - 1
            strText = strText & (Math.Round(dblWork(i), 6)).ToString
            'set up spacing for offsets
            If Not (i = dblWork.Length - 1) Then strText = strText & ControlChars.CrLf
        Next

        Clipboard.SetText(strText)

    End Sub

    ''' <summary>
    ''' Upsamples to a finer precision. It steps through the points two at a time, fits each window
    ''' of three consecutive points with GetCenterPointRadiusFromThreePoints, and fills the window
    ''' with intFactor * 2 values from GetPointsLinear when the fit reports a line or
    ''' GetPointsArcing otherwise, then the window's end point. Abscissas are spaced by the fixed
    ''' 0.06 in dblInc for every precision. Output goes to the clipboard as in ReduceDataPoints.
    ''' </summary>
    Private Sub SmoothDataPoints(ByVal intFactor As Short, ByVal sngPointsPerDegree As Single)
        Dim dblAngle As Double
        Dim dblInc As Double = 0.06
        Dim blnLinear As Boolean
        Dim dblRadius As Double
        Dim dblCenterAngle As Double
        Dim dblStartAngle As Double
        Dim dblEndAngle As Double
        Dim dblEnd As Double
        Dim dblStart As Double
        Dim dblPoint As Double
        Dim dblSegment() As Double


        'Get the calculated angle resolution for the current codes settings.
        dblAngle = objActiveSegment.dblEndAngle - objActiveSegment.dblStartAngle
        Dim dblWork(dblAngle * (sngPointsPerDegree)) As Double

        ConvertText2Array()

        Dim intIndex As Short
        ' Each window covers source indices intIndex to intIndex + 2 and target slots intIndex *
        ' intFactor to intIndex * intFactor + 2 * intFactor, so neighbouring windows share a
        ' boundary slot. Example: 1.0 to 0.5 over 10 degrees gives 11 points; intIndex takes 0, 2,
        ' 4, 6, 8, and the window at 8 writes slots 16 to 19 plus slot 20, the last in dblWork.
        For intIndex = 0 To objActiveSegment.dblUserPoints.Length - 3 Step 2

            'These cannot be arrays or they reference the original array.
            dblStart = objActiveSegment.dblUserPoints(intIndex)
            dblPoint = objActiveSegment.dblUserPoints(intIndex + 1)
            dblEnd = objActiveSegment.dblUserPoints(intIndex + 2)
            If intIndex = 48 Then intIndex = intIndex + 1 - 1
            GetCenterPointRadiusFromThreePoints(dblStart, intIndex * dblInc, dblPoint, (intIndex + 1) * dblInc, dblEnd, (intIndex + 2) * dblInc, dblRadius, dblCenterAngle, dblEndAngle, blnLinear)
            If blnLinear Then
                dblSegment = GetPointsLinear(dblStart, intIndex * dblInc, dblEnd, (intIndex + 2) * dblInc, intFactor)
            Else
                dblSegment = GetPointsArcing(dblStart, intIndex * dblInc, dblEnd, (intIndex + 2) * dblInc, dblRadius, dblCenterAngle, dblEndAngle, intFactor)
            End If
            ' Only the first intFactor * 2 values of the returned segment are used.
            For i As Short = 0 To (intFactor * 2) - 1
                dblWork((intIndex * intFactor) + i) = dblSegment(i)
            Next
            dblWork((intIndex * intFactor) + (intFactor * 2)) = dblEnd
        Next

        ' After the loop intIndex is one step past its last value; it equals Length - 2 only when
        ' the point count is even, leaving the final interval uncovered. This extra window is
        ' moved back one index to end on the last point and overwrites the tail of the previous
        ' window. Example: 12 points, loop ends at 8, intIndex is 10, and the window runs at 9
        ' over points 9 to 11.
        If (intIndex + 2) = objActiveSegment.dblUserPoints.Length Then
            intIndex = intIndex - 1
            'These cannot be arrays or they reference the original array.
            dblStart = objActiveSegment.dblUserPoints(intIndex)
            dblPoint = objActiveSegment.dblUserPoints(intIndex + 1)
            dblEnd = objActiveSegment.dblUserPoints(intIndex + 2)
            If intIndex = 48 Then intIndex = intIndex + 1 - 1
            GetCenterPointRadiusFromThreePoints(dblStart, intIndex * dblInc, dblPoint, (intIndex + 1) * dblInc, dblEnd, (intIndex + 2) * dblInc, dblRadius, dblCenterAngle, dblEndAngle, blnLinear)
            If blnLinear Then
                dblSegment = GetPointsLinear(dblStart, intIndex * dblInc, dblEnd, (intIndex + 2) * dblInc, intFactor)
            Else
                dblSegment = GetPointsArcing(dblStart, intIndex * dblInc, dblEnd, (intIndex + 2) * dblInc, dblRadius, dblCenterAngle, dblEndAngle, intFactor)
            End If
            For i As Short = 0 To (intFactor * 2) - 1
                dblWork((intIndex * intFactor) + i) = dblSegment(i)
            Next
            dblWork((intIndex * intFactor) + (intFactor * 2)) = dblEnd
        End If

        Dim strText As String = ""
        For i As Short = 0 To dblWork.Length - 1
            strText = strText & (Math.Round(dblWork(i), 6)).ToString
            'set up spacing for offsets
            If Not (i = dblWork.Length - 1) Then strText = strText & ControlChars.CrLf
        Next

        Clipboard.SetText(strText)

    End Sub


    ''' <summary>
    ''' For each current precision, a coarser target calls ReduceDataPoints and a finer one
    ''' SmoothDataPoints, both with the ratio of step sizes as intFactor and the target's points per
    ''' degree. Conversions between 0.2 and 0.5 are refused because neither step is a whole multiple
    ''' of the other.
    ''' </summary>
    Private Sub btnConvert_Click(sender As System.Object, e As System.EventArgs) Handles btnConvert.Click
        'Valid only if new precision is lessor value then original

        'If large enough list the same number in a row and convert to the new tolerancing.
        Dim dblAngle As Double
        Dim dblResolution As Double
        Dim dblPoint As Double
        Dim lngAngle As Long

        'Get the calculated angle resolution for the current codes settings.
        dblAngle = objActiveSegment.dblEndAngle - objActiveSegment.dblStartAngle
        'Cannot convert an odd dblAngle evenly
        If cboConvert.SelectedIndex = 4 AndAlso objActiveSegment.enmPrecision <> enmPrecision.Degree_Two AndAlso Math.Round(dblAngle / 2, 3) <> Math.Round(dblAngle / 2, 0) Then
            MessageBox.Show("Invalid convert, cannot convert " & dblAngle.ToString & " evenly.", "EvroRixSE", MessageBoxButtons.OK)
            Return
        End If
        Select Case objActiveSegment.enmPrecision
            Case enmPrecision.Degree_0neTenth
                Select Case cboConvert.SelectedIndex
                    Case 0
                        MessageBox.Show("Invalid convert to the same precision.", "EvroRixSE", MessageBoxButtons.OK)
                        Return
                    Case 1
                        ReduceDataPoints(2, 5)
                    Case 2
                        ReduceDataPoints(5, 2)
                    Case 3
                        ReduceDataPoints(10, 1)
                    Case 4
                        ReduceDataPoints(20, 1 / 2)
                End Select
            Case enmPrecision.Degree_TwoTenths
                Select Case cboConvert.SelectedIndex
                    Case 0
                        SmoothDataPoints(2, 10)
                    Case 1
                        MessageBox.Show("Invalid convert to the same precision.", "EvroRixSE", MessageBoxButtons.OK)
                        Return
                    Case 2
                        MessageBox.Show("Cannot convert from 0.2 to 0.5 presicion.", "EvroRixSE", MessageBoxButtons.OK)
                        Return
                    Case 3
                        ReduceDataPoints(5, 1)
                    Case 4
                        ReduceDataPoints(10, 1 / 2)
                End Select
            Case enmPrecision.Degree_OneHalf
                Select Case cboConvert.SelectedIndex
                    Case 0
                        SmoothDataPoints(5, 10)
                    Case 1
                        MessageBox.Show("Cannot convert from 0.5 to 0.2 presicion.", "EvroRixSE", MessageBoxButtons.OK)
                        Return
                    Case 2
                        MessageBox.Show("Invalid convert to the same precision.", "EvroRixSE", MessageBoxButtons.OK)
                        Return
                    Case 3
                        ReduceDataPoints(2, 1)
                    Case 4
                        ReduceDataPoints(4, 1 / 2)
                End Select
            Case enmPrecision.Degree_One
                Select Case cboConvert.SelectedIndex
                    Case 0
                        SmoothDataPoints(10, 10)
                    Case 1
                        SmoothDataPoints(5, 5)
                    Case 2
                        SmoothDataPoints(2, 2)
                    Case 3
                        MessageBox.Show("Invalid convert to the same precision.", "EvroRixSE", MessageBoxButtons.OK)
                        Return
                    Case 4
                        'Cannot convert an odd dblAngle evenly
                        If Math.Round(dblAngle / 2, 3) <> Math.Round(dblAngle / 2, 0) Then
                            MessageBox.Show("Invalid convert, cannot convert " & dblAngle.ToString & " evenly.", "EvroRixSE", MessageBoxButtons.OK)
                            Return
                        Else
                            ReduceDataPoints(2, 1 / 2)
                        End If
                End Select
            Case enmPrecision.Degree_Two
                Select Case cboConvert.SelectedIndex
                    Case 0
                        SmoothDataPoints(20, 10)
                    Case 1
                        SmoothDataPoints(10, 5)
                    Case 2
                        SmoothDataPoints(4, 2)
                    Case 3
                        SmoothDataPoints(2, 1)
                    Case 4
                        MessageBox.Show("Invalid convert to the same precision.", "EvroRixSE", MessageBoxButtons.OK)
                        Return
                End Select
        End Select

        ' The helper has overwritten the clipboard with the resampled offsets, one per line
        ' without angles.
        txtUserPoints.Clear()
        txtUserPoints.Text = Clipboard.GetText

        ' Precision is switched before parsing so ConvertText2Array checks the line count and
        ' sizes the array against the new step.
        Select Case cboConvert.SelectedIndex
            Case 0
                objActiveSegment.enmPrecision = enmPrecision.Degree_0neTenth
            Case 1
                objActiveSegment.enmPrecision = enmPrecision.Degree_TwoTenths
            Case 2
                objActiveSegment.enmPrecision = enmPrecision.Degree_OneHalf
            Case 3
                objActiveSegment.enmPrecision = enmPrecision.Degree_One
            Case 4
                objActiveSegment.enmPrecision = enmPrecision.Degree_Two
        End Select

        ConvertText2Array()

    End Sub

End Class
