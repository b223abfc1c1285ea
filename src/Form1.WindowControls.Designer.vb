Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents CurrentFile As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents FileOpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents Pages As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SaveDecryptedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents BlogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelravioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelravioSignatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelravioFormSaverToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThumbTimer As System.Windows.Forms.Timer
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PrintToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Printer As System.ComponentModel.BackgroundWorker
    Friend WithEvents PageMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PrintPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BookmarkPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WithDialogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PageDropDown As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents BookmarkPageToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenInAdobeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenInAdobeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenTimer As System.Windows.Forms.Timer
    Friend WithEvents SavePageToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SavePageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem1 As ToolStripMenuItem
End Class
