' Declares the user32 window-placement calls and the sequential structures they exchange. These
' let a window's position, size and show state be read into a WINDOWPLACEMENT and applied again
' later. The structures are public and serializable so a placement can be stored and restored
' between sessions.
Imports System.Runtime.InteropServices

Friend Class NativeMethods
  ''' <remarks/>
  <System.Runtime.InteropServices.DllImportAttribute("user32.dll")>
  Public Shared Function SetWindowPlacement(ByVal hWnd As System.IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Boolean
  End Function

  ''' <remarks/>
  <System.Runtime.InteropServices.DllImportAttribute("user32.dll")>
  Public Shared Function GetWindowPlacement(ByVal hWnd As System.IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Boolean
  End Function

End Class

''' <summary>
''' Sequential layout keeps the fields in declaration order, so the two integers marshal in the same
''' order as the native POINT.
''' </summary>
<Serializable, StructLayout(LayoutKind.Sequential)> _
Public Structure POINT
  Public X As Integer
  Public Y As Integer

  Public Sub New(ax As Integer, ay As Integer)
    X = ax
    Y = ay
  End Sub
End Structure

''' <summary>
''' Sequential layout keeps the four edges in the native RECT order: left, top, right, bottom.
''' </summary>
<Serializable, StructLayout(LayoutKind.Sequential)> _
Public Structure RECT
  Public Left As Integer
  Public Top As Integer
  Public Right As Integer
  Public Bottom As Integer

  Public Sub New(aleft As Integer, atop As Integer, aright As Integer, abottom As Integer)
    Left = aleft
    Top = atop
    Right = aright
    Bottom = abottom
  End Sub
End Structure

''' <summary>
''' Win32 WINDOWPLACEMENT; public fields so XmlSerializer writes and reads it (winplace.dat).
''' </summary>
<Serializable, StructLayout(LayoutKind.Sequential)> _
Public Structure WINDOWPLACEMENT
  ''' <summary>
  ''' Win32 expects length to hold the size of the whole structure before GetWindowPlacement or
  ''' SetWindowPlacement is called.
  ''' </summary>
  Public length As Integer
  Public flags As Integer
  Public showCmd As Integer
  ''' <summary>
  ''' The nested POINT and RECT values are laid out inline, so the structure size includes all of
  ''' them.
  ''' </summary>
  Public ptMinPosition As POINT
  Public ptMaxPosition As POINT
  Public rcNormalPosition As RECT
End Structure
