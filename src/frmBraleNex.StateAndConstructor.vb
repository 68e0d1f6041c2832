' Keeps part of the main form's state (flags, a warnings buffer, a layout form, number arrays and
' an updater folder path), its constructor, and a print handler that draws a stored image on the
' page.
Imports System.IO

Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

    Dim myCopyHub As CopyHub = New CopyHub
    Dim blnWaitForRefresh As Boolean = False
    Public blnDoNotReDraw As Boolean = False
    ''' <summary>
    ''' Bounds are inclusive in Visual Basic, so this holds 51 entries, indices 0 to 50.
    ''' </summary>
    Dim m_strWarnings(50) As String
    Public blnOpeningComponent As Boolean = False
    ''' <summary>
    ''' WithEvents lets the Handles clause below attach to this document once it is assigned.
    ''' </summary>
    Private WithEvents pd As Printing.PrintDocument
    Dim m_blnUpdatingSegementGrid As Boolean = False
    Private objMachineLayout As frmMachineLayout = New frmMachineLayout
    Dim sngArray1() As Single = {8, 4, 2, 4}
    Dim sngArray2() As Single = {2, 4, 15, 4, 2, 4}
    Dim sngArray5() As Single = {2, 4, 2, 4}
    Dim sngArray6() As Single = {2, 4, 2, 4}
    Dim sngArray3() As Single = {8, 4, 2, 4}
    Dim sngArray4() As Single = {2, 4, 2, 4}
    ''' <summary>
    ''' The path is built from the executable's folder, not from the current working directory.
    ''' </summary>
    Dim updaterModulePath As String = Path.Combine(Application.StartupPath, "BraleNexSE Updater")

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object,
        ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
        Handles pd.PrintPage
        ' Drawn at the page origin; HasMorePages stays false, so only one page prints.
        e.Graphics.DrawImage(m_Image, 0, 0)
    End Sub
End Class
