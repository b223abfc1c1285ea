''' <summary>The start, the licence-gated save items, Import License.</summary>
Public Class StartTests

    <Fact>
    Public Sub StartRestoresSavedGeometryAndShowsLicenceMenu()
        ' Saved before the form starts, so the start has these values to restore.
        CyleNix.My.Settings.MainFormSize = New Point(700, 500)
        CyleNix.My.Settings.MainFormLocation = New Point(30, 40)
        CyleNix.My.Settings.MainFormWindowState = FormWindowState.Normal
        ' Save writes the values out so the new form reads them rather than defaults.
        CyleNix.My.Settings.Save()
        Dim Form As Form1 = StartForm()
        Try
            Run(Sub()
                    Assert.Equal(New Size(700, 500), Form.Size)
                    Assert.Equal(New Point(30, 40), Form.Location)
                    ' While unlicensed, the licence button is shown and both save items stay
                    ' disabled.
                    Assert.True(Form.ToolStripSplitButton3.Visible)
                    Assert.False(Form.SaveToolStripMenuItem.Enabled)
                    Assert.False(Form.SaveDecryptedToolStripMenuItem.Enabled)
                End Sub)
            ' The start must have set the default value of the .pdf key under the current user. A
            ' missing key leaves Key as Nothing, which fails the test.
            Using Key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Classes\.pdf")
                Assert.Equal("CyleNix.pdf", Key.GetValue(""))
            End Using
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub SmallOrMinimizedSavedWindowFallsBackToDefault()
        ' A width of 150 together with a minimized state must each give way to the default 640 by
        ' 400 normal window.
        CyleNix.My.Settings.MainFormSize = New Point(150, 900)
        CyleNix.My.Settings.MainFormWindowState = FormWindowState.Minimized
        CyleNix.My.Settings.Save()
        Dim Form As Form1 = StartForm()
        Try
            Run(Sub()
                    Assert.Equal(New Size(640, 400), Form.Size)
                    Assert.Equal(FormWindowState.Normal, Form.WindowState)
                End Sub)
        Finally
            CloseForm(Form)
        End Try
    End Sub

    <Fact>
    Public Sub ImportLicenseRefusesAPastedKey()
        Dim Form As Form1 = StartForm()
        Try
            ' An empty key is answered first, and the licence button must stay visible.
            WithDialogs(Sub() Form.EnterLicenseToolStripMenuItem.PerformClick(), BoxAnswer(""))
            Assert.True(Run(Function() Form.ToolStripSplitButton3.Visible))
            ' A key of plausible shape is still refused: LicenseKey stays "" and Save stays
            ' disabled.
            WithDialogs(Sub() Form.EnterLicenseToolStripMenuItem.PerformClick(), BoxAnswer("ABCD-EFGH-1234"))
            Run(Sub()
                    Assert.True(Form.ToolStripSplitButton3.Visible)
                    Assert.Equal("", CyleNix.My.Settings.LicenseKey)
                    Assert.False(Form.SaveToolStripMenuItem.Enabled)
                End Sub)
        Finally
            CloseForm(Form)
        End Try
    End Sub
    <Fact>
    Public Sub MenusSpeakGermanToAGermanUserAndStayAsWrittenOtherwise()
        ' Saved so the Finally at the end can restore it for later tests.
        Dim UserCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        ' Set before the form starts, so the menus are built under German.
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("de-DE")
        Dim Form As Form1 = StartForm()
        Try
            Run(Sub()
                    Assert.Equal("Datei", Form.ToolStripSplitButton1.Text)
                    Assert.Equal("Seite merken", Form.BookmarkPageToolStripMenuItem.Text)
                    ' A name must stay as written even under German.
                    Assert.Equal("Selravio", Form.SelravioToolStripMenuItem.Text)
                End Sub)
        Finally
            CloseForm(Form)
        End Try
        ' Under French the menu text must stay as written, "File".
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("fr-FR")
        Form = StartForm()
        Try
            Assert.Equal("File", Run(Function() Form.ToolStripSplitButton1.Text))
        Finally
            CloseForm(Form)
            ' Restored in Finally after the second form closes, even if an assert failed.
            Threading.Thread.CurrentThread.CurrentUICulture = UserCulture
        End Try
    End Sub
End Class
