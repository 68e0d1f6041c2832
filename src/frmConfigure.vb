' Edits one motion segment through a property grid bound to a Configure_n object. On load the form
' copies values from the active path, component and segment into that object and saves the
' segment's original N, truncation coefficients and full-motion value. Apply and OK copy the
' edited values back to the active segment, raise the shared recalculation flag and refresh the
' main screen. Cancel writes the saved values back, so it depends on Load having run first. Print
' captures the form's pixels into a bitmap, which the print-page handler then draws.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Image

<Serializable()> _
Public Class frmConfigure
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Editing copy shown in grdData; the segment changes only when Apply or OK copies fields out
    ''' of it.
    ''' </summary>
    <NonSerialized()> Private m_objConfigure As New Configure_n
    ''' <summary>
    ''' The 1.0 default holds only until Load replaces it with the segment's N.
    ''' </summary>
    <NonSerialized()> Private dblHold_n As Double = 1.0#
    <NonSerialized()> Private dblHoldEndTrunc As Double
    <NonSerialized()> Private dblHoldStartTrunc As Double
    <NonSerialized()> Private intHoldFullMotion As Integer
    <NonSerialized()> Private m_Image As Bitmap

    ''' <summary>
    ''' Writes back only when a segment is active, but the recalculation flag, screen refresh and
    ''' close happen either way.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If (objActiveSegment IsNot Nothing) Then
            objActiveSegment.dblN = m_objConfigure.dblN
            objActiveSegment.dblEndTruncationCoef = m_objConfigure.dblEndTruncationCoef
            objActiveSegment.dblStartTruncationCoef = m_objConfigure.dblStartTruncationCoef
            ' Full_Motion is turned into the segment's integer field through GetHashCode, while
            ' Load assigns that integer straight back to Full_Motion.
            objActiveSegment.intFullMotion = m_objConfigure.Full_Motion.GetHashCode
        End If

        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Restores the values saved at load, which also undoes anything Apply wrote, then refreshes a
    ''' visible chart so it stops showing the discarded edits.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        objActiveSegment.dblN = dblHold_n
        objActiveSegment.dblEndTruncationCoef = dblHoldEndTrunc
        objActiveSegment.dblStartTruncationCoef = dblHoldStartTrunc
        objActiveSegment.intFullMotion = intHoldFullMotion
        If (frmChart.Visible = True) Then
            frmChart.RefreshPics()
        End If
        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmConfigure_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim pntCenter As Point
        ' Places the dialog 50 pixels right of and below the main form's corner, so a main form at
        ' (100, 200) puts it at (150, 250).
        pntCenter.X = 50 + frmBraleNex.Location.X
        pntCenter.Y = 50 + frmBraleNex.Location.Y
        Me.Location = pntCenter

        With m_objConfigure
            .conUnits = objActivePath.Units
            ' Beta is the segment's angle span and H its offset rise, so angles from 30 to 120
            ' give a Beta of 90.
            .dblBeta = objActiveSegment.dblEndAngle - objActiveSegment.dblStartAngle
            .dblH = objActiveSegment.dblEndOffset - objActiveSegment.dblStartOffset
            .dblN = objActiveSegment.dblN
            ' Cancel restores dblN, the truncation coefficients and full motion from these saved
            ' values, undoing anything written by Apply.
            dblHold_n = objActiveSegment.dblN
            dblHoldEndTrunc = objActiveSegment.dblEndTruncationCoef
            dblHoldStartTrunc = objActiveSegment.dblStartTruncationCoef
            intHoldFullMotion = objActiveSegment.intFullMotion
            .mySegmentType = objActiveSegment.enmMotionType
            .RPM = objActiveComponent.dblrpm
            .dblEndTruncationCoef = objActiveSegment.dblEndTruncationCoef
            .dblStartTruncationCoef = objActiveSegment.dblStartTruncationCoef
            .myUnits = objActiveComponent.LengthUnits
            .myVelUnits = objActiveComponent.VelocityUnits
            .myAcelUnits = objActiveComponent.AccelerationUnits
            .Full_Motion = objActiveSegment.intFullMotion
            .blnSegementsContinuous = objActivePath.Path_Segments_Continuous
        End With

        Me.Text = "Segment Configuration" & " - " & m_objConfigure.mySegmentType.ToString
        ' Bound only after every field is filled, so the grid first shows the loaded values.
        grdData.SelectedObject = m_objConfigure
    End Sub

    ''' <summary>
    ''' Leaves the dialog open, so Cancel can still revert to the values saved at load.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        objActiveSegment.dblN = m_objConfigure.dblN
        objActiveSegment.dblEndTruncationCoef = m_objConfigure.dblEndTruncationCoef
        objActiveSegment.dblStartTruncationCoef = m_objConfigure.dblStartTruncationCoef
        objActiveSegment.intFullMotion = m_objConfigure.Full_Motion.GetHashCode()
        If (frmChart.Visible = True) Then
            frmChart.RefreshPics()
        End If

        blnRecalculate = True
        frmBraleNex.picScreen.Refresh()

    End Sub
    ''' <summary>
    ''' Copies the form's on-screen pixels into m_Image for printing.
    ''' </summary>
    Private Sub CaptureForm1()
        exitFlag = False

        ' to allow time to screen manipulation take place
        Pause(500)

        Dim myGraphics As Graphics = Me.CreateGraphics()
        ' Frees the previous capture so repeated prints do not keep old bitmaps alive.
        If (m_Image IsNot Nothing) Then
            m_Image.Dispose()
        End If
        m_Image = New Bitmap(Me.Width, Me.Height, myGraphics)
        Dim memoryGraphics As Graphics = Graphics.FromImage(m_Image)
        Dim dc1 As IntPtr = myGraphics.GetHdc
        Dim dc2 As IntPtr = memoryGraphics.GetHdc
        GDI32.BitBlt(dc2, 0, 0, Me.Width, Me.Height, dc1, -4, -48, 13369376)
        ' Each handle must be released before its Graphics object can be used or disposed again.
        myGraphics.ReleaseHdc(dc1)
        memoryGraphics.ReleaseHdc(dc2)
        memoryGraphics.Dispose()
        myGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' Declared WithEvents, so pd_PrintPage handles PrintPage for whichever instance btnPrint_Click
    ''' assigns.
    ''' </summary>
    Private WithEvents pd As System.Drawing.Printing.PrintDocument
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd.PrintPage
        ' Draws the capture at the page origin, which requires CaptureForm1 to have run first.
        e.Graphics.DrawImage(m_Image, 0, 0)
    End Sub
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' The capture is taken before the page setup dialog opens, so the image shows this form
        ' and not the dialog.
        CaptureForm1()
        Dim psd As New System.Windows.Forms.PageSetupDialog
        With psd
            .AllowMargins = True
            .AllowOrientation = True
            .AllowPaper = True
            .AllowPrinter = True
            .ShowHelp = True
            .ShowNetwork = True
        End With
        ' Declare and instantiate a new PrintDocument object.
        Dim pdSettings As New System.Drawing.Printing.PrintDocument
        ' Set the PageSetupDialog.Document property to the PrintDocument object selected by the user.
        psd.Document = pdSettings

        psd.Document.DocumentName = "Configure_n"

        ' Margins are in hundredths of an inch, so 10 means one tenth of an inch on each side.
        With psd.Document.DefaultPageSettings
            .Margins.Top = 10
            .Margins.Left = 10
            .Margins.Right = 10
            .Margins.Bottom = 10
            .Landscape = True
        End With
        Try
            If (psd.ShowDialog() = DialogResult.OK) Then
                ' Printing uses a fresh document carrying the user's printer and page choices, and
                ' any failure is shown in a message box.
                pd = New System.Drawing.Printing.PrintDocument
                pd.PrinterSettings = psd.PrinterSettings
                pd.DefaultPageSettings = psd.PageSettings
                pd.Print()
                pd.Dispose()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "EvroRixSE - Print Form")
        End Try
    End Sub

    ''' <summary>
    ''' Handles painting of the second panel but does nothing.
    ''' </summary>
    Private Sub SplitContainer1_Panel2_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Panel2.Paint

    End Sub
End Class
