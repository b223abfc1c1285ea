''' <summary>Printing through the dialog and straight to the default printer (cups-pdf writes ~/PDF).</summary>
Public Class PrintTests

    ''' <summary>
    ''' Shared by every test in the class. Each job is told apart from older files by a snapshot
    ''' taken before it, so files left by earlier runs never count.
    ''' </summary>
    Private Shared ReadOnly Printed As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    ''' <summary>Runs Work and returns the page count of the job it sent to the printer (0: none within the time).</summary>
    Private Shared Function PrintedPages(ByVal Work As Action, Optional ByVal Seconds As Integer = 40) As Integer
        Directory.CreateDirectory(Printed)
        ' Paths present before Work runs. Only a .pdf whose path is not in this set counts as the
        ' new job, so a file from an earlier call is ignored.
        Dim Before As New HashSet(Of String)(Directory.GetFiles(Printed))
        Work()
        Dim Until As DateTime = DateTime.Now.AddSeconds(Seconds)
        Do While DateTime.Now < Until
            ' The first unseen .pdf found is taken. If two jobs landed in one wait, only one of
            ' them would be counted.
            Dim Job As String = Directory.GetFiles(Printed, "*.pdf").FirstOrDefault(Function(F) Not Before.Contains(F))
            If Job IsNot Nothing Then
                ' The pause comes before reading because a file that has just appeared may still
                ' be being written.
                Threading.Thread.Sleep(1500)
                Return PageTexts(Job).Count
            End If
            ' Polls every 300 ms until the deadline, so the default 40 seconds allows roughly 130
            ' checks.
            Threading.Thread.Sleep(300)
        Loop
        ' 0 means no new file appeared in time. The cancel case in the dialog test expects exactly
        ' that.
        Return 0
    End Function

    <Fact>
    Public Sub DocumentCurrentPageAndPrintPageGoToTheDefaultPrinter()
        Dim Form As Form1 = OpenedForm(MakePdf("straight.pdf", 3), 3)
        Try
            ' Printing the whole 3-page document must yield a 3-page job, with no dialog involved.
            Assert.Equal(3, PrintedPages(Sub() Run(Sub() Form.DocumentToolStripMenuItem.PerformClick())))
            Run(Sub() Form.NextPageToolStripMenuItem.PerformClick())
            ' The view is now on page 2. Current Page and the second Print item must each send a
            ' single page.
            Assert.Equal(1, PrintedPages(Sub() Run(Sub() Form.CurrentPageToolStripMenuItem.PerformClick())))
            Assert.Equal(1, PrintedPages(Sub() Run(Sub() Form.PrintToolStripMenuItem1.PerformClick())))
            ' After the right-click on thumbnail 3, Print Page from that menu must also send
            ' exactly one page.
            RightClickThumbnail(Form, 3)
            Assert.Equal(1, PrintedPages(Sub() Run(Sub() Form.PrintPageToolStripMenuItem.PerformClick())))
        Finally
            ' Done in Finally so the form is closed even when an assert fails, and no window is
            ' left for the next test.
            CloseForm(Form)
        End Try
    End Sub

    ''' <summary>Answers Mono's print dialog: a From-To range, or all pages when From is 0, or Cancel.</summary>
    Private Shared Function PrintAnswer(ByVal Dialog As PrintDialog, ByVal From As Integer, ByVal [To] As Integer, Optional ByVal Cancel As Boolean = False) As Func(Of Boolean)
        ' The returned check reports False and touches nothing while the accept button is missing
        ' or hidden, meaning the dialog is not up yet. Once it is up, it answers the dialog and
        ' reports True.
        Return Function()
                   ' The buttons and fields are read by their private field names through FieldOf,
                   ' since PrintDialog itself exposes no such controls.
                   Dim Accept As Button = DirectCast(FieldOf(Dialog, "accept_button"), Button)
                   If Accept Is Nothing OrElse Not Accept.Visible Then Return False
                   If Cancel Then
                       DirectCast(FieldOf(Dialog, "cancel_button"), Button).PerformClick()
                   ElseIf From > 0 Then
                       ' The Pages radio is checked before the range is typed. For example, From 2
                       ' and To 3 put "2" and "3" into the two boxes.
                       DirectCast(FieldOf(Dialog, "radio_pages"), RadioButton).Checked = True
                       DirectCast(FieldOf(Dialog, "txtFrom"), TextBox).Text = CStr(From)
                       DirectCast(FieldOf(Dialog, "txtTo"), TextBox).Text = CStr([To])
                       Accept.PerformClick()
                   Else
                       ' When From is 0, To is ignored and All is chosen.
                       DirectCast(FieldOf(Dialog, "radio_all"), RadioButton).Checked = True
                       Accept.PerformClick()
                   End If
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub PrintDialogPrintsAllOrARangeAndCancelPrintsNothing()
        Dim Form As Form1 = OpenedForm(MakePdf("dialog.pdf", 4), 4)
        Try
            ' Cancel waits only 8 seconds, since nothing should print, and expects 0 pages.
            Assert.Equal(0, PrintedPages(Sub() WithDialogs(Sub() Form.PrintToolStripMenuItem.PerformClick(), PrintAnswer(Form.PrintDialog1, 0, 0, Cancel:=True)), 8))
            ' After a cancel, the Print item must be usable again at once.
            Assert.True(Run(Function() Form.PrintToolStripMenuItem.Enabled))
            Assert.Equal(4, PrintedPages(Sub() WithDialogs(Sub() Form.PrintToolStripMenuItem.PerformClick(), PrintAnswer(Form.PrintDialog1, 0, 0))))
            ' Polled rather than read once, which gives the item time to be enabled again after a
            ' real job.
            Assert.True(WaitFor(Function() Form.PrintToolStripMenuItem.Enabled))
            ' The range 2 to 3 of the 4-page document must give a 2-page job.
            Assert.Equal(2, PrintedPages(Sub() WithDialogs(Sub() Form.WithDialogToolStripMenuItem.PerformClick(), PrintAnswer(Form.PrintDialog1, 2, 3))))
        Finally
            CloseForm(Form)
        End Try
    End Sub
End Class
