Partial Friend Class Form1
    Inherits System.Windows.Forms.Form
    Implements System.Windows.Forms.IMessageFilter

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.CurrentFile = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Pages = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.FileOpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewFromClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveDecryptedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsExecutableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutlookMailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton4 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ShowBookmarksToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PrintToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WithDialogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CurrentPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppendDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertFileAttachmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppendNewPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SignDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PageDropDown = New System.Windows.Forms.ToolStripDropDownButton()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertFileAttachmentToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertNewPageToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovePageUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovePageDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovePageToToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotateLeftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotateRightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreviousPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NextPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeakToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BookmarkPageToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToClipboardToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyTextToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SavePageToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenInAdobeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.BlogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelravioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BuySelravioPDFSuiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelravioVideosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelravioOnTwitterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelravioPDFSuiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelravioSignatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelravioFormSaverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSplitButton3 = New System.Windows.Forms.ToolStripSplitButton()
        Me.EnterLicenseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.PrintWorker = New System.ComponentModel.BackgroundWorker()
        Me.ThumbTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Printer = New System.ComponentModel.BackgroundWorker()
        Me.PageMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertDocumentToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertFileAttachmentToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertNewPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovePageUpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovePageDownToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovePageToToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotateLeftToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotateRightToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PageUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PageDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeakLoudToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BookmarkPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyAsTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SavePageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenInAdobeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SignDocumentToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenTimer = New System.Windows.Forms.Timer(Me.components)
        Me.DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SfdgToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlablaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cleanup = New System.Windows.Forms.Timer(Me.components)
        Me.SelectionMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeakLoudToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlaceImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddFittedImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddRichTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SignDocumentToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PdfControl1 = New SelravioPDFClass.PDFControl()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.PageMenu.SuspendLayout()
        Me.SelectionMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'CurrentFile
        '
        Me.CurrentFile.ActiveLinkColor = System.Drawing.SystemColors.ControlText
        Me.CurrentFile.IsLink = True
        Me.CurrentFile.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.CurrentFile.LinkColor = System.Drawing.SystemColors.ControlText
        Me.CurrentFile.Name = "CurrentFile"
        Me.CurrentFile.Size = New System.Drawing.Size(60, 17)
        Me.CurrentFile.Text = "CurrentFile"
        Me.CurrentFile.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CurrentFile, Me.ToolStripStatusLabel1, Me.Pages, Me.ToolStripStatusLabel2, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 555)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1027, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(37, 17)
        Me.ToolStripStatusLabel1.Text = "          "
        '
        'Pages
        '
        Me.Pages.ActiveLinkColor = System.Drawing.SystemColors.ControlText
        Me.Pages.LinkColor = System.Drawing.SystemColors.ControlText
        Me.Pages.Name = "Pages"
        Me.Pages.Size = New System.Drawing.Size(31, 17)
        Me.Pages.Text = "Seite"
        Me.Pages.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(37, 17)
        Me.ToolStripStatusLabel2.Text = "          "
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSplitButton1, Me.ToolStripDropDownButton4, Me.ToolStripDropDownButton2, Me.PageDropDown, Me.ToolStripDropDownButton1, Me.ToolStripSplitButton3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1027, 25)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileOpenToolStripMenuItem, Me.NewFromClipboardToolStripMenuItem, Me.PrintToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveDecryptedToolStripMenuItem, Me.SaveAsExecutableToolStripMenuItem, Me.OutlookMailToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(39, 22)
        Me.ToolStripSplitButton1.Text = "File"
        '
        'FileOpenToolStripMenuItem
        '
        Me.FileOpenToolStripMenuItem.Image = CType(resources.GetObject("FileOpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FileOpenToolStripMenuItem.Name = "FileOpenToolStripMenuItem"
        Me.FileOpenToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.FileOpenToolStripMenuItem.Text = "Open"
        Me.FileOpenToolStripMenuItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NewFromClipboardToolStripMenuItem
        '
        Me.NewFromClipboardToolStripMenuItem.Name = "NewFromClipboardToolStripMenuItem"
        Me.NewFromClipboardToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.NewFromClipboardToolStripMenuItem.Text = "New from Clipboard"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.PrintToolStripMenuItem.Text = "Print"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Enabled = False
        Me.SaveToolStripMenuItem.Image = My.Resources.Resources.speichern
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'SaveDecryptedToolStripMenuItem
        '
        Me.SaveDecryptedToolStripMenuItem.Enabled = False
        Me.SaveDecryptedToolStripMenuItem.Image = CType(resources.GetObject("SaveDecryptedToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveDecryptedToolStripMenuItem.Name = "SaveDecryptedToolStripMenuItem"
        Me.SaveDecryptedToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.SaveDecryptedToolStripMenuItem.Text = "Save Decrypted"
        '
        'SaveAsExecutableToolStripMenuItem
        '
        Me.SaveAsExecutableToolStripMenuItem.Enabled = False
        Me.SaveAsExecutableToolStripMenuItem.Name = "SaveAsExecutableToolStripMenuItem"
        Me.SaveAsExecutableToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.SaveAsExecutableToolStripMenuItem.Text = "Save as Application"
        '
        'OutlookMailToolStripMenuItem
        '
        Me.OutlookMailToolStripMenuItem.Name = "OutlookMailToolStripMenuItem"
        Me.OutlookMailToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.OutlookMailToolStripMenuItem.Text = "Outlook Mail"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = My.Resources.Resources.ExitIcon
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ToolStripDropDownButton4
        '
        Me.ToolStripDropDownButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowBookmarksToolStripMenuItem1})
        Me.ToolStripDropDownButton4.Image = CType(resources.GetObject("ToolStripDropDownButton4.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton4.Name = "ToolStripDropDownButton4"
        Me.ToolStripDropDownButton4.Size = New System.Drawing.Size(59, 22)
        Me.ToolStripDropDownButton4.Text = "Settings"
        '
        'ShowBookmarksToolStripMenuItem1
        '
        Me.ShowBookmarksToolStripMenuItem1.Name = "ShowBookmarksToolStripMenuItem1"
        Me.ShowBookmarksToolStripMenuItem1.Size = New System.Drawing.Size(154, 22)
        Me.ShowBookmarksToolStripMenuItem1.Text = "Show Bookmarks"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripMenuItem2, Me.AppendDocumentToolStripMenuItem, Me.InsertFileAttachmentToolStripMenuItem, Me.AppendNewPageToolStripMenuItem, Me.SignDocumentToolStripMenuItem})
        Me.ToolStripDropDownButton2.Image = CType(resources.GetObject("ToolStripDropDownButton2.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(68, 22)
        Me.ToolStripDropDownButton2.Text = "Document"
        '
        'PrintToolStripMenuItem2
        '
        Me.PrintToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WithDialogToolStripMenuItem, Me.DocumentToolStripMenuItem, Me.CurrentPageToolStripMenuItem})
        Me.PrintToolStripMenuItem2.Image = CType(resources.GetObject("PrintToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem2.Name = "PrintToolStripMenuItem2"
        Me.PrintToolStripMenuItem2.Size = New System.Drawing.Size(181, 22)
        Me.PrintToolStripMenuItem2.Text = "Print"
        '
        'WithDialogToolStripMenuItem
        '
        Me.WithDialogToolStripMenuItem.Name = "WithDialogToolStripMenuItem"
        Me.WithDialogToolStripMenuItem.ShortcutKeyDisplayString = ""
        Me.WithDialogToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.WithDialogToolStripMenuItem.Text = "with Dialog"
        '
        'DocumentToolStripMenuItem
        '
        Me.DocumentToolStripMenuItem.Name = "DocumentToolStripMenuItem"
        Me.DocumentToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.DocumentToolStripMenuItem.Text = "Document"
        '
        'CurrentPageToolStripMenuItem
        '
        Me.CurrentPageToolStripMenuItem.Name = "CurrentPageToolStripMenuItem"
        Me.CurrentPageToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.CurrentPageToolStripMenuItem.Text = "Current Page"
        '
        'AppendDocumentToolStripMenuItem
        '
        Me.AppendDocumentToolStripMenuItem.Image = My.Resources.Resources.Load
        Me.AppendDocumentToolStripMenuItem.Name = "AppendDocumentToolStripMenuItem"
        Me.AppendDocumentToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.AppendDocumentToolStripMenuItem.Text = "Append Document"
        '
        'InsertFileAttachmentToolStripMenuItem
        '
        Me.InsertFileAttachmentToolStripMenuItem.Name = "InsertFileAttachmentToolStripMenuItem"
        Me.InsertFileAttachmentToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.InsertFileAttachmentToolStripMenuItem.Text = "Insert File Attachment"
        '
        'AppendNewPageToolStripMenuItem
        '
        Me.AppendNewPageToolStripMenuItem.Name = "AppendNewPageToolStripMenuItem"
        Me.AppendNewPageToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.AppendNewPageToolStripMenuItem.Text = "Append new Page"
        '
        'SignDocumentToolStripMenuItem
        '
        Me.SignDocumentToolStripMenuItem.Name = "SignDocumentToolStripMenuItem"
        Me.SignDocumentToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.SignDocumentToolStripMenuItem.Text = "Sign Document"
        '
        'PageDropDown
        '
        Me.PageDropDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.PageDropDown.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.PreviousPageToolStripMenuItem, Me.NextPageToolStripMenuItem, Me.SpeakToolStripMenuItem, Me.BookmarkPageToolStripMenuItem1, Me.CopyToClipboardToolStripMenuItem1, Me.CopyTextToClipboardToolStripMenuItem, Me.SavePageToolStripMenuItem1, Me.PrintToolStripMenuItem1, Me.OpenInAdobeToolStripMenuItem})
        Me.PageDropDown.Image = CType(resources.GetObject("PageDropDown.Image"), System.Drawing.Image)
        Me.PageDropDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PageDropDown.Name = "PageDropDown"
        Me.PageDropDown.Size = New System.Drawing.Size(44, 22)
        Me.PageDropDown.Text = "Page"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsertDocumentToolStripMenuItem, Me.InsertFileAttachmentToolStripMenuItem1, Me.InsertNewPageToolStripMenuItem1, Me.DeleteToolStripMenuItem, Me.MovePageUpToolStripMenuItem, Me.MovePageDownToolStripMenuItem, Me.MovePageToToolStripMenuItem, Me.RotateLeftToolStripMenuItem, Me.RotateRightToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'InsertDocumentToolStripMenuItem
        '
        Me.InsertDocumentToolStripMenuItem.Image = My.Resources.Resources.Load
        Me.InsertDocumentToolStripMenuItem.Name = "InsertDocumentToolStripMenuItem"
        Me.InsertDocumentToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.InsertDocumentToolStripMenuItem.Text = "Insert Document"
        '
        'InsertFileAttachmentToolStripMenuItem1
        '
        Me.InsertFileAttachmentToolStripMenuItem1.Name = "InsertFileAttachmentToolStripMenuItem1"
        Me.InsertFileAttachmentToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.InsertFileAttachmentToolStripMenuItem1.Text = "Insert File Attachment"
        '
        'InsertNewPageToolStripMenuItem1
        '
        Me.InsertNewPageToolStripMenuItem1.Name = "InsertNewPageToolStripMenuItem1"
        Me.InsertNewPageToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.InsertNewPageToolStripMenuItem1.Text = "Insert new Page"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = My.Resources.Resources.Delete
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete Page"
        '
        'MovePageUpToolStripMenuItem
        '
        Me.MovePageUpToolStripMenuItem.Image = My.Resources.Resources.up
        Me.MovePageUpToolStripMenuItem.Name = "MovePageUpToolStripMenuItem"
        Me.MovePageUpToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.MovePageUpToolStripMenuItem.Text = "Move Page Up"
        '
        'MovePageDownToolStripMenuItem
        '
        Me.MovePageDownToolStripMenuItem.Image = My.Resources.Resources.down
        Me.MovePageDownToolStripMenuItem.Name = "MovePageDownToolStripMenuItem"
        Me.MovePageDownToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.MovePageDownToolStripMenuItem.Text = "Move Page Down"
        '
        'MovePageToToolStripMenuItem
        '
        Me.MovePageToToolStripMenuItem.Image = My.Resources.Resources.NextIcon
        Me.MovePageToToolStripMenuItem.Name = "MovePageToToolStripMenuItem"
        Me.MovePageToToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.MovePageToToolStripMenuItem.Text = "Move Page To"
        '
        'RotateLeftToolStripMenuItem
        '
        Me.RotateLeftToolStripMenuItem.Name = "RotateLeftToolStripMenuItem"
        Me.RotateLeftToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.RotateLeftToolStripMenuItem.Text = "Rotate Left"
        '
        'RotateRightToolStripMenuItem
        '
        Me.RotateRightToolStripMenuItem.Name = "RotateRightToolStripMenuItem"
        Me.RotateRightToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.RotateRightToolStripMenuItem.Text = "Rotate Right"
        '
        'PreviousPageToolStripMenuItem
        '
        Me.PreviousPageToolStripMenuItem.Image = My.Resources.Resources.button_all_minus
        Me.PreviousPageToolStripMenuItem.Name = "PreviousPageToolStripMenuItem"
        Me.PreviousPageToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.PreviousPageToolStripMenuItem.Text = "Previous Page"
        '
        'NextPageToolStripMenuItem
        '
        Me.NextPageToolStripMenuItem.Image = My.Resources.Resources.button_all_plus
        Me.NextPageToolStripMenuItem.Name = "NextPageToolStripMenuItem"
        Me.NextPageToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.NextPageToolStripMenuItem.Text = "Next Page"
        '
        'SpeakToolStripMenuItem
        '
        Me.SpeakToolStripMenuItem.Name = "SpeakToolStripMenuItem"
        Me.SpeakToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.SpeakToolStripMenuItem.Text = "Speak Loud"
        '
        'BookmarkPageToolStripMenuItem1
        '
        Me.BookmarkPageToolStripMenuItem1.Image = My.Resources.Resources.note
        Me.BookmarkPageToolStripMenuItem1.Name = "BookmarkPageToolStripMenuItem1"
        Me.BookmarkPageToolStripMenuItem1.Size = New System.Drawing.Size(160, 22)
        Me.BookmarkPageToolStripMenuItem1.Text = "Bookmark Page"
        '
        'CopyToClipboardToolStripMenuItem1
        '
        Me.CopyToClipboardToolStripMenuItem1.Image = My.Resources.Resources.Picture
        Me.CopyToClipboardToolStripMenuItem1.Name = "CopyToClipboardToolStripMenuItem1"
        Me.CopyToClipboardToolStripMenuItem1.Size = New System.Drawing.Size(160, 22)
        Me.CopyToClipboardToolStripMenuItem1.Text = "Copy to Clipboard"
        '
        'CopyTextToClipboardToolStripMenuItem
        '
        Me.CopyTextToClipboardToolStripMenuItem.Image = My.Resources.Resources.Modify
        Me.CopyTextToClipboardToolStripMenuItem.Name = "CopyTextToClipboardToolStripMenuItem"
        Me.CopyTextToClipboardToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.CopyTextToClipboardToolStripMenuItem.Text = "Copy as Text"
        '
        'SavePageToolStripMenuItem1
        '
        Me.SavePageToolStripMenuItem1.Image = My.Resources.Resources.Save
        Me.SavePageToolStripMenuItem1.Name = "SavePageToolStripMenuItem1"
        Me.SavePageToolStripMenuItem1.Size = New System.Drawing.Size(160, 22)
        Me.SavePageToolStripMenuItem1.Text = "Save Page"
        '
        'PrintToolStripMenuItem1
        '
        Me.PrintToolStripMenuItem1.Image = My.Resources.Resources.Print
        Me.PrintToolStripMenuItem1.Name = "PrintToolStripMenuItem1"
        Me.PrintToolStripMenuItem1.Size = New System.Drawing.Size(160, 22)
        Me.PrintToolStripMenuItem1.Text = "Print Page"
        '
        'OpenInAdobeToolStripMenuItem
        '
        Me.OpenInAdobeToolStripMenuItem.Image = My.Resources.Resources.view
        Me.OpenInAdobeToolStripMenuItem.Name = "OpenInAdobeToolStripMenuItem"
        Me.OpenInAdobeToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.OpenInAdobeToolStripMenuItem.Text = "Open in Adobe"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BlogToolStripMenuItem, Me.SelravioToolStripMenuItem, Me.BuySelravioPDFSuiteToolStripMenuItem, Me.SelravioVideosToolStripMenuItem, Me.SelravioOnTwitterToolStripMenuItem, Me.SelravioPDFSuiteToolStripMenuItem, Me.SelravioSignatorToolStripMenuItem, Me.SelravioFormSaverToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(40, 22)
        Me.ToolStripDropDownButton1.Text = "Info"
        '
        'BlogToolStripMenuItem
        '
        Me.BlogToolStripMenuItem.Name = "BlogToolStripMenuItem"
        Me.BlogToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.BlogToolStripMenuItem.Text = "Blog"
        '
        'SelravioToolStripMenuItem
        '
        Me.SelravioToolStripMenuItem.Name = "SelravioToolStripMenuItem"
        Me.SelravioToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SelravioToolStripMenuItem.Text = "Selravio"
        '
        'BuySelravioPDFSuiteToolStripMenuItem
        '
        Me.BuySelravioPDFSuiteToolStripMenuItem.Name = "BuySelravioPDFSuiteToolStripMenuItem"
        Me.BuySelravioPDFSuiteToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.BuySelravioPDFSuiteToolStripMenuItem.Text = "Buy Selravio PDF Suite"
        '
        'SelravioVideosToolStripMenuItem
        '
        Me.SelravioVideosToolStripMenuItem.Name = "SelravioVideosToolStripMenuItem"
        Me.SelravioVideosToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SelravioVideosToolStripMenuItem.Text = "Selravio Videos"
        '
        'SelravioOnTwitterToolStripMenuItem
        '
        Me.SelravioOnTwitterToolStripMenuItem.Name = "SelravioOnTwitterToolStripMenuItem"
        Me.SelravioOnTwitterToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SelravioOnTwitterToolStripMenuItem.Text = "Selravio on Twitter"
        '
        'SelravioPDFSuiteToolStripMenuItem
        '
        Me.SelravioPDFSuiteToolStripMenuItem.Name = "SelravioPDFSuiteToolStripMenuItem"
        Me.SelravioPDFSuiteToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SelravioPDFSuiteToolStripMenuItem.Text = "Selravio PDF Suite"
        '
        'SelravioSignatorToolStripMenuItem
        '
        Me.SelravioSignatorToolStripMenuItem.Name = "SelravioSignatorToolStripMenuItem"
        Me.SelravioSignatorToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SelravioSignatorToolStripMenuItem.Text = "Selravio PDF Signator"
        '
        'SelravioFormSaverToolStripMenuItem
        '
        Me.SelravioFormSaverToolStripMenuItem.Name = "SelravioFormSaverToolStripMenuItem"
        Me.SelravioFormSaverToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SelravioFormSaverToolStripMenuItem.Text = "Selravio PDF Formsaver"
        '
        'ToolStripSplitButton3
        '
        Me.ToolStripSplitButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSplitButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnterLicenseToolStripMenuItem})
        Me.ToolStripSplitButton3.Image = CType(resources.GetObject("ToolStripSplitButton3.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton3.Name = "ToolStripSplitButton3"
        Me.ToolStripSplitButton3.Size = New System.Drawing.Size(81, 22)
        Me.ToolStripSplitButton3.Text = "License Info"
        '
        'EnterLicenseToolStripMenuItem
        '
        Me.EnterLicenseToolStripMenuItem.Name = "EnterLicenseToolStripMenuItem"
        Me.EnterLicenseToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.EnterLicenseToolStripMenuItem.Text = "Import License"
        '
        'Panel1
        '
        Me.Panel1.AllowDrop = True
        Me.Panel1.Location = New System.Drawing.Point(0, 28)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(237, 524)
        Me.Panel1.TabIndex = 4
        '
        'VScrollBar1
        '
        Me.VScrollBar1.AllowDrop = True
        Me.VScrollBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.VScrollBar1.Location = New System.Drawing.Point(237, 28)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(16, 524)
        Me.VScrollBar1.TabIndex = 5
        '
        'RefreshTimer
        '
        '
        'ThumbTimer
        '
        Me.ThumbTimer.Interval = 1000
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Tag = ""
        Me.OpenFileDialog1.Title = "Open PDF"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Title = "Save PDF"
        '
        'Printer
        '
        '
        'PageMenu
        '
        Me.PageMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem1, Me.PageUpToolStripMenuItem, Me.PageDownToolStripMenuItem, Me.SpeakLoudToolStripMenuItem, Me.BookmarkPageToolStripMenuItem, Me.CopyToClipboardToolStripMenuItem, Me.CopyAsTextToolStripMenuItem, Me.SavePageToolStripMenuItem, Me.OpenInAdobeToolStripMenuItem1, Me.PrintPageToolStripMenuItem, Me.SignDocumentToolStripMenuItem2})
        Me.PageMenu.Name = "PageMenu"
        Me.PageMenu.Size = New System.Drawing.Size(161, 246)
        '
        'EditToolStripMenuItem1
        '
        Me.EditToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsertDocumentToolStripMenuItem1, Me.InsertFileAttachmentToolStripMenuItem2, Me.InsertNewPageToolStripMenuItem, Me.DeleteToolStripMenuItem1, Me.MovePageUpToolStripMenuItem1, Me.MovePageDownToolStripMenuItem1, Me.MovePageToToolStripMenuItem1, Me.RotateLeftToolStripMenuItem1, Me.RotateRightToolStripMenuItem1})
        Me.EditToolStripMenuItem1.Name = "EditToolStripMenuItem1"
        Me.EditToolStripMenuItem1.Size = New System.Drawing.Size(160, 22)
        Me.EditToolStripMenuItem1.Text = "Edit"
        '
        'InsertDocumentToolStripMenuItem1
        '
        Me.InsertDocumentToolStripMenuItem1.Image = My.Resources.Resources.Load
        Me.InsertDocumentToolStripMenuItem1.Name = "InsertDocumentToolStripMenuItem1"
        Me.InsertDocumentToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.InsertDocumentToolStripMenuItem1.Text = "Insert Document"
        '
        'InsertFileAttachmentToolStripMenuItem2
        '
        Me.InsertFileAttachmentToolStripMenuItem2.Name = "InsertFileAttachmentToolStripMenuItem2"
        Me.InsertFileAttachmentToolStripMenuItem2.Size = New System.Drawing.Size(181, 22)
        Me.InsertFileAttachmentToolStripMenuItem2.Text = "Insert File Attachment"
        '
        'InsertNewPageToolStripMenuItem
        '
        Me.InsertNewPageToolStripMenuItem.Name = "InsertNewPageToolStripMenuItem"
        Me.InsertNewPageToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.InsertNewPageToolStripMenuItem.Text = "Insert new Page"
        '
        'DeleteToolStripMenuItem1
        '
        Me.DeleteToolStripMenuItem1.Image = My.Resources.Resources.Delete
        Me.DeleteToolStripMenuItem1.Name = "DeleteToolStripMenuItem1"
        Me.DeleteToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.DeleteToolStripMenuItem1.Text = "Delete Page"
        '
        'MovePageUpToolStripMenuItem1
        '
        Me.MovePageUpToolStripMenuItem1.Image = My.Resources.Resources.up
        Me.MovePageUpToolStripMenuItem1.Name = "MovePageUpToolStripMenuItem1"
        Me.MovePageUpToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.MovePageUpToolStripMenuItem1.Text = "Move Page Up"
        '
        'MovePageDownToolStripMenuItem1
        '
        Me.MovePageDownToolStripMenuItem1.Image = My.Resources.Resources.down
        Me.MovePageDownToolStripMenuItem1.Name = "MovePageDownToolStripMenuItem1"
        Me.MovePageDownToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.MovePageDownToolStripMenuItem1.Text = "Move Page Down"
        '
        'MovePageToToolStripMenuItem1
        '
        Me.MovePageToToolStripMenuItem1.Image = My.Resources.Resources.NextIcon
        Me.MovePageToToolStripMenuItem1.Name = "MovePageToToolStripMenuItem1"
        Me.MovePageToToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.MovePageToToolStripMenuItem1.Text = "Move Page To"
        '
        'RotateLeftToolStripMenuItem1
        '
        Me.RotateLeftToolStripMenuItem1.Name = "RotateLeftToolStripMenuItem1"
        Me.RotateLeftToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.RotateLeftToolStripMenuItem1.Text = "Rotate Left"
        '
        'RotateRightToolStripMenuItem1
        '
        Me.RotateRightToolStripMenuItem1.Name = "RotateRightToolStripMenuItem1"
        Me.RotateRightToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.RotateRightToolStripMenuItem1.Text = "Rotate Right"
        '
        'PageUpToolStripMenuItem
        '
        Me.PageUpToolStripMenuItem.Image = My.Resources.Resources.button_all_minus
        Me.PageUpToolStripMenuItem.Name = "PageUpToolStripMenuItem"
        Me.PageUpToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.PageUpToolStripMenuItem.Text = "Previous Page"
        '
        'PageDownToolStripMenuItem
        '
        Me.PageDownToolStripMenuItem.Image = My.Resources.Resources.button_all_plus
        Me.PageDownToolStripMenuItem.Name = "PageDownToolStripMenuItem"
        Me.PageDownToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.PageDownToolStripMenuItem.Text = "Next Page"
        '
        'SpeakLoudToolStripMenuItem
        '
        Me.SpeakLoudToolStripMenuItem.Name = "SpeakLoudToolStripMenuItem"
        Me.SpeakLoudToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.SpeakLoudToolStripMenuItem.Text = "Speak Loud"
        '
        'BookmarkPageToolStripMenuItem
        '
        Me.BookmarkPageToolStripMenuItem.Image = My.Resources.Resources.note
        Me.BookmarkPageToolStripMenuItem.Name = "BookmarkPageToolStripMenuItem"
        Me.BookmarkPageToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.BookmarkPageToolStripMenuItem.Text = "Bookmark Page"
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Image = My.Resources.Resources.Picture
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.CopyToClipboardToolStripMenuItem.Text = "Copy to Clipboard"
        '
        'CopyAsTextToolStripMenuItem
        '
        Me.CopyAsTextToolStripMenuItem.Image = My.Resources.Resources.Modify
        Me.CopyAsTextToolStripMenuItem.Name = "CopyAsTextToolStripMenuItem"
        Me.CopyAsTextToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.CopyAsTextToolStripMenuItem.Text = "Copy as Text"
        '
        'SavePageToolStripMenuItem
        '
        Me.SavePageToolStripMenuItem.Image = My.Resources.Resources.Save
        Me.SavePageToolStripMenuItem.Name = "SavePageToolStripMenuItem"
        Me.SavePageToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.SavePageToolStripMenuItem.Text = "Save Page"
        '
        'OpenInAdobeToolStripMenuItem1
        '
        Me.OpenInAdobeToolStripMenuItem1.Image = My.Resources.Resources.view
        Me.OpenInAdobeToolStripMenuItem1.Name = "OpenInAdobeToolStripMenuItem1"
        Me.OpenInAdobeToolStripMenuItem1.Size = New System.Drawing.Size(160, 22)
        Me.OpenInAdobeToolStripMenuItem1.Text = "Open in Adobe"
        '
        'PrintPageToolStripMenuItem
        '
        Me.PrintPageToolStripMenuItem.Image = My.Resources.Resources.Print
        Me.PrintPageToolStripMenuItem.Name = "PrintPageToolStripMenuItem"
        Me.PrintPageToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.PrintPageToolStripMenuItem.Text = "Print Page"
        '
        'SignDocumentToolStripMenuItem2
        '
        Me.SignDocumentToolStripMenuItem2.Name = "SignDocumentToolStripMenuItem2"
        Me.SignDocumentToolStripMenuItem2.Size = New System.Drawing.Size(160, 22)
        Me.SignDocumentToolStripMenuItem2.Text = "Sign Document"
        '
        'DToolStripMenuItem
        '
        Me.DToolStripMenuItem.Name = "DToolStripMenuItem"
        Me.DToolStripMenuItem.Size = New System.Drawing.Size(32, 19)
        '
        'SfdgToolStripMenuItem
        '
        Me.SfdgToolStripMenuItem.Name = "SfdgToolStripMenuItem"
        Me.SfdgToolStripMenuItem.Size = New System.Drawing.Size(32, 19)
        '
        'BlablaToolStripMenuItem
        '
        Me.BlablaToolStripMenuItem.Name = "BlablaToolStripMenuItem"
        Me.BlablaToolStripMenuItem.Size = New System.Drawing.Size(32, 19)
        '
        'Cleanup
        '
        Me.Cleanup.Interval = 10000
        '
        'SelectionMenu
        '
        Me.SelectionMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.SpeakLoudToolStripMenuItem1, Me.PlaceImageToolStripMenuItem, Me.AddFittedImageToolStripMenuItem, Me.AddRichTextToolStripMenuItem, Me.SignDocumentToolStripMenuItem1})
        Me.SelectionMenu.Name = "SelectionMenu"
        Me.SelectionMenu.Size = New System.Drawing.Size(163, 136)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.CopyToolStripMenuItem.Text = "Copy To Clipboard"
        '
        'SpeakLoudToolStripMenuItem1
        '
        Me.SpeakLoudToolStripMenuItem1.Name = "SpeakLoudToolStripMenuItem1"
        Me.SpeakLoudToolStripMenuItem1.Size = New System.Drawing.Size(162, 22)
        Me.SpeakLoudToolStripMenuItem1.Text = "Speak Loud"
        '
        'PlaceImageToolStripMenuItem
        '
        Me.PlaceImageToolStripMenuItem.Name = "PlaceImageToolStripMenuItem"
        Me.PlaceImageToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.PlaceImageToolStripMenuItem.Text = "Add Image"
        '
        'AddFittedImageToolStripMenuItem
        '
        Me.AddFittedImageToolStripMenuItem.Name = "AddFittedImageToolStripMenuItem"
        Me.AddFittedImageToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.AddFittedImageToolStripMenuItem.Text = "Add scaled Image"
        '
        'AddRichTextToolStripMenuItem
        '
        Me.AddRichTextToolStripMenuItem.Name = "AddRichTextToolStripMenuItem"
        Me.AddRichTextToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.AddRichTextToolStripMenuItem.Text = "Add RichText"
        '
        'SignDocumentToolStripMenuItem1
        '
        Me.SignDocumentToolStripMenuItem1.Name = "SignDocumentToolStripMenuItem1"
        Me.SignDocumentToolStripMenuItem1.Size = New System.Drawing.Size(162, 22)
        Me.SignDocumentToolStripMenuItem1.Text = "Sign Document"
        '
        'PdfControl1
        '
        Me.PdfControl1.AllowDrop = True
        Me.PdfControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PdfControl1.BackColor = System.Drawing.Color.White
        Me.PdfControl1.Location = New System.Drawing.Point(237, 28)
        Me.PdfControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.PdfControl1.MemVariant = Nothing
        Me.PdfControl1.Name = "PdfControl1"
        Me.PdfControl1.PDFFile = ""
        Me.PdfControl1.PDFPass = ""
        Me.PdfControl1.PDFVariant = New Byte() {37, 80, 68, 70, 45, 49, 46, 52, 10,
            37, 226, 227, 207, 211, 10,
            49, 32, 48, 32, 111, 98, 106, 10,
            60, 60, 10,
            47, 84, 121, 112, 101, 32, 47, 80, 97, 103, 101, 115, 10,
            47, 67, 111, 117, 110, 116, 32, 49, 10,
            47, 75, 105, 100, 115, 32, 91, 32, 50, 32, 48, 32, 82, 32, 93, 10,
            62, 62, 10,
            101, 110, 100, 111, 98, 106, 10,
            50, 32, 48, 32, 111, 98, 106, 10,
            60, 60, 10,
            47, 84, 121, 112, 101, 32, 47, 80, 97, 103, 101, 10,
            47, 80, 97, 114, 101, 110, 116, 32, 49, 32, 48, 32, 82, 10,
            47, 77, 101, 100, 105, 97, 66, 111, 120, 32, 91, 32, 48, 32, 48, 32, 54, 49, 50, 32, 55, 57, 50, 32, 93, 10,
            47, 67, 114, 111, 112, 66, 111, 120, 32, 91, 32, 48, 32, 48, 32, 54, 49, 50, 32, 55, 57, 50, 32, 93, 10,
            47, 82, 101, 115, 111, 117, 114, 99, 101, 115, 32, 60, 60, 10,
            47, 80, 114, 111, 99, 83, 101, 116, 32, 91, 32, 47, 80, 68, 70, 32, 47, 84, 101, 120, 116, 32, 47, 73, 109, 97, 103, 101, 66, 32, 47, 73, 109, 97, 103, 101, 67, 32, 47, 73, 109, 97, 103, 101, 73, 32, 93, 10,
            62, 62, 10,
            47, 67, 111, 110, 116, 101, 110, 116, 115, 32, 91, 32, 53, 32, 48, 32, 82, 32, 93, 10,
            62, 62, 10,
            101, 110, 100, 111, 98, 106, 10,
            51, 32, 48, 32, 111, 98, 106, 10,
            60, 60, 10,
            47, 84, 121, 112, 101, 32, 47, 67, 97, 116, 97, 108, 111, 103, 10,
            47, 80, 97, 103, 101, 115, 32, 49, 32, 48, 32, 82, 10,
            47, 77, 101, 116, 97, 100, 97, 116, 97, 32, 54, 32, 48, 32, 82, 10,
            47, 79, 117, 116, 108, 105, 110, 101, 115, 32, 55, 32, 48, 32, 82, 10,
            62, 62, 10,
            101, 110, 100, 111, 98, 106, 10,
            52, 32, 48, 32, 111, 98, 106, 10,
            60, 60, 10,
            47, 80, 114, 111, 100, 117, 99, 101, 114, 32, 40, 81, 117, 105, 99, 107, 32, 80, 68, 70, 32, 76, 105, 98, 114, 97, 114, 121, 32, 56, 46, 49, 54, 32, 92, 40, 119, 119, 119, 46, 113, 117, 105, 99, 107, 112, 100, 102, 108, 105, 98, 114, 97, 114, 121, 46, 99, 111, 109, 92, 41, 41, 10,
            47, 67, 114, 101, 97, 116, 111, 114, 32, 40, 81, 117, 105, 99, 107, 32, 80, 68, 70, 32, 76, 105, 98, 114, 97, 114, 121, 32, 56, 46, 49, 54, 32, 92, 40, 119, 119, 119, 46, 113, 117, 105, 99, 107, 112, 100, 102, 108, 105, 98, 114, 97, 114, 121, 46, 99, 111, 109, 92, 41, 41, 10,
            47, 67, 114, 101, 97, 116, 105, 111, 110, 68, 97, 116, 101, 32, 40, 68, 58, 50, 48, 49, 50, 48, 53, 50, 53, 49, 49, 48, 57, 49, 49, 43, 48, 50, 39, 48, 48, 39, 41, 10,
            47, 77, 111, 100, 68, 97, 116, 101, 32, 40, 68, 58, 50, 48, 49, 53, 48, 54, 50, 50, 49, 49, 52, 53, 50, 53, 43, 48, 50, 39, 48, 48, 39, 41, 10,
            62, 62, 10,
            101, 110, 100, 111, 98, 106, 10,
            53, 32, 48, 32, 111, 98, 106, 10,
            60, 60, 10,
            47, 76, 101, 110, 103, 116, 104, 32, 48, 10,
            47, 76, 67, 32, 47, 105, 83, 81, 80, 10,
            62, 62, 10,
            115, 116, 114, 101, 97, 109, 10,
            10,
            101, 110, 100, 115, 116, 114, 101, 97, 109, 10,
            101, 110, 100, 111, 98, 106, 10,
            54, 32, 48, 32, 111, 98, 106, 10,
            60, 60, 10,
            47, 76, 101, 110, 103, 116, 104, 32, 50, 49, 51, 55, 10,
            47, 84, 121, 112, 101, 32, 47, 77, 101, 116, 97, 100, 97, 116, 97, 10,
            47, 83, 117, 98, 116, 121, 112, 101, 32, 47, 88, 77, 76, 10,
            62, 62, 10,
            115, 116, 114, 101, 97, 109, 10,
            60, 63, 120, 112, 97, 99, 107, 101, 116, 32, 98, 101, 103, 105, 110, 61, 34, 239, 187, 191, 34, 32, 105, 100, 61, 34, 87, 53, 77, 48, 77, 112, 67, 101, 104, 105, 72, 122, 114, 101, 83, 122, 78, 84, 99, 122, 107, 99, 57, 100, 34, 63, 62, 13, 10,
            60, 120, 58, 120, 109, 112, 109, 101, 116, 97, 32, 120, 109, 108, 110, 115, 58, 120, 61, 34, 97, 100, 111, 98, 101, 58, 110, 115, 58, 109, 101, 116, 97, 47, 34, 62, 13, 10,
            9, 60, 114, 100, 102, 58, 82, 68, 70, 32, 120, 109, 108, 110, 115, 58, 114, 100, 102, 61, 34, 104, 116, 116, 112, 58, 47, 47, 119, 119, 119, 46, 119, 51, 46, 111, 114, 103, 47, 49, 57, 57, 57, 47, 48, 50, 47, 50, 50, 45, 114, 100, 102, 45, 115, 121, 110, 116, 97, 120, 45, 110, 115, 35, 34, 62, 13, 10,
            9, 9, 60, 114, 100, 102, 58, 68, 101, 115, 99, 114, 105, 112, 116, 105, 111, 110, 32, 120, 109, 108, 110, 115, 58, 100, 99, 61, 34, 104, 116, 116, 112, 58, 47, 47, 112, 117, 114, 108, 46, 111, 114, 103, 47, 100, 99, 47, 101, 108, 101, 109, 101, 110, 116, 115, 47, 49, 46, 49, 47, 34, 62, 13, 10,
            9, 9, 9, 60, 100, 99, 58, 102, 111, 114, 109, 97, 116, 62, 97, 112, 112, 108, 105, 99, 97, 116, 105, 111, 110, 47, 112, 100, 102, 60, 47, 100, 99, 58, 102, 111, 114, 109, 97, 116, 62, 13, 10,
            9, 9, 9, 60, 100, 99, 58, 99, 114, 101, 97, 116, 111, 114, 62, 13, 10,
            9, 9, 9, 9, 60, 114, 100, 102, 58, 66, 97, 103, 62, 13, 10,
            9, 9, 9, 9, 9, 60, 114, 100, 102, 58, 108, 105, 47, 62, 13, 10,
            9, 9, 9, 9, 60, 47, 114, 100, 102, 58, 66, 97, 103, 62, 13, 10,
            9, 9, 9, 60, 47, 100, 99, 58, 99, 114, 101, 97, 116, 111, 114, 62, 13, 10,
            9, 9, 9, 60, 100, 99, 58, 100, 101, 115, 99, 114, 105, 112, 116, 105, 111, 110, 62, 13, 10,
            9, 9, 9, 9, 60, 114, 100, 102, 58, 65, 108, 116, 62, 13, 10,
            9, 9, 9, 9, 9, 60, 114, 100, 102, 58, 108, 105, 32, 120, 109, 108, 58, 108, 97, 110, 103, 61, 34, 120, 45, 100, 101, 102, 97, 117, 108, 116, 34, 47, 62, 13, 10,
            9, 9, 9, 9, 60, 47, 114, 100, 102, 58, 65, 108, 116, 62, 13, 10,
            9, 9, 9, 60, 47, 100, 99, 58, 100, 101, 115, 99, 114, 105, 112, 116, 105, 111, 110, 62, 13, 10,
            9, 9, 9, 60, 100, 99, 58, 116, 105, 116, 108, 101, 62, 13, 10,
            9, 9, 9, 9, 60, 114, 100, 102, 58, 65, 108, 116, 62, 13, 10,
            9, 9, 9, 9, 9, 60, 114, 100, 102, 58, 108, 105, 32, 120, 109, 108, 58, 108, 97, 110, 103, 61, 34, 120, 45, 100, 101, 102, 97, 117, 108, 116, 34, 47, 62, 13, 10,
            9, 9, 9, 9, 60, 47, 114, 100, 102, 58, 65, 108, 116, 62, 13, 10,
            9, 9, 9, 60, 47, 100, 99, 58, 116, 105, 116, 108, 101, 62, 13, 10,
            9, 9, 60, 47, 114, 100, 102, 58, 68, 101, 115, 99, 114, 105, 112, 116, 105, 111, 110, 62, 13, 10,
            9, 9, 60, 114, 100, 102, 58, 68, 101, 115, 99, 114, 105, 112, 116, 105, 111, 110, 32, 120, 109, 108, 110, 115, 58, 120, 109, 112, 61, 34, 104, 116, 116, 112, 58, 47, 47, 110, 115, 46, 97, 100, 111, 98, 101, 46, 99, 111, 109, 47, 120, 97, 112, 47, 49, 46, 48, 47, 34, 62, 13, 10,
            9, 9, 9, 60, 120, 109, 112, 58, 67, 114, 101, 97, 116, 111, 114, 84, 111, 111, 108, 62, 81, 117, 105, 99, 107, 32, 80, 68, 70, 32, 76, 105, 98, 114, 97, 114, 121, 32, 56, 46, 49, 54, 32, 40, 119, 119, 119, 46, 113, 117, 105, 99, 107, 112, 100, 102, 108, 105, 98, 114, 97, 114, 121, 46, 99, 111, 109, 41, 60, 47, 120, 109, 112, 58, 67, 114, 101, 97, 116, 111, 114, 84, 111, 111, 108, 62, 13, 10,
            9, 9, 9, 60, 120, 109, 112, 58, 67, 114, 101, 97, 116, 101, 68, 97, 116, 101, 62, 50, 48, 49, 50, 45, 48, 53, 45, 50, 53, 84, 49, 49, 58, 48, 57, 58, 49, 49, 43, 48, 50, 58, 48, 48, 60, 47, 120, 109, 112, 58, 67, 114, 101, 97, 116, 101, 68, 97, 116, 101, 62, 13, 10,
            9, 9, 9, 60, 120, 109, 112, 58, 77, 111, 100, 105, 102, 121, 68, 97, 116, 101, 62, 50, 48, 49, 53, 45, 48, 54, 45, 50, 50, 84, 49, 49, 58, 52, 53, 58, 50, 53, 43, 48, 50, 58, 48, 48, 60, 47, 120, 109, 112, 58, 77, 111, 100, 105, 102, 121, 68, 97, 116, 101, 62, 13, 10,
            9, 9, 60, 47, 114, 100, 102, 58, 68, 101, 115, 99, 114, 105, 112, 116, 105, 111, 110, 62, 13, 10,
            9, 9, 60, 114, 100, 102, 58, 68, 101, 115, 99, 114, 105, 112, 116, 105, 111, 110, 32, 120, 109, 108, 110, 115, 58, 112, 100, 102, 61, 34, 104, 116, 116, 112, 58, 47, 47, 110, 115, 46, 97, 100, 111, 98, 101, 46, 99, 111, 109, 47, 112, 100, 102, 47, 49, 46, 51, 47, 34, 62, 13, 10,
            9, 9, 9, 60, 112, 100, 102, 58, 75, 101, 121, 119, 111, 114, 100, 115, 47, 62, 13, 10,
            9, 9, 9, 60, 112, 100, 102, 58, 80, 114, 111, 100, 117, 99, 101, 114, 62, 81, 117, 105, 99, 107, 32, 80, 68, 70, 32, 76, 105, 98, 114, 97, 114, 121, 32, 56, 46, 49, 54, 32, 40, 119, 119, 119, 46, 113, 117, 105, 99, 107, 112, 100, 102, 108, 105, 98, 114, 97, 114, 121, 46, 99, 111, 109, 41, 60, 47, 112, 100, 102, 58, 80, 114, 111, 100, 117, 99, 101, 114, 62, 13, 10,
            9, 9, 60, 47, 114, 100, 102, 58, 68, 101, 115, 99, 114, 105, 112, 116, 105, 111, 110, 62, 13, 10,
            9, 60, 47, 114, 100, 102, 58, 82, 68, 70, 62, 13, 10,
            60, 47, 120, 58, 120, 109, 112, 109, 101, 116, 97, 62, 13, 10,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32, 32,
            10,
            60, 63, 120, 112, 97, 99, 107, 101, 116, 32, 101, 110, 100, 61, 34, 119, 34, 63, 62, 10,
            101, 110, 100, 115, 116, 114, 101, 97, 109, 10,
            101, 110, 100, 111, 98, 106, 10,
            55, 32, 48, 32, 111, 98, 106, 10,
            60, 60, 10,
            62, 62, 10,
            101, 110, 100, 111, 98, 106, 10,
            120, 114, 101, 102, 10,
            48, 32, 56, 10,
            48, 48, 48, 48, 48, 48, 48, 48, 48, 48, 32, 54, 53, 53, 51, 53, 32, 102, 32, 10,
            48, 48, 48, 48, 48, 48, 48, 48, 49, 53, 32, 48, 48, 48, 48, 48, 32, 110, 32, 10,
            48, 48, 48, 48, 48, 48, 48, 48, 55, 52, 32, 48, 48, 48, 48, 48, 32, 110, 32, 10,
            48, 48, 48, 48, 48, 48, 48, 50, 53, 55, 32, 48, 48, 48, 48, 48, 32, 110, 32, 10,
            48, 48, 48, 48, 48, 48, 48, 51, 51, 56, 32, 48, 48, 48, 48, 48, 32, 110, 32, 10,
            48, 48, 48, 48, 48, 48, 48, 53, 53, 57, 32, 48, 48, 48, 48, 48, 32, 110, 32, 10,
            48, 48, 48, 48, 48, 48, 48, 54, 49, 56, 32, 48, 48, 48, 48, 48, 32, 110, 32, 10,
            48, 48, 48, 48, 48, 48, 50, 56, 51, 55, 32, 48, 48, 48, 48, 48, 32, 110, 32, 10,
            116, 114, 97, 105, 108, 101, 114, 10,
            60, 60, 10,
            47, 83, 105, 122, 101, 32, 56, 10,
            47, 82, 111, 111, 116, 32, 51, 32, 48, 32, 82, 10,
            47, 73, 110, 102, 111, 32, 52, 32, 48, 32, 82, 10,
            47, 73, 68, 32, 91, 32, 60, 49, 68, 57, 56, 55, 52, 52, 56, 68, 55, 53, 55, 69, 65, 66, 51, 53, 68, 67, 69, 66, 57, 54, 70, 51, 65, 51, 50, 69, 50, 65, 65, 62, 32, 60, 49, 68, 57, 56, 55, 52, 52, 56, 68, 55, 53, 55, 69, 65, 66, 51, 53, 68, 67, 69, 66, 57, 54, 70, 51, 65, 51, 50, 69, 50, 65, 65, 62, 32, 93, 10,
            62, 62, 10,
            115, 116, 97, 114, 116, 120, 114, 101, 102, 10,
            50, 56, 53, 56, 10,
            37, 37, 69, 79, 70, 10}
        Me.PdfControl1.Size = New System.Drawing.Size(790, 524)
        Me.PdfControl1.TabIndex = 0
        '
        'Form1
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1027, 577)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.PdfControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Selravio PDF Reader"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.PageMenu.ResumeLayout(False)
        Me.SelectionMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
