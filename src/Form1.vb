Imports System.IO
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter
    Friend WithEvents NewFromClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateLeftToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateRightToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateLeftToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotateRightToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelravioVideosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelravioPDFSuiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutlookMailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PdfControl1 As SelravioPDFClass.PDFControl
    Friend WithEvents ToolStripDropDownButton4 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ShowBookmarksToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsExecutableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuySelravioPDFSuiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SignDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SignDocumentToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SignDocumentToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSplitButton3 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents EnterLicenseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private ResourcePDF() As Byte
    ''' <summary>
    ''' These are the Windows message and command codes. WM_DROPFILES arrives when files are dropped
    ''' on the window. WM_SYSCOMMAND carries a window-menu command, and its WParam, less the four
    ''' low bits that Windows uses itself (a title-bar double-click sets them), is compared with the
    ''' SC_ codes.
    ''' </summary>
    Const WM_DROPFILES As Integer = &H233
    Const WM_SYSCOMMAND As Integer = &H112
    Const SC_MINIMIZE As Integer = &HF020
    Const SC_MAXIMIZE As Integer = &HF030
    Const SC_RESTORE As Integer = &HF120
    Private InPrinting As String
    Private PDFVariant() As Byte
    ''' <summary>
    ''' With an index of -1, DragQueryFile returns the number of dropped files. With a real index
    ''' and a buffer, it copies that file's path into the buffer and truncates it to the buffer
    ''' size.
    ''' </summary>
    Private Declare Function DragQueryFile Lib "shell32.dll" Alias "DragQueryFile" _
     (ByVal hdrop As IntPtr, _
      ByVal ifile As Integer, _
      ByVal fname As System.Text.StringBuilder, _
      ByVal fnsize As Integer) As Integer
    ''' <summary>
    ''' DragFinish releases the drop handle that the system allocated. It must come after every
    ''' DragQueryFile call on that handle.
    ''' </summary>
    Private Declare Sub DragFinish Lib "shell32.dll" Alias "DragFinish" _
    (ByVal hdrop As IntPtr)
    ''' <summary>
    ''' DragAcceptFiles registers the window as a target for files dropped from the shell.
    ''' </summary>
    Private Declare Sub DragAcceptFiles Lib "shell32.dll" Alias "DragAcceptFiles" _
    (ByVal hwnd As IntPtr, ByVal fAccept As Boolean)
    Private components As System.ComponentModel.IContainer
    Private PrintDocument As System.Drawing.Printing.PrintDocument
    Private VStepSize As Integer
    Private SelectionBox As RectangleF
    Private SelectionLocation As Point
    Private ReadOnly translate As New translate
    ''' <summary>
    ''' WndProcLock stops this block from running again while it is already running. The block runs
    ''' only when all three flags are clear.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Any error skips to the next statement, so a failure here never stops the message from
        ' reaching the base class.
        On Error Resume Next
        If Not WndProcLock = "true" And Not ResizeLock = "true" And Not InPrinting = "true" Then
            WndProcLock = "true"
            If m.Msg = WM_SYSCOMMAND Then
                'Intercept System Command
                'Intercept Minimize
                If (m.WParam.ToInt32() And &HFFF0) = SC_MINIMIZE Or (m.WParam.ToInt32() And &HFFF0) = SC_MAXIMIZE Or (m.WParam.ToInt32() And &HFFF0) = SC_RESTORE Then
                    ' Setting Interval on a running timer would restart it. Checking Enabled first
                    ' stops repeated commands from delaying the refresh.
                    If RefreshTimer.Enabled = False Then
                        RefreshTimer.Interval = 100
                        RefreshTimer.Enabled = True
                    End If
                End If
            End If
            WndProcLock = ""
        End If
        ' The base call runs whatever the lock state is, so the window still minimises, maximises
        ' or restores.
        MyBase.WndProc(m)
        Err.Clear()
    End Sub
    Public WriteOnly Property save_key() As String
        Set(ByVal value As String)
            On Error Resume Next
            ' A blank or whitespace-only key is ignored entirely.
            If Trim(value) <> "" Then
                PdfControl1.save_key = value
                ' Example: the stored count is 0 and the control reports 3. The field becomes 3
                ' and both licence entries are hidden. If the control later reports 2, nothing
                ' changes.
                If PdfControl1.SelravioHighestLicenseCount > SelravioHighestLicenseCount Then
                    SelravioHighestLicenseCount = PdfControl1.SelravioHighestLicenseCount
                    If SelravioHighestLicenseCount > 0 Then
                        EnterLicenseToolStripMenuItem.Visible = False
                    End If
                    If SelravioHighestLicenseCount > 0 Then
                        ToolStripSplitButton3.Visible = False
                    End If
                End If
                ' This branch saves the key and hides the entries whatever count the control
                ' reported.
                If LK.LicenseValid(value) Then
                    My.Settings.LicenseKey = value
                    My.Settings.Save()
                    LicenseKey = value
                    ToolStripSplitButton3.Visible = False
                    EnterLicenseToolStripMenuItem.Visible = False
                    ' Reload rereads the settings that were just saved.
                    My.Settings.Reload()
                End If
                Err.Clear()
            End If
            Err.Clear()
        End Set
    End Property

    ''' <summary>
    ''' This runs before the message is dispatched. Returning True consumes a drop message, and
    ''' False lets every other message pass on.
    ''' </summary>
    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        On Error Resume Next
        Dim Extension As String = ""

        If m.Msg = WM_DROPFILES Then
            Dim FilesCount As Integer
            Dim IdxCount As Integer
            FilesCount = DragQueryFile(m.WParam, _
            -1, _
            Nothing, _
            0)
            Dim DroppedFile As System.Text.StringBuilder
            'Retrieve dropped filename(s)
            For IdxCount = 0 To FilesCount - 1
                DroppedFile = New System.Text.StringBuilder(256)
                DragQueryFile(m.WParam, IdxCount, DroppedFile, 256)
                Extension = ""
                ' The extension is the text after the last dot, in lower case. Example:
                ' "C:\Docs\Scan.Final.PDF" splits into three parts, and the last part gives "pdf".
                ' A name with no dot yields the whole path, which matches no entry in the list.
                Extension = LCase(Split(DroppedFile.ToString, ".")(UBound(Split(DroppedFile.ToString, "."))))
                If Extension = "pdf" Or Extension = "tif" Or Extension = "rtf" Or Extension = "jpg" Or Extension = "bmp" Or Extension = "txt" Or Extension = "png" Or Extension = "fax" Or Extension = "tiff" Then
                    If Not HandleDroppedFilesLock Then
                        HandleDroppedFiles(DroppedFile.ToString)
                        ' Only the first supported file is opened, and the remaining dropped files
                        ' are ignored.
                        Exit For
                    End If
                End If
            Next IdxCount

            ' This runs even when no file matched, so the handle is always released.
            DragFinish(m.WParam)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' The extension and existence checks are repeated here, so a direct caller gets the same
    ''' filtering as a drop. Then all earlier document state is cleared before DoOpen.
    ''' </summary>
    Public Sub HandleDroppedFiles(ByVal [file] As String)
        On Error Resume Next
        Dim Extension As String = ""
        Dim temp() As Byte = New Byte() {}
        ' The DoEvents calls below can process another drop. The lock makes such a nested call
        ' return without doing anything.
        If Not HandleDroppedFilesLock Then
            HandleDroppedFilesLock = True
            If Len([file]) > 0 Then
                If System.IO.File.Exists([file]) Then
                    Extension = LCase(Split([file], ".")(UBound(Split([file], "."))))
                    If Extension = "pdf" Or Extension = "tif" Or Extension = "rtf" Or Extension = "jpg" Or Extension = "bmp" Or Extension = "txt" Or Extension = "png" Or Extension = "fax" Or Extension = "tiff" Then
                        Err.Clear()
                        'check if backgroundworker is still running
                        'if so, cancel it and wait some time for its completion, just to avoid unwanted events
                        If BackgroundWorker1.IsBusy Then
                            ' CancelAsync only requests cancellation. DoEvents lets pending
                            ' messages run, but it does not wait for the worker to finish.
                            BackgroundWorker1.CancelAsync()
                            Application.DoEvents()
                        End If
                        'enable the save as exe option for dropped file
                        SaveAsExecutableToolStripMenuItem.Enabled = True
                        PdfControl1.ClearSelectionBox()
                        Application.DoEvents()
                        ' The same empty array replaces every in-memory source, and the file name
                        ' is cleared, so DoOpen starts from the path alone.
                        UseResourcePDF = False
                        ResourcePDF = temp
                        PDFVariant = temp
                        PdfControl1.PDFVariant = temp
                        PdfControl1.MemVariant = temp
                        PdfControl1.PDFFile = ""
                        CurrentFile.Text = ""
                        DoOpen([file])
                    End If
                End If
            End If
            ' With On Error Resume Next in effect, this line is reached even after a failure, so
            ' the lock is always released.
            HandleDroppedFilesLock = False
        End If
        Err.Clear()
    End Sub
End Class
