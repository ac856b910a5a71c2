''' <summary>
''' Checks that each main-menu button opens its own screen and that the log viewer, opened from the
''' invoice screen, shows the log it is given. A handler for every possible screen is registered
''' before each click, so whichever form appears is recorded and closed. The log viewers are then
''' found among the application's open forms and their text is compared with what General.WriteLog
''' and General.WriteFailedPaymentLog wrote.
''' </summary>
Public Class MenuTests
    Inherits Harness

    <Fact>
    Public Sub EachMenuButtonOpensItsScreen()
        Login("1")
        Dim menu As New mainMenu
        menu.Show()
        Dim opened As New List(Of String)
        Dim record As Action(Of Form) = Sub(f)
                                            opened.Add(f.GetType().Name)
                                            f.Close()
                                        End Sub
        ' Button order matters: the recorded names must come out in this order, so for example
        ' btnBills must open frmQBExport and btnPayoutBills frmBillList.
        For Each button As Button In {menu.btnInvoices, menu.btnBills, menu.btnPayoutBills, menu.btnChecks, menu.btnExportReport}
            Ui.Answer(Of frmMain)(record)
            Ui.Answer(Of frmQBExport)(record)
            Ui.Answer(Of frmBillList)(record)
            Ui.Answer(Of frmCheckList)(record)
            Ui.Answer(Of frmExportReport)(record)
            Ui.Run(Sub() button.PerformClick())
            ' No message may appear for any button.
            Assert.Empty(Ui.Messages)
        Next
        Assert.Equal({"frmMain", "frmQBExport", "frmBillList", "frmCheckList", "frmExportReport"}, opened)
    End Sub

    <Fact>
    Public Sub LogViewerShowsTheSupportLogOrTheFailedPaymentsLogItIsGiven()
        Dim frm As frmMain = InvoiceTests.OpenInvoices("1")
        Ui.Run(Sub() frm.btnPaymentLog.PerformClick())
        ' Single fails unless exactly one viewer is open; with nothing logged yet it shows its
        ' title and empty text.
        Dim viewer As frmLogViewer = Application.OpenForms.OfType(Of frmLogViewer).Single()
        Assert.Equal({"Failed Invoice Payment Export Details", ""}, {viewer.Text, viewer.txtLog.Text})
        viewer.Close()

        General.WriteLog("Session begun successfully.")
        General.WriteFailedPaymentLog("Invoice No.: HM-26-0871" & vbTab & "Amount: 310")
        Ui.Run(Sub() frm.btnPaymentLog.PerformClick())
        Ui.Run(Sub() frm.btnViewLog.PerformClick())
        ' Index 0 is taken as the payment log and index 1 as the support log, the order they were
        ' opened in.
        Dim texts As List(Of String) = Application.OpenForms.OfType(Of frmLogViewer).Select(Function(v) v.txtLog.Text).ToList()
        Assert.Equal("Invoice No.: HM-26-0871" & vbTab & "Amount: 310", texts(0).TrimEnd())
        ' Support log lines end with a tab and the message, while the failed-payment entry is kept
        ' exactly as written, and neither log shows the other's entries.
        Assert.EndsWith(vbTab & "Session begun successfully.", texts(1).TrimEnd())
        Assert.DoesNotContain("HM-26-0871", texts(1))
    End Sub
End Class
