Partial Class Form1
    Inherits System.Windows.Forms.Form
    Implements System.Windows.Forms.IMessageFilter

    Friend WithEvents CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToClipboardToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NextPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreviousPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PageUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PageDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AppendDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertDocumentToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MovePageUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MovePageDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MovePageUpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MovePageDownToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyTextToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyAsTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SfdgToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlablaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cleanup As System.Windows.Forms.Timer
    Friend WithEvents InsertFileAttachmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertFileAttachmentToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertFileAttachmentToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MovePageToToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MovePageToToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeakToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeakLoudToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectionMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlaceImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddFittedImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeakLoudToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddRichTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertNewPageToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertNewPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AppendNewPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelravioOnTwitterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
