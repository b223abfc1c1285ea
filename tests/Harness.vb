Imports System.Reflection
Imports System.Threading
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's own Form1 on a thread with a message loop, as the program does, and answers
''' its dialogs the way a user would: by filling in and pressing the dialog's own controls.
''' </summary>
Friend Module Ui
    Private Pump As Control
    Private UiThread As Thread
    ''' <summary>The texts of the last message or input box answered.</summary>
    Public LastDialogText As String = ""

    Private Sub Ensure()
        If UiThread IsNot Nothing AndAlso UiThread.IsAlive Then Exit Sub
        Dim Ready As New ManualResetEvent(False)
        UiThread = New Thread(Sub()
                                  Pump = New Control()
                                  Pump.CreateControl()
                                  Ready.Set()
                                  Application.Run()
                              End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        Ready.WaitOne()
    End Sub

    Public Function Run(Of T)(ByVal Work As Func(Of T)) As T
        Ensure()
        Return CType(Pump.Invoke(Work), T)
    End Function

    Public Sub Run(ByVal Work As Action)
        Ensure()
        Pump.Invoke(Work)
    End Sub

    ''' <summary>Waits until Condition (checked on the UI thread) holds; False after the timeout.</summary>
    Public Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Milliseconds As Integer = 30000) As Boolean
        Dim Until As DateTime = DateTime.Now.AddMilliseconds(Milliseconds)
        Do
            If Run(Condition) Then Return True
            Thread.Sleep(100)
        Loop While DateTime.Now < Until
        Return False
    End Function

    Public Sub Pause(ByVal Milliseconds As Integer)
        Thread.Sleep(Milliseconds)
    End Sub

    ''' <summary>Runs Work, which opens modal dialogs, and answers each in turn once it shows.</summary>
    Public Sub WithDialogs(ByVal Work As Action, ByVal ParamArray Answers As Func(Of Boolean)())
        Ensure()
        Dim Done As IAsyncResult = Pump.BeginInvoke(Work)
        For Each Answer As Func(Of Boolean) In Answers
            Assert.True(WaitFor(Answer), "the expected dialog did not show")
        Next
        Assert.True(WaitFor(Function() Done.IsCompleted), "the action did not end")
        Pump.EndInvoke(Done)
    End Sub

    ''' <summary>A field of an object, private ones included, looked up through its base classes.</summary>
    Public Function FieldOf(ByVal Target As Object, ByVal Name As String) As Object
        Dim Type As Type = Target.GetType()
        Do While Type IsNot Nothing
            Dim Info As FieldInfo = Type.GetField(Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If Info IsNot Nothing Then Return Info.GetValue(Target)
            Type = Type.BaseType
        Loop
        Return Nothing
    End Function

    ''' <summary>Answers a file dialog once it shows: types Path and presses Open/Save, or Cancel when Path is Nothing.</summary>
    Public Function FileAnswer(ByVal Dialog As FileDialog, ByVal Path As String) As Func(Of Boolean)
        Dim Seen As DateTime = DateTime.MaxValue
        Return Function()
                   Dim Shown As Form = TryCast(FieldOf(Dialog, "form"), Form)
                   If Shown Is Nothing OrElse Not Shown.Visible Then Return False
                   ' Mono's file dialog builds its thumbnails on a thread that fails if the dialog closes first.
                   If Seen = DateTime.MaxValue Then Seen = DateTime.Now
                   If DateTime.Now < Seen.AddSeconds(1.5) Then Return False
                   If Path Is Nothing Then
                       DirectCast(FieldOf(Dialog, "cancelButton"), Button).PerformClick()
                   Else
                       DirectCast(FieldOf(Dialog, "fileNameComboBox"), ComboBox).Text = Path
                       DirectCast(FieldOf(Dialog, "openSaveButton"), Button).PerformClick()
                   End If
                   Return True
               End Function
    End Function

    ''' <summary>Answers a message or input box once it shows: types Text (if any) and presses its OK or Yes button.</summary>
    Public Function BoxAnswer(Optional ByVal Text As String = Nothing, Optional ByVal Cancel As Boolean = False) As Func(Of Boolean)
        Return Function()
                   For Each Box As Form In Application.OpenForms
                       If Not Box.Visible Or Not Box.Modal Or TypeOf Box Is Form1 Then Continue For
                       Dim Buttons As New List(Of Button)
                       Dim Texts As New List(Of String)
                       Collect(Box, Buttons, Texts)
                       LastDialogText = Box.Text & vbLf & String.Join(vbLf, Texts) & vbLf & CStr(FieldOf(Box, "msgbox_text"))
                       For Each Control As Control In AllControls(Box)
                           If TypeOf Control Is TextBox AndAlso Text IsNot Nothing Then Control.Text = Text
                       Next
                       Dim Wanted As DialogResult() = If(Cancel, {DialogResult.Cancel, DialogResult.No}, {DialogResult.OK, DialogResult.Yes})
                       Dim Press As Button = Buttons.FirstOrDefault(Function(B) Wanted.Contains(B.DialogResult))
                       If Press Is Nothing Then Press = TryCast(If(Cancel, Box.CancelButton, Box.AcceptButton), Button)
                       If Press Is Nothing Then Continue For
                       Press.PerformClick()
                       Return True
                   Next
                   Return False
               End Function
    End Function

    Private Sub Collect(ByVal Parent As Control, ByVal Buttons As List(Of Button), ByVal Texts As List(Of String))
        For Each Control As Control In AllControls(Parent)
            If TypeOf Control Is Button Then Buttons.Add(DirectCast(Control, Button)) Else If Control.Text <> "" Then Texts.Add(Control.Text)
        Next
    End Sub

    Private Iterator Function AllControls(ByVal Parent As Control) As IEnumerable(Of Control)
        For Each Child As Control In Parent.Controls
            Yield Child
            For Each Grand As Control In AllControls(Child)
                Yield Grand
            Next
        Next
    End Function

    ''' <summary>A Form1 started as the program starts it, with these command-line arguments.</summary>
    Public Function StartForm(ByVal ParamArray Args As String()) As Form1
        Dim Form As Form1 = Run(Function()
                                    Dim App As Object = CyleNix.My.MyProject.Application
                                    App.GetType().GetProperty("InternalCommandLine", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(App, New ObjectModel.ReadOnlyCollection(Of String)(Args))
                                    Dim Created As New Form1()
                                    Created.Show()
                                    Return Created
                                End Function)
        Return Form
    End Function

    ''' <summary>The page that the page view shows.</summary>
    Public Function ViewPage(ByVal Form As Form1) As Integer
        Return CInt(FieldOf(Form.PdfControl1, "CurrentPage"))
    End Function

    ''' <summary>A Form1 started with a file on its command line, once it shows a page of its Pages and its thumbnails are made.</summary>
    Public Function OpenedForm(ByVal File As String, ByVal Pages As Integer) As Form1
        Dim Form As Form1 = StartForm(File)
        Assert.True(WaitFor(Function() Form.PdfControl1.CurrentFile = File And Form.Pages.Text.EndsWith(" of " & Pages) And Settled(Form)))
        Return Form
    End Function

    ''' <summary>
    ''' True when the form is neither opening a document nor making thumbnails. The form pumps messages
    ''' (DoEvents) while it does, so a check run then could see it half done.
    ''' </summary>
    Public Function Settled(ByVal Form As Form1) As Boolean
        Return Not Form.BackgroundWorker1.IsBusy AndAlso {"MakeThumpsLock", "LockThumbs", "OpeningDoc"}.All(Function(Name) CStr(FieldOf(Form, Name)) = "")
    End Function

    ''' <summary>Calls a control's own protected event method (OnClick, OnMouseDown ...), as a real input would.</summary>
    Public Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, {Args})
    End Sub

    Public Function Thumbnails(ByVal Form As Form1) As List(Of SelravioPDFClass.MyPictureBox)
        Return Form.Panel1.Controls.OfType(Of SelravioPDFClass.MyPictureBox)().ToList()
    End Function

    ''' <summary>Waits until Count thumbnails show with their page's image.</summary>
    Public Function ThumbnailsLoaded(ByVal Form As Form1, ByVal Count As Integer) As Boolean
        Return WaitFor(Function() Thumbnails(Form).Where(Function(T) T.Visible And T.Image IsNot Nothing).Count() = Count)
    End Function

    ''' <summary>Right-clicks the thumbnail of a page, which opens the page menu for that page.</summary>
    Public Sub RightClickThumbnail(ByVal Form As Form1, ByVal Page As Integer)
        Assert.True(WaitFor(Function() Thumbnails(Form).Count >= Page And Settled(Form)))
        Run(Sub()
                Dim Thumb = Thumbnails(Form).First(Function(T) T.Name = CStr(Page - 1))
                Raise(Thumb, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                Raise(Thumb, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
            End Sub)
        Assert.True(WaitFor(Function() Form.PageMenu.Visible))
    End Sub

    ''' <summary>Drags a selection rectangle (view pixels) over the shown page; the selection menu opens.</summary>
    Public Sub SelectArea(ByVal Form As Form1, ByVal Area As Rectangle)
        Run(Sub()
                Raise(Form.PdfControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, Area.Left, Area.Top, 0))
                Raise(Form.PdfControl1, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, Area.Right, Area.Bottom, 0))
                Raise(Form.PdfControl1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, Area.Right, Area.Bottom, 0))
            End Sub)
        Assert.True(WaitFor(Function() Form.SelectionMenu.Visible))
    End Sub

    ''' <summary>Closes the form as the user does and waits for it to be gone.</summary>
    Public Sub CloseForm(ByVal Form As Form1)
        Run(Sub() If Not Form.IsDisposed Then Form.Close())
        WaitFor(Function() Form.IsDisposed Or Not Form.Visible)
    End Sub
End Module

''' <summary>Documents made for the tests.</summary>
Friend Module Samples
    Public ReadOnly Folder As String = CreateFolder()

    Private Function CreateFolder() As String
        Dim Path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "cylenix-tests-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        System.IO.Directory.CreateDirectory(Path)
        ' A pdf object gives PDFsharp its font resolver, which MakePdf draws with.
        Dim Register As New SelravioPDFClass.pdf("")
        Return Path
    End Function

    Public Function PathOf(ByVal Name As String) As String
        Return System.IO.Path.Combine(Folder, Name)
    End Function

    ''' <summary>The same path written the Windows way, with backslashes (MONO_IOMAP maps it).</summary>
    Public Function WindowsPath(ByVal Path As String) As String
        Return Path.Replace("/", "\")
    End Function

    ''' <summary>A PDF whose pages say "Page N"; with an outline item per page, or encrypted with Password.</summary>
    Public Function MakePdf(ByVal Name As String, ByVal Pages As Integer, Optional ByVal Outline As Boolean = False, Optional ByVal Password As String = "") As String
        Dim Path As String = PathOf(Name)
        Using Doc As New PdfDocument()
            For i As Integer = 1 To Pages
                Dim Page As PdfPage = Doc.AddPage()
                Using G As XGraphics = XGraphics.FromPdfPage(Page)
                    G.DrawString("Page " & i, New XFont("Arial", 40), XBrushes.Black, 72, 100, XStringFormats.TopLeft)
                    G.DrawString("Corner" & i, New XFont("Arial", 12), XBrushes.Black, 400, 700, XStringFormats.TopLeft)
                End Using
                If Outline Then Doc.Outlines.Add("Chapter " & i, Page)
            Next
            If Password <> "" Then
                Doc.SecuritySettings.UserPassword = Password
                Doc.SecuritySettings.OwnerPassword = Password
            End If
            Doc.Save(Path)
        End Using
        Return Path
    End Function

    ''' <summary>The text of every page of a PDF file, page by page.</summary>
    Public Function PageTexts(ByVal Path As String) As List(Of String)
        Using Doc = UglyToad.PdfPig.PdfDocument.Open(Path)
            Return Doc.GetPages().Select(Function(P) P.Text).ToList()
        End Using
    End Function
End Module
