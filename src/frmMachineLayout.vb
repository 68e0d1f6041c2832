''' <summary>
''' The machine layout window that View > Open Machine Layout Window and its toolbar button show.
''' </summary>
Public Class frmMachineLayout

End Class
