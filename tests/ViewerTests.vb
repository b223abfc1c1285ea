''' <summary>Jobs 2 to 8: opening, navigating, thumbnails and bookmarks.</summary>
Public Class ViewerTests

    Private Shared Function Opened(ByVal Form As Form1, ByVal Pages As Integer) As Boolean
        Return WaitFor(Function() Form.PdfControl1.Pages = Pages And Form.Pages.Text.EndsWith("of " & Pages))
    End Function

    Private Shared Function ShownText(ByVal Form As Form1) As String
        Return Run(Function() Form.PdfControl1.PageText(ViewPage(Form), 0, 0, 0, 0))
    End Function

    <Fact>
    Public Sub FileOpenShowsThePdfAndItsThumbnails()
        Dim File As String = MakePdf("open.pdf", 3)
        Dim Form As Form1 = StartForm()
        Try
            WithDialogs(Sub() Form.FileOpenToolStripMenuItem.PerformClick(), FileAnswer(Form.OpenFileDialog1, File))
            Assert.True(Opened(Form, 3))
            Assert.Contains("Page 1", ShownText(Form))
            Assert.True(WaitFor(Function() Form.Panel1.Controls.OfType(Of SelravioPDFClass.MyPictureBox)().Count(Function(T) T.Visible And T.Image IsNot Nothing) = 3))
            Dim Framed = Run(Function() Form.Panel1.Controls.OfType(Of SelravioPDFClass.MyPictureBox)().Where(Function(T) T.WithBorder And T.BorderColor = Color.Red).Select(Function(T) T.Name).ToList())
            Assert.Equal({"0"}, Framed)
        Finally
            CloseForm(Form)
        End Try
    End Sub
End Class
