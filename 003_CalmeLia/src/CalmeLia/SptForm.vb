' Holds state for a form working with an SptDocument: a loading flag, selected depth and N60
' values, a correlation count, and Win32 imports for copying window pixels.
Imports System.Drawing.Drawing2D
Imports JaldetiaTools
Imports System.Drawing.Printing
Imports C1.Win.C1Chart
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports C1.Win.C1Ribbon

Namespace CalmeLia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SptForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Standard GDI raster operation for BitBlt's dwRop argument; it copies source pixels straight
    ''' to the destination.
    ''' </summary>
    Private Const SRCCOPY As Integer = 13369376 'Screen capture

    Private blnIsLoading As Boolean
    ''' <summary>
    ''' Created with the form, so it is not Nothing before any code assigns it.
    ''' </summary>
    Private _sptData As New SptDocument
    Private int_TotalCorrelations As Int16

    Private Selected_Depth, Selected_N60 As Single

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Copies a pixel rectangle from the source device context to the destination and returns False
    ''' on failure.
    ''' </summary>
    Private Declare Auto Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean
    ''' <summary>
    ''' Returns a device context for the whole window, non-client area included.
    ''' </summary>
    Public Declare Function GetWindowDC Lib "user32" (ByVal hwnd As IntPtr) As IntPtr

End Class
End Namespace
