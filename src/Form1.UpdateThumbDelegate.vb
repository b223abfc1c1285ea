Option Strict Off
Option Explicit On 

Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Friend Class Form1
	Inherits System.Windows.Forms.Form
	Implements IMessageFilter
	''' <summary>
	''' Signature for a Sub that takes a picture box, bitmap, panel, top offset, scroll bar, frame
	''' flag and a progress bar with current and maximum values; ByRef lets the callee replace
	''' caller references.
	''' </summary>
	Private Delegate Sub Delegate_UpdateThumb(ByRef tPic As SelravioPDFClass.MyPictureBox, ByRef TheImage As Bitmap, ByRef tpanel As Panel, ByVal iTop As Integer, ByRef Scroll As ScrollBar, ByVal FrameIt As Boolean, ByRef ProgressBar As ToolStripProgressBar, ByVal ProgressCurrent As Integer, ByVal ProgressMax As Integer)
End Class
