' Declares the state fields and the menu, dialog, timer and context-menu members of a Windows
' Form; the file holds no methods, only fields. Option Strict Off permits late binding and
' implicit narrowing conversions, so values can pass between the Single, Double and Integer fields
' below without explicit casts. Public members can be read and written by any code that holds a
' reference to the form. One field is Shared, and the rest belong to each form instance.
Option Strict Off
Option Explicit On
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeAssembly
Imports System.ComponentModel
Imports System.Runtime.Serialization.Formatters.Soap
Imports Microsoft.VisualBasic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public and unguarded, so any caller can set this flag directly; it starts as False until
    ''' assigned.
    ''' </summary>
    Public blnLoadingRegistrationFromMenu As Boolean
    ''' <summary>
    ''' Starts as Nothing and must be assigned before any member is called on it, or a
    ''' NullReferenceException is thrown.
    ''' </summary>
    Private g As System.Drawing.Graphics
    Private sngX As Single
    Private sngY As Single
    ''' <summary>
    ''' The three rotation values are separate Single fields rather than one structure, each
    ''' starting at 0.
    ''' </summary>
    Private rotX As Single
    Private rotY As Single
    Private rotZ As Single
    Private cI As Single
    Private lastCI As Single
    Private cIx As Single
    Private cIy As Single
    Private sngFitScale As Single
    Private sngLastX As Single
    Private sngLastY As Single
    Private sngLastNS As Single
    Private sngLastEW As Single
    Private blnMMouseDown As Boolean
    Private blnRMouseDown As Boolean
    Private blnLMouseDown As Boolean
    Private sngMouseDownX As Single
    Private sngMouseDownY As Single
    Private m_pntMouseDown As System.Drawing.Point
    Private blnZoomBox As Boolean
    ''' <summary>
    ''' In Visual Basic one As clause types every name in the list, so all four here are Integer and
    ''' all four on the next line are Double, not just the last name.
    ''' </summary>
    Private intFormX, intFormY, intFormW, intFormH As Integer
    Private dblPreviousX, dblPreviousY, dblPreviousX1, dblPreviousY1 As Double
    ''' <summary>
    ''' Public, so other code can move this pair without going through the form's methods.
    ''' </summary>
    Public sngZeroX As Single
    Public sngZeroY As Single
    ''' <summary>
    ''' Shared, so a single value is seen and changed by every instance of this form, unlike the
    ''' instance fields around it.
    ''' </summary>
    Public Shared blnRedraw As Boolean
    Public blnStop As Boolean
    ''' <summary>
    ''' Starts as Nothing until a Bitmap is assigned.
    ''' </summary>
    Private m_Image As System.Drawing.Bitmap

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events with Handles clauses; assigning a new
    ''' object to such a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents mnuAddPathFromFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSavePathAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsReverseAnimationDirection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsOptions As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can touch these fields
    ''' without locking, but a slow handler stalls the form.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SegmentGridMenuRightClick As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSegmentGridCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSegmentGridPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileRecentFiles As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Ten recent-file items, numbered 0 through 9, are separate fields, so changing how many are
    ''' shown means adding or removing declarations here.
    ''' </summary>
    Friend WithEvents mnuNewRecentFilesItem0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNewRecentFilesItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuSegementGridInsertSegment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsCopyHubTopSide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsCopyHubBottomSide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsPasteHubToTopSide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsPasteHubToBottomSide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsSwapHubSides As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolsAnimationSpeed As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Five speed items sit under one parent item, from very fast down to very slow.
    ''' </summary>
    Friend WithEvents mnuToolsAnimationSpeedVeryFast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsAnimationSpeedFast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsAnimationSpeedMedium As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsAnimationSpeedSlow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsAnimationSpeedVerySlow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewOpenChartWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFabrication As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFabricationActivateFabrication As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFabricationProcessNCFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSampleCams As System.Windows.Forms.ToolStripMenuItem
End Class
