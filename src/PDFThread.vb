Imports System.Drawing.Printing

''' <summary>
''' Prints a document to the default printer on a thread of its own: "print all" prints every
''' page, "print page" the page Page2Print. The pages are the document's page images, fitted to
''' the printed page.
''' </summary>
Public Class PDFThread
    Private ReadOnly Document As SelravioPDFClass.pdf
    Private ReadOnly Command As String
    Public Page2Print As Integer = 1
    Public PDFFileName As String = ""

    Public Sub New(ByVal PDFObject As SelravioPDFClass.pdf, ByVal Command As String)
        Document = PDFObject
        Me.Command = Command
    End Sub

    ''' <summary>True when a document with pages was handed over.</summary>
    Public ReadOnly Property GotObject() As Boolean
        Get
            Return Document IsNot Nothing AndAlso Document.Pages > 0
        End Get
    End Property

    Public Sub run()
        If Not GotObject Then Exit Sub
        Dim First As Integer = 1, Last As Integer = Document.Pages
        If Command = "print page" Then
            If Page2Print < 1 Or Page2Print > Document.Pages Then Exit Sub
            First = Page2Print
            Last = Page2Print
        ElseIf Command <> "print all" Then
            Exit Sub
        End If
        Dim Page As Integer = First
        Using Printing As New PrintDocument()
            Printing.DocumentName = If(PDFFileName <> "", IO.Path.GetFileName(PDFFileName), "PDF")
            AddHandler Printing.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                               Using Picture As Bitmap = Document.PDFImage(1275, Page)
                                                   Dim Area As Rectangle = e.MarginBounds
                                                   Dim Factor As Double = Math.Min(Area.Width / Picture.Width, Area.Height / Picture.Height)
                                                   e.Graphics.DrawImage(Picture, Area.X, Area.Y, CInt(Picture.Width * Factor), CInt(Picture.Height * Factor))
                                               End Using
                                               Page += 1
                                               e.HasMorePages = Page <= Last
                                           End Sub
            Printing.Print()
        End Using
    End Sub
End Class
