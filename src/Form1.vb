' Extends the main form's partial class with WithEvents declarations for menu items, a button and
' a folder dialog, so handlers elsewhere in the class can bind to them through Handles clauses. A
' separate GDI32 class exposes the Windows BitBlt call for copying pixel blocks between device
' contexts.
Imports SolidEdgePart
Imports SolidEdgeFramework
Imports System.Runtime.CompilerServices
Imports System.Drawing.Drawing2D
Imports System.Math

Partial Public Class frmBraleNex


    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves any Handles-bound
    ''' handlers to the new instance, and setting it to Nothing detaches them.
    ''' </summary>
    Friend WithEvents mnuFileConvertEvroRixFiles As ToolStripMenuItem
    Friend WithEvents mnuHelpTutorials As ToolStripMenuItem
    Friend WithEvents mnuHelpTutorialsConjugateDiskCam As ToolStripMenuItem
    Friend WithEvents mnuHelpViaInternet As ToolStripMenuItem
    Friend WithEvents mnuHelpMediaPage As ToolStripMenuItem
    Friend WithEvents mnuFile800x600 As ToolStripMenuItem
    Friend WithEvents mnuCADQuickCreate As ToolStripMenuItem
    Friend WithEvents mnuCADQuickCreateSS As ToolStripMenuItem
    Friend WithEvents mnuCADQuickCreateSegments As ToolStripMenuItem
    Friend WithEvents mnuCADQuickCreateAll As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As ToolStripSeparator
    Friend WithEvents mnuHelpCheckForUpdate As ToolStripMenuItem
    Friend WithEvents mnuFileAnimation As ToolStripMenuItem
    Friend WithEvents mnuFileAVI1 As ToolStripMenuItem
    Friend WithEvents mnuFileAVI2 As ToolStripMenuItem
    Friend WithEvents mnuFileAVI5 As ToolStripMenuItem
    Friend WithEvents mnuFileAVI10 As ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents ConjugateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuSampleCamsConjugateDisk01 As ToolStripMenuItem
    Friend WithEvents btnSwap As Button
    Friend WithEvents UserInputToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuSampleCamsUserInput01 As ToolStripMenuItem
    Friend WithEvents mnuFileAddCam As ToolStripMenuItem
    Friend WithEvents mnuToolsCreateDisplament As ToolStripMenuItem
    Friend WithEvents mnuToolsCreateDisplamentText As ToolStripMenuItem
    Friend WithEvents mnuToolsCreateDXF As ToolStripMenuItem


End Class


Public Class GDI32

    ''' <summary>
    ''' Copies an nWidth by nHeight pixel block from hdcSrc at (nXSrc, nYSrc) to hdcDest at (nXDest,
    ''' nYDest) using the raster operation in dwRop. Both handles must be live device contexts, and
    ''' a False result signals failure.
    ''' </summary>
    Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr,
            ByVal nXDest As Int32, ByVal nYDest As Int32,
            ByVal nWidth As Int32, ByVal nHeight As Int32,
            ByVal hdcSrc As IntPtr, ByVal nXSrc As Int32, ByVal nYSrc As Int32,
            ByVal dwRop As Int32) As Boolean

End Class
