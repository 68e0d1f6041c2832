Imports System
Imports System.Math
Imports System.Windows.Forms
Imports System.Threading
Imports Microsoft.VisualBasic
Imports SolidEdgeFramework
Imports SolidEdgePart
Imports SolidEdgeAssembly
Imports SolidEdgeDraft
Imports SolidEdgeFrameWork.SolidEdgeConstants
Imports SolidEdgePart.Constants
Imports SolidEdgeAssembly.AssemblyConstants
Imports SolidEdgeFramework.MsoTriState

Partial Public Class frmBraleNex
    Inherits System.Windows.Forms.Form

End Class
